namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies we sort the axis' data from right to left or from reverse.
	/// </summary>
	internal enum Order
	{
		/// <summary>
		/// We sort the axis' data from reverse
		/// </summary>
		Reverse,
		
		/// <summary>
		/// We sort the axis' data from right to left.
		/// </summary>
		Right
	}
}
