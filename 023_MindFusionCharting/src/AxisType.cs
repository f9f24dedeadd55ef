using System.ComponentModel;

namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the axis type.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum AxisType
	{
			/// <summary>
			/// The X axis.
			/// </summary>
			XAxis,


			/// <summary>
			/// The Y axis.
			/// </summary>
			YAxis,


			/// <summary>
			/// The second Y axis.
			/// </summary>
			Y2Axis	
	}
}
