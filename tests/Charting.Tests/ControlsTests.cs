/*
 * Tests the Windows Forms chart controls by hosting each one in a shown form, painting it through
 * its protected OnPaint into a bitmap, and checking the pixels. Host docks a chart into a 500x400
 * client area and pumps messages so that layout has run before any painting. Paint, Find and Drawn
 * then read the result, and Find's search for the green the tests expect in a default-styled chart
 * gives the points used for hit-testing. Each test disposes its form, or its chart when unhosted,
 * at the end.
 */
using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Reflection;
using System.Windows.Forms;
using MindFusion.Charting.WinForms;
using Xunit;

namespace Charting.Tests
{
	public class ControlsTests
	{
		static readonly Color Green = Color.FromArgb(12, 176, 12);

		/// <summary>Paints the control through its own OnPaint into a bitmap of its client size.</summary>
		internal static Bitmap Paint(Control control)
		{
			Bitmap bm = new Bitmap(control.ClientSize.Width, control.ClientSize.Height);
			using (Graphics g = Graphics.FromImage(bm))
				typeof(Control).GetMethod("OnPaint", BindingFlags.Instance | BindingFlags.NonPublic)
					.Invoke(control, new object[] { new PaintEventArgs(g, control.ClientRectangle) });
			return bm;
		}

		/// <summary>
		/// Samples every second pixel on every second row, so an area of the colour only one pixel
		/// wide can be missed; (-1, -1) means not found, which the tests check through X &gt;= 0.
		/// </summary>
		internal static Point Find(Bitmap bm, Color color)
		{
			for (int y = 0; y < bm.Height; y += 2)
				for (int x = 0; x < bm.Width; x += 2)
					if (bm.GetPixel(x, y).ToArgb() == color.ToArgb())
						return new Point(x, y);
			return new Point(-1, -1);
		}

		/// <summary>Counts the sampled pixels that differ from the top-left one.</summary>
		static int Drawn(Bitmap bm)
		{
			int count = 0;
			// The top-left pixel is taken as the background, so any drawing in that corner would
			// count as background.
			Color background = bm.GetPixel(0, 0);
			for (int y = 0; y < bm.Height; y += 2)
				for (int x = 0; x < bm.Width; x += 2)
					if (bm.GetPixel(x, y) != background)
						count++;
			return count;
		}

		static Form Host(Chart chart)
		{
			Form form = new Form();
			form.ClientSize = new Size(500, 400);
			chart.Dock = DockStyle.Fill;
			form.Controls.Add(chart);
			form.Show();
			// Lets the form handle pending show and resize messages so the chart has its docked
			// size before it is painted.
			Application.DoEvents();
			return form;
		}

		[Fact]
		public void EachControlShowsItsChartFittedAndScrollable()
		{
			foreach (Chart chart in new Chart[] { new LineChart(), new BarChart(), new PieChart(), new RadarChart() })
			{
				Form form = Host(chart);
				chart.ResizeType = ResizeType.Fit;
				using (Bitmap fitted = Paint(chart))
					Assert.True(Drawn(fitted) > 500, chart.GetType().Name);

				// At 120x100 a scrollable chart no longer fits, so both a horizontal and a
				// vertical bar are expected to appear.
				form.ClientSize = new Size(120, 100);
				chart.ResizeType = ResizeType.Scrollable;
				Application.DoEvents();
				int bars = 0;
				foreach (Control c in chart.Controls)
					if (c is ScrollBar && c.Visible)
					{
						bars++;
						// Scrolled as far as the bar goes: its Value stops at Maximum - LargeChange + 1.
						ScrollBar bar = (ScrollBar)c;
						bar.Value = bar.Maximum - bar.LargeChange + 1;
					}
				Assert.Equal(2, bars);

				// The visible part, left of and above the bars, ends with the chart's last column and row.
				Size visible = new Size(chart.ClientSize.Width - SystemInformation.VerticalScrollBarWidth,
					chart.ClientSize.Height - SystemInformation.HorizontalScrollBarHeight);
				// With both bars at their end, shown pixel (x, y) matches the whole bitmap offset
				// by its size minus the visible size: a whole width of 400 and a visible width of
				// 100 pair shown x 0 with whole x 300.
				using (Bitmap whole = (Bitmap)chart.CreateBitmap())
				using (Bitmap shown = Paint(chart))
					for (int y = 0; y < visible.Height; y++)
						for (int x = 0; x < visible.Width; x++)
							Assert.Equal(whole.GetPixel(whole.Width - visible.Width + x, whole.Height - visible.Height + y), shown.GetPixel(x, y));
				form.Dispose();
			}
		}

		[Fact]
		public void HitTestFindsTheBarUnderAPointAndNothingOutside()
		{
			BarChart chart = new BarChart();
			Form form = Host(chart);
			Point pt;
			using (Bitmap bm = Paint(chart))
				pt = Find(bm, Green);

			// Found pixels lie on the sampling grid, so stepping 2 further in keeps the point
			// inside the bar; (1, 1) is in the margin outside every bar.
			Assert.IsType<MindFusion.Charting.Bar>(chart.HitTest(pt.X + 2, pt.Y + 2));
			Assert.Null(chart.HitTest(1, 1));
			form.Dispose();
		}

		[Fact]
		public void CreateBitmapDrawsTheChartAtItsOwnSize()
		{
			PieChart chart = new PieChart();
			Form form = Host(chart);
			using (Bitmap bm = (Bitmap)chart.CreateBitmap())
			{
				// The bitmap takes the chart's own measured size rather than the control's client
				// size.
				Assert.NotEqual(form.ClientSize, bm.Size);
				Assert.True(Find(bm, Green).X >= 0);
			}
			form.Dispose();
		}

		[Fact]
		public void ChartPrinterPutsTheChartOnAPreviewPage()
		{
			BarChart chart = new BarChart();
			Form form = Host(chart);
			ChartPrinter printer = new ChartPrinter();
			printer.Chart = chart;
			PreviewPrintController preview = new PreviewPrintController();
			printer.PrintController = preview;
			printer.Print();

			PreviewPageInfo[] pages = preview.GetPreviewPageInfo();
			Assert.Single(pages);
			// The preview image is copied into a Bitmap so that GetPixel can read it.
			using (Bitmap page = new Bitmap(pages[0].Image))
				Assert.True(Find(page, Green).X >= 0);
			form.Dispose();
		}

		[Fact]
		public void DataBindFillsTheSeriesFromADataSet()
		{
			DataSet data = new DataSet();
			DataTable table = data.Tables.Add("Sales");
			table.Columns.Add("Month", typeof(string));
			table.Columns.Add("Amount", typeof(double));
			table.Rows.Add("Jan", 5.0);
			table.Rows.Add("Feb", 7.5);

			BarChart chart = new BarChart();
			chart.DataSource = data;
			chart.DataMember = "Sales";
			chart.DataFields = "Amount";
			chart.DataBind();

			// DataFields names the column of the DataMember table; its rows become the first
			// series' values in row order.
			Assert.Equal(new ArrayList { 5.0, 7.5 }, (IList)chart.Data[0]);
			chart.Dispose();
		}
	}
}
