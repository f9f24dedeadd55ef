namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the pie type.
	/// </summary>
	public enum PieType
	{
		

		/// <summary>
		/// Specifies a two-dimensional pie that has a hole in its middle.
		/// </summary>
		Doughnut2D = 0,


		/// <summary>
		/// Specifies a three-dimensional pie that has a hole in its middle. 
		/// </summary>
		Doughnut3D,


		/// <summary>
		/// Specifies a two-dimensional pie.
		/// </summary>
		Pie2D,

		/// <summary>
		/// Specifies a three-dimensional pie.
		/// </summary>
		Pie3D 
	}
}
