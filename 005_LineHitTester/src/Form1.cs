/*
 * Shows a line chart of six yearly points and swaps it for a pie chart of that year's twelve
 * monthly values when a point marker is clicked. The constructor fills the data and titles lists
 * that setPieSettings reads by scatter index. Clicking the pie restores the line chart, so the two
 * charts take turns in the same spot.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using MindFusion.Charting;
using MindFusion.Charting.WinForms;
using MindFusion.Drawing;

namespace LineHitTester
{
	public class Form1 : System.Windows.Forms.Form
	{
		private MindFusion.Charting.WinForms.LineChart lineChart1;
		private MindFusion.Charting.WinForms.PieChart pieChart1;

		private ArrayList data;
		private string[] titles;
		private System.Windows.Forms.Label label1;

	
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public Form1()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			lineChart1.ShapeSizes.Clear();
			lineChart1.ShapeSizes.Add(25);
			lineChart1.UpdateChart();

			// Builds six years of twelve values, each 1..49 because Next excludes its upper bound;
			// seed 23 gives the same numbers every run. Entry i pairs with titles[i], e.g. i=0 is
			// "Year 2001".
			data = new ArrayList(6);
			titles = new string[6];
			Random rand = new Random(23);

			for (int i = 0; i < 6; i++)
			{
				int[] val = new int[12];
				for (int j = 0; j < 12; j++)
				{
					val[j] = rand.Next(1, 50);
				}

				data.Add(val);
				titles[i] = "Year 200" + (i+1).ToString();
			}					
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
			this.lineChart1 = new MindFusion.Charting.WinForms.LineChart();
			this.pieChart1 = new MindFusion.Charting.WinForms.PieChart();
			this.label1 = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pieChart1)).BeginInit();
			this.SuspendLayout();
			// 
			// lineChart1
			// 
			this.lineChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.lineChart1.BackgroundBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FFF8F8FF")));
			this.lineChart1.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/3/0/0//0/0/10/");
			this.lineChart1.GridBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.PathGradientBrush("#FFFFFFFF;#FFF5F5F5;0;0;0;0;")));
			this.lineChart1.GridPen = ((MindFusion.Drawing.Pen)(new MindFusion.Drawing.Pen("0/#FFF5F5F5/0/0/0//0/0/10/")));
			this.lineChart1.GridType = MindFusion.Charting.GridType.Crossed;
			this.lineChart1.LabelAlignment = System.Drawing.StringAlignment.Far;
			this.lineChart1.LabelFont = new System.Drawing.Font("Tahoma", 10F);
			this.lineChart1.Labels = new MindFusion.Charting.LabelsCollection("2001,2002,2003,2004,2005,2006");
			this.lineChart1.LabelType = MindFusion.Charting.LabelType.CustomText;
			this.lineChart1.Location = new System.Drawing.Point(8, 16);
			this.lineChart1.Name = "lineChart1";
			this.lineChart1.ShapeBrushes = new MindFusion.Drawing.BrushCollection("s:#FF98FB98");
			this.lineChart1.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/");
			this.lineChart1.Shapes = new MindFusion.Charting.ShapeCollection("Rhombus");
			this.lineChart1.Size = new System.Drawing.Size(344, 272);
			this.lineChart1.TabIndex = 0;
			this.lineChart1.XAxisSettings.AxisDelta = 1;
			this.lineChart1.XAxisSettings.AxisLength = 250;
			this.lineChart1.XAxisSettings.DivMarkerAlignment = System.Drawing.StringAlignment.Center;
			this.lineChart1.XAxisSettings.DivMarkerLength = 5;
			this.lineChart1.XAxisSettings.LabelFont = new System.Drawing.Font("Tahoma", 10F);
			this.lineChart1.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText;
			this.lineChart1.XAxisSettings.MaxValue = 7;
			this.lineChart1.XAxisSettings.MinValue = 0;
			this.lineChart1.XAxisSettings.TitleLabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF000000")));
			this.lineChart1.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart1.XData = new MindFusion.Charting.SeriesCollection("1,2,3,4,5,6");
			this.lineChart1.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart1.Y2AxisSettings.TitleLabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF000000")));
			this.lineChart1.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart1.YAxisSettings.AxisDelta = 5;
			this.lineChart1.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart1.YAxisSettings.MaxValue = 30;
			this.lineChart1.YAxisSettings.MinValue = 0;
			this.lineChart1.YAxisSettings.TitleLabel = "Sales";
			this.lineChart1.YAxisSettings.TitleLabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF000000")));
			this.lineChart1.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Tahoma", 12F);
			this.lineChart1.YAxisSettings.TitleLabelOffset = 20;
			this.lineChart1.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow;
			this.lineChart1.YData = new MindFusion.Charting.SeriesCollection("16,13,19,15,18,19");
			this.lineChart1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lineChart1_MouseDown);
			// 
			// pieChart1
			// 
			this.pieChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.pieChart1.BackgroundBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FFFFF5EE")));
			this.pieChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection(resources.GetString("pieChart1.ChartBrushes"));
			this.pieChart1.Data = new MindFusion.Charting.DoubleCollection("100,23,45,67,19,28,39,26,47,52,68,79");
			this.pieChart1.LabelFont = new System.Drawing.Font("Arial", 10F);
			this.pieChart1.Location = new System.Drawing.Point(8, 192);
			this.pieChart1.Name = "pieChart1";
			this.pieChart1.OuterLabels = new MindFusion.Charting.StringCollection("January,February,March,April,May,June,July,August,September,October,November,December");
			this.pieChart1.PieType = MindFusion.Charting.PieType.Pie2D;
			this.pieChart1.Size = new System.Drawing.Size(344, 272);
			this.pieChart1.StartAngle = 270;
			this.pieChart1.TabIndex = 1;
			this.pieChart1.TitleFont = new System.Drawing.Font("Arial", 14F, System.Drawing.FontStyle.Bold);
			this.pieChart1.TitleText = "Year 2001";
			this.pieChart1.Visible = false;
			this.pieChart1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pieChart1_MouseDown);
			// 
			// label1
			// 
			this.label1.BackColor = Color.GhostWhite;
			this.label1.Location = new System.Drawing.Point(8, 288);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(360, 16);
			this.label1.TabIndex = 2;
			this.label1.Text = "Click on a scatter to see a detailed chart for the year.";
			this.label1.TextAlign = ContentAlignment.MiddleCenter;
			// 
			// Form1
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = Color.GhostWhite;
			this.ClientSize = new System.Drawing.Size(376, 307);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.pieChart1);
			this.Controls.Add(this.lineChart1);
			this.Name = "Form1";
			this.Text = "LineHitTester";
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pieChart1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new Form1());
		}

		/// <summary>
		/// The index must be 0..5 to match the six entries in data and titles; the pie moves to the
		/// hidden line chart's position before redrawing.
		/// </summary>
		private void setPieSettings(int index)
		{
			pieChart1.TitleText = titles[index];
			pieChart1.Data = data[index] as int[];
			pieChart1.Visible = true;
			pieChart1.Location = new System.Drawing.Point(8, 16);
			this.BackColor = Color.SeaShell;
			pieChart1.UpdateChart();

			label1.Text = "Click on the chart to get back.";
			label1.BackColor = Color.SeaShell;
		}

		private void pieChart1_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			this.BackColor = Color.GhostWhite;
			label1.Text = "Click on a scatter to see a detailed chart for the year.";
			label1.BackColor = Color.GhostWhite;

			// The pie keeps its last data until the next scatter click sets it again.
			pieChart1.Visible = false;
			lineChart1.Visible = true;
		}

		private void lineChart1_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// HitTest gives null over empty space; only a Scatter hit switches views, any other
			// result is ignored.
			object res = lineChart1.HitTest(e.X, e.Y);
			if (res != null && res is MindFusion.Charting.Scatter)
			{
				Scatter sc = res as Scatter;
                lineChart1.Visible = false;
				setPieSettings(sc.Index);
			}
		}
	}
}
