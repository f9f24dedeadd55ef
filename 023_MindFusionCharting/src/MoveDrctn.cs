namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the direction of the mouse when it moves on the chart area.
	/// </summary>
	internal enum MoveDrctn
	{
		/// <summary>
		/// The mouse is moving in an X axis direction. 
		/// </summary>
		X,


		/// <summary>
		/// The mouse is moving in an Y axis direction.
		/// </summary>
		Y
	}
}
