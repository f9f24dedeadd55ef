using System.ComponentModel;

namespace MindFusion.Charting
{
	/// <summary>
	/// Converts a Shape to and from its name for the property grid and designer code.
	/// </summary>
	public class ShapeConverter : EnumConverter
	{
		public ShapeConverter()
			: base(typeof(Shape))
		{
		}
	}
}
