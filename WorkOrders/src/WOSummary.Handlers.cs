/*
 * Shows one work order's pricing summary and handles the page's buttons. Page_Load runs on every
 * request before any click handler, so it reloads the row into _workOrder and recomputes discount,
 * tax, total and balance due into labels that the handlers then read. Signing and completing write
 * through Save, each outcome appears in a modal status popup, and section buttons redirect to
 * sibling pages with the same WO_ID.
 */
using System;
using System.Data;
using System.IO;
using System.Net.Mail;
using System.Web.UI;
using System.Web.UI.WebControls;

public partial class WOSummary
{
    protected TextBox txtSignature;
    protected Label lblQuestion;
    protected Label lblStatus;

    private DataRowView _workOrder;

    private string WorkOrderId
    {
        get { return Request.QueryString["WO_ID"]; }
    }

    protected void Page_Load(object sender, EventArgs e)
    {
        // Stored only on the first GET, because on a postback the referrer would be this page
        // itself; ViewState carries the first one to btnBack.
        if (!IsPostBack && Request.UrlReferrer != null)
        {
            ViewState["Referrer"] = Request.UrlReferrer.ToString();
        }
        // Takes the first row of the select; a WO_ID that matches no row makes this index throw.
        _workOrder = ((DataView)SqlDataSource1.Select(DataSourceSelectArguments.Empty))[0];
        decimal discPct = Amount("DiscPct");
        decimal subtotal = Amount("PartsAmt") + Amount("LaborAmt") + Amount("AddlAmt");
        // Discount and tax are each rounded to cents first. For example, a subtotal of 100.00 at
        // 10% gives a discount of 10.00, and tax at 8.25% on 90.00 is 7.425, rounded to 7.43, for
        // a total of 97.43.
        decimal discount = Cents(subtotal * discPct / 100);
        decimal tax = Cents((subtotal - discount) * Amount("Rate") / 100);
        decimal total = subtotal - discount + tax;

        lblWOContact1Email.Text = _workOrder["ContactEmail"].ToString();
        lblWOEntryUser.Text = _workOrder["EntryUser"].ToString();
        lblWOLastMaintUser.Text = _workOrder["LastMaintUser"].ToString();
        lblDiscPct.Text = discPct.ToString("0.##");
        lblDsplyDiscPct.Text = lblDiscPct.Text;
        lblPtsQty.Text = Amount("PartsQty").ToString("0.##");
        lblPtsAmt.Text = Amount("PartsAmt").ToString("0.00");
        lblLbrDesc.Text = _workOrder["LaborDesc"].ToString();
        lblLbrQty.Text = Amount("LaborHours").ToString("0.##");
        lblLbrAmt.Text = Amount("LaborAmt").ToString("0.00");
        lblAddlQty.Text = Amount("AddlQty").ToString("0.##");
        lblAddlAmt.Text = Amount("AddlAmt").ToString("0.00");
        lblDiscAmt.Text = discount.ToString("0.00");
        // A control with Visible set to false is left out of the rendered page, not just hidden.
        DiscountLine.Visible = discPct != 0;
        lblTaxCode.Text = _workOrder["TaxCode"].ToString();
        lblTaxAmt.Text = tax.ToString("0.00");
        lblTotalAmt.Text = total.ToString("0.00");
        lblPmntCode.Text = _workOrder["PmntCode"].ToString();
        lblPmntsRcvd.Text = Amount("PmntsRcvd").ToString("0.00");
        lblTermsCode.Text = _workOrder["TermsCode"].ToString();
        lblBalDue.Text = (total - Amount("PmntsRcvd")).ToString("0.00");
    }

    private decimal Amount(string column)
    {
        // Every column read this way must hold a value, since Convert.ToDecimal throws on DBNull.
        return Convert.ToDecimal(_workOrder[column]);
    }

    private static decimal Cents(decimal amount)
    {
        // Rounds half away from zero rather than to even, so 7.425 becomes 7.43, not 7.42.
        return Math.Round(amount, 2, MidpointRounding.AwayFromZero);
    }

    // SqlDataSource1's UpdateCommand writes the parameter given a value and keeps the other column.
    private void Save(string parameter, string value)
    {
        SqlDataSource1.UpdateParameters[parameter].DefaultValue = value;
        SqlDataSource1.Update();
    }

    private void ShowStatus(string message)
    {
        lblStatus.Text = message;
        ModalPopupExtender4.Show();
    }

    protected void ButtonSign_Click(object sender, EventArgs e)
    {
        ModalPopupExtender1.Show();
    }

    protected void btnSave_Click(object sender, EventArgs e)
    {
        string name = txtSignature.Text.Trim();
        // A name of only whitespace trims to nothing and is refused before any write.
        if (name.Length == 0)
        {
            ShowStatus("No name was entered: nothing was saved.");
            return;
        }
        Save("Signature", name);
        ShowStatus("Signature saved: " + name);
    }

    protected void ButtonCompleteWO_Click(object sender, EventArgs e)
    {
        // The signature is read from the row Page_Load loaded this request, so a signature saved
        // in an earlier request counts here.
        if (_workOrder["Signature"].ToString().Length == 0)
        {
            ModalPopupExtender2.Show();
            return;
        }
        lblQuestion.Text = "Complete work order " + WorkOrderId + "?";
        ModalPopupExtender3.Show();
    }

    protected void btnYes_Click(object sender, EventArgs e)
    {
        // Reached through the confirmation popup, which ButtonCompleteWO opens only for a signed
        // order.
        Save("Status", "Complete");
        ShowStatus("Work order " + WorkOrderId + " is complete.");
    }

    protected void ButtonEmailTicket_Click(object sender, EventArgs e)
    {
        // This is the address Page_Load copied into the label from the row.
        string email = lblWOContact1Email.Text;
        if (email.Length == 0)
        {
            ShowStatus("No contact email: no ticket was sent.");
            return;
        }
        StringWriter pricing = new StringWriter();
        // Renders the already-filled pricing table to HTML, so the mail carries the same amounts
        // the page shows.
        PricingSummaryTable.RenderControl(new HtmlTextWriter(pricing));
        MailMessage ticket = new MailMessage();
        ticket.To.Add(email);
        ticket.Subject = "Work order " + WorkOrderId;
        ticket.IsBodyHtml = true;
        ticket.Body = "<h1>Work order " + WorkOrderId + "</h1>" + pricing;
        // The parameterless SmtpClient takes its host and delivery settings from the application's
        // configuration.
        new SmtpClient().Send(ticket);
        ShowStatus("Ticket sent to " + email);
    }

    private void OpenSection(string page)
    {
        Response.Redirect(page + "?WO_ID=" + WorkOrderId);
    }

    protected void ButtonDetails_Click(object sender, EventArgs e)
    {
        OpenSection("WODetails.aspx");
    }

    protected void ButtonLabor_Click(object sender, EventArgs e)
    {
        OpenSection("WOLabor.aspx");
    }

    protected void ButtonParts_Click(object sender, EventArgs e)
    {
        OpenSection("WOParts.aspx");
    }

    protected void ButtonAddl_Click(object sender, EventArgs e)
    {
        OpenSection("WOAddl.aspx");
    }

    protected void ButtonNotes_Click(object sender, EventArgs e)
    {
        OpenSection("WONotes.aspx");
    }

    protected void ButtonImages_Click(object sender, EventArgs e)
    {
        OpenSection("WOImages.aspx");
    }

    protected void ButtonPayments_Click(object sender, EventArgs e)
    {
        OpenSection("WOPayments.aspx");
    }

    protected void btnBack_Click(object sender, EventArgs e)
    {
        // Returns to the page stored on the first load, not to the referrer of this postback.
        Response.Redirect((string)ViewState["Referrer"]);
    }
}
