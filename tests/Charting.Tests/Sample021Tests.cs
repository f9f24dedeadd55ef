using System.Collections;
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

			// Reverse axes puts the incomes on the X axis.
			typeof(MainForm).GetMethod("btReverse_Click", BindingFlags.NonPublic | BindingFlags.Instance)
				.Invoke(form, new object[] { null, null });
			Assert.True(line.Horizontal);
			Assert.Equal(371000.0, (double)((ArrayList)line.XData[0])[11]);
			form.Dispose();
		}
	}
}
