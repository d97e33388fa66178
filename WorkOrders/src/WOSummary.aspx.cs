/*
 * Declares the server controls of an ASP.NET page as fields: labels, hidden fields, modal popup
 * extenders, a SQL data source, HTML table parts, div wrappers and buttons with visual extenders.
 * Most buttons sit behind virtual properties whose setters detach a page Click handler from the
 * previously stored button and attach it to the new one, so handler wiring follows whichever
 * instance is assigned. The class also implements IRequiresSessionState, which gives the page read
 * and write access to session state during requests.
 */
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public partial class WOSummary : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected Label lblWOContact1Email;
    protected Label lblWOEntryUser;
    protected Label lblWOLastMaintUser;
    protected Label lblDiscPct;
    /// <summary>
    /// HiddenField values travel in the posted form, so these four keep client-side values across
    /// postbacks without using view state or session.
    /// </summary>
    protected HiddenField hfSigLeft;
    protected HiddenField hfForSigPopup;
    protected HiddenField hfForCompleteQuestion;
    protected HiddenField hForStatusPopup;
    /// <summary>
    /// Each ModalPopupExtender shows its target panel as a modal overlay when its trigger control
    /// is activated; all four are plain fields with no wiring in this class.
    /// </summary>
    protected AjaxControlToolkit.ModalPopupExtender ModalPopupExtender1;
    protected AjaxControlToolkit.ModalPopupExtender ModalPopupExtender2;
    protected AjaxControlToolkit.ModalPopupExtender ModalPopupExtender3;
    protected AjaxControlToolkit.ModalPopupExtender ModalPopupExtender4;

    /// <summary>
    /// Backing store for ButtonSignPopup; only the property below reads or writes it, which keeps
    /// handler wiring in one place.
    /// </summary>
    private Button _ButtonSignPopup;
    /// <summary>
    /// The setter removes ButtonSign_Click from the old button before storing the new one, so a
    /// replaced button stops raising it. The null checks cover the first assignment and clearing to
    /// null. Assigning the same button twice runs -= then +=, which leaves exactly one subscription
    /// rather than two.
    /// </summary>
    protected virtual Button ButtonSignPopup
    {
        get { return _ButtonSignPopup; }
        set
        {
            if (_ButtonSignPopup != null)
            {
                _ButtonSignPopup.Click -= ButtonSign_Click;
            }
            _ButtonSignPopup = value;
            if (_ButtonSignPopup != null)
            {
                _ButtonSignPopup.Click += ButtonSign_Click;
            }
        }
    }

    /// <summary>
    /// The rounded-corner and drop-shadow extenders only change how the button is drawn; they hold
    /// no logic and are not wired to any handler.
    /// </summary>
    protected AjaxControlToolkit.RoundedCornersExtender ButtonSignPopup_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonSignPopup_DropShadowExtender;

    private Button _ButtonEmailTicket;
    /// <summary>
    /// Same swap pattern as ButtonSignPopup, routing Click to ButtonEmailTicket_Click.
    /// </summary>
    protected virtual Button ButtonEmailTicket
    {
        get { return _ButtonEmailTicket; }
        set
        {
            if (_ButtonEmailTicket != null)
            {
                _ButtonEmailTicket.Click -= ButtonEmailTicket_Click;
            }
            _ButtonEmailTicket = value;
            if (_ButtonEmailTicket != null)
            {
                _ButtonEmailTicket.Click += ButtonEmailTicket_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonEmailTicket_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonEmailTicket_DropShadowExtender;

    private Button _ButtonCompleteWO;
    /// <summary>
    /// Same swap pattern, routing Click to ButtonCompleteWO_Click; without the -= step, replacing
    /// the button would leave the old one still calling this handler.
    /// </summary>
    protected virtual Button ButtonCompleteWO
    {
        get { return _ButtonCompleteWO; }
        set
        {
            if (_ButtonCompleteWO != null)
            {
                _ButtonCompleteWO.Click -= ButtonCompleteWO_Click;
            }
            _ButtonCompleteWO = value;
            if (_ButtonCompleteWO != null)
            {
                _ButtonCompleteWO.Click += ButtonCompleteWO_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonCompleteWO_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonCompleteWO_DropShadowExtender;
    /// <summary>
    /// The pricing labels from here to lblBalDue are plain fields; nothing in this class sets their
    /// text.
    /// </summary>
    protected Label lblPtsQty;
    protected Label lblPtsAmt;
    protected Label lblLbrDesc;
    protected Label lblLbrQty;
    protected Label lblLbrAmt;
    protected Label lblAddlQty;
    protected Label lblAddlAmt;
    protected Label lblDsplyDiscPct;
    protected Label lblDiscAmt;
    /// <summary>
    /// An HtmlTableRow whose Visible is false renders no markup, so the discount line can be
    /// dropped from PricingSummaryTable as a unit.
    /// </summary>
    protected HtmlTableRow DiscountLine;
    protected Label lblTaxCode;
    protected Label lblTaxAmt;
    protected Label lblTotalAmt;
    protected Label lblPmntCode;
    protected Label lblPmntsRcvd;
    protected Label lblTermsCode;
    protected Label lblBalDue;
    protected HtmlTable PricingSummaryTable;
    /// <summary>
    /// Declarative SQL data source; its query and parameters are not set in this class.
    /// </summary>
    protected SqlDataSource SqlDataSource1;

    private Button _ButtonDetails;
    /// <summary>
    /// Same swap pattern, routing Click to ButtonDetails_Click.
    /// </summary>
    protected virtual Button ButtonDetails
    {
        get { return _ButtonDetails; }
        set
        {
            if (_ButtonDetails != null)
            {
                _ButtonDetails.Click -= ButtonDetails_Click;
            }
            _ButtonDetails = value;
            if (_ButtonDetails != null)
            {
                _ButtonDetails.Click += ButtonDetails_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonDetails_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonDetails_DropShadowExtender;
    /// <summary>
    /// Server-side div wrapper; as an HtmlGenericControl its Visible flag or attributes can hide or
    /// restyle the button inside it as a group.
    /// </summary>
    protected HtmlGenericControl DtlsBtnDiv;

    private Button _ButtonLabor;
    /// <summary>
    /// Same swap pattern, routing Click to ButtonLabor_Click.
    /// </summary>
    protected virtual Button ButtonLabor
    {
        get { return _ButtonLabor; }
        set
        {
            if (_ButtonLabor != null)
            {
                _ButtonLabor.Click -= ButtonLabor_Click;
            }
            _ButtonLabor = value;
            if (_ButtonLabor != null)
            {
                _ButtonLabor.Click += ButtonLabor_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonLabor_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonLabor_DropShadowExtender;
    protected HtmlGenericControl LbrBtnDiv;

    private Button _ButtonParts;
    /// <summary>
    /// Same swap pattern, routing Click to ButtonParts_Click.
    /// </summary>
    protected virtual Button ButtonParts
    {
        get { return _ButtonParts; }
        set
        {
            if (_ButtonParts != null)
            {
                _ButtonParts.Click -= ButtonParts_Click;
            }
            _ButtonParts = value;
            if (_ButtonParts != null)
            {
                _ButtonParts.Click += ButtonParts_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonParts_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonParts_DropShadowExtender;
    protected HtmlGenericControl PtsBtnDiv;

    private Button _ButtonAddl;
    /// <summary>
    /// Same swap pattern, routing Click to ButtonAddl_Click.
    /// </summary>
    protected virtual Button ButtonAddl
    {
        get { return _ButtonAddl; }
        set
        {
            if (_ButtonAddl != null)
            {
                _ButtonAddl.Click -= ButtonAddl_Click;
            }
            _ButtonAddl = value;
            if (_ButtonAddl != null)
            {
                _ButtonAddl.Click += ButtonAddl_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonAddl_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonAddl_DropShadowExtender;
    protected HtmlGenericControl AddlBtnDiv;

    private Button _ButtonNotes;
    /// <summary>
    /// Same swap pattern, routing Click to ButtonNotes_Click.
    /// </summary>
    protected virtual Button ButtonNotes
    {
        get { return _ButtonNotes; }
        set
        {
            if (_ButtonNotes != null)
            {
                _ButtonNotes.Click -= ButtonNotes_Click;
            }
            _ButtonNotes = value;
            if (_ButtonNotes != null)
            {
                _ButtonNotes.Click += ButtonNotes_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonNotes_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonNotes_DropShadowExtender;
    protected HtmlGenericControl NoteBtnDiv;

    private Button _ButtonImages;
    /// <summary>
    /// Same swap pattern, routing Click to ButtonImages_Click.
    /// </summary>
    protected virtual Button ButtonImages
    {
        get { return _ButtonImages; }
        set
        {
            if (_ButtonImages != null)
            {
                _ButtonImages.Click -= ButtonImages_Click;
            }
            _ButtonImages = value;
            if (_ButtonImages != null)
            {
                _ButtonImages.Click += ButtonImages_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonImages_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonImages_DropShadowExtender;
    protected HtmlGenericControl ImgBtnDiv;

    private Button _ButtonPayments;
    /// <summary>
    /// Same swap pattern, routing Click to ButtonPayments_Click.
    /// </summary>
    protected virtual Button ButtonPayments
    {
        get { return _ButtonPayments; }
        set
        {
            if (_ButtonPayments != null)
            {
                _ButtonPayments.Click -= ButtonPayments_Click;
            }
            _ButtonPayments = value;
            if (_ButtonPayments != null)
            {
                _ButtonPayments.Click += ButtonPayments_Click;
            }
        }
    }

    protected AjaxControlToolkit.RoundedCornersExtender ButtonPayments_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonPayments_DropShadowExtender;
    protected HtmlGenericControl PayBtnDiv;
    /// <summary>
    /// Unlike the other navigation buttons, ButtonSummary is a plain field, so this class attaches
    /// no Click handler to it.
    /// </summary>
    protected Button ButtonSummary;
    protected AjaxControlToolkit.RoundedCornersExtender ButtonSummary_RoundedCornersExtender;
    protected AjaxControlToolkit.DropShadowExtender ButtonSummary_DropShadowExtender;
    protected HtmlGenericControl SumBtnDiv;

    private Button _btnBack;
    /// <summary>
    /// Same swap pattern as the other buttons, routing Click to btnBack_Click. Being virtual, a
    /// derived page can override the property, and an override that skips this setter would skip
    /// the handler wiring.
    /// </summary>
    protected virtual Button btnBack
    {
        get { return _btnBack; }
        set
        {
            if (_btnBack != null)
            {
                _btnBack.Click -= btnBack_Click;
            }
            _btnBack = value;
            if (_btnBack != null)
            {
                _btnBack.Click += btnBack_Click;
            }
        }
    }
}
