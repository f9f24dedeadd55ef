namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the kind of radar chart that is going to be drawn.
	/// </summary>
	public enum RadarType
	{
		/// <summary>
		/// Polar chart with two-dimensional shape.
		/// </summary>
		Polar2D = 0x3,


		/// <summary>
		/// Polar chart with three-dimensional shape.
		/// </summary>
		Polar3D,


		/// <summary>
		/// Radar chart with two-dimensional shape.
		/// </summary>
		Radar2D,

		/// <summary>
		/// Radar chart with three-dimensional shape.
		/// </summary>
		Radar3D,
	}
}
