/*
 * Loads yearly income rows through an OLE DB query into a typed dataset and shows them in two
 * bound charts: a line chart of gross income by year and a pie chart of each year's share.
 * InitializeComponent wires the controls, the adapter's table mapping and each chart's field
 * names, and the constructor then fills the dataset and binds both charts. The button flips the
 * line chart between vertical and horizontal layouts by swapping its data series and axis
 * settings.
 */
#region Using directives

using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Data.OleDb;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

#endregion

namespace MindFusion.Charting.WinForms.Samples.CS.Income
{
	/// <summary>
	/// Sample form class
	/// </summary>
	public class MainForm : System.Windows.Forms.Form
	{
		#region Designer members

		private LineChart lineChart;
		private PieChart pieChart;
		private System.Data.OleDb.OleDbConnection conn;
		private System.Data.OleDb.OleDbDataAdapter adapter;
		private System.Data.OleDb.OleDbCommand oleDbSelectCommand1;
		private data data;
		private System.Windows.Forms.Button btReverse;
		private System.Windows.Forms.Splitter splitter;
		private System.ComponentModel.Container components;

		#endregion

		#region Constructors & Destructors

		public MainForm()
		{
			InitializeComponent();
			
			// Overrides the designer's plain line and green pen with line-plus-scatter markers
			// drawn by one light cyan pen.
			lineChart.LineType = LineTypes.Line | LineTypes.Scatter;
			lineChart.ChartPens.Clear();
			lineChart.ChartPens.Add(new MindFusion.Drawing.Pen(Color.LightCyan));

			// Fill must come before DataBind, because the charts read their rows from the "Income"
			// table that this mapping fills.
			adapter.Fill(data);

			lineChart.DataBind();
			pieChart.DataBind();

			lineChart.UpdateChart();
		}
		
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}

			base.Dispose(disposing);
		}
		
		#endregion

		#region Windows Forms Designer generated code

		/// 		<summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
			this.lineChart = new MindFusion.Charting.WinForms.LineChart();
			this.data = new MindFusion.Charting.WinForms.Samples.CS.Income.data();
			this.pieChart = new MindFusion.Charting.WinForms.PieChart();
			this.conn = new System.Data.OleDb.OleDbConnection();
			this.adapter = new System.Data.OleDb.OleDbDataAdapter();
			this.oleDbSelectCommand1 = new System.Data.OleDb.OleDbCommand();
			this.btReverse = new System.Windows.Forms.Button();
			this.splitter = new System.Windows.Forms.Splitter();
			((System.ComponentModel.ISupportInitialize)(this.lineChart)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.data)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pieChart)).BeginInit();
			this.SuspendLayout();
			// 
			// lineChart
			// 
			this.lineChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.lineChart.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFF0");
			this.lineChart.BkgrImagePos = MindFusion.Charting.WinForms.ImagePos.Center;
			this.lineChart.ChartImage = ((System.Drawing.Image)(resources.GetObject("lineChart.ChartImage")));
			this.lineChart.ChartImagePos = MindFusion.Charting.WinForms.ImagePos.Fit;
			this.lineChart.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/1/0/0//0/0/10/");
			this.lineChart.DataMember = "Income";
			this.lineChart.DataSource = this.data;
			this.lineChart.Depth3D = 20F;
			this.lineChart.DistBtwSeries = 0F;
			this.lineChart.Dock = System.Windows.Forms.DockStyle.Top;
			this.lineChart.GridType = MindFusion.Charting.GridType.Crossed;
			this.lineChart.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World);
			this.lineChart.LineType = MindFusion.Charting.LineTypes.Line;
			this.lineChart.Location = new System.Drawing.Point(0, 3);
			this.lineChart.Name = "lineChart";
			this.lineChart.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/");
			this.lineChart.Shapes = new MindFusion.Charting.ShapeCollection("Rhombus");
			this.lineChart.Size = new System.Drawing.Size(696, 264);
			this.lineChart.TabIndex = 0;
			this.lineChart.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
			this.lineChart.TitleFont = new System.Drawing.Font("Times New Roman", 22F);
			this.lineChart.TitleText = "Gross income";
			this.lineChart.XAxisSettings.AxisLength = 500F;
			this.lineChart.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText;
			this.lineChart.XAxisSettings.MaxValue = 6;
			this.lineChart.XAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Number;
			this.lineChart.XData = new MindFusion.Charting.SeriesCollection("0,1,2,3,4,5,6,7,8,9,10,11");
			this.lineChart.XDataFields = "id";
			this.lineChart.XLabels = new MindFusion.Charting.LabelsCollection("0,1,2,3,4,5,6,7,8,9,10,11");
			this.lineChart.XLabelsFields = "Year";
			this.lineChart.YAxisSettings.DivisionCoef = 1000;
			this.lineChart.YAxisSettings.DivisionLabel = "in thousands";
			this.lineChart.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Number;
			this.lineChart.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow;
			this.lineChart.YData = new MindFusion.Charting.SeriesCollection("0,1,2,3,4,5,6,7,8,9,10,11");
			this.lineChart.YDataFields = "GrossIncm";
			this.lineChart.YLabels = new MindFusion.Charting.LabelsCollection("0,1,2,3,4,5,6,7,8,9,10,11");
			this.lineChart.YLabelsFields = "GrossIncm";
			// 
			// data
			// 
			this.data.DataSetName = "data";
			this.data.Locale = new System.Globalization.CultureInfo("en-US");
			this.data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
			// 
			// pieChart
			// 
			this.pieChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.pieChart.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFF0");
			this.pieChart.ChartBrushes = new MindFusion.Drawing.BrushCollection("h:35;#FFD8BFD8;#FF00CED1,h:32;#FFF0FFF0;#FFFF0000,h:50;#FFADD8E6;#FFE6E6FA,h:13;#FFD8BFD8;#FF7FFF00,h:51;#FFF08080;#FFFFE4C4");
			this.pieChart.Data = new MindFusion.Charting.DoubleCollection("0,1,2,3,4,5,6,7,8,9,10,11");
			this.pieChart.DataField = "GrossIncm";
			this.pieChart.DataMember = "Income";
			this.pieChart.DataSource = this.data;
			this.pieChart.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pieChart.InnerLabelPosition = 70;
			this.pieChart.InnerLabels = new MindFusion.Charting.StringCollection("");
			this.pieChart.InnerLabelType = MindFusion.Charting.LabelType.Percents;
			this.pieChart.Location = new System.Drawing.Point(0, 267);
			this.pieChart.Name = "pieChart";
			this.pieChart.OuterLabels = new MindFusion.Charting.StringCollection("0,1,2,3,4,5,6,7,8,9,10,11");
			this.pieChart.OuterLabelsField = "Year";
			this.pieChart.Pie3DTension = 25;
			this.pieChart.Size = new System.Drawing.Size(696, 283);
			this.pieChart.StartAngle = 30F;
			this.pieChart.TabIndex = 1;
			this.pieChart.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit;
			// 
			// conn
			// 
			this.conn.ConnectionString = resources.GetString("conn.ConnectionString");
			// 
			// adapter
			// 
			this.adapter.SelectCommand = this.oleDbSelectCommand1;
			this.adapter.TableMappings.AddRange(new System.Data.Common.DataTableMapping[] {
            new System.Data.Common.DataTableMapping("Table", "Income", new System.Data.Common.DataColumnMapping[] {
            new System.Data.Common.DataColumnMapping("id", "id"),
            new System.Data.Common.DataColumnMapping("Year", "Year"),
            new System.Data.Common.DataColumnMapping("GrossIncm", "GrossIncm"),
            new System.Data.Common.DataColumnMapping("Expr1", "Expr1")})});
			// 
			// oleDbSelectCommand1
			// 
			this.oleDbSelectCommand1.CommandText = "SELECT Year AS Expr1, GrossIncm, id, Year FROM Income ORDER BY Year";
			this.oleDbSelectCommand1.Connection = this.conn;
			// 
			// btReverse
			// 
			this.btReverse.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btReverse.BackColor = System.Drawing.Color.White;
			this.btReverse.Location = new System.Drawing.Point(584, 8);
			this.btReverse.Name = "btReverse";
			this.btReverse.Size = new System.Drawing.Size(88, 23);
			this.btReverse.TabIndex = 2;
			this.btReverse.Text = "Reverse axes";
			this.btReverse.UseVisualStyleBackColor = false;
			this.btReverse.Click += new System.EventHandler(this.btReverse_Click);
			// 
			// splitter
			// 
			this.splitter.Dock = System.Windows.Forms.DockStyle.Top;
			this.splitter.Location = new System.Drawing.Point(0, 0);
			this.splitter.Name = "splitter";
			this.splitter.Size = new System.Drawing.Size(696, 3);
			this.splitter.TabIndex = 3;
			this.splitter.TabStop = false;
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(696, 550);
			this.Controls.Add(this.btReverse);
			this.Controls.Add(this.pieChart);
			this.Controls.Add(this.lineChart);
			this.Controls.Add(this.splitter);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "MainForm";
			this.Text = "Income";
			this.Load += new System.EventHandler(this.MainForm_Load);
			((System.ComponentModel.ISupportInitialize)(this.lineChart)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.data)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pieChart)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		#region Application entry point

		[STAThread]
		static void Main()
		{
			// Windows Forms needs the single-threaded apartment; Run keeps the message loop going
			// until the form closes.
			Application.Run(new MainForm());
		}

		#endregion

		#region Event handlers

		private void MainForm_Load(object sender, System.EventArgs e)
		{
			// Sets the plot-area gradient once the form is loading, after the constructor has
			// bound and drawn the chart.
			lineChart.ChartBackgroundBrush = new MindFusion.Drawing.LinearGradientBrush(Color.Indigo, Color.GhostWhite, 30);
		}

		/// <summary>
		/// Each branch mirrors the other: the category axis gets custom year labels, a maximum of 6
		/// and a fixed length, while the value axis autoscales and divides by 1000.
		/// </summary>
		private void btReverse_Click(object sender, System.EventArgs e)
		{
			IList axis;
			if (lineChart.Horizontal)
			{
				lineChart.Horizontal = false;

				lineChart.GridType = GridType.Crossed;

				lineChart.XAxisSettings.LabelType = AxisLabelType.CustomText;
				lineChart.XAxisSettings.MaxValue = 6;
				lineChart.XAxisSettings.AxisLength = 500;
				lineChart.XAxisSettings.DivisionCoef = Double.NaN;
				lineChart.XAxisSettings.DivisionLabel = "";

				lineChart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
				lineChart.YAxisSettings.DivisionCoef = 1000;
				lineChart.YAxisSettings.DivisionLabel = "in thousands";
				lineChart.YAxisSettings.MaxValue = Double.NaN;
				lineChart.YAxisSettings.AxisLength = 0.0f;

				// Swaps the X and Y series through a temporary so each point's year and income
				// trade axes.
				axis = lineChart.YData;
				lineChart.YData = lineChart.XData;
				lineChart.XData = axis;

				lineChart.XLabels = lineChart.YLabels;
				lineChart.YLabels.Clear();

				lineChart.UpdateChart();
				lineChart.ResizeType = ResizeType.Fit;
			}
			else
			{
				lineChart.Horizontal = true;

				lineChart.GridType = GridType.Crossed;

				lineChart.YAxisSettings.LabelType = AxisLabelType.CustomText;
				lineChart.YAxisSettings.MaxValue = 6;
				lineChart.YAxisSettings.AxisLength = 500;
				lineChart.YAxisSettings.DivisionCoef = Double.NaN;
				lineChart.YAxisSettings.DivisionLabel = "";

				lineChart.XAxisSettings.LabelType = AxisLabelType.AutoScale;
				lineChart.XAxisSettings.DivisionCoef = 1000;
				lineChart.XAxisSettings.DivisionLabel = "in thousands";
				lineChart.XAxisSettings.MaxValue = Double.NaN;
				// The horizontal layout gives the value axis a fixed length of 300, while the
				// vertical branch sets it back to 0.
				lineChart.XAxisSettings.AxisLength = 300.0f;

				axis = lineChart.YData;
				lineChart.YData = lineChart.XData;
				lineChart.XData = axis;

				lineChart.YLabels = lineChart.XLabels;
				lineChart.XLabels.Clear();

				lineChart.UpdateChart();
				lineChart.ResizeType = ResizeType.Fit;
			}
		}
		#endregion
	}
}
