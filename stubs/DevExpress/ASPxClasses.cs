// Stand-in for the DevExpress 7.3 web controls (DevExpress.Web.ASPxClasses), written from the callers
// in the web parts: a base web control, data-source lookup, and the styling objects the pages set.
// Styling, image and client-script settings are accepted and ignored.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web.ASPxClasses
{
    public enum DefaultBoolean { True, False, Default }

    public class ASPxWebControl : WebControl
    {
        public ASPxWebControl() : base(HtmlTextWriterTag.Span) { }
        protected ASPxWebControl(HtmlTextWriterTag tag) : base(tag) { }
        public string CssFilePath { get; set; }
        public string CssPostfix { get; set; }
        public string ImageFolder { get; set; }
        public string ClientInstanceName { get; set; }
        public bool EnableClientSideAPI { get; set; }

        protected string ViewStateText(string key) { return (string)ViewState[key] ?? ""; }

        // Finds a data source control by ID, looking in each naming container upward.
        internal static IDataSource FindDataSource(Control owner, string id)
        {
            for (Control nc = owner.NamingContainer; nc != null; nc = nc.NamingContainer)
            {
                var ds = nc.FindControl(id) as IDataSource;
                if (ds != null) return ds;
            }
            return owner.Page == null ? null : owner.Page.FindControl(id) as IDataSource;
        }

        // The rows of DataSourceID's view, or of DataSource (IListSource, IEnumerable).
        internal static IEnumerable SelectData(Control owner, string dataSourceId, object dataSource)
        {
            if (!string.IsNullOrEmpty(dataSourceId))
            {
                IDataSource ds = FindDataSource(owner, dataSourceId);
                if (ds == null) throw new InvalidOperationException("Data source '" + dataSourceId + "' not found for '" + owner.ID + "'.");
                IEnumerable result = null;
                ds.GetView("").Select(DataSourceSelectArguments.Empty, data => result = data);
                return result ?? new object[0];
            }
            var ls = dataSource as IListSource;
            if (ls != null) return ls.GetList();
            return dataSource as IEnumerable ?? new object[0];
        }
    }

    public class Paddings
    {
        public Unit Padding { get; set; }
        public Unit PaddingLeft { get; set; }
        public Unit PaddingRight { get; set; }
        public Unit PaddingTop { get; set; }
        public Unit PaddingBottom { get; set; }
    }

    public class ImageProperties
    {
        public string Url { get; set; }
        public Unit Width { get; set; }
        public Unit Height { get; set; }
    }

    public class BackgroundImage
    {
        public string ImageUrl { get; set; }
    }

    public class BorderWrapper
    {
        public Color BorderColor { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public Unit BorderWidth { get; set; }
    }

    // Common base of the nested style objects: System.Web's Style plus the members the pages set.
    public class AppearanceStyleBase : Style
    {
        readonly Paddings paddings = new Paddings();
        readonly BackgroundImage backgroundImage = new BackgroundImage();
        readonly BorderWrapper border = new BorderWrapper();
        public Paddings Paddings { get { return paddings; } }
        public BackgroundImage BackgroundImage { get { return backgroundImage; } }
        public BorderWrapper Border { get { return border; } }
        public string Cursor { get; set; }
        public HorizontalAlign HorizontalAlign { get; set; }
        public VerticalAlign VerticalAlign { get; set; }
        public Unit ImageSpacing { get; set; }
        public DefaultBoolean Wrap { get; set; }
    }

    public class AppearanceStyle : AppearanceStyleBase { }

    public class AppearanceSelectedStyle : AppearanceStyleBase { }

    public class StylesBase
    {
        public string CssFilePath { get; set; }
        public string CssPostfix { get; set; }
    }

    public class ImagesBase
    {
        public string ImageFolder { get; set; }
    }
}
