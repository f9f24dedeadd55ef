/*
 * Renders the traffic sample's bar chart to a bitmap and checks, by pixel colour alone, that the
 * pink bar sits to the right of every blue pixel and reaches higher than any of them.
 */
using System.Drawing;
using MindFusion.Charting.WinForms;
using MindFusion.Charting.WinForms.Samples.CS.AverageDailyTraffic;
using Xunit;

namespace Charting.Tests
{
	public class Sample003Tests
	{
		[Fact]
		public void CurrentBarIsPinkAndTallest()
		{
			MainForm form = new MainForm();
			BarChart chart = (BarChart)form.Controls[0];
			Bitmap bm = (Bitmap)chart.CreateBitmap();
			// Nine sky blue bars, then the pink "current" bar of 190000, the largest value.
			int blueTop = bm.Height, blueRight = -1, pinkTop = bm.Height;
			long pinkX = 0, pinks = 0;
			for (int y = 0; y < bm.Height; y++)
				for (int x = 0; x < bm.Width; x++)
				{
					Color c = bm.GetPixel(x, y);
					if (c.B - c.R > 60)
					{
						blueTop = System.Math.Min(blueTop, y);
						blueRight = System.Math.Max(blueRight, x);
					}
					else if (c.R > 200 && c.G > 120 && c.R - c.G > 30 && c.R - c.B > 30)
					{
						pinkTop = System.Math.Min(pinkTop, y);
						pinkX += x;
						pinks++;
					}
				}
			// The mean x of the pink pixels uses integer division. The pinks > 0 test comes first,
			// so an image with no pink fails the assertion instead of dividing by zero.
			Assert.True(pinks > 0 && pinkX / pinks > blueRight);
			// Image rows grow downward, so a smaller top row means a taller bar.
			Assert.True(pinkTop < blueTop);
			form.Dispose();
		}
	}
}
