/*
 * A single plotted marker: its center, value, label, label rectangle and drawing style. The
 * measurer and painter write and read the internal fields directly, while the public API only
 * reads the label and value. The defaults are a size-10 light blue circle with a black outline, an
 * empty label and a zero value.
 */
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// A single scatter point of a chart.
	/// </summary>
	public class Scatter : ChartElement
	{
		private double size;
		private Shape shape;
		internal PointF center;
		internal string label;
		internal double sValue;
		private MindFusion.Drawing.Brush brush;
		private MindFusion.Drawing.Pen pen;
		/// <summary>
		/// Used by the label painter both as the border area and as the text layout box; empty
		/// means a zero-size box at the origin.
		/// </summary>
		internal RectangleF labelLayoutRect;

		public Scatter()
		{
			label = "";
			center = PointF.Empty;
			sValue = 0;
			size = 10;
			shape = Shape.Circle;
			brush = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
			pen = new MindFusion.Drawing.Pen(Color.Black);
			labelLayoutRect = RectangleF.Empty;
		}

		public string Label
		{
			get { return label; }
		}

		internal RectangleF LabelLayoutRect
		{
			get { return labelLayoutRect; }
		}

		public double Value
		{
			get { return sValue; }
		}

		internal double Size
		{
			get { return size; }
			set { size = value; }
		}

		internal Shape Shape
		{
			get { return shape; }
			set { shape = value; }
		}

		internal MindFusion.Drawing.Brush Brush
		{
			get { return brush; }
			set { brush = value; }
		}

		internal MindFusion.Drawing.Pen Pen
		{
			get { return pen; }
			set { pen = value; }
		}
	}
}
