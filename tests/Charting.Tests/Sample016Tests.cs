using System.Drawing;
using System.Windows.Forms;
using MindFusion.Charting.WinForms;
using Xunit;

namespace Charting.Tests
{
	public class Sample016Tests
	{
		[Fact]
		public void RainfallIsDrawnAgainstTheSecondYAxis()
		{
			var form = new MindFusion.Charting.WinForms.Samples.CS.SecondY.MainForm();
			// Shown as Application.Run shows it, so Load runs.
			form.Show();
			Application.DoEvents();
			LineChart chart = (LineChart)form.Controls[1];
			using (Bitmap bm = (Bitmap)chart.CreateBitmap())
			{
				// Twelve 8-pixel squares a series: rainfall (second axis) in pale yellow, the
				// two temperatures in pale green and pale red.
				Assert.True(Sample015Tests.Count(bm, Color.FromArgb(255, 255, 198)) > 240);
				Assert.True(Sample015Tests.Count(bm, Color.FromArgb(180, 250, 180)) > 240);
				Assert.True(Sample015Tests.Count(bm, Color.FromArgb(255, 221, 221)) > 240);
			}
			form.Dispose();
		}
	}
}
