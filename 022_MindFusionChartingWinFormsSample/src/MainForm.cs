/*
 * Shows two twelve-point rate series for 2007 as a line chart that fills the form.
 * InitializeComponent applies designer styling and numeric X data 0 to 11 with month labels. The
 * constructor must run after it, because it then overwrites the shapes, X data and X axis with
 * dates.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;

namespace MindFusion.Charting.WinForms.Samples.CS.InterestRates
{
	public class MainForm : System.Windows.Forms.Form
	{
		private MindFusion.Charting.WinForms.LineChart lineChart1;
		private System.ComponentModel.Container components;

		public MainForm()
		{
			InitializeComponent();

			// Clearing first leaves two markers, one per series, instead of the designer's two
			// circles.
			lineChart1.Shapes.Clear();
			lineChart1.Shapes.Add(Shape.Circle);
			lineChart1.Shapes.Add(Shape.Rhombus);

			//defining the properties for the horizontal axis
			lineChart1.XAxisSettings.MinValue = Double.NaN;
			lineChart1.XAxisSettings.MaxValue = Double.NaN;
			lineChart1.XAxisSettings.AxisDelta = Double.NaN;
			// The range covers one year with a 30-day step, and the NaN values above overwrite the
			// designer's numeric bounds 0 and 11 and step 1.
			lineChart1.XAxisSettings.StartDateTime = new DateTime(2007,1,1);
			lineChart1.XAxisSettings.EndDateTime = new DateTime(2008,1,1);
			lineChart1.XAxisSettings.TimeSpan = new TimeSpan(30,0,0,0);
			lineChart1.XAxisSettings.AxisLength = 500; 

			//defining and adding the data points array  
			//that holds the diferent points in time
			lineChart1.XData.Clear();
			// Each of the twelve dates pairs by position with a value in each YData series.
			lineChart1.XData.Add(new ArrayList(
				new DateTime[]{
								  new DateTime(2007,1,14),
								  new DateTime(2007,2,1),
								  new DateTime(2007,3,9),
								  new DateTime(2007,4,10),
								  new DateTime(2007,5,2),
								  new DateTime(2007,6,10),
								  new DateTime(2007,7,7),
								  new DateTime(2007,8,16),
								  new DateTime(2007,9,13),
								  new DateTime(2007,10,7),
								  new DateTime(2007,11,5),
								  new DateTime(2007,12,14)
							  }
				));

			lineChart1.XAxisSettings.DataFormat = DataFormat.DateTime;
			lineChart1.XAxisSettings.DateTimeFormat = DateTimeFormat.MonthDateTime;
			lineChart1.XAxisSettings.RotationAngle = 30f;
			lineChart1.XAxisSettings.DrawZero = false;

			// Called after every setting change so the chart is rebuilt with the date axis and
			// repainted.
			lineChart1.UpdateChart();
			lineChart1.Invalidate();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
				if (components != null)
					components.Dispose();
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
			this.lineChart1.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFFFF5FF");
			this.lineChart1.ChartBackgroundBrush = new MindFusion.Drawing.HatchBrush("4;#FFF8E2FC;#FFEAFAEA");
			this.lineChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FFF8E2FC,s:#FFCEF2CE");
			this.lineChart1.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
			this.lineChart1.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FFFBBAFC/3/0/0//0/0/10/,n:0/#FF0CB00C/3/0/0//0/0/10/");
			this.lineChart1.DistBtwSeries = 0F;
			this.lineChart1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lineChart1.LabelAlignment = System.Drawing.StringAlignment.Far;
			this.lineChart1.LabelFont = new System.Drawing.Font("Tahoma", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
			this.lineChart1.LegendBackgroundBrush = new MindFusion.Drawing.HatchBrush("4;#FFF8E2FC;#FFEAFAEA");
			this.lineChart1.LegendFont = new System.Drawing.Font("Tahoma", 10F);
			this.lineChart1.LegendLabels = new MindFusion.Charting.StringCollection("in euro,in dollars");
			this.lineChart1.Location = new System.Drawing.Point(0, 0);
			this.lineChart1.MultiColored = false;
			this.lineChart1.Name = "lineChart1";
			this.lineChart1.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
			this.lineChart1.ShapeBrushes = new MindFusion.Drawing.BrushCollection("s:#FFFFE4E1,s:#FFC0FFC0");
			this.lineChart1.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FFFBBAFC/2/0/0//0/0/10/,n:0/#FF0CB00C/2/0/0//0/0/10/");
			this.lineChart1.Shapes = new MindFusion.Charting.ShapeCollection("Circle,Circle");
			this.lineChart1.Size = new System.Drawing.Size(654, 507);
			this.lineChart1.SubTitleFont = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lineChart1.SubTitleOffset = 5F;
			this.lineChart1.SubTitleText = "interest rates";
			this.lineChart1.TabIndex = 0;
			this.lineChart1.TitleFont = new System.Drawing.Font("Tahoma", 16F);
			this.lineChart1.TitleOffset = 5F;
			this.lineChart1.TitleText = "BBM Financial Group";
			this.lineChart1.XAxisSettings.AxisDelta = 1;
			this.lineChart1.XAxisSettings.DrawZero = true;
			this.lineChart1.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart1.XAxisSettings.MaxValue = 11;
			this.lineChart1.XAxisSettings.MinValue = 0;
			this.lineChart1.XAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Fixed_point_0Digits;
			this.lineChart1.XAxisSettings.TitleLabel = "Time Period";
			this.lineChart1.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart1.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lineChart1.XAxisSettings.TitleLabelOffset = 10F;
			this.lineChart1.XData = new MindFusion.Charting.SeriesCollection("0,1,2,3,4,5,6,7,8,9,10,11");
			this.lineChart1.XLabels = new MindFusion.Charting.LabelsCollection("Jan,Feb,Mar,Apr,May,Jun,Jul,Aug,Sept,Oct,Nov,Dec");
			this.lineChart1.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart1.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart1.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lineChart1.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lineChart1.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Fixed_point;
			this.lineChart1.YAxisSettings.TitleLabel = "Rate";
			this.lineChart1.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.lineChart1.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lineChart1.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow;
			this.lineChart1.YData = new MindFusion.Charting.SeriesCollection("0.4,2.5,1.6,1.9,0.12,1.03,0.9,1.8,1.5,1.9,1.6,0.7;" +
				"3.8,2.9,2.7,4.12,3.09,4.1,3.8,2.9,3.7,2.8,4.1,4.6");
			this.lineChart1.YLabels = new MindFusion.Charting.LabelsCollection("March,April,May,June");
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(654, 507);
			this.Controls.Add(this.lineChart1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "MainForm";
			this.Text = "Interest Rates";
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).EndInit();
			this.ResumeLayout(false);

		}

		[STAThread]
		static void Main() 
		{
			System.Windows.Forms.Application.Run(new MainForm());
		}
	}
}
