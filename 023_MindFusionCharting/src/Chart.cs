using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Drawing2D;

using MindFusion;
using MindFusion.Drawing;

using SolidBrush = MindFusion.Drawing.SolidBrush;
using LinearGradientBrush = MindFusion.Drawing.LinearGradientBrush;
using ColorBlend = MindFusion.Drawing.ColorBlend;

namespace MindFusion.Charting 
{
	/// <summary>
	/// The base for all chart classes.
	/// </summary>
	abstract public class Chart : ICloneable
	{
		private MindFusion.Drawing.Brush backgroundBrush;
		private MindFusion.Drawing.Brush legendBackgroundBrush;
		internal SizeF size;
		private Margins chartMargins;
		protected SortedList numberFormats;
		protected SortedList dateTimeFormats;
		private float legendOffset;
		private float titleOffset;
		private float subTitleOffset;
		private ChartTypes type;
		private Font titleFont;
		private Font subTitleFont;
		private Font legendFont;
		private Font labelFont;
		private MindFusion.Drawing.Brush titleBrush;
		private MindFusion.Drawing.Brush subTitleBrush;
		private MindFusion.Drawing.Brush legendBrush;
		private MindFusion.Drawing.Brush labelBrush;
		private bool multiColoredLabels;
		private MindFusion.Drawing.Pen legendPen;
		internal ArrayList legendLabels;
		private string titleText;
		private string subTitleText;
		private SortSeriesBy sortSeriesBy;
		private SortOrder sortOrder;
		private MindFusion.Drawing.PenCollection pens;
		private MindFusion.Drawing.BrushCollection brushes;
		private bool multiColored;
		private float legendWidth;
		private int legendColumns;
		private bool legendWordWrap;
		private GridType legendGridType;
		private PointF topLeftPosition;
		private TextRenderingHint textRenderingHint;
		private Position legendPosition;
		private Alignment legendAlignment;
		private Border legendBorder;
		private float legendBorderMargin;
		internal LegendCalculator legendCalculator;
		internal LegendSpaceCalculator legendSpaceCalculator;
		internal SizeF titleAndSubtitleSize;
		internal Legend legend;
		internal RectangleF plotAreaWLabelsRect;
		private int testX;
		private int testY;
		internal PathOperator pathOperator;
		internal MindFusion.Drawing.IGraphics g;

		/// <summary>
		/// Creates a new instance of the concrete chart type.
		/// </summary>
		/// <returns>The created chart.</returns>
		protected abstract Chart CreateChart();

		/// <summary>
		/// The space calculator of the chart.
		/// </summary>
		internal abstract SpaceCalculator SpaceCalculator
		{
			get;
		}

		/// <summary>
		/// The measurer of the chart.
		/// </summary>
		internal abstract ChartMeasurer ChartMeasurer
		{
			get;
		}

		///<summary>Default constructor.</summary>
		protected Chart()
		{
            backgroundBrush = new SolidBrush(Color.White);
            legendBackgroundBrush = null;

			textRenderingHint = TextRenderingHint.SystemDefault;

			multiColored = true;

			legendFont = new Font("Times New Roman", 10);
			labelFont = new Font("Times New Roman", 12);
			subTitleFont = new Font("Times New Roman", 14);
			titleFont = new Font("Times New Roman", 16);
			
			titleBrush = new SolidBrush(Color.Black);
			subTitleBrush = new SolidBrush(Color.Black);
			legendBrush = new SolidBrush(Color.Black);
			labelBrush = new SolidBrush(Color.Black);
            legendPen = new MindFusion.Drawing.Pen(Color.Black);

			multiColoredLabels = false;
			legendLabels = new ArrayList(1);
			legendColumns = 1;
			titleText = "";
			subTitleText = "";
			
			size = new SizeF(0, 0);
			pens = new PenCollection();
			
			brushes = new BrushCollection();
			// The same default brush is set again in the ChartBrushes setter, so a collection that
			// is replaced keeps this fallback.
			brushes.DefaultBrush = new LinearGradientBrush(Color.White, Color.Blue, 90);
			
			InitalizeFormats();

			topLeftPosition = new PointF(0, 0);
			plotAreaWLabelsRect = RectangleF.Empty;
			legendPosition = Position.Right;
			legendAlignment = Alignment.Begin;
			legendCalculator = new LegendCalculator(this);
			legendSpaceCalculator = new LegendSpaceCalculator(this);
			legendWordWrap = false;
			legendGridType = GridType.None;
			// NaN stands for "no explicit legend width set".
			legendWidth = float.NaN;
			legendBorder = Border.Rectangle;
			legendBorderMargin = 3;

            legendOffset = 15;
            titleOffset = 5;
            subTitleOffset = 5;
			chartMargins = new Margins(10);
            sortSeriesBy = SortSeriesBy.Nothing;
            sortOrder = SortOrder.None;
			// -1 marks that no hit test has been requested yet.
			testX = -1;
			testY = -1;
		}

        /// <summary>
        /// Drawing callback for pathOperator: fills then outlines the path, each with a GDI+ object
        /// sized to the path bounds and disposed straight after. It always returns false, so a
        /// drawing pass never reports a hit, and it shares the signature of HitTestGraphicsPath so
        /// the same shape code can draw or hit-test.
        /// </summary>
        internal bool DrawGraphicsPath(GraphicsPath path, MindFusion.Drawing.Brush brush, MindFusion.Drawing.Pen pen)
        {
            if (brush != null)
            {
                System.Drawing.Brush gdiBrush = brush.CreateGdiBrush(path.GetBounds());
                g.FillPath(gdiBrush, path);
                gdiBrush.Dispose();
            }
            if (pen != null)
            {
                System.Drawing.Pen gdiPen = pen.CreateGdiPen(path.GetBounds());
                g.DrawPath(gdiPen, path);
                gdiPen.Dispose();
            }
            return false;
        }

        /// <summary>
        /// Hit-test callback for pathOperator. Brush and pen are ignored: only the path interior at
        /// the point stored by HitTest counts, so a click on a thick outline outside the fill is
        /// not a hit.
        /// </summary>
        internal bool HitTestGraphicsPath(GraphicsPath path, MindFusion.Drawing.Brush brush, MindFusion.Drawing.Pen pen)
        {
            if (path.IsVisible(testX, testY))
                return true;

            return false;
        }

        /// <summary>
        /// Performs a hit test on the chart at specified coordinates.
        /// </summary>
        /// <param name="x">The horizontal coordinate.</param>
        /// <param name="y">The vertical coordinate.</param>
        /// <returns>The chart element that was hit or null.</returns>
        virtual public ChartElement HitTest(int x, int y)
        {
            // The point is stored before pathOperator is switched, because HitTestGraphicsPath
            // reads testX and testY when shapes are passed through the operator.
            testX = x;
            testY = y;

            // From here on shape code hit-tests instead of drawing, until DrawChart switches
            // pathOperator back.
            pathOperator = new PathOperator(HitTestGraphicsPath);
            return null;
        }

        /// <summary>
        /// Sets the chart type.
        /// </summary>
        /// <param name="type">The chart type.</param>
        internal void SetType(ChartTypes type)
        {
            this.type = type;
        }

		/// <summary>
		/// This method creates the formats that are used when a label has to be formatted.
		/// </summary>
		private void InitalizeFormats()
		{
            //These keys correspond to internal classification and don't have to be changed.
            numberFormats = new SortedList(14);
			// SortedList keys must be unique, since Add throws on a duplicate. formatNumber turns
			// these keys into .NET format strings.
			numberFormats.Add("C", NumberFormat.Currency);
			numberFormats.Add("F", NumberFormat.Fixed_point);
			numberFormats.Add("F0", NumberFormat.Fixed_point_0Digits);
			numberFormats.Add("F1", NumberFormat.Fixed_point_1Digit);
			numberFormats.Add("F6", NumberFormat.Fixed_point_6Digits);
			numberFormats.Add("G", NumberFormat.General);
			numberFormats.Add("G2", NumberFormat.General_2Digits);
			numberFormats.Add("G7", NumberFormat.General_7Digits);
			// The empty key stands for no format, and number.ToString("") gives the default text.
			numberFormats.Add("", NumberFormat.None);
			numberFormats.Add("N", NumberFormat.Number);
			numberFormats.Add("N4", NumberFormat.Number_4Digits);
			numberFormats.Add("P", NumberFormat.Percent);
			numberFormats.Add("E", NumberFormat.Scientific);
			numberFormats.Add("E10", NumberFormat.Scientific_10Digits);
			numberFormats.Add("E4", NumberFormat.Scientific_4Digits);
			
			dateTimeFormats = new SortedList(9);
			dateTimeFormats.Add("d", DateTimeFormat.ShortDate);
			dateTimeFormats.Add("D", DateTimeFormat.LongDate);
			dateTimeFormats.Add("t", DateTimeFormat.ShortTime);
			dateTimeFormats.Add("T", DateTimeFormat.LongTime);
			dateTimeFormats.Add("M", DateTimeFormat.MonthDateTime);
			dateTimeFormats.Add("Y", DateTimeFormat.YearDateTime);
			dateTimeFormats.Add("f", DateTimeFormat.FullDateTime);
			// "*" is not a standard .NET format string; it only marks the custom date format in
			// this list.
			dateTimeFormats.Add("*", DateTimeFormat.CustomDateTime);
			dateTimeFormats.Add("", DateTimeFormat.None);
		}

		/// <summary>
		/// The array of number formats that are used when a label has to be formatted.
		/// </summary>
		#region NumberFormats
		internal SortedList NumberFormats
		{
			get {return numberFormats;}
		}
		#endregion //NumberFormats

        /// <summary>
        /// Clears the internal data used in the chart.
        /// </summary>
        virtual public void ClearData()
        {
            legendLabels.Clear();
        }

        /// <summary>
        /// Clears the data bound lists used in the chart.
        /// </summary>
        virtual public void ClearDataBoundLists()
        {
        }

        /// <summary>
        /// Draws the chart.
        /// </summary>
        virtual public void DrawChart()
        {
            // Puts pathOperator back into drawing mode, undoing any earlier HitTest.
            pathOperator = new PathOperator(DrawGraphicsPath);
        }

        /// <summary>
        /// Draws the title and the subtitle in the chart.
        /// </summary>
        internal void DrawTitleAndSubtitle()
        {
            StringFormat sFormat = new StringFormat();
            sFormat.Alignment = StringAlignment.Center;
            // The title starts below the top margin. X is the horizontal centre of the chart,
            // because the format centres the text on that point.
            float top = topLeftPosition.Y + chartMargins.Top;
            if (titleText.Length > 0)
            {
                // ChartRect is used as the brush bounds so that a gradient spans the whole chart
                // rather than just the text.
                System.Drawing.Brush tBrush = titleBrush.CreateGdiBrush(ChartRect);
                g.DrawString(titleText, titleFont, tBrush, topLeftPosition.X + size.Width/2, top, sFormat);
                tBrush.Dispose();

                //Calculate height of the title string to draw the subtitle.
                SizeF titleSize = ChartMeasurer.CalculateTextSize(titleText, titleFont);
                // The subtitle moves down only when a title was drawn. Example: top margin 10,
                // title height 20 and titleOffset 5 put the subtitle at 35.
                top += titleOffset;
                top += titleSize.Height;
            }
            if (subTitleText.Length > 0)
            {
                System.Drawing.Brush subBrush = subTitleBrush.CreateGdiBrush(ChartRect);
                g.DrawString(subTitleText, subTitleFont, subBrush, topLeftPosition.X + size.Width/2, top, sFormat);
                subBrush.Dispose();
            }
        }

        /// <summary>
        /// This method makes an array with all non-empty strings in a given array.
        /// </summary>
        /// <param name="data">An array of strings with possibly empty elements.</param>
        /// <returns>An array containing only the non-empty strings.</returns>
        internal ArrayList ValidateSingleTextArray(ArrayList data)
        {
            // Only null entries are dropped; empty strings are kept. Every kept entry is stored as
            // its ToString form.
            ArrayList validatedArray = new ArrayList(data.Count);
            foreach (object a in data)
            {
                if (a != null)
                    validatedArray.Add(a.ToString());
            }
            return validatedArray;
        }

        /// <summary>
        /// Calculates the size of a chart.
        /// </summary>
        /// <returns>The size of the chart.</returns>
        virtual public SizeF CalculateSize()
        {
            // The size is only known after a full drawing pass, so measuring costs as much as
            // drawing and needs g to be set.
            DrawChart();
            return size;
        }

        /// <summary>
        /// Initializes legend, title and subtitle sizes and rectangles for plotting area with labels.
        /// </summary>
        internal virtual void InitializeData()
        {
            // Resets measured sizes so that a new layout pass starts from zero.
            size = new SizeF(0, 0);
			titleAndSubtitleSize = new SizeF(0, 0);
            plotAreaWLabelsRect = RectangleF.Empty;
        }

        /// <summary>
        /// Makes necessary calculations before the actual drawing of the chart.
        /// </summary>
        internal virtual void CorrectChartSettings()
        {
        }

        /// <summary>
        /// Parses data and completes all necessary calculations.
        /// </summary>
        internal virtual void CompleteAndParseData()
        {
        }

        /// <summary>
        /// Draws the chart.
        /// </summary>
        internal virtual void Draw()
        {
        }

        /// <summary>
        /// Draws a border around a rectangle.
        /// </summary>
        /// <param name="labelBorder">The border type.</param>
        /// <param name="labelRect">The rectangle to draw the border around.</param>
        /// <param name="outline">The color of the outline.</param>
        /// <param name="background">The background color of the border.</param>
        internal void DrawLabelBorder(Border labelBorder, RectangleF labelRect, MindFusion.Drawing.Pen outline, MindFusion.Drawing.Brush background)
        {
            switch (labelBorder)
            {
                case Border.None:
                    break;

                case Border.Rectangle:
                    if (background != null)
                    {
                        System.Drawing.Brush gBackground = background.CreateGdiBrush(labelRect);
                        g.FillRectangle(gBackground, labelRect);
                        gBackground.Dispose();
                    }
                    if (outline != null)
                    {
                        System.Drawing.Pen pen = outline.CreateGdiPen(labelRect);
                        // The outline is truncated to integer coordinates, while the fill uses the
                        // exact float rectangle.
                        g.DrawRectangle(pen, Rectangle.Truncate(labelRect));
                        pen.Dispose();
                    }
                    break;

                case Border.Circle:
                    if (background != null)
                    {
                        System.Drawing.Brush gBackground = background.CreateGdiBrush(labelRect);
                        g.FillEllipse(gBackground, labelRect);
                        gBackground.Dispose();
                    }
                    if (outline != null)
                    {
                        System.Drawing.Pen pen = outline.CreateGdiPen(labelRect);
                        g.DrawEllipse(pen, labelRect);
                        pen.Dispose();
                    }
                    break;

                case Border.RoundedRect:
                    // Corners use a fixed radius of 7.5, whatever the size of the rectangle.
                    GraphicsPath path = Utilities.GetRoundRect(labelRect.X, labelRect.Y, labelRect.Width, labelRect.Height, 7.5f);
                    if (background != null)
                    {
                        System.Drawing.Brush gBackground = background.CreateGdiBrush(labelRect);
                        g.FillPath(gBackground, path);
                        gBackground.Dispose();
                    }
                    if (outline != null)
                    {
                        System.Drawing.Pen pen = outline.CreateGdiPen(labelRect);
                        g.DrawPath(pen, path);
                        pen.Dispose();
                    }
                    break;
            }
        }

        /// <summary>
        /// Calculates the size of a rectangle given the size of a label.
        /// </summary>
        /// <param name="labelSize">The size of a label.</param>
        /// <param name="labelLocation">The location of the label.</param>
        /// <param name="borderMargin">The space between the borders of the resulted rectangle and the label.</param>
        /// <returns>The calculated rectangle.</returns>
        internal RectangleF GetLabelBorderRect(SizeF labelSize, PointF labelLocation, float borderMargin, StringAlignment labelAlignment)
        {
            RectangleF labelBorderRect = new RectangleF();
            // The border grows by borderMargin on every side. Example: a 40x12 label with margin 3
            // gives a 46x18 rectangle whose top is 3 above the label.
            labelBorderRect.Size = new SizeF(labelSize.Width + 2 * borderMargin, labelSize.Height + 2 * borderMargin);
            labelBorderRect.Y = labelLocation.Y - borderMargin;
            // Any other alignment value leaves X at 0.
            switch (labelAlignment)
            {
                // The location is the label's horizontal centre. Example: x = 100, width 40,
                // margin 3 gives a left edge of 77.
                case StringAlignment.Center:
                    float x = labelLocation.X - labelSize.Width/2;
                    x -= borderMargin;
                    labelBorderRect.X = x;
                    break;

                // The location is the label's right edge. Example: x = 100 gives a right edge of
                // 103 and, at width 46, a left edge of 57.
                case StringAlignment.Far:
                    float x1 = labelLocation.X + borderMargin;
                    x1 -= labelBorderRect.Width;
                    labelBorderRect.X = x1;
                    break;

                // The location is the label's left edge, so the border starts borderMargin to its
                // left.
                case StringAlignment.Near:
                    labelBorderRect.X = labelLocation.X - borderMargin;
                    break;
            }
            return labelBorderRect;
        }

        /// <summary>
        /// Draws grid for the legend.
        /// </summary>
        private void drawLegendGrid()
        {
            // With no legend pen there is nothing to draw the grid with, so the grid is skipped.
            if (legendPen == null)
                return;

            // Crossed satisfies both conditions, so it draws the horizontal and the vertical
            // lines.
            if (legendGridType == GridType.HorScale|| legendGridType == GridType.Crossed)
            {
                System.Drawing.Pen legPen = legendPen.CreateGdiPen(legend.LegendLayoutRect);
                for (int i = 0; i < legend.YGridCoords.Count; i++)
                {
                    RectangleF legRect = legend.LegendLayoutRect;
                    // Horizontal lines span the full legend width at each stored Y coordinate.
                    PointF start = new PointF(legRect.X, (float)legend.YGridCoords[i]);
                    g.DrawLine(legPen, start, new PointF(start.X + legend.LegendLayoutRect.Width, start.Y));
                }
                legPen.Dispose();
            }
            
            if (legendGridType == GridType.VertScale || legendGridType == GridType.Crossed)
            {
                System.Drawing.Pen legPen = legendPen.CreateGdiPen(legend.LegendLayoutRect);
                for (int i = 0; i < legend.XGridCoords.Count; i++)
                {
                    // Vertical lines span the full legend height at each stored X coordinate.
                    PointF start = new PointF((float)legend.XGridCoords[i], legend.LegendLayoutRect.Y);
                    g.DrawLine(legPen, start, new PointF(start.X, legend.LegendLayoutRect.Height + start.Y));
                }
                legPen.Dispose();
            }
        }

        /// <summary>
        /// Draws the chart's legend.
        /// </summary>
        internal void DrawLegend()
        {
            LegendEventArgs leg = new LegendEventArgs();

            //Draw the grid and border of the legend
            if (legendBorder != Border.None)
                DrawLabelBorder(legendBorder, legend.LegendLayoutRect, legendPen, legendBackgroundBrush);
            else
                if (legendBackgroundBrush != null)
                {
                    System.Drawing.Brush gBackground = legendBackgroundBrush.CreateGdiBrush(legend.LegendLayoutRect);
                    g.FillRectangle(gBackground, legend.LegendLayoutRect);
                    gBackground.Dispose();
                }

            if (legendGridType != GridType.None)
                drawLegendGrid();

            //Draw the legend labels.
            for (int i = 0; i < legend.LabelsTopLeftPoints.Count; i++)
            {
                // The derived class draws its marker before the text of each label.
                DrawLegendLabelRect(i);
                string label = legend.Labels[i].ToString();
                System.Drawing.Brush gBrush = legendBrush.CreateGdiBrush(ChartRect);
                g.DrawString(label, legendFont, gBrush, (PointF)legend.LabelsTopLeftPoints[i]);
                gBrush.Dispose();
            }
        }

        virtual protected void DrawLegendLabelRect(int labelIndex)
        {
        }

        /// <summary>
        /// Draws a rectangle next to a label in the chart's legend.
        /// </summary>
        /// <param name="labelIndex">The index of the label in the legend.</param>
        /// <param name="fillBrush">The color used to fill the rectangle.</param>
        /// <param name="outlinePen">The color used to outline the rectangle.</param>
        protected void DrawLegendLabelSquare(int labelIndex, MindFusion.Drawing.Pen outlinePen, MindFusion.Drawing.Brush fillBrush)
        {
            PointF labelTLPoint = (PointF)legend.LabelsTopLeftPoints[labelIndex];
            // The square sits to the left of the label, separated by DistBtwLabelAndSquare, and is
            // truncated to whole pixels. Example: label at x = 50, distance 4 and square 10 give a
            // square starting at x = 36.
            Rectangle squareRect = Rectangle.Truncate(new RectangleF(labelTLPoint.X - legend.DistBtwLabelAndSquare - legend.SquareHeight,
                labelTLPoint.Y,
                legend.SquareHeight, 
                legend.SquareHeight));

            // Both fillBrush and outlinePen must be non-null here, unlike in DrawLabelBorder.
            System.Drawing.Brush gFillBrush = fillBrush.CreateGdiBrush(squareRect);
            System.Drawing.Pen gOutlinePen = outlinePen.CreateGdiPen(squareRect);
            g.FillRectangle(gFillBrush, squareRect);
            g.DrawRectangle(gOutlinePen, squareRect);

            gFillBrush.Dispose();
            gOutlinePen.Dispose();
        }

        /// <summary>
        /// Checks if a collection of ArrayLists contain only DateTime data.
        /// </summary>
        /// <param name="dataArrays">The ArrayLists to check.</param>
        /// <returns>True if all objects in the ArrayLists are DateTime or date text.</returns>
        protected bool IsDateTime(ArrayList dataArrays)
        {
            // A single converter is used to parse any value that is text rather than a DateTime.
            TypeConverter tc = TypeDescriptor.GetConverter(DateTime.Now);
            bool valid = true;
            // The check stops at the first value that fails. An empty collection, or one holding
            // only empty lists, gives true.
            foreach (ArrayList ar in dataArrays)
            {
                foreach (object a in ar)
                {
                    if (a is DateTime)
                    {
                        valid = true;
                    }
                    else
                        try
                        {
                            // Only text is parsed: a number, whose text such as "2760.2" would
                            // read as a date, fails the cast, and a null element fails to convert.
                            tc.ConvertFrom((string)a);
                            valid = true;
                        }
                        catch
                        {
                            valid = false;
                        }

                    if (!valid)
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Initializes the Legend class with the provided data.
        /// </summary>
        internal void PrepareLegend()
        {
            // A fresh Legend is built on each call, and it shares the legendLabels list instead of
            // copying it.
            legend = new Legend();
            legend.Position = legendPosition;
            legend.Alignment = legendAlignment;
            legend.Columns = legendColumns;
            legend.Labels = legendLabels;
            legend.WordWrap = legendWordWrap;
        }

        /// <summary>
        /// Creates a default blue 90 degree gradient brush.
        /// </summary>
        /// <returns>The created brush instance.</returns>
        internal MindFusion.Drawing.Brush CreateDefaultBrush()
		{
			// The two start colours do not matter, because InterpolationColors replaces them
			// below.
			LinearGradientBrush _gbrush = new LinearGradientBrush(Color.White, Color.White, 90);
			
			// GDI+ requires blend positions to start at 0 and end at 1, and to match the colours
			// one for one. The dark band sits in the last 30 percent of the gradient.
			ColorBlend blend = new ColorBlend(5);
			blend.Colors[0] = Color.LightBlue;
			blend.Colors[1] = Color.MediumBlue;
			blend.Colors[2] = Color.Blue;
			blend.Colors[3] = Color.Blue;
			blend.Colors[4] = Color.DarkBlue;
			blend.Positions[0] = 0;
			blend.Positions[1] = 0.7f;
			blend.Positions[2] = 0.78f;
			blend.Positions[3] = 0.84f;
			blend.Positions[4] = 1;

			_gbrush.InterpolationColors = blend;
			return _gbrush;
		}

		/// <summary>
		/// Gets the pen or brush (if the pens collection is empty) at the given position.
		/// </summary>
		/// <param name="i">The index at which the pen or the brush resides.</param>
		/// <returns>A pen.</returns>
		internal MindFusion.Drawing.Pen getPen(int i)
		{
			// Pens take priority. Once i reaches the count it wraps around, so series cycle
			// through the collection. Example: index 7 with 3 pens uses pen 1.
			if (pens.Count > 0)
			{
				while (i >= pens.Count) {i %= pens.Count;}
				return pens[i];
			}
			// With no pens, a pen is built from the brush at the wrapped index, and a new Pen is
			// returned on each call.
			if (brushes.Count > 0)
			{
				while (i >= brushes.Count) {i %= brushes.Count;}
                MindFusion.Drawing.Brush brush = brushes[i];
				return new MindFusion.Drawing.Pen(brush);
			}
            // With both collections empty, series fall back to a black pen.
            return new MindFusion.Drawing.Pen(Color.Black);
		}

        /// <summary>
        /// Gets the pen or brush (if the pens collection is empty) at the given position.
        /// </summary>
        /// <param name="i">The index at which the pen or the brush resides.</param>
        /// <param name="sPens">The pens collection to be used.</param>
        /// <param name="sBrushes">The brushes collection to be used.</param>
        /// <returns>A pen.</returns>
        internal MindFusion.Drawing.Pen getPen(int i, MindFusion.Drawing.PenCollection sPens, MindFusion.Drawing.BrushCollection sBrushes)
        {
            // Same lookup as getPen(int), but on the collections passed in rather than the chart's
            // own.
            if (sPens.Count > 0)
            {
                while (i >= sPens.Count) { i %= sPens.Count; }
                return sPens[i];
            }
            if (sBrushes.Count > 0)
            {
                while (i >= sBrushes.Count) { i %= sBrushes.Count; }
                MindFusion.Drawing.Brush brush = sBrushes[i];
                return new MindFusion.Drawing.Pen(brush);
            }
            return new MindFusion.Drawing.Pen(Color.Black);
        }

        /// <summary>
        /// Gets the brush of the pen or brush (if the pens collection is empty) at the given position.
        /// </summary>
        /// <param name="arrayPosition">The index at which the pen or the brush resides.</param>
        /// <returns>A brush.</returns>
        internal MindFusion.Drawing.Brush getMultiColoredBrush(int arrayPosition, MindFusion.Drawing.BrushCollection brushes, MindFusion.Drawing.PenCollection pens)
        {
            // Brushes take priority here. With no brushes, a pen's own brush is used, or else a
            // solid brush in the pen's colour.
            if (brushes.Count > 0)
            {
                while (arrayPosition >= brushes.Count) { arrayPosition %= brushes.Count; }
                return brushes[arrayPosition];
            }
            else
            {
                if (pens.Count > 0)
                {
                    while (arrayPosition >= pens.Count) { arrayPosition %= pens.Count; }
                    MindFusion.Drawing.Pen pen = pens[arrayPosition];
                    if (pen.Brush != null)
                        return pen.Brush;
                    else
                        return new SolidBrush(pen.Color);
                }
            }
            // With both collections empty, a new default gradient brush is created on each call.
            return CreateDefaultBrush();
        }

        /// <summary>
        /// Gets the pen or brush (if the pens collection is empty) at the given position.
        /// </summary>
        /// <param name="arrayPosition">The index at which the pen or the brush resides.</param>
        /// <returns>A pen.</returns>
        internal MindFusion.Drawing.Pen getMultiColoredPen(int arrayPosition, MindFusion.Drawing.PenCollection pens, MindFusion.Drawing.BrushCollection brushes)
        {
            if (pens.Count > 0)
            {
                while (arrayPosition >= pens.Count) { arrayPosition %= pens.Count; }
                return pens[arrayPosition];
            }
            else
            {
                if (brushes.Count > 0)
                {
                    while (arrayPosition >= brushes.Count) { arrayPosition %= brushes.Count; }
                    MindFusion.Drawing.Brush brush = brushes[arrayPosition];
                    return new MindFusion.Drawing.Pen(brush);
                }
            }
            // With both collections empty, the pen is built around the default gradient brush
            // rather than plain black.
            return new MindFusion.Drawing.Pen(CreateDefaultBrush());
        }

        /// <summary>
        /// Gets the brush of the pen or brush (if the pens collection is empty) at the given position.
        /// </summary>
        /// <param name="i">The index at which the brush resides.</param>
        /// <returns>A brush.</returns>
        internal MindFusion.Drawing.Brush getBrush(int i)
        {
            // Same order as getMultiColoredBrush, but on the chart's own collections: brushes,
            // then pens, then the default gradient.
            if (brushes.Count > 0)
            {
                while (i >= brushes.Count) { i %= brushes.Count; }
                return brushes[i];
            }
            else
            {
                if (pens.Count > 0)
                {
                    while (i >= pens.Count) { i %= pens.Count; }
                    MindFusion.Drawing.Pen pen = pens[i];
                    if (pen.Brush != null)
                        return pen.Brush;
                    else
                        return new SolidBrush(pen.Color);
                }
            }
            return CreateDefaultBrush();
        }

        /// <summary>
        /// Gets the brush of the pen or brush (if the pens collection is empty) at the given position.
        /// </summary>
        /// <param name="i">The index at which the brush resides.</param>
        /// <param name="sBrushes">The brushes collection to be used.</param>
        /// <param name="sPens">The pens collection to be used.</param>
        /// <returns>A brush.</returns>
        internal MindFusion.Drawing.Brush getBrush(int i, MindFusion.Drawing.BrushCollection sBrushes, MindFusion.Drawing.PenCollection sPens)
        {
            // Same lookup as getBrush(int), but on the collections passed in.
            if (sBrushes.Count > 0)
            {
                while (i >= sBrushes.Count) { i %= sBrushes.Count; }
                return sBrushes[i];
            }
            else
            {
                if (sPens.Count > 0)
                {
                    while (i >= sPens.Count) { i %= sPens.Count; }
                    MindFusion.Drawing.Pen pen = sPens[i];
                    if (pen.Brush != null)
                        return pen.Brush;
                    else
                        return new SolidBrush(pen.Color);
                }
            }
            return CreateDefaultBrush();
        }

        /// <summary>
        /// Formats a number.
        /// </summary>
        /// <param name="number">The number to be formatted.</param>
        /// <param name="numberFormat">The format to be used.</param>
        /// <param name="labelPrefix">The prefix to be used in the formatted number.</param>
        /// <param name="labelSuffix">The suffix to be used in the formatted number.</param>
        /// <returns>The format string.</returns>
        internal String formatNumber(double number,
            NumberFormat numberFormat,
            String labelPrefix,
            String labelSuffix)
        {
            String resultstring = "";
            String format = "";

            if (numberFormat != NumberFormat.None)
            {
                // IndexOfValue scans the values and GetKey maps the index back to its key, so each
                // NumberFormat value must appear under exactly one key. Example: Fixed_point finds
                // key "F", and 1234.5 becomes "1234.50" under the current culture.
                int index = numberFormats.IndexOfValue(numberFormat);
                format = numberFormats.GetKey(index).ToString();
            }
            // With NumberFormat.None the format stays "", which gives the default ToString output.
            resultstring = number.ToString(format);

            // The prefix goes first with one space after it. Example: prefix "$" gives "$
            // 1234.50".
            if (labelPrefix.Length > 0)
            {
                resultstring = resultstring.Insert(0, " ");
                resultstring = resultstring.Insert(0, labelPrefix);
            }
            // The length is taken after the prefix is added, so the suffix always lands at the
            // very end. Example: suffix "USD" gives "$ 1234.50 USD".
            int mLen = resultstring.Length;
            if (labelSuffix.Length > 0)
            {
                resultstring = resultstring.Insert(mLen, " ");
                resultstring = resultstring.Insert(mLen + 1, labelSuffix);
            }
            return resultstring;
        }

        #region simple properties

        /// <summary>
		/// The size of the chart.
		/// </summary>
		#region ChartSize
		public SizeF ChartSize
		{
			get {return size;}
		}
		#endregion //ChartSize

		/// <summary>
		/// The type of the chart.
		/// </summary>
		#region ChartType
		public ChartTypes ChartType
		{
			get {return type;}
		}
		#endregion //ChartType

		/// <summary>
		/// Gets or sets the rendering hint used for displaying text.
		/// </summary>
		#region TextRenderingHint
		public TextRenderingHint TextRenderingHint
		{
			get {return textRenderingHint;}
			set {textRenderingHint = value;}
		}
		#endregion TextRenderingHint

		/// <summary>
		/// The top left position of the chart.
		/// </summary>
		#region TopLeftPosition
		public System.Drawing.PointF TopLeftPosition
		{
			get {return topLeftPosition;}
			set {topLeftPosition = value;}
		}
		#endregion //TopLeftPosition

		/// <summary>
		/// The position of the chart's legend.
		/// </summary>
		#region LegendPosition
		public Position LegendPosition
		{
			get {return legendPosition;}
			set {legendPosition = value;}
		}
		#endregion //LegendPosition

		/// <summary>
		/// The alignment of the legend.
		/// </summary>
		#region LegendPosition
		public Alignment LegendAlignment
		{
			get {return legendAlignment;}
			set {legendAlignment = value;}
		}
		#endregion //LegendPosition

		/// <summary>
		/// The word wrap property of the legend.
		/// </summary>
		#region LegendWordWrap
		public bool LegendWordWrap
		{
			get {return legendWordWrap;}
			set {legendWordWrap = value;}
		}
		#endregion //LegendWordWrap

        /// <summary>
        /// Width of the legend needed to draw grid inside it.
        /// </summary>
        public float LegendWidth
        {
            get { return legendWidth; }
            set { legendWidth = value; }
        }

		/// <summary>
		/// A bool member that determines if the chart's series are multi-colored.
		/// </summary>
		#region MultiColored
		public bool MultiColored
		{
			get {return multiColored;}
			set {multiColored = value;}
		}
		#endregion //MultiColored

		/// <summary>
		/// A bool member that determines if the chart's labels are multi-colored.
		/// </summary>
		#region MultiColoredLabels
		public bool MultiColoredLabels
		{
			get {return multiColoredLabels;}
			set {multiColoredLabels = value;}
		}
		#endregion //MultiColoredLabels

		/// <summary>
		/// A member of the enumeration SortBy that decides on which  parameter the series in the chart are to be sorted.
		/// </summary>
		#region SortSeriesBy
		public SortSeriesBy SortSeriesBy
		{
			get {return sortSeriesBy;}
			set {sortSeriesBy = value;}
		}
		#endregion //SortSeriesBy

		/// <summary>
		/// The element of the enumeration SortOrder that decides in what to order the series in the chart.
		/// </summary>
		#region SortOrder
		public SortOrder SortOrder
		{
			get {return sortOrder;}
			set {sortOrder = value;}
		}
		#endregion //SortOrder

		/// <summary>
		/// The font of the chart's title.
		/// </summary>
		#region TitleFont
		public Font TitleFont
		{
			get {return titleFont;}
			set {titleFont = value;}
		}
		#endregion //TitleFont

		/// <summary>
		/// The font of the chart's legend.
		/// </summary>
		#region LegendFont
		public Font LegendFont
		{
			get {return legendFont;}
			set {legendFont = value;}
		}
		#endregion //LegendFont

		/// <summary>
		/// The font of the chart's subtitle.
		/// </summary>
		#region SubTitleFont
		public Font SubTitleFont
		{
			get {return subTitleFont;}
			set {subTitleFont = value;}
		}
		#endregion //SubTitleFont

		/// <summary>
		/// The font of the chart's labels.
		/// </summary>
		#region LabelFont
		public Font LabelFont
		{
			get {return labelFont;}
			set {labelFont = value;}
		}
		#endregion //LabelFont

		/// <summary>
		/// The brush used to draw the chart's title.
		/// </summary>
		#region TitleBrush
		public MindFusion.Drawing.Brush TitleBrush
		{
			get {return titleBrush;}
			set {titleBrush = value;}
		}
		#endregion //TitleBrush

		/// <summary>
		/// The brush used to draw the chart's subtitle.
		/// </summary>
		#region SubTitleBrush
		public MindFusion.Drawing.Brush SubTitleBrush
		{
			get {return subTitleBrush;}
			set {subTitleBrush = value;}
		}
		#endregion //SubTitleBrush
		
		/// <summary>
		/// The brush used to draw the chart's legend.
		/// </summary>
		#region LegendBrush
		public MindFusion.Drawing.Brush LegendBrush
		{
			get {return legendBrush;}
			set {legendBrush = value;}
		}
		#endregion //TitleBrush

		/// <summary>
		/// The brush used to draw the chart's labels.
		/// </summary>
		#region LabelBrush
		public MindFusion.Drawing.Brush LabelBrush
		{
			get {return labelBrush;}
			set {labelBrush = value;}
		}
		#endregion //LabelBrush

		/// <summary>
		/// Returns the labels of the chart's legend.
		/// </summary>
		#region LegendLabels
		public IList LegendLabels
		{
			get {return legendLabels;}
			// The incoming list is copied, so later changes to the caller's list do not reach the
			// chart.
			set {legendLabels = Utilities.CopyToValueList(value);}
		}
		#endregion //LegendLabels

		/// <summary>
		/// The distance between the chart and the legend.
		/// </summary>
		#region LegendOffset
		public float LegendOffset
		{
			get {return legendOffset;}
			set {legendOffset = value;}
		}
		#endregion //LegendOffset

		/// <summary>
		/// The number of columns with which the legend draws the labels.
		/// </summary>
		#region LegendColumns
		public int LegendColumns
		{
			get {return legendColumns;}
			set {legendColumns = value;}
		}
		#endregion //LegendColumns

		/// <summary>
		/// The type of the grid to draw in the background of the chart's legend.
		/// </summary>
		#region LegendGridType
		public GridType LegendGridType
		{
			get {return legendGridType;}
			set {legendGridType = value;}
		}
		#endregion //LegendGridType

		/// <summary>
		/// The pen used for the drawing of the legend's grid.
		/// </summary>
		#region LegendPen
		public MindFusion.Drawing.Pen LegendPen
		{
			get {return legendPen;}
			set {legendPen = value;}
		}
		#endregion //LegendPen

		/// <summary>
		/// The brush used for the filling of the legend's grid.
		/// </summary>
		#region LegendBrush
		public MindFusion.Drawing.Brush LegendBackgroundBrush
		{
			get {return legendBackgroundBrush;}
			set {legendBackgroundBrush = value;}
		}
		#endregion //LegendBrush

		/// <summary>
		/// The border of the legend.
		/// </summary>
		#region LegendBorder
		public Border LegendBorder
		{
			get {return legendBorder;}
			set {legendBorder = value;}
		}
		#endregion //LegendBorder

		/// <summary>
		/// The size of the border of the legend.
		/// </summary>
		#region LegendBorderMargin
		public float LegendBorderMargin
		{
			get {return legendBorderMargin;}
			set {legendBorderMargin = value;}
		}
		#endregion //LegendBorderMargin

		/// <summary>
		/// The title of the chart.
		/// </summary>
		#region TitleText
		public string TitleText
		{
			get {return titleText;}
			set {titleText = value;}
		}
		#endregion //TitleText

		/// <summary>
		/// The subtitle of the chart.
		/// </summary>
		#region SubTitleText
		public string SubTitleText
		{
			get {return subTitleText;}
			set {subTitleText = value;}
		}
		#endregion //SubTitleText

		/// <summary>
		/// The distance between the title and the subtitle.
		/// </summary>
		#region TitleOffset
		public float TitleOffset
		{
			get {return titleOffset;}
			set {titleOffset = value;}
		}
		#endregion //TitleOffset

		/// <summary>
		/// The distance between the chart and the subtitle.
		/// </summary>
		#region SubTitleOffset
		public float SubTitleOffset
		{
			get {return subTitleOffset;}
			set {subTitleOffset = value;}
		}
		#endregion //SubTitleOffset

		/// <summary>
		/// The Margins of the chart.
		/// </summary>
		#region ChartMargins
		public Margins ChartMargins 
		{
			get {return chartMargins;}
			set {chartMargins = value;}
		}
		#endregion //ChartMargins


		/// <summary>
		/// The Graphics instance in which the chart will be drawn.
		/// </summary>
		#region ChartGraphics
		public MindFusion.Drawing.IGraphics ChartGraphics
		{
			get {return g;}
			set {g = value;}
		}
		#endregion //ChartGraphics

		/// <summary>
		/// A PenCollection representing the pens for drawing the curves in the chart.
		/// Their number will be equal to the number of records in the data arrays and they will be placed in the order of the arrays provided.
		/// </summary>
		#region ChartPens
		public MindFusion.Drawing.PenCollection ChartPens
		{
			get {return pens;}
			set {pens = value;}
		}
		#endregion //ChartPens

		/// <summary>
		/// A BrushCollection representing the brushes for drawing the columns or regions in the chart.
		/// Their number will be equal to the number of records in the data arrays and they will be placed in the order of the arrays provided.
		/// </summary>
		#region ChartBrushes
		public MindFusion.Drawing.BrushCollection ChartBrushes
		{
			get {return brushes;}
			set 
			{
				brushes = value;
				// The assigned collection's DefaultBrush is overwritten, and a null value throws
				// here.
				brushes.DefaultBrush = new LinearGradientBrush(Color.White, Color.Blue, 90);
			}
		}
		#endregion //ChartBrushes

		/// <summary>
		/// The background color of the chart.
		/// </summary>
		#region BackgroundColor
		public MindFusion.Drawing.Brush BackgroundBrush
		{
			get {return backgroundBrush;}
            set { backgroundBrush = value; }
		}
		#endregion //BackgroundColor

        /// <summary>
        /// Gets the size rectangle of the chart.
        /// </summary>
        internal RectangleF ChartRect
        {
            get
            {
                // Until a size has been measured, a 1000x1000 rectangle stands in so that brushes
                // created from it still get non-empty bounds.
                if (!size.IsEmpty)
                    return new RectangleF(new PointF(0, 0), size);
                else
                    return new RectangleF(0, 0, 1000, 1000);
            }
        }

        /// <summary>
        /// A rectangle containing the area where chart is drawn and where its labels are displayed.
        /// </summary>
        internal RectangleF PlotAreaWLabelsRect
        {
            get { return plotAreaWLabelsRect; }
        }
		#endregion //simple properties


        #region Clone

        /// <summary>
        /// Creates a copy of a chart.
        /// </summary>
        /// <returns>The copy of the chart.</returns>
        public virtual object Clone()
        {
            // CreateChart supplies the concrete type with constructor defaults. Fields not copied
            // below, such as margins, offsets and legend border settings, keep those defaults.
            Chart chart = CreateChart();

            // Brushes, pens and fonts are assigned by reference, so the copy shares those objects
            // with this chart.
            chart.BackgroundBrush = backgroundBrush;
            // The collections are cloned only when non-empty. Otherwise the copy keeps the fresh
            // empty collections from its constructor instead of sharing this chart's.
            if (brushes.Count > 0)
                chart.brushes = brushes.Clone() as BrushCollection;
            if (g != null)
                chart.g = g;
            if (pens.Count > 0)
                chart.pens = pens.Clone() as PenCollection;
            chart.size = size;
            chart.type = type;
            chart.labelBrush = labelBrush;
            chart.labelFont = labelFont;
            chart.legendAlignment = legendAlignment;
            chart.legendBackgroundBrush = legendBackgroundBrush;
            chart.legendBrush = legendBrush;
            chart.legendColumns = legendColumns;
            chart.legendFont = legendFont;
            chart.legendGridType = legendGridType;
            // Labels are copied into a new list, so editing one chart's labels leaves the other's
            // unchanged.
            if (legendLabels.Count > 0)
                chart.legendLabels = Utilities.CopyToValueList(legendLabels);
            chart.legendOffset = legendOffset;
            chart.legendPen = legendPen;
            chart.legendPosition = legendPosition;
            chart.legendWordWrap = legendWordWrap;
            chart.legendWidth = LegendWidth;
            chart.multiColored = multiColored;
            chart.multiColoredLabels = multiColoredLabels;
            chart.sortOrder = sortOrder;
            chart.sortSeriesBy = sortSeriesBy;
            chart.subTitleBrush = subTitleBrush;
            chart.subTitleFont = subTitleFont;
            chart.subTitleText = subTitleText;
            chart.textRenderingHint = textRenderingHint;
            chart.titleBrush = titleBrush;
            chart.titleFont = titleFont;
            chart.titleText = titleText;
            chart.topLeftPosition = topLeftPosition;
            
            return chart;
        }

        #endregion clone
	}
}
