/*
 * Drives the line hit-tester sample through its private mouse-down handler. A miss must leave the
 * label unchanged, and a hit on the third scatter must switch to that year's twelve-month pie.
 */
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using LineHitTester;
using MindFusion.Charting;
using Xunit;

namespace Charting.Tests
{
	public class Sample005Tests
	{
		[Fact]
		public void ClickOnAScatterShowsItsYear()
		{
			Form1 form = new Form1();
			// The designer's controls are private fields, so they are read through Field rather
			// than through the Controls collection.
			MindFusion.Charting.WinForms.LineChart line = (MindFusion.Charting.WinForms.LineChart)Field(form, "lineChart1");
			MindFusion.Charting.WinForms.PieChart pie = (MindFusion.Charting.WinForms.PieChart)Field(form, "pieChart1");
			Label label = (Label)Field(form, "label1");
			string prompt = label.Text;
			MethodInfo mouseDown = typeof(Form1).GetMethod("lineChart1_MouseDown", BindingFlags.Instance | BindingFlags.NonPublic);

			// A click on empty space hits nothing and leaves the line chart showing.
			Assert.Null(line.HitTest(2, 2));
			// The handler is private and is invoked by reflection, with the chart as sender and a
			// left click at the same point that was just shown to miss.
			mouseDown.Invoke(form, new object[] { line, new MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0) });
			Assert.Equal(prompt, label.Text);

			// The third scatter (2003) opens that year's pie.
			Point hit = Point.Empty;
			// Scans every third pixel in both directions and stops at the first point whose hit is
			// the scatter with zero-based Index 2.
			for (int y = 0; y < line.Height && hit.IsEmpty; y += 3)
				for (int x = 0; x < line.Width && hit.IsEmpty; x += 3)
				{
					Scatter sc = line.HitTest(x, y) as Scatter;
					if (sc != null && sc.Index == 2)
						hit = new Point(x, y);
				}
			Assert.False(hit.IsEmpty);
			mouseDown.Invoke(form, new object[] { line, new MouseEventArgs(MouseButtons.Left, 1, hit.X, hit.Y, 0) });
			Assert.Equal("Year 2003", pie.TitleText);
			Assert.Equal("Click on the chart to get back.", label.Text);

			// The pie shows the year's twelve months in the brushes of the form's resources.
			Bitmap bm = (Bitmap)pie.CreateBitmap();
			// The pie's data holds one entry for each month of the clicked year.
			Assert.Equal(12, pie.Data.Count);
			Assert.NotEqual(new Point(-1, -1), ControlsTests.Find(bm, Color.FromArgb(0x46, 0x82, 0xB4)));
			Assert.NotEqual(new Point(-1, -1), ControlsTests.Find(bm, Color.FromArgb(0x70, 0x80, 0x90)));
			form.Dispose();
		}

		/// <summary>
		/// GetField returns null for an unknown name, so a wrong name ends in a
		/// NullReferenceException on GetValue.
		/// </summary>
		static object Field(Form1 form, string name)
		{
			return typeof(Form1).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
		}
	}
}
