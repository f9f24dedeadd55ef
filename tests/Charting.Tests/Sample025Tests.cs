/*
 * Shows the performance form, pumps its message loop until the timer has added at least three
 * processor readings or five seconds pass, and checks that both series grew in step.
 */
using System.Collections;
using System.Diagnostics;
using System.Windows.Forms;
using MindFusion.Charting.WinForms;
using Xunit;

namespace Charting.Tests
{
	public class Sample025Tests
	{
		[Fact]
		public void TheTimerAddsReadingsToBothSeries()
		{
			var form = new MindFusion.Charting.WinForms.Samples.CS.Performance.MainForm();
			// Shown as Application.Run shows it: Load creates the counters and starts the timer.
			form.Show();
			LineChart chart = (LineChart)form.Controls[0];
			IList processor = (IList)chart.YData[0];
			IList disk = (IList)chart.YData[1];
			Stopwatch watch = Stopwatch.StartNew();
			// DoEvents lets the form's timer fire, and the short sleep keeps the loop from
			// spinning.
			while (processor.Count < 3 && watch.ElapsedMilliseconds < 5000)
			{
				Application.DoEvents();
				System.Threading.Thread.Sleep(10);
			}
			Assert.True(processor.Count >= 3);
			// Every tick adds to the disk series as well, so the counts match.
			Assert.Equal(processor.Count, disk.Count);
			form.Dispose();
		}
	}
}
