namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the way labels are displayed.
	/// </summary>
	public enum AxisLabelType
	{
		/// <summary>
		/// The labels are automatically calculated.
		/// </summary>
		AutoScale,


		/// <summary>
		/// The labels are computed from the chart data itself.
		/// </summary>
		ChartData,


		/// <summary>
		/// The labels are set manually.
		/// </summary>
		CustomText,	
	
	
		/// <summary>
		/// No labels are displayed.
		/// </summary>
		Empty,
	}
}
