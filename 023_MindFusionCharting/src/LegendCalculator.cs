/*
 * Lays out a chart's legend in chart.legend: the square size comes from the legend font's text
 * height, the row count from the label count and column count, then column widths and label X
 * positions, then label Y positions and row heights, then optional grid line coordinates.
 * PrepareAndCalculateLegend drives the steps in that order. The Y step needs the label points
 * appended in the X step and the column widths computed there, and the grid step needs both widths
 * and row heights. Labels are placed row-major, so label i sits in row i / Columns and column i %
 * Columns.
 */
using System.Drawing;

namespace MindFusion.Charting
{
    internal class LegendCalculator
    {
        private Chart chart;
        
        internal LegendCalculator(Chart chart)
        {
            this.chart = chart;
        }
		/// <summary>
		/// With LegendWidth NaN the width grows to fit the labels; otherwise the given width is
		/// split evenly into columns with no gap between them.
		/// </summary>
		private void setLabelColumnsAndLegendWidth()
		{			
			chart.legend.labelColumnWidths = new float[chart.legend.Columns];
			
            if (float.IsNaN(chart.LegendWidth))
            {
			    // Auto width = 2*margin + sum of column widths + gaps between columns + one square
			    // and one square-to-label distance per column, e.g. margin 5, widths 40 and 30,
			    // gap 10, square 12, distance 4 gives 10+70+10+24+8 = 122.
			    float legWidth = 2*chart.LegendBorderMargin;
			    for (int curLabelColum = 0; curLabelColum < chart.legend.Columns;
					curLabelColum++)
			    {
				    float columnMaxWidth = 0;				
				    // Column c holds labels c, c+Columns, c+2*Columns, ..., so its width is the
				    // widest of those labels.
				    for (int curLabel = curLabelColum; curLabel < chart.LegendLabels.Count;
					    curLabel+= chart.legend.Columns)
				    {
					    SizeF labelSize = chart.ChartMeasurer.CalculateTextSize(
                            chart.legendLabels[curLabel].ToString(), chart.LegendFont);
					    if (labelSize.Width > columnMaxWidth)
					    {
						    columnMaxWidth = labelSize.Width;
					    }
				    }
				    chart.legend.labelColumnWidths[curLabelColum] = columnMaxWidth;
				    legWidth += columnMaxWidth;
			    }//for loop		
			
			    legWidth += (chart.legend.Columns-1)*chart.legend.DistBtwLabelCols;
			    legWidth += chart.legend.Columns*chart.legend.SquareHeight;
			    legWidth += chart.legend.Columns*chart.legend.DistBtwLabelAndSquare;
			
			    this.chart.legend.legendLayoutRect.Width = legWidth;
            }
            else
            {
                // Fixed width example: width 200, margin 5, 2 columns gives 95 per column, and
                // with square 12 and distance 4 each label gets 79.
                float legWidth = chart.LegendWidth;
                legWidth -= 2 * chart.LegendBorderMargin;
                float columnWidth = legWidth / chart.LegendColumns;

                for (int curLabelColumn = 0;
                    curLabelColumn < chart.legend.Columns;
                    curLabelColumn++)
                {
                    chart.legend.labelColumnWidths[curLabelColumn] =
                        columnWidth - chart.legend.DistBtwLabelAndSquare
                        - chart.legend.SquareHeight;
                }

                chart.legend.legendLayoutRect.Width = chart.LegendWidth;
            }
		}
		
		/// <summary>
		/// Computes column widths first, because each label's X depends on the widths of the
		/// columns to its left.
		/// </summary>
		private void setLabelsXCoordsAndWidth()
		{
			setLabelColumnsAndLegendWidth();
			for (int curLabelRow = 0; curLabelRow < chart.legend.Rows;
				curLabelRow++)
			{
				// Each row starts again at the left inner edge; within a row every label is
				// preceded by its colour square and the square-to-label distance.
				float curX = chart.legend.legendLayoutRect.Left + 
					chart.LegendBorderMargin;
				
				for (int curLabelColum = 0, curLabel = curLabelRow*chart.legend.Columns;
					curLabel < chart.LegendLabels.Count && curLabelColum < chart.legend.Columns;
					curLabel++, curLabelColum++)
				{
					curX += chart.legend.SquareHeight;
					curX += chart.legend.DistBtwLabelAndSquare;
					// Y is set to 0 here and filled in later by setLabelsYCoordsAndHeight, which
					// reads these points by label index.
					PointF curPoint = new PointF(curX, 0);
					chart.legend.LabelsTopLeftPoints.Add(curPoint);
					curX += chart.legend.labelColumnWidths[curLabelColum];
                    // The inter-column gap is only added in auto-width mode and never after the
                    // last column, matching the width sum above.
                    if (curLabelColum < chart.legend.Columns - 1 && float.IsNaN(chart.LegendWidth))
					{
						curX += chart.legend.DistBtwLabelCols;
					}
				}//for, labels in a row
			}		
		}
		
		/// <summary>
		/// Vertical lines go after each column except the last, at the right end of that column's
		/// label area; horizontal lines go halfway into each gap between rows.
		/// </summary>
		private void addGridCoords()
		{
			if (chart.LegendGridType == GridType.Crossed || 
				chart.LegendGridType == GridType.VertScale)
			{
				RectangleF legendRect = chart.legend.LegendLayoutRect;
				float x1 = legendRect.Left;
				x1 += chart.LegendBorderMargin;
				for (int curColumn = 0; curColumn < chart.legend.Columns-1; curColumn++)
				{
					x1 += chart.legend.SquareHeight;
					x1 += chart.legend.DistBtwLabelAndSquare;
					// The guard skips the label width for any column index beyond the widths
					// array, adding only the square and distance there.
					if (curColumn < chart.legend.labelColumnWidths.Length)
					{
						x1 += chart.legend.labelColumnWidths[curColumn];
					}

					chart.legend.XGridCoords.Add(x1);
					
                    // With a fixed width the columns have no gap between them, as in the label
                    // positions.
                    if (float.IsNaN(chart.LegendWidth))
                    {
                        x1 += chart.legend.DistBtwLabelCols;
                    }
				}		
			}
			
			if (chart.LegendGridType == GridType.Crossed || 
				chart.LegendGridType == GridType.HorScale)
			{
				float y1 = chart.legend.LegendLayoutRect.Top;
				y1 += chart.LegendBorderMargin;
				for (int curRow = 0; curRow < chart.legend.Rows-1; curRow++)
				{
					if (curRow < chart.legend.labelRowHeights.Length)
					{
						y1+= chart.legend.labelRowHeights[curRow];
					}
					y1 += (chart.legend.DistBtwLabelRows/2);
					chart.legend.YGridCoords.Add(y1);
					y1 += (chart.legend.DistBtwLabelRows/2);	
				}
			}
		}
		
		/// <summary>
		/// Square height is the height of a sample string in the legend font, so squares scale with
		/// the font.
		/// </summary>
		internal void PrepareAndCalculateLegend()
		{
			//first we calculate coordinates of legends squares
			chart.legend.SquareHeight = 
				chart.ChartMeasurer.CalculateTextSize("test", chart.LegendFont).Height;
			
			// Zero columns skips the whole layout, which also avoids dividing by zero below.
			if (chart.LegendColumns > 0)
			{ 
				//then we need to calculate rows and columns of legend labels
				int rows = chart.LegendLabels.Count / chart.LegendColumns;
				// Rows are rounded up, e.g. 7 labels in 3 columns gives 2 rows plus 1 for the
				// leftover label, so 3 rows.
				if (chart.LegendLabels.Count % chart.LegendColumns != 0)
				{
					rows++;
				}
				chart.legend.Rows = rows;
				
				//then we need to calculate legend label coords
				setLabelsXCoordsAndWidth(); //columns
				setLabelsYCoordsAndHeight(); //rows
			
				//we need to calculate coords of legend grid if any
				if (chart.LegendGridType != GridType.None)
				{
					addGridCoords();
				}
			}
		}

		/// <summary>
		/// Wraps labels that are wider than their column, then sets each label's Y and the legend
		/// height, e.g. margin 5, row heights 14 and 28, row gap 6 gives 5+14+6+28+5 = 58.
		/// </summary>
		private void setLabelsYCoordsAndHeight()
		{
			float yCoord = chart.legend.legendLayoutRect.Top;
			yCoord += chart.LegendBorderMargin;
			chart.legend.labelRowHeights = new float[chart.legend.Rows];
			
			for (int curRow = 0; curRow < chart.legend.Rows; curRow++)
			{
				int startIndex = curRow*chart.legend.Columns;
				float maxHeight = 0;
				int curColumn = 0;
				for (int curLabel = startIndex; 
					curLabel < chart.legendLabels.Count && curLabel < startIndex+chart.legend.Columns; 
					curLabel++)
				{
					PointF currLabel = (PointF)chart.legend.LabelsTopLeftPoints[curLabel];
					currLabel.Y = yCoord;
					chart.legend.LabelsTopLeftPoints[curLabel] = currLabel;
					SizeF labelSize = chart.ChartMeasurer.CalculateTextSize(
						chart.legend.Labels[curLabel].ToString(), chart.LegendFont);
					float colWidth = chart.legend.labelColumnWidths[curColumn];
					if (colWidth < labelSize.Width)
					{
                        // The stored label text is replaced by its split form and measured again,
                        // so the row height reflects the wrapped text.
                        chart.legend.Labels[curLabel] = chart.ChartMeasurer.SplitWordsInLongTexts(
                            chart.legend.Labels[curLabel].ToString(), (int)colWidth,
                            chart.LegendFont, chart.LegendWordWrap);
						labelSize = chart.ChartMeasurer.CalculateTextSize(
							chart.legend.Labels[curLabel].ToString(), chart.LegendFont);
					}
					if (maxHeight < labelSize.Height)
					{
						maxHeight = labelSize.Height;
					}
					curColumn++;
				}//for, labels in a row

				yCoord += maxHeight;
				chart.legend.labelRowHeights[curRow] = maxHeight;
				
				// Row gaps are only added between rows, not after the last one; the bottom margin
				// follows instead.
				if (curRow < chart.legend.Rows-1)
				{
					yCoord+= chart.legend.DistBtwLabelRows;
				}
			}//for
			yCoord += chart.LegendBorderMargin;
			float legendHeight = yCoord - chart.legend.LegendLayoutRect.Y;
			chart.legend.legendLayoutRect.Height = legendHeight;
		}
    }
}
