// Stand-in for DevExpress XtraReports, which no registry serves. Not a report renderer: only the
// members DormeTro's report classes and forms call. A report is a list of bands holding labels; a
// label shows its Text or, through DataBindings("Text"), a column of the report's
// DataSource/DataMember. ShowPreviewDialog opens a plain modal window with the title labels (the
// unbound labels of the non-detail bands) and one line per data row holding the formatted values of
// the detail band's bound labels. XtraReport.LastPreview keeps what the last preview showed (for
// tests; the window is an ordinary modal Form titled "Print Preview", found in Application.OpenForms).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.XtraReports.UI
{
    public class XRBinding
    {
        public XRBinding(string propertyName, object dataSource, string dataMember) : this(propertyName, dataSource, dataMember, "") { }
        public XRBinding(string propertyName, object dataSource, string dataMember, string formatString)
        {
            PropertyName = propertyName; DataSource = dataSource; DataMember = dataMember; FormatString = formatString;
        }
        public string PropertyName { get; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public string FormatString { get; set; }

        public void Assign(object dataSource, string dataMember)
        {
            DataSource = dataSource; DataMember = dataMember;
        }
    }

    public class XRBindingCollection : Collection<XRBinding>
    {
        /// <summary>The binding of the named property, or Nothing.</summary>
        public XRBinding this[string propertyName]
        {
            get { return this.FirstOrDefault(b => string.Equals(b.PropertyName, propertyName, StringComparison.OrdinalIgnoreCase)); }
        }
        public void AddRange(XRBinding[] bindings)
        {
            foreach (var b in bindings) Add(b);
        }
    }

    public class XRControl : Component
    {
        public string Name { get; set; }
        public virtual string Text { get; set; } = "";
        public XRBindingCollection DataBindings { get; } = new XRBindingCollection();
    }

    public class XRLabel : XRControl { }

    public class XRControlCollection : Collection<XRControl>
    {
        public void AddRange(XRControl[] controls)
        {
            foreach (var c in controls) Add(c);
        }
    }

    public abstract class Band : XRControl
    {
        public XRControlCollection Controls { get; } = new XRControlCollection();
    }

    public class ReportHeaderBand : Band { }
    public class PageHeaderBand : Band { }
    public class DetailBand : Band { }

    public class BandCollection : Collection<Band>
    {
        public void AddRange(Band[] bands)
        {
            foreach (var b in bands) Add(b);
        }
    }

    /// <summary>What a preview showed: title lines, the bound columns, and one array of texts per row.</summary>
    public class ReportPreview
    {
        public IList<string> Titles { get; internal set; }
        public IList<string> Columns { get; internal set; }
        public IList<string[]> Rows { get; internal set; }

        /// <summary>The texts shown in one column (named by its data member's column name).</summary>
        public string[] ColumnValues(string column)
        {
            int i = Columns.IndexOf(column);
            if (i < 0) throw new ArgumentException("The report binds no column " + column);
            return Rows.Select(r => r[i]).ToArray();
        }
    }

    public class XtraReport : Component
    {
        public BandCollection Bands { get; } = new BandCollection();
        public object DataSource { get; set; }
        public string DataMember { get; set; } = "";

        /// <summary>What the last ShowPreviewDialog call showed.</summary>
        public static ReportPreview LastPreview { get; private set; }

        private ReportPreview CreatePreview()
        {
            var titles = Bands.Where(b => !(b is DetailBand)).SelectMany(b => b.Controls)
                .Where(c => c.DataBindings["Text"] == null).Select(c => c.Text).ToList();
            var bound = Bands.OfType<DetailBand>().SelectMany(b => b.Controls)
                .Where(c => c.DataBindings["Text"] != null).Select(c => c.DataBindings["Text"]).ToList();
            var table = TableOf(DataSource, DataMember);
            var rows = new List<string[]>();
            if (table != null)
                foreach (DataRow row in table.Rows)
                    if (row.RowState != DataRowState.Deleted)
                        rows.Add(bound.Select(b => Format(b, row)).ToArray());
            return new ReportPreview { Titles = titles, Columns = bound.Select(b => ColumnName(b.DataMember)).ToList(), Rows = rows };
        }

        public void ShowPreviewDialog()
        {
            var preview = CreatePreview();
            LastPreview = preview;
            using (var form = new Form { Text = "Print Preview", Size = new Size(1000, 650), StartPosition = FormStartPosition.CenterScreen, ShowInTaskbar = false })
            {
                var list = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, GridLines = true };
                foreach (var c in preview.Columns) list.Columns.Add(c, 120);
                foreach (var r in preview.Rows) list.Items.Add(new ListViewItem(r));
                var lines = Bands.Where(b => !(b is DetailBand)).Select(b => string.Join("    ",
                    b.Controls.Where(c => c.DataBindings["Text"] == null && !string.IsNullOrEmpty(c.Text)).Select(c => c.Text)));
                var head = new Label { Dock = DockStyle.Top, AutoSize = true, Padding = new Padding(8), Font = new Font(SystemFonts.DefaultFont.FontFamily, 11f),
                    Text = string.Join(Environment.NewLine, lines.Where(l => l.Length > 0)) };
                form.Controls.Add(list);
                form.Controls.Add(head);
                form.ShowDialog();
            }
        }

        private static DataTable TableOf(object source, string member)
        {
            if (source is DataTable t) return t;
            if (source is DataView v) return v.ToTable();
            if (source is DataSet ds)
            {
                var name = (member ?? "").Split('.')[0];
                return ds.Tables.Contains(name) ? ds.Tables[name] : (name.Length == 0 && ds.Tables.Count > 0 ? ds.Tables[0] : null);
            }
            return null;
        }

        private static string ColumnName(string dataMember)
        {
            var m = dataMember ?? "";
            return m.Substring(m.LastIndexOf('.') + 1);
        }

        // A member that names another table than the row's, or an unknown column, shows nothing.
        private string Format(XRBinding b, DataRow row)
        {
            var m = b.DataMember ?? "";
            var dot = m.LastIndexOf('.');
            if (dot >= 0 && !string.Equals(m.Substring(0, dot), row.Table.TableName, StringComparison.OrdinalIgnoreCase)) return "";
            if (b.DataSource != null && b.DataSource != DataSource && TableOf(b.DataSource, m) != row.Table) return "";
            var col = ColumnName(m);
            if (!row.Table.Columns.Contains(col)) return "";
            var value = row[col];
            if (value == DBNull.Value) return "";
            return string.IsNullOrEmpty(b.FormatString) ? Convert.ToString(value, CultureInfo.CurrentCulture)
                : string.Format(CultureInfo.CurrentCulture, b.FormatString, value);
        }
    }
}

// Namespaces that DormeTro imports without using a member of them; one type each makes them exist.
namespace DevExpress.XtraReports.Design { public sealed class DesignNamespace { private DesignNamespace() { } } }
namespace DevExpress.XtraPrinting { public sealed class PrintingNamespace { private PrintingNamespace() { } } }
