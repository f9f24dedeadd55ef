/*
 * Paints the 3D axis walls and the plot-area grid background of an AxesChart. All geometry comes
 * from the chart passed to the constructor: graphics, axis start coordinates, zero point,
 * calculated lengths, depth and series spacing. Grid stripes and lines are handed to a GridPainter
 * built on the same chart. DrawVert3DAxis and DrawHor3DAxis pick the slabs to paint from the data
 * sign and the beforeDrawing flag, then call DrawX_3DAxes or DrawY_3DAxes with the depth range
 * index+1 to index. Each slab is painted as stripes, shadow fill, grid lines, then edges, so later
 * layers cover earlier ones.
 */
namespace MindFusion.Charting
{
    using System;
    using System.Windows.Forms;
    using System.Drawing;
    using System.Drawing.Drawing2D;

    using System.Drawing.Design;
    using MindFusion.Data;
    using MindFusion.Drawing;

    /// <summary>
    /// Painter of axes - has methods for drawing axes with grids.
    /// </summary>
    class AxesPainter
    {
        #region Fields

        /// <summary>
        /// Data member that holds the current painted chart
        /// </summary>
        private AxesChart chart;

        /// <summary>
        /// Diferent (painting strategy) for different charts
        /// </summary>
        internal GridPainter gridPainter;

        #endregion

        #region Constructor

        /// <summary>
        /// Both painters hold the same chart, so grid drawing and axis drawing work from one shared
        /// set of calculated coordinates.
        /// </summary>
        public AxesPainter(AxesChart theChart)
        {
            this.chart = theChart;
            this.gridPainter = new GridPainter(theChart);
        }

        #endregion

        #region 3D Axes

        /// <summary>
        /// Paints one depth slab of the X axis: a quadrilateral between the depth offsets of
        /// startIndex and endIndex, covering the part left of the zero point when leftPart is true
        /// and the part right of it otherwise.
        /// </summary>
        internal void DrawX_3DAxes(bool leftPart, int startIndex, int endIndex)
        {
            if (chart.drawGridStripes)
            {
                gridPainter.DrawXGridStripeAxis(leftPart, startIndex, endIndex);
            }

            // Depth is projected at 45 degrees: a point moved back by d shifts right by d and up
            // by d*sin(45°), about 0.7071*d.
            float sin = (float)Math.Sin(Math.PI / 4);

            PointF[] points = new PointF[4];
            // The shadow brush is sized to the whole X-axis floor across the full depth, not to
            // this slab. It starts depth3DSpace*sin above the axis start and spans the axis length
            // plus the depth, so all slabs share one continuous gradient.
            RectangleF gradientRect = new RectangleF(new PointF(chart.XAxis_StartCoord.X, chart.XAxis_StartCoord.Y - chart.depth3DSpace * sin), new SizeF(chart.xAxisLengthCalc + chart.depth3DSpace, chart.depth3DSpace * sin));
            System.Drawing.Brush gradBrush = chart.AxisShadowBrush.CreateGdiBrush(gradientRect);

            PointF left = PointF.Empty;
            PointF right = PointF.Empty;
            if (leftPart == true)
            {
                left = chart.XAxis_StartCoord;
                right = chart.zeroCoord;
            }
            else
            {
                left = chart.zeroCoord;
                right = new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.XAxis_StartCoord.Y);
            }

            // Depth offset for a series index is half of Depth3D per index, plus half the series
            // spacing for each gap beyond the first. Example: Depth3D 20, distBtwSeriesCalc 10,
            // startIndex 3 gives 10*3 + 5*2 = 40, moving the points 40 right and about 28.28 up.
            float xDelta = (chart.Depth3D / 2f) * (startIndex); //distance between near and far axes along X-axis
            if (startIndex > 1)
                xDelta += (chart.distBtwSeriesCalc / 2f) * (startIndex - 1);

            float yDelta = xDelta * sin;
            points.Initialize();
            // Points 0 and 1 are the edge at startIndex depth and points 2 and 3 the edge at
            // endIndex depth, ordered around the shape so FillPolygon gets the quadrilateral and
            // not a crossed figure.
            points[0] = new PointF(left.X + xDelta, left.Y - yDelta);
            points[1] = new PointF(right.X + xDelta, right.Y - yDelta);
            xDelta = (chart.Depth3D / 2f) * (endIndex); //distance between near and far axes along X-axis
            if (endIndex > 1)
                xDelta += (chart.distBtwSeriesCalc / 2f) * (endIndex - 1);

            yDelta = xDelta * sin;
            points[2] = new PointF(right.X + xDelta, right.Y - yDelta);
            points[3] = new PointF(left.X + xDelta, left.Y - yDelta);

            // The fill goes down before grid lines and edges so those stay visible on top; the GDI
            // brush is made only for this fill and is disposed at once.
            chart.g.FillPolygon(gradBrush, points);
            gradBrush.Dispose();
            if (chart.GridType != GridType.None)
            {
                gridPainter.DrawXGridAxis(leftPart, startIndex, endIndex);
            }

            System.Drawing.Pen axisPen = chart.AxisPen.CreateGdiPen();
            // The startIndex edge is outlined only when startIndex equals countOfSeries, and the
            // endIndex edge only when endIndex is 0. Edges shared by neighbouring slabs are
            // therefore not drawn twice, while both side edges are always drawn.
            if (startIndex == chart.countOfSeries)
            {
                chart.g.DrawLine(axisPen, points[0], points[1]);
            }
            chart.g.DrawLine(axisPen, points[0], points[3]);
            chart.g.DrawLine(axisPen, points[1], points[2]);
            if (endIndex == 0)
            {
                chart.g.DrawLine(axisPen, points[3], points[2]);
            }
            axisPen.Dispose();
        }



        /// <summary>
        /// Same slab construction as DrawX_3DAxes, along the Y axis. bottomPart true runs from the
        /// zero point to YAxis_StartCoord.Y + yAxisLengthCalc; false runs from the axis start to
        /// the zero point.
        /// </summary>
        internal void DrawY_3DAxes(bool bottomPart, int startIndex, int endIndex)
        {
            if (chart.drawGridStripes)
            {
                gridPainter.DrawYGridStripeAxis(bottomPart, startIndex, endIndex);
            }

            float sin = (float)Math.Sin(Math.PI / 4);

            PointF[] points = new PointF[4];
            RectangleF gradientRect = new RectangleF(new PointF(chart.YAxis_StartCoord.X, chart.YAxis_StartCoord.Y - chart.depth3DSpace * sin), new SizeF(chart.yAxisLengthCalc + chart.depth3DSpace, chart.depth3DSpace * sin));
            System.Drawing.Brush gradBrush = chart.AxisShadowBrush.CreateGdiBrush(gradientRect);

            PointF left = PointF.Empty;
            PointF right = PointF.Empty;
            if (bottomPart == true)
            {
                left = chart.zeroCoord;
                right = new PointF(chart.YAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);
            }
            else
            {
                left = chart.YAxis_StartCoord;
                right = chart.zeroCoord;
            }
            float xDelta = (chart.Depth3D / 2f) * (startIndex); //distance between near and far axes along X-axis
            if (startIndex > 1)
                xDelta += (chart.distBtwSeriesCalc / 2f) * (startIndex - 1);

            float yDelta = xDelta * sin;
            points[0] = new PointF(left.X + xDelta, left.Y - yDelta);
            points[1] = new PointF(right.X + xDelta, right.Y - yDelta);
            xDelta = (chart.Depth3D / 2f) * (endIndex); //distance between near and far axes along X-axis
            // With endIndex 1 the added term is zero, so this gives the same offsets as the
            // endIndex > 1 test in DrawX_3DAxes.
            if (endIndex > 0)
                xDelta += (chart.distBtwSeriesCalc / 2f) * (endIndex - 1);

            yDelta = xDelta * sin;
            points[2] = new PointF(right.X + xDelta, right.Y - yDelta);
            points[3] = new PointF(left.X + xDelta, left.Y - yDelta);
            chart.g.FillPolygon(gradBrush, points);
            gradBrush.Dispose();
            if (chart.GridType != GridType.None)
            {
                gridPainter.DrawYGridAxis(bottomPart, startIndex, endIndex);
            }
            System.Drawing.Pen axisPen = chart.AxisPen.CreateGdiPen();
            if (startIndex == chart.countOfSeries)
            {
                chart.g.DrawLine(axisPen, points[0], points[1]);
            }
            chart.g.DrawLine(axisPen, points[0], points[3]);
            chart.g.DrawLine(axisPen, points[1], points[2]);
            if (endIndex == 0)
            {
                chart.g.DrawLine(axisPen, points[3], points[2]);
            }
            axisPen.Dispose();
        }

        /// <summary>
        /// Paints the secondary Y axis as a single wall across the whole depth. It joins the axis
        /// line from Y2Axis_StartCoord down by yAxisLengthCalc to its copy shifted right by
        /// depth3DSpace and up by depth3DSpace*sin.
        /// </summary>
        internal void DrawY2_3DAxes()
        {
            if (chart.drawGridStripes)
            {
                gridPainter.DrawY2GridStripeAxis();
            }

            float sin = (float)Math.Sin(Math.PI / 4); //square root(2)/2

            //main quadrangle X1 - Y1 - Y2 - X2
            PointF[] points = new PointF[4];
            points[0] = chart.Y2Axis_StartCoord;
            points[1] = new PointF(chart.Y2Axis_StartCoord.X, chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc);
            points[2] = new PointF(chart.Y2Axis_StartCoord.X + chart.depth3DSpace, chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc - chart.depth3DSpace * sin);
            points[3] = new PointF(chart.Y2Axis_StartCoord.X + chart.depth3DSpace, chart.Y2Axis_StartCoord.Y - chart.depth3DSpace * sin);

            //AA shadow
            RectangleF gradientRect = new RectangleF(new PointF(chart.Y2Axis_StartCoord.X, chart.Y2Axis_StartCoord.Y - chart.depth3DSpace * sin), new SizeF(chart.yAxisLengthCalc + chart.depth3DSpace, chart.depth3DSpace * sin));
            System.Drawing.Brush gradBrush = chart.AxisShadowBrush.CreateGdiBrush(gradientRect);

            // Unlike the slab methods, the whole polygon is outlined here, and before the Y2 grid
            // lines, so those lines lie on top of the outline.
            chart.g.FillPolygon(gradBrush, points);
            gradBrush.Dispose();
            System.Drawing.Pen axisPen = chart.AxisPen.CreateGdiPen();
            chart.g.DrawPolygon(axisPen, points);
            axisPen.Dispose();

            if (chart.GridType != GridType.None)
            {
                gridPainter.DrawY2GridAxis();
            }
        }

        #endregion

        #region General Methods

        /// <summary>
        /// Decides which grid layers the plot background needs and paints stripes, then lines, then
        /// a border, so lines cover stripes. Example: GridType Crossed with a GridPen set,
        /// GridBrush equal to ChartBackgroundBrush and AltGridBrush null sets only the two line
        /// flags, so no stripes are painted.
        /// </summary>
        protected internal void DrawPlotAreaBack()
        {
            bool drawHor = false, drawVert = false;
            bool drawHorStrip = false, drawVertStrip = false;
            //draw background brush
            if (chart.GridType == GridType.HorScale || chart.GridType == GridType.Crossed ||
                (chart.GridType == GridType.None && chart.GridWidth > 0)) //Added condition for drawing border of chart when GridType is None
            {
                // Reached for HorScale, Crossed, or None with a positive GridWidth. Lines need a
                // GridPen; stripes need a grid or alternate brush that is set and differs from the
                // chart background brush.
                if (chart.GridPen != null)
                    drawHor = true;

                if ((chart.GridBrush != null && chart.GridBrush != chart.ChartBackgroundBrush) || ((chart.AltGridBrush != chart.ChartBackgroundBrush) && chart.AltGridBrush != null))
                    drawHorStrip = true;
            }
            // Same tests for the vertical parts; Crossed, or None with a positive GridWidth,
            // enables both directions.
            if (chart.GridType == GridType.VertScale || chart.GridType == GridType.Crossed ||
                (chart.GridType == GridType.None && chart.GridWidth > 0))
            {
                if (chart.GridPen != null)
                    drawVert = true;

                if ((chart.GridBrush != null && chart.GridBrush != chart.ChartBackgroundBrush) || ((chart.AltGridBrush != chart.ChartBackgroundBrush) && chart.AltGridBrush != null))
                    drawVertStrip = true;
            }
            // A Custom grid needs at least one grid point plus at least one pen (for lines) or
            // brush (for stripes) in the matching list.
            if (chart.GridType == GridType.Custom)
            {
                if ((chart.HorGridPoints.Count > 0) && chart.HorGridPens.Count > 0)
                    drawHor = true;

                if ((chart.VertGridPoints.Count > 0) && chart.VertGridPens.Count > 0)
                    drawVert = true;

                if ((chart.HorGridPoints.Count > 0) && chart.HorGridBrushes.Count > 0)
                    drawHorStrip = true;

                if ((chart.VertGridPoints.Count > 0) && chart.VertGridBrushes.Count > 0)
                    drawVertStrip = true;
            }

            if (drawHorStrip == true) gridPainter.DrawHorGridBackStripes();
            if (drawVertStrip == true) gridPainter.DrawVertGridBackStripes();
            if (drawHor == true) gridPainter.DrawHorGridBack();
            if (drawVert == true) gridPainter.DrawVertGridBack();
            // The border is drawn only when at least one layer was enabled, and after them so it
            // stays on top.
            if (drawHorStrip || drawVertStrip || drawHor || drawVert)
                gridPainter.DrawGridBorder();
            
            //draw Custom Grid Lables
            if (chart.GridType == GridType.Custom)
                gridPainter.drawCustomLabels();
        }
        #endregion

        #region 3DAxes
        /// <summary>
        /// Chooses which slabs between depth positions index+1 and index to paint for a vertical
        /// chart, split between a beforeDrawing true call and a false one. Each X half is painted
        /// in the true call unless yDataType is Negative, and in the false call only when it is, so
        /// a caller making both calls paints each X half once. Y slabs follow the y sign: Negative
        /// paints the bottom part, Positive the top part, any other value both.
        /// </summary>
        internal void DrawVert3DAxis(bool leftPart, bool beforeDrawing, int index)
        {
            if ((leftPart == true) && (beforeDrawing == true))
            {
                if (chart.yDataType != DataType.Negative)
                {
                    DrawX_3DAxes(true, index + 1, index);
                }
            }
            else if ((leftPart == true) && (beforeDrawing == false))
            {
                // With beforeDrawing false on the left, Y slabs are added only when xDataType is
                // Negative.
                if (chart.yDataType == DataType.Negative)
                {
                    DrawX_3DAxes(true, index + 1, index);
                }
                if (chart.xDataType == DataType.Negative)
                {
                    if (chart.yDataType == DataType.Negative)
                    {
                        DrawY_3DAxes(true, index + 1, index);
                    }
                    else if (chart.yDataType == DataType.Positive)
                    {
                        DrawY_3DAxes(false, index + 1, index);
                    }
                    else
                    {
                        DrawY_3DAxes(true, index + 1, index);
                        DrawY_3DAxes(false, index + 1, index);
                    }
                }
            }
            else if ((leftPart == false) && (beforeDrawing == true))
            {
                if (chart.yDataType != DataType.Negative)
                {
                    DrawX_3DAxes(false, index + 1, index);
                }
                if (chart.yDataType == DataType.Negative)
                {
                    DrawY_3DAxes(true, index + 1, index);
                }
                else if (chart.yDataType == DataType.Positive)
                {
                    DrawY_3DAxes(false, index + 1, index);
                }
                else
                {
                    DrawY_3DAxes(true, index + 1, index);
                    DrawY_3DAxes(false, index + 1, index);
                }
            }
            else if ((leftPart == false) && (beforeDrawing == false))
                if (chart.yDataType == DataType.Negative)
                {
                    DrawX_3DAxes(false, index + 1, index);
                }
        }

        /// <summary>
        /// Mirror of DrawVert3DAxis with the axes swapped. The bottom Y part goes with the left
        /// half and the top part with the right half; each is painted with beforeDrawing true
        /// unless xDataType is Negative, and with false only when it is. X slabs follow xDataType:
        /// Negative paints the left part, Positive the right part, any other value both.
        /// </summary>
        internal void DrawHor3DAxis(bool leftPart, bool beforeDrawing, int index)
        {
            if ((leftPart == true) && (beforeDrawing == true))
            {
                if (chart.xDataType != DataType.Negative)
                {
                    DrawY_3DAxes(true, index + 1, index);
                }
            }
            else if ((leftPart == true) && (beforeDrawing == false))
            {
                if (chart.xDataType == DataType.Negative)
                {
                    DrawY_3DAxes(true, index + 1, index);
                }
                // With beforeDrawing false on the left, X slabs are added only when yDataType is
                // Negative, but which X parts are chosen still follows xDataType.
                if (chart.yDataType == DataType.Negative)
                {
                    if (chart.xDataType == DataType.Negative)
                    {
                        DrawX_3DAxes(true, index + 1, index);
                    }
                    else if (chart.xDataType == DataType.Positive)
                    {
                        DrawX_3DAxes(false, index + 1, index);
                    }
                    else
                    {
                        DrawX_3DAxes(true, index + 1, index);
                        DrawX_3DAxes(false, index + 1, index);
                    }
                }
            }
            else if ((leftPart == false) && (beforeDrawing == true))
            {
                if (chart.xDataType != DataType.Negative)
                {
                    DrawY_3DAxes(false, index + 1, index);
                }
                if (chart.xDataType == DataType.Negative)
                {
                    DrawX_3DAxes(true, index + 1, index);
                }
                else if (chart.xDataType == DataType.Positive)
                {
                    DrawX_3DAxes(false, index + 1, index);
                }
                else
                {
                    DrawX_3DAxes(true, index + 1, index);
                    DrawX_3DAxes(false, index + 1, index);
                }
            }
            else if ((leftPart == false) && (beforeDrawing == false))
                if (chart.xDataType == DataType.Negative)
                {
                    DrawY_3DAxes(false, index + 1, index);
                }
        }

        #endregion
    }
}
