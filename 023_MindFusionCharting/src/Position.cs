namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies where the axis' labels should be placed.
	/// </summary>
	public enum Position
	{
		/// <summary>
		/// Labels are on the bottom side of the axis.
		/// </summary>
		Bottom, 

		
		/// <summary>
		/// Labels are on the left side of the axis.
		/// </summary>
		Left,


		/// <summary>
		/// Labels are on the right side of the axis.
		/// </summary>
		Right,


		/// <summary>
		/// Labels are on the top side of the axis.
		/// </summary>
		Top, 
	}
}
