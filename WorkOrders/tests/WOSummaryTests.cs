/*
 * Drives the running site over HTTP as a browser would and checks the rendered labels, popups and
 * redirects. Writes are checked by querying the database with the sqlite3 tool, and sent mail by
 * reading the mail log. Open fetches the summary and then posts the scraped view state back with a
 * chosen button, while Read queries order 1001 directly.
 */
using System.Diagnostics;
using System.Text.RegularExpressions;
using Xunit;

// The page in the site that run.sh starts, used as a browser does; WO_DB and MAIL_LOG are set there.
public class WOSummaryTests
{
    private const string Referrer = "http://127.0.0.1:8080/WOList.aspx";
    /// <summary>
    /// Redirects are not followed, so Open can return the Location target. Every request sends
    /// Referrer, so the page stores it for the back button.
    /// </summary>
    private static readonly HttpClient Browser = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false })
    {
        DefaultRequestHeaders = { Referrer = new Uri(Referrer) }
    };

    // Opens a work order's summary from Referrer; with a button, posts the page back as a click on it.
    // Returns the page that comes back, or where it redirects to.
    private static string Open(int woId, string button = null, string signature = "")
    {
        string url = "http://127.0.0.1:8080/WOSummary.aspx?WO_ID=" + woId;
        string html = Browser.GetStringAsync(url).Result;
        if (button == null)
        {
            return html;
        }
        // Posting the button's name with an empty value is how a submit button's click is sent.
        // The signature box is always sent, empty unless one is given.
        var form = new Dictionary<string, string> { [button] = "", ["txtSignature"] = signature };
        foreach (string field in new[] { "__VIEWSTATE", "__EVENTVALIDATION" })
        {
            // If a hidden field is missing, the match is empty and an empty value is posted.
            form[field] = Regex.Match(html, "id=\"" + field + "\" value=\"([^\"]*)\"").Groups[1].Value;
        }
        HttpResponseMessage response = Browser.PostAsync(url, new FormUrlEncodedContent(form)).Result;
        // A redirect yields its target and any other response yields its body.
        return response.Headers.Location?.OriginalString ?? response.Content.ReadAsStringAsync().Result;
    }

    private static string Read(string column)
    {
        // Always reads order 1001, the order that the write tests change.
        string sql = "SELECT " + column + " FROM WorkOrder WHERE WO_ID = 1001";
        var start = new ProcessStartInfo("sqlite3", new[] { Environment.GetEnvironmentVariable("WO_DB"), sql }) { RedirectStandardOutput = true };
        return Process.Start(start).StandardOutput.ReadToEnd().Trim();
    }

    [Fact]
    public void ShowsThePricingSummaryWithTheDiscountLineOnlyWhenThereIsADiscount()
    {
        string discounted = Open(1001);
        Assert.Contains("<tr id=\"DiscountLine\">", discounted);
        Assert.Contains("lblDiscAmt\">33.25<", discounted);
        Assert.Contains("lblTotalAmt\">320.95<", discounted);
        // A total of 320.95 less a balance of 220.95 means 100.00 in payments has been received on
        // order 1001.
        Assert.Contains("lblBalDue\">220.95<", discounted);
        string plain = Open(1002);
        Assert.DoesNotContain("DiscountLine", plain);
        Assert.Contains("lblBalDue\">123.34<", plain);
    }

    [Fact]
    public void SignSavesTheTypedNameButNotAnEmptyOne()
    {
        Assert.Contains("id=\"pnlSignature\" style=\"display:block", Open(1001, "ButtonSignPopup"));
        string before = Read("Signature");
        // A single space trims to an empty name and must leave the stored signature as it was.
        Assert.Contains("No name was entered: nothing was saved.", Open(1001, "btnSave", " "));
        Assert.Equal(before, Read("Signature"));
        Assert.Contains("Signature saved: Sam Tester", Open(1001, "btnSave", "Sam Tester"));
        Assert.Equal("Sam Tester", Read("Signature"));
    }

    [Fact]
    public void CompleteNeedsASignatureThenAsksAndWritesTheStatus()
    {
        // Order 1002 has no signature, so the signature-missing popup opens instead of the
        // question.
        Assert.Contains("id=\"pnlSigLeft\" style=\"display:block", Open(1002, "ButtonCompleteWO"));
        Assert.Contains("Complete work order 1001?", Open(1001, "ButtonCompleteWO"));
        Assert.Contains("Work order 1001 is complete.", Open(1001, "btnYes"));
        Assert.Equal("Complete", Read("Status"));
    }

    [Fact]
    public void EmailSendsTheTicketToTheContactEmailOnly()
    {
        string mailLog = Environment.GetEnvironmentVariable("MAIL_LOG");
        // Only log text appended after this length belongs to the mails sent below.
        int before = File.ReadAllText(mailLog).Length;
        Assert.Contains("No contact email: no ticket was sent.", Open(1002, "ButtonEmailTicket"));
        Assert.Equal(before, File.ReadAllText(mailLog).Length);
        Assert.Contains("Ticket sent to pat.lee@example.com", Open(1001, "ButtonEmailTicket"));
        string sent = File.ReadAllText(mailLog).Substring(before);
        Assert.Contains("To: pat.lee@example.com", sent);
        // The mail body carries the rendered pricing table, including the balance label.
        Assert.Contains("lblBalDue\">220.95<", sent);
    }

    [Fact]
    public void SectionButtonOpensItsPageForTheWorkOrder()
    {
        // The redirect target is relative and keeps the same WO_ID.
        Assert.Equal("/WOParts.aspx?WO_ID=1001", Open(1001, "ButtonParts"));
    }

    [Fact]
    public void BackReturnsToThePageThatOpenedTheSummary()
    {
        Assert.Equal(Referrer, Open(1001, "btnBack"));
    }
}
