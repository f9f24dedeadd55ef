/*
 * Checks the SeriesCollection converter: semicolons split series and commas values, so
 * "100,20,80.5;1,2" gives two series, the first's third value 80.5, and converts back unchanged.
 */
using System.Collections;
using System.ComponentModel;
using MindFusion.Charting;
using Xunit;

namespace Charting.Tests
{
	public class ConverterTests
	{
		[Fact]
		public void SeriesTextReadsIntoSeriesAndWritesBack()
		{
			TypeConverter converter = TypeDescriptor.GetConverter(typeof(SeriesCollection));
			SeriesCollection series = (SeriesCollection)converter.ConvertFrom("100,20,80.5;1,2");

			Assert.Equal(2, series.Count);
			Assert.Equal(80.5, series[0][2]);
			Assert.Equal("100,20,80.5;1,2", converter.ConvertToString(series));
		}
	}
}
