/*
 * Renders the tourists line chart and requires each of the four pen colours to cover more than 300
 * exact pixels.
 */
using System.Drawing;
using MindFusion.Charting.WinForms;
using Xunit;

namespace Charting.Tests
{
	public class Sample015Tests
	{
		[Fact]
		public void TheFourHotelsProfitLinesAreDrawn()
		{
			var form = new MindFusion.Charting.WinForms.Samples.CS.Tourists.MainForm();
			LineChart chart = (LineChart)form.Controls[0];
			using (Bitmap bm = (Bitmap)chart.CreateBitmap())
			{
				// The designer's four 3-pixel pens: green, navy, red and cyan.
				foreach (Color pen in new Color[] { Color.FromArgb(12, 176, 12), Color.FromArgb(0, 0, 128), Color.Red, Color.Cyan })
					Assert.True(Count(bm, pen) > 300, pen.ToString());
			}
			form.Dispose();
		}

		/// <summary>
		/// Compares whole ARGB values, alpha included, so blended edge pixels don't count. The
		/// check for the second Y axis and the check for interest rates use the same helper.
		/// </summary>
		internal static int Count(Bitmap bm, Color color)
		{
			int count = 0;
			for (int y = 0; y < bm.Height; y++)
				for (int x = 0; x < bm.Width; x++)
					if (bm.GetPixel(x, y).ToArgb() == color.ToArgb())
						count++;
			return count;
		}
	}
}
