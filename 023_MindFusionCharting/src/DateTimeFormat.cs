namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies format for date and time axis values.
	/// </summary>
	public enum DateTimeFormat
	{
		/// <summary>
		/// Custom formatting.
		/// </summary>
		CustomDateTime,


		/// <summary>
		/// Full date time.
		/// </summary>
		FullDateTime,


		/// <summary>
		/// Long date.
		/// </summary>
		LongDate,
	
	
		/// <summary>
		/// Long time.
		/// </summary>
		LongTime,

	
		/// <summary>
		/// Month date and time.
		/// </summary>
		MonthDateTime,

	
		/// <summary>
		/// None.
		/// </summary>
		None,

	
		/// <summary>
		/// Short date.
		/// </summary>
		ShortDate,

	
		/// <summary>
		/// Short time.
		/// </summary>
		ShortTime,

	
		/// <summary>
		/// Year date and time.
		/// </summary>
		YearDateTime
	}
}
