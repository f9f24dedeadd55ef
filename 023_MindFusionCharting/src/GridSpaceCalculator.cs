/*
 * Grows the chart's plotAreaWLabelsRect so that it encloses a rectangle for each X, Y and Y2 grid
 * label. Each axis pass measures a label's text according to that axis's orientation setting. It
 * then places the label along the axis using grid coordinates and pushes it outward from the axis
 * by the explanation label size, the data size and an optional pointer gap. Finally it unions the
 * label into the shared rectangle. Grid coordinates, axis start points and sizes on the chart must
 * already be computed before calculateGridLabelsSpace runs.
 */
using System.Drawing;

namespace MindFusion.Charting
{
    /// <summary>
    /// Calculates grid labels space.
    /// </summary>
    class GridSpaceCalculator
    {
        /// <summary>
        /// Source of every input and holder of the rectangle that all three passes accumulate into.
        /// </summary>
        AxesChart chart;
        
        /// <summary>
        /// Initialises a new instance of GridSpaceCalculator.
        /// </summary>
        /// <param name="theChart">The chart.</param>
        public GridSpaceCalculator(AxesChart theChart)
        {
            chart = theChart;
        }


        // ---------------------------------------------------------------------
        #region grid calculations

        internal void calculateGridLabelsSpace()
        {
            // A pass runs only when its axis has labels. Because each pass only unions into the
            // rectangle, their order does not change the result.
            if (chart.XGridLabels.Count > 0)
            {
                calculateXAxisGridLabelsSpace();
            }
            if (chart.YGridLabels.Count > 0)
            {
                calculateYAxisGridLabelsSpace();
            }

            if (chart.Y2GridLabels.Count > 0)
            {
                calculateY2AxisGridLabelsSpace();
            }
        }

        /// <summary>
        /// Places Y labels to the left of the vertical axis, one rectangle per label, indexed in
        /// step with yGridCoords.
        /// </summary>
        private void calculateYAxisGridLabelsSpace()
        {
            for (int i = 0; i < chart.YGridLabels.Count; i++)
            {
                string label = chart.YGridLabels[i].ToString();
                RectangleF newLab = RectangleF.Empty;
                // Vertical orientations and InColumn call MeasureString with different flag pairs.
                // InRow takes only a size from CalculateTextSize, leaving X and Y at zero until
                // they are set below. Any other orientation value leaves newLab with zero size, so
                // only its position joins the union.
                switch (chart.YGridLabelsOrientation)
                {
                    case LabelOrientation.BottomToTop:
                    case LabelOrientation.TopToBottom:
                        newLab = chart.ChartMeasurer.MeasureString(label,
                            chart.YAxisSettings.LabelFont, 
                            0.0F, true, false);
                        break;

                    case LabelOrientation.InColumn:
                        newLab = chart.ChartMeasurer.MeasureString(label, 
                            chart.YAxisSettings.LabelFont,
                            0.0F, false, true);
                        break;

                    case LabelOrientation.InRow:
                        newLab.Size = chart.ChartMeasurer.CalculateTextSize(label,
                            chart.YAxisSettings.LabelFont);
                        break;
                }

                // With labels at lines, the label sits at grid line i. Otherwise it sits midway
                // between lines i and i+1: pt1.Y=200 and pt2.Y=150 give dist 25 and yLabel 175. If
                // the needed coordinates are missing, yLabel stays 0.
                float yLabel = 0.0F;
                if (chart.GridLabelsAtLines && (chart.yGridCoords.Count > i))
                {
                    yLabel = ((PointF)chart.yGridCoords[i]).Y;
                }
                else
                {
                    if (chart.yGridCoords.Count > (i + 1))
                    {
                        PointF pt1 = ((PointF)chart.yGridCoords[i]);
                        PointF pt2 = ((PointF)chart.yGridCoords[i + 1]);
                        yLabel = pt1.Y;
                        float dist = (pt1.Y - pt2.Y) / 2;
                        yLabel -= dist;
                    }
                }

                // The reference edge is the Y axis start, or the X axis start X when labels are
                // not drawn at the axis.
                float xLabel = chart.YAxis_StartCoord.X;

                if (!chart.YAxisSettings.LabelAtTheAxis)
                {
                    xLabel = chart.XAxis_StartCoord.X;
                }

                // Subtracting the label width puts the label's right edge at the reference. The
                // explanation label and data widths are subtracted next. For example, start 100,
                // label 30, explanation 20 and data 10 give X = 40.
                xLabel -= newLab.Width;
                xLabel -= (float)chart.yExplLabelsSize.Width;
                xLabel -= (float)chart.YDataSize.Width;
                // The pointer gap applies only when labels sit between lines. It moves the label
                // further left by the pointer length plus a fixed 13 (3 + 10): with pointer 5, 40
                // becomes 22.
                if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
                {
                    xLabel -= chart.GridLabelPointer;
                    xLabel -= 3F;
                    xLabel -= (float)10;
                }

                newLab.X = xLabel;
                newLab.Y = yLabel;
                // Union only ever enlarges the accumulated rectangle; no label can shrink it.
                chart.plotAreaWLabelsRect = RectangleF.Union(chart.plotAreaWLabelsRect, newLab);
            }
        }

        /// <summary>
        /// Mirrors the Y pass on the right-hand side. It reuses yGridCoords for vertical positions,
        /// so the Y2 labels line up with the primary grid lines.
        /// </summary>
        private void calculateY2AxisGridLabelsSpace()
        {
            RectangleF newLab = RectangleF.Empty;
            for (int i = 0; i < chart.Y2GridLabels.Count; i++)
            {
                string label = chart.Y2GridLabels[i].ToString();
                newLab = RectangleF.Empty;
                switch (chart.Y2GridLabelsOrientation)
                {
                    case LabelOrientation.BottomToTop:
                    case LabelOrientation.TopToBottom:
                        newLab = chart.ChartMeasurer.MeasureString(label, 
                            chart.Y2AxisSettings.LabelFont,
                            0.0F, true, false);
                        break;

                    case LabelOrientation.InColumn:
                        newLab = chart.ChartMeasurer.MeasureString(label, 
                            chart.Y2AxisSettings.LabelFont, 
                            0.0F, false, true);
                        break;

                    case LabelOrientation.InRow:
                        newLab.Size = chart.ChartMeasurer.CalculateTextSize(label, 
                            chart.Y2AxisSettings.LabelFont);
                        break;
                }

                float yLabel = 0.0F;
                if (chart.GridLabelsAtLines && (chart.yGridCoords.Count > i))
                {
                    yLabel = ((PointF)chart.yGridCoords[i]).Y;
                }
                else
                {
                    if (chart.yGridCoords.Count > (i + 1))
                    {
                        PointF pt1 = ((PointF)chart.yGridCoords[i]);
                        PointF pt2 = ((PointF)chart.yGridCoords[i + 1]);
                        yLabel = pt1.Y;
                        float dist = (pt1.Y - pt2.Y) / 2;
                        yLabel -= dist;
                    }
                }

                // The label's left edge starts at the Y2 axis, so its own width is not added. Only
                // the explanation label width, data width and pointer gap push it rightward.
                float xLabel = (float)chart.Y2Axis_StartCoord.X;
                xLabel += (float)chart.y2ExplLabelsSize.Width;
                xLabel += (float)chart.Y2DataSize.Width;
                if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
                {
                    xLabel += chart.GridLabelPointer;
                    xLabel += 3F;
                    xLabel += (float)10;
                }

                newLab.X = xLabel;
                newLab.Y = yLabel;
                chart.plotAreaWLabelsRect = RectangleF.Union(chart.plotAreaWLabelsRect, newLab);
            }
        }

        /// <summary>
        /// Places X labels below the horizontal axis, indexed in step with xGridCoords.
        /// </summary>
        private void calculateXAxisGridLabelsSpace()
        {
            RectangleF newLab = RectangleF.Empty;
            for (int i = 0; i < chart.XGridLabels.Count; i++)
            {
                string label = chart.XGridLabels[i].ToString();
                newLab = RectangleF.Empty;
                switch (chart.XGridLabelsOrientation)
                {
                    case LabelOrientation.BottomToTop:
                    case LabelOrientation.TopToBottom:
                        newLab = chart.ChartMeasurer.MeasureString(label, 
                            chart.XAxisSettings.LabelFont,
                            0.0F, true, false);
                        break;

                    case LabelOrientation.InColumn:
                        newLab = chart.ChartMeasurer.MeasureString(label, 
                            chart.XAxisSettings.LabelFont, 
                            0.0F, false, true);
                        break;

                    case LabelOrientation.InRow:
                        newLab.Size = chart.ChartMeasurer.CalculateTextSize(label,
                            chart.XAxisSettings.LabelFont);
                        break;
                }

                float xLabel = 0.0F;
                if (chart.GridLabelsAtLines && (chart.xGridCoords.Count > i))
                {
                    xLabel = ((PointF)chart.xGridCoords[i]).X;
                }
                else
                {
                    // The midpoint uses pt2.X - pt1.X because X grows to the right: lines at 100
                    // and 160 give dist 30 and xLabel 130.
                    if (chart.xGridCoords.Count > (i + 1))
                    {
                        PointF pt1 = ((PointF)chart.xGridCoords[i]);
                        PointF pt2 = ((PointF)chart.xGridCoords[i + 1]);
                        xLabel = pt1.X;
                        float dist = (pt2.X - pt1.X) / 2;
                        xLabel += dist;
                    }
                }

                // The reference is the X axis start Y. When labels are not at the axis, it is
                // instead the bottom of the Y axis: its start Y plus yAxisLengthCalc.
                float yLabel = chart.XAxis_StartCoord.Y;
                if (!chart.XAxisSettings.LabelAtTheAxis)
                {
                    yLabel = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
                }
                // The label's top edge is pushed down by the explanation label height and the data
                // height. The same pointer gap as for the Y axes follows when labels sit between
                // lines.
                yLabel += (float)chart.xExplLabelsSize.Height;
                yLabel += (float)chart.XDataSize.Height;
                if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
                {
                    yLabel += chart.GridLabelPointer;
                    yLabel += 3F;
                    yLabel += (float)10;
                }

                newLab.X = xLabel;
                newLab.Y = yLabel;
                // Each X label rectangle joins the same shared rectangle that the Y and Y2 passes
                // extend.
                chart.plotAreaWLabelsRect = RectangleF.Union(chart.plotAreaWLabelsRect, newLab);
            }
        }
        #endregion
    }
}
