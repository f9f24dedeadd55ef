/*
 * Draws the product-innovation pie and counts pixels by hue to check that slice area follows the
 * revenues.
 */
using System.Drawing;
using MindFusion.Charting.WinForms;
using MindFusion.Charting.WinForms.Samples.CS.ProductInnovation;
using Xunit;

namespace Charting.Tests
{
	public class Sample011Tests
	{
		[Fact]
		public void SlicesFollowTheRevenues()
		{
			MainForm form = new MainForm();
			PieChart chart = (PieChart)form.Controls[0];
			Bitmap bm = (Bitmap)chart.CreateBitmap();
			// Data 20,59,41,53: the green Pittsburgh slice (53) outweighs the orange Denver one (20).
			int green = 0, orange = 0;
			for (int y = 0; y < bm.Height; y++)
				for (int x = 0; x < bm.Width; x++)
				{
					Color c = bm.GetPixel(x, y);
					// Green must lead both red and blue by more than 60.
					if (c.G - c.R > 60 && c.G - c.B > 60)
						green++;
					else if (c.R - c.G > 40 && c.G - c.B > 30)
						orange++;
				}
			Assert.True(orange > 500);
			// With values 53 and 20 the expected ratio is about 2.65, so a factor of 2 leaves
			// margin.
			Assert.True(green > 2 * orange);
			form.Dispose();
		}
	}
}
