/*
 * Runs a window holding one docked 3D pie chart of six slices, with percent labels inside and
 * named labels outside; InitializeComponent sets the chart's properties before Main shows the
 * form.
 */
namespace MindFusion.Charting.WinForms.Samples.CS.WeeklyTime
{
	public class MainForm : System.Windows.Forms.Form
	{
		private PieChart pieChart2;

		public MainForm()
		{
			InitializeComponent();
		}

		private System.ComponentModel.Container components = null; //E required designer variable. 

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Managed components are released only on explicit disposal, not during finalization.
			if ( disposing )
			{
				if ( components != null )
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

        private void InitializeComponent() //E required method for Designer support 
            //E do not modify the contents of this method with the code editor. 
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.pieChart2 = new MindFusion.Charting.WinForms.PieChart();
            ((System.ComponentModel.ISupportInitialize)(this.pieChart2)).BeginInit();
            this.SuspendLayout();
            // 
            // pieChart2
            // 
            this.pieChart2.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
            this.pieChart2.BackgroundBrush = new MindFusion.Drawing.PathGradientBrush("#FFFFFFFF;#FFF0F8FF;0;0;0;0;");
            this.pieChart2.ChartBrushes = new MindFusion.Drawing.BrushCollection("p:#FFFFFFFF;#FF987EE4;0;0;0;0;,p:#FFFFFFFF;#FFFF7DBE;0;0;0;0;,p:#FFFFFFFF;#FFFFFF0" +
                    "0;0;0;0;0;,p:#FFFFFFFF;#FFF5A0EF;0;0;0;0;,p:#FFFFFFFF;#FFB1D88B;0;0;0;0;,p:#FFFFF" +
                    "FFF;#FFFFB062;0;0;0;0;");
            this.pieChart2.ChartMargins = new MindFusion.Charting.Margins("10,10,10,10");
            this.pieChart2.Data = new MindFusion.Charting.DoubleCollection("10,5,17,50,15,15");
            this.pieChart2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pieChart2.InnerLabelPosition = 70;
            this.pieChart2.InnerLabels = new MindFusion.Charting.StringCollection("");
            this.pieChart2.InnerLabelType = MindFusion.Charting.LabelType.Percents;
            this.pieChart2.LabelBrush = new MindFusion.Drawing.SolidBrush("#FFA1A1A1");
            this.pieChart2.LabelFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.pieChart2.Location = new System.Drawing.Point(0, 0);
            this.pieChart2.Name = "pieChart2";
            this.pieChart2.OuterLabelBackground = new MindFusion.Drawing.SolidBrush("#FFFFFFE0");
            this.pieChart2.OuterLabelBorder = MindFusion.Charting.Border.Rectangle;
            this.pieChart2.OuterLabelOutline = new MindFusion.Drawing.Pen("0/#FFA1A1A1/0/0/0//0/0/10/");
            this.pieChart2.OuterLabels = new MindFusion.Charting.StringCollection("Development,Management,Marketing, Instruction, Provision, Consultation");
            this.pieChart2.OutlinePen = new MindFusion.Drawing.Pen("0/#FFA1A1A1/0/0/0//0/0/10/");
            this.pieChart2.Pie3DTension = 40;
            this.pieChart2.Pie3DThickness = 40F;
            this.pieChart2.PieceOutIndex = 5;
            this.pieChart2.PieType = MindFusion.Charting.PieType.Pie3D;
            this.pieChart2.PointerLength = 30F;
            this.pieChart2.Size = new System.Drawing.Size(472, 365);
            this.pieChart2.SubTitleBrush = new MindFusion.Drawing.SolidBrush("#FFA1A1A1");
            this.pieChart2.SubTitleFont = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.pieChart2.SubTitleText = "Allocations for an Administrator";
            this.pieChart2.TabIndex = 0;
            this.pieChart2.TitleBrush = new MindFusion.Drawing.SolidBrush("#FFA1A1A1");
            this.pieChart2.TitleFont = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.pieChart2.TitleText = "Approximate Weekly Time";
            // 
            // MainForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(472, 365);
            this.Controls.Add(this.pieChart2);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "MainForm";
            this.Text = "WeeklyTime";
            ((System.ComponentModel.ISupportInitialize)(this.pieChart2)).EndInit();
            this.ResumeLayout(false);

        }

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[System.STAThread]
		static void Main() 
		{
			System.Windows.Forms.Application.Run(new MainForm());
		}
	}
}
