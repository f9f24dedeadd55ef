using System;
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Represents a data point on a chart axis.
	/// </summary>
	internal sealed class AxisData : ICloneable
	{
		/// <summary>
		/// Keeps the data value.
		/// </summary>
		public double Number;
		/// <summary>
		/// Keeps a rounded version of the data value.
		/// </summary>
		public double ShortNumber;
		/// <summary>
		/// Keeps the number converted to a string.
		/// </summary>
		public string Text;
		/// <summary>
		/// Keeps the coordinates of the data point.
		/// </summary>
		public PointF Coordinate;
		/// <summary>
		/// Keeps the brush used to write the axis data values.
		/// </summary>
		public MindFusion.Drawing.Brush AxisDataBrush;

		/// <summary>
		/// Creates a new AxisData object.
		/// </summary>
		public AxisData()
		{
			Number = 0;
			ShortNumber = 0;
			Coordinate = new PointF (0, 0);
			Text = "";
			// Each new instance gets its own black brush. Clone replaces it with the source's
			// brush.
			AxisDataBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
		}

		/// <summary>
		/// Returns a copy of the object.
		/// </summary>
		public object Clone()
		{
			// Clone copies the values, but AxisDataBrush is shared by reference, so the clone and
			// the original use the same brush object.
			AxisData axisData = new AxisData();

			axisData.Number = this.Number;
			axisData.ShortNumber = this.ShortNumber;
			axisData.Text = this.Text;
			axisData.Coordinate = this.Coordinate;
			axisData.AxisDataBrush = this.AxisDataBrush;

			return axisData;
		}
	}
}
