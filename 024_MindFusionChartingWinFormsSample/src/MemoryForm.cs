/*
 * Samples Windows performance counters and charts them in a form. Available memory and cache size
 * go to a line chart over a sliding window of samples, and six kernel object counts go to a bar
 * chart. The constructor runs InitializeComponent first, because everything after it uses the
 * chart controls that method creates. It then sets up the counters, fills the series with zeros,
 * replaces the designer's sample data and brushes, and binds the lists to the charts. Step takes
 * one sample and redraws both charts; it runs once at the end of construction and again on every
 * tick of the 500 ms timer.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

using MindFusion.Charting;
using MindFusion.Charting.WinForms;
using System.Diagnostics;

namespace MindFusion.Charting.WinForms.Samples.CS.Demo
{
	public class MemoryForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Number of samples kept in each line series. Both lists start with this many zeros, and
		/// Step removes one before adding one, so their length stays fixed at 200.
		/// </summary>
		private const int					_steps = 200;
		private MindFusion.Charting.WinForms.LineChart _lineChart;
		private MindFusion.Charting.WinForms.BarChart _barChart;
		private System.Windows.Forms.Splitter _splitter;
		private System.Diagnostics.PerformanceCounter _memory;
		private System.Diagnostics.PerformanceCounter _cache;
		private System.Diagnostics.PerformanceCounter[]	_objects;
		private ArrayList					_data;
		private ArrayList					_cdata;
		private ArrayList					_bdata;
		private System.Windows.Forms.Timer _timer;
		private System.ComponentModel.IContainer components;

		public MemoryForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			//
			// Initialize performance counters and select 6 objects
			//
			_memory = new PerformanceCounter();
			_memory.CategoryName = "Memory";
			_memory.CounterName = "Available KBytes";
			_memory.InstanceName = "";
			_cache = new PerformanceCounter();
			_cache.CategoryName = "Memory";
			_cache.CounterName = "Cache Bytes";
			_cache.InstanceName = "";
			_objects = new PerformanceCounter[6];
			for (int i = 0; i < 6; ++i)
				_objects[i] = new PerformanceCounter();
			_objects[0].CategoryName = "Objects";
			_objects[0].CounterName = "Processes";
			_objects[1].CategoryName = "Objects";
			_objects[1].CounterName = "Threads";
			_objects[2].CategoryName = "Objects";
			_objects[2].CounterName = "Events";
			_objects[3].CategoryName = "Objects";
			_objects[3].CounterName = "Semaphores";
			_objects[4].CategoryName = "Objects";
			_objects[4].CounterName = "Mutexes";
			_objects[5].CategoryName = "Objects";
			_objects[5].CounterName = "Sections";

			//
			// Initialize line chart data series
			//
			_data = new ArrayList();
			// Zero-filling the lists makes the chart start at full width, with real samples
			// entering from the right.
			for (int i = 0; i < _steps; ++i)
				_data.Add(0);
			_cdata = new ArrayList();
			for (int i = 0; i < _steps; ++i)
				_cdata.Add(0);
			//
			// Initialize bar chart data series
			//
			_bdata = new ArrayList();
			for (int i = 0; i < 6; ++i)
				_bdata.Add(0);

			//
			// Initialize line chart
			//
			// clear brushes and pens
			_lineChart.ChartBrushes.Clear();
			_lineChart.ChartPens.Clear();

			// add two brushes
			_lineChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(75, 0, 255, 128)));
			// One brush per line series, in the same order as the two YData entries added below.
			_lineChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(75, 0, 0, 255)));

			_lineChart.UpdateChart();

			//
			// Initialize bar chart
			//
			_barChart.ChartBrushes.Clear();
			_barChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, 255,
				0, 0)));
			_barChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, 128,
				128, 0)));
			_barChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, 0,
				255, 0)));
			_barChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, 0,
				128, 128)));
			_barChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, 0,
				0, 255)));
			_barChart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, 128,
				0, 128)));

			//
			// Bind data to charts
			//
			_lineChart.XData.Clear();	// clear sample data
			// Clears the designer's sample values so that only the bound lists are drawn.
			_lineChart.YData.Clear();	// clear sample data
			// Cache goes in first and memory second, which matches the order of the legend labels
			// that follow.
			_lineChart.YData.Add(_cdata);
			_lineChart.YData.Add(_data);

			_lineChart.LegendLabels.Add("Cache KBytes");
			_lineChart.LegendLabels.Add("Memory KBytes");

			_barChart.LegendLabels.Add("Processes");
			_barChart.LegendLabels.Add("Threads");
			_barChart.LegendLabels.Add("Events");
			_barChart.LegendLabels.Add("Semaphores");
			_barChart.LegendLabels.Add("Mutexes");
			_barChart.LegendLabels.Add("Sections");

			// These override the designer settings, replacing its sample month labels and 30
			// degree rotation.
			_barChart.XAxisSettings.LabelType = AxisLabelType.CustomText;
			_barChart.XAxisSettings.RotationAngle = 45.0f;
			_barChart.XLabels = new string[] { "Processes", "Threads",
				"Events", "Semaphores", "Mutexes", "Sections" };

			// Takes an initial sample so the charts show data before the first timer tick.
			Step();
		}

		//
		// Adds new items to statistics and updates the display
		//
		private void Step()
		{
			// Drops the oldest sample and appends the newest, so the window scrolls left by one
			// point per step.
			_data.RemoveAt(0);
			_data.Add((double)_memory.NextValue());

			_cdata.RemoveAt(0);
			// The counter reports bytes, so dividing by 1024 gives KBytes to match the memory
			// series; for example, 2,097,152 bytes becomes 2048.
			_cdata.Add((double)(_cache.NextValue() / 1024.0f));

			_lineChart.UpdateChart();

			for (int i = 0; i < 6; ++i)
			{
				// The cast to int truncates the float reading toward zero.
				_bdata[i] = (int)_objects[i].NextValue();
			}
			// Reassigns the same list so the chart picks up the values updated in place.
			_barChart.Data = _bdata;

			_barChart.UpdateChart();
		}

		//
		// Dispose is overriden to release class resources
		//
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					// The timer was created with this container, so disposing it also disposes the
					// timer.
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof (MemoryForm));
			this._lineChart = new MindFusion.Charting.WinForms.LineChart();
			this._barChart = new MindFusion.Charting.WinForms.BarChart();
			this._splitter = new System.Windows.Forms.Splitter();
			this._timer = new System.Windows.Forms.Timer(this.components);
			((System.ComponentModel.ISupportInitialize) (this._lineChart)).BeginInit();
			((System.ComponentModel.ISupportInitialize) (this._barChart)).BeginInit();
			this.SuspendLayout();
			// 
			// _lineChart
			// 
			this._lineChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this._lineChart.BackColor = System.Drawing.Color.BlanchedAlmond;
			this._lineChart.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFFFEBCD");
			this._lineChart.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("_lineChart.BackgroundImage")));
			this._lineChart.ChartMargins = new MindFusion.Charting.Margins("5,5,5,15");
			this._lineChart.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/3/0/0//0/0/10/");
			this._lineChart.DistBtwSeries = 0F;
			this._lineChart.Dock = System.Windows.Forms.DockStyle.Top;
			this._lineChart.LabelAlignment = System.Drawing.StringAlignment.Far;
			this._lineChart.LegendOffset = 15F;
			this._lineChart.LineType = MindFusion.Charting.LineTypes.Area | MindFusion.Charting.LineTypes.Line;
			this._lineChart.Location = new System.Drawing.Point(0, 0);
			this._lineChart.Name = "_lineChart";
			this._lineChart.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
			this._lineChart.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/");
			this._lineChart.Shapes = new MindFusion.Charting.ShapeCollection("Rhombus");
			this._lineChart.Size = new System.Drawing.Size(415, 184);
			this._lineChart.SubTitleOffset = 5F;
			this._lineChart.TabIndex = 1;
			this._lineChart.TitleFont = new System.Drawing.Font("Tahoma", 14F);
			this._lineChart.TitleOffset = 5F;
			this._lineChart.TitleText = "Memory";
			this._lineChart.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this._lineChart.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this._lineChart.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this._lineChart.XData = new MindFusion.Charting.SeriesCollection("100,20,80.5,53.33");
			this._lineChart.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this._lineChart.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this._lineChart.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this._lineChart.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this._lineChart.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Fixed_point_1Digit;
			this._lineChart.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this._lineChart.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this._lineChart.YData = new MindFusion.Charting.SeriesCollection("45,64,18.2,33.03");
			this._lineChart.YLabels = new MindFusion.Charting.LabelsCollection("March,April,May,June");
			// 
			// _barChart
			// 
			this._barChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this._barChart.BackColor = System.Drawing.Color.BlanchedAlmond;
			this._barChart.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFFFEBCD");
			this._barChart.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("_barChart.BackgroundImage")));
			this._barChart.BarWidth = 20F;
			this._barChart.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FF0CB00C,s:#FFFF4040,s:#FFFFFF40,s:#FF1111FF");
			this._barChart.ChartMargins = new MindFusion.Charting.Margins("5,5,5,25");
			this._barChart.Cylinder = true;
			this._barChart.CylinderTension = 40;
			this._barChart.Data = new MindFusion.Charting.SeriesCollection("100,60,90.5,73.33");
			this._barChart.Depth3D = 20F;
			this._barChart.DistBtwBars = 30F;
			this._barChart.DistBtwSeries = 0F;
			this._barChart.Dock = System.Windows.Forms.DockStyle.Fill;
			this._barChart.LegendOffset = 15F;
			this._barChart.Location = new System.Drawing.Point(0, 184);
			this._barChart.Name = "_barChart";
			this._barChart.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
			this._barChart.Size = new System.Drawing.Size(415, 219);
			this._barChart.SubTitleOffset = 5F;
			this._barChart.TabIndex = 3;
			this._barChart.TitleFont = new System.Drawing.Font("Tahoma", 10F);
			this._barChart.TitleOffset = 5F;
			this._barChart.TitleText = "System resources";
			this._barChart.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText;
			this._barChart.XAxisSettings.RotationAngle = 30F;
			this._barChart.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this._barChart.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this._barChart.XLabels = new MindFusion.Charting.LabelsCollection("March,April,May,June");
			this._barChart.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this._barChart.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this._barChart.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this._barChart.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this._barChart.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Fixed_point_1Digit;
			this._barChart.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this._barChart.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			// 
			// _splitter
			// 
			this._splitter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._splitter.Dock = System.Windows.Forms.DockStyle.Top;
			this._splitter.Location = new System.Drawing.Point(0, 184);
			this._splitter.Name = "_splitter";
			this._splitter.Size = new System.Drawing.Size(415, 3);
			this._splitter.TabIndex = 6;
			this._splitter.TabStop = false;
			// 
			// _timer
			// 
			this._timer.Enabled = true;
			this._timer.Interval = 500;
			this._timer.Tick += new System.EventHandler(this.OnTimer);
			// 
			// MemoryForm
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.ClientSize = new System.Drawing.Size(415, 403);
			this.Controls.Add(this._splitter);
			this.Controls.Add(this._barChart);
			this.Controls.Add(this._lineChart);
			this.Icon = ((System.Drawing.Icon) (resources.GetObject("$this.Icon")));
			this.Name = "MemoryForm";
			this.Text = "Memory Monitor";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			((System.ComponentModel.ISupportInitialize) (this._lineChart)).EndInit();
			((System.ComponentModel.ISupportInitialize) (this._barChart)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Fires every 500 ms, as set in InitializeComponent.
		/// </summary>
		private void OnTimer(object sender, System.EventArgs e)
		{
			Step();
		}
	}
}
