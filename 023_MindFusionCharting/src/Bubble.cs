namespace MindFusion.Charting
{
	using System.Drawing;
	using System.Drawing.Drawing2D;

	/// <summary>
	/// Represents a bubble in a Bubble Chart.
	/// </summary>
	public sealed class Bubble : ChartElement
	{
		/// <summary>
		/// Defaults to a light blue fill, black outline, radius 10 and an empty label and position.
		/// </summary>
		internal Drawing.Brush Brush;
		internal Drawing.Pen pen;

		internal float Radius;
		internal double bValue;
		internal string label;
		internal PointF Center;
		/// <summary>
		/// Stays empty until layout places the label.
		/// </summary>
		internal RectangleF labelLayoutRect;
		
		/// <summary>
		/// Initializes a new instance of <c>Bubble</c>.
		/// </summary>
		public Bubble()
		{
			this.Brush		=	new Drawing.SolidBrush(System.Drawing.Color.LightBlue);
			this.pen		=	new Drawing.Pen(System.Drawing.Color.Black);
			this.Radius		=	10;
			this.Center		=	System.Drawing.PointF.Empty;
			labelLayoutRect	=	System.Drawing.RectangleF.Empty;
			this.label		=	"";
			this.bValue		=	0;
		}

		/// <summary>
		/// Gets the value of the bubble.
		/// </summary>
		public double Value
		{
			get { return bValue; }
		}

		/// <summary>
		/// Gets the label of the bubble.
		/// </summary>
		public string Label
		{
			get { return label; }
		}

		internal RectangleF LabelLayoutRect
		{
			get {	return labelLayoutRect;	}
		}

		internal Drawing.Pen Pen
		{
			get {	return pen;	}
		}
	}
}
