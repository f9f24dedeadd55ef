// Stand-in for the vendor's drawing library: lists of brushes and pens, read from and written
// to the comma-separated collection strings found in designer code, where each item carries its
// kind ("s:", "l:", "h:", "p:" for brushes; "n:" for pens).
using System.Collections;
using System.Drawing;
using System.Text;

namespace MindFusion.Drawing
{
	public class BrushCollection : CollectionBase, System.ICloneable
	{
		private Brush defaultBrush;

		public BrushCollection()
		{
		}

		public BrushCollection(string text)
		{
			foreach (string item in text.Split(','))
				if (item.Length > 0)
					Add(Brush.Parse(item));
		}

		public Brush this[int index]
		{
			get { return (Brush)List[index]; }
			set { List[index] = value; }
		}

		public int Add(Brush brush)
		{
			return List.Add(brush);
		}

		/// <summary>The brush that the collection's owner falls back to; it is only kept here.</summary>
		public Brush DefaultBrush
		{
			get { return defaultBrush; }
			set { defaultBrush = value; }
		}

		public object Clone()
		{
			BrushCollection copy = new BrushCollection();
			copy.defaultBrush = defaultBrush;
			foreach (Brush brush in List)
				copy.Add((Brush)brush.Clone());
			return copy;
		}

		public override string ToString()
		{
			StringBuilder text = new StringBuilder();
			foreach (Brush brush in List)
				text.Append(text.Length > 0 ? "," : "").Append(brush.Kind).Append(':').Append(brush.ToString());
			return text.ToString();
		}
	}

	public class PenCollection : CollectionBase, System.ICloneable
	{
		public PenCollection()
		{
		}

		public PenCollection(string text)
		{
			foreach (string item in text.Split(','))
				if (item.Length > 2)
					Add(new Pen(item.Substring(2)));
		}

		public Pen this[int index]
		{
			get { return (Pen)List[index]; }
			set { List[index] = value; }
		}

		public int Add(Pen pen)
		{
			return List.Add(pen);
		}

		public object Clone()
		{
			PenCollection copy = new PenCollection();
			foreach (Pen pen in List)
				copy.Add((Pen)pen.Clone());
			return copy;
		}

		public override string ToString()
		{
			StringBuilder text = new StringBuilder();
			foreach (Pen pen in List)
				text.Append(text.Length > 0 ? "," : "").Append("n:").Append(pen.ToString());
			return text.ToString();
		}
	}
}
