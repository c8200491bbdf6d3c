// Stand-in for the DevExpress 7.3 report viewer and toolbar (DevExpress.XtraReports.Web), written from
// the callers in part 011 (Reports.aspx). The viewer shows the report's bands as a plain HTML table,
// RowsPerPage data rows a page, and keeps the shown page in a hidden field. The toolbar pages through
// it, prints the report or the shown page (the browser's print, in a new window) and saves the report
// in each format it lists (ReportExport); it enables its paging buttons from the shown page. Styling,
// image and the items' starting Enabled settings are accepted and ignored.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web.ASPxClasses;
using DevExpress.XtraReports.UI;

namespace DevExpress.Web.ASPxClasses
{
    /// <summary>
    /// Unlike the DevExpress viewer and toolbar, which page and export through client callbacks,
    /// every toolbar action here posts the whole form back. Paging re-renders the page, and
    /// printing or saving replaces the response with the report and ends it.
    /// </summary>
    public class Margins
    {
        public Unit MarginLeft { get; set; }
        public Unit MarginRight { get; set; }
    }
}

namespace DevExpress.XtraReports.Web
{
    public class ReportViewer : ASPxWebControl
    {
        /// <summary>
        /// A fixed number of detail rows makes a shown page, whereas DevExpress breaks pages by the
        /// report's paper size and band heights.
        /// </summary>
        public const int RowsPerPage = 20;
        int pageIndex = -1;

        public ReportViewer() : base(HtmlTextWriterTag.Div) { }

        public XtraReport Report { get; set; }

        // The shown page: posted back in the hidden field, moved by the toolbar.
        public int PageIndex
        {
            get
            {
                if (pageIndex < 0 && !int.TryParse(Page.Request.Form[UniqueID], out pageIndex)) pageIndex = 0;
                return Math.Max(0, Math.Min(pageIndex, PageCount - 1));
            }
            set { pageIndex = value; }
        }

        public int PageCount { get { return (Rows().Count + RowsPerPage - 1) / RowsPerPage; } }

        List<object> Rows()
        {
            return Report == null ? new List<object>() : SelectData(this, null, Report.DataSource).Cast<object>().ToList();
        }

        // The report's lines for the data rows first to end (exclusive): the report header on the first
        // page, the other bands' controls once, the detail band once a row.
        internal List<string[]> Lines(int first, int end)
        {
            var lines = new List<string[]>();
            List<object> rows = Rows();
            foreach (Band band in Report.Bands)
                if (band is DetailBand)
                    for (int i = first; i < Math.Min(end, rows.Count); i++) lines.Add(band.Controls.Select(c => Value(c, rows[i])).ToArray());
                else if (first == 0 || !(band is ReportHeaderBand))
                    lines.Add(band.Controls.Select(c => Value(c, null)).ToArray());
            return lines;
        }

        /// <summary>
        /// Only the Text binding is read, and only the last segment of its data member is looked up
        /// on the row, so a binding through a relation path is not followed as XtraReports follows
        /// it.
        /// </summary>
        static string Value(XRControl control, object row)
        {
            XRBinding binding = control.DataBindings.Find(b => b.PropertyName == "Text");
            if (binding == null || row == null) return control.Text ?? "";
            object value = DataBinder.GetPropertyValue(row, binding.DataMember.Substring(binding.DataMember.LastIndexOf('.') + 1));
            return string.Format(CultureInfo.CurrentCulture, string.IsNullOrEmpty(binding.FormatString) ? "{0}" : binding.FormatString, value);
        }

        static void WriteTable(TextWriter writer, List<string[]> lines)
        {
            writer.Write("<table border=\"1\" cellspacing=\"0\" cellpadding=\"3\">");
            foreach (string[] line in lines)
                writer.Write("<tr><td>" + string.Join("</td><td>", line.Select(HttpUtility.HtmlEncode)) + "</td></tr>");
            writer.Write("</table>");
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            writer.Write("<input type=\"hidden\" name=\"{0}\" id=\"{1}_PageIndex\" value=\"{2}\" />", UniqueID, ClientID, PageIndex);
            if (Report != null) WriteTable(writer, Lines(PageIndex * RowsPerPage, (PageIndex + 1) * RowsPerPage));
        }

        static readonly Dictionary<string, string> ContentTypes = new Dictionary<string, string> {
            { "pdf", "application/pdf" }, { "xls", "application/vnd.ms-excel" }, { "rtf", "application/rtf" }, { "mht", "message/rfc822" },
            { "txt", "text/plain" }, { "png", "image/png" }, { "csv", "text/csv" } };

        // Answers the request with the report instead of the page: "print" (all) or "printpage" as a
        // page that opens the print dialog; "disk" or "window" saves it in one of the ContentTypes formats.
        internal void Send(string command, string format)
        {
            HttpResponse response = Page.Response;
            response.Clear();
            List<string[]> lines = command == "printpage" ? Lines(PageIndex * RowsPerPage, (PageIndex + 1) * RowsPerPage) : Lines(0, int.MaxValue);
            if (command.StartsWith("print"))
            {
                response.Write("<html><body onload=\"window.print()\">");
                WriteTable(response.Output, lines);
                response.Write("</body></html>");
            }
            else if (format != null && ContentTypes.ContainsKey(format))
            {
                response.ContentType = ContentTypes[format];
                response.AddHeader("Content-Disposition", (command == "disk" ? "attachment" : "inline") + "; filename=" + ID + "." + format);
                // PDFsharp seeks in its stream, which the response's does not allow.
                var file = new MemoryStream();
                if (format == "pdf") ReportExport.Pdf(lines, file);
                else if (format == "xls") ReportExport.Xls(lines, file);
                else if (format == "rtf") ReportExport.Rtf(lines, file);
                else if (format == "png") ReportExport.Png(lines, file);
                else if (format == "mht")
                {
                    var table = new StringWriter();
                    WriteTable(table, lines);
                    ReportExport.Mht(table.ToString(), file);
                }
                else
                    using (var text = new StreamWriter(file, new UTF8Encoding(false), 1024, true))
                        foreach (string[] line in lines)
                            text.Write(format == "txt" ? string.Join("\t", line) + "\r\n" : "\"" + string.Join("\",\"", line.Select(c => c.Replace("\"", "\"\""))) + "\"\r\n");
                response.BinaryWrite(file.ToArray());
            }
            else
            {
                response.StatusCode = 501;
                response.Write("Export to " + HttpUtility.HtmlEncode(format) + " is not available.");
            }
            response.End();
        }
    }

    public enum ReportToolbarItemKind { Custom, Search, PrintReport, PrintPage, FirstPage, PreviousPage, PageNumber, PageCount, NextPage, LastPage, SaveToDisk, SaveToWindow, SaveFormat }

    public class ReportToolbarItem
    {
        public ReportToolbarItemKind ItemKind { get; set; }
        public string ToolTip { get; set; }
        public bool Enabled { get; set; }
    }

    public class ReportToolbarButton : ReportToolbarItem { }
    public class ReportToolbarSeparator : ReportToolbarItem { }
    public class ReportToolbarLabel : ReportToolbarItem { public string Text { get; set; } }
    public class ReportToolbarTextBox : ReportToolbarItem { public bool IsReadOnly { get; set; } }

    public class ReportToolbarComboBox : ReportToolbarItem
    {
        public Unit Width { get; set; }
        public ListElementCollection Elements { get; } = new ListElementCollection();
    }

    public class ListElement
    {
        public string Value { get; set; }
        public string Text { get; set; }
    }

    public class ListElementCollection : Collection<ListElement> { }
    public class ReportToolbarItemCollection : Collection<ReportToolbarItem> { }

    public class ReportToolbarBoxStyle : AppearanceStyleBase { public Margins Margins { get; } = new Margins(); }
    public class ReportToolbarLabelStyle : AppearanceStyleBase { public Margins Margins { get; } = new Margins(); }

    public class ReportToolbarStyles : StylesBase
    {
        public ReportToolbarBoxStyle TextBoxStyle { get; } = new ReportToolbarBoxStyle();
        public AppearanceStyleBase ButtonStyle { get; } = new AppearanceStyleBase();
        public ReportToolbarLabelStyle LabelStyle { get; } = new ReportToolbarLabelStyle();
        public ReportToolbarBoxStyle ComboBoxStyle { get; } = new ReportToolbarBoxStyle();
    }

    public class ReportToolbarImages : ImagesBase { }

    // The toolbar's buttons post its UniqueID with a page number or a command for its viewer.
    public class ReportToolbar : ASPxWebControl, IPostBackEventHandler
    {
        public ReportToolbar() : base(HtmlTextWriterTag.Div) { }

        public ReportViewer ReportViewer { get; set; }
        public ReportToolbarItemCollection Items { get; } = new ReportToolbarItemCollection();
        public ReportToolbarStyles Styles { get; } = new ReportToolbarStyles();
        public ReportToolbarImages Images { get; } = new ReportToolbarImages();
        public BorderWrapper Border { get; } = new BorderWrapper();
        public Unit ItemSpacing { get; set; }
        public Color SeparatorColor { get; set; }
        public Unit SeparatorHeight { get; set; }
        public Unit SeparatorWidth { get; set; }

        // The page joins the toolbar to its viewer in its DataBinding handler (a <%# %> expression),
        // and calls no DataBind itself.
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (ReportViewer == null) DataBind();
        }

        void IPostBackEventHandler.RaisePostBackEvent(string eventArgument)
        {
            string command = Page.Request.Form[UniqueID];
            int page;
            if (int.TryParse(command, out page)) ReportViewer.PageIndex = page;
            else if (ReportViewer.Report != null) ReportViewer.Send(command, Page.Request.Form[UniqueID + "_format"]);
        }

        void Button(HtmlTextWriter writer, ReportToolbarItem item, string caption, object value, bool enabled, string extra = "")
        {
            writer.Write("<button type=\"submit\" name=\"{0}\" value=\"{1}\" title=\"{2}\"{3}{4}>{5}</button>",
                UniqueID, value, HttpUtility.HtmlAttributeEncode(item.ToolTip), enabled ? "" : " disabled=\"disabled\"", extra, caption);
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            ReportViewer viewer = ReportViewer;
            if (viewer == null || viewer.Report == null) return;
            int page = viewer.PageIndex, last = viewer.PageCount - 1;
            const string newWindow = " formtarget=\"_blank\"";
            // Custom items render nothing, and Search uses the browser's find on the current page
            // only. The DevExpress toolbar, by contrast, shows custom items as buttons and
            // searches the report in its own dialog.
            foreach (ReportToolbarItem item in Items)
            {
                var label = item as ReportToolbarLabel;
                var box = item as ReportToolbarComboBox;
                if (item is ReportToolbarSeparator) writer.Write(" | ");
                else if (label != null) writer.Write(" " + HttpUtility.HtmlEncode(label.Text) + " ");
                else if (item.ItemKind == ReportToolbarItemKind.Search)
                    writer.Write("<button type=\"button\" title=\"{0}\" onclick=\"window.find(prompt('Find'))\">Search</button>", HttpUtility.HtmlAttributeEncode(item.ToolTip));
                else if (item.ItemKind == ReportToolbarItemKind.PrintReport) Button(writer, item, "Print", "print", true, newWindow);
                else if (item.ItemKind == ReportToolbarItemKind.PrintPage) Button(writer, item, "Print page", "printpage", true, newWindow);
                else if (item.ItemKind == ReportToolbarItemKind.FirstPage) Button(writer, item, "&laquo;", 0, page > 0);
                else if (item.ItemKind == ReportToolbarItemKind.PreviousPage) Button(writer, item, "&lsaquo;", page - 1, page > 0);
                else if (item.ItemKind == ReportToolbarItemKind.NextPage) Button(writer, item, "&rsaquo;", page + 1, page < last);
                else if (item.ItemKind == ReportToolbarItemKind.LastPage) Button(writer, item, "&raquo;", last, page < last);
                else if (item.ItemKind == ReportToolbarItemKind.SaveToDisk) Button(writer, item, "Save", "disk", true);
                else if (item.ItemKind == ReportToolbarItemKind.SaveToWindow) Button(writer, item, "Open", "window", true, newWindow);
                else if (item.ItemKind == ReportToolbarItemKind.PageCount) writer.Write("<input type=\"text\" readonly=\"readonly\" size=\"3\" value=\"{0}\" />", last + 1);
                else if (item.ItemKind == ReportToolbarItemKind.PageNumber)
                {
                    writer.Write("<select onchange=\"this.form['{0}'].value=this.value;this.form.submit()\">", viewer.UniqueID);
                    for (int i = 0; i <= last; i++) writer.Write("<option value=\"{0}\"{1}>{2}</option>", i, i == page ? " selected=\"selected\"" : "", i + 1);
                    writer.Write("</select>");
                }
                else if (item.ItemKind == ReportToolbarItemKind.SaveFormat && box != null)
                {
                    writer.Write("<select name=\"{0}_format\">", UniqueID);
                    foreach (ListElement element in box.Elements)
                        writer.Write("<option value=\"{0}\">{1}</option>", HttpUtility.HtmlAttributeEncode(element.Value), HttpUtility.HtmlEncode(element.Text));
                    writer.Write("</select>");
                }
            }
        }
    }
}
