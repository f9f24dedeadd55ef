namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the type of line chart and area chart.
	/// </summary>
	[System.Flags]
	public enum LineTypes
	{
		/// <summary>
		/// Two dimensional area chart.
		/// </summary>
		Area = 0x01,


		/// <summary>
		/// Three dimensional area chart.
		/// </summary>
		Area3D = 0x02,


		/// <summary>
		/// Two dimensional line chart.
		/// </summary>
		Line = 0x04,


		/// <summary>
		/// Three dimensional line chart.
		/// </summary>
		Line3D = 0x08,


		/// <summary>
		/// Two dimensional bubble chart. Point values are represented by circles.
		/// </summary>
		Scatter = 0x10,


		/// <summary>
		/// Two dimensional bubble chart. Point values are represented by circles or small discs.
		/// </summary>
		Bubble = 0x20,

		/// <summary>
		/// Thee dimensional bubble chart. Point values are represented by spheres.
		/// </summary>
		Bubble3D = 0x40,

		/// <summary>
		/// Markers and bubbles are drawn with anti-aliasing.
		/// </summary>
		AntiAliasing = 0x80,

		/// <summary>
		/// Scatter markers of a series are not joined, so each series takes its own depth slot.
		/// </summary>
		Unconnected = 0x100,

		/// <summary>
		/// Series are stacked.
		/// </summary>
		Stacked = 0x200,

		/// <summary>
		/// Series are stacked to 100 percent.
		/// </summary>
		Stacked100 = 0x400
	}
}
