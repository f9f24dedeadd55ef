using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using MindFusion.Charting.WinForms;
using MindFusion.Charting.WinForms.Samples.CS.Income;
using Xunit;

namespace Charting.Tests
{
	public class Sample021Tests
	{
		[Fact]
		public void ChartsShowTheIncomeRowsAndReverseSwapsTheAxes()
		{
			// The constructor fills the data set from Income.mdb and binds both charts to it.
			MainForm form = new MainForm();
			LineChart line = (LineChart)form.Controls["lineChart"];
			PieChart pie = (PieChart)form.Controls["pieChart"];
			Assert.Equal(12, pie.Data.Count);
			Assert.Equal(182000.0, (double)pie.Data[0]);
			Assert.Equal(371000.0, (double)pie.Data[11]);
			Assert.Equal(371000.0, (double)((ArrayList)line.YData[0])[11]);
			Assert.Equal("1995", ((ArrayList)line.XLabels[0])[0].ToString());
			// The Y axis "in thousands" labels its top income, 371000, as 371.
			List<string> labels = Labels(line);
			Assert.Contains(371.0.ToString("N"), labels);
			Assert.DoesNotContain(371000.0.ToString("N"), labels);

			// Reverse axes puts the incomes on the X axis.
			typeof(MainForm).GetMethod("btReverse_Click", BindingFlags.NonPublic | BindingFlags.Instance)
				.Invoke(form, new object[] { null, null });
			Assert.True(line.Horizontal);
			Assert.Equal(371000.0, (double)((ArrayList)line.XData[0])[11]);
			Assert.Contains(371.0.ToString("N"), Labels(line));
			form.Dispose();
		}

		/// <summary>The texts the control's chart draws.</summary>
		private static List<string> Labels(LineChart line)
		{
			var chart = (MindFusion.Charting.Chart)typeof(LineChart)
				.GetField("chart", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(line);
			TextRecordingGraphics recorder = null;
			CoreCanvas.Draw(chart, g => recorder = new TextRecordingGraphics(g)).Dispose();
			return recorder.Texts;
		}
	}
}
