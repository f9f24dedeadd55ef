/*
 * Shows a window with a line chart of two monthly temperature series on the left axis and rainfall
 * on a second, right-hand axis, above a text label. InitializeComponent configures the chart
 * between BeginInit and EndInit, and Main runs the form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.Charting.WinForms.Samples.CS.SecondY
{
	/// <summary>
	/// Summary description for Second Y line chart.
	/// </summary>
	public class MainForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// YData holds two semicolon-separated series of twelve values, plotted against XData 0–11,
		/// which XLabels show as month names.
		/// </summary>
		LineChart lc;
		private System.Windows.Forms.Label label1;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Constructor
		/// </summary>
		public MainForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if ( components != null )
					components.Dispose();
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
			this.lc = new LineChart();
			this.label1 = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.lc)).BeginInit();
			this.SuspendLayout();
			// 
			// lc
			// 
			this.lc.BackColor = System.Drawing.Color.Black;
			this.lc.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.lc.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lc.AxisPen = new MindFusion.Drawing.Pen("0/#FFFFFFFF/1/0/0//0/0/10/");
			this.lc.BackgroundBrush = new MindFusion.Drawing.LinearGradientBrush("329.9314;#FF000000;#FFA9A9A9;0;0;0;0;");
			this.lc.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FF0CB00C,s:#FFFF4040,s:#FFFFFF40");
			this.lc.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
			this.lc.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/0/0/0//0/0/10/,n:0/#FFFF4040/0/0/0//0/0/10/");
			this.lc.GridType = MindFusion.Charting.GridType.Crossed;
			this.lc.LabelAlignment = System.Drawing.StringAlignment.Far;
			this.lc.LabelBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.lc.LegendAlignment = MindFusion.Charting.Alignment.Center;
			this.lc.LegendBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.lc.LegendColumns = 3;
			this.lc.LegendLabels = new MindFusion.Charting.StringCollection("\"Min. temperature\", \"Avg. temperature\", \"Avg. rainfall\" ");
			this.lc.LegendOffset = 15F;
			this.lc.LegendPen = new MindFusion.Drawing.Pen("0/#FFF5F5DC/1/0/0//0/0/10/");
			this.lc.LegendPosition = MindFusion.Charting.Position.Top;
			this.lc.LegendWidth = 450F;
			this.lc.Location = new System.Drawing.Point(0, 0);
			this.lc.Name = "lc";
			this.lc.Offset = 30F;
			this.lc.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
			this.lc.ResizeType = ResizeType.Stretch;
			this.lc.ShapeBrushes = new MindFusion.Drawing.BrushCollection("s:#FFB4FAB4,s:#FFFFDDDD");
			this.lc.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/0/0/0//0/0/10/,n:0/#FFFF4040/0/0/0//0/0/10/");
			this.lc.Shapes = new MindFusion.Charting.ShapeCollection("Square,Square");
            this.lc.ShapeSizes = new MindFusion.Charting.DoubleCollection("8,8");
			this.lc.Size = new System.Drawing.Size(704, 408);
			this.lc.SubTitleOffset = 5F;
			this.lc.TabIndex = 0;
			this.lc.TitleBrush = new MindFusion.Drawing.SolidBrush("#FFF08080");
			this.lc.TitleOffset = 5F;
			this.lc.TitleText = "CLIMATE SUMMARY";
			this.lc.XAxisSettings.AxisLength = 400F;
			this.lc.XAxisSettings.LabelBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.lc.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText;
			this.lc.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.lc.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lc.XData = new MindFusion.Charting.SeriesCollection("0,1,2,3,4,5,6,7,8,9,10,11");
			this.lc.XLabels = new MindFusion.Charting.LabelsCollection("Jan, Feb, Mar, Apr, May, Jun, Jul, Aug, Sep, Oct, Nov, Dec");
			this.lc.Y2AxisSettings.LabelBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.lc.Y2AxisSettings.LabelSuffix = " mm";
			this.lc.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lc.Y2AxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.General;
			this.lc.Y2AxisSettings.TitleLabel = "Rainfall";
			this.lc.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.lc.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lc.Y2AxisSettings.TitleLabelOffset = 10F;
			this.lc.Y2AxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.BottomToTop;
			this.lc.Y2ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FFFFFF40");
			this.lc.Y2ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FFFFFF40/0/0/0//0/0/10/");
			this.lc.Y2Data = new MindFusion.Charting.SeriesCollection("65,77,92,105,90,65,77,96,102,72,89,101");
			this.lc.Y2ShapeBrushes = new MindFusion.Drawing.BrushCollection("s:#FFFFFFC6");
			this.lc.Y2ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FFFFFF40/0/0/0//0/0/10/");
			this.lc.Y2Shapes = new MindFusion.Charting.ShapeCollection("Square");
            this.lc.Y2ShapeSizes = new MindFusion.Charting.DoubleCollection("8");
			this.lc.YAxisSettings.AxisDelta = 5;
			this.lc.YAxisSettings.LabelBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.lc.YAxisSettings.LabelSuffix = "°";
			this.lc.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.lc.YAxisSettings.MaxValue = 40;
			this.lc.YAxisSettings.MinValue = -5;
			this.lc.YAxisSettings.TitleLabel = "Temperature";
			this.lc.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
			this.lc.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.lc.YAxisSettings.TitleLabelOffset = 10F;
			this.lc.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.BottomToTop;
			this.lc.YData = new MindFusion.Charting.SeriesCollection("-5,-1,3,7,16,26,32,30,23,14,7,1;2,4,6,12,20,29,37,33,26,17,9,3");
			// 
			// label1
			// 
			this.label1.Anchor = ((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right);
			this.label1.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(64)), ((System.Byte)(64)), ((System.Byte)(64)));
			this.label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.label1.ForeColor = System.Drawing.Color.White;
			this.label1.Location = new System.Drawing.Point(0, 408);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(704, 48);
			this.label1.TabIndex = 1;
			this.label1.Text = resources.GetString("label1.Text");
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(704, 459);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.lc);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "MainForm";
			this.Text = "Climate Summary";
			this.Load += new System.EventHandler(this.MainForm_Load);
			((System.ComponentModel.ISupportInitialize)(this.lc)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// Application.Run blocks until this form closes.
			Application.Run(new MainForm());
		}

		/// <summary>
		/// Load event handler for MainForm
		/// </summary>
		private void MainForm_Load(object sender, System.EventArgs e)
		{
		
		}
	}
}
