namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the label position when the user moves the mouse in the chart area.
	/// </summary>
	internal enum LblPos
	{
		/// <summary>
		/// The label position is above the mouse position.
		/// </summary>
		Up, 

		/// <summary>
		/// The label position is below the mouse position.
		/// </summary>
		Down,


		/// <summary>
		/// The label position is at the left of the mouse position. 
		/// </summary>
		Left, 

	
		/// <summary>
		/// The label position is at the right of the mouse position.
		/// </summary>
		Right,	
	}
}
