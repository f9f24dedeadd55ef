namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies grid types.
	/// </summary>
	public enum GridType
	{
		/// <summary>
		/// Specifies a chess grid type.
		/// </summary>
		Chess,


		/// <summary>
		/// Specifies a crossed grid type.
		/// </summary>
		Crossed,


		/// <summary>
		/// Specifies a custom grid type.
		/// </summary>
		Custom,


		/// <summary>
		/// Specifies a horizontal grid type.
		/// </summary>
		HorScale,


		/// <summary>
		/// Specifies no grid type.
		/// </summary>
		None,


		/// <summary>
		/// Specifies a vertical grid type.
		/// </summary>
		VertScale
	}
}
