/*
 * Exercises three forms of the demo sample. The memory form's newest reading is checked against
 * this machine's /proc/meminfo, and a reflected timer tick must keep the series at 200 readings.
 * The shares bar chart must hold two values and a red bar. A click on a pie piece of the clients
 * form must swap the pie for that month's bar chart.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using MindFusion.Charting.WinForms;
using MindFusion.Charting.WinForms.Samples.CS.Demo;
using Xunit;

namespace Charting.Tests
{
	public class Sample024Tests
	{
		[Fact]
		public void MemoryMonitorReadsThisMachine()
		{
			MemoryForm form = new MemoryForm();
			LineChart line = form.Controls.OfType<LineChart>().Single();
			BarChart bar = form.Controls.OfType<BarChart>().Single();

			// The constructor's first reading is the newest point of the memory series.
			ArrayList memory = (ArrayList)line.YData[1];
			// Takes the second whitespace-separated token of the MemAvailable line, a figure in
			// kilobytes, so the test needs a Linux /proc file system.
			double available = double.Parse(File.ReadAllLines("/proc/meminfo")
				.First(l => l.StartsWith("MemAvailable:")).Split(new[] { ' ' },
				StringSplitOptions.RemoveEmptyEntries)[1]);
			// A 20% band allows for memory that changes between the form's reading and this one.
			Assert.InRange((double)memory[memory.Count - 1], available * 0.8, available * 1.2);
			Assert.True(Convert.ToDouble(((IList)bar.Data[0])[0]) >= 1);

			// A timer tick shifts the series by one reading.
			typeof(MemoryForm).GetMethod("OnTimer", BindingFlags.NonPublic | BindingFlags.Instance)
				.Invoke(form, new object[] { null, EventArgs.Empty });
			// The series length stays at 200 after the tick.
			Assert.Equal(200, memory.Count);
			// The reading that was newest before the tick now sits second from the end.
			Assert.True((double)memory[memory.Count - 2] > 0);
			form.Dispose();
		}

		[Fact]
		public void SharesChartsShowTheProvidersValues()
		{
			SharesForm form = new SharesForm();
			// The bar chart lives inside a panel, and Single throws unless exactly one is found.
			BarChart bar = form.Controls.OfType<Panel>()
				.SelectMany(p => p.Controls.OfType<BarChart>()).Single();
			IList values = (IList)bar.Data[0];
			Assert.Equal(2, values.Count);
			// Cast<double> requires the values to be boxed doubles.
			Assert.All(values.Cast<double>(), v => Assert.InRange(v, 1, 200));

			// The second bar takes the red gradient brush.
			Bitmap bm = (Bitmap)bar.CreateBitmap();
			bool red = false;
			// The loops stop at the first strongly red pixel.
			for (int y = 0; y < bm.Height && !red; y++)
				for (int x = 0; x < bm.Width && !red; x++)
				{
					Color c = bm.GetPixel(x, y);
					red = c.R > 150 && c.G < 60 && c.B < 60;
				}
			Assert.True(red);
			form.Dispose();
		}

		[Fact]
		public void ClientsPieShowsSalesAveragesAndAClickShowsThatMonthsBars()
		{
			ClientsForm form = new ClientsForm();
			form.Show();
			PieChart pie = form.Controls.OfType<PieChart>().Single();
			BarChart bar = form.Controls.OfType<BarChart>().Single();
			// January's average of the six products' sales in Sales.mdb.
			Assert.Equal(290.85, (double)pie.Data[0], 2);

			Point hit = Point.Empty;
			// Searches every second pixel for a point that hits a pie piece.
			for (int y = 0; y < pie.Height && hit.IsEmpty; y += 2)
				for (int x = 0; x < pie.Width && hit.IsEmpty; x += 2)
					if (pie.HitTest(x, y) is MindFusion.Charting.PiePiece)
						hit = new Point(x, y);
			// The piece's zero-based Index selects the month name, and the months array covers
			// only six.
			int month = ((MindFusion.Charting.PiePiece)pie.HitTest(hit.X, hit.Y)).Index;
			// Control.OnMouseDown is protected, so reflection is used to raise MouseDown, which
			// reaches the form's handler as a real click would.
			typeof(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic | BindingFlags.Instance)
				.Invoke(pie, new object[] { new MouseEventArgs(MouseButtons.Left, 1, hit.X, hit.Y, 0) });

			Assert.True(bar.Visible);
			Assert.False(pie.Visible);
			string[] months = { "January", "February", "March", "April", "May", "June" };
			Assert.Equal("Sales for " + months[month] + " 2007", bar.TitleText);
			Assert.Equal(6, ((IList)bar.Data[0]).Count);
			form.Dispose();
		}
	}
}
