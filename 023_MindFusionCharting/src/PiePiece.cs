using System.Drawing;
using MindFusion.Charting.Serializer;
using brushh = MindFusion.Drawing.Brush;
using solidBrushh = MindFusion.Drawing.SolidBrush;
using pathh = MindFusion.Drawing.Path;

namespace MindFusion.Charting
{
	/// <summary>
	/// Holds one slice of a pie chart; the public properties are read-only, and the renderer fills
	/// the internal fields during layout.
	/// </summary>
	public sealed class PiePiece : ChartElement
	{
		internal PointF StartPoint;
		internal PointF EndPoint;
		internal bool Line;
		public float PieceX;
		public float PieceY;
		internal brushh PieceBrush;

		/// <summary>
		/// Creates a new pie piece.
		/// </summary>
		public PiePiece()
		{
			// Start and end points begin at the origin, and both layout rectangles start empty,
			// until layout sets them.
			this.StartPoint = new PointF(0, 0);
			this.EndPoint = new PointF(0, 0);
			this.innerLabelLayoutRect = RectangleF.Empty;
			this.outerLabelLayoutRect = RectangleF.Empty;
						
			this.Line = false;
			// Labels start as empty strings rather than null, so callers can read them without a
			// null check.
			this.innerLabel = "";
			this.outerLabel = "";
			this.angle = 0;
			this.pieceOut = false;
			this.PieceX = 0;
			this.PieceY = 0;
			// Each piece gets its own pink solid brush, so a fill that is never set still draws.
			this.PieceBrush = new solidBrushh(Color.Pink);
		}

		/// <summary>
		/// The outer label of the piece
		/// </summary>
		public string OuterLabel
		{
			get
			{
				return this.outerLabel;
			}
		}

		/// <summary>
		/// The inner label of the piece
		/// </summary>
		public string InnerLabel
		{
			get
			{
				return this.innerLabel;
			}
		}

		/// <summary>
		/// The angle of the piece
		/// </summary>
		public double Angle
		{
			get
			{
				return this.angle;
			}
		}

		/// <summary>
		/// Is the piece out
		/// </summary>
		public bool PieceOut
		{
			get
			{
				return this.pieceOut;
			}
		}

		internal bool pieceOut;
		internal double angle;
		internal string innerLabel;
		internal string outerLabel;

		/// <summary>
		/// Gets a layout rectangle, containing the innner label.
		/// </summary>
		public RectangleF InnerLabelLayoutRect
		{
			get { return innerLabelLayoutRect; }
		}

		/// <summary>
		/// Gets a layout rectangle, containing the outer label.
		/// </summary>
		public RectangleF OuterLabelLayoutRect
		{
			get { return outerLabelLayoutRect; }
		}

		internal RectangleF innerLabelLayoutRect;
		internal RectangleF outerLabelLayoutRect;
	}
}
