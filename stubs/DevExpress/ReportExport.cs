// Stand-in for the DevExpress 7.3 report export (DevExpress.XtraReports.Web), written from the formats the
// Reports page's toolbar lists: the report's lines, as the ReportViewer shows them, written as a table to
// PDF (PDFsharp), XLS (NPOI), RTF, MHT (the viewer's HTML in one MIME part) or a PNG image (System.Drawing).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using NPOI.HSSF.UserModel;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf;
using PdfSharp.Snippets.Font;

namespace DevExpress.XtraReports.Web
{
    /// <summary>
    /// Each format drops the report's own layout: every line becomes a bordered row of equal-width
    /// columns in 9-point Arial, whatever the positions, sizes and fonts of its controls, whereas
    /// DevExpress exports each control where and as the report places it.
    /// </summary>
    internal static class ReportExport
    {
        const string FontName = "Arial";
        const double FontSize = 9, Padding = 3;

        // PDFsharp finds no font of the platform under Mono: it falls back on the fonts it carries.
        static ReportExport() { GlobalFontSettings.FallbackFontResolver = new FailsafeFontResolver(); }

        // A report line laid out as a table row: equal columns, each cell's text wrapped to its column.
        class Row
        {
            public double Column, Height;
            public List<List<string>> Cells;
        }

        static List<Row> Layout(List<string[]> lines, Func<string, double> measure, double width, double lineHeight)
        {
            var rows = new List<Row>();
            foreach (string[] line in lines.Where(l => l.Length > 0))
            {
                var row = new Row { Column = width / line.Length };
                row.Cells = line.Select(text => Wrap(text, measure, row.Column - 2 * Padding)).ToList();
                row.Height = row.Cells.Max(c => c.Count) * lineHeight + 2 * Padding;
                rows.Add(row);
            }
            return rows;
        }

        static List<string> Wrap(string text, Func<string, double> measure, double width)
        {
            var wrapped = new List<string>();
            foreach (string paragraph in text.Replace("\r", "").Split('\n'))
            {
                string line = "";
                foreach (string word in paragraph.Split(' '))
                {
                    string longer = line.Length == 0 ? word : line + " " + word;
                    if (line.Length > 0 && measure(longer) > width) { wrapped.Add(line); line = word; }
                    else line = longer;
                }
                wrapped.Add(line);
            }
            return wrapped;
        }

        /// <summary>
        /// Pages break only where the next row no longer fits inside the fixed 36-point margins of
        /// the library's default page, not where the report's paper settings and band heights would
        /// break them as in DevExpress.
        /// </summary>
        public static void Pdf(List<string[]> lines, Stream output)
        {
            var document = new PdfDocument();
            // The page content stays plain text, as in the text formats.
            document.Options.CompressContentStreams = false;
            var font = new XFont(FontName, FontSize);
            PdfPage page = document.AddPage();
            XGraphics g = XGraphics.FromPdfPage(page);
            double margin = 36, lineHeight = font.GetHeight(), y = margin;
            foreach (Row row in Layout(lines, s => g.MeasureString(s, font).Width, page.Width.Point - 2 * margin, lineHeight))
            {
                if (y + row.Height > page.Height.Point - margin && y > margin)
                {
                    g.Dispose();
                    page = document.AddPage();
                    g = XGraphics.FromPdfPage(page);
                    y = margin;
                }
                for (int i = 0; i < row.Cells.Count; i++)
                {
                    double x = margin + i * row.Column;
                    g.DrawRectangle(XPens.Black, x, y, row.Column, row.Height);
                    for (int k = 0; k < row.Cells[i].Count; k++)
                        g.DrawString(row.Cells[i][k], font, XBrushes.Black, new XRect(x + Padding, y + Padding + k * lineHeight, row.Column, lineHeight), XStringFormats.TopLeft);
                }
                y += row.Height;
            }
            g.Dispose();
            document.Save(output, false);
        }

        public static void Xls(List<string[]> lines, Stream output)
        {
            var book = new HSSFWorkbook();
            var sheet = book.CreateSheet("Report");
            for (int r = 0; r < lines.Count; r++)
            {
                var row = sheet.CreateRow(r);
                for (int c = 0; c < lines[r].Length; c++) row.CreateCell(c).SetCellValue(lines[r][c]);
            }
            book.Write(output);
        }

        public static void Rtf(List<string[]> lines, Stream output)
        {
            const string border = @"\clbrdrt\brdrs\clbrdrl\brdrs\clbrdrb\brdrs\clbrdrr\brdrs";
            var rtf = new StringBuilder(@"{\rtf1\ansi\deff0{\fonttbl{\f0 " + FontName + @";}}\fs18" + "\r\n");
            foreach (string[] line in lines.Where(l => l.Length > 0))
            {
                rtf.Append(@"\trowd\trgaph60");
                for (int i = 1; i <= line.Length; i++) rtf.Append(border + @"\cellx" + i * 9600 / line.Length);
                foreach (string cell in line) rtf.Append(@"\pard\intbl ").Append(RtfText(cell)).Append(@"\cell");
                rtf.Append("\\row\r\n");
            }
            rtf.Append("}");
            byte[] bytes = Encoding.ASCII.GetBytes(rtf.ToString());
            output.Write(bytes, 0, bytes.Length);
        }

        static string RtfText(string text)
        {
            var rtf = new StringBuilder();
            foreach (char c in text.Replace("\r", ""))
                if (c == '\\' || c == '{' || c == '}') rtf.Append('\\').Append(c);
                else if (c == '\n') rtf.Append(@"\line ");
                else if (c > 127) rtf.Append(@"\u" + (short)c + "?");
                else rtf.Append(c);
            return rtf.ToString();
        }

        // A web archive (MHTML) of one part: the viewer's table as an HTML page.
        public static void Mht(string table, Stream output)
        {
            string mht = "MIME-Version: 1.0\r\nContent-Type: multipart/related; boundary=\"report\"; type=\"text/html\"\r\n\r\n" +
                "--report\r\nContent-Type: text/html; charset=\"utf-8\"\r\nContent-Transfer-Encoding: 8bit\r\nContent-Location: report.htm\r\n\r\n" +
                "<html><head><meta charset=\"utf-8\"></head><body>" + table + "</body></html>\r\n--report--\r\n";
            byte[] bytes = Encoding.UTF8.GetBytes(mht);
            output.Write(bytes, 0, bytes.Length);
        }

        public static void Png(List<string[]> lines, Stream output)
        {
            const int width = 800;
            using (var font = new Font(FontName, (float)FontSize))
            using (var measureImage = new Bitmap(1, 1))
            using (var measure = Graphics.FromImage(measureImage))
            {
                float lineHeight = font.GetHeight(measure);
                List<Row> rows = Layout(lines, s => measure.MeasureString(s, font).Width, width - 1, lineHeight);
                using (var image = new Bitmap(width, (int)Math.Ceiling(rows.Sum(r => r.Height)) + 1))
                using (var g = Graphics.FromImage(image))
                {
                    g.Clear(Color.White);
                    float y = 0;
                    foreach (Row row in rows)
                    {
                        for (int i = 0; i < row.Cells.Count; i++)
                        {
                            float x = (float)(i * row.Column);
                            g.DrawRectangle(Pens.Black, x, y, (float)row.Column, (float)row.Height);
                            for (int k = 0; k < row.Cells[i].Count; k++)
                                g.DrawString(row.Cells[i][k], font, Brushes.Black, x + (float)Padding, y + (float)Padding + k * lineHeight);
                        }
                        y += (float)row.Height;
                    }
                    image.Save(output, ImageFormat.Png);
                }
            }
        }
    }
}
