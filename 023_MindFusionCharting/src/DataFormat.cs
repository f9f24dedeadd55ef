namespace MindFusion.Charting
{
	/// <summary>
	/// Defines the data format that is shown as an axis labels or bar values.
	/// </summary>
	public enum DataFormat
	{
		/// <summary>
		/// Data format is automatically detected.
		/// </summary>
		Auto,


		/// <summary>
		/// Data format is DateTime.
		/// </summary>
		DateTime,


		/// <summary>
		/// Data format is number.
		/// </summary>
		Number
	}
}
