using System.Collections;
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Contains the properties of the chart legend.
	/// </summary>
	internal sealed class Legend
	{
		/// <summary>
		/// Contains the text of the series labels.
		/// </summary>
		public System.Collections.ArrayList Labels;
		/// <summary>
		/// Contains the position of the series labels.
		/// </summary>
		public System.Collections.ArrayList LabelsTopLeftPoints;
		/// <summary>
		/// Fixed gaps between legend columns, between rows, and between a label and its color
		/// square. They have getters only, so every legend uses 5.
		/// </summary>
		private float distBtwLabelCols = 5;
		private float distBtwLabelRows = 5;
		private float distBtwLabelAndSquare = 5;
		internal float[] labelColumnWidths;
		internal float[] labelRowHeights;
		internal RectangleF legendLayoutRect;
		
		/// <summary>
		/// Contains the height of the series color squares.
		/// </summary>
		public float SquareHeight;
		/// <summary>
		/// Contains the rows of the legend.
		/// </summary>
		public int Rows;
		/// <summary>
		/// Contains the columns of the legend.
		/// </summary>
		public int Columns;
		/// <summary>
		/// Contains the position of the legend.
		/// </summary>
		public Position Position;
		/// <summary>
		/// Contains the alignment of the legend.
		/// </summary>
		public Alignment Alignment;
		/// <summary>
		/// Contains a value indicating whether the label text
		/// should be wrapped or not.
		/// </summary>
		public bool WordWrap;
		/// <summary>
		/// Initializes a new instance of the Legend class.
		/// </summary>
		public Legend()
		{
			// Both lists start empty with room for one item.
			Labels = new ArrayList(1);
			LabelsTopLeftPoints = new ArrayList(1);
			SquareHeight = 10;	
			Rows = 0;	
			Columns = 0;	
			Position = Position.Right;	
			Alignment = Alignment.Begin;
			WordWrap = false;
			XGridCoords = new ArrayList();
			YGridCoords = new ArrayList();
			legendLayoutRect = new RectangleF();
			// Empty arrays rather than null, so code that reads the widths or heights before any
			// layout sees zero entries.
			labelColumnWidths = new float[0];
			labelRowHeights = new float[0];
		}
		
		/// <summary>
		/// Contains the layout rect of the legend.
		/// </summary>
		internal RectangleF LegendLayoutRect
		{
			// RectangleF is a struct, so this returns a copy. Changing it does not change the
			// legend; use setWidth and setHeight instead.
			get{ return legendLayoutRect;}
		}

		/// <summary>
		/// Changes only the size. The location stays where it was, which is the origin from the
		/// constructor.
		/// </summary>
		public void setWidth(float width)
		{
			legendLayoutRect.Width = width;
		}
		public void setHeight(float height)
		{
			legendLayoutRect.Height = height;
		}

		/// <summary>
		/// Keeps the X coordinates that form the
		/// the grid lines
		/// </summary>
		public System.Collections.ArrayList XGridCoords;
		/// <summary>
		/// Keeps the Y coordinates that form the
		/// the grid lines
		/// </summary>
		public System.Collections.ArrayList YGridCoords;

		internal float DistBtwLabelCols
		{
			get
			{
				return distBtwLabelCols;
			}
		}

		internal float DistBtwLabelRows
		{
			get
			{
				return distBtwLabelRows;
			}
		}

		internal float DistBtwLabelAndSquare
		{
			get
			{
				return distBtwLabelAndSquare;
			}
		}
	}
}
