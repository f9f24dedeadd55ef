/*
 * Shows a window filled by one chart drawn as lines with bubbles. InitializeComponent sets fixed
 * styles and numeric sample data, and the constructor then runs after it to switch the X axis to
 * dates across 2007. Main runs the form.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;

namespace MindFusion.Charting.WinForms.Samples.CS.BubbleTest
{
	public class MainForm : Form
	{
		private LineChart lineChart1;

		private System.ComponentModel.Container components;

		public MainForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// Overwrites the designer's numeric X range, including its MaxValue of 110, with NaN
			// before the date settings are applied.
			lineChart1.XAxisSettings.MinValue = double.NaN;
			lineChart1.XAxisSettings.MaxValue = double.NaN;
			lineChart1.XAxisSettings.AxisDelta = double.NaN;

			lineChart1.XAxisSettings.StartDateTime = new DateTime(2007, 1, 1);
			lineChart1.XAxisSettings.EndDateTime = new DateTime(2008, 1, 1);

			lineChart1.XAxisSettings.TimeSpan = new TimeSpan(30, 0, 0, 0);

			lineChart1.XAxisSettings.AxisLength = 500f;

			// Clearing drops the designer's numeric X series "100,20,80.5,53.33", so XData ends up
			// holding only the four dates added next.
			lineChart1.XData.Clear();
			lineChart1.XData.Add(
				new ArrayList(
					new DateTime[] {
									   new DateTime(2007, 3, 9), 
									   new DateTime(2007, 6, 10),
									   new DateTime(2007, 9, 13), 
									   new DateTime(2007, 12, 14)
								   }));

			lineChart1.XAxisSettings.DataFormat = MindFusion.Charting.DataFormat.DateTime;
			lineChart1.XAxisSettings.DateTimeFormat = MindFusion.Charting.DateTimeFormat.CustomDateTime;

			lineChart1.XAxisSettings.RotationAngle = 30;
		
			lineChart1.XAxisSettings.DrawZero = false;			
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
			this.lineChart1 = new MindFusion.Charting.WinForms.LineChart();
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).BeginInit();
			this.SuspendLayout();
			// 
			// lineChart1
			// 
			this.lineChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.lineChart1.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFF0");
			this.lineChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FFFFFF00,l:90;#FF483D8B;#FFB0C4DE;0;0;0;0;,h:0;#FF7FFF00;#FF6B8E23,p:#FFF" +
				"FFFFF;#FFFF6347;0;0;0;0;");
			this.lineChart1.ChartMargins = new MindFusion.Charting.Margins("5,5,5,20");
			this.lineChart1.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FFFFFF80/1/0/0//0/0/10/,n:0/#FF0000C0/1/0/0//0/0/10/,n:0/#FF008000/1/0/0//0" +
				"/0/10/,n:0/#FFFF0000/1/0/0//0/0/10/");
			this.lineChart1.DistBtwSeries = 0F;
			this.lineChart1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lineChart1.GridPen = new MindFusion.Drawing.Pen("0/#FFC0C0C0/0/0/0//0/0/10/");
			this.lineChart1.GridType = MindFusion.Charting.GridType.None;
			this.lineChart1.GridWidth = 27.5F;
			this.lineChart1.LabelAlignment = System.Drawing.StringAlignment.Far;
			this.lineChart1.Labels = new MindFusion.Charting.LabelsCollection("label1,label2,label3,label4");
			this.lineChart1.LabelType = MindFusion.Charting.LabelType.Data;
			this.lineChart1.LegendAlignment = MindFusion.Charting.Alignment.Center;
			this.lineChart1.LegendColumns = 4;
			this.lineChart1.LegendLabels = new MindFusion.Charting.StringCollection("12,87,36,9");
			this.lineChart1.LegendPen = new MindFusion.Drawing.Pen("0/#FFC0C0C0/0/0/0//0/0/10/");
			this.lineChart1.LegendPosition = MindFusion.Charting.Position.Top;
			this.lineChart1.LegendWidth = 300F;
			this.lineChart1.LineType = ((MindFusion.Charting.LineTypes)((MindFusion.Charting.LineTypes.Line 
				| MindFusion.Charting.LineTypes.Bubble)));
			this.lineChart1.Location = new System.Drawing.Point(0, 0);
			this.lineChart1.Name = "lineChart1";
			this.lineChart1.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
			this.lineChart1.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/");
			this.lineChart1.Shapes = new MindFusion.Charting.ShapeCollection("Rhombus");
			this.lineChart1.Size = new System.Drawing.Size(537, 400);
			this.lineChart1.SubTitleOffset = 5F;
			this.lineChart1.TabIndex = 0;
			this.lineChart1.TitleOffset = 5F;
			this.lineChart1.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart1.XAxisSettings.MaxValue = 110;
			this.lineChart1.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart1.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart1.XData = new MindFusion.Charting.SeriesCollection("100,20,80.5,53.33");
			this.lineChart1.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart1.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart1.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart1.Y2Data = new MindFusion.Charting.SeriesCollection("12,87,36,9");
			this.lineChart1.YAxisSettings.DivMarkerLength = 5F;
			this.lineChart1.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart1.YAxisSettings.MaxValue = 70;
			this.lineChart1.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart1.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart1.YData = new MindFusion.Charting.SeriesCollection("45,64,18.2,33.03");
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(537, 400);
			this.Controls.Add(this.lineChart1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "MainForm";
			this.Text = "Bubble chart";
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main()
		{
			// Blocks until the form closes.
			Application.Run(new MainForm());
		}
	}
}
