/*
 * A window for browsing drives and folders that charts the files in the chosen folder. Picking a
 * drive in the left-hand list sets the folder list's path. Each folder change calls updateCharts,
 * which reads the folder's files and plots each one's size in whole kilobytes as a horizontal bar.
 * It also counts files per extension to build the pie chart's slices and legend. The sample chart
 * data set in InitializeComponent is replaced on each folder change.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Collections.Specialized;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using MindFusion.Charting;
using MindFusion.Charting.WinForms;
using System.Drawing.Text;
using System.IO;

namespace MindFusion.Charting.WinForms.Samples.CS.DirStats
{
	/// <include file='include/doc.xml' path='doc/class[@name="MainForm"]/*'/>
	public class MainForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Panel pnlNavigator;
		private System.Windows.Forms.Panel pnlStatistics;
		private System.Windows.Forms.Splitter splPanels;
		private Microsoft.VisualBasic.Compatibility.VB6.DriveListBox drlbDrives;
		private Microsoft.VisualBasic.Compatibility.VB6.DirListBox dilbFolders;
		private MindFusion.Charting.WinForms.BarChart barChart;

		private System.Windows.Forms.Splitter splStats;
		private MindFusion.Charting.WinForms.PieChart pieChart;
		private System.ComponentModel.Container components = null;

		/// <include file='include/doc.xml' path='doc/method[@name="MainForm()"]/*'/>
		public MainForm()
		{
			InitializeComponent();
		}

		/// <include file='include/doc.xml' path='doc/method[@name="Dispose(bool)"]/*'/>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
			this.pnlNavigator = new System.Windows.Forms.Panel();
			this.dilbFolders = new Microsoft.VisualBasic.Compatibility.VB6.DirListBox();
			this.drlbDrives = new Microsoft.VisualBasic.Compatibility.VB6.DriveListBox();
			this.pnlStatistics = new System.Windows.Forms.Panel();
			this.pieChart = new MindFusion.Charting.WinForms.PieChart();
			this.splStats = new System.Windows.Forms.Splitter();
			this.barChart = new MindFusion.Charting.WinForms.BarChart();
			this.splPanels = new System.Windows.Forms.Splitter();
			this.pnlNavigator.SuspendLayout();
			this.pnlStatistics.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pieChart)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.barChart)).BeginInit();
			this.SuspendLayout();
			// 
			// pnlNavigator
			// 
			this.pnlNavigator.Controls.Add(this.dilbFolders);
			this.pnlNavigator.Controls.Add(this.drlbDrives);
			this.pnlNavigator.Dock = System.Windows.Forms.DockStyle.Left;
			this.pnlNavigator.Location = new System.Drawing.Point(0, 0);
			this.pnlNavigator.Name = "pnlNavigator";
			this.pnlNavigator.Size = new System.Drawing.Size(224, 565);
			this.pnlNavigator.TabIndex = 3;
			// 
			// dilbFolders
			// 
			this.dilbFolders.Dock = System.Windows.Forms.DockStyle.Fill;
			this.dilbFolders.FormattingEnabled = true;
			this.dilbFolders.IntegralHeight = false;
			this.dilbFolders.Location = new System.Drawing.Point(0, 21);
			this.dilbFolders.Name = "dilbFolders";
			this.dilbFolders.Size = new System.Drawing.Size(224, 544);
			this.dilbFolders.TabIndex = 1;
			this.dilbFolders.Change += new System.EventHandler(this.dilbFolders_Change);
			// 
			// drlbDrives
			// 
			this.drlbDrives.Dock = System.Windows.Forms.DockStyle.Top;
			this.drlbDrives.FormattingEnabled = true;
			this.drlbDrives.Location = new System.Drawing.Point(0, 0);
			this.drlbDrives.Name = "drlbDrives";
			this.drlbDrives.Size = new System.Drawing.Size(224, 21);
			this.drlbDrives.TabIndex = 0;
			this.drlbDrives.SelectionChangeCommitted += new System.EventHandler(this.drlbDrives_SelectionChangeCommitted);
			// 
			// pnlStatistics
			// 
			this.pnlStatistics.Controls.Add(this.pieChart);
			this.pnlStatistics.Controls.Add(this.splStats);
			this.pnlStatistics.Controls.Add(this.barChart);
			this.pnlStatistics.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlStatistics.Location = new System.Drawing.Point(224, 0);
			this.pnlStatistics.Name = "pnlStatistics";
			this.pnlStatistics.Size = new System.Drawing.Size(486, 565);
			this.pnlStatistics.TabIndex = 5;
			// 
			// pieChart
			// 
			this.pieChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.pieChart.BackColor = System.Drawing.Color.PaleGoldenrod;
			this.pieChart.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFEEE8AA");
			this.pieChart.ChartBrushes = new MindFusion.Drawing.BrushCollection("l:0;#FF00FFFF;#FFF0FFFF;0;0;0;0;,l:0;#FFFF0000;#FFB22222;0;0;0;0;,l:0;#FF008000;#FFF0FFF0;0;0;0;0;,l:0;#FFF4A460;#FF5F9EA0;0;0;0;0;,l:0;#FF20B2AA;#FFFF69B4;0;0;0;0;");
			this.pieChart.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
			this.pieChart.Data = new MindFusion.Charting.DoubleCollection("100,60,90.5,73.33,12.8");
			this.pieChart.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pieChart.InnerLabelPosition = 65;
			this.pieChart.InnerLabels = new MindFusion.Charting.StringCollection("");
			this.pieChart.InnerLabelType = MindFusion.Charting.LabelType.Percents;
			this.pieChart.LabelFont = new System.Drawing.Font("Times New Roman", 9F);
			this.pieChart.LegendLabels = new MindFusion.Charting.StringCollection("1 .exe file,3 .pdb file,3 .dll  file,2 .xml file");
			this.pieChart.Location = new System.Drawing.Point(0, 368);
			this.pieChart.Name = "pieChart";
			this.pieChart.OuterLabels = new MindFusion.Charting.StringCollection("Set1,Set2,Set3,Set4,Set5");
			this.pieChart.Size = new System.Drawing.Size(486, 197);
			this.pieChart.SubTitleOffset = 5F;
			this.pieChart.TabIndex = 2;
			this.pieChart.TitleFont = new System.Drawing.Font("Times New Roman", 16F, System.Drawing.FontStyle.Underline);
			this.pieChart.TitleOffset = 5F;
			this.pieChart.TitleText = "File type statistics";
			// 
			// splStats
			// 
			this.splStats.Dock = System.Windows.Forms.DockStyle.Top;
			this.splStats.Location = new System.Drawing.Point(0, 360);
			this.splStats.Name = "splStats";
			this.splStats.Size = new System.Drawing.Size(486, 8);
			this.splStats.TabIndex = 1;
			this.splStats.TabStop = false;
			// 
			// barChart
			// 
			this.barChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
			this.barChart.BackColor = System.Drawing.Color.FromArgb(((System.Byte) (213)), ((System.Byte) (255)), ((System.Byte) (241)));
			this.barChart.BackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFD5FFF1");
			this.barChart.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("barChart.BackgroundImage")));
			this.barChart.BarWidth = 12F;
			this.barChart.ChartBrushes = new MindFusion.Drawing.BrushCollection("l:90;#C800FFFF;#64F0FFFF;0;0;0;0;,l:90;#C8FF0000;#64B22222;0;0;0;0;,l:90;#C8008000;#64F0FFF0;0;0;0;0;,l:90;#C8F4A460;#645F9EA0;0;0;0;0;,l:90;#C820B2AA;#64FF69B4;0;0;0;0;");
			this.barChart.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
			this.barChart.Data = new MindFusion.Charting.SeriesCollection("100,60,90.5,73.33");
			this.barChart.Depth3D = 20F;
			this.barChart.DistBtwBars = 10F;
			this.barChart.DistBtwSeries = 0F;
			this.barChart.Dock = System.Windows.Forms.DockStyle.Top;
			this.barChart.Horizontal = true;
			this.barChart.LabelFont = new System.Drawing.Font("Times New Roman", 9F, System.Drawing.FontStyle.Bold);
			this.barChart.Location = new System.Drawing.Point(0, 0);
			this.barChart.Name = "barChart";
			this.barChart.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
			this.barChart.ResizeType = MindFusion.Charting.WinForms.ResizeType.Fit;
			this.barChart.Size = new System.Drawing.Size(486, 360);
			this.barChart.SubTitleOffset = 5F;
			this.barChart.TabIndex = 1;
			this.barChart.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
			this.barChart.TitleFont = new System.Drawing.Font("Times New Roman", 16F, System.Drawing.FontStyle.Underline);
			this.barChart.TitleOffset = 5F;
			this.barChart.TitleText = "File size statistics";
			this.barChart.XAxisSettings.AxisLength = 600F;
			this.barChart.XAxisSettings.DrawZero = true;
			this.barChart.XAxisSettings.LabelSuffix = "K";
			this.barChart.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.barChart.XAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.General;
			this.barChart.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.barChart.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.barChart.XLabels = new MindFusion.Charting.LabelsCollection("March,April,May,June;File 1;File 2;File 3");
			this.barChart.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
			this.barChart.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.barChart.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			this.barChart.YAxisSettings.DrawZero = false;
			this.barChart.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText;
			this.barChart.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
			this.barChart.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
			// 
			// splPanels
			// 
			this.splPanels.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.splPanels.Location = new System.Drawing.Point(224, 0);
			this.splPanels.Name = "splPanels";
			this.splPanels.Size = new System.Drawing.Size(8, 565);
			this.splPanels.TabIndex = 4;
			this.splPanels.TabStop = false;
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(710, 565);
			this.Controls.Add(this.splPanels);
			this.Controls.Add(this.pnlStatistics);
			this.Controls.Add(this.pnlNavigator);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "MainForm";
			this.Text = "Directory Statistics";
			this.pnlNavigator.ResumeLayout(false);
			this.pnlStatistics.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pieChart)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.barChart)).EndInit();
			this.ResumeLayout(false);

		}

		/// <include file='include/doc.xml' path='doc/method[@name="Main()"]/*'/>
		[STAThread]
		static void Main() 
		{
			Application.Run(new MainForm());
		}

		private void drlbDrives_SelectionChangeCommitted(object sender, EventArgs e)
		{
			try
			{
				// Exceptions may be thrown if the selected drive
				// is a CD-Rom and contains no CD or illegal bitmask.
				dilbFolders.Path = drlbDrives.Drive;
			}
			catch (Exception)
			{
			}
		}
		
		private void dilbFolders_Change(object sender, EventArgs e)
		{
			updateCharts();
		}

		/// <include file='include/doc.xml' path='doc/method[@name="updateCharts()"]/*'/>
		private void updateCharts()
		{
			this.Text = dilbFolders.Path;

			ArrayList labels = new ArrayList();
			ArrayList values = new ArrayList();

			ListDictionary extensions = new ListDictionary();

			DirectoryInfo di = new DirectoryInfo(dilbFolders.Path);
			FileInfo[] fi = di.GetFiles();
			// Only the first 50 files, in the order GetFiles returns them, are charted; an empty
			// folder leaves both charts with no data.
			for (int i = 0; i < Math.Min(fi.Length, 50); i++)
			{
				labels.Add(fi[i].Name);
				// Integer division truncates, so a 1500-byte file plots as 1 and any file under
				// 1024 bytes plots as 0.
				values.Add(fi[i].Length / 1024);
				
				// ListDictionary compares string keys with ordinary case-sensitive equality, so
				// ".TXT" and ".txt" are counted separately.
				if (extensions.Contains(fi[i].Extension))
				{
					extensions[fi[i].Extension] = (int)extensions[fi[i].Extension] + 1;
				}
				else
				{
					extensions[fi[i].Extension] = 1;
				}
			}

			barChart.Data = values;
			barChart.YLabels = labels;
			barChart.UpdateScrollBars();

			// Keys and Values come from the same unchanged dictionary, so each label lines up with
			// its count by position.
			pieChart.OuterLabels = new ArrayList(extensions.Keys);
			pieChart.Data = new ArrayList(extensions.Values);

			pieChart.LegendLabels.Clear();
			// For example, two ".dll" files give "2 .dll files " and one gives "1 .dll file ".
			foreach (string key in extensions.Keys)
			{
				pieChart.LegendLabels.Add(
					extensions[key] + 
					" " + key +
					((int)extensions[key] > 1 ? " files " : " file "));
			}

			// The legend list was edited in place rather than reassigned, so the pie is refreshed
			// explicitly here.
			pieChart.UpdateChart();
		}
	}
}
