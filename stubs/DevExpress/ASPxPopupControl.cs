// Stand-in for the DevExpress 7.3 web controls (DevExpress.Web.ASPxPopupControl), written from the
// callers in the web parts: a div with the header text and the child controls, hidden unless
// ShowOnPageLoad is set or its client object shows it at an element.
using System.Web;
using System.Web.UI;
using DevExpress.Web.ASPxClasses;

namespace DevExpress.Web.ASPxPopupControl
{
    /// <summary>
    /// Only the header text, the child controls and ShowOnPageLoad reach the markup. The close
    /// action, modality, alignment, dragging, animation, styles and images are stored and never
    /// read, whereas the DevExpress popup positions, draws and closes its window by them.
    /// </summary>
    public enum CloseAction { CloseButton }
    public enum PopupHorizontalAlign { WindowCenter, OutsideRight }
    public enum PopupVerticalAlign { WindowCenter }

    public class PopupWindowStyle : AppearanceStyleBase { }
    public class PopupWindowContentStyle : AppearanceStyleBase { }
    public class CloseButtonImageProperties : ImageProperties { }

    public class ASPxPopupControl : ASPxWebControl, INamingContainer
    {
        readonly PopupWindowContentStyle contentStyle = new PopupWindowContentStyle();
        readonly PopupWindowStyle headerStyle = new PopupWindowStyle();
        readonly ImageProperties sizeGripImage = new ImageProperties();
        readonly CloseButtonImageProperties closeButtonImage = new CloseButtonImageProperties();

        public ASPxPopupControl() : base(HtmlTextWriterTag.Div) { }
        public bool ShowOnPageLoad { get; set; }
        public string HeaderText { get; set; }
        public CloseAction CloseAction { get; set; }
        public bool Modal { get; set; }
        public PopupHorizontalAlign PopupHorizontalAlign { get; set; }
        public PopupVerticalAlign PopupVerticalAlign { get; set; }
        public bool AllowDragging { get; set; }
        public bool EnableAnimation { get; set; }
        public PopupWindowContentStyle ContentStyle { get { return contentStyle; } }
        public PopupWindowStyle HeaderStyle { get { return headerStyle; } }
        public ImageProperties SizeGripImage { get { return sizeGripImage; } }
        public CloseButtonImageProperties CloseButtonImage { get { return closeButtonImage; } }
        protected override string ClientKind { get { return "popup"; } }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (!ShowOnPageLoad) writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
            base.AddAttributesToRender(writer);
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            writer.RenderBeginTag(HtmlTextWriterTag.B);
            writer.Write(HttpUtility.HtmlEncode(HeaderText));
            writer.RenderEndTag();
            writer.RenderBeginTag(HtmlTextWriterTag.Div);
            RenderChildren(writer);
            writer.RenderEndTag();
        }
    }
}
