namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the way the series are sorted.
	/// </summary>
	/// <seealso cref="MindFusion.Charting.SortOrder" />
	/// <example>
	/// Display stacked bars without sorting their series.
	/// <code>
	/// BarChart barChart = new BarChart();
	/// UIBarChart.SeriesData = {{4,1,3,4},{3,1,2,3},{2,4,3,1},{1,3,1,2}};
	/// barChart.SeriesLayout = BarSeriesLayout.Stacked;
	/// barChart.SortBy = SortSeriesBy.Nothing;
	/// barChart.SortOrder = SortOrder.Ascending;
	/// </code>
	/// Sort series by their sum (the default).
	/// <code>
	/// barChart.SortBy = SortSeriesBy.Sum;
	/// </code>
	/// Sort series by their maximum values.
	/// <code>
	/// barChart.SortBy = SortSeriesBy.MaxValue;
	/// </code>
	/// </example>
	public enum SortSeriesBy
	{
		/// <summary>
		/// Series are sorted based on their maximum value.
		/// </summary>
		MaxValue,


		/// <summary>
		/// No sorting is performed.
		/// </summary>
		Nothing,


		/// <summary>
		/// Series are sorted based on their sums.
		/// </summary>
		Sum,
	}
}
