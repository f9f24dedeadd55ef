namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the alignment of a label relative to the anchor point.
	/// </summary>
	public enum Alignment 
	{
		/// <summary>
		/// The label is drawn near, after the anchor. 
		/// </summary>
		Begin,


		/// <summary>
		/// The label is centered around the anchor position.
		/// </summary>
		Center,


		/// <summary>
		/// The label is drawn far, before the anchor position.
		/// </summary>
		End
	}
}
