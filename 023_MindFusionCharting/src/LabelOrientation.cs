namespace MindFusion.Charting
{
	/// <summary>
	/// Represents text orientations in PieChart labels.
	/// </summary>
	public enum LabelOrientation
	{
		/// <summary>
		/// Text will be drawn oriented from bottom to top.
		/// </summary>
		BottomToTop,


		/// <summary>
		/// Specifies that the text is drawn among a given segment (vertically).
		/// </summary>
		InColumn,


		/// <summary>
		/// Specifies that the text is drawn through a given segment (horizontally)
		/// </summary>
		InRow,


		/// <summary>
		/// Text will be drawn oriented from top to bottom
		/// </summary>
		TopToBottom,
	}
}
