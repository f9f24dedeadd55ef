namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies border settings.
	/// </summary>
	public enum Border
	{
		/// <summary>
		/// The border has a circle shape with the same width and height.
		/// </summary>
		Circle,
		

		/// <summary>
		/// The border is disabled.
		/// </summary>
		None,


		/// <summary>
		/// the border has a rectanglular shape.
		/// </summary>
		Rectangle,


		/// <summary>
		/// The border has a rectangle shape with rounded corners.
		/// </summary>
		RoundedRect,
	}
}
