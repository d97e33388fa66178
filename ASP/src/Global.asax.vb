Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.SessionState
Namespace ASP
Public Class global_asax
    Inherits System.Web.HttpApplication

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started
        Application("CurrentUsers") = 0
    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is ended
    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when an error occurs
        Dim LastError As Exception = Server.GetLastError
        ' Use the outer exception when there is no inner one.
        Dim lastErrorInner As Exception = LastError
        If Not LastError.InnerException Is Nothing Then
            lastErrorInner = LastError.InnerException
        End If

        Dim typeErr As String = lastErrorInner.GetType.ToString
        ' ThreadAbortException is what Response.End and Response.Redirect raise, so it is not
        ' treated as an error. An error leaves the count to Session_End, as the session stays.
        If typeErr = "System.Threading.ThreadAbortException" Then Exit Sub
    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started
        Session("dummy") = "dummy"  'Needed to force strange behaviour with session initialization...
        ' Locking keeps concurrent session starts from losing increments.
        Application.Lock()
        Application("CurrentUsers") = Application("CurrentUsers") + 1
        Application.UnLock()
    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is ended
        Application.Lock()
        ' Only decrement above zero and when Tech_ID is neither of the two excluded values. One
        ' other Tech_ID value resets the count to zero.
        If Session("Tech_ID") = "$#_RDU_%)2Z" Then
            Application("CurrentUsers") = 0
        ElseIf Application("CurrentUsers") > 0 And Session("Tech_ID") <> "*TRAINING*" And Session("Tech_ID") <> "!!!@@@WAT_BD^" Then
            Application("CurrentUsers") = Application("CurrentUsers") - 1
        End If
        Application.UnLock()
    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        'Fires at the beginning of each request
    End Sub

End Class
End Namespace
