// Stand-in for Microsoft.Reporting.WinForms (ReportViewer control, not served and Windows-only).
// It renders no report: it keeps the report definition, data sources and parameters that the
// program hands it and shows them plainly, one tab per data source and one for the parameters.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml.Linq;

namespace Microsoft.Reporting.WinForms
{
    public enum PageCountMode
    {
        Estimate = 0,
        Actual = 1,
    }

    /// <summary>A named data source of a report: a DataTable.</summary>
    public class ReportDataSource
    {
        public ReportDataSource(string name, DataTable dataSourceValue)
        {
            this.Name = name;
            this.Value = dataSourceValue;
        }

        public string Name { get; set; }

        public object Value { get; set; }
    }

    /// <summary>A report parameter: a name and its values as text.</summary>
    public class ReportParameter
    {
        public ReportParameter(string name, string value) : this(name, value, true)
        {
        }

        public ReportParameter(string name, string value, bool visible)
        {
            this.Name = name;
            this.Values = new List<string> { value };
            this.Visible = visible;
        }

        public string Name { get; set; }

        public List<string> Values { get; private set; }

        public bool Visible { get; set; }
    }

    /// <summary>A report processed locally: its definition, data sources and parameters.</summary>
    public class LocalReport
    {
        private readonly List<ReportParameter> parameters = new List<ReportParameter>();

        public LocalReport()
        {
            this.DataSources = new Collection<ReportDataSource>();
            this.ReportEmbeddedResource = string.Empty;
        }

        public Collection<ReportDataSource> DataSources { get; private set; }

        public string ReportEmbeddedResource { get; set; }

        /// <summary>The loaded report definition (null until one is loaded).</summary>
        public XDocument ReportDefinition { get; private set; }

        public void LoadReportDefinition(Stream report)
        {
            this.ReportDefinition = XDocument.Load(report);
        }

        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            foreach (ReportParameter parameter in parameters)
            {
                this.parameters.RemoveAll(p => p.Name == parameter.Name);
                this.parameters.Add(parameter);
            }
        }

        public IList<ReportParameter> GetParameters()
        {
            return this.parameters.AsReadOnly();
        }
    }

    public class ReportErrorEventArgs : EventArgs
    {
        public ReportErrorEventArgs(Exception exception)
        {
            this.Exception = exception;
        }

        public Exception Exception { get; private set; }

        public bool Handled { get; set; }
    }

    public delegate void ReportErrorEventHandler(object sender, ReportErrorEventArgs e);

    /// <summary>
    /// Report viewer control. RefreshReport shows what LocalReport holds: one tab per data source
    /// (its rows in a grid) and a tab of the parameters.
    /// </summary>
    public class ReportViewer : UserControl
    {
        private readonly TabControl tabs;

        public ReportViewer()
        {
            this.LocalReport = new LocalReport();
            this.PageCountMode = PageCountMode.Estimate;
            this.ShowPrintButton = true;
            this.tabs = new TabControl { Dock = DockStyle.Fill, Name = "tabs" };
            this.Controls.Add(this.tabs);
        }

        public LocalReport LocalReport { get; private set; }

        public PageCountMode PageCountMode { get; set; }

        /// <summary>
        /// Only stored in this stub: it has no toolbar, so this changes nothing on screen, unlike
        /// the real control, where it shows or hides the print button. The same holds for
        /// PageCountMode, since this stub makes no pages to count.
        /// </summary>
        public bool ShowPrintButton { get; set; }

        public event ReportErrorEventHandler ReportError;

        public void RefreshReport()
        {
            try
            {
                this.tabs.TabPages.Clear();
                foreach (ReportDataSource source in this.LocalReport.DataSources)
                {
                    var page = new TabPage(source.Name);
                    var grid = new DataGridView
                    {
                        Dock = DockStyle.Fill,
                        ReadOnly = true,
                        AllowUserToAddRows = false,
                        AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells,
                        DataSource = source.Value,
                    };
                    grid.DataError += (s, e) => e.ThrowException = false;
                    page.Controls.Add(grid);
                    this.tabs.TabPages.Add(page);
                }
                var parameterPage = new TabPage("Parameters");
                var list = new ListView { Dock = DockStyle.Fill, View = System.Windows.Forms.View.Details };
                list.Columns.Add("Name", 160);
                list.Columns.Add("Value", 240);
                foreach (ReportParameter parameter in this.LocalReport.GetParameters())
                {
                    list.Items.Add(new ListViewItem(new[] { parameter.Name, string.Join(", ", parameter.Values) }));
                }
                parameterPage.Controls.Add(list);
                this.tabs.TabPages.Add(parameterPage);
            }
            catch (Exception ex)
            {
                var args = new ReportErrorEventArgs(ex);
                this.ReportError?.Invoke(this, args);
                if (!args.Handled)
                {
                    throw;
                }
            }
        }

        /// <summary>
        /// Does nothing in this stub, because RefreshReport here builds its tabs at once and
        /// nothing keeps rendering afterwards; the real control cancels a report that is still
        /// being rendered and waits up to the given time.
        /// </summary>
        public void CancelRendering(int millisecondsTimeout)
        {
        }
    }
}
