// Stand-in for the DevExpress 7.3 web controls (DevExpress.Web.ASPxNavBar), written from the callers in
// the web parts: a navigation bar rendered as its visible groups, each a header and a list of links.
using System.Collections.ObjectModel;
using System.Web.UI.WebControls;
using System.Web;
using System.Web.UI;
using DevExpress.Web.ASPxClasses;

namespace DevExpress.Web.ASPxNavBar
{
    /// <summary>
    /// The style, image, spacing, expand and cookie settings, and each group's flags other than
    /// Visible, are only stored. RenderContents never reads them and writes each visible group as a
    /// bold header over a plain list of links, whereas the DevExpress navigation bar applies its
    /// styles and lets groups collapse and expand.
    /// </summary>
    public class NavBarItem
    {
        public string Text { get; set; }
        public string NavigateUrl { get; set; }
    }

    public class NavBarItemCollection : Collection<NavBarItem> { }

    public class NavBarGroup
    {
        readonly NavBarItemCollection items = new NavBarItemCollection();
        public NavBarGroup() { Visible = true; }
        public string Text { get; set; }
        public bool Visible { get; set; }
        public bool AllowDragging { get; set; }
        public bool AllowExpanding { get; set; }
        public NavBarItemCollection Items { get { return items; } }
    }

    public class NavBarGroupCollection : Collection<NavBarGroup> { }

    public class GroupHeaderStyle : AppearanceStyleBase
    {
        readonly AppearanceSelectedStyle hoverStyle = new AppearanceSelectedStyle();
        public AppearanceSelectedStyle HoverStyle { get { return hoverStyle; } }
    }

    public class GroupContentStyle : AppearanceStyleBase { public Unit ItemSpacing { get; set; } }
    public class NavBarItemStyle : AppearanceStyleBase { }

    public class ASPxNavBar : ASPxWebControl
    {
        readonly NavBarGroupCollection groups = new NavBarGroupCollection();
        readonly GroupHeaderStyle groupHeaderStyle = new GroupHeaderStyle();
        readonly GroupContentStyle groupContentStyle = new GroupContentStyle();
        readonly NavBarItemStyle itemStyle = new NavBarItemStyle();
        readonly ImageProperties collapseImage = new ImageProperties(), expandImage = new ImageProperties();

        public ASPxNavBar() : base(HtmlTextWriterTag.Div) { }
        public NavBarGroupCollection Groups { get { return groups; } }
        public GroupHeaderStyle GroupHeaderStyle { get { return groupHeaderStyle; } }
        public GroupContentStyle GroupContentStyle { get { return groupContentStyle; } }
        public NavBarItemStyle ItemStyle { get { return itemStyle; } }
        public ImageProperties CollapseImage { get { return collapseImage; } }
        public ImageProperties ExpandImage { get { return expandImage; } }
        public bool SaveStateToCookies { get; set; }
        public bool ShowExpandButtons { get; set; }
        public Unit GroupSpacing { get; set; }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            foreach (NavBarGroup group in groups)
            {
                if (!group.Visible) continue;
                writer.RenderBeginTag(HtmlTextWriterTag.Div);
                writer.RenderBeginTag(HtmlTextWriterTag.B);
                writer.Write(HttpUtility.HtmlEncode(group.Text));
                writer.RenderEndTag();
                writer.RenderBeginTag(HtmlTextWriterTag.Ul);
                foreach (NavBarItem item in group.Items)
                {
                    writer.RenderBeginTag(HtmlTextWriterTag.Li);
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, ResolveClientUrl(item.NavigateUrl ?? ""));
                    writer.RenderBeginTag(HtmlTextWriterTag.A);
                    writer.Write(HttpUtility.HtmlEncode(item.Text));
                    writer.RenderEndTag();
                    writer.RenderEndTag();
                }
                writer.RenderEndTag();
                writer.RenderEndTag();
            }
        }
    }
}
