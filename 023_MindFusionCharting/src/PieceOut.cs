namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies a segment what exploding from the center of the PieChart is set.
	/// </summary>
	internal enum PieceOut
	{
		/// <summary>
		/// No segment is out of the PieChart.
		/// </summary>
		None,


		/// <summary>
		/// All segments are out of the Piechart.
		/// </summary>
		All,


		/// <summary>
		/// One segment is out of the Piechart. The index of the exploding segment
		/// must be given.
		/// </summary>
		ByIndex
	}
}
