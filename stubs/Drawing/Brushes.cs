// Stand-in for the vendor's drawing library: brushes that keep their settings, read and write
// the string forms found in designer code, and create System.Drawing brushes to paint with.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Text;
using D2 = System.Drawing.Drawing2D;

namespace MindFusion.Drawing
{
	/// <summary>Base of the brushes and pens: each can be copied.</summary>
	public abstract class GraphicObject : ICloneable
	{
		public abstract object Clone();

		internal static Color ParseColor(string text)
		{
			text = text.Trim();
			if (text.StartsWith("#"))
				return Color.FromArgb(int.Parse(text.Substring(1), NumberStyles.HexNumber));
			return Color.FromName(text);
		}

		internal static string FormatColor(Color color)
		{
			return "#" + color.ToArgb().ToString("X8");
		}

		internal static float ParseFloat(string text)
		{
			return text.Length == 0 ? 0 : float.Parse(text, CultureInfo.InvariantCulture);
		}

		internal static string FormatFloat(float value)
		{
			return value.ToString(CultureInfo.InvariantCulture);
		}
	}

	/// <summary>
	/// A brush kept as its settings. Its string form is what the designer code writes; a brush
	/// creates a System.Drawing brush for the bounds it fills.
	/// </summary>
	public abstract class Brush : GraphicObject
	{
		public abstract System.Drawing.Brush CreateGdiBrush(RectangleF bounds);

		/// <summary>The prefix that marks this kind of brush in a collection string.</summary>
		internal abstract char Kind { get; }

		/// <summary>Reads a brush from its collection form, such as "s:#FF0000FF".</summary>
		internal static Brush Parse(string item)
		{
			string body = item.Length > 2 ? item.Substring(2) : "";
			switch (item[0])
			{
				case 's': return new SolidBrush(body);
				case 'l': return new LinearGradientBrush(body);
				case 'h': return new HatchBrush(body);
				case 'p': return new PathGradientBrush(body);
			}
			throw new FormatException("Unknown brush '" + item + "'");
		}
	}

	public class SolidBrush : Brush
	{
		private Color color;

		public SolidBrush(Color color)
		{
			this.color = color;
		}

		public SolidBrush(string text)
			: this(ParseColor(text))
		{
		}

		public Color Color
		{
			get { return color; }
			set { color = value; }
		}

		internal override char Kind { get { return 's'; } }

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			return new System.Drawing.SolidBrush(color);
		}

		public override object Clone()
		{
			return new SolidBrush(color);
		}

		public override string ToString()
		{
			return FormatColor(color);
		}
	}

	/// <summary>
	/// Colours and their relative positions along a gradient.
	/// </summary>
	public class ColorBlend
	{
		private Color[] colors;
		private float[] positions;

		public ColorBlend(int count)
		{
			colors = new Color[count];
			positions = new float[count];
		}

		public Color[] Colors
		{
			get { return colors; }
			set { colors = value; }
		}

		public float[] Positions
		{
			get { return positions; }
			set { positions = value; }
		}

		internal D2.ColorBlend ToGdi()
		{
			D2.ColorBlend blend = new D2.ColorBlend(colors.Length);
			blend.Colors = (Color[])colors.Clone();
			blend.Positions = (float[])positions.Clone();
			return blend;
		}

		/// <summary>
		/// A System.Drawing blend is taken wherever this one is, e.g. as InterpolationColors.
		/// </summary>
		public static implicit operator ColorBlend(D2.ColorBlend blend)
		{
			ColorBlend result = new ColorBlend(0);
			result.colors = blend.Colors;
			result.positions = blend.Positions;
			return result;
		}

		internal ColorBlend Copy()
		{
			ColorBlend copy = new ColorBlend(0);
			copy.colors = (Color[])colors.Clone();
			copy.positions = (float[])positions.Clone();
			return copy;
		}
	}

	/// <summary>
	/// The gradient settings that linear and path gradient brushes share, with their string
	/// form: blend factors, blend positions, interpolation colours and interpolation positions,
	/// each as a count followed by its items.
	/// </summary>
	public abstract class GradientBrush : Brush
	{
		private D2.Blend blend;
		private ColorBlend interpolationColors;

		public D2.Blend Blend
		{
			get { return blend; }
			set { blend = value; }
		}

		public ColorBlend InterpolationColors
		{
			get { return interpolationColors; }
			set { interpolationColors = value; }
		}

		internal void ReadGradient(string[] fields, int start)
		{
			int i = start;
			float[] factors = ReadFloats(fields, ref i);
			float[] blendPositions = ReadFloats(fields, ref i);
			int colorCount = ReadCount(fields, ref i);
			Color[] colors = new Color[colorCount];
			for (int c = 0; c < colorCount; c++)
				colors[c] = ParseColor(fields[i++]);
			float[] colorPositions = ReadFloats(fields, ref i);

			if (factors.Length > 0)
			{
				blend = new D2.Blend(factors.Length);
				blend.Factors = factors;
				blend.Positions = blendPositions;
			}
			if (colorCount > 0)
			{
				interpolationColors = new ColorBlend(0);
				interpolationColors.Colors = colors;
				interpolationColors.Positions = colorPositions;
			}
		}

		internal void WriteGradient(StringBuilder text)
		{
			WriteFloats(text, blend == null ? new float[0] : blend.Factors);
			WriteFloats(text, blend == null ? new float[0] : blend.Positions);
			Color[] colors = interpolationColors == null ? new Color[0] : interpolationColors.Colors;
			text.Append(colors.Length).Append(';');
			foreach (Color color in colors)
				text.Append(FormatColor(color)).Append(';');
			WriteFloats(text, interpolationColors == null ? new float[0] : interpolationColors.Positions);
		}

		internal void CopyGradient(GradientBrush copy)
		{
			if (blend != null)
			{
				copy.blend = new D2.Blend(blend.Factors.Length);
				copy.blend.Factors = (float[])blend.Factors.Clone();
				copy.blend.Positions = (float[])blend.Positions.Clone();
			}
			if (interpolationColors != null)
				copy.interpolationColors = interpolationColors.Copy();
		}

		private static int ReadCount(string[] fields, ref int i)
		{
			return i < fields.Length && fields[i].Length > 0 ? int.Parse(fields[i++]) : 0;
		}

		private static float[] ReadFloats(string[] fields, ref int i)
		{
			float[] values = new float[ReadCount(fields, ref i)];
			for (int v = 0; v < values.Length; v++)
				values[v] = ParseFloat(fields[i++]);
			return values;
		}

		private static void WriteFloats(StringBuilder text, float[] values)
		{
			text.Append(values.Length).Append(';');
			foreach (float value in values)
				text.Append(FormatFloat(value)).Append(';');
		}
	}

	/// <summary>A gradient from one colour to another along an angle; "angle;color1;color2;…".</summary>
	public class LinearGradientBrush : GradientBrush
	{
		private Color[] linearColors;
		private float angle;

		public LinearGradientBrush(Color color1, Color color2, float angle)
		{
			linearColors = new Color[] { color1, color2 };
			this.angle = angle;
		}

		public LinearGradientBrush(string text)
		{
			string[] fields = text.Split(';');
			angle = ParseFloat(fields[0]);
			linearColors = new Color[] { ParseColor(fields[1]), ParseColor(fields[2]) };
			ReadGradient(fields, 3);
		}

		public Color[] LinearColors
		{
			get { return linearColors; }
			set { linearColors = value; }
		}

		public float Angle
		{
			get { return angle; }
			set { angle = value; }
		}

		internal override char Kind { get { return 'l'; } }

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			if (bounds.Width <= 0 || bounds.Height <= 0)
				bounds = new RectangleF(bounds.X, bounds.Y, Math.Max(bounds.Width, 1), Math.Max(bounds.Height, 1));
			D2.LinearGradientBrush brush = new D2.LinearGradientBrush(
				bounds, linearColors[0], linearColors[1], angle);
			if (Blend != null)
				brush.Blend = Blend;
			if (InterpolationColors != null)
				brush.InterpolationColors = InterpolationColors.ToGdi();
			return brush;
		}

		public override object Clone()
		{
			LinearGradientBrush copy = new LinearGradientBrush(linearColors[0], linearColors[1], angle);
			CopyGradient(copy);
			return copy;
		}

		public override string ToString()
		{
			StringBuilder text = new StringBuilder();
			text.Append(FormatFloat(angle)).Append(';').Append(FormatColor(linearColors[0]))
				.Append(';').Append(FormatColor(linearColors[1])).Append(';');
			WriteGradient(text);
			return text.ToString();
		}
	}

	/// <summary>A gradient from a centre colour out to a surrounding one; "center;surround;…".</summary>
	public class PathGradientBrush : GradientBrush
	{
		private Color centerColor;
		private Color surroundingColor;
		private PointF centerPoint = PointF.Empty;

		public PathGradientBrush(Color centerColor, Color surroundingColor)
		{
			this.centerColor = centerColor;
			this.surroundingColor = surroundingColor;
		}

		public PathGradientBrush(string text)
		{
			string[] fields = text.Split(';');
			centerColor = ParseColor(fields[0]);
			surroundingColor = ParseColor(fields[1]);
			ReadGradient(fields, 2);
		}

		public Color CenterColor
		{
			get { return centerColor; }
			set { centerColor = value; }
		}

		public Color SurroundingColor
		{
			get { return surroundingColor; }
			set { surroundingColor = value; }
		}

		/// <summary>The centre of the gradient; empty means the middle of the filled bounds.</summary>
		public PointF CenterPoint
		{
			get { return centerPoint; }
			set { centerPoint = value; }
		}

		internal override char Kind { get { return 'p'; } }

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			D2.GraphicsPath path = new D2.GraphicsPath();
			path.AddEllipse(bounds.X, bounds.Y, Math.Max(bounds.Width, 1), Math.Max(bounds.Height, 1));
			D2.PathGradientBrush brush = new D2.PathGradientBrush(path);
			brush.CenterColor = centerColor;
			brush.SurroundColors = new Color[] { surroundingColor };
			if (centerPoint != PointF.Empty)
				brush.CenterPoint = centerPoint;
			if (Blend != null)
				brush.Blend = Blend;
			if (InterpolationColors != null)
				brush.InterpolationColors = InterpolationColors.ToGdi();
			return brush;
		}

		public override object Clone()
		{
			PathGradientBrush copy = new PathGradientBrush(centerColor, surroundingColor);
			copy.centerPoint = centerPoint;
			CopyGradient(copy);
			return copy;
		}

		public override string ToString()
		{
			StringBuilder text = new StringBuilder();
			text.Append(FormatColor(centerColor)).Append(';').Append(FormatColor(surroundingColor)).Append(';');
			WriteGradient(text);
			return text.ToString();
		}
	}

	/// <summary>A hatch pattern in two colours; "style;foreground;background".</summary>
	public class HatchBrush : Brush
	{
		private D2.HatchStyle hatchStyle;
		private Color foregroundColor;
		private Color backgroundColor;

		public HatchBrush(D2.HatchStyle hatchStyle, Color foregroundColor, Color backgroundColor)
		{
			this.hatchStyle = hatchStyle;
			this.foregroundColor = foregroundColor;
			this.backgroundColor = backgroundColor;
		}

		public HatchBrush(string text)
		{
			string[] fields = text.Split(';');
			hatchStyle = (D2.HatchStyle)int.Parse(fields[0]);
			foregroundColor = ParseColor(fields[1]);
			backgroundColor = ParseColor(fields[2]);
		}

		public D2.HatchStyle HatchStyle
		{
			get { return hatchStyle; }
			set { hatchStyle = value; }
		}

		public Color ForegroundColor
		{
			get { return foregroundColor; }
			set { foregroundColor = value; }
		}

		public Color BackgroundColor
		{
			get { return backgroundColor; }
			set { backgroundColor = value; }
		}

		internal override char Kind { get { return 'h'; } }

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			return new D2.HatchBrush(hatchStyle, foregroundColor, backgroundColor);
		}

		public override object Clone()
		{
			return new HatchBrush(hatchStyle, foregroundColor, backgroundColor);
		}

		public override string ToString()
		{
			return (int)hatchStyle + ";" + FormatColor(foregroundColor) + ";" + FormatColor(backgroundColor);
		}
	}

	/// <summary>An image repeated over the filled area.</summary>
	public class TextureBrush : Brush
	{
		private Image image;

		public TextureBrush(Image image)
		{
			this.image = image;
		}

		public Image Image
		{
			get { return image; }
		}

		internal override char Kind { get { return 't'; } }

		public override System.Drawing.Brush CreateGdiBrush(RectangleF bounds)
		{
			return new System.Drawing.TextureBrush(image, D2.WrapMode.Tile);
		}

		public override object Clone()
		{
			return new TextureBrush(image);
		}
	}
}
