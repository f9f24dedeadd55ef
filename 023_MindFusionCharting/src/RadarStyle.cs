namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the presentation style of a RadarChart.
	/// </summary>
	/// <remarks>You can combine multiple styles, for example Arcs | Lines | Points.</remarks>
	[System.Flags]
	public enum RadarStyle 
	{
		/// <summary>
		/// Radar chart with arcs representing the series points.
		/// </summary>
		Arcs = 0x2,


		/// <summary>
		/// Radar chart with lines representing the series points.
		/// </summary>
		Lines = 0x4,


		/// <summary>
		/// Radar chart with points (little circles) representing the series points.
		/// </summary>
		Points = 0x8
	}
}
