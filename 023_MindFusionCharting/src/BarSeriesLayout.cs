namespace MindFusion.Charting
{

	/// <summary>
	/// Specifies the layout of Bar3D and Bar2D chart types.
	/// </summary>
	/// <remarks>
	/// For Bar3D chart types all series layouts are valid. If a Bar2D chart layout is vertical InStack and InRow
	/// layouts are not valid because in a vertical bar chart bars are not drawn horizontally.
	/// </remarks>
	public enum BarSeriesLayout
	{
		/// <summary>
		/// The bars from different series are drawn in column.
		/// </summary>
		InColumn =3,


		/// <summary>
		/// The bars from different series are drawn in row.
		/// </summary>
		InRow,


		/// <summary>
		/// The bars from different series are stacked.
		/// </summary>
		Stacked
	}
}
