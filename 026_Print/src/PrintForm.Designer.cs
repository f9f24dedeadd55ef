namespace Print
{
	partial class PrintForm
	{
		private MindFusion.Charting.WinForms.PieChart pieChart;
		private MindFusion.Charting.WinForms.ChartPrinter chartPrinter;

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.pieChart = new MindFusion.Charting.WinForms.PieChart();
			this.chartPrinter = new MindFusion.Charting.WinForms.ChartPrinter(this.components);
			this.btnPrint = new System.Windows.Forms.Button();
			this.btnPrintPreview = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.pieChart)).BeginInit();
			this.SuspendLayout();
			// 
			// pieChart
			// 
			this.pieChart.Data = new MindFusion.Charting.DoubleCollection("35,25,20,12,8");
			this.pieChart.Location = new System.Drawing.Point(8, 8);
			this.pieChart.Name = "pieChart";
			this.pieChart.Size = new System.Drawing.Size(376, 304);
			this.pieChart.TabIndex = 0;
			// 
			// chartPrinter
			// 
			this.chartPrinter.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.PrintPage);
			// 
			// btnPrint
			// 
			this.btnPrint.Location = new System.Drawing.Point(296, 320);
			this.btnPrint.Name = "btnPrint";
			this.btnPrint.Size = new System.Drawing.Size(88, 24);
			this.btnPrint.TabIndex = 2;
			this.btnPrint.Text = "Print";
			this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
			// 
			// btnPrintPreview
			// 
			this.btnPrintPreview.Location = new System.Drawing.Point(192, 320);
			this.btnPrintPreview.Name = "btnPrintPreview";
			this.btnPrintPreview.Size = new System.Drawing.Size(96, 24);
			this.btnPrintPreview.TabIndex = 1;
			this.btnPrintPreview.Text = "Print Preview";
			this.btnPrintPreview.Click += new System.EventHandler(this.btnPrintPreview_Click);
			// 
			// PrintForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(392, 352);
			this.Controls.Add(this.btnPrint);
			this.Controls.Add(this.btnPrintPreview);
			this.Controls.Add(this.pieChart);
			this.Name = "PrintForm";
			this.Text = "Print";
			((System.ComponentModel.ISupportInitialize)(this.pieChart)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
