/*
 * Shows sales data from a Jet database in four linked charts. A pie chart and a bar chart share
 * the top band above a splitter, and a line chart and a radar chart fill the rest. The constructor
 * builds the controls, loads monthly averages and per-product monthly figures through fillData,
 * and binds the averages to the pie and line charts. Clicking a pie piece fills the bar chart with
 * that month's sales per product and swaps it in, while clicking a line point fills the radar
 * chart with that product's client counts across months. Clicking the bar or radar chart swaps
 * back, and the splitter keeps both top charts the same height.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using MindFusion.Charting;
using MindFusion.Charting.WinForms;
using MindFusion.Charting.WinForms.Samples.CS.Demo.Properties;

namespace MindFusion.Charting.WinForms.Samples.CS.Demo
{
	public class ClientsForm : Form
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private Container components = null;

		/// <summary>
		/// Average sales per month from the first query, January at index 0. It is bound to the pie
		/// chart, so a piece's index is a month index.
		/// </summary>
		private double[] productTotal = new double[6];
		/// <summary>
		/// Average client counts per month, read from the same query row as productTotal and
		/// plotted on the line chart.
		/// </summary>
		private double[] clientsTotal = new double[6];
		/// <summary>
		/// One ArrayList per month, each holding a double sales value for every product row in
		/// reader order; setBarData picks one month.
		/// </summary>
		private ArrayList sales = new ArrayList(6);
		/// <summary>
		/// Same shape as sales but holding Int16 client counts; setRadarData reads one product's
		/// entry from each month's list.
		/// </summary>
		private ArrayList clients = new ArrayList(6);
		/// <summary>
		/// Filled in row order from the second query, so index n matches entry n of each month
		/// list.
		/// </summary>
		private string[] productNames = new string[6];
		private string[] months = new string[]{"January", "February", "March", "April", "May", "June"};
		private PieChart pieChart1;
		private LineChart lineChart1;
		private Splitter splitter1;
		private BarChart barChart1;
		private RadarChart radarChart1;
		public ClientsForm()
      {
			// The charts must exist before the code below assigns to them, and fillData must run
			// before their data replaces the designer's sample values.
			InitializeComponent();

			// Fill the data structures
			fillData();

			// prepare the pie chart
			pieChart1.Data = productTotal;
			pieChart1.OuterLabels = months;
			pieChart1.UpdateChart();

			// prepare the line chart
			lineChart1.YData.Clear();
			// The array is wrapped as a single series, replacing the designer's sample series.
			lineChart1.YData.Add(new ArrayList(clientsTotal));
			lineChart1.Labels.Clear();
			lineChart1.Labels.Add(new ArrayList(productNames));
			lineChart1.UpdateChart();

			// prepare the radar chart
			radarChart1.OuterAxisLabels = months;
			radarChart1.UpdateChart();

			// prepare the bar chart
			barChart1.XLabels.Clear();
			barChart1.XLabels.Add(new ArrayList(productNames));
			barChart1.UpdateChart();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ClientsForm));
			this.splitter1 = new System.Windows.Forms.Splitter();
			this.radarChart1 = new MindFusion.Charting.WinForms.RadarChart();
			this.lineChart1 = new MindFusion.Charting.WinForms.LineChart();
			this.barChart1 = new MindFusion.Charting.WinForms.BarChart();
			this.pieChart1 = new MindFusion.Charting.WinForms.PieChart();
			((System.ComponentModel.ISupportInitialize)(this.radarChart1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.barChart1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pieChart1)).BeginInit();
			this.SuspendLayout();
			// 
			// splitter1
			// 
			this.splitter1.BackColor = System.Drawing.Color.LightGray;
			this.splitter1.Cursor = System.Windows.Forms.Cursors.HSplit;
			this.splitter1.Dock = System.Windows.Forms.DockStyle.Top;
			this.splitter1.Location = new System.Drawing.Point(0, 250);
			this.splitter1.Name = "splitter1";
			this.splitter1.Size = new System.Drawing.Size(487, 3);
			this.splitter1.TabIndex = 2;
			this.splitter1.TabStop = false;
			this.splitter1.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitter1_SplitterMoved);
			// 
			// radarChart1
			// 
			this.radarChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
this.radarChart1.AltAxesPens = new MindFusion.Drawing.PenCollection("n:2/#FF808080/0/0/0//0/0/10/");
this.radarChart1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("radarChart1.BackgroundImage")));
this.radarChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("");
this.radarChart1.ChartImage = ((System.Drawing.Image)(resources.GetObject("radarChart1.ChartImage")));
this.radarChart1.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
this.radarChart1.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#96FFC0CB/3/0/0//0/0/10/");
this.radarChart1.Data = new MindFusion.Charting.SeriesCollection("90,60.5,73.33,22.18,52.8,67.12");
this.radarChart1.Dock = System.Windows.Forms.DockStyle.Fill;
this.radarChart1.InnerAxisPen = new MindFusion.Drawing.Pen("0/#FF808080/0/0/0//0/0/10/");
this.radarChart1.InnerLabelFormat = MindFusion.Charting.NumberFormat.Fixed_point_0Digits;
this.radarChart1.LabelFont = new System.Drawing.Font("Tahoma", 10F);
this.radarChart1.Location = new System.Drawing.Point(0, 250);
this.radarChart1.MaxValue = 200F;
this.radarChart1.Name = "radarChart1";
this.radarChart1.OuterAxisLabels = new MindFusion.Charting.StringCollection("Bananas,Lettuce,Tomatos,Oranges,Peppers,Lemons");
this.radarChart1.OuterAxisPen = new MindFusion.Drawing.Pen("0/#FF808080/0/0/0//0/0/10/");
this.radarChart1.OuterLabels = new MindFusion.Charting.StringCollection("");
this.radarChart1.RadarStyle = MindFusion.Charting.RadarStyle.Lines | MindFusion.Charting.RadarStyle.Points;
this.radarChart1.ShapeBrushes = new MindFusion.Drawing.BrushCollection("s:#FFD8BFD8");
this.radarChart1.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#96FFC0CB/2/0/0//0/0/10/");
this.radarChart1.Shapes = new MindFusion.Charting.ShapeCollection("Rhombus");
this.radarChart1.ShapeSizes = new MindFusion.Charting.DoubleCollection("15");
this.radarChart1.Size = new System.Drawing.Size(487, 248);
this.radarChart1.Span = 40F;
this.radarChart1.SpiderWeb = true;
this.radarChart1.SubTitleOffset = 5F;
this.radarChart1.TabIndex = 1;
this.radarChart1.TitleFont = new System.Drawing.Font("Tahoma", 14F);
this.radarChart1.TitleOffset = 5F;
this.radarChart1.Visible = false;
this.radarChart1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.radarChart1_MouseDown);
			// 
			// lineChart1
			// 
			this.lineChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
this.lineChart1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lineChart1.BackgroundImage")));
this.lineChart1.ChartImage = ((System.Drawing.Image)(resources.GetObject("lineChart1.ChartImage")));
this.lineChart1.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
this.lineChart1.ChartPens = new MindFusion.Drawing.PenCollection("n:0/#FFFFC0CB/3/0/0//0/0/10/");
this.lineChart1.Dock = System.Windows.Forms.DockStyle.Fill;
this.lineChart1.LabelAlignment = System.Drawing.StringAlignment.Far;
this.lineChart1.LabelFont = new System.Drawing.Font("Tahoma", 10F);
this.lineChart1.Labels = new MindFusion.Charting.LabelsCollection("A,B,C,D,E,F");
this.lineChart1.LabelType = MindFusion.Charting.LabelType.CustomText;
this.lineChart1.Location = new System.Drawing.Point(0, 250);
this.lineChart1.Name = "lineChart1";
this.lineChart1.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
this.lineChart1.ShapeBrushes = new MindFusion.Drawing.BrushCollection("s:#FFD8BFD8");
this.lineChart1.ShapePens = new MindFusion.Drawing.PenCollection("n:0/#FFFFC0CB/2/0/0//0/0/10/");
this.lineChart1.Shapes = new MindFusion.Charting.ShapeCollection("Rhombus");
this.lineChart1.ShapeSizes = new MindFusion.Charting.DoubleCollection("20");
this.lineChart1.Size = new System.Drawing.Size(487, 248);
this.lineChart1.SubTitleOffset = 5F;
this.lineChart1.TabIndex = 1;
this.lineChart1.TitleFont = new System.Drawing.Font("Tahoma", 14F);
this.lineChart1.TitleOffset = 5F;
this.lineChart1.TitleText = "Clients by Product";
this.lineChart1.XAxisSettings.AxisDelta = 1F;
this.lineChart1.XAxisSettings.AxisLength = 400F;
this.lineChart1.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.Empty;
this.lineChart1.XAxisSettings.MaxValue = 7F;
this.lineChart1.XAxisSettings.MinValue = 0F;
this.lineChart1.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
this.lineChart1.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
this.lineChart1.XData = new MindFusion.Charting.SeriesCollection("1,2,3,4,5,6");
this.lineChart1.XLabels = new MindFusion.Charting.LabelsCollection("2003,3004,2005,2006,2007");
this.lineChart1.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
this.lineChart1.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
this.lineChart1.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
this.lineChart1.YAxisSettings.AxisDelta = 20F;
this.lineChart1.YAxisSettings.LabelFont = new System.Drawing.Font("Lucida Sans Unicode", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
this.lineChart1.YAxisSettings.LabelOffset = 2F;
this.lineChart1.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
this.lineChart1.YAxisSettings.MaxValue = 120F;
this.lineChart1.YAxisSettings.MinValue = 0F;
this.lineChart1.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Fixed_point_0Digits;
this.lineChart1.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
this.lineChart1.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
this.lineChart1.YAxisSettings.TitleLabelOffset = 0F;
this.lineChart1.YData = new MindFusion.Charting.SeriesCollection("37,68,43,58,72,29");
this.lineChart1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lineChart1_MouseDown);
			// 
			// barChart1
			// 
			this.barChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
this.barChart1.AxisPen = new MindFusion.Drawing.Pen("0/#FF808080/0/0/0//0/0/10/");
this.barChart1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("barChart1.BackgroundImage")));
this.barChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#78FFB1FA,s:#7800FF7F,s:#78FFFF00,s:#78C0FFFF,s:#78F18181,s:#786B8E23");
this.barChart1.ChartImage = ((System.Drawing.Image)(resources.GetObject("barChart1.ChartImage")));
this.barChart1.ChartMargins = new MindFusion.Charting.Margins("5,5,5,20");
this.barChart1.Data = new MindFusion.Charting.SeriesCollection("213.34,312.67,209.11,490.21,210.45,309.33");
this.barChart1.Depth3D = 20F;
this.barChart1.Dock = System.Windows.Forms.DockStyle.Top;
this.barChart1.InnerLabelType = MindFusion.Charting.LabelType.Data;
this.barChart1.LabelFont = new System.Drawing.Font("Tahoma", 10F);
this.barChart1.Location = new System.Drawing.Point(0, 125);
this.barChart1.Name = "barChart1";
this.barChart1.Offset = 20F;
this.barChart1.PlotAreaMargins = new MindFusion.Charting.Margins("-1,-1,-1,-1");
this.barChart1.Size = new System.Drawing.Size(487, 125);
this.barChart1.SubTitleOffset = 5F;
this.barChart1.TabIndex = 0;
this.barChart1.TitleFont = new System.Drawing.Font("Tahoma", 14F);
this.barChart1.TitleOffset = 5F;
this.barChart1.Visible = false;
this.barChart1.XAxisSettings.LabelFont = new System.Drawing.Font("Tahoma", 10F);
this.barChart1.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText;
this.barChart1.XAxisSettings.RotationAngle = 30F;
this.barChart1.XAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
this.barChart1.XAxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
this.barChart1.XLabels = new MindFusion.Charting.LabelsCollection("Bananas,Lettuce,Tomatos,Oranges,Peppers,Lemons");
this.barChart1.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
this.barChart1.Y2AxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
this.barChart1.Y2AxisSettings.TitleLabelFont = new System.Drawing.Font("Times New Roman", 12F);
this.barChart1.YAxisSettings.AxisDelta = 50F;
this.barChart1.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale;
this.barChart1.YAxisSettings.MaxValue = 500F;
this.barChart1.YAxisSettings.MinValue = 0F;
this.barChart1.YAxisSettings.TitleLabel = "In Mln USD";
this.barChart1.YAxisSettings.TitleLabelBrush = new MindFusion.Drawing.SolidBrush("#FF000000");
this.barChart1.YAxisSettings.TitleLabelFont = new System.Drawing.Font("Tahoma", 12F);
this.barChart1.YAxisSettings.TitleLabelOffset = 15F;
this.barChart1.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow;
this.barChart1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.barChart1_MouseDown);
			// 
			// pieChart1
			// 
			this.pieChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart;
this.pieChart1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pieChart1.BackgroundImage")));
this.pieChart1.ChartBrushes = new MindFusion.Drawing.BrushCollection("s:#78FFB1FA,s:#7800FF7F,s:#78FFFF00,s:#78C0FFFF,s:#78F18181,s:#786B8E23");
this.pieChart1.ChartImage = ((System.Drawing.Image)(resources.GetObject("pieChart1.ChartImage")));
this.pieChart1.ChartMargins = new MindFusion.Charting.Margins("5,5,5,5");
this.pieChart1.Data = new MindFusion.Charting.DoubleCollection("100,60,90.5,73.33,12.8,20.6");
this.pieChart1.Dock = System.Windows.Forms.DockStyle.Top;
this.pieChart1.LabelFont = new System.Drawing.Font("Tahoma", 10F);
this.pieChart1.Location = new System.Drawing.Point(0, 0);
this.pieChart1.Name = "pieChart1";
this.pieChart1.OuterLabels = new MindFusion.Charting.StringCollection("Product A,Product B,Product C,Product D,Product E,Product F");
this.pieChart1.OutlinePen = new MindFusion.Drawing.Pen("0/#FF808080/0/0/0//0/0/10/");
this.pieChart1.PieceOutIndex = 4;
this.pieChart1.PieType = MindFusion.Charting.PieType.Pie2D;
this.pieChart1.Size = new System.Drawing.Size(487, 125);
this.pieChart1.SubTitleOffset = 5F;
this.pieChart1.TabIndex = 0;
this.pieChart1.TitleFont = new System.Drawing.Font("Tahoma", 14F);
this.pieChart1.TitleOffset = 5F;
this.pieChart1.TitleText = "Sales by Product";
this.pieChart1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pieChart1_MouseDown);
			// 
			// ClientsForm
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.ClientSize = new System.Drawing.Size(487, 498);
			this.Controls.Add(this.splitter1);
			this.Controls.Add(this.radarChart1);
			this.Controls.Add(this.lineChart1);
			this.Controls.Add(this.barChart1);
			this.Controls.Add(this.pieChart1);
			this.Name = "ClientsForm";
			this.Text = "ClientsForm";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			((System.ComponentModel.ISupportInitialize)(this.radarChart1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.lineChart1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.barChart1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pieChart1)).EndInit();
			this.ResumeLayout(false);
		}

		private void fillData()
		{
			// This is suitable only for demonstration code
			// NEVER use an absolute path in a real application!
			string strDir = Path.GetDirectoryName(Application.ExecutablePath);
			// The trailing semicolon ends the Data Source entry, because the next key is appended
			// directly after it.
			strDir += "\\\\Sales.mdb;";

			string connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Password=\"\";User ID=Admin;Data Source=";
			connectionString += strDir;
			connectionString += "Mode=Share Deny None;Extended Properties=\"\";Jet OLEDB:System database=\"\";";
			connectionString += "Jet OLEDB:Registry Path=\"\";Jet OLEDB:Database Password=\"\";";
			connectionString += "Jet OLEDB:Engine Type=5;Jet OLEDB:Database Locking Mode=1;";
			connectionString += "Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;";
			connectionString += "Jet OLEDB:New Database Password=\"\";Jet OLEDB:Create System Database=False;";
			connectionString += "Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;";
			connectionString += "Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False";
			string strSQL = "SELECT DISTINCTROW Avg([Clients].[Sales012007]) AS [Avg Of Sales012007], Avg([Clients].[Clients012007]) AS [Avg Of Clients012007], Avg([Clients].[Sales022007]) AS [Avg Of Sales022007], Avg([Clients].[Clients022007]) AS [Avg Of Clients022007], Avg([Clients].[Sales032007]) AS [Avg Of Sales032007], Avg([Clients].[Clients032007]) AS [Avg Of Clients032007], Avg([Clients].[Sales042007]) AS [Avg Of Sales042007], Avg([Clients].[Clients042007]) AS [Avg Of Clients042007], Avg([Clients].[Sales052007]) AS [Avg Of Sales052007], Avg([Clients].[Clients052007]) AS [Avg Of Clients052007], Avg([Clients].[Sales062007]) AS [Avg Of Sales062007], Avg([Clients].[Clients062007]) AS [Avg Of Clients062007]FROM Clients;";

			OleDbConnection conn = new OleDbConnection(connectionString);
			OleDbCommand command = new OleDbCommand(strSQL, conn);
			conn.Open();
			OleDbDataReader rdr = command.ExecuteReader();

			int count = 0;
			// The aggregate query has no GROUP BY, so it yields one row. Its twelve columns
			// alternate sales and clients averages by month, so i = 0, 2, …, 10 fills months 0 to
			// 5; for example, columns 4 and 5 go to March at index 2.
			while(rdr.Read())
			{
				for(int i=0; i < 12; i = i + 2)
				{
					productTotal[count] = rdr.GetDouble(i);
					clientsTotal[count++] = rdr.GetDouble(i+1);
				}
			}
			rdr.Close();

			strSQL = "SELECT Clients.Product, Clients.Sales012007, Clients.Clients012007, Clients.Sales022007, Clients.Clients022007, Clients.Sales032007, Clients.Clients032007, Clients.Sales042007, Clients.Clients042007, Clients.Sales052007, Clients.Clients052007, Clients.Sales062007, Clients.Clients062007 FROM Clients;";
			// The command is reused on the same open connection after the first reader was closed.
			command.CommandText = strSQL;
			rdr = command.ExecuteReader();
			count = 0;

			// Each row is one product with its six months side by side. These twelve lists
			// transpose that into per-month lists; for example, row 2's February sales lands in
			// sal2[2].
			ArrayList sal1 = new ArrayList(6);
			ArrayList cl1 = new ArrayList(6);
			ArrayList sal2 = new ArrayList(6);
			ArrayList cl2 = new ArrayList(6);
			ArrayList sal3 = new ArrayList(6);
			ArrayList cl3 = new ArrayList(6);
			ArrayList sal4 = new ArrayList(6);
			ArrayList cl4 = new ArrayList(6);
			ArrayList sal5 = new ArrayList(6);
			ArrayList cl5 = new ArrayList(6);
			ArrayList sal6 = new ArrayList(6);
			ArrayList cl6 = new ArrayList(6);
			while(rdr.Read())
			{
				// productNames has six slots, so a seventh product row would throw
				// IndexOutOfRangeException.
				productNames[count] = rdr.GetString(0);
				sal1.Add(rdr.GetDouble(1));
				// Client columns are read as 16-bit integers and stored boxed as short.
				cl1.Add(rdr.GetInt16(2));
				sal2.Add(rdr.GetDouble(3));
				cl2.Add(rdr.GetInt16(4));
				sal3.Add(rdr.GetDouble(5));
				cl3.Add(rdr.GetInt16(6));
				sal4.Add(rdr.GetDouble(7));
				cl4.Add(rdr.GetInt16(8));
				sal5.Add(rdr.GetDouble(9));
				cl5.Add(rdr.GetInt16(10));
				sal6.Add(rdr.GetDouble(11));
				cl6.Add(rdr.GetInt16(12));
				count++;
			}
			rdr.Close();
			conn.Close();

			sales.Add(sal1);
			sales.Add(sal2);
			sales.Add(sal3);
			sales.Add(sal4);
			sales.Add(sal5);
			sales.Add(sal6);

			clients.Add(cl1);
			clients.Add(cl2);
			clients.Add(cl3);
			clients.Add(cl4);
			clients.Add(cl5);
			clients.Add(cl6);
			
		}

		private void lineChart1_MouseDown(object sender, MouseEventArgs e)
		{
			// Only a Scatter point switches charts, and its Index selects the product.
			object elem = lineChart1.HitTest(e.X, e.Y);
			if(elem is Scatter)
			{
				Scatter scat = elem as Scatter;
				setRadarData(scat.Index);
				lineChart1.Visible = false;
				radarChart1.Visible = true;
			}
		}

		private void barChart1_MouseDown(object sender, MouseEventArgs e)
		{
			// Layout is suspended so that swapping the two top-docked charts triggers a single
			// relayout.
			SuspendLayout();
			pieChart1.Visible = true;
			barChart1.Visible = false;
			ResumeLayout();
		}

		private void pieChart1_MouseDown(object sender, MouseEventArgs e)
		{
			object elem = pieChart1.HitTest(e.X, e.Y);
			if(elem is PiePiece)
			{
				SuspendLayout();
				PiePiece piece = elem as PiePiece;
				// The piece index is a month index because the pie was bound to productTotal. For
				// example, piece 2 loads sales[2] and sets the title to "Sales for March 2007".
				setBarData(piece.Index);
				barChart1.Visible = true;
				pieChart1.Visible = false;
				ResumeLayout();
			}
		}

		private void radarChart1_MouseDown(object sender, MouseEventArgs e)
		{
			SuspendLayout();
			lineChart1.Visible = true;
			radarChart1.Visible = false;
			ResumeLayout();

		}
		private void setBarData(int index)
		{
			// An out-of-range index keeps the previous bars and only refreshes the chart.
			if (index < sales.Count) 
			{
				barChart1.Data.Clear();
				barChart1.Data.Add(sales[index] as ArrayList);
			}
			if(index < months.Length) barChart1.TitleText = "Sales for " + months[index] + " 2007";
			barChart1.UpdateChart();
		}
		private void setRadarData(int index)
		{
			// Collects the product's client count from each month list, skipping months whose list
			// is too short, which shortens the series. For example, index 1 gives the second
			// product's counts for January to June. Each boxed short is converted to text and
			// parsed back to short.
			ArrayList list = new ArrayList(clients.Count);
			foreach (ArrayList lst in clients)
				if (lst.Count > index) 
					list.Add(short.Parse(lst[index].ToString()));
			radarChart1.Data.Clear();
			radarChart1.Data.Add(list);
			if(index < productNames.Length) radarChart1.TitleText = "Clients for " + productNames[index];
			radarChart1.UpdateChart();
		}

		private void splitter1_SplitterMoved(object sender, SplitterEventArgs e)
		{
			Size size = Size.Empty;
			// Pie and bar charts occupy the same top slot, but the splitter resizes only the
			// visible one. The hidden chart is given the same size so it does not jump when the
			// two are swapped.
			if(pieChart1.Visible)
			{
				size = pieChart1.Size;
				barChart1.Size = size;
			}
			else
			{
				size = barChart1.Size;
				pieChart1.Size = size;
			}
		}
	}
}
