/*
 * Holds one bar's geometry, fill brush, label texts, label positions, sizes and alignments, value
 * and orientation in internal fields that other code in the assembly fills in, with read-only
 * properties exposing them. CompareTo orders bars by position along the category axis (by X when
 * vertical, by descending Y when horizontal), then puts negative values before positive ones. Bars
 * with the same sign are then ordered by how far they reach from their origin, so more negative
 * bars come first and larger positive bars come last.
 */
using System;
using System.Drawing;
using MindFusion.Drawing;
using Brush = MindFusion.Drawing.Brush;

namespace MindFusion.Charting
{
    /// <summary>
    /// Represents a bar in a bar chart.
    /// </summary>
    public sealed class Bar : ChartElement, IComparable
    {
        // internal variables
        internal PointF topLeft;
        /// <summary>
        /// Extent of the bar along the value axis; for a horizontal bar CompareTo adds it to
        /// topLeft.X to get the right edge.
        /// </summary>
        internal float height;
        internal Brush brush;
        internal float width;
        internal string xLabel;
        internal string yLabel;
        internal string topLabel;
        internal string innerLabel;
        internal PointF xLabelCoord;
        internal PointF yLabelCoord;
        internal PointF topLabelCoord;
        internal PointF innerLabelCoord;
        internal SizeF innerLabelSize;
        internal SizeF topLabelSize;
        internal StringAlignment innerLabelAlignment;
        internal StringAlignment topLabelAlignment;
        /// <summary>
        /// Bar value; only its sign and equality are used in CompareTo, never its magnitude.
        /// </summary>
        internal double bValue;
        internal bool drawBottom;
        /// <summary>
        /// Selects which CompareTo branch applies: true orders by Y and X extents, false by X and Y
        /// extents.
        /// </summary>
        internal bool horizontal;
        
        /// <summary>
        /// Creates default Bar object.
        /// </summary>
        public Bar()
        {
            // Labels start as empty strings rather than null, and the brush defaults to a
            // white-to-blue gradient at 90 degrees.
            topLeft = PointF.Empty;
            height = 0f;
			brush = new LinearGradientBrush(Color.White, Color.Blue, 90f);
            xLabel = "";
            yLabel = "";
            topLabel = "";
            innerLabel = "";
            width = 0;
            this.xLabelCoord = new PointF(0, 0);
            this.yLabelCoord = new PointF(0, 0);
            this.topLabelCoord = new PointF(0, 0);
            this.innerLabelCoord = new PointF(0, 0);
            this.innerLabelAlignment = StringAlignment.Near;
            this.topLabelAlignment = StringAlignment.Near;
            this.bValue = 0;
            this.drawBottom = true;
            this.horizontal = false;
            innerLabelSize = SizeF.Empty;
            topLabelSize = SizeF.Empty;
        }

        // visible properties
        #region Properties
        internal PointF TopLeft
        {
            get { return topLeft; }
        }

        /// <summary>
        /// Gets the bar height.
        /// </summary>
        public float Height
        {
            get { return height; }
        }

        /// <summary>
        /// Gets the bar brush.
        /// </summary>
        public Brush Brush
        {
            get { return brush; }
        }

        /// <summary>
        /// Gets the bar width.
        /// </summary>
        public float Width
        {
            get { return width; }
        }

        /// <summary>
        /// Gets the bar's label located under it.
        /// </summary>
        public string XLabel
        {
            get { return xLabel; }
        }

        /// <summary>
        /// Gets the label of the y axis.
        /// </summary>
        public string YLabel
        {
            get { return yLabel; }
        }
        
        /// <summary>
        /// Gets the label of the inner part of the bar.
        /// </summary>
        public string InnerLabel
        {
            get { return innerLabel; }
        }

        /// <summary>
        /// Gets the label located on top of the bar.
        /// </summary>
        public string TopLabel
        {
            get { return topLabel; }
        }

        internal PointF YLabelCoord
        {
            get { return yLabelCoord; }
        }

        internal PointF XLabelCoord
        {
            get { return xLabelCoord; }
        }

        internal StringAlignment InnerLabelAlignment
        {
            get { return innerLabelAlignment; }
        }

        internal StringAlignment TopLabelAlignment
        {
            get { return topLabelAlignment; }
        }

        internal SizeF InnerLabelSize
        {
            get { return innerLabelSize; }
        }

        internal SizeF TopLabelSize
        {
            get { return topLabelSize; }
        }

        internal PointF TopLabelCoord
        {
            get { return topLabelCoord; }
        }

        internal PointF InnerLabelCoord
        {
            get { return innerLabelCoord; }
        }

        /// <summary>
        /// Gets the value of the bar.
        /// </summary>
        public double Value
        {
            get { return bValue; }
        }

        internal bool DrawBottom
        {
            get { return drawBottom; }
        }

		internal bool Horizontal
		{
			get { return horizontal; }
		}
        #endregion Properties

        // implements IComparable
        #region IComparable Members

        public int CompareTo(Object obj)
        {
            // Values only decide the order among bars at the same category position, because the
            // position checks return first.
            Bar b = obj as Bar;
            if (this == b)
                return 0;

            // Horizontal bars at a larger Y sort first (1 when this Y is smaller); vertical bars
            // at a smaller X sort first.
            if (horizontal)
            {
                if (this.topLeft.Y < b.topLeft.Y)
                    return 1;
                if (this.topLeft.Y > b.topLeft.Y)
                    return -1;
            } 
            else // vertical
            {
                if (this.topLeft.X < b.topLeft.X)
                    return -1;
                if (this.topLeft.X > b.topLeft.X)
                    return 1;
            }

            // Mixed signs: the negative bar sorts first. A zero value matches neither test, so a
            // zero bar compared with a nonzero bar at the same position reaches the final return
            // 0.
            if (this.bValue > 0 && b.bValue < 0)
                return 1;
            if (this.bValue < 0 && b.bValue > 0)
                return -1;

            if (this.bValue == b.bValue)
                return 0;

            if (horizontal)
            {
                if (this.bValue > 0 && b.bValue > 0)
                {
                    // Both positive and horizontal: the bar whose right edge (X + height) lies
                    // farther right sorts later, e.g. edges 80 and 120 give -1 for the 80 bar.
                    float thisX = this.topLeft.X + (float)this.height;
                    float thB = b.topLeft.X + (float)b.height;
                    
                    if (thisX > thB)
                        return 1;
                    if (thisX < thB)
                        return -1;

                    return 0;
                }

                if (this.bValue < 0 && b.bValue < 0)
                {
                    // Both negative and horizontal: the bar starting farther left (smaller X,
                    // longer negative extent) sorts first.
                    if (this.topLeft.X < b.topLeft.X)
                        return -1;
                    if (this.topLeft.X > b.topLeft.X)
                        return 1;

                    return 0;
                }
            }
            else // vertical
            {
                if (this.bValue > 0 && b.bValue > 0)
                {
                    // Both positive and vertical: a smaller top Y means a taller bar, which sorts
                    // later, e.g. tops 40 and 70 give 1 for the 40 bar.
                    if (this.topLeft.Y < b.topLeft.Y)
                        return 1;
                    if (this.topLeft.Y > b.topLeft.Y)
                        return -1;

                    return 0;
                }

                if (this.bValue < 0 && b.bValue < 0)
                {
                    // Both negative and vertical: the bar whose bottom edge (Y + height) is lower
                    // sorts first, keeping the most negative bar at the front.
                    float thisY = this.topLeft.Y + (float)this.height;
                    float thB = b.topLeft.Y + (float)b.height;

                    if (thisY > thB)
                        return -1;
                    if (thisY < thB)
                        return 1;

                    return 0;
                }
            } // end if not horizontal

            return 0;
        }

        #endregion
    }
}
