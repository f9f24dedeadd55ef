/*
 * Loads customers added within the picked date range from an Access database over OLE DB into four
 * parallel lists, plots their sales on a line chart, and prints both. FillData runs at startup, on
 * each date-picker change and before print preview; it refills the lists and rebinds the chart. A
 * single PrintDocument is shared by preview and printing: BeginPrint resets recordsPrinted, then
 * each PrintPage call draws whole customer blocks from that index down the page and adds the chart
 * image once every record is out. The page setup and print dialogs write their choices back into
 * that same document.
 */
using System;
using System.Drawing;
using System.Data;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Collections;
using MindFusion.Charting;
using MindFusion.Charting.WinForms;
using MindFusion.Drawing;
using System.Drawing.Imaging;

namespace CompletePrint
{
    public class Form1 : System.Windows.Forms.Form
    {
        MindFusion.Charting.WinForms.LineChart lineChart1;
        System.Windows.Forms.Button btnPrintPreview;
        System.Drawing.Printing.PrintDocument document;
        private System.Windows.Forms.DateTimePicker startDateTimePicker;
        private System.Windows.Forms.DateTimePicker endDateTimePicker;
        /// <summary>
        /// Parallel lists indexed by record: FillData adds one entry to each per row, so names,
        /// phones, companies and sales always have equal counts after it returns.
        /// </summary>
        private ArrayList names;
        private ArrayList phones;
        private ArrayList companies;
        private ArrayList sales;
        /// <summary>
        /// Index of the next record to print; it carries over between PrintPage calls so each page
        /// resumes where the last one stopped.
        /// </summary>
        private Int32 recordsPrinted;
        private System.Windows.Forms.Button btnPageSettings;
        private System.Windows.Forms.Button btnPrint;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.ComponentModel.Container components;


        public Form1()
        {
            InitializeComponent();

            names = new ArrayList();
            phones = new ArrayList();
            companies = new ArrayList();
            sales = new ArrayList();
            CreatePrintDocument();
            recordsPrinted = 0;

            // Runs after InitializeComponent because it reads the date pickers and writes to the
            // chart.
            FillData();
            lineChart1.UpdateChart();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
			this.lineChart1 = new MindFusion.Charting.WinForms.LineChart();
			this.startDateTimePicker = new System.Windows.Forms.DateTimePicker();
			this.endDateTimePicker = new System.Windows.Forms.DateTimePicker();
			this.btnPrintPreview = new System.Windows.Forms.Button();
			this.btnPageSettings = new System.Windows.Forms.Button();
			this.btnPrint = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).BeginInit();
			this.SuspendLayout();
			// 
			// lineChart1
			// 
			this.lineChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.lineChart1.AltGridBrush = new MindFusion.Drawing.SolidBrush("#FFF5F5F5");
			this.lineChart1.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/3/0/0//0/0/10/");
			this.lineChart1.GridBrush = new MindFusion.Drawing.SolidBrush("#FFD3D3D3");
			this.lineChart1.GridType = MindFusion.Charting.GridType.Crossed;
			this.lineChart1.Location = new System.Drawing.Point(48, 88);
			this.lineChart1.Name = "lineChart1";
			this.lineChart1.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/");
			this.lineChart1.Shapes = ((System.Collections.IList)(new MindFusion.Charting.ShapeCollection("Rhombus")));
			this.lineChart1.Size = new System.Drawing.Size(320, 256);
			this.lineChart1.TabIndex = 0;
			this.lineChart1.XAxisSettings.DivMarkerAlignment = System.Drawing.StringAlignment.Center;
			this.lineChart1.XAxisSettings.DivMarkerLength = 5F;
			this.lineChart1.XAxisSettings.LabelFont = new System.Drawing.Font("Verdana", 10F);
			this.lineChart1.XAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.General;
			this.lineChart1.XAxisSettings.TitleLabel = "Count of Customers";
			this.lineChart1.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Verdana", 10F);
			this.lineChart1.XData = ((System.Collections.IList)(new MindFusion.Charting.SeriesCollection("100,23,45,67")));
			this.lineChart1.YAxisSettings.DivMarkerAlignment = System.Drawing.StringAlignment.Center;
			this.lineChart1.YAxisSettings.DivMarkerLength = 5F;
			this.lineChart1.YAxisSettings.DrawZero = true;
			this.lineChart1.YAxisSettings.LabelFont = new System.Drawing.Font("Verdana", 10F);
			this.lineChart1.YAxisSettings.TitleLabel = "Total Sales";
			this.lineChart1.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Verdana", 11F);
			this.lineChart1.YAxisSettings.TitleLabelOffset = 15F;
			this.lineChart1.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow;
			this.lineChart1.YData = ((System.Collections.IList)(new MindFusion.Charting.SeriesCollection("45,64,18.2,33.03")));
			// 
			// startDateTimePicker
			// 
			this.startDateTimePicker.Location = new System.Drawing.Point(144, 24);
			this.startDateTimePicker.Name = "startDateTimePicker";
			this.startDateTimePicker.TabIndex = 1;
			this.startDateTimePicker.Value = new System.DateTime(2007, 1, 10, 12, 18, 0, 0);
			this.startDateTimePicker.ValueChanged += new System.EventHandler(this.startDateTimePicker_ValueChanged);
			// 
			// endDateTimePicker
			// 
			this.endDateTimePicker.Location = new System.Drawing.Point(144, 56);
			this.endDateTimePicker.Name = "endDateTimePicker";
			this.endDateTimePicker.TabIndex = 2;
			this.endDateTimePicker.ValueChanged += new System.EventHandler(this.endDateTimePicker_ValueChanged);
			// 
			// btnPrintPreview
			// 
			this.btnPrintPreview.Location = new System.Drawing.Point(56, 359);
			this.btnPrintPreview.Name = "btnPrintPreview";
			this.btnPrintPreview.Size = new System.Drawing.Size(96, 24);
			this.btnPrintPreview.TabIndex = 3;
			this.btnPrintPreview.Text = "Print Preview";
			this.btnPrintPreview.Click += new System.EventHandler(this.btnPrintPreview_Click);
			// 
			// btnPageSettings
			// 
			this.btnPageSettings.Location = new System.Drawing.Point(176, 360);
			this.btnPageSettings.Name = "btnPageSettings";
			this.btnPageSettings.Size = new System.Drawing.Size(88, 23);
			this.btnPageSettings.TabIndex = 4;
			this.btnPageSettings.Text = "Page Settings";
			this.btnPageSettings.Click += new System.EventHandler(this.btnPageSettings_Click);
			// 
			// btnPrint
			// 
			this.btnPrint.Location = new System.Drawing.Point(301, 360);
			this.btnPrint.Name = "btnPrint";
			this.btnPrint.TabIndex = 5;
			this.btnPrint.Text = "Print";
			this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(56, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(64, 16);
			this.label1.TabIndex = 6;
			this.label1.Text = "Start Date:";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(56, 56);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(72, 16);
			this.label2.TabIndex = 7;
			this.label2.Text = "End Date:";
			// 
			// Form1
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(440, 411);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.btnPrint);
			this.Controls.Add(this.btnPageSettings);
			this.Controls.Add(this.btnPrintPreview);
			this.Controls.Add(this.endDateTimePicker);
			this.Controls.Add(this.startDateTimePicker);
			this.Controls.Add(this.lineChart1);
			this.Name = "Form1";
			this.Text = "CompletePrint";
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).EndInit();
			this.ResumeLayout(false);
		}
        #endregion

        void CreatePrintDocument()
        {
            document = new PrintDocument();
            document.PrintPage += new PrintPageEventHandler(this.pd_PrintPage);
            // BeginPrint fires once per job before the first page, so preview and real printing
            // each restart from record 0.
            document.BeginPrint += new System.Drawing.Printing.PrintEventHandler(this.document_BeginPrint);
        }

        [STAThread]
        static void Main()
        {
            Application.Run(new Form1());
        }

        void btnPrintPreview_Click(object sender, System.EventArgs e)
        {
            // Requery first so the preview reflects the current pickers.
            FillData();
            PrintPreviewDialog dlg = new PrintPreviewDialog();
            dlg.Document = document;
            dlg.ShowDialog();
        }

        /// <summary>
        /// Renders one page per call. A full record takes 6 × lineHeight + 85 units; with a
        /// lineHeight of 19 that is 199, so a 1000-unit margin height holds five records. If a fit
        /// check fails partway, the break leaves recordsPrinted unchanged, and the whole record is
        /// drawn again from the top of the next page.
        /// </summary>
        void pd_PrintPage(object sender, PrintPageEventArgs ev)
        {
            Font printFont = new Font("Arial", 12);
            float lineHeight = printFont.GetHeight(); //get height of the font
            float x = ev.MarginBounds.Left;
            float y = ev.MarginBounds.Top;
            float top = y;
            // Short divider lines span half the margin width; the closing separators span 1.5 ×
            // this, three quarters of the margin width.
            float width = ev.MarginBounds.Width / 2f;
            bool imageDrawn = false;
            StringFormat format = new StringFormat();

            while (recordsPrinted < names.Count)
            {
                // One-based number shown to the reader; the lists themselves are indexed from
                // zero.
                Int32 i = recordsPrinted + 1;

                // Stops when the next text line would cross the bottom margin.
                if (y + lineHeight > ev.MarginBounds.Bottom)
                {
                    break;
                }
                ev.Graphics.DrawString("Customer #" + (i), printFont, Brushes.Gray, x, y, format);
                y += lineHeight;
                y += 5;

                ev.Graphics.DrawLine(Pens.Gray, x, y, x + width, y);
                y += 5;

                if (y + lineHeight > ev.MarginBounds.Bottom)
                {
                    break;
                }
                ev.Graphics.DrawString((string)names[recordsPrinted], printFont, Brushes.Black, x, y, format);
                y += lineHeight;
                y += 5;

                if (y + lineHeight > ev.MarginBounds.Bottom)
                {
                    break;
                }
                ev.Graphics.DrawString("Phone", printFont, Brushes.Gray, x, y, format);
                y += lineHeight;
                y += 5;

                if (y + lineHeight > ev.MarginBounds.Bottom)
                {
                    break;
                }
                ev.Graphics.DrawLine(Pens.Gray, x, y, x + width, y);
                y += 5;

                if (y + lineHeight > ev.MarginBounds.Bottom)
                {
                    break;
                }
                ev.Graphics.DrawString((string)phones[recordsPrinted], printFont, Brushes.Black, x, y, format);
                y += lineHeight;
                y += 5;

                if (y + lineHeight > ev.MarginBounds.Bottom)
                {
                    break;
                }
                ev.Graphics.DrawString("Company", printFont, Brushes.Gray, x, y, format);
                y += lineHeight;
                y += 5;

                ev.Graphics.DrawLine(Pens.Gray, x, y, x + width, y);
                y += 5;

                if (y + lineHeight > ev.MarginBounds.Bottom)
                {
                    break;
                }
                ev.Graphics.DrawString((string)companies[recordsPrinted], printFont, Brushes.Black, x, y, format);
                y += lineHeight;
                y += 10;

                ev.Graphics.DrawLine(Pens.Gray, x, y, x + width + width / 2, y);
                y += 5;

                if (y + lineHeight > ev.MarginBounds.Bottom)
                {
                    break;
                }
                ev.Graphics.DrawLine(Pens.Gray, x, y, x + width + width / 2, y);
                y += 30;

                // Advanced only after the whole block is drawn, so a record is never split across
                // pages.
                recordsPrinted++;
            }

            // The chart follows the records only on the page where the last record finished.
            if (recordsPrinted == names.Count)
            {
                // Mono records a Metafile but draws it back blank: there the same picture comes
                // from a Bitmap.
                Image mf = MindFusion.Charting.WinForms.Chart.MetafilesDrawBack ? (Image)lineChart1.CreateMetafile() : lineChart1.CreateBitmap();
                // If the image does not fit below the records, imageDrawn stays false, a further
                // page is requested, and on that call the record loop is skipped, so the image
                // lands at the top margin.
                if (mf.Height + y < ev.MarginBounds.Bottom)
                {
                    ev.Graphics.DrawImage(mf, x + 5, y);
                    imageDrawn = true;
                }
                // A fresh image is created on every page that reaches this point, so each one is
                // released here.
                mf.Dispose();
            }

            ev.HasMorePages = false;
            // More pages are needed while records remain or the chart has not yet been placed.
            if (recordsPrinted < names.Count || !imageDrawn)
            {
                ev.HasMorePages = true;
            }
        }

        void FillData()
        {
            string conn = @"Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Registry Path=;Jet OLEDB:Database Locking Mode=1;Data Source=""Customers.mdb"";Jet OLEDB:Engine Type=5;Provider=""Microsoft.Jet.OLEDB.4.0"";Jet OLEDB:System database=;Jet OLEDB:SFP=False;persist security info=False;Extended Properties=;Mode=Share Deny None;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Create System Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;User ID=Admin;Jet OLEDB:Global Bulk Transactions=1";
            // OLE DB binds the ? placeholders by position, so the two parameters must be added in
            // start-then-end order. Both bounds are exclusive and the parameters are midnight
            // dates: with a start of Jan 10 and an end of Jan 12, rows after Jan 10 00:00 and
            // before Jan 12 00:00 match, so the end day itself is left out.
            string strCommand = "SELECT Customers.CustomerName, Customers.CustomerPhone, Customers.TotalSales, Customers.Company, Customers.DateAdded FROM Customers WHERE (((Customers.DateAdded)>? And (Customers.DateAdded)<?));";
            OleDbConnection aConnection = new OleDbConnection(conn);
            OleDbCommand cmdSelect = new OleDbCommand(strCommand, aConnection);
            cmdSelect.Parameters.Add("@startDate", OleDbType.Date).Value = this.startDateTimePicker.Value.Date;
            cmdSelect.Parameters.Add("@endDate", OleDbType.Date).Value = this.endDateTimePicker.Value.Date;

            aConnection.Open();
            OleDbDataReader dr = cmdSelect.ExecuteReader();

            // Lists are cleared only after the query has run, so a failed open or execute leaves
            // the previous data in place.
            names.Clear();
            phones.Clear();
            sales.Clear();
            companies.Clear();
            while (dr.Read())
            {
                // Columns are read by ordinal in SELECT order; DateAdded (ordinal 4) is used only
                // in the filter, and a DBNull in any column read here makes these getters throw.
                names.Add(dr.GetString(0));
                phones.Add(dr.GetString(1));
                sales.Add(dr.GetDouble(2));
                companies.Add(dr.GetString(3));
            }

            dr.Close();
            aConnection.Close();

            lineChart1.YData = sales;
            ArrayList data = new ArrayList();
            // X values run 1..n and the axis spans 0..n+1, leaving one step of margin at each end;
            // for three rows that gives X = 1, 2, 3 on an axis from 0 to 4.
            for (int i = 1; i <= (int)sales.Count; i++)
            {
                data.Add(i);
            }
            lineChart1.XData = data;
            lineChart1.XAxisSettings.AxisDelta = 1;
            lineChart1.XAxisSettings.MaxValue = sales.Count + 1;
            lineChart1.XAxisSettings.MinValue = 0;

            lineChart1.UpdateChart();
        }

        private void document_BeginPrint(object sender, System.Drawing.Printing.PrintEventArgs e)
        {
            // Without this reset, a second preview or print would start past the last record and
            // print only the chart.
            recordsPrinted = 0;
        }

        private void startDateTimePicker_ValueChanged(object sender, System.EventArgs e)
        {
            // Each change of either date runs a new database query and redraws the chart.
            FillData();
        }

        private void endDateTimePicker_ValueChanged(object sender, System.EventArgs e)
        {
            FillData();
        }

        private void btnPageSettings_Click(object sender, System.EventArgs e)
        {
            PageSetupDialog pg = new PageSetupDialog();
            // The dialog works on the document's current default settings; they are assigned back
            // only when the user confirms.
            PageSettings settings = document.DefaultPageSettings;
            pg.PageSettings = settings;
            if (pg.ShowDialog() == DialogResult.OK)
            {
                document.DefaultPageSettings = pg.PageSettings;
            }
        }

        private void btnPrint_Click(object sender, System.EventArgs e)
        {
            PrintDialog dlg = new PrintDialog();
            // The chosen printer is stored in the document before Print, which raises BeginPrint
            // and then PrintPage for each page.
            dlg.PrinterSettings = document.PrinterSettings;
            dlg.Document = document;
            if (dlg.ShowDialog() == DialogResult.OK)
            {
                document.PrinterSettings = dlg.PrinterSettings;
                document.Print();
            }
        }
    }
}
