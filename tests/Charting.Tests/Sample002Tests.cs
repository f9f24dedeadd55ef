using System;
using System.Collections;
using System.Windows.Forms;
using CompletePrint;
using MindFusion.Charting.WinForms;
using Xunit;

namespace Charting.Tests
{
	public class Sample002Tests
	{
		[Fact]
		public void ChartFollowsThePickedDates()
		{
			// The pickers open on 10 January 2007 and today: the seven customers added from March
			// 2007 to October 2008, read from Customers.mdb.
			Form1 form = new Form1();
			LineChart chart = (LineChart)form.Controls["lineChart1"];
			Assert.Equal(new double[] { 2760.20, 4105.90, 1890.00, 3310.40, 2240.65, 5020.00, 1475.30 }, Sales(chart));

			// A start in 2008 re-queries and leaves the last three.
			((DateTimePicker)form.Controls["startDateTimePicker"]).Value = new DateTime(2008, 1, 10);
			Assert.Equal(new double[] { 2240.65, 5020.00, 1475.30 }, Sales(chart));
			Assert.Equal(4.0, chart.XAxisSettings.MaxValue);

			// Up to 15 August 2007 the two sales, 2760.2 and 4105.9, read as dates in their text:
			// they stay numbers, and the chart draws them.
			((DateTimePicker)form.Controls["startDateTimePicker"]).Value = new DateTime(2007, 1, 10);
			((DateTimePicker)form.Controls["endDateTimePicker"]).Value = new DateTime(2007, 8, 15);
			Assert.Equal(new double[] { 2760.20, 4105.90 }, Sales(chart));
			chart.CreateBitmap().Dispose();
			form.Dispose();
		}

		private static double[] Sales(LineChart chart)
		{
			return (double[])((ArrayList)chart.YData[0]).ToArray(typeof(double));
		}
	}
}
