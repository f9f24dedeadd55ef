namespace MindFusion.Charting
{

	/// <summary>
	/// Specifies the bar type
	/// </summary>
	/// <example>
	/// Display a bar chart in 3D of 10 series.
	/// <code>
	/// BarChart barChart = new BarChart();
	///	barChart.SeriesCount = 10;
	///	barChart.BarType = BarType.Clustered3D; // set the bar type
	///	barChart.View3D = true;
	///	barChart.SeriesLayout = BarSeriesLayout.InColumn;
	///	barChart.SeriesOffsetZ = 40;
	///	barChart.XAxisSettings.LabelType = AxisLabelType.AutoScale;
	///	barChart.XAxisSettings.LinesType = AxisLinesType.Auto;
	///	barChart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
	///	barChart.YAxisSettings.LinesType = AxisLinesType.Auto;
	///	barChart.YAxisDataScale = DataValueScale.Exponential;
	///
	///	barChart.ShadowOffsetX=3;
	///	barChart.ShadowOffsetY=3;
	///	barChart.View3D=true;
	///
	///	barChart.ChartType= ChartTypes.Bar;
	/// </code>
	/// </example>
	/// <example>
	/// Display a bar chart of 10 series.
	/// <code>
	/// BarChart barChart = new BarChart();
	///	barChart.SeriesCount = 10;
	///	barChart.BarType = BarType.Clustered2D; // set the bar type
	///	barChart.SeriesLayout = BarSeriesLayout.InColumn;
	///
	///	barChart.SeriesOffsetZ = 40;
	///	barChart.XAxisSettings.LabelType = AxisLabelType.AutoScale;
	///	barChart.XAxisSettings.LinesType = AxisLinesType.Auto;
	///	barChart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
	///	barChart.YAxisSettings.LinesType = AxisLinesType.Auto;
	///	barChart.YAxisDataScale = DataValueScale.Exponential;
	///
	///	barChart.ShadowOffsetX=3;
	///	barChart.ShadowOffsetY=3;
	///	barChart.View3D=true;
	///
	///	barChart.ChartType= ChartTypes.Bar;
	/// </code>
	/// </example>
	public enum BarType
	{
		/// <summary>
		/// Bars from each series are drawn adjacent to one another. The chart is 2D.
		/// </summary>
		Clustered2D = 3,


		/// <summary>
		/// Bars from each series are drawn adjacent to one another. The chart is 3D.
		/// </summary>
		Clustered3D,


		/// <summary>
		/// Series are drawn as separated groups of adjacent bars. The chart is 2D.
		/// </summary>
		Groups2D,


		/// <summary>
		/// Series are drawn as separated groups of adjacent bars. The chart is 3D.
		/// </summary>
		Groups3D,


		/// <summary>
		/// Each series is drawn as a single large bar. The chart is 2D.
		/// </summary>
		Single2D,


		/// <summary>
		/// Each series is drawn as a single large bar. The chart is 3D.
		/// </summary>
		Single3D
	}
}
