namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the sign of the values in the chart data.
	/// </summary>
	internal enum DataType
	{
		/// <summary>
		/// The data holds both negative and positive values.
		/// </summary>
		Mixed,


		/// <summary>
		/// The data holds negative values.
		/// </summary>
		Negative,


		/// <summary>
		/// The data holds positive values.
		/// </summary>
		Positive
	}
}
