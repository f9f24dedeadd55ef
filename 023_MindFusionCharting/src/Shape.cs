using System.ComponentModel;

namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the shape used to represent a line chart point.
	/// </summary>
	[TypeConverter(typeof(ShapeConverter))]
	public enum Shape
	{
		/// <summary>
		/// Point is represented by a circle or disc.
		/// </summary>
		Circle,


		/// <summary>
		/// Point is represented by rhombus.
		/// </summary>
		Rhombus,


		/// <summary>
		/// Point is represented by square.
		/// </summary>
		Square,


		/// <summary>
		/// Point is represented by triangle.
		/// </summary>
		Triangle,


		/// <summary>
		/// No marker is drawn for the point.
		/// </summary>
		None
	}
}
