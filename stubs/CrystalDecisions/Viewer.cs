// Stand-in for the Crystal Reports viewer (CrystalDecisions.Windows.Forms.CrystalReportViewer): a control that shows a
// ReportDocument's content plainly (name, selection formula, formula fields, sort fields, subreports as text; the rows
// read for it in a grid) under a tool strip with a Print button. Written from its callers (Mww5G ImpRel and the
// Imprimir* dialogs).
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType
    {
        None,
        GroupTree,
        ParameterPanel
    }

    /// <summary>
    /// This stub's tool strip has only a Print button, while the Crystal Reports viewer's toolbar
    /// also offers export, page navigation, zoom and search.
    /// </summary>
    public class CrystalReportViewer : UserControl
    {
        readonly ToolStrip toolStrip = new ToolStrip();
        readonly TextBox text = new TextBox();
        readonly DataGridView grid = new DataGridView();
        readonly Splitter splitter = new Splitter();
        object reportSource;
        float baseFontSize;

        public CrystalReportViewer()
        {
            var print = new ToolStripButton("Print");
            print.Click += Print_Click;
            toolStrip.Items.Add(print);

            text.Multiline = true;
            text.ReadOnly = true;
            text.ScrollBars = ScrollBars.Both;
            text.WordWrap = false;
            text.Dock = DockStyle.Top;
            text.Height = 220;
            text.Font = new Font(FontFamily.GenericMonospace, 9f);
            baseFontSize = text.Font.Size;
            splitter.Dock = DockStyle.Top;

            grid.Dock = DockStyle.Fill;
            grid.ReadOnly = true;
            grid.AllowUserToAddRows = false;
            grid.AllowUserToDeleteRows = false;
            grid.RowHeadersVisible = false;

            Controls.Add(grid);
            Controls.Add(splitter);
            Controls.Add(text);
            Controls.Add(toolStrip);
        }

        /// <summary>The ReportDocument shown.</summary>
        public object ReportSource
        {
            get { return reportSource; }
            set
            {
                reportSource = value;
                ShowReport();
            }
        }

        public int ActiveViewIndex { get; set; }
        /// <summary>
        /// In this stub these settings are only stored, whereas on the Crystal Reports viewer they
        /// show or hide its group tree button, parameter panel button and logo.
        /// </summary>
        public bool ShowGroupTreeButton { get; set; }
        public bool ShowParameterPanelButton { get; set; }
        public bool ShowLogo { get; set; }
        public ToolPanelViewType ToolPanelView { get; set; }

        /// <summary>Zooms the text: 1 (page width) and 2 (whole page) show it at normal size, other values are percent.</summary>
        public void Zoom(int zoomLevel)
        {
            float percent = zoomLevel == 1 || zoomLevel == 2 || zoomLevel <= 0 ? 100 : zoomLevel;
            text.Font = new Font(text.Font.FontFamily, Math.Max(4f, baseFontSize * percent / 100f));
            grid.Font = new Font(Font.FontFamily, Math.Max(4f, Font.Size * percent / 100f));
        }

        void ShowReport()
        {
            var report = reportSource as ReportDocument;
            if (report == null)
            {
                text.Text = "";
                grid.DataSource = null;
                return;
            }
            ReportContent content = ReportContent.Of(report);
            text.Lines = content.Header.Concat(new[] { "", content.RowsNote }).ToArray();
            grid.DataSource = content.Rows;
        }

        void Print_Click(object sender, EventArgs e)
        {
            var report = reportSource as ReportDocument;
            if (report == null)
                return;
            using (var dialog = new PrintDialog())
            {
                if (dialog.ShowDialog(this) != DialogResult.OK)
                    return;
                try
                {
                    report.PrintOptions.PrinterName = dialog.PrinterSettings.PrinterName;
                    report.PrintToPrinter(dialog.PrinterSettings.Copies, dialog.PrinterSettings.Collate, 0, 0);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
