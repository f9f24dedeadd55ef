/*
 * Draws the weekly-time pie and counts violet and orange pixels, checking that the 50 slice covers
 * more area than the pulled-out 15 slice.
 */
using System.Drawing;
using MindFusion.Charting.WinForms;
using MindFusion.Charting.WinForms.Samples.CS.WeeklyTime;
using Xunit;

namespace Charting.Tests
{
	public class Sample009Tests
	{
		[Fact]
		public void InstructionSliceIsTheLargest()
		{
			MainForm form = new MainForm();
			PieChart chart = (PieChart)form.Controls[0];
			Bitmap bm = (Bitmap)chart.CreateBitmap();
			// Data 10,5,17,50,15,15: the violet Instruction slice (50) against the orange
			// Consultation slice (15) that PieceOutIndex pulls out.
			int violet = 0, orange = 0;
			for (int y = 0; y < bm.Height; y++)
				for (int x = 0; x < bm.Width; x++)
				{
					Color c = bm.GetPixel(x, y);
					// Violet means that both red and blue exceed green by more than 40.
					if (c.R - c.G > 40 && c.B - c.G > 40)
						violet++;
					else if (c.R - c.G > 40 && c.G - c.B > 30)
						orange++;
				}
			Assert.True(orange > 500);
			// Stays in integers: it holds when violet exceeds 1.5 times orange.
			Assert.True(2 * violet > 3 * orange);
			form.Dispose();
		}
	}
}
