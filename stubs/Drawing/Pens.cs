// Stand-in for the vendor's drawing library: a pen that keeps its settings, reads and writes
// the "/"-separated string form found in designer code, and creates a System.Drawing pen.
using System.Drawing;
using System.Text;
using D2 = System.Drawing.Drawing2D;

namespace MindFusion.Drawing
{
	/// <summary>
	/// A pen kept as its settings. Its string form holds, separated by "/": dash style, colour,
	/// width, start cap, end cap, dash pattern (";"-separated), line join, alignment, miter limit
	/// and, when the pen paints with a brush, that brush in collection form.
	/// </summary>
	public class Pen : GraphicObject
	{
		private Color color;
		private float width;
		private D2.DashStyle dashStyle = D2.DashStyle.Solid;
		private D2.LineCap startCap = D2.LineCap.Flat;
		private D2.LineCap endCap = D2.LineCap.Flat;
		private float[] dashPattern;
		private D2.LineJoin lineJoin = D2.LineJoin.Miter;
		private D2.PenAlignment alignment = D2.PenAlignment.Center;
		private float miterLimit = 10;
		private Brush brush;

		public Pen(Color color)
			: this(color, 0)
		{
		}

		public Pen(Color color, float width)
		{
			this.color = color;
			this.width = width;
		}

		/// <summary>A pen that paints with a brush; its colour is the brush's own where it has one.</summary>
		public Pen(Brush brush)
			: this(brush is SolidBrush ? ((SolidBrush)brush).Color : Color.Black, 0)
		{
			this.brush = brush;
		}

		public Pen(string text)
		{
			string[] fields = text.Split('/');
			dashStyle = (D2.DashStyle)int.Parse(fields[0]);
			color = ParseColor(fields[1]);
			width = ParseFloat(fields[2]);
			if (fields.Length > 3 && fields[3].Length > 0)
				startCap = (D2.LineCap)int.Parse(fields[3]);
			if (fields.Length > 4 && fields[4].Length > 0)
				endCap = (D2.LineCap)int.Parse(fields[4]);
			if (fields.Length > 5 && fields[5].Length > 0)
			{
				string[] dashes = fields[5].Split(';');
				dashPattern = new float[dashes.Length];
				for (int i = 0; i < dashes.Length; i++)
					dashPattern[i] = ParseFloat(dashes[i]);
			}
			if (fields.Length > 6 && fields[6].Length > 0)
				lineJoin = (D2.LineJoin)int.Parse(fields[6]);
			if (fields.Length > 7 && fields[7].Length > 0)
				alignment = (D2.PenAlignment)int.Parse(fields[7]);
			if (fields.Length > 8 && fields[8].Length > 0)
				miterLimit = ParseFloat(fields[8]);
			if (fields.Length > 9 && fields[9].Length > 0)
				brush = Brush.Parse(fields[9]);
		}

		public Color Color
		{
			get { return color; }
			set { color = value; }
		}

		public float Width
		{
			get { return width; }
			set { width = value; }
		}

		public D2.DashStyle DashStyle
		{
			get { return dashStyle; }
			set { dashStyle = value; }
		}

		/// <summary>The brush the pen paints with; null paints with Color.</summary>
		public Brush Brush
		{
			get { return brush; }
			set { brush = value; }
		}

		public System.Drawing.Pen CreateGdiPen()
		{
			return CreateGdiPen(new RectangleF(0, 0, 1, 1));
		}

		/// <summary>Creates the pen; a brush it paints with is laid over the given bounds.</summary>
		public System.Drawing.Pen CreateGdiPen(RectangleF bounds)
		{
			System.Drawing.Pen pen = brush != null ?
				new System.Drawing.Pen(brush.CreateGdiBrush(bounds), width) :
				new System.Drawing.Pen(color, width);
			pen.DashStyle = dashStyle;
			if (dashPattern != null && dashStyle == D2.DashStyle.Custom)
				pen.DashPattern = dashPattern;
			pen.StartCap = startCap;
			pen.EndCap = endCap;
			pen.LineJoin = lineJoin;
			pen.Alignment = alignment;
			pen.MiterLimit = miterLimit;
			return pen;
		}

		public override object Clone()
		{
			Pen copy = (Pen)MemberwiseClone();
			if (dashPattern != null)
				copy.dashPattern = (float[])dashPattern.Clone();
			if (brush != null)
				copy.brush = (Brush)brush.Clone();
			return copy;
		}

		public override string ToString()
		{
			StringBuilder text = new StringBuilder();
			text.Append((int)dashStyle).Append('/').Append(FormatColor(color)).Append('/')
				.Append(FormatFloat(width)).Append('/').Append((int)startCap).Append('/')
				.Append((int)endCap).Append('/');
			if (dashPattern != null)
				for (int i = 0; i < dashPattern.Length; i++)
					text.Append(i > 0 ? ";" : "").Append(FormatFloat(dashPattern[i]));
			text.Append('/').Append((int)lineJoin).Append('/').Append((int)alignment).Append('/')
				.Append(FormatFloat(miterLimit)).Append('/');
			if (brush != null)
				text.Append(brush.Kind).Append(':').Append(brush.ToString());
			return text.ToString();
		}
	}

	/// <summary>A figure made of lines and curves; the charts draw GraphicsPath objects through it.</summary>
	public class Path
	{
	}
}
