namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the contents of the outer labels of PieCharts.
	/// </summary>
	public enum LabelType
	{
		/// <summary>
		/// The data is taken from the OuterLabels collection.
		/// </summary>
		CustomText,


		/// <summary>
		/// No outer labels are drawn.
		/// </summary>
		Empty,


		/// <summary>
		/// The data is taken from the PieChart's Data collection.
		/// </summary>
		Data,


		/// <summary>
		/// The data is taken as percents of a given segment (normalized from 1 to 100).
		/// </summary>
		Percents,	
	}
}
