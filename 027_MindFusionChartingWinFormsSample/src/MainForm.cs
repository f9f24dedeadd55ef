/*
 * Shows one window filled by a line chart of two sales teams across weekdays, with all data and
 * styling set once in InitializeComponent.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using MindFusion.Charting;
using MindFusion.Charting.WinForms;

namespace MindFusion.Charting.WinForms.Samples.CS.TeamPerformance
{
	public class MainForm : System.Windows.Forms.Form
	{
		private LineChart lineChart1;
		private System.ComponentModel.Container components;

		public MainForm()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if ( disposing ) {
				if ( components != null ) {
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
			this.lineChart1 = new MindFusion.Charting.WinForms.LineChart();
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).BeginInit();
			this.SuspendLayout();
			// 
			// lineChart1
			// 
			this.lineChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.lineChart1.AxisPen = new MindFusion.Drawing.Pen("0/#FFC0C0C0/0/0/0//0/0/10/");
			this.lineChart1.AxisShadowBrush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(((System.Byte)(100)), ((System.Byte)(158)), ((System.Byte)(171)), ((System.Byte)(186))));
			this.lineChart1.BackgroundBrush = new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(240)), ((System.Byte)(248)), ((System.Byte)(255))));
			this.lineChart1.ChartBackgroundBrush = new MindFusion.Drawing.LinearGradientBrush("360;#FFF5F5F5;#FFE0FFFF;0;0;0;0;");
			this.lineChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("l:90;#5AFFFFFF;#5A0000FF;0;0;0;0;,l:90;#5AFFFF80;#5AFFFF00;0;0;0;0;");
			this.lineChart1.ChartMargins = new MindFusion.Charting.Margins("5,5,5,10");
			this.lineChart1.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FFC0C0FF/1/0/0//0/0/10/,n:0/#FFFFFF80/1/0/0//0/0/10/");
			this.lineChart1.Depth3D = 20F;
			this.lineChart1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lineChart1.GridOutlinePen = new MindFusion.Drawing.Pen("0/#FFA1CDFF/0/0/0//0/0/10/");
			this.lineChart1.GridPen = new MindFusion.Drawing.Pen("0/#FFA1CDFF/0/0/0//0/0/10/");
			this.lineChart1.GridType = GridType.VertScale;
			this.lineChart1.LabelAlignment = System.Drawing.StringAlignment.Far;
			this.lineChart1.LabelFont = new System.Drawing.Font("Arial", 7.25F);
			this.lineChart1.LegendAlignment = Alignment.Center;
			this.lineChart1.LegendBackgroundBrush = new MindFusion.Drawing.LinearGradientBrush("360;#FFF5F5F5;#FFE0FFFF;0;0;0;0;");
			this.lineChart1.LegendFont = new System.Drawing.Font("Arial", 8.25F);
			this.lineChart1.LegendGridType = GridType.Crossed;
			this.lineChart1.LegendLabels = (IList)new MindFusion.Charting.StringCollection("Mary's sales team ,John's sales team ");
			this.lineChart1.LegendPen = new MindFusion.Drawing.Pen("0/#FFA1CDFF/0/0/0//0/0/10/");
			this.lineChart1.LegendPosition = Position.Top;
			this.lineChart1.LineType = LineTypes.Line;
			this.lineChart1.Location = new System.Drawing.Point(0, 0);
			this.lineChart1.Name = "lineChart1";
			this.lineChart1.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
			this.lineChart1.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/");
			this.lineChart1.Shapes = (IList)new MindFusion.Charting.ShapeCollection("Rhombus");
			this.lineChart1.Size = new System.Drawing.Size(485, 360);
			this.lineChart1.SubTitleOffset = 5F;
			this.lineChart1.TabIndex = 0;
			this.lineChart1.TitleOffset = 5F;
			this.lineChart1.XAxisSettings.AxisLength = 200F;
			this.lineChart1.XAxisSettings.LabelFont = new System.Drawing.Font("Arial", 10F);
			this.lineChart1.XAxisSettings.LabelType = AxisLabelType.ChartData;
			this.lineChart1.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0))));
			this.lineChart1.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart1.XData = (IList)new MindFusion.Charting.SeriesCollection("1,3,5,7,9,0;2,4,6,8,10");
			this.lineChart1.XLabels = (IList)new MindFusion.Charting.LabelsCollection("Mon,Tue,Wed,Thur,Fri,");
			this.lineChart1.Y2AxisSettings.LabelType = AxisLabelType.Empty;
			this.lineChart1.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0))));
			this.lineChart1.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart1.Y2Data = (IList)new MindFusion.Charting.SeriesCollection("7,12,21,8,5;3,9,2,18,15");
			this.lineChart1.YAxisSettings.AxisDelta = 10;
			this.lineChart1.YAxisSettings.LabelFont = new System.Drawing.Font("Arial", 9F);
			this.lineChart1.YAxisSettings.LabelType = AxisLabelType.Empty;
			this.lineChart1.YAxisSettings.TitleLabel = "Number of Contracts";
			this.lineChart1.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(0))));
			this.lineChart1.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Arial", 10F);
			this.lineChart1.YAxisSettings.TitleLabelOffset = 10F;
			this.lineChart1.YAxisSettings.TitleLabelOrientation = LabelOrientation.InColumn;
			this.lineChart1.YData = (IList)new MindFusion.Charting.SeriesCollection("45,64,28.2,33.03,56.16;23,27,14,6,28");
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(485, 360);
			this.Controls.Add(this.lineChart1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "MainForm";
			this.Text = "Team Performance";
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).EndInit();
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Windows Forms expects a single-threaded apartment thread for features such as the
		/// clipboard and drag-and-drop.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.Run(new MainForm());
		}

	}
}
