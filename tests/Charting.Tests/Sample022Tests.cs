/*
 * Renders the interest-rates chart and counts the exact pixels of both line colours and both
 * marker fills.
 */
using System.Drawing;
using MindFusion.Charting.WinForms;
using Xunit;

namespace Charting.Tests
{
	public class Sample022Tests
	{
		[Fact]
		public void BothRatesAreDrawnOverTheDates()
		{
			var form = new MindFusion.Charting.WinForms.Samples.CS.InterestRates.MainForm();
			LineChart chart = (LineChart)form.Controls[0];
			using (Bitmap bm = (Bitmap)chart.CreateBitmap())
			{
				// The euro and dollar lines (3-pixel pens) and their circle and rhombus markers.
				Assert.True(Sample015Tests.Count(bm, Color.FromArgb(251, 186, 252)) > 500);
				Assert.True(Sample015Tests.Count(bm, Color.FromArgb(12, 176, 12)) > 500);
				// The two marker fills need only 100 pixels each, against 500 for each line.
				Assert.True(Sample015Tests.Count(bm, Color.FromArgb(255, 228, 225)) > 100);
				Assert.True(Sample015Tests.Count(bm, Color.FromArgb(192, 255, 192)) > 100);
			}
			form.Dispose();
		}
	}
}
