// Stand-in for the AjaxControlToolkit extenders, which no registry here serves: only the members that
// the pages use, doing their work on the server with plain CSS instead of the toolkit's scripts.
using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace AjaxControlToolkit
{
    public abstract class ExtenderControlBase : Control
    {
        public string TargetControlID { get; set; }

        protected WebControl FindWebControl(string id)
        {
            return (WebControl)NamingContainer.FindControl(id);
        }
    }

    public class RoundedCornersExtender : ExtenderControlBase
    {
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            FindWebControl(TargetControlID).Style["border-radius"] = "6px";
        }
    }

    public class DropShadowExtender : ExtenderControlBase
    {
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            FindWebControl(TargetControlID).Style["box-shadow"] = "4px 4px 4px #888";
        }
    }

    /// <summary>
    /// Keeps its popup hidden but in the response to a request whose code calls Show(), where it
    /// stands over a shade that covers the page.
    /// </summary>
    public class ModalPopupExtender : ExtenderControlBase
    {
        private bool _shown;

        public string PopupControlID { get; set; }

        public void Show()
        {
            _shown = true;
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            FindWebControl(PopupControlID).Style.Value = _shown
                ? "display:block;position:fixed;top:30%;left:30%;z-index:101;background:#fff"
                : "display:none";
        }

        protected override void Render(HtmlTextWriter writer)
        {
            if (_shown)
            {
                writer.Write("<div style=\"position:fixed;inset:0;z-index:100;background:#0008\"></div>");
            }
        }
    }
}
