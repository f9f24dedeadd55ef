/*
 * A window with two pie charts side by side above a bar chart. Its charts start with values set at
 * design time. The constructor replaces them with values taken in turn from one DataProvider: five
 * for the first pie, three for the second and two for the bars. It also swaps in new brush
 * palettes, assigns legend labels, and calls UpdateChart on each chart. InitializeComponent must
 * run first, because it creates the controls the constructor configures.
 */
using System;
using System.Collections;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using MindFusion.Drawing;
using MindFusion.Charting;
using MindFusion.Charting.Collections;
using MindFusion.Charting.WinForms;

namespace MindFusion.Charting.WinForms.Samples.CS.Demo {
	/// <summary>
	/// Summary description for SharesForm.
	/// </summary>
	public class SharesForm : System.Windows.Forms.Form{

        private System.ComponentModel.Container components;
      
        private System.Windows.Forms.Panel _panel1;
        private System.Windows.Forms.Splitter _splitter1;
        private MindFusion.Charting.WinForms.PieChart _pieChart1;
        private System.Windows.Forms.Splitter _splitter2;
        private MindFusion.Charting.WinForms.PieChart _pieChart2;
        private MindFusion.Charting.WinForms.BarChart _barChart;
        private System.Windows.Forms.Panel _panel2;

		public SharesForm(){
			InitializeComponent();
						
			ArrayList pie1Data = new ArrayList();
			ArrayList pie2Data = new ArrayList();
			string[] data1 = {"J.P. Silvan", "OOO Ltd.", "Shub Htarugin", "Peter Pan", "Public"};
			string[] data2 = {"Gogo Bit", "Andersons Co.", "Public"};

			// The same provider feeds all three charts in the order of the Get calls below, so
			// moving those calls changes which numbers each chart receives.
			DataProvider dataProvider = new DataProvider(1, 200);

			// Five values, one for each of the five names in data1; the second loop takes three,
			// one for each name in data2.
			for(int n = 0; n < 5; n ++){
				pie1Data.Add(dataProvider.Get());
			}
			for(int n = 0; n < 3; n ++){
				pie2Data.Add(dataProvider.Get());
			}

			// preapre PiceCharts
			this._pieChart1.ChartBrushes.Clear();
			this._pieChart2.ChartBrushes.Clear();

			// 125 of a possible 255 makes every fill roughly half transparent.
			int alpha = 125;
			this._pieChart1.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(alpha, Color.Blue)));
			this._pieChart1.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(alpha, Color.DarkGreen)));
			this._pieChart1.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(alpha, Color.HotPink)));
			this._pieChart1.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(alpha, Color.BurlyWood)));
			this._pieChart1.ChartBrushes.Add(
				new HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, 
				Color.FromArgb(alpha, Color.Goldenrod)));

			this._pieChart1.LabelBrush = new MindFusion.Drawing.SolidBrush(Color.Yellow);
			this._pieChart1.LegendBrush = new MindFusion.Drawing.SolidBrush(Color.LightGray);

			this._pieChart2.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(alpha, Color.Aqua)));
			this._pieChart2.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(alpha, Color.Brown)));
			this._pieChart2.ChartBrushes.Add(
				new HatchBrush(System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal, 
				Color.Black, Color.FromArgb(alpha, Color.DarkSeaGreen)));

			this._pieChart2.LabelBrush = new MindFusion.Drawing.SolidBrush(Color.Yellow);
			this._pieChart2.LegendBrush = new MindFusion.Drawing.SolidBrush(Color.LightGray);

			// Data and LegendLabels are both assigned before UpdateChart is called on each pie.
			this._pieChart1.Data = pie1Data;
			this._pieChart1.LegendLabels = data1;
			this._pieChart1.UpdateChart();
			this._pieChart2.Data = pie2Data;
			this._pieChart2.LegendLabels = data2;
			this._pieChart2.UpdateChart();

			// prepare BarChart

			this._barChart.ChartBrushes.Clear();

			// Both brushes start out black at angle 0. Assigning InterpolationColors later
			// supplies their real colours, and the clone gives br2 the same settings as br1.
			LinearGradientBrush br1 = new LinearGradientBrush(Color.Black, Color.Black, 0);
			LinearGradientBrush br2 = (LinearGradientBrush)br1.Clone();
			System.Drawing.Drawing2D.ColorBlend cb1 = new System.Drawing.Drawing2D.ColorBlend(3);
			cb1.Colors[0] = Color.Blue;
			cb1.Colors[1] = Color.DarkBlue;
			cb1.Colors[2] = Color.Blue;

			System.Drawing.Drawing2D.ColorBlend cb2 = new System.Drawing.Drawing2D.ColorBlend(3);
			cb2.Colors[0] = Color.Red;
			cb2.Colors[1] = Color.DarkRed;
			cb2.Colors[2] = Color.Red;

			// With stops at 0, 0.5 and 1, each bar runs light, dark at its middle, then light
			// again; for example Blue, DarkBlue, Blue.
			cb1.Positions[0] = 0.0f;
			cb1.Positions[1] = 0.5f;
			cb1.Positions[2] = 1.0f;

			cb2.Positions[0] = 0.0f;
			cb2.Positions[1] = 0.5f;
			cb2.Positions[2] = 1.0f;

			br1.InterpolationColors = cb1;
			br2.InterpolationColors = cb2;

			this._barChart.ChartBrushes.Add(br1);
			this._barChart.ChartBrushes.Add(br2);
	
			ArrayList barData1 = new ArrayList();
			
			// Two values, one per legend label added below.
			barData1.Add(dataProvider.Get());
			barData1.Add(dataProvider.Get());

			this._barChart.LegendLabels.Add("A1 Corporation");
			this._barChart.LegendLabels.Add("B2 Holding");

			this._barChart.Data = barData1;
			this._barChart.UpdateChart();
		}

		private void Step(){
		}

        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                // components is only disposed when it has been created.
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        /// <summary>
        /// Builds the layout: a top panel holding the two pies and a splitter, a horizontal
        /// splitter, and a bottom panel holding the bar chart. The fill-docked panel is added to
        /// Controls first, so it docks last and takes the space the top-docked controls leave.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SharesForm));
            _panel1 = new System.Windows.Forms.Panel();
            _pieChart2 = new PieChart();
            _splitter2 = new System.Windows.Forms.Splitter();
            _pieChart1 = new PieChart();
            _splitter1 = new System.Windows.Forms.Splitter();
            _panel2 = new System.Windows.Forms.Panel();
            _barChart = new BarChart();
            _panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(_pieChart2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(_pieChart1)).BeginInit();
            _panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(_barChart)).BeginInit();
            SuspendLayout();
            // 
            // _panel1
            // 
            _panel1.Controls.Add(_pieChart2);
            _panel1.Controls.Add(_splitter2);
            _panel1.Controls.Add(_pieChart1);
            _panel1.Dock = System.Windows.Forms.DockStyle.Top;
            _panel1.Location = new System.Drawing.Point(0, 0);
            _panel1.Name = "_panel1";
            _panel1.Size = new System.Drawing.Size(544, 184);
            _panel1.TabIndex = 3;
            // 
            // _pieChart2
            // 
            _pieChart2.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
            _pieChart2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("_pieChart2.BackgroundImage")));
            _pieChart2.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FF0CB00C," + "s:#FFFF4040,s:#FFFFFF40,s:#FF1111FF,s:#FF9ACD32");
            _pieChart2.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
            _pieChart2.Data = new MindFusion.Charting.DoubleCollection("25,69,9");
            _pieChart2.Dock = System.Windows.Forms.DockStyle.Fill;
            _pieChart2.InnerLabels = new MindFusion.Charting.StringCollection("");
            _pieChart2.LabelFont = new System.Drawing.Font("Tahoma", 24F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
            _pieChart2.LegendFont = new System.Drawing.Font("Tahoma", 10F);
            _pieChart2.Location = new System.Drawing.Point(251, 0);
            _pieChart2.Name = "_pieChart2";
            _pieChart2.OuterLabelFormat = MindFusion.Charting.NumberFormat.None;
            _pieChart2.OuterLabels = new MindFusion.Charting.StringCollection("Set 1,Set 2,Set 3,Set 4,Set 5");
            _pieChart2.OuterLabelType = MindFusion.Charting.LabelType.CustomText;
            _pieChart2.PieType = MindFusion.Charting.PieType.Pie2D;
            _pieChart2.Size = new System.Drawing.Size(293, 184);
            _pieChart2.SubTitleOffset = 5F;
            _pieChart2.TabIndex = 2;
            _pieChart2.TitleFont = new System.Drawing.Font("Tahoma", 26F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, ((System.Byte)(204)));
            _pieChart2.TitleOffset = 5F;
            _pieChart2.TitleText = "B2 Holding distribution";
            // 
            // _splitter2
            // 
            _splitter2.Location = new System.Drawing.Point(248, 0);
            _splitter2.Name = "_splitter2";
            _splitter2.Size = new System.Drawing.Size(3, 184);
            _splitter2.TabIndex = 1;
            _splitter2.TabStop = false;
            // 
            // _pieChart1
            // 
            _pieChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
            _pieChart1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("_pieChart1.BackgroundImage")));
            _pieChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FF0CB00C," + "s:#FFFF4040,s:#FFFFFF40,s:#FF1111FF,s:#FF9ACD32");
            _pieChart1.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
            _pieChart1.Data = new MindFusion.Charting.DoubleCollection("100,60,90.5,73.33,12.8");
            _pieChart1.Dock = System.Windows.Forms.DockStyle.Left;
            _pieChart1.InnerLabels = new MindFusion.Charting.StringCollection("");
            _pieChart1.LabelFont = new System.Drawing.Font("Tahoma", 24F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
            _pieChart1.LegendFont = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
            _pieChart1.Location = new System.Drawing.Point(0, 0);
            _pieChart1.Name = "_pieChart1";
            _pieChart1.OuterLabelFormat = MindFusion.Charting.NumberFormat.None;
            _pieChart1.OuterLabels = new MindFusion.Charting.StringCollection("Set 1,Set 2,Set 3,Set 4,Set 5");
            _pieChart1.OuterLabelType = MindFusion.Charting.LabelType.CustomText;
            _pieChart1.PieceOutIndex = 0;
            _pieChart1.PieType = MindFusion.Charting.PieType.Doughnut2D;
            _pieChart1.Size = new System.Drawing.Size(248, 184);
            _pieChart1.SubTitleOffset = 5F;
            _pieChart1.TabIndex = 0;
            _pieChart1.TitleFont = new System.Drawing.Font("Tahoma", 26F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World);
            _pieChart1.TitleOffset = 5F;
            _pieChart1.TitleText = "A1 Corporation distribution";
            // 
            // _splitter1
            // 
            _splitter1.Dock = System.Windows.Forms.DockStyle.Top;
            _splitter1.Location = new System.Drawing.Point(0, 184);
            _splitter1.Name = "_splitter1";
            _splitter1.Size = new System.Drawing.Size(544, 3);
            _splitter1.TabIndex = 4;
            _splitter1.TabStop = false;
            // 
            // _panel2
            // 
            _panel2.Controls.Add(_barChart);
            _panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            _panel2.Location = new System.Drawing.Point(0, 187);
            _panel2.Name = "_panel2";
            _panel2.Size = new System.Drawing.Size(544, 348);
            _panel2.TabIndex = 5;
            // 
            // _barChart
            // 
            _barChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
            _barChart.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("_barChart.BackgroundImage")));
            _barChart.BarType = MindFusion.Charting.BarType.Groups2D;
            _barChart.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#FF0CB00C," + "s:#FFFF4040,s:#FFFFFF40,s:#FF1111FF," + "s:#FF0CB00C,s:#FFFF4040,s:#FFFFFF40,s:#FF1111FF");
            _barChart.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
            _barChart.Data = new MindFusion.Charting.SeriesCollection("100,60,90.5,73.33");
            _barChart.Depth3D = 20F;
            _barChart.DistBtwBars = 10F;
            _barChart.Dock = System.Windows.Forms.DockStyle.Fill;
            _barChart.InnerLabelType = MindFusion.Charting.LabelType.Data;
            _barChart.LabelFont = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
            _barChart.LegendFont = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
            _barChart.Location = new System.Drawing.Point(0, 0);
            _barChart.Name = "_barChart";
            _barChart.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
            _barChart.ResizeType = ResizeType.Stretch;
            _barChart.Size = new System.Drawing.Size(544, 348);
            _barChart.SubTitleFont = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
            _barChart.SubTitleOffset = 5F;
            _barChart.TabIndex = 0;
            _barChart.TitleFont = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World, ((System.Byte)(204)));
            _barChart.TitleOffset = 5F;
            _barChart.TitleText = "Share price";
            _barChart.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.ChartData;
            _barChart.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
            _barChart.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
            _barChart.XLabels = new MindFusion.Charting.LabelsCollection("March,April,May,June");
            _barChart.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
            _barChart.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
            _barChart.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
            _barChart.YAxisSettings.DivMarkerLength = 6F;
            _barChart.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
            _barChart.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
            _barChart.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
            // 
            // SharesForm
            // 
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            ClientSize = new System.Drawing.Size(544, 535);
            Controls.Add(_panel2);
            Controls.Add(_splitter1);
            Controls.Add(_panel1);
            Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
            Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            Name = "SharesForm";
            Text = "Shares distribution";
            WindowState = System.Windows.Forms.FormWindowState.Maximized;
            _panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(_pieChart2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(_pieChart1)).EndInit();
            _panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(_barChart)).EndInit();
            ResumeLayout(false);
        }
    }
}
