/*
 * Builds a window whose only control is a docked 3D cylinder bar chart of ten yearly values
 * against ten X labels, and Main runs that window as the application.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using MindFusion.Drawing;
using MindFusion.Charting;
using MindFusion.Charting.WinForms;
	
namespace MindFusion.Charting.WinForms.Samples.CS.AverageDailyTraffic
{
	public class MainForm : System.Windows.Forms.Form
	{
		private MindFusion.Charting.WinForms.BarChart barChart1;
	
		private System.ComponentModel.Container components;

		public MainForm()
		{
			InitializeComponent();
		}
		
		protected override void Dispose( bool disposing )
		{
			// Only explicit disposal releases the designer container; the finalizer path skips it.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.barChart1 = new MindFusion.Charting.WinForms.BarChart();
            ((System.ComponentModel.ISupportInitialize)(this.barChart1)).BeginInit();
            this.SuspendLayout();
            // 
            // barChart1
            // 
            this.barChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
            this.barChart1.AxisPen = new MindFusion.Drawing.Pen("0/#FFCCCCCC/1/0/0//0/0/10/");
            this.barChart1.AxisShadowBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FFDCDCDC")));
            this.barChart1.BackColor = System.Drawing.SystemColors.Desktop;
            this.barChart1.BackgroundBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FFD8E4F8")));
            this.barChart1.BarWidth = ((float)(20F));
            this.barChart1.ChartBackgroundBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FFF5F5F5")));
            this.barChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FF87CEFA,s:#FF87CEFA,s:#FF87CEFA,s:#FF87CEFA,s:#FF87CEFA,s:#FF87CEFA,s:#FF87" +
                    "CEFA,s:#FF87CEFA,s:#FF87CEFA,s:#FFFFB6C1");
            this.barChart1.Cylinder = true;
            this.barChart1.Data = new MindFusion.Charting.SeriesCollection("13000,36000,52000,58000,62000,82000,110000,123000,143000,190000");
            this.barChart1.Depth3D = ((float)(15F));
            this.barChart1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.barChart1.GridOutlinePen = new MindFusion.Drawing.Pen("0/#FFCCCCCC/1/0/0//0/0/10/");
            this.barChart1.GridPen = new MindFusion.Drawing.Pen("0/#FFFFFFFF/1/0/0//0/0/10/");
            this.barChart1.GridType = MindFusion.Charting.GridType.Crossed;
            this.barChart1.InnerLabelAlignment = System.Drawing.StringAlignment.Near;
            this.barChart1.InnerLabelType = MindFusion.Charting.LabelType.Data;
            this.barChart1.LabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF808080")));
            this.barChart1.LabelFont = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.barChart1.LegendBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FFFFFFFF")));
            this.barChart1.LegendFont = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.barChart1.LegendPosition = MindFusion.Charting.Position.Left;
            this.barChart1.Location = new System.Drawing.Point(0, 0);
            this.barChart1.Name = "barChart1";
            this.barChart1.ResizeType = MindFusion.Charting.WinForms.ResizeType.Stretch;
            this.barChart1.Size = new System.Drawing.Size(600, 472);
            this.barChart1.TabIndex = 0;
            this.barChart1.TitleBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF778899")));
            this.barChart1.TitleFont = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.barChart1.TitleText = "Average Daily Traffic";
            this.barChart1.XAxisSettings.LabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF808080")));
            this.barChart1.XAxisSettings.LabelFont = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.barChart1.XAxisSettings.RotationAngle = ((float)(90F));
            this.barChart1.XAxisSettings.TitleLabel = "Year 2007";
            this.barChart1.XAxisSettings.TitleLabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF808080")));
            this.barChart1.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.barChart1.XLabels = new MindFusion.Charting.LabelsCollection("1997,1998,1999,2000,2001,2002,2003,2004,2005,current");
            this.barChart1.YAxisSettings.AxisDelta = 20000;
            this.barChart1.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Currency;
            this.barChart1.YAxisSettings.DrawZero = true;
            this.barChart1.YAxisSettings.LabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF808080")));
            this.barChart1.YAxisSettings.LabelFont = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.barChart1.YAxisSettings.MaxValue = 200000;
            this.barChart1.YAxisSettings.TitleLabel = "ADT";
            this.barChart1.YAxisSettings.TitleLabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FF808080")));
            this.barChart1.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.barChart1.YAxisSettings.TitleLabelOffset = 15F;
            this.barChart1.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow;
            // 
            // MainForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(600, 472);
            this.Controls.Add(this.barChart1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "MainForm";
            this.Text = "Average Daily Traffic";
            ((System.ComponentModel.ISupportInitialize)(this.barChart1)).EndInit();
            this.ResumeLayout(false);

		}		

		/// <summary>
		/// WinForms needs a single-threaded apartment on the UI thread.
		/// </summary>
		[STAThread]
		private static void Main() 
		{
			Application.Run(new MainForm());
		}
	}
}
