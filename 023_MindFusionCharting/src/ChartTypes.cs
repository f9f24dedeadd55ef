namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies chart types that can be displayed by a chart component.
	/// </summary>
	public enum ChartTypes
	{
		/// <summary>
		/// BarChart type.
		/// </summary>
		Bar,

		/// <summary>
		/// LineChart or AreaChart type.
		/// </summary>
		Line,

		/// <summary>
		/// PieChart type.
		/// </summary>
		Pie,


		/// <summary>
		/// RadarChart type.
		/// </summary>
		Radar
	}
}
