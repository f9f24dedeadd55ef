using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using MindFusion.Charting;
using Xunit;
using Pen = MindFusion.Drawing.Pen;
using SolidBrush = MindFusion.Drawing.SolidBrush;

namespace Charting.Tests
{
	/// <summary>
	/// Draws a core chart the way the Windows Forms controls do (Chart.CalcRect, then
	/// CreateBitmap): the size is measured through a GdiGraphics over a 64x64 bitmap, then the
	/// chart is drawn through a GdiGraphics over a bitmap of that size. ChartGraphics is cleared
	/// afterwards, as the controls leave it before they hit-test.
	/// </summary>
	internal static class CoreCanvas
	{
		public static Bitmap Draw(MindFusion.Charting.Chart chart)
		{
			return Draw(chart, g => new MindFusion.Drawing.GdiGraphics(g));
		}

		public static Bitmap Draw(MindFusion.Charting.Chart chart, Func<Graphics, MindFusion.Drawing.IGraphics> wrap)
		{
			SizeF size;
			using (Bitmap probe = new Bitmap(64, 64))
			using (Graphics pg = Graphics.FromImage(probe))
			{
				MindFusion.Drawing.IGraphics g = wrap(pg);
				g.PageUnit = GraphicsUnit.Pixel;
				chart.ChartGraphics = g;
				size = chart.CalculateSize();
				chart.ChartGraphics = null;
			}

			Bitmap bitmap = new Bitmap((int)size.Width, (int)size.Height);
			using (Graphics bg = Graphics.FromImage(bitmap))
			{
				MindFusion.Drawing.IGraphics g = wrap(bg);
				g.SmoothingMode = SmoothingMode.AntiAlias;
				g.PageUnit = GraphicsUnit.Pixel;
				chart.ChartGraphics = g;
				chart.DrawChart();
				chart.ChartGraphics = null;
			}
			return bitmap;
		}

		/// <summary>The colour a brush of the given alpha leaves on a white background.</summary>
		public static Color OverWhite(Color color, int alpha)
		{
			Func<int, int> blend = c => (c * alpha + 255 * (255 - alpha)) / 255;
			return Color.FromArgb(blend(color.R), blend(color.G), blend(color.B));
		}

		public static bool Near(Color a, Color b, int tolerance)
		{
			return Math.Abs(a.R - b.R) <= tolerance && Math.Abs(a.G - b.G) <= tolerance &&
				Math.Abs(a.B - b.B) <= tolerance;
		}

		public static void AssertColor(Color expected, Bitmap bitmap, float x, float y, int tolerance = 3)
		{
			Color actual = bitmap.GetPixel((int)Math.Round(x), (int)Math.Round(y));
			Assert.True(Near(expected, actual, tolerance),
				string.Format("pixel ({0:0.#}, {1:0.#}) is {2}, expected {3}", x, y, actual, expected));
		}

		/// <summary>
		/// The bounds of the areas filled with one of the colours: pixels that have the colour
		/// along with their four neighbours, so that anti-aliased text edges don't count.
		/// </summary>
		public static Rectangle BoundsOf(Bitmap bitmap, params Color[] colors)
		{
			return BoundsOf(bitmap, true, colors);
		}

		/// <summary>The bounds of the pixels that have one of the colours, filled or not.</summary>
		public static Rectangle BoundsOf(Bitmap bitmap, bool areasOnly, params Color[] colors)
		{
			Func<int, int, bool> filled = (x, y) =>
			{
				Color pixel = bitmap.GetPixel(x, y);
				foreach (Color color in colors)
					if (Near(pixel, color, 2))
						return true;
				return false;
			};
			int left = int.MaxValue, top = int.MaxValue, right = -1, bottom = -1;
			for (int y = 1; y < bitmap.Height - 1; y++)
				for (int x = 1; x < bitmap.Width - 1; x++)
					if (filled(x, y) && (!areasOnly ||
						filled(x - 1, y) && filled(x + 1, y) && filled(x, y - 1) && filled(x, y + 1)))
					{
						int margin = areasOnly ? 1 : 0;
						left = Math.Min(left, x - margin);
						top = Math.Min(top, y - margin);
						right = Math.Max(right, x + margin);
						bottom = Math.Max(bottom, y + margin);
					}
			Assert.True(right >= 0, "none of the colours fills an area");
			return Rectangle.FromLTRB(left, top, right + 1, bottom + 1);
		}

		/// <summary>A point at an angle (degrees, clockwise from the positive X axis, as GDI+ draws).</summary>
		public static PointF Polar(PointF center, double radius, double degrees)
		{
			double a = degrees * Math.PI / 180;
			return new PointF((float)(center.X + radius * Math.Cos(a)), (float)(center.Y + radius * Math.Sin(a)));
		}
	}

	public class CoreDrawTests
	{
		static readonly Color Green = Color.FromArgb(12, 176, 12);
		static readonly Color Red = Color.FromArgb(255, 64, 64);
		static readonly Color Blue = Color.FromArgb(17, 17, 255);

		[Fact]
		public void BarChartDrawsEachBarInItsBrushToItsValueAndHitTestsIt()
		{
			// Settings of the BarChart control, flat.
			BarChart chart = new BarChart(BarType.Single2D);
			chart.MultiColored = true;
			chart.ChartBrushes.Add(new SolidBrush(Green));
			chart.ChartBrushes.Add(new SolidBrush(Red));
			chart.BarWidth = 30;
			chart.DistBtwBars = 20;
			chart.XAxisSettings.LabelType = AxisLabelType.CustomText;
			chart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.YAxisSettings.DrawZero = true;
			double[] values = { 100, 60, 80 };
			chart.Data.Add(new ArrayList(values));
			chart.XLabels.Add(new ArrayList(new string[] { "March", "April", "May" }));

			Bitmap bitmap = CoreCanvas.Draw(chart);

			// The value axis runs from 0 at the X axis up to 100, the largest value.
			float zero = chart.XAxis_StartCoord.Y;
			Assert.Equal(zero, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc, 1);
			for (int i = 0; i < values.Length; i++)
			{
				float left = chart.XAxis_StartCoord.X + i * (30 + 20);
				float center = left + 15;
				float top = zero - (float)(chart.yAxisLengthCalc * values[i] / 100);
				Color brush = i % 2 == 0 ? Green : Red;

				CoreCanvas.AssertColor(brush, bitmap, center, top + 3);
				CoreCanvas.AssertColor(brush, bitmap, center, zero - 3);
				CoreCanvas.AssertColor(brush, bitmap, left + 3, (top + zero) / 2);
				if (values[i] < 100)
					CoreCanvas.AssertColor(Color.White, bitmap, center, top - 3);

				Bar bar = chart.HitTest((int)center, (int)((top + zero) / 2)) as Bar;
				Assert.NotNull(bar);
				Assert.Equal(i, bar.Index);
				Assert.Equal(values[i], bar.Value);
			}
			// Between two bars, and above the shorter one, nothing is hit.
			Assert.Null(chart.HitTest((int)(chart.XAxis_StartCoord.X + 40), (int)(zero - 10)));
			Assert.Null(chart.HitTest((int)(chart.XAxis_StartCoord.X + 65), (int)(chart.YAxis_StartCoord.Y + 10)));
		}

		[Fact]
		public void LineChartDrawsEachSeriesInItsPenThroughItsPointsAndHitTestsAPoint()
		{
			// Settings of the LineChart control: lines with scatter points.
			LineChart chart = new LineChart(LineTypes.Line | LineTypes.Scatter);
			chart.MultiColored = false;
			chart.ChartPens.Add(new Pen(Green, 3f));
			chart.ChartPens.Add(new Pen(Blue, 3f));
			chart.Shapes.Add(Shape.Circle);
			chart.ShapePens.Add(new Pen(Color.Black, 1f));
			chart.ShapeBrushes.Add(new SolidBrush(Color.Orange));
			chart.XAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.YAxisSettings.DrawZero = true;
			double[] x = { 10, 50, 100 };
			double[][] y = { new double[] { 20, 80, 40 }, new double[] { 60, 10, 100 } };
			foreach (double[] series in y)
			{
				chart.XData.Add(new ArrayList(x));
				chart.YData.Add(new ArrayList(series));
			}

			Bitmap bitmap = CoreCanvas.Draw(chart);

			// Both axes are scaled from 0 to 100.
			Func<double, double, PointF> at = (vx, vy) => new PointF(
				chart.XAxis_StartCoord.X + (float)(chart.xAxisLengthCalc * vx / 100),
				chart.YAxis_StartCoord.Y + (float)(chart.yAxisLengthCalc * (1 - vy / 100)));
			Color[] pens = { Green, Blue };
			for (int s = 0; s < y.Length; s++)
			{
				for (int p = 0; p < x.Length; p++)
				{
					PointF point = at(x[p], y[s][p]);
					CoreCanvas.AssertColor(Color.Orange, bitmap, point.X, point.Y);

					Scatter scatter = chart.HitTest((int)Math.Round(point.X), (int)Math.Round(point.Y)) as Scatter;
					Assert.NotNull(scatter);
					Assert.Equal(s * x.Length + p, scatter.Index);
					Assert.Equal(y[s][p], scatter.Value);
				}
				// Midway between two points the line has its pen's colour.
				for (int p = 0; p < x.Length - 1; p++)
				{
					PointF mid = at((x[p] + x[p + 1]) / 2, (y[s][p] + y[s][p + 1]) / 2);
					CoreCanvas.AssertColor(pens[s], bitmap, mid.X, mid.Y, 40);
				}
			}
		}

		[Fact]
		public void PieChartDrawsEachPieceInItsBrushOverItsShareAndHitTestsIt()
		{
			PieChart chart = new PieChart(PieType.Pie2D);
			chart.MultiColored = true;
			Color[] brushes = { Green, Red, Blue };
			foreach (Color color in brushes)
				chart.ChartBrushes.Add(new SolidBrush(color));
			chart.OuterLabelType = LabelType.Data;
			chart.InnerLabelType = LabelType.Empty;
			double[] values = { 50, 20, 30 };
			chart.Data = values;
			chart.OuterLabels = new string[] { "Set 1", "Set 2", "Set 3" };

			Bitmap bitmap = CoreCanvas.Draw(chart);

			// The pieces together fill a disc of RadiusLength (100).
			Rectangle disc = CoreCanvas.BoundsOf(bitmap, brushes);
			Assert.InRange(disc.Width, 196, 202);
			Assert.InRange(disc.Height, 196, 202);
			PointF center = new PointF(disc.X + disc.Width / 2f, disc.Y + disc.Height / 2f);

			// The pieces follow each other clockwise from StartAngle (0), each over its share.
			double start = 0;
			for (int i = 0; i < values.Length; i++)
			{
				double sweep = 360 * values[i] / 100;
				// In the middle of the piece and just inside both of its edges.
				PointF inside = CoreCanvas.Polar(center, 60, start + sweep / 2);
				PointF afterStart = CoreCanvas.Polar(center, 80, start + 4);
				PointF beforeEnd = CoreCanvas.Polar(center, 80, start + sweep - 4);
				CoreCanvas.AssertColor(brushes[i], bitmap, inside.X, inside.Y);
				CoreCanvas.AssertColor(brushes[i], bitmap, afterStart.X, afterStart.Y);
				CoreCanvas.AssertColor(brushes[i], bitmap, beforeEnd.X, beforeEnd.Y);

				PiePiece piece = chart.HitTest((int)inside.X, (int)inside.Y) as PiePiece;
				Assert.NotNull(piece);
				Assert.Equal(i, piece.Index);
				Assert.Equal(sweep, piece.Angle, 3);
				start += sweep;
			}
			Assert.Null(chart.HitTest((int)center.X + 105, (int)center.Y + 105));
		}

		[Fact]
		public void APulledOutDoughnutPieceKeepsItsRingWidth()
		{
			PieChart chart = new PieChart(PieType.Doughnut2D);
			chart.MultiColored = true;
			Color[] brushes = { Green, Red, Blue };
			foreach (Color color in brushes)
				chart.ChartBrushes.Add(new SolidBrush(color));
			chart.OuterLabelType = LabelType.Empty;
			chart.InnerLabelType = LabelType.Empty;
			chart.Data = new double[] { 50, 25, 25 };
			// The first piece, the lower half, moves down by 30 of the radius (100); the ring is
			// 50 wide (DoughnutThickness).
			chart.PieceOutIndex = 0;

			Bitmap bitmap = CoreCanvas.Draw(chart);

			// The upper half stays in place, so its bounds give the centre.
			Rectangle upper = CoreCanvas.BoundsOf(bitmap, Red, Blue);
			int x = upper.Left + upper.Width / 2;
			int green = 0;
			for (int y = upper.Bottom; y < bitmap.Height; y++)
				green += CoreCanvas.Near(bitmap.GetPixel(x, y), Green, 2) ? 1 : 0;
			Assert.InRange(green, 47, 53);
			CoreCanvas.AssertColor(Green, bitmap, x, upper.Bottom + 30 + 50 + 3);
		}

		[Fact]
		public void RadarChartDrawsEachSeriesInItsBrushToItsValuesAndHitTestsAPiece()
		{
			// Settings of the RadarChart control, with a second series.
			RadarChart chart = new RadarChart(RadarType.Radar2D);
			chart.ChartPens.Add(new Pen(Color.Red, 2));
			chart.ChartBrushes.Add(new SolidBrush(Color.Tomato));
			chart.ChartPens.Add(new Pen(Color.Blue, 2));
			chart.ChartBrushes.Add(new SolidBrush(Color.LightBlue));
			chart.Data.Add(new ArrayList(new double[] { 90, 60, 80, 20 }));
			chart.Data.Add(new ArrayList(new double[] { 30, 40, 20, 60 }));
			chart.OuterLabels = new string[] { "Team 1", "Team 2", "Team 3", "Team 4" };
			chart.OuterAxisLabelType = AxisLabelType.CustomText;
			chart.InnerAxisLabelType = AxisLabelType.AutoScale;
			chart.RadiusLength = 120;
			chart.MinValue = 0;
			chart.MaxValue = 100;
			chart.Span = 20;
			chart.OuterAxisPen = new Pen(Color.Magenta, 3);

			Bitmap bitmap = CoreCanvas.Draw(chart);

			// The outer axis is the circle of RadiusLength around the centre.
			Rectangle circle = CoreCanvas.BoundsOf(bitmap, false, Color.Magenta);
			Assert.InRange(circle.Width, 2 * 120, 2 * 120 + 4);
			Assert.InRange(circle.Height, 2 * 120, 2 * 120 + 4);
			PointF center = new PointF(circle.X + circle.Width / 2f, circle.Y + circle.Height / 2f);

			// The series are filled with their brushes made translucent (alpha 150). The axes
			// start at the bottom (the inner axis' side) and go clockwise: the first series
			// reaches 0.8 of the radius up and 0.6 left, the second 0.6 right, each beyond the
			// other series. (The outlines, drawn over the fills, take a few pixels off the tips.)
			Color first = CoreCanvas.OverWhite(Color.Tomato, 150);
			Color second = CoreCanvas.OverWhite(Color.LightBlue, 150);
			Rectangle firstArea = CoreCanvas.BoundsOf(bitmap, first);
			Rectangle secondArea = CoreCanvas.BoundsOf(bitmap, second);
			Assert.InRange(firstArea.Top, center.Y - 0.8 * 120 - 1, center.Y - 0.8 * 120 + 8);
			Assert.InRange(firstArea.Left, center.X - 0.6 * 120 - 1, center.X - 0.6 * 120 + 5);
			Assert.InRange(secondArea.Right, center.X + 0.6 * 120 - 12, center.X + 0.6 * 120 + 1);

			// Down-left of the centre, in the first series' piece between its first two values
			// and outside the second series.
			PointF p0 = CoreCanvas.Polar(center, 45, 135);
			CoreCanvas.AssertColor(first, bitmap, p0.X, p0.Y);
			RadarPiece piece = chart.HitTest((int)p0.X, (int)p0.Y) as RadarPiece;
			Assert.NotNull(piece);
			Assert.Equal(0, piece.Index);
			Assert.Equal(90, piece.Value);

			// Right of the centre, in the second series' piece between its last and first values
			// and outside the first series.
			PointF p3 = new PointF(center.X + 50, center.Y + 5);
			CoreCanvas.AssertColor(second, bitmap, p3.X, p3.Y);
			piece = chart.HitTest((int)p3.X, (int)p3.Y) as RadarPiece;
			Assert.NotNull(piece);
			Assert.Equal(4 + 3, piece.Index);
			Assert.Equal(60, piece.Value);

			// Outside both series, nothing is hit.
			Assert.Null(chart.HitTest((int)(center.X + 100), (int)(center.Y - 100)));
		}
	}
}
