using System.ComponentModel;
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Holds information about a piece of a RadarChart.
    /// </summary>
    public sealed class RadarPiece : ChartElement
	{
		/// <summary>
		/// The layout rectangles start empty and are set by code outside this class.
		/// </summary>
		internal RectangleF axisLabelLayoutRect;
		internal RectangleF outerLabelLayoutRect;
		internal string axisLabel;
		internal string outerLabel;
		
		/// <summary>
		/// This is exposed read-only through Value and is zero until it is assigned internally.
		/// </summary>
		internal double rValue;

		public RadarPiece() : base()
		{
			// The labels start as empty strings rather than null, so the getters never return
			// null.
			outerLabel = "";
			axisLabel = "";

			axisLabelLayoutRect = RectangleF.Empty;
			outerLabelLayoutRect = RectangleF.Empty;

			rValue = 0;
		}

		/// <summary>
		/// Gets the value associated with the piece.
		/// </summary>
		public double Value
		{
			get { return rValue; }
		}

		/// <summary>
		/// Gets the piece's outer label.
		/// </summary>
		[Browsable(false), DesignOnly(true)]
		public string OuterLabel
		{
			get { return outerLabel; }
		}

		/// <summary>
		/// Gets the piece's axis label.
		/// </summary>
		[Browsable(false), DesignOnly(true)]
		public string AxisLabel
		{
			get { return axisLabel; }
		}
	}
}
