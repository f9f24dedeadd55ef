namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the move state in UIChart.
	/// </summary>
	internal enum Move 
	{
		/// <summary>
		/// Specifies that the mouse is moving in the chart area.
		/// </summary>
		yes,
		

		/// <summary>
		/// Specifies that the mouse is not moving in the chart area.
		/// </summary>
		no
	}
}
