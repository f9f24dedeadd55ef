/*
 * Turns the chart's numeric series into positioned Bar objects for a vertical bar chart, and
 * measures the axis label sizes that decide how far labels sit from the axes. prepareBars picks
 * one builder from BarType and BarSeriesLayout. For each data value the builder looks up the
 * matching AxisData, sets the bar's height, top-left corner, labels and brush, and appends it to
 * chart.bars. The count of chart.bars also feeds each new bar's index and, in row layouts, its x
 * position. The calc*DataSize overrides fill the xHeights and yWidths arrays that the label
 * helpers sum to push labels outward row by row or column by column. AddDepth3DSpace enlarges the
 * plot rectangle so the depth offsets applied to bars fit inside it.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MindFusion.Charting
{
	/// <summary>
	/// Helper class that prepares the bars for the BarChart.
	/// </summary>
	class VertBarChartMeasurer : BarChartMeasurer
	{
		/// <summary>
		/// Chart whose data and layout values every method reads, and whose bars, cluster label
		/// points, depth3DSpace and plot rectangle are written here. The constructor passes the
		/// same object to the base class.
		/// </summary>
		private BarChart chart;

		/// <summary>
		/// Keeps a typed reference to the chart next to the one handed to the base constructor;
		/// everything below goes through this field.
		/// </summary>
		protected internal VertBarChartMeasurer(BarChart theChart)
			: base(theChart)
		{
			this.chart = theChart;
		}

		/// <summary>
		/// Scans chart.YAxisData in order and returns the first entry whose Number equals num
		/// exactly, so of duplicate numbers the first wins. When nothing matches, a new AxisData is
		/// returned instead of null, so callers always get an object, carrying whatever number and
		/// coordinate AxisData starts with.
		/// </summary>
		private AxisData getAxisData(double num)
		{
			AxisData dataItem = new AxisData();
			foreach (AxisData item in chart.YAxisData)
			{
				if (item.Number == num)
				{
					return item;
				}
			}

			return dataItem;
		}

		/// <summary>
        /// Calculates top left point in the column layout.
        /// </summary>
        /// <param name="rowIndex">The index of a row.</param>
        /// <param name="columnIndex">The index of a column.</param>
        /// <returns>The top left point of a particular bar.</returns>
        private PointF calculateTopLeftPointInColumn(int rowIndex, int columnIndex, AxisData data)
        {
            // X puts the bar in slot columnIndex of equal slots, each one bar width plus the gap
            // between bars. With axis start X 50, Offset 10, bar width 20 and gap 5, column 2
            // starts at 50 + 10 + 2 * 25 = 110.
            PointF pnt = PointF.Empty;

            // add the offset of the bar in the current column
            pnt.X = chart.XAxis_StartCoord.X + chart.Offset;
            // add the bar widths of the previous bars plus the distance between
            // them
            pnt.X += columnIndex * (chart.barWidthCalc + chart.distBtwBarsCalc);

            // set the bar height
            if (data.Number < 0)
            {
                // Negative values hang down from the x axis, so their top edge is the axis line
                // and the bar height extends below it.
                pnt.Y = chart.XAxis_StartCoord.Y;
            }
            else
            {
                // Zero and positive values start at the value's own y coordinate and reach down to
                // the axis.
                pnt.Y = data.Coordinate.Y;
            }

            // sin 45°, about 0.7071, the slope of the oblique depth offset.
            float angle = (float)Math.Sin(Math.PI / 4);
            if (chart.BarType == BarType.Clustered3D || chart.BarType == BarType.Groups3D)
            {
                // In 3D clustered and grouped charts each row sits half of depth plus series gap
                // further back, moved right by dist and up by dist times sin 45°. With Depth3D 20
                // and series gap 4, dist is 12, so row 2 moves 24 right and about 16.97 up, while
                // row 0 stays put. AddDepth3DSpace reserves room for these shifts.
                float dist = (chart.Depth3D + chart.distBtwSeriesCalc) / 2;
                pnt.Y -= rowIndex * angle * dist;
                pnt.X += rowIndex * dist;
            }

            return pnt;
        }

		/// <summary>
        /// Calculates top left point in the row layout.
        /// </summary>
        /// <param name="rowIndex">The index of a row.</param>
        /// <param name="columnIndex">The index of a column.</param>
        /// <returns>The top left point of a particular bar.</returns>
        private PointF calculateTopLeftPointInRow(int rowIndex, int columnIndex, AxisData data)
        {
            // Lays bars side by side using the number of bars already in chart.bars as the
            // position. Each bar must therefore be appended to chart.bars before the next one is
            // measured, or the two land on the same x.
            PointF pnt = PointF.Empty;
            
            // add the offset of the bar in the current row
            pnt.X = chart.XAxis_StartCoord.X + chart.Offset;
            
            // add the bar of all clusters
            pnt.X += chart.bars.Count * chart.barWidthCalc;

            // add the distance between the clusters
            int clusterCount = chart.bars.Count - columnIndex;
            // The number of bar gaps is the count of earlier bars minus columnIndex, and
            // columnIndex series gaps are added below. With 3 earlier bars, columnIndex 1, bar
            // width 20, bar gap 10 and series gap 4, the offset past start plus Offset is 60 + 20
            // + 4 = 84.
            pnt.X += clusterCount * chart.distBtwBarsCalc;
            
            // add the distance between the bars
            pnt.X += columnIndex * chart.distBtwSeriesCalc;

            // set the bar height
            if (data.Number < 0)
            {
                // Same vertical rule as the column layout; this layout applies no 3D row shift.
                pnt.Y = chart.XAxis_StartCoord.Y;
            }
            else
            {
                pnt.Y = data.Coordinate.Y;
            }

            return pnt;
        }

		/// <summary>
		/// Sets the y label text from the AxisData and places it left of its anchor. The distance
		/// is the marker length, the configured label offset and the widths in yWidths of every
		/// label column before columnIndex, so label columns stack leftward. With marker 5, offset
		/// 3, yWidths {30, 25} and columnIndex 2, the label sits 63 left of the anchor.
		/// </summary>
		private void setBarYLabel(ref Bar bar, int rowIndex, int columnIndex,
			AxisData data)
        {
            float offset = 0;

            // add the length of the marker 
            offset += chart.yDivMarkerLength;

            offset += chart.YAxisSettings.LabelOffset;

            // Indices past the end of yWidths are skipped, so with a one-slot array only its
            // single width is ever added, however large columnIndex is.
            for (int i = 0, count = columnIndex; i < count; i++)
            {
                if (yWidths.Length > i)
                {
                    // add the height of the previously measured rows 
                    offset += (float)yWidths[i];
                }
            }

            bar.yLabel = data.Text;

            // LabelAtTheAxis anchors the label at the y axis start X, otherwise at the x axis
            // start X; the label's y always follows the value's coordinate.
            if (chart.YAxisSettings.LabelAtTheAxis)
            {
                bar.yLabelCoord = new PointF(chart.YAxis_StartCoord.X, data.Coordinate.Y);
            }
            else
            {
                bar.yLabelCoord = new PointF(chart.XAxis_StartCoord.X, data.Coordinate.Y);
            }

            bar.yLabelCoord.X -= offset;
        }

		/// <summary>
		/// Fills the x label text and places it centred under the bar, below the axis. The text
		/// comes from the xData or XLabels table, with the indices swapped for clustered types. The
		/// downward push uses the unswapped rowIndex to sum the heights of earlier label rows.
		/// </summary>
		private void setBarXLabel(ref Bar bar, int rowIndex, int columnIndex)
        {
            PointF pnt = bar.topLeft;

            // index of the flipped data
            int curRowIndex = rowIndex;
            int curColumnIndex = columnIndex;
            bool validateXSizes;
            bool validateYSizes;
            bool drawClusterLabel = false;

            // Single types and the InRow layout keep all x labels on one line, so no earlier row
            // heights are summed; other layouts stack each label row below the previous one.
            if (chart.BarType == BarType.Single2D || chart.BarType == BarType.Single3D)
            {
                validateXSizes = false;
                validateYSizes = true;
            }
            else
            {
                if(chart.BarSeriesLayout == BarSeriesLayout.InRow)
                {
                    validateXSizes = false;
                }
                else
                {
                    validateXSizes = true;
                }
                validateYSizes = true;
            }

            if (!validateYSizes && chart.ClusterLabels.Count > 0)
            {
                drawClusterLabel = true;
            }

            // the charts of Clustered type have "smart" arrays of data
            // but these arrays are initialized with different sizes in different
            // layouts
            if (chart.BarType == BarType.Clustered2D || chart.BarType == BarType.Clustered3D)
            {
                // Only the table lookups below use the swapped pair; the offset and x position
                // further down still use rowIndex and columnIndex as passed.
                int tmp = curRowIndex;
                curRowIndex = curColumnIndex;
                curColumnIndex = tmp;
            }

            // set the label
            if (chart.XAxisSettings.LabelType == AxisLabelType.ChartData)
            {
                // A missing row or entry leaves xLabel as it was, so short tables give bars
                // without a bottom label.
                if (chart.xData.Count > curColumnIndex)
                {
                    ArrayList curRow = (ArrayList)chart.xData[curColumnIndex];
                    if (curRow.Count > curRowIndex)
                    {
                        bar.xLabel = chart.formatData((double)curRow[curRowIndex], AxisType.XAxis);
                    }
                }
            }
            else if (chart.XAxisSettings.LabelType == AxisLabelType.CustomText && !drawClusterLabel)
            {
                // Custom text is read as XLabels[column][row] and converted with ToString, with
                // the same range checks as the data case.
                if (chart.XLabels.Count > curColumnIndex)
                {
                    ArrayList curRow = (ArrayList)chart.XLabels[curColumnIndex];
                    if (curRow.Count > curRowIndex)
                    {
                        bar.xLabel = curRow[curRowIndex].ToString();
                    }
                }
            }

            // calculate the allowance between the label and the axis
            // -- base
            float offset = 0;
            
			// add the length of the marker
            offset += chart.xDivMarkerLength;
            
			offset += chart.XAxisSettings.LabelOffset;

            // Each label row sits below the rows before it. With xHeights {16, 18, 12} and
            // rowIndex 2, the label moves a further 16 + 18 = 34 down; indices past the array are
            // skipped.
            if (validateXSizes)
            {
                for (int i = 0; i < rowIndex; i++)
                {
                    // add the widths of the measured before columns 
                    if (xHeights.Length > i)
                    {
                        offset += (float)xHeights[i];
                    }
                }
            }

            // if the bar layout is defined in column
            // recalculate the x coordinate of the bar to position it under its
            // corresponding bar
            if (validateXSizes)
            {
                // In 3D the column layout shifts bar corners right for each row, so the label x is
                // rebuilt from the column slot alone. This keeps the labels of every row in a
                // column at the same x.
                pnt.X = chart.XAxis_StartCoord.X +
                        chart.Offset +
                        (columnIndex * (chart.barWidthCalc + chart.distBtwBarsCalc));
            }

			// The label is centred on the bar width and starts either at the x axis line or at the
			// y axis start plus its length, then moves down by the accumulated offset.
			if(chart.XAxisSettings.LabelAtTheAxis)
				bar.xLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2,
					chart.XAxis_StartCoord.Y);
			else
				bar.xLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2,
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);

            bar.xLabelCoord.Y += offset;
        }

		/// <summary>
		/// Labels a summary bar. With ChartData the text is rowIndex itself formatted as x data;
		/// several callers pass the count of data bars plus the summary index there. With
		/// CustomText and no cluster labels, the text is a short caption chosen from
		/// SummaryValues[summaryIndex], and any other Summary value leaves it unset. Both cases
		/// require columnIndex to lie inside xHeights. Offset and position follow the same rules as
		/// setBarXLabel.
		/// </summary>
		private void setSummaryXLabel(ref Bar bar, int rowIndex, int columnIndex,
			int summaryIndex)
        {
            PointF pnt = bar.topLeft;
            // Starts true and is cleared for Single types and for InRow, the same one-line rule
            // setBarXLabel applies.
            bool validateXSizes = true;

            if (chart.BarType == BarType.Single2D || chart.BarType == BarType.Single3D)
            {
                validateXSizes = false;
            }
            else
            {
                if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
                {
                    validateXSizes = false;
                }
            }

            if (chart.XAxisSettings.LabelType == AxisLabelType.ChartData)
            {
                if (columnIndex < xHeights.Length)
                {
                    bar.xLabel = chart.formatData((double)rowIndex, AxisType.XAxis);
                }
            }
            else if (chart.XAxisSettings.LabelType == AxisLabelType.CustomText &&
                chart.ClusterLabels.Count == 0)
            {
                // summaryIndex selects which summary kind this bar shows; an index past
                // SummaryValues leaves the text unset.
                if (summaryIndex < chart.SummaryValues.Count)
                {
                    if (columnIndex < xHeights.Length)
                    {
                        Summary curSummary = (Summary)chart.SummaryValues[summaryIndex];
                        if (curSummary == Summary.Average)
                        {
                            bar.xLabel = "Avg";
                        }
                        else if (curSummary == Summary.Max)
                        {
                            bar.xLabel = "Max";
                        }
                        else if (curSummary == Summary.Min)
                        {
                            bar.xLabel = "Min";
                        }
                        else if (curSummary == Summary.Sum)
                        {
                            bar.xLabel = "Sum";
                        }
                    }
                }
            }

            // calculate the allowance between the label and the axis
            // -- base
            float offset = 0;
            
			// add the length of the marker
            offset += chart.xDivMarkerLength;

            offset += chart.XAxisSettings.LabelOffset;

            if (validateXSizes)
            {
                // As in setBarXLabel, rowIndex selects the label row whose earlier heights are
                // added.
                for (int i = 0; i < rowIndex; i++)
                {
                    // add the widths of the measured before columns 
                    if (xHeights.Length > i)
                    {
                        offset += (float)xHeights[i];
                    }
                }
            }

            // if the bar layout is defined in column
            // recalculate the x coordinate of the bar to position it under its
            // corresponding bar
            if (validateXSizes)
            {
                // As in setBarXLabel, columnIndex chooses the slot.
                pnt.X = chart.XAxis_StartCoord.X +
                        chart.Offset +
                        (columnIndex * (chart.barWidthCalc + chart.distBtwBarsCalc));
            }

			if(chart.XAxisSettings.LabelAtTheAxis)
				bar.xLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2,
					chart.XAxis_StartCoord.Y);
			else
				bar.xLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2,
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);

			bar.xLabelCoord.Y += offset;
        }
        
		/// <summary>
		/// Builds the value label shown beyond the bar's outer end and chooses its point. Clustered
		/// types swap row and column before reading TopLabels or yData, so every lookup is
		/// table[column][row] on the swapped pair. A missing entry leaves CustomText unset, while
		/// Data and Percents fall back to 0.
		/// </summary>
		private void setBarTopLabel(ref Bar bar, int rowIndex, int columnIndex)
        {
			PointF pnt = bar.topLeft;

            // index of the flipped data
            if (chart.BarType == BarType.Clustered2D || chart.BarType == BarType.Clustered3D)
            {
                int tmp = rowIndex;
                rowIndex = columnIndex;
                columnIndex = tmp;
            }

            switch (chart.TopLabelType)
            {
                case LabelType.CustomText:
                    {
                        // Starts as an empty list, so when the column is missing the row check
                        // below fails and the label stays unset.
                        ArrayList curList = new ArrayList(1);
                        if (columnIndex < chart.TopLabels.Count)
                            curList = (ArrayList)chart.TopLabels[columnIndex];

                        if (rowIndex < curList.Count)
                        {
                            bar.topLabel = curList[rowIndex].ToString();
                        }
                        break;
                    }
                case LabelType.Data:
                    {
                        double topData = 0;
                        ArrayList curList = new ArrayList(1);
                        if (columnIndex < chart.yData.Count)
                            curList = (ArrayList)chart.yData[columnIndex];

                        if (rowIndex < curList.Count)
                        {
							topData = (double)curList[rowIndex];
                        }

                        // The value is divided by DivisionCoef only when it is a real nonzero
                        // number, so 1500 with a coefficient of 1000 shows as 1.5; NaN or 0 leaves
                        // the value unchanged.
                        if (!Double.IsNaN(chart.YAxisSettings.DivisionCoef) && 
                            chart.YAxisSettings.DivisionCoef != 0)
                            topData /= chart.YAxisSettings.DivisionCoef;

                        bar.topLabel = chart.formatNumber(topData, 
                            chart.TopLabelFormat, String.Empty, String.Empty);
                        break;
                    }
                case LabelType.Percents:
                    {
                        double totalSum = 0;
                        double topData = 0;

                        // For clustered types the total is element rowIndex summed across every
                        // series, which is the whole cluster; otherwise it is the sum of the bar's
                        // own series list. A series shorter than rowIndex adds nothing.
                        if (chart.BarType == BarType.Clustered2D ||
                            chart.BarType == BarType.Clustered3D)
                        {
                            foreach (ArrayList curList in chart.yData)
                            {
                                if (curList.Count > rowIndex)
                                    totalSum += (double)curList[rowIndex];
                            }
                        }
                        else
                        {
                            ArrayList totalArr = new ArrayList();
                            if (chart.yData.Count > columnIndex)
                                totalArr = (ArrayList)chart.yData[columnIndex];

                            foreach (double num in totalArr)
                            {
                                totalSum += num;
                            }
                        }

                        if (chart.yData.Count > columnIndex)
                        {
                            ArrayList arr = (ArrayList)chart.yData[columnIndex];
                            if (arr.Count > rowIndex)
                            {
                                topData = (double)arr[rowIndex];
                            }

                            // A zero total skips the division, so the raw value rather than a
                            // fraction is scaled by 100 below.
                            if (totalSum != 0)
                                topData /= totalSum;
                        }

                        // Cluster values 20, 30 and 50 give 30 / 100 = 0.3, which is shown as 30
                        // formatted with TopLabelFormat, followed by the percent sign appended
                        // next.
                        String topStr = chart.formatNumber(topData * 100, 
                            chart.TopLabelFormat, String.Empty, String.Empty);

                        topStr = topStr.Insert(topStr.Length, "%");

                        bar.topLabel = (String)topStr;

                        break;
                    }
            }

            // A bar counts as positive when its value is above zero, or is zero while yDataType is
            // not Negative. A zero bar in an all-negative chart is therefore labelled like a
            // negative bar.
            bool plusVal = false;
            if (bar.bValue > 0 || (bar.bValue == 0 && chart.yDataType != DataType.Negative))
            {
                plusVal = true;
            }
            else
            {
                plusVal = false;
            }

            // set the top label coordinate
            if (plusVal)
            {
                // Positive bars get the label above their top edge. The point is raised by
                // TopLabelOffset, by the label height already stored in bar.topLabelSize, and by
                // TopLabelMargin when a border is drawn.
                bar.topLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2, pnt.Y);
                bar.topLabelCoord.Y -= chart.TopLabelOffset;

                bar.topLabelCoord.Y -= bar.topLabelSize.Height;

                if (chart.TopLabelBorder != Border.None)
                {
                    bar.topLabelCoord.Y -= chart.TopLabelMargin;
                }

                bar.topLabelAlignment = StringAlignment.Center;
            }
            else
            {
                // Negative bars get the label below their bottom edge at pnt.Y plus the bar
                // height, moved down by the offset and, with a border, the margin. No text height
                // is involved on this side.
                bar.topLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2, pnt.Y + bar.height);
                bar.topLabelCoord.Y += chart.TopLabelOffset;

                if (chart.TopLabelBorder != Border.None)
                {
                    bar.topLabelCoord.Y += chart.TopLabelMargin;
                }

                bar.topLabelAlignment = StringAlignment.Center;
            }
        }
        
		/// <summary>
		/// Builds the label drawn inside the bar. Text rules mirror setBarTopLabel, except that
		/// percentages use the y axis number format, prefix and suffix instead of InnerLabelFormat.
		/// The point depends on InnerLabelAlignment and on the bar's sign.
		/// </summary>
		private void setBarInnerLabel(ref Bar bar, int rowIndex, int columnIndex)
        {
            PointF pnt = bar.topLeft;
           
            bool plusVal = true;
            // Same sign rule as setBarTopLabel, written the other way round: negative values, and
            // zero in an all-negative chart, count as negative.
            if (bar.bValue < 0 || (bar.bValue == 0 && chart.yDataType == DataType.Negative))
            {
                plusVal = false;
            }

            // index of the flipped data
            if(chart.BarType == BarType.Clustered2D || chart.BarType == BarType.Clustered3D)
			{
				int tmp = rowIndex;
                rowIndex = columnIndex;
                columnIndex = tmp;
			}

			switch(chart.InnerLabelType)
			{
                case LabelType.CustomText:
                    {
                        ArrayList curList = new ArrayList(1);
                        if (columnIndex < chart.InnerLabels.Count)
                            curList = (ArrayList)chart.InnerLabels[columnIndex];

                        if (rowIndex < curList.Count)
                        {
                            bar.innerLabel = curList[rowIndex].ToString();
                        }
                        break;
                    }
                case LabelType.Data:
                    {
                        double innerData = 0;
                        ArrayList curList = new ArrayList(1);
                        if (columnIndex < chart.yData.Count)
                            curList = (ArrayList)chart.yData[columnIndex];

                        if (rowIndex < curList.Count)
                        {
							innerData = (double)curList[rowIndex];
                        }

                        if (!Double.IsNaN(chart.YAxisSettings.DivisionCoef) && 
                            chart.YAxisSettings.DivisionCoef != 0)
                            innerData /= chart.YAxisSettings.DivisionCoef;

                        bar.innerLabel = chart.formatNumber(innerData, 
                            chart.InnerLabelFormat, String.Empty, String.Empty);
                        break;
                    }
                case LabelType.Percents:
                    {
                        double totalSum = 0;
                        double innerData = 0;

                        if (chart.BarType == BarType.Clustered2D ||
                            chart.BarType == BarType.Clustered3D)
                        {
                            foreach (ArrayList curList in chart.yData)
                            {
                                if (curList.Count > rowIndex)
                                    totalSum += (double)curList[rowIndex];
                            }
                        }
                        else
                        {
                            ArrayList totalArr = new ArrayList();
                            if (chart.yData.Count > columnIndex)
                                totalArr = (ArrayList)chart.yData[columnIndex];

                            foreach (double num in totalArr)
                            {
                                totalSum += num;
                            }
                        }

                        if (chart.yData.Count > columnIndex)
                        {
                            ArrayList arr = (ArrayList)chart.yData[columnIndex];
                            if (arr.Count > rowIndex)
                            {
                                innerData = (double)arr[rowIndex];
                            }

                            if (totalSum != 0) innerData /= totalSum;
                        }

                        String innerStr = chart.formatNumber(innerData * 100, chart.YAxisSettings.NumberFormat,
                            chart.YAxisSettings.LabelPrefix, chart.YAxisSettings.LabelSuffix);
                        innerStr = innerStr.Insert(innerStr.Length, "%");
                        bar.innerLabel = (String)innerStr;

                        break;
                    }
			}

            // set the inner label coordinate
            switch(chart.InnerLabelAlignment)
            {
                // Center puts the label at the middle of the bar's height. In the other two cases,
                // a border margin always moves the point back toward the inside of the bar.
                case StringAlignment.Center:
                    bar.innerLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2, pnt.Y + bar.Height / 2);
                    bar.innerLabelAlignment = StringAlignment.Center;
                    break;
                // Far is the bar end away from the x axis: the top edge for positive bars, and the
                // bottom edge for negative bars, which start at the axis line. For a positive bar
                // whose top is 100 and margin 3, the label point's y is 103.
                case StringAlignment.Far:
                    if (plusVal)
                    {
                        bar.innerLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2, pnt.Y);
                        if (chart.InnerLabelBorder != Border.None) 
                        {
                            bar.innerLabelCoord.Y += chart.InnerLabelMargin;
                        }

                        bar.innerLabelAlignment = StringAlignment.Far;
                    }
                    else
                    {
                        bar.innerLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2, pnt.Y + bar.Height);
                        if (chart.InnerLabelBorder != Border.None)
                        {
                            bar.innerLabelCoord.Y -= chart.InnerLabelMargin;
                        }
                        bar.innerLabelAlignment = StringAlignment.Near;

                    }
                    break;
                // Near is the end touching the x axis: the bottom edge of a positive bar or the
                // top edge of a negative one. The string alignment assigned is the opposite of the
                // one the Far case gives the same sign.
                case StringAlignment.Near:
                    float baseY = pnt.Y;
                    if (plusVal)
                    {
                        baseY += bar.Height;
                    }

                    bar.innerLabelCoord = new PointF(pnt.X + chart.barWidthCalc / 2, baseY);
                    if (plusVal)
                    {
                        bar.innerLabelAlignment = StringAlignment.Near;
                        if (chart.InnerLabelBorder != Border.None)
                        {
                            bar.innerLabelCoord.Y -= chart.InnerLabelMargin;
                        }
                    }
                    else
                    {
                        bar.innerLabelAlignment = StringAlignment.Far;
                        if (chart.InnerLabelBorder != Border.None)
                        {
                            bar.innerLabelCoord.Y += chart.InnerLabelMargin;
                        }
                    }
                    break;
            }
        }

		/// <summary>
		/// Builds one bar from its AxisData. The index is the current bar count, so it matches the
		/// bar's position once the caller appends it. The height is the distance from the x axis to
		/// the value's coordinate: an axis at 300 and a coordinate at 220 give 80. The brush is
		/// left to the caller.
		/// </summary>
		private Bar createBar(AxisData axisData, int rowIndex, int columnIndex)
        {
            Bar newBar = new Bar();
            newBar.bValue = axisData.Number;
            newBar.index = chart.bars.Count;

            // set the bar height
            newBar.height = Math.Abs(chart.XAxis_StartCoord.Y -
                    axisData.Coordinate.Y);

            // get the location of the top left point
            PointF topLeft = PointF.Empty;
            // Single types and the InRow layout use the side-by-side position; the other layouts
            // use the column slot with 3D row shifts. The corner has to be set before the label
            // helpers below, which read topLeft and height.
            if (chart.BarType == BarType.Single2D || chart.BarType == BarType.Single3D)
            {
                topLeft = calculateTopLeftPointInRow(rowIndex, columnIndex, axisData);
            }
            else
            {
                if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
                {
                    topLeft = calculateTopLeftPointInRow(rowIndex, columnIndex, axisData);
                }
                else
                {
                    topLeft = calculateTopLeftPointInColumn(rowIndex, columnIndex, axisData);
                }
            }

            newBar.topLeft = topLeft;

			// set the bottom label
            if (chart.XAxisSettings.LabelType != AxisLabelType.Empty)
            {
                setBarXLabel(ref newBar, rowIndex, columnIndex);
            }

            // set the left label
            if (chart.YAxisSettings.LabelType != AxisLabelType.Empty)
            {
                setBarYLabel(ref newBar, rowIndex, columnIndex, axisData);
            }

            // set the bar value label
            if (chart.TopLabelType != LabelType.Empty)
            {
                setBarTopLabel(ref newBar, rowIndex, columnIndex);
            }
            
            // set the inner bar label
            if (chart.InnerLabelType != LabelType.Empty)
            {
                setBarInnerLabel(ref newBar, rowIndex, columnIndex);
            }


            return newBar;
        }

		/// <summary>
		/// Stacks each series' values in one column per series. Positive bars pile upward from the
		/// last positive top and negative ones downward from the last negative bottom, so the two
		/// signs stack separately. Both trackers reset for every series.
		/// </summary>
		private void prepareStackedGroupBars()
        {
            PointF plusTopLeft = PointF.Empty;
            PointF minusTopLeft = PointF.Empty;
            // Every bar here uses row 0, so no 3D row shift applies and one depth row is reported.
            chart.countOfSeries = 1;

            for (int i = 0; i < chart.yData.Count; i++)
            {
                ArrayList contArr = (ArrayList)chart.yData[i];
                
                plusTopLeft = PointF.Empty;
                minusTopLeft = PointF.Empty;
                for (int j = 0; j < contArr.Count; j++)
                {
                    double num = (double)contArr[j];
                    AxisData curData = getAxisData(num);
                    Bar newBar = new Bar();
                    newBar.bValue = curData.Number;
                    newBar.index = chart.bars.Count;

                    // set the bar height
                    newBar.height = Math.Abs(chart.XAxis_StartCoord.Y -  curData.Coordinate.Y);

                    // get the coordinates of the top left corner
                    newBar.topLeft = calculateTopLeftPointInColumn(0,
                        i, curData);
                    // The first value seeds one tracker: the top of a positive bar or the bottom
                    // edge of a negative bar. A bar counts as positive when its top lies above the
                    // axis line.
                    if (j == 0)
                    { 
                        if (newBar.topLeft.Y < chart.XAxis_StartCoord.Y)
                        {
                            plusTopLeft = newBar.topLeft;
                        }
                        else
                        {
                            minusTopLeft = newBar.topLeft;
                            minusTopLeft.Y += newBar.height;
                        }
                    }
                    else
                    {
                        if(newBar.topLeft.Y < chart.XAxis_StartCoord.Y)
                        {
                            // update the position of the top left corner
                            if (plusTopLeft != PointF.Empty)
                            {
                                // With the axis at 300, a first positive bar 50 high ends at 250,
                                // and the next 30-high bar is moved to 220. When no positive bar
                                // came earlier, the tracker is still PointF.Empty and the bar
                                // keeps its own position, which then seeds the tracker.
                                newBar.topLeft.Y = plusTopLeft.Y - newBar.height;
                            }
                            plusTopLeft = newBar.topLeft;

                        }
                        else
                        {

                            // update the position of the top left corner
                            if (minusTopLeft != PointF.Empty)
                            {
                                // A negative bar starts at the previous negative bottom. A first
                                // 40-high bar from 300 sets that bottom to 340, so the next
                                // 20-high bar spans 340 to 360.
                                newBar.topLeft.Y = minusTopLeft.Y;
                            }
                            minusTopLeft = newBar.topLeft;
                            minusTopLeft.Y += newBar.height;
                        }
                    }

                    // set the inner label
                    if (chart.InnerLabelType != LabelType.Empty)
                    {
                        // Labels are set after stacking, so they use the final corner; the value
                        // index is passed as the row and the series index as the column.
                        setBarInnerLabel(ref newBar, j, i);
                    }

                    // set the top label
                    if (chart.TopLabelType != LabelType.Empty)
                    {
                        setBarTopLabel(ref newBar, j, i);
                    }

                    // set the bottom label
					if(chart.XAxisSettings.LabelType != AxisLabelType.Empty)
					{
                        setBarXLabel(ref newBar, j, i);
					}

                    // set the left label
					if(chart.YAxisSettings.LabelType != AxisLabelType.Empty)
					{
                        setBarYLabel(ref newBar, j, i, curData);
					}

                    // set the brush of the bar
                    if (chart.MultiColored && chart.ChartBrushes.Count > 0)
                    {
                        // MultiColored picks the brush by position in the stack, otherwise by
                        // series. The loop is a modulo, so with 5 brushes index 7 uses brush 2.
                        int printLoopIndex = j;
                        
                        while (printLoopIndex >= chart.ChartBrushes.Count)
                            printLoopIndex -= chart.ChartBrushes.Count;

                        newBar.brush = chart.ChartBrushes[printLoopIndex];
                    }
                    else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
                    {
                        int printLoopIndex = i;
                        
                        while (printLoopIndex >= chart.ChartBrushes.Count)
                            printLoopIndex -= chart.ChartBrushes.Count;

                        newBar.brush = chart.ChartBrushes[printLoopIndex];
                    }

                    // add the bar in the collection
                    chart.bars.Add(newBar);
                }
            }
        }

		/// <summary>
		/// Stacks across series instead: cluster j holds element j of every series, for as many
		/// clusters as the longest series has values. Series lacking element j are skipped, and the
		/// positive and negative trackers reset for each cluster.
		/// </summary>
		private void prepareStackedClustBars()
        {
            int maxColumns = 0;             // the number of the columns in the chart
            PointF plusTopLeft = PointF.Empty;
            PointF minusTopLeft = PointF.Empty;
            chart.countOfSeries = 1;

            // maxColumns is the length of the longest series; it stays 0 when yData is empty, and
            // then no bar is made.
            foreach (ArrayList cont in chart.yData)
            {
                if (cont.Count > maxColumns)
                {
                    maxColumns = cont.Count;
                }
            }

            // iterate the clusters
            for (int j = 0; j < maxColumns; j++)
            {
                plusTopLeft = PointF.Empty;
                minusTopLeft = PointF.Empty;

                // iterate the bars in the current cluster
                for (int i = 0; i < chart.yData.Count; i++)
                {
                    ArrayList contArr = (ArrayList)chart.yData[i];
                    if (contArr.Count > j)
                    {
                        double num = (double)contArr[j];
                        AxisData curData = getAxisData(num);
                        Bar newBar = new Bar();
                        newBar.bValue = curData.Number;
                        newBar.index = chart.bars.Count;

                        // set the bar height
                        newBar.height = Math.Abs(chart.XAxis_StartCoord.Y -
                                curData.Coordinate.Y);

                        // get the coordinates of the top left corner
                        newBar.topLeft = calculateTopLeftPointInColumn(0, 
                            j, 
                            curData);
                        // When series 0 lacks element j, the first bar present takes the else
                        // branch with empty trackers, keeps its own position and seeds the tracker
                        // for the rest of the cluster.
                        if (i == 0)
                        {
                            if (newBar.topLeft.Y < chart.XAxis_StartCoord.Y)
                            {
                                plusTopLeft = newBar.topLeft;
                            }
                            else
                            {
                                minusTopLeft = newBar.topLeft;
                                minusTopLeft.Y += newBar.height;
                            }
                        }
                        else
                        {
                            if (newBar.topLeft.Y < chart.XAxis_StartCoord.Y)
                            {
                                // update the position of the top left corner
                                if (plusTopLeft != PointF.Empty)
                                {
                                    newBar.topLeft.Y = plusTopLeft.Y - newBar.height;
                                }
                                plusTopLeft = newBar.topLeft;
                            }
                            else
                            {
                                if (minusTopLeft != PointF.Empty)
                                {
                                    // Here the whole point is copied, X included, which gives the
                                    // same result because every bar of the cluster shares column
                                    // j.
                                    newBar.topLeft = minusTopLeft;
                                }
                                minusTopLeft = newBar.topLeft;
                                minusTopLeft.Y += newBar.height;
                            }
                        }

                        // set the inner label
                        if (chart.InnerLabelType != LabelType.Empty)
                        {
                            setBarInnerLabel(ref newBar, i, j);
                        }

                        // set the top label
                        if (chart.TopLabelType != LabelType.Empty)
                        {
                            setBarTopLabel(ref newBar, i, j);
                        }

                        // set the bottom label
						if(chart.XAxisSettings.LabelType != AxisLabelType.Empty)
						{
                            setBarXLabel(ref newBar, i, j);
						}

                        // set the left label
						if(chart.YAxisSettings.LabelType != AxisLabelType.Empty)
						{
                            setBarYLabel(ref newBar, i, j, curData);
						}

                        // set the brush of the bar
                        if (chart.MultiColored && chart.ChartBrushes.Count > 0)
                        {
                            // MultiColored colours by series index, otherwise by cluster index,
                            // the reverse of the grouped stack.
                            int printLoopIndex = i;

                            while (printLoopIndex >= chart.ChartBrushes.Count)
                                printLoopIndex -= chart.ChartBrushes.Count;

                            newBar.brush = chart.ChartBrushes[printLoopIndex];
                        }
                        else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
                        {
                            int printLoopIndex = j;

                            while (printLoopIndex >= chart.ChartBrushes.Count)
                                printLoopIndex -= chart.ChartBrushes.Count;

                            newBar.brush = chart.ChartBrushes[printLoopIndex];
                        }

                        // add the bar in the collection
                        chart.bars.Add(newBar);
                    }
                }
            }
        }

		/// <summary>
		/// Lays clusters side by side. For each value position j it emits the j-th value of every
		/// series, then one bar for each entry of summaryValuesHolder, reusing the same entries
		/// after every cluster. It then records a cluster label centred under everything just
		/// added.
		/// </summary>
		private void prepareClustBarsInRow()
        {
            int maxColumns = 0;             // the number of the columns in the chart
			foreach (ArrayList cont in chart.yData)
            {
                if (cont.Count > maxColumns)
                {
                    maxColumns = cont.Count;
                }
            }

            chart.countOfSeries = 1;

            // iterate the clusters
            for (int j = 0; j < maxColumns; j++)
            {
                // Counts the current cluster's bars, data and summary; it becomes each summary
                // bar's column index and the span passed to setClusterLabel.
                int curCount = 0;

                // iterate the bars in the current cluster
                for (int i = 0; i < chart.yData.Count; i++)
                {
                    ArrayList contArr = (ArrayList)chart.yData[i];
                    if (contArr.Count > j)
                    {
                        double num = (double)contArr[j];
                        AxisData curData = getAxisData(num);
                        Bar newBar = createBar(curData, i, j);

                        // set the brush of the bar
                        if (chart.MultiColored && chart.ChartBrushes.Count > 0)
                        {
                            int printLoopIndex = i;

                            while (printLoopIndex >= chart.ChartBrushes.Count)
                                printLoopIndex -= chart.ChartBrushes.Count;

                            newBar.brush = chart.ChartBrushes[printLoopIndex];
                        }
                        else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
                        {
                            int printLoopIndex = j;

                            while (printLoopIndex >= chart.ChartBrushes.Count)
                                printLoopIndex -= chart.ChartBrushes.Count;

                            newBar.brush = chart.ChartBrushes[printLoopIndex];
                        }

                        // add the bar in the collection
                        chart.bars.Add(newBar);
                        curCount++;
                    }
                }

                // add the summary bars
                for (int i = 0; i < chart.summaryValuesHolder.Count; i++)
                {
                    AxisData curData = (AxisData)chart.summaryValuesHolder[i];
                    // The summary bar uses column curCount, which feeds the gap arithmetic in
                    // calculateTopLeftPointInRow and the xHeights range check in setSummaryXLabel.
                    Bar newBar = createBar(curData, 0, curCount);

                    // set the brush of the bar
                    if (chart.MultiColored && chart.SummaryBrushes.Count > 0)
                    {
                        int printLoopIndex = i;

                        while (printLoopIndex >= chart.SummaryBrushes.Count)
                            printLoopIndex -= chart.SummaryBrushes.Count;

                        newBar.brush = chart.SummaryBrushes[printLoopIndex];
                    }
                    else if (!chart.MultiColored && chart.SummaryBrushes.Count > 0)
                    {
                        // Without MultiColored, summary brushes follow the cluster index j and
                        // wrap like the data brushes.
                        int printLoopIndex = j;

                        while (printLoopIndex >= chart.SummaryBrushes.Count)
                            printLoopIndex -= chart.SummaryBrushes.Count;

                        newBar.brush = chart.SummaryBrushes[printLoopIndex];
                    }

                    // set the bottom label
                    setSummaryXLabel(ref newBar, 0, curCount, i);

                    // add the bar in the collection
                    chart.bars.Add(newBar);
                    curCount++;
                }

                // Every cluster index below maxColumns has at least one series long enough, so
                // curCount is at least 1 and setClusterLabel's lookback into chart.bars stays in
                // range.
                setClusterLabel(curCount, j);
            }
        }

		/// <summary>
		/// Builds clusters with one depth row per series. Each series index is the row passed to
		/// createBar, so 3D types shift higher series further back. Series are visited from last to
		/// first, so rear rows enter chart.bars before front ones. Summary bars follow as extra
		/// rows after every series row.
		/// </summary>
		private void prepareClustBarsInColumn()
        {
            int maxRow = 0;             // the number of the columns in the chart
			foreach (ArrayList curList in chart.yData)
            {
                if (maxRow < curList.Count)
                {
                    maxRow = curList.Count;
                }
            }

            // One depth row per series in this layout.
            chart.countOfSeries = chart.yData.Count;

            int curCount = 0;
            // iterate the clusters
            for (int j = 0; j < maxRow; j++)
            {
                curCount = 0;
				// iterate the bars in the current cluster
				for (int i = chart.yData.Count - 1; i >= 0; i--)
                {
                    ArrayList curList = (ArrayList)chart.yData[i];
                    // Counted before the length check, so curCount ends at the series count even
                    // when some series lack element j, and summary rows always start after every
                    // series row.
                    curCount++;
                    if (j < curList.Count)
                    {
                        double num = (double)curList[j];
                        AxisData curData = getAxisData(num);
                        Bar newBar = createBar(curData, i, j);

                        // set the brush of the bar
                        if (chart.MultiColored && chart.ChartBrushes.Count > 0)
                        {
                            int printLoopIndex = i;
                            while (printLoopIndex >= chart.ChartBrushes.Count)
                                printLoopIndex -= chart.ChartBrushes.Count;

                            newBar.brush = chart.ChartBrushes[printLoopIndex];
                        }
                        else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
                        {
                            int printLoopIndex = j;
                            while (printLoopIndex >= chart.ChartBrushes.Count)
                                printLoopIndex -= chart.ChartBrushes.Count;


                            newBar.brush = chart.ChartBrushes[printLoopIndex];
                        }

                        // add the bar in the collection
                        chart.bars.Add(newBar);
                    }
                }

                for (int i = 0; i < chart.summaryValuesHolder.Count; i++)
                {
                    AxisData curData = (AxisData)chart.summaryValuesHolder[i];
                    // Each summary bar takes the next row, curCount, and setSummaryXLabel receives
                    // that row; curCount then grows, so several summaries occupy consecutive rows.
                    Bar newBar = createBar(curData, curCount, j);

                    // set the brush of the bar
                    if (chart.MultiColored && chart.SummaryBrushes.Count > 0)
                    {
                        int printLoopIndex = i;
                        while (printLoopIndex >= chart.SummaryBrushes.Count)
                            printLoopIndex -= chart.SummaryBrushes.Count;

                        newBar.brush = chart.SummaryBrushes[printLoopIndex];
                    }
                    else if (!chart.MultiColored && chart.SummaryBrushes.Count > 0)
                    {
                        int printLoopIndex = j;
                        while (printLoopIndex >= chart.SummaryBrushes.Count)
                            printLoopIndex -= chart.SummaryBrushes.Count;


                        newBar.brush = chart.SummaryBrushes[printLoopIndex];
                    }

                    // set the bottom label
                    setSummaryXLabel(ref newBar, curCount, j, i);

                    // add the bar in the collection
                    chart.bars.Add(newBar);
                    curCount++;
                }
            }

            // In this layout a cluster label depends only on the cluster index, so labels are
            // placed once per cluster after all bars exist; setClusterLabel ignores indices past
            // ClusterLabels.
            if (chart.ClusterLabels.Count > 0)
            {
                for (int i = 0; i < maxRow; i++)
                {
                    setClusterLabel(0, i);
                }
            }
		}

		/// <summary>
		/// Makes one column per series with that series' values as depth rows: the value index is
		/// the row and the series index the column. Values go from last to first, so rear rows are
		/// added first. Summary bars then take the rows after the series' own values.
		/// </summary>
		private void prepareDataGroupsBarsInColumn()
        {
            int maxRow = 0;             // the number of the columns in the chart
			foreach (ArrayList curList in chart.yData)
            {
                if (maxRow < curList.Count)
                {
                    maxRow = curList.Count;
                }
            }

            // The depth row count is the longest series length, since rows here are value
            // positions.
            chart.countOfSeries = maxRow;

            for (int i = 0; i < chart.yData.Count; i++)
            {
                ArrayList curList = (ArrayList)chart.yData[i];
 
                // iterate the bars in the current cluster
                for (int j = curList.Count - 1; j >= 0; j--)
                {
                    double num = (double)curList[j];
                    AxisData curData = getAxisData(num);
                    // MultiColored colours by value index, which is the depth row; otherwise the
                    // whole column shares the brush of its series index.
                    Bar newBar = createBar(curData, j, i);

                    // set the brush of the bar
                    if (chart.MultiColored && chart.ChartBrushes.Count > 0)
                    {
                        int printLoopIndex = j;
                        while (printLoopIndex >= chart.ChartBrushes.Count)
                            printLoopIndex -= chart.ChartBrushes.Count;

                        newBar.brush = chart.ChartBrushes[printLoopIndex];
                    }
                    else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
                    {
                        int printLoopIndex = i;
                        while (printLoopIndex >= chart.ChartBrushes.Count)
                            printLoopIndex -= chart.ChartBrushes.Count;


                        newBar.brush = chart.ChartBrushes[printLoopIndex];
                    }

                    // add the bar in the collection
                    chart.bars.Add(newBar);
                }

                for (int j = 0; j < chart.summaryValuesHolder.Count; j++)
                {
                    AxisData curData = (AxisData)chart.summaryValuesHolder[j];
                    // Summary rows start at curList.Count, so a series with 3 values puts its
                    // summaries in rows 3, 4 and so on; the same number is what setSummaryXLabel
                    // formats as ChartData text.
                    Bar newBar = createBar(curData, curList.Count + j, i);

                    // set the brush of the bar
                    if (chart.MultiColored && chart.SummaryBrushes.Count > 0)
                    {
                        int printLoopIndex = j;
                        while (printLoopIndex >= chart.SummaryBrushes.Count)
                            printLoopIndex -= chart.SummaryBrushes.Count;

                        newBar.brush = chart.SummaryBrushes[printLoopIndex];
                    }
                    else if (!chart.MultiColored && chart.SummaryBrushes.Count > 0)
                    {
                        int printLoopIndex = i;
                        while (printLoopIndex >= chart.SummaryBrushes.Count)
                            printLoopIndex -= chart.SummaryBrushes.Count;


                        newBar.brush = chart.SummaryBrushes[printLoopIndex];
                    }

                    // set the bottom label
                    setSummaryXLabel(ref newBar, curList.Count + j, i, j);
                    newBar.index = chart.bars.Count;

                    // add the bar in the collection
                    chart.bars.Add(newBar);
                }
            }

			if(chart.ClusterLabels.Count > 0)
			{
				// One cluster label slot is tried for each entry of chart.Data plus each summary,
				// each placed under column slot i; setClusterLabel drops indices beyond
				// ClusterLabels.
				for (int i = 0; i < (chart.Data.Count + chart.summaryValuesHolder.Count); i++)
				{
					setClusterLabel(0, i);
				}
			}

        }

        /// <summary>
        /// Places each series as a run of adjacent bars, with the value index as row and the series
        /// index as column, followed by its summary bars. When custom x text and cluster labels are
        /// set, a cluster label is then centred under the whole run.
        /// </summary>
        private void prepareDataGroupsBarsInRow()
        {
            // All bars share one depth row in this layout.
            chart.countOfSeries = 1;

            for (int i = 0; i < chart.yData.Count; i++)
            {
                ArrayList curList = (ArrayList)chart.yData[i];
				
                // iterate the bars in the current cluster
                for (int j = 0; j < curList.Count; j++)
                {
						double num = (double)curList[j];
						AxisData curData = getAxisData(num);
						Bar newBar = createBar(curData, j, i);

						// set the brush of the bar
						if (chart.MultiColored && chart.ChartBrushes.Count > 0)
						{
                            // MultiColored varies colour within a group by value index; otherwise
                            // the group shares the brush chosen by its series index.
                            int printLoopIndex = j;
                            while (printLoopIndex >= chart.ChartBrushes.Count)
                                printLoopIndex -= chart.ChartBrushes.Count;

                            newBar.brush = chart.ChartBrushes[printLoopIndex];
						}
						else if(!chart.MultiColored && chart.ChartBrushes.Count > 0)
						{
                            int printLoopIndex = i;
                            while (printLoopIndex >= chart.ChartBrushes.Count)
                                printLoopIndex -= chart.ChartBrushes.Count;


                            newBar.brush = chart.ChartBrushes[printLoopIndex];
						}
						else if(chart.ChartBrushes.Count > 0)
						{
							newBar.brush = chart.ChartBrushes[0];
						}


						// add the bar in the collection
						newBar.index = chart.bars.Count;
						chart.bars.Add(newBar);
                }

                for (int j = 0; j < chart.summaryValuesHolder.Count; j++)
                {
                    AxisData curData = (AxisData)chart.summaryValuesHolder[j];
                    // Summary bars continue the row numbering after the group's values.
                    // setSummaryXLabel receives column 0, so its xHeights range check tests the
                    // first slot.
                    Bar newBar = createBar(curData, curList.Count + j, i);

                    // set the brush of the bar
                    if (chart.MultiColored && chart.SummaryBrushes.Count > 0)
                    {
                        int printLoopIndex = j;
                        while (printLoopIndex >= chart.SummaryBrushes.Count)
                            printLoopIndex -= chart.SummaryBrushes.Count;

                        newBar.brush = chart.SummaryBrushes[printLoopIndex];
                    }
                    else if (!chart.MultiColored && chart.SummaryBrushes.Count > 0)
                    {
                        int printLoopIndex = i;
                        while (printLoopIndex >= chart.SummaryBrushes.Count)
                            printLoopIndex -= chart.SummaryBrushes.Count;


                        newBar.brush = chart.SummaryBrushes[printLoopIndex];
                    }


                    // set the bottom label
                    setSummaryXLabel(ref newBar, curList.Count + j, 0, j);

                    // add the bar in the collection
                    chart.bars.Add(newBar);
                }

				if(chart.XAxisSettings.LabelType == AxisLabelType.CustomText &&
					chart.ClusterLabels.Count > 0)
				{
					// The span is the group's data bars plus its summary bars, exactly the bars
					// appended for series i.
					setClusterLabel(curList.Count + chart.summaryValuesHolder.Count, i);
				}
            }
        }

        /// <summary>
        /// Makes one bar per value of the first series only, with bar i as row i and column 0.
        /// Summary bars follow at the rows after the data.
        /// </summary>
        private void prepareSingleBars()
        {
            chart.countOfSeries = 1;

			ArrayList contArr = new ArrayList();
            // With no series the list stays empty, and only summary bars are made.
            if (chart.yData.Count > 0)
                contArr = (ArrayList)chart.yData[0];
   
			for (int i = 0; i < contArr.Count; i++)
			{
                    double num = (double)contArr[i];
					AxisData curData = getAxisData(num);
					Bar newBar = createBar(curData, i, 0);

					// set the brush of the bar
					if (chart.MultiColored && chart.ChartBrushes.Count > 0)
					{
                        int printLoopIndex = i;
                        while (printLoopIndex >= chart.ChartBrushes.Count)
                        {
                            printLoopIndex -= chart.ChartBrushes.Count;
                        }

                        // MultiColored wraps the brushes bar by bar; otherwise every bar uses the
                        // first brush.
                        newBar.brush = chart.ChartBrushes[printLoopIndex];
					}
					else if(chart.ChartBrushes.Count > 0)
					{
						newBar.brush = 
							chart.ChartBrushes[0];
					}

				// add the bar in the collection
					chart.bars.Add(newBar);
			}

            for (int i = 0; i < chart.summaryValuesHolder.Count; i++)
            {
                AxisData curData = (AxisData)chart.summaryValuesHolder[i];
                Bar newBar = createBar(curData, contArr.Count + i, 0);

                // set the brush of the bar
                if (chart.MultiColored &&
                    i < chart.SummaryBrushes.Count)
                {
                    // Summary brushes do not wrap here. A summary past the end of SummaryBrushes,
                    // or every summary without MultiColored, uses the first summary brush.
                    newBar.brush = chart.SummaryBrushes[i];
                }
                else if (chart.SummaryBrushes.Count > 0)
                {
                    newBar.brush = chart.SummaryBrushes[0];
                }

                // set the bottom label
                setSummaryXLabel(ref newBar, contArr.Count + i, 0, i);

                // add the bar in the collection
                chart.bars.Add(newBar);
            }
        }


		/// <summary>
		/// Grows plotAreaWLabelsRect for the depth drawn behind bars. marg3DOnX is added to the
		/// width, and for 3D types marg3DOnY is added to the height while the rectangle moves up by
		/// the same amount, so its bottom edge stays put. Single2D adds nothing.
		/// </summary>
		internal override void AddDepth3DSpace()
        {
            float angle = (float)Math.Sin(Math.PI / 4);
            float marg3DOnY = 0;
            float marg3DOnX = 0;
            if (chart.BarType == BarType.Clustered2D)
            {
                // The 2D clustered and grouped types reserve half a bar width per series or per
                // row, leave depth3DSpace unchanged and add no height.
                marg3DOnX = chart.yData.Count * (chart.barWidthCalc / 2);
            }
            else if (chart.BarType == BarType.Groups2D)
            {
                int maxRows = 0;             // the number of the columns in the chart
			    foreach (ArrayList curList in chart.yData)
                {
                    if (maxRows < curList.Count)
                    {
                        maxRows = curList.Count;
                    }
                }
                marg3DOnX = maxRows * (chart.barWidthCalc / 2);
            }
            else if (chart.BarType == BarType.Single3D)
            {
                // A single bar has one row, so half the depth suffices. The vertical part is that
                // depth times sin 45°: Depth3D 20 gives 10 across and about 7.07 up.
                chart.depth3DSpace = chart.Depth3D / 2;
                marg3DOnY = chart.depth3DSpace * angle;
                marg3DOnX = chart.depth3DSpace;
            }
            else if (chart.BarType == BarType.Groups3D)
            {
                if (chart.BarSeriesLayout == BarSeriesLayout.InColumn)
                {
                    int maxRows = 0;             // the number of the columns in the chart
			        foreach (ArrayList curList in chart.yData)
                    {
                        if (maxRows < curList.Count)
                        {
                            maxRows = curList.Count;
                        }
                    }
				
                    // This equals the shift of the last row in calculateTopLeftPointInColumn plus
                    // half a depth. With Depth3D 20, series gap 4 and 3 rows: 10 * 3 + 2 * 2 = 34,
                    // which is 2 * 12 + 10.
                    chart.depth3DSpace = (chart.Depth3D / 2) * maxRows;
                    if (maxRows > 0)
                    {
                        chart.depth3DSpace += 
                            (chart.distBtwSeriesCalc / 2) * (maxRows - 1);
                    }
                }
                else
                {
                    // Other Groups3D layouts reserve one full depth.
                    chart.depth3DSpace = chart.Depth3D;
                }
                marg3DOnY = chart.depth3DSpace * angle;
                marg3DOnX = chart.depth3DSpace;
            }
            else if (chart.BarType == BarType.Clustered3D)
            {
                if (chart.BarSeriesLayout == BarSeriesLayout.InColumn)
                {
                    // One half-depth per series plus half a series gap between neighbours,
                    // matching the row shift for yData.Count rows.
                    chart.depth3DSpace = (chart.Depth3D / 2) * chart.yData.Count;
                    if (chart.yData.Count > 1)
                    {
                        chart.depth3DSpace += (chart.distBtwSeriesCalc / 2) * (chart.yData.Count - 1);
                    }
                }
                else
                {
                    // Outside the column layout all bars share row 0, so half a depth is reserved.
                    chart.depth3DSpace = chart.Depth3D / 2;
                }
                marg3DOnY = chart.depth3DSpace * angle;
                marg3DOnX = chart.depth3DSpace;
            }

            chart.plotAreaWLabelsRect.Width += marg3DOnX;
            if (marg3DOnY > 0)
            {
                chart.plotAreaWLabelsRect.Height += marg3DOnY;
                // Raising the rectangle's top by the height just added leaves its bottom edge
                // where it was.
                chart.plotAreaWLabelsRect.Offset(0, -marg3DOnY);
            }
        }

        /// <summary>
        /// Computes where cluster label clusterIndex goes and appends the point to
        /// chart.clusterLabelsCoords. An index with no label returns early without adding a point,
        /// so the list holds points only for labels that exist.
        /// </summary>
        private void setClusterLabel(int countOfBars, int clusterIndex)
        {
            if (clusterIndex >= chart.ClusterLabels.Count)
                return;

            // The base y matches the x label base: the axis line or the y axis start plus its
            // length, then the marker length and label offset, without any per-row heights.
            PointF strPnt = chart.XAxis_StartCoord;
            if (!chart.XAxisSettings.LabelAtTheAxis)
                strPnt.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
            strPnt.Y += chart.xDivMarkerLength;
            strPnt.Y += chart.XAxisSettings.LabelOffset;
            strPnt.X += chart.Offset;

            if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
            {
                // InRow centres the label between the left edge of the first of the last
                // countOfBars bars and the right edge of the newest bar, so countOfBars must lie
                // between 1 and chart.bars.Count. With lefts 100 and 160 and bar width 20, the
                // centre is 100 + (180 - 100) / 2 = 140.
                Bar last = (Bar)chart.bars[chart.bars.Count - 1];
                Bar first = (Bar)chart.bars[chart.bars.Count - countOfBars];
                PointF firstPoint = first.topLeft;
                PointF lastPoint =last.topLeft;
                lastPoint.X += chart.barWidthCalc;

                strPnt.X = firstPoint.X;
                strPnt.X += (lastPoint.X - firstPoint.X) / 2;

                chart.clusterLabelsCoords.Add(strPnt);
                return;
            }

            if (clusterIndex < chart.ClusterLabels.Count)
            {
                PointF pnt = new PointF(strPnt.X, strPnt.Y);

                // Other layouts centre the label on column slot clusterIndex. With bar width 20
                // and gap 5, index 2 sits 2 * 25 + 10 = 60 past start plus Offset.
                float offset = clusterIndex * (chart.barWidthCalc + chart.distBtwBarsCalc);
                offset += chart.barWidthCalc / 2;
                pnt.X += offset;

                chart.clusterLabelsCoords.Add(pnt);
                return;
            }

        }

		/// <summary>
		/// Runs exactly one builder to fill chart.bars. Single types ignore the layout. For
		/// clustered and grouped types, any layout other than InColumn or InRow is built as a
		/// stack.
		/// </summary>
		internal override void prepareBars()
        {
            base.prepareBars();
            if (chart.BarType == BarType.Clustered2D || chart.BarType == BarType.Clustered3D)
            {
                if (chart.BarSeriesLayout == BarSeriesLayout.InColumn)
                {
                    prepareClustBarsInColumn();
                }
                else if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
                {
                    prepareClustBarsInRow();
                }
                else
                {
                    prepareStackedClustBars();
                }
            }
            else if (chart.BarType == BarType.Groups2D || chart.BarType == BarType.Groups3D)
            {
                if (chart.BarSeriesLayout == BarSeriesLayout.InColumn)
                {
                    prepareDataGroupsBarsInColumn();
                }
                else if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
                {
                    prepareDataGroupsBarsInRow();
                }
                else
                {
                    prepareStackedGroupBars();
                }
            }
            else
            {
                prepareSingleBars();
            }
        }


		/// <summary>
		/// Measures x labels one list at a time. Each entry of labelsData is measured for its
		/// longest text, XDataSize.Width keeps the widest seen, and xHeights gets one height per
		/// list: these are the label rows setBarXLabel stacks. Single types and InRow keep a
		/// one-slot array holding the tallest height instead. The width is recorded before
		/// calculateSummarySize may adjust the measured size.
		/// </summary>
		protected override void calcClustXDataSize(ArrayList labelsData)
        {
			int count = labelsData.Count;
            bool validateYSizes = true;
            if (chart.BarType == BarType.Single3D || chart.BarType == BarType.Single2D)
            {
                validateYSizes = false;
            }

            if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
            {
                validateYSizes = false;
            }

            if (validateYSizes)
            {
            xHeights = new float[count];
            }
            else
            {
                xHeights = new float[1];
            }

			for (int j = 0; j < count; j++)
            {
				SizeF tmpStr = CalculateLongestTextSize(AxisType.XAxis, (ArrayList)labelsData[j]);

                if (chart.XDataSize.Width < tmpStr.Width)
                {
                    chart.XDataSize.Width = tmpStr.Width;
                }

                if (chart.SummaryValues.Count > 0)
                {
                    calculateSummarySize(ref tmpStr, AxisType.XAxis);
                }

				// Every row but the last gets LabelSpan added, so the gap follows each row.
				// Heights 12, 14 and 12 with span 4 give {16, 18, 12}, and a label in row 2 is
				// pushed 34 down.
				if(j < count - 1)
                {
                    if(validateYSizes)
			        {
                    tmpStr.Height += chart.XAxisSettings.LabelSpan;
                }
                }

                if (validateYSizes)
                {
				    xHeights[j] = tmpStr.Height;
                }
                else
                {
                    // In one-slot mode the span is never added and only the largest height is
                    // kept.
                    if (xHeights[0] < tmpStr.Height)
                        xHeights[0] = tmpStr.Height;
                }
            }
        }

		/// <summary>
		/// Measures y labels across lists. Slot i collects element i of every list, so yWidths has
		/// one width per position up to the longest list: these are the label columns setBarYLabel
		/// stacks leftward. Spans go on all but the last slot, and YDataSize.Height keeps the
		/// tallest. Single types collapse to one slot holding the widest; InRow keeps one slot per
		/// position here.
		/// </summary>
		protected override void calcClustYDataSize(ArrayList labelsData)
        {
            int count = labelsData.Count;
            int maxRow = 0;             // the number of the columns in the chart
            foreach (ArrayList curList in labelsData)
            {
                if (maxRow < curList.Count)
                {
                    maxRow = curList.Count;
                }
            }

            bool validateYSizes = true;
            if (chart.BarType == BarType.Single3D || chart.BarType == BarType.Single2D)
            {
                validateYSizes = false;
            }

            if (validateYSizes)
            {
                yWidths = new float[maxRow];
            }
            else
            {
                yWidths = new float[1];
            }

            // Each pass builds a column of labels from the lists long enough to have element i;
            // shorter lists contribute nothing to that slot.
            for (int i = 0; i < maxRow; i++)
            {
                ArrayList arr = new ArrayList();
                for (int j = 0; j < count; j++)
                {
                    ArrayList rowData = (ArrayList)labelsData[j];

                    if (rowData.Count > i)
                        arr.Add(rowData[i]);
                }

                SizeF tmpStr = CalculateLongestTextSize(AxisType.YAxis, arr);

                if (chart.SummaryValues.Count > 0)
                {
                    calculateSummarySize(ref tmpStr, AxisType.YAxis);
                }

				if(i < maxRow - 1)
                {
                    if (validateYSizes)
			        {
                    tmpStr.Width += chart.YAxisSettings.LabelSpan;
                }
                }


                if (chart.YDataSize.Height < tmpStr.Height)
                    chart.YDataSize.Height = tmpStr.Height;

                if (validateYSizes)
                {
                    yWidths[i] = tmpStr.Width;
                }
                else
                {
                    if (yWidths[0] < tmpStr.Width)
                        yWidths[0] = tmpStr.Width;
                }
            }
        }


		/// <summary>
		/// Works like calcClustYDataSize without transposing: slot i measures list i itself, so
		/// yWidths has one width per list. Single types keep only the widest width in a single
		/// slot.
		/// </summary>
		protected override void calcYDataSize(ArrayList labelsData)
        {
            SizeF tmpStr = SizeF.Empty;
            
            bool validateXSizes = true;
            if (chart.BarType == BarType.Single3D || chart.BarType == BarType.Single2D)
            {
                validateXSizes = false;
            }

            if (validateXSizes)
            {
                yWidths = new float[labelsData.Count];
            }
            else
            {
                yWidths = new float[1];
            }
            for (int i = 0; i < labelsData.Count; i++)
            {
                ArrayList curList = (ArrayList)labelsData[i];
                tmpStr = CalculateLongestTextSize(AxisType.YAxis, curList);

                if (chart.SummaryValues.Count > 0)
                {
                    calculateSummarySize(ref tmpStr, AxisType.YAxis);
                }

				if(i < labelsData.Count - 1)
                {
                    if (validateXSizes)
			        {
                    tmpStr.Width += chart.YAxisSettings.LabelSpan;
                }
                }

                if (chart.YDataSize.Height < tmpStr.Height)
                    chart.YDataSize.Height = tmpStr.Height;

                if (validateXSizes)
                {
                    yWidths[i] = tmpStr.Width;
                }
                else
                {
                    if (yWidths[0] < tmpStr.Width)
                        yWidths[0] = tmpStr.Width;
                }
            }
        }

		/// <summary>
		/// Transposed counterpart of calcClustXDataSize: slot j gathers element j from every list,
		/// so xHeights has one height per position up to the longest list, with the same span,
		/// single-slot and summary rules. An empty labelsData leaves maxCol at 0, so the multi-slot
		/// array is empty and no width is recorded.
		/// </summary>
		protected override void calcXDataSize(ArrayList labelsData)
        {
            SizeF tmpStr = SizeF.Empty;

            bool validateYSizes = true;
            if (chart.BarType == BarType.Single3D || chart.BarType == BarType.Single2D)
            {
                validateYSizes = false;
            }

            if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
            {
                validateYSizes = false;
            }

            // get the longest list between all lists
            int maxCol = 0;
            foreach(ArrayList curList in labelsData)
            {
                if (curList.Count > maxCol) 
                {
                    maxCol = curList.Count;
                }
            }

            if (validateYSizes)
            {
                xHeights = new float[maxCol];
            }
            else
            {
                xHeights = new float[1];
            }

            // Here the widest width is recorded after summary sizing, so a larger summary caption
            // can widen XDataSize.
            for (int j = 0; j < maxCol; j++)
            {
                ArrayList arr = new ArrayList(labelsData.Count);
                for (int i = 0; i < labelsData.Count; i++)
                {
                    ArrayList curList = (ArrayList)labelsData[i];
                    if (curList.Count > j)
                    {
                        arr.Add(curList[j]);
                    }
                }

                tmpStr = CalculateLongestTextSize(AxisType.XAxis, arr);

                if (chart.SummaryValues.Count > 0)
                {
                    calculateSummarySize(ref tmpStr, AxisType.XAxis);
                }

				if(j < maxCol - 1)
                {
                    if (validateYSizes)
			        {
                    tmpStr.Height += chart.XAxisSettings.LabelSpan;
                }
                }

                if (chart.XDataSize.Width < tmpStr.Width)
                    chart.XDataSize.Width = tmpStr.Width;

                if (validateYSizes)
                {
                    xHeights[j] = tmpStr.Height;
                }
                else
                {
                    if (xHeights[0] < tmpStr.Height)
                        xHeights[0] = tmpStr.Height;
                }
            }
        }
    }
}
