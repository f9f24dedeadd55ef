namespace MindFusion.Charting
{

	/// <summary>
	/// Specifies the order the series are displayed.
	/// </summary>
	/// <seealso cref="MindFusion.Charting.SortSeriesBy" />
	public enum SortOrder
	{
		/// <summary>
		/// Ascending order of the series.
		/// </summary>
		Ascending = 3,


		/// <summary>
		/// Descending order of the series.
		/// </summary>
		Descending,


		/// <summary>
		/// No sorting.
		/// </summary>
		None
	}
}
