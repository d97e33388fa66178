<%@ Page Language="C#" Inherits="WOSummary" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajax" %>
<!DOCTYPE html>
<html>
<head><title>Work Order Summary</title></head>
<body>
<form id="form1" runat="server">
<asp:SqlDataSource ID="SqlDataSource1" runat="server"
    ConnectionString="<%$ ConnectionStrings:WorkOrders %>"
    ProviderName="<%$ ConnectionStrings:WorkOrders.ProviderName %>"
    SelectCommand="SELECT * FROM WorkOrder JOIN TaxCode ON Code = TaxCode WHERE WO_ID = @WO_ID"
    UpdateCommand="UPDATE WorkOrder SET Signature = COALESCE(@Signature, Signature), Status = COALESCE(@Status, Status) WHERE WO_ID = @WO_ID">
<SelectParameters>
<asp:QueryStringParameter Name="WO_ID" QueryStringField="WO_ID" />
</SelectParameters>
<UpdateParameters>
<asp:Parameter Name="Signature" />
<asp:Parameter Name="Status" />
<asp:QueryStringParameter Name="WO_ID" QueryStringField="WO_ID" />
</UpdateParameters>
</asp:SqlDataSource>
<p>Contact email: <asp:Label ID="lblWOContact1Email" runat="server" /></p>
<p>Entered by: <asp:Label ID="lblWOEntryUser" runat="server" /></p>
<p>Last changed by: <asp:Label ID="lblWOLastMaintUser" runat="server" /></p>
<p>Discount %: <asp:Label ID="lblDiscPct" runat="server" /></p>
<table id="PricingSummaryTable" runat="server">
<tr><td>Parts</td><td><asp:Label ID="lblPtsQty" runat="server" /></td><td><asp:Label ID="lblPtsAmt" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblLbrDesc" runat="server" /></td><td><asp:Label ID="lblLbrQty" runat="server" /></td><td><asp:Label ID="lblLbrAmt" runat="server" /></td></tr>
<tr><td>Additional</td><td><asp:Label ID="lblAddlQty" runat="server" /></td><td><asp:Label ID="lblAddlAmt" runat="server" /></td></tr>
<tr id="DiscountLine" runat="server"><td>Discount</td><td><asp:Label ID="lblDsplyDiscPct" runat="server" /> %</td><td><asp:Label ID="lblDiscAmt" runat="server" /></td></tr>
<tr><td>Tax</td><td><asp:Label ID="lblTaxCode" runat="server" /></td><td><asp:Label ID="lblTaxAmt" runat="server" /></td></tr>
<tr><td>Total</td><td></td><td><asp:Label ID="lblTotalAmt" runat="server" /></td></tr>
<tr><td>Payments received</td><td><asp:Label ID="lblPmntCode" runat="server" /></td><td><asp:Label ID="lblPmntsRcvd" runat="server" /></td></tr>
<tr><td>Balance due</td><td><asp:Label ID="lblTermsCode" runat="server" /></td><td><asp:Label ID="lblBalDue" runat="server" /></td></tr>
</table>
<asp:Button ID="ButtonSignPopup" runat="server" Text="Sign" />
<ajax:RoundedCornersExtender ID="ButtonSignPopup_RoundedCornersExtender" runat="server" TargetControlID="ButtonSignPopup" />
<ajax:DropShadowExtender ID="ButtonSignPopup_DropShadowExtender" runat="server" TargetControlID="ButtonSignPopup" />
<asp:Button ID="ButtonEmailTicket" runat="server" Text="Email Ticket" />
<ajax:RoundedCornersExtender ID="ButtonEmailTicket_RoundedCornersExtender" runat="server" TargetControlID="ButtonEmailTicket" />
<ajax:DropShadowExtender ID="ButtonEmailTicket_DropShadowExtender" runat="server" TargetControlID="ButtonEmailTicket" />
<asp:Button ID="ButtonCompleteWO" runat="server" Text="Complete WO" />
<ajax:RoundedCornersExtender ID="ButtonCompleteWO_RoundedCornersExtender" runat="server" TargetControlID="ButtonCompleteWO" />
<ajax:DropShadowExtender ID="ButtonCompleteWO_DropShadowExtender" runat="server" TargetControlID="ButtonCompleteWO" />
<div id="DtlsBtnDiv" runat="server">
<asp:Button ID="ButtonDetails" runat="server" Text="Details" />
<ajax:RoundedCornersExtender ID="ButtonDetails_RoundedCornersExtender" runat="server" TargetControlID="ButtonDetails" />
<ajax:DropShadowExtender ID="ButtonDetails_DropShadowExtender" runat="server" TargetControlID="ButtonDetails" />
</div>
<div id="LbrBtnDiv" runat="server">
<asp:Button ID="ButtonLabor" runat="server" Text="Labor" />
<ajax:RoundedCornersExtender ID="ButtonLabor_RoundedCornersExtender" runat="server" TargetControlID="ButtonLabor" />
<ajax:DropShadowExtender ID="ButtonLabor_DropShadowExtender" runat="server" TargetControlID="ButtonLabor" />
</div>
<div id="PtsBtnDiv" runat="server">
<asp:Button ID="ButtonParts" runat="server" Text="Parts" />
<ajax:RoundedCornersExtender ID="ButtonParts_RoundedCornersExtender" runat="server" TargetControlID="ButtonParts" />
<ajax:DropShadowExtender ID="ButtonParts_DropShadowExtender" runat="server" TargetControlID="ButtonParts" />
</div>
<div id="AddlBtnDiv" runat="server">
<asp:Button ID="ButtonAddl" runat="server" Text="Additional" />
<ajax:RoundedCornersExtender ID="ButtonAddl_RoundedCornersExtender" runat="server" TargetControlID="ButtonAddl" />
<ajax:DropShadowExtender ID="ButtonAddl_DropShadowExtender" runat="server" TargetControlID="ButtonAddl" />
</div>
<div id="NoteBtnDiv" runat="server">
<asp:Button ID="ButtonNotes" runat="server" Text="Notes" />
<ajax:RoundedCornersExtender ID="ButtonNotes_RoundedCornersExtender" runat="server" TargetControlID="ButtonNotes" />
<ajax:DropShadowExtender ID="ButtonNotes_DropShadowExtender" runat="server" TargetControlID="ButtonNotes" />
</div>
<div id="ImgBtnDiv" runat="server">
<asp:Button ID="ButtonImages" runat="server" Text="Images" />
<ajax:RoundedCornersExtender ID="ButtonImages_RoundedCornersExtender" runat="server" TargetControlID="ButtonImages" />
<ajax:DropShadowExtender ID="ButtonImages_DropShadowExtender" runat="server" TargetControlID="ButtonImages" />
</div>
<div id="PayBtnDiv" runat="server">
<asp:Button ID="ButtonPayments" runat="server" Text="Payments" />
<ajax:RoundedCornersExtender ID="ButtonPayments_RoundedCornersExtender" runat="server" TargetControlID="ButtonPayments" />
<ajax:DropShadowExtender ID="ButtonPayments_DropShadowExtender" runat="server" TargetControlID="ButtonPayments" />
</div>
<div id="SumBtnDiv" runat="server">
<asp:Button ID="ButtonSummary" runat="server" Text="Summary" />
<ajax:RoundedCornersExtender ID="ButtonSummary_RoundedCornersExtender" runat="server" TargetControlID="ButtonSummary" />
<ajax:DropShadowExtender ID="ButtonSummary_DropShadowExtender" runat="server" TargetControlID="ButtonSummary" />
</div>
<asp:Button ID="btnBack" runat="server" Text="Back" />
<asp:HiddenField ID="hfForSigPopup" runat="server" />
<ajax:ModalPopupExtender ID="ModalPopupExtender1" runat="server" TargetControlID="hfForSigPopup" PopupControlID="pnlSignature" />
<asp:Panel ID="pnlSignature" runat="server">
Customer name: <asp:TextBox ID="txtSignature" runat="server" />
<asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" />
<asp:Button ID="btnCancel" runat="server" Text="Cancel" />
</asp:Panel>
<asp:HiddenField ID="hfSigLeft" runat="server" />
<ajax:ModalPopupExtender ID="ModalPopupExtender2" runat="server" TargetControlID="hfSigLeft" PopupControlID="pnlSigLeft" />
<asp:Panel ID="pnlSigLeft" runat="server">
The customer's signature is still needed.
<asp:Button ID="btnSigLeftOK" runat="server" Text="OK" />
</asp:Panel>
<asp:HiddenField ID="hfForCompleteQuestion" runat="server" />
<ajax:ModalPopupExtender ID="ModalPopupExtender3" runat="server" TargetControlID="hfForCompleteQuestion" PopupControlID="pnlQuestion" />
<asp:Panel ID="pnlQuestion" runat="server">
<asp:Label ID="lblQuestion" runat="server" />
<asp:Button ID="btnYes" runat="server" Text="Yes" OnClick="btnYes_Click" />
<asp:Button ID="btnNo" runat="server" Text="No" />
</asp:Panel>
<asp:HiddenField ID="hForStatusPopup" runat="server" />
<ajax:ModalPopupExtender ID="ModalPopupExtender4" runat="server" TargetControlID="hForStatusPopup" PopupControlID="pnlStatus" />
<asp:Panel ID="pnlStatus" runat="server">
<asp:Label ID="lblStatus" runat="server" />
<asp:Button ID="btnStatusOK" runat="server" Text="OK" />
</asp:Panel>
</form>
</body>
</html>
