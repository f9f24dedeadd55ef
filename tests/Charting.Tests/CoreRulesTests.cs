using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Globalization;
using System.Linq;
using System.Threading;
using MindFusion.Charting;
using Xunit;
using Pen = MindFusion.Drawing.Pen;
using SolidBrush = MindFusion.Drawing.SolidBrush;

namespace Charting.Tests
{
	/// <summary>
	/// A GdiGraphics that also keeps the text the chart draws: it takes over the interface's
	/// DrawString calls and leaves the rest to GdiGraphics.
	/// </summary>
	internal sealed class TextRecordingGraphics : MindFusion.Drawing.GdiGraphics, MindFusion.Drawing.IGraphics
	{
		public readonly List<string> Texts = new List<string>();

		public TextRecordingGraphics(Graphics graphics) : base(graphics) { }

		void MindFusion.Drawing.IGraphics.DrawString(string s, Font font, System.Drawing.Brush brush, float x, float y) { Texts.Add(s); DrawString(s, font, brush, x, y); }
		void MindFusion.Drawing.IGraphics.DrawString(string s, Font font, System.Drawing.Brush brush, float x, float y, StringFormat format) { Texts.Add(s); DrawString(s, font, brush, x, y, format); }
		void MindFusion.Drawing.IGraphics.DrawString(string s, Font font, System.Drawing.Brush brush, PointF point) { Texts.Add(s); DrawString(s, font, brush, point); }
		void MindFusion.Drawing.IGraphics.DrawString(string s, Font font, System.Drawing.Brush brush, PointF point, StringFormat format) { Texts.Add(s); DrawString(s, font, brush, point, format); }
		void MindFusion.Drawing.IGraphics.DrawString(string s, Font font, System.Drawing.Brush brush, RectangleF rect) { Texts.Add(s); DrawString(s, font, brush, rect); }
		void MindFusion.Drawing.IGraphics.DrawString(string s, Font font, System.Drawing.Brush brush, RectangleF rect, StringFormat format) { Texts.Add(s); DrawString(s, font, brush, rect, format); }
	}

	public class CoreRulesTests
	{
		static readonly Color Green = Color.FromArgb(12, 176, 12);
		static readonly Color Blue = Color.FromArgb(17, 17, 255);

		/// <summary>
		/// A line chart with scatter points whose axes are scaled from the data; the X axis has
		/// no labels, so the numbers drawn are the Y axis'.
		/// </summary>
		static LineChart ScatterLines(double[] x, params double[][] y)
		{
			LineChart chart = new LineChart(LineTypes.Line | LineTypes.Scatter);
			chart.MultiColored = false;
			chart.ChartPens.Add(new Pen(Green, 3f));
			chart.ChartPens.Add(new Pen(Blue, 3f));
			chart.ShapeBrushes.Add(new SolidBrush(Color.Orange));
			chart.XAxisSettings.LabelType = AxisLabelType.Empty;
			chart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.YAxisSettings.DrawZero = true;
			foreach (double[] series in y)
			{
				chart.XData.Add(new ArrayList(x));
				chart.YData.Add(new ArrayList(series));
			}
			return chart;
		}

		/// <summary>Where a value lies on the Y axis, which runs from bottom up to top.</summary>
		static float YOf(AxesChart chart, double value, double bottom, double top)
		{
			return chart.YAxis_StartCoord.Y + (float)(chart.yAxisLengthCalc * (top - value) / (top - bottom));
		}

		/// <summary>The bars hit just above the X axis in each slot of bars of a width and gap.</summary>
		static Bar[] HitBars(BarChart chart, int count, float width, float gap)
		{
			Bar[] bars = new Bar[count];
			for (int i = 0; i < count; i++)
				bars[i] = chart.HitTest((int)(chart.XAxis_StartCoord.X + i * (width + gap) + width / 2),
					(int)chart.XAxis_StartCoord.Y - 2) as Bar;
			return bars;
		}

		[Fact]
		public void AutoScaleRoundsTheDataRangeUpIntoTenStepsAndLabelsEachStep()
		{
			// Up to 100 the top is rounded up to the next 5 or 10: 87 gives 90, in steps of 9.
			// Below zero the bottom is rounded the same way: -20 to 80 goes in steps of 10 and the
			// X axis crosses at 0. Over 100 the top is rounded up in the second digit and the step
			// from the whole range: 230 gives 240, the step 25, so the last step ends at 250.
			var cases = new[]
			{
				new { Data = new double[] { 12, 87, 45 }, Bottom = 0.0, Top = 90.0, Step = 9.0 },
				new { Data = new double[] { -20, 80, 35 }, Bottom = -20.0, Top = 80.0, Step = 10.0 },
				new { Data = new double[] { 40, 230, 105 }, Bottom = 0.0, Top = 250.0, Step = 25.0 },
			};
			foreach (var c in cases)
			{
				LineChart chart = ScatterLines(new double[] { 10, 50, 90 }, c.Data);
				TextRecordingGraphics recorder = null;
				Bitmap bitmap = CoreCanvas.Draw(chart, g => recorder = new TextRecordingGraphics(g));

				for (double tick = c.Bottom; tick <= c.Top + 0.001; tick += c.Step)
					Assert.Contains(tick.ToString("F"), recorder.Texts);
				Assert.DoesNotContain((c.Top + c.Step).ToString("F"), recorder.Texts);

				// Each point lies at its value on that scale, and so does the X axis at 0.
				Assert.Equal(YOf(chart, 0, c.Bottom, c.Top), chart.XAxis_StartCoord.Y, 1);
				for (int i = 0; i < c.Data.Length; i++)
				{
					float x = chart.XAxis_StartCoord.X + chart.xAxisLengthCalc * (10 + 40 * i) / 90;
					float y = YOf(chart, c.Data[i], c.Bottom, c.Top);
					CoreCanvas.AssertColor(Color.Orange, bitmap, x, y);
					Scatter scatter = chart.HitTest((int)Math.Round(x), (int)Math.Round(y)) as Scatter;
					Assert.NotNull(scatter);
					Assert.Equal(c.Data[i], scatter.Value);
				}
			}
		}

		[Fact]
		public void SortOrderSortsTheBarsWithTheirLabelsOnEveryDraw()
		{
			BarChart chart = new BarChart(BarType.Single2D);
			chart.ChartBrushes.Add(new SolidBrush(Green));
			chart.XAxisSettings.LabelType = AxisLabelType.CustomText;
			chart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.Data.Add(new ArrayList(new double[] { 20, 90, 40 }));
			chart.XLabels.Add(new ArrayList(new string[] { "a", "b", "c" }));
			chart.SortOrder = SortOrder.Descending;

			// The controls measure the chart (one draw) and then draw it (another); each draw
			// sorts the values and their labels alike.
			CoreCanvas.Draw(chart);

			Bar[] bars = HitBars(chart, 3, 20, 10);
			Assert.Equal(new double[] { 90, 40, 20 }, bars.Select(b => b.Value));
			Assert.Equal(new string[] { "b", "c", "a" }, bars.Select(b => b.XLabel));
		}

		[Fact]
		public void SortSeriesByOrdersTheLinesDrawnOverEachOther()
		{
			// The green line (sum 120, max 90) is given first and the blue one (sum 90, max 80)
			// second; they cross at t = 5/13 between x 0 and 100.
			double t = 50.0 / 130;
			foreach (var c in new[]
			{
				new { By = SortSeriesBy.Nothing, OnTop = Blue },	// in the given order
				new { By = SortSeriesBy.Sum, OnTop = Green },		// ascending sums
				new { By = SortSeriesBy.MaxValue, OnTop = Blue },	// descending maximums
			})
			{
				LineChart chart = ScatterLines(new double[] { 0, 100 }, new double[] { 30, 90 }, new double[] { 80, 10 });
				chart.LineType = LineTypes.Line;
				chart.SortSeriesBy = c.By;

				Bitmap bitmap = CoreCanvas.Draw(chart);

				float x = chart.XAxis_StartCoord.X + (float)(chart.xAxisLengthCalc * t);
				CoreCanvas.AssertColor(c.OnTop, bitmap, x, YOf(chart, 30 + 60 * t, 0, 90), 40);
			}
		}

		/// <summary>Three green bars, 20, 40 and 90, on a scale from 0 to their largest.</summary>
		static BarChart ThreeBars()
		{
			BarChart chart = new BarChart(BarType.Single2D);
			chart.MultiColored = true;
			chart.ChartBrushes.Add(new SolidBrush(Green));
			chart.XAxisSettings.LabelType = AxisLabelType.CustomText;
			chart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.Data.Add(new ArrayList(new double[] { 20, 40, 90 }));
			chart.XLabels.Add(new ArrayList(new string[] { "a", "b", "c" }));
			return chart;
		}

		[Fact]
		public void SummaryBarsFollowTheDataInTheSummaryBrushesOncePerKind()
		{
			BarChart chart = ThreeBars();
			// A kind given twice is drawn once.
			foreach (Summary summary in new[] { Summary.Average, Summary.Min, Summary.Max, Summary.Average })
				chart.SummaryValues.Add(summary);
			Color[] brushes = { Color.Blue, Color.Orange, Color.Magenta };
			foreach (Color color in brushes)
				chart.SummaryBrushes.Add(new SolidBrush(color));

			Bitmap bitmap = CoreCanvas.Draw(chart);

			Bar[] bars = HitBars(chart, 7, 20, 10);
			Assert.Equal(new double[] { 20, 40, 90, 50, 20, 90 }, bars.Take(6).Select(b => b.Value));
			Assert.Equal(new string[] { "Avg", "Min", "Max" }, bars.Skip(3).Take(3).Select(b => b.XLabel));
			Assert.Null(bars[6]);

			// Each summary bar has its brush and reaches its value on the 0 to 90 scale.
			float zero = chart.XAxis_StartCoord.Y;
			for (int i = 0; i < 3; i++)
			{
				float center = chart.XAxis_StartCoord.X + (3 + i) * 30 + 10;
				float top = zero - (float)(chart.yAxisLengthCalc * bars[3 + i].Value / 90);
				CoreCanvas.AssertColor(brushes[i], bitmap, center, top + 3);
				if (bars[3 + i].Value < 90)
					CoreCanvas.AssertColor(Color.White, bitmap, center, top - 3);
			}
		}

		[Fact]
		public void CustomSummariesFollowTheOthersAndWrapTheSummaryBrushes()
		{
			BarChart chart = ThreeBars();
			chart.SummaryValues.Add(Summary.Max);
			chart.SummaryBrushes.Add(new SolidBrush(Color.Blue));
			chart.AddCustomSummary(30, "Goal");
			chart.AddCustomSummary(60, null);

			Bitmap bitmap = CoreCanvas.Draw(chart);

			Bar[] bars = HitBars(chart, 6, 20, 10);
			Assert.Equal(new double[] { 20, 40, 90, 90, 30, 60 }, bars.Select(b => b.Value));
			float zero = chart.XAxis_StartCoord.Y;
			// The Max bar and the first custom one take the one summary brush.
			for (int i = 3; i < 5; i++)
				CoreCanvas.AssertColor(Color.Blue, bitmap, chart.XAxis_StartCoord.X + i * 30 + 10, zero - 3);
		}

		[Fact]
		public void NullSeriesAreLeftOut()
		{
			BarChart bars = ThreeBars();
			bars.Data.Insert(0, null);
			bars.Data.Insert(0, null);
			CoreCanvas.Draw(bars);
			Assert.Equal(new double[] { 20, 40, 90 }, HitBars(bars, 3, 20, 10).Select(b => b.Value));

			// A radar chart hit-tests its pieces from the data as given: whole numbers, after a
			// null series.
			RadarChart radar = new RadarChart(RadarType.Radar2D);
			radar.ChartBrushes.Add(new SolidBrush(Color.Tomato));
			radar.Data.Add(null);
			radar.Data.Add(new ArrayList(new object[] { 90, 60, 80, 20 }));
			radar.RadiusLength = 120;
			radar.MinValue = 0;
			radar.MaxValue = 100;
			Bitmap bitmap = CoreCanvas.Draw(radar);
			Rectangle area = CoreCanvas.BoundsOf(bitmap, CoreCanvas.OverWhite(Color.Tomato, 150));
			RadarPiece piece = radar.HitTest(area.Left + area.Width / 2, area.Top + area.Height / 2) as RadarPiece;
			Assert.NotNull(piece);
			Assert.Contains(piece.Value, new double[] { 90, 60, 80, 20 });
		}

		[Fact]
		public void ALegendLabelWiderThanTheLegendIsWrappedToItAndTheChartStillDraws()
		{
			// Wrapping counts the characters that fit through Gdi32, which doesn't load here.
			PieChart chart = new PieChart(PieType.Pie2D);
			chart.ChartBrushes.Add(new SolidBrush(Green));
			chart.ChartBrushes.Add(new SolidBrush(Blue));
			chart.Data = new double[] { 60, 40 };
			string label = "Northern region sales";
			chart.LegendLabels = new string[] { label, "South" };
			chart.LegendWidth = 110;

			TextRecordingGraphics recorder = null;
			Bitmap bitmap = CoreCanvas.Draw(chart, g => recorder = new TextRecordingGraphics(g));

			string wrapped = recorder.Texts.Single(text => text.Replace("\n", " ") == label);
			string[] lines = wrapped.Split('\n');
			Assert.True(lines.Length > 1, "not wrapped: " + wrapped);
			using (Bitmap probe = new Bitmap(8, 8))
			using (Graphics g = Graphics.FromImage(probe))
			{
				g.PageUnit = GraphicsUnit.Pixel;
				foreach (string line in lines)
					Assert.True(g.MeasureString(line, chart.LegendFont).Width <= 110, "too wide: " + line);
			}
			Assert.Contains("South", recorder.Texts);
			CoreCanvas.BoundsOf(bitmap, Green);
			CoreCanvas.BoundsOf(bitmap, Blue);
		}

		[Fact]
		public void CollectionsAndMarginsReadTheirDesignerStringsAndWriteThemBackInAnyCulture()
		{
			CultureInfo culture = Thread.CurrentThread.CurrentCulture;
			// A culture that writes 37,5 for 37.5.
			Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
			try
			{
				TypeConverter doubles = TypeDescriptor.GetConverter(typeof(DoubleCollection));
				DoubleCollection values = (DoubleCollection)doubles.ConvertFrom("21,37.5,55");
				Assert.Equal(new double[] { 21, 37.5, 55 }, values.Cast<double>());
				Assert.Equal("21,37.5,55", doubles.ConvertToString(values));
				InstanceDescriptor code = (InstanceDescriptor)doubles.ConvertTo(values, typeof(InstanceDescriptor));
				Assert.Equal(new double[] { 21, 37.5, 55 }, ((DoubleCollection)code.Invoke()).Cast<double>());

				TypeConverter labels = TypeDescriptor.GetConverter(typeof(LabelsCollection));
				string labelsText = "Monday,Tuesday,Wednesday;,,;x";
				LabelsCollection rows = (LabelsCollection)labels.ConvertFrom(labelsText);
				Assert.Equal(3, rows.Count);
				Assert.Equal(new string[] { "Monday", "Tuesday", "Wednesday" }, rows[0].Cast<string>());
				Assert.Equal(new string[] { "", "", "" }, rows[1].Cast<string>());
				Assert.Equal(labelsText, labels.ConvertToString(rows));
				code = (InstanceDescriptor)labels.ConvertTo(rows, typeof(InstanceDescriptor));
				Assert.Equal(labelsText, labels.ConvertToString(code.Invoke()));

				TypeConverter margins = TypeDescriptor.GetConverter(typeof(Margins));
				Margins m = (Margins)margins.ConvertFrom("5,2.5,5,20");
				Assert.Equal(new float[] { 5, 2.5f, 5, 20 }, new[] { m.Left, m.Top, m.Right, m.Bottom });
				Assert.Equal("5,2.5,5,20", margins.ConvertToString(m));
				code = (InstanceDescriptor)margins.ConvertTo(m, typeof(InstanceDescriptor));
				Assert.True(m.Equals((Margins)code.Invoke()));
			}
			finally
			{
				Thread.CurrentThread.CurrentCulture = culture;
			}
		}

		[Fact]
		public void BrushesAndPensFromDesignerStringsDrawInTheirColours()
		{
			// The designer strings of sample 001's ChartBrushes and of an AxisPen.
			BarChart chart = new BarChart(BarType.Single2D);
			chart.MultiColored = true;
			chart.ChartBrushes = new MindFusion.Drawing.BrushCollection(
				"s:#FFFFFF00,l:90;#FF483D8B;#FFB0C4DE;0;0;0;0;,h:0;#FF7FFF00;#FF6B8E23");
			chart.AxisPen = new Pen("0/#FFFF0000/3/0/0//0/0/10/");
			chart.BarWidth = 40;
			chart.XAxisSettings.LabelType = AxisLabelType.CustomText;
			chart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.Data.Add(new ArrayList(new double[] { 100, 100, 100 }));

			Bitmap bitmap = CoreCanvas.Draw(chart);

			float top = chart.YAxis_StartCoord.Y, bottom = chart.XAxis_StartCoord.Y;
			Func<int, float> left = i => chart.XAxis_StartCoord.X + i * (40 + 10);
			// Solid yellow, outlined by the red 3 pixel pen.
			CoreCanvas.AssertColor(Color.FromArgb(255, 255, 0), bitmap, left(0) + 20, (top + bottom) / 2);
			CoreCanvas.AssertColor(Color.Red, bitmap, left(0), (top + bottom) / 2);
			CoreCanvas.AssertColor(Color.Red, bitmap, left(0) + 1, (top + bottom) / 2);
			// A vertical gradient from dark slate blue at the top to light steel blue at the bottom.
			CoreCanvas.AssertColor(Color.FromArgb(0x48, 0x3D, 0x8B), bitmap, left(1) + 20, top + 3, 8);
			CoreCanvas.AssertColor(Color.FromArgb(0xB0, 0xC4, 0xDE), bitmap, left(1) + 20, bottom - 3, 8);
			// Horizontal hatch lines of chartreuse on olive drab: a column through the bar shows
			// both colours and nothing else.
			Color fore = Color.FromArgb(0x7F, 0xFF, 0x00), back = Color.FromArgb(0x6B, 0x8E, 0x23);
			int foreCount = 0, backCount = 0;
			for (int y = (int)top + 4; y < bottom - 4; y++)
			{
				Color pixel = bitmap.GetPixel((int)left(2) + 20, y);
				bool isFore = CoreCanvas.Near(pixel, fore, 3), isBack = CoreCanvas.Near(pixel, back, 3);
				Assert.True(isFore || isBack, string.Format("pixel (20, {0}) of the hatched bar is {1}", y, pixel));
				foreCount += isFore ? 1 : 0;
				backCount += isBack ? 1 : 0;
			}
			Assert.InRange(foreCount, 10, (bottom - top) - 10);
			Assert.InRange(backCount, 10, (bottom - top) - 10);
		}

		[Fact]
		public void APointOutsideTheSetAxisRangeIsLeftOut()
		{
			LineChart chart = ScatterLines(new double[] { 10, 50, 90 }, new double[] { 20, 150, 60 });
			chart.YAxisSettings.MinValue = 0;
			chart.YAxisSettings.MaxValue = 100;

			Bitmap bitmap = CoreCanvas.Draw(chart);

			// The first point stands where its values put it on the 0 to 100 scale.
			PointF first = new PointF(chart.XAxis_StartCoord.X + (float)(chart.xAxisLengthCalc * 10 / 90), YOf(chart, 20, 0, 100));
			CoreCanvas.AssertColor(Color.Orange, bitmap, first.X, first.Y);
			// 150 is dropped rather than drawn at the top of the axis.
			float top = YOf(chart, 100, 0, 100);
			for (float x = chart.XAxis_StartCoord.X; x <= chart.XAxis_StartCoord.X + chart.xAxisLengthCalc; x++)
				Assert.Null(chart.HitTest((int)x, (int)top) as Scatter);
		}
	}
}
