using System.Drawing;
using MindFusion.Charting.WinForms;
using Xunit;

namespace Charting.Tests
{
	public class Sample027Tests
	{
		[Fact]
		public void BothTeamsLinesAreDrawn()
		{
			var form = new MindFusion.Charting.WinForms.Samples.CS.TeamPerformance.MainForm();
			LineChart chart = (LineChart)form.Controls[0];
			using (Bitmap bm = (Bitmap)chart.CreateBitmap())
			{
				// The thin lines of Mary's team (#C0C0FF) and John's team (#FFFF80), told from the
				// pale cyan background and the blue grid by their tints.
				int mary = 0, john = 0;
				for (int y = 0; y < bm.Height; y++)
					for (int x = 0; x < bm.Width; x++)
					{
						Color c = bm.GetPixel(x, y);
						if (c.R > 230 && c.G > 230 && c.B < 200)
							john++;
						if (c.B > 240 && c.R < 215 && c.G < 215 && System.Math.Abs(c.R - c.G) < 12)
							mary++;
					}
				Assert.True(mary > 60, "mary " + mary);
				Assert.True(john > 60, "john " + john);
			}
			form.Dispose();
		}
	}
}
