// Stand-in for the Crystal Reports engine and its web viewer, a report renderer that can't be had
// here: a report holds the data set it is given and a comment line, and renders the rows of its
// first table in groups, as an HTML table for the viewer, as a PDF, or as a table for Excel.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;
using System.Web;
using System.Web.UI;
using CrystalDecisions.Shared;

namespace CrystalDecisions.Shared
{
    public enum ExportFormatType { PortableDocFormat = 5, Excel = 4 }
}

namespace CrystalDecisions.CrystalReports.Engine
{
    public class TextObject
    {
        public string Text = "";
    }

    public class ReportObjects
    {
        readonly Dictionary<string, TextObject> objects = new Dictionary<string, TextObject>();

        internal ReportObjects(params string[] names)
        {
            foreach (string name in names)
                objects[name] = new TextObject();
        }

        [System.Runtime.CompilerServices.IndexerName("Object")]
        public TextObject this[string name]
        {
            get { return objects[name]; }
        }

        public TextObject Item(string name)
        {
            return objects[name];
        }
    }

    public class ReportDefinition
    {
        public readonly ReportObjects ReportObjects = new ReportObjects("Comment");
    }

    /// <summary>
    /// A report design: a title, and the group each row falls in (groups are ordered by that key).
    /// </summary>
    public class ReportClass
    {
        readonly string title;
        readonly Func<DataRow, string> group;
        DataTable rows = new DataTable();
        public readonly ReportDefinition ReportDefinition = new ReportDefinition();

        protected ReportClass(string title, Func<DataRow, string> group)
        {
            this.title = title;
            this.group = group;
        }

        public void SetDataSource(DataSet dataSet)
        {
            // This stub keeps only the first table of the data set. The real engine binds the data
            // set's tables to the report's own tables by name, so reports built on several tables
            // see no data beyond the first one here.
            rows = dataSet.Tables[0];
        }

        string Comment
        {
            get { return ReportDefinition.ReportObjects["Comment"].Text; }
        }

        SortedDictionary<string, List<DataRow>> Groups()
        {
            SortedDictionary<string, List<DataRow>> groups = new SortedDictionary<string, List<DataRow>>(StringComparer.Ordinal);
            foreach (DataRow row in rows.Rows) {
                string key = group(row);
                if (!groups.ContainsKey(key))
                    groups[key] = new List<DataRow>();
                groups[key].Add(row);
            }
            return groups;
        }

        static string Cell(object value)
        {
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        /// <summary>The report as an HTML table: title, comment, then each group's heading and rows.</summary>
        public string ToHtml()
        {
            StringBuilder html = new StringBuilder();
            html.AppendFormat("<table class=\"report\"><tr><th colspan=\"{0}\">{1}</th></tr>", rows.Columns.Count, HttpUtility.HtmlEncode(title));
            html.AppendFormat("<tr><td colspan=\"{0}\">{1}</td></tr><tr>", rows.Columns.Count, HttpUtility.HtmlEncode(Comment));
            foreach (DataColumn column in rows.Columns)
                html.AppendFormat("<th>{0}</th>", HttpUtility.HtmlEncode(column.ColumnName));
            html.Append("</tr>");
            foreach (KeyValuePair<string, List<DataRow>> group in Groups()) {
                html.AppendFormat("<tr><td colspan=\"{0}\"><b>{1}</b></td></tr>", rows.Columns.Count, HttpUtility.HtmlEncode(group.Key));
                foreach (DataRow row in group.Value) {
                    html.Append("<tr>");
                    foreach (object value in row.ItemArray)
                        html.AppendFormat("<td>{0}</td>", HttpUtility.HtmlEncode(Cell(value)));
                    html.Append("</tr>");
                }
            }
            return html.Append("</table>").ToString();
        }

        List<string> Lines()
        {
            List<string> lines = new List<string> { title, Comment, "" };
            foreach (KeyValuePair<string, List<DataRow>> group in Groups()) {
                lines.Add(group.Key);
                foreach (DataRow row in group.Value)
                    lines.Add("    " + string.Join("  ", Array.ConvertAll(row.ItemArray, Cell)));
            }
            return lines;
        }

        public MemoryStream ExportToStream(ExportFormatType format)
        {
            if (format == ExportFormatType.Excel)
                return new MemoryStream(Encoding.UTF8.GetBytes("<html><head><meta charset=\"utf-8\"></head><body>" + ToHtml() + "</body></html>"));
            // Every format other than Excel gives a PDF here. That PDF holds only plain text lines
            // in Courier, unlike the real engine, which lays out the report's designed sections,
            // fields and formatting.
            return Pdf(Lines());
        }

        /// <summary>A PDF of the lines in Courier, 60 lines a page.</summary>
        static MemoryStream Pdf(List<string> lines)
        {
            List<string> objects = new List<string>();
            int pageCount = (lines.Count + 59) / 60;
            StringBuilder kids = new StringBuilder();
            for (int page = 0; page < pageCount; page++) {
                StringBuilder content = new StringBuilder("BT /F1 9 Tf 11 TL 40 800 Td\n");
                foreach (string line in lines.GetRange(page * 60, Math.Min(60, lines.Count - page * 60)))
                    content.Append("(" + line.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)") + ") Tj T*\n");
                content.Append("ET");
                kids.AppendFormat("{0} 0 R ", 4 + page * 2);
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (5 + page * 2) + " 0 R >>");
                objects.Add("<< /Length " + Encoding.ASCII.GetByteCount(content.ToString()) + " >>\nstream\n" + content + "\nendstream");
            }
            objects.InsertRange(0, new[] {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" + kids + "] /Count " + pageCount + " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Courier >>" });
            MemoryStream pdf = new MemoryStream();
            StreamWriter writer = new StreamWriter(pdf, Encoding.ASCII) { NewLine = "\n" };
            writer.Write("%PDF-1.4\n");
            List<long> offsets = new List<long>();
            for (int i = 0; i < objects.Count; i++) {
                writer.Flush();
                offsets.Add(pdf.Position);
                writer.Write("{0} 0 obj\n{1}\nendobj\n", i + 1, objects[i]);
            }
            writer.Flush();
            long xref = pdf.Position;
            writer.Write("xref\n0 {0}\n0000000000 65535 f \n", objects.Count + 1);
            foreach (long offset in offsets)
                writer.Write("{0:D10} 00000 n \n", offset);
            writer.Write("trailer\n<< /Size {0} /Root 1 0 R >>\nstartxref\n{1}\n%%EOF\n", objects.Count + 1, xref);
            writer.Flush();
            return new MemoryStream(pdf.ToArray());
        }
    }
}

namespace CrystalDecisions.Web
{
    /// <summary>Renders its report source into the page.</summary>
    public class CrystalReportViewer : Control
    {
        public object ReportSource { get; set; }

        protected override void Render(HtmlTextWriter writer)
        {
            CrystalReports.Engine.ReportClass report = ReportSource as CrystalReports.Engine.ReportClass;
            // This stub's viewer writes only the report table, with no toolbar, paging or export
            // buttons, all of which the real viewer adds around the rendered report.
            if (report != null)
                writer.Write(report.ToHtml());
        }
    }
}
