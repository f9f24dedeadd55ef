using System;
using System.Drawing;
using MindFusion.Charting.WinForms;
using MindFusion.Charting.WinForms.Samples.CS.BubbleTest;
using Xunit;

namespace Charting.Tests
{
	public class Sample001Tests
	{
		[Fact]
		public void BubblesAreSizedByTheSecondSeries()
		{
			MainForm form = new MainForm();
			LineChart chart = (LineChart)form.Controls[0];
			Bitmap bm = (Bitmap)chart.CreateBitmap();
			// The first bubble (12) is solid yellow; the second (87), the largest, shades from
			// dark slate blue to light steel blue.
			int yellow = 0, blue = 0;
			for (int y = 0; y < bm.Height; y++)
				for (int x = 0; x < bm.Width; x++)
				{
					Color c = bm.GetPixel(x, y);
					if (c.R == 255 && c.G == 255 && c.B == 0)
						yellow++;
					else if (c.B - c.R > 40 && c.B > 120)
						blue++;
				}
			Assert.True(yellow > 200);
			Assert.True(blue > 4 * yellow);
			form.Dispose();
		}

		[Fact]
		public void WithOnlyAStartDateTheBubblesKeepTheirDates()
		{
			MainForm form = new MainForm();
			LineChart chart = (LineChart)form.Controls[0];
			chart.XAxisSettings.EndDateTime = DateTime.MinValue;
			chart.UpdateChart();
			Bitmap bm = (Bitmap)chart.CreateBitmap();
			// Below the legend, the March bubble (yellow) stands well left of the June one (blue).
			double yellowX = 0, blueX = 0;
			int yellow = 0, blue = 0;
			for (int y = 40; y < bm.Height; y++)
				for (int x = 0; x < bm.Width; x++)
				{
					Color c = bm.GetPixel(x, y);
					if (c.R == 255 && c.G == 255 && c.B == 0)
					{
						yellowX += x;
						yellow++;
					}
					else if (c.B - c.R > 40 && c.B > 120)
					{
						blueX += x;
						blue++;
					}
				}
			Assert.True(yellowX / yellow + 60 < blueX / blue);
			form.Dispose();
		}
	}
}
