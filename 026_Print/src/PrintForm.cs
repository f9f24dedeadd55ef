using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using MindFusion.Charting.WinForms;
using System.Drawing.Printing;
using System.Drawing.Imaging;

namespace Print
{
	public partial class PrintForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button btnPrint;
		private System.Windows.Forms.Button btnPrintPreview;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		public PrintForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// Must follow InitializeComponent, which creates both fields; the printer then renders
			// this chart.
			chartPrinter.Chart = pieChart;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.Run(new PrintForm());
		}

		private void btnPrint_Click(object sender, System.EventArgs e)
		{
			chartPrinter.Landscape = false;
			chartPrinter.Print();
		}

		private void PrintPage(object sender, System.Drawing.Printing.PrintPageEventArgs e)
		{
			// The chart fits on one page, so printing stops here.
			e.HasMorePages = false;
			// Mono records a Metafile but draws it back blank: there the same picture comes from a
			// Bitmap.
			Image m = MindFusion.Charting.WinForms.Chart.MetafilesDrawBack ? (Image)pieChart.CreateMetafile() : pieChart.CreateBitmap();
			e.Graphics.DrawImage(m, 0, 0);
			// The metafile is only needed for this page, so it is released after drawing.
			m.Dispose();
		}

		private void btnPrintPreview_Click(object sender, System.EventArgs e)
		{
			PrintPreviewDialog d = new PrintPreviewDialog();
			// Set before previewing so the preview shows the same portrait layout as printing.
			chartPrinter.Landscape = false;
			d.Document = chartPrinter;
			d.ShowDialog();
		}
	}
}
