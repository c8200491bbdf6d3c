// Stand-in for the DevExpress 7.3 web controls (DevExpress.Web.ASPxClasses), written from the callers
// in the web parts: a base web control with its client object, data-source lookup, and the styling
// objects the pages set. Styling and image settings are accepted and ignored.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Web;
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

        // The client object that the pages' scripts reach by ClientInstanceName: a script after the
        // page's elements makes it with the members of its kind, and has the browser call the
        // control's ClientSideEvents handlers with s as that object, once the event has taken effect
        // (so KeyPress sees the typed character).
        const string ClientObjectScript = @"function ClientObject(name, id, kind, events) {
  var el = document.getElementById(id), s = {};
  if (!el) return;
  if (kind == 'edit') {
    s.GetText = function () { return el.value; };
    s.SetText = function (text) { el.value = text; };
  } else if (kind == 'combo') {
    s.GetValue = function () { return el.value; };
    s.GetText = function () { return el.selectedIndex < 0 ? '' : el.options[el.selectedIndex].text; };
    s.SetText = function (text) {
      el.selectedIndex = -1;
      for (var i = 0; i < el.options.length; i++) if (el.options[i].text == text) { el.selectedIndex = i; break; }
    };
  } else if (kind == 'label') {
    s.GetText = function () { return el.innerHTML; };
    s.SetText = function (html) { el.innerHTML = html; };
  } else if (kind == 'popup') {
    s.ShowAtElement = function (at) {
      var r = at.getBoundingClientRect();
      el.style.position = 'absolute';
      el.style.left = r.right + window.scrollX + 'px';
      el.style.top = r.top + window.scrollY + 'px';
      el.style.display = 'block';
    };
  }
  for (var type in events) (function (handler) {
    el.addEventListener(type, function (e) { setTimeout(function () { handler(s, e); }, 0); });
  })(events[type]);
  if (name) window[name] = s;
}";

        // 'edit', 'combo', 'label' or 'popup' for the members above; others get an object without members.
        protected virtual string ClientKind { get { return ""; } }

        // The ClientSideEvents handler as "domevent: function(s, e) {...}", or "".
        protected virtual string ClientEvents { get { return ""; } }

        protected static string ClientEvent(string domEvent, string handler)
        {
            return string.IsNullOrEmpty(handler) ? "" : domEvent + ": " + handler;
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            string events = ClientEvents;
            if (Page == null || (string.IsNullOrEmpty(ClientInstanceName) && events.Length == 0)) return;
            Page.ClientScript.RegisterClientScriptBlock(typeof(ASPxWebControl), "ClientObject", ClientObjectScript, true);
            Page.ClientScript.RegisterStartupScript(typeof(ASPxWebControl), ClientID, string.Format("ClientObject({0}, {1}, {2}, {{{3}}});",
                HttpUtility.JavaScriptStringEncode(ClientInstanceName, true), HttpUtility.JavaScriptStringEncode(ClientID, true),
                HttpUtility.JavaScriptStringEncode(ClientKind, true), events), true);
        }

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
