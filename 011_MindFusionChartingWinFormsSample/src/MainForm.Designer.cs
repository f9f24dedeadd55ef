using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace MindFusion.Charting.WinForms.Samples.CS.ProductInnovation
{
	/// <summary>
	/// Summary description for MainForm.
	/// </summary>
	public class MainForm : System.Windows.Forms.Form
	{
		private PieChart pieChart1;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components=null;

		public MainForm()
		{
			//
			// Required for Windows Form Designer support
			//
			this.InitializeComponent();
		}


		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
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
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MainForm));
            this.pieChart1 = new MindFusion.Charting.WinForms.PieChart();
            ((System.ComponentModel.ISupportInitialize)(this.pieChart1)).BeginInit();
            this.SuspendLayout();
            // 
            // pieChart1
            // 
            this.pieChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
            this.pieChart1.BackgroundBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FFF1EFE2")));
            this.pieChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("l:90;#FFD2691E;#FFF4A460;0;0;0;0;,l:90;#FFFFFFFF;#FF0000FF;0;0;0;0;,l:90;#FF804040" +
        ";#FFFFC0FF;0;0;0;0;,l:90;#FF80FF80;#FF228B22;0;0;0;0;");
            this.pieChart1.LabelPrefix = "$";
            this.pieChart1.Data = new MindFusion.Charting.DoubleCollection("20,59,41,53");
            this.pieChart1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pieChart1.InnerLabelPosition = 70;
            this.pieChart1.InnerLabels = new MindFusion.Charting.StringCollection("");
            this.pieChart1.InnerLabelType = MindFusion.Charting.LabelType.Percents;
            this.pieChart1.LabelBrush = ((MindFusion.Drawing.Brush)(new MindFusion.Drawing.SolidBrush("#FFFFFFFF")));
            this.pieChart1.LabelFont = new System.Drawing.Font("Arial", 10.8F, System.Drawing.FontStyle.Bold);
            this.pieChart1.LegendAlignment = MindFusion.Charting.Alignment.Center;
            this.pieChart1.LegendColumns = 2;
            this.pieChart1.LegendFont = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.pieChart1.LegendLabels = new MindFusion.Charting.StringCollection("Denver, Phoenix, Salt Lake City,Pittsburgh");
            this.pieChart1.LegendPosition = MindFusion.Charting.Position.Top;
            this.pieChart1.LegendWidth = 300F;
            this.pieChart1.Location = new System.Drawing.Point(0, 0);
            this.pieChart1.Name = "pieChart1";
            this.pieChart1.OuterLabels = new MindFusion.Charting.StringCollection("Set 1,Set 2,Set 3,Set 4,Set 5");
            this.pieChart1.OuterLabelType = MindFusion.Charting.LabelType.Data;
            this.pieChart1.OutlinePen = new MindFusion.Drawing.Pen("0/#FF000000/0/0/0//0/0/10/");
            this.pieChart1.PieceOutPercent = 30F;
            this.pieChart1.RadiusLength = 150F;
            this.pieChart1.Size = new System.Drawing.Size(496, 405);
            this.pieChart1.StartAngle = 100F;
            this.pieChart1.SubTitleFont = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.pieChart1.SubTitleText = "in millions, USA only";
            this.pieChart1.TabIndex = 0;
            this.pieChart1.TitleFont = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.pieChart1.TitleText = "Revenues from New Products";
            // 
            // MainForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(496, 405);
            this.Controls.Add(this.pieChart1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "MainForm";
            this.Text = "Product Innovation";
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
			Application.Run(new MainForm());
		}
	}
}
