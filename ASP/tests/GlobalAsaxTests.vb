Imports System.Reflection
Imports System.Web
Imports System.Web.SessionState
Imports Xunit

' Calls global_asax's events as Mono's runtime does, after its internal SetContext and SetSession.
Public Class GlobalAsaxTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own application object and
    ''' starting count.
    ''' </summary>
    Private ReadOnly App As New ASP.global_asax()

    Public Sub New()
        Dim context As New HttpContext(New HttpRequest("", "http://localhost/", ""), New HttpResponse(Nothing))
        ' The session must be attached to the context before the HandOn calls, or context.Session
        ' would be Nothing when handed to SetSession.
        SessionStateUtility.AddHttpSessionStateToContext(context, New HttpSessionStateContainer("test", New SessionStateItemCollection(), New HttpStaticObjectsCollection(), 20, True, HttpCookieMode.UseCookies, SessionStateMode.InProc, False))
        HandOn("SetContext", context)
        HandOn("SetSession", context.Session)
        ' Runs once per test so that each test starts from a count of zero.
        App.Application_Start(App, EventArgs.Empty)
    End Sub

    Private Sub HandOn(method As String, value As Object)
        ' GetMethod returns Nothing if the name isn't found, and the Invoke call would then throw.
        GetType(HttpApplication).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(App, {value})
    End Sub

    Private Function CurrentUsers() As Integer
        ' The Object is converted to Integer implicitly, so a missing key reads as 0.
        Return App.Application("CurrentUsers")
    End Function

    Private Sub StartSessions(count As Integer)
        For i = 1 To count
            App.Session_Start(App, EventArgs.Empty)
        Next
    End Sub

    Private Sub EndSession(techId As String)
        ' Session_End reads Tech_ID, and the tests below show that its value decides how the count
        ' changes.
        App.Session("Tech_ID") = techId
        App.Session_End(App, EventArgs.Empty)
    End Sub

    Private Sub RaiseError(inner As Exception)
        ' Clearing first leaves only the new exception in the context's errors.
        App.Context.ClearError()
        App.Context.AddError(New HttpException("Error", inner))
        App.Application_Error(App, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ApplicationStartSetsTheCountToZero()
        StartSessions(2)
        ' The count goes from 2 back to 0.
        App.Application_Start(App, EventArgs.Empty)
        Assert.Equal(0, CurrentUsers())
    End Sub

    <Fact>
    Public Sub EachSessionStartAddsOne()
        StartSessions(3)
        Assert.Equal(3, CurrentUsers())
    End Sub

    <Fact>
    Public Sub SessionEndTakesOneOffButNeverGoesBelowZero()
        StartSessions(1)
        EndSession(Nothing)
        Assert.Equal(0, CurrentUsers())
        ' A second end at zero must not go to -1.
        EndSession("TECH7")
        Assert.Equal(0, CurrentUsers())
    End Sub

    <Fact>
    Public Sub TrainingSessionsLeaveTheCount()
        StartSessions(2)
        EndSession("*TRAINING*")
        ' Neither of these two Tech_ID values takes anything off the count of 2.
        EndSession("!!!@@@WAT_BD^")
        Assert.Equal(2, CurrentUsers())
    End Sub

    <Fact>
    Public Sub ResetSessionSetsTheCountToZero()
        StartSessions(3)
        ' This one value drops the count from 3 straight to 0.
        EndSession("$#_RDU_%)2Z")
        Assert.Equal(0, CurrentUsers())
    End Sub

    <Fact>
    Public Sub ErrorsLeaveTheCountToSessionEnd()
        StartSessions(1)
        RaiseError(New InvalidOperationException())
        Assert.Equal(1, CurrentUsers())
        EndSession(Nothing)
        Assert.Equal(0, CurrentUsers())
    End Sub
End Class
