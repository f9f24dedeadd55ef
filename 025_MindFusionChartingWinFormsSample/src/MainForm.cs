/*
 * Shows a live line chart of total processor time and total disk time, sampled every 250 ms. The
 * constructor swaps the designer's sample data for two empty lists, and Load creates the
 * performance counters and starts the timer. Each tick appends one reading per counter to those
 * lists and redraws the chart.
 */
namespace MindFusion.Charting.WinForms.Samples.CS.Performance
{
	using System;
	using System.Drawing;
	using System.Collections;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Diagnostics;

	public class MainForm : System.Windows.Forms.Form
	{
		private MindFusion.Charting.WinForms.LineChart lineChart;
		private System.Windows.Forms.Timer tmrPerformance;

		/// <summary>
		/// Both lists are added to the chart's YData, so values appended by the timer appear on the
		/// next UpdateChart.
		/// </summary>
		private ArrayList processorData = new ArrayList();
		private ArrayList diskQueueData = new ArrayList();

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		public MainForm()
		{	
			InitializeComponent();

			pfProcessor = null;
			pfDiskQueue = null;

			// A fixed 0–100 scale suits the two percentage counters and keeps the axis from
			// rescaling as samples arrive.
			this.lineChart.YAxisSettings.MinValue = 0;
			this.lineChart.YAxisSettings.MaxValue = 100;

			// Removes the sample values set in InitializeComponent, so only the two live series
			// are plotted.
			this.lineChart.XData.Clear();
			this.lineChart.YData.Clear();

			this.lineChart.YData.Add(processorData);
			this.lineChart.YData.Add(diskQueueData);

			// Brushes follow YData order: magenta for the processor series, translucent blue for
			// the disk series.
			this.lineChart.ChartBrushes.Clear();
			this.lineChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.Magenta));
			this.lineChart.ChartBrushes.Add(
				new MindFusion.Drawing.SolidBrush(Color.FromArgb(150, Color.LightSkyBlue)));

			lineChart.LegendLabels.Add("Processor activity");
			lineChart.LegendLabels.Add("Disk activity");
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
			this.lineChart = new MindFusion.Charting.WinForms.LineChart();
			this.tmrPerformance = new System.Windows.Forms.Timer(this.components);
			((System.ComponentModel.ISupportInitialize)(this.lineChart)).BeginInit();
			this.SuspendLayout();
			// 
			// lineChart
			// 
			this.lineChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.lineChart.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFF0");
			this.lineChart.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FFFF00FF,s:#FF87CEFA");
			this.lineChart.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
			this.lineChart.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FFEE82EE/1/0/0//0/0/10/,n:0/#FF87CEEB/1/0/0//0/0/10/");
			this.lineChart.DistBtwSeries = 0F;
			this.lineChart.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lineChart.LabelAlignment = System.Drawing.StringAlignment.Far;
			this.lineChart.LineType = MindFusion.Charting.LineTypes.Line;
			this.lineChart.Location = new System.Drawing.Point(0, 0);
			this.lineChart.Name = "lineChart";
			this.lineChart.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
			this.lineChart.ResizeType = MindFusion.Charting.WinForms.ResizeType.Center;
			this.lineChart.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/");
			this.lineChart.Shapes = new MindFusion.Charting.ShapeCollection("Rhombus");
			this.lineChart.Size = new System.Drawing.Size(640, 454);
			this.lineChart.SubTitleOffset = 5F;
			this.lineChart.TabIndex = 0;
			this.lineChart.TitleOffset = 5F;
			this.lineChart.XAxisSettings.AxisLength = 500F;
			this.lineChart.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText;
			this.lineChart.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart.XData = new MindFusion.Charting.SeriesCollection("100,20,80.5,53.33");
			this.lineChart.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart.YData = new MindFusion.Charting.SeriesCollection("45,64,18.2,33.03");
			// 
			// tmrPerformance
			// 
			this.tmrPerformance.Interval = 250;
			this.tmrPerformance.Tick += new System.EventHandler(this.timer1_Tick);
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(640, 454);
			this.Controls.Add(this.lineChart);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "MainForm";
			this.Text = "Performance";
			this.Load += new System.EventHandler(this.MainForm_Load);
			((System.ComponentModel.ISupportInitialize)(this.lineChart)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{	
			Application.Run(new MainForm());
		}

		PerformanceCounter pfProcessor;
		PerformanceCounter pfDiskQueue;

		private void MainForm_Load(object sender, System.EventArgs e)
		{
			pfProcessor = new PerformanceCounter();
			pfDiskQueue = new PerformanceCounter();

			pfProcessor.CategoryName = "Processor";
			pfProcessor.CounterName = "% Processor Time";
			pfProcessor.InstanceName = "_Total";

			pfDiskQueue.CategoryName = "PhysicalDisk";
			pfDiskQueue.CounterName = "% Disk Time";
			pfDiskQueue.InstanceName = "_Total";

			// The timer is first enabled here, after both counters exist, so Tick never reads a
			// null counter.
			this.tmrPerformance.Enabled = true;
		}

		private void timer1_Tick(object sender, System.EventArgs e)
		{
			this.processorData.Add(pfProcessor.NextValue());
			// When the 51st sample arrives the oldest is dropped, so the chart scrolls through the
			// latest 50 readings, about 12.5 seconds at 250 ms.
			if (this.processorData.Count > 50)
				this.processorData.RemoveAt(0);

			this.diskQueueData.Add(pfDiskQueue.NextValue());
			if (this.diskQueueData.Count > 50)
				this.diskQueueData.RemoveAt(0);

			this.lineChart.UpdateChart();
		}
	}
}
