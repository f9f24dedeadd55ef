namespace MindFusion.Charting
{
	/// <summary>
	/// Defines different number formats that are supported.
	/// </summary>
	public enum NumberFormat 
	{
		/// <summary>
		/// Currency. 
		/// </summary>
		Currency,


		/// <summary>
		/// Fixed point, 2 decimal places.
		/// </summary>
		Fixed_point,


		/// <summary>
		/// Fixed point, no decimal places.
		/// </summary>
		Fixed_point_0Digits,


		/// <summary>
		/// Fixed point, 6 decimal places.
		/// </summary>
		Fixed_point_6Digits,


		/// <summary>
		/// Fixed point, 2 or 7 decimal places. 
		/// </summary>
		General,


		/// <summary>
		/// Fixed point, 2 decimal places.
		/// </summary>
		General_2Digits,


		/// <summary>
		/// Fixed point, 7 decimal places.
		/// </summary>
		General_7Digits,


		/// <summary>
		/// Do not specify any number format.
		/// </summary>
		None,


		/// <summary>
		/// Fixed point, 2 decimal places.
		/// </summary>
		Number,


		/// <summary>
		/// Fixed point, 4 decimal places.
		/// </summary>
		Number_4Digits,


		/// <summary>
		/// Percent format.
		/// </summary>
		Percent,


		/// <summary>
		/// Scientific notation.
		/// </summary>
		Scientific,


		/// <summary>
		/// Scientific notation, 4 decimal places.
		/// </summary>
		Scientific_4Digits,


		/// <summary>
		/// Scientific notation, 10 decimal places.
		/// </summary>
		Scientific_10Digits,


		/// <summary>
		/// Fixed point, 1 decimal place.
		/// </summary>
		Fixed_point_1Digit,
	}
}
