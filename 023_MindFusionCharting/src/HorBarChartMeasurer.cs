/*
 * Builds the bars of a horizontal bar chart: where each bar sits on screen and what its labels
 * say. prepareBars picks a routine by bar type and series layout. Each routine walks the rows of
 * chart.xData, maps every value to its axis entry through getAxisData, and builds a Bar, either
 * through createBar or inline for stacked layouts. It then picks a brush by cycling through the
 * brush list and appends the bar to chart.bars. Row layout and cluster labels read chart.bars as
 * it grows, so the order in which bars are added sets their positions. Label offsets read the
 * xHeights and yWidths arrays filled by the calc*DataSize overrides, and AddDepth3DSpace enlarges
 * the plot area to make room for 3D depth.
 */
using System;
using System.Drawing;
using System.Collections;

namespace MindFusion.Charting
{
	/// <summary>
	/// Implements measuring and preparation of bars for horizontal bar chart.
	/// </summary>
	internal class HorBarChartMeasurer : BarChartMeasurer
	{
		/// <summary>
		/// The same chart handed to the base class, held with its BarChart type so that layout
		/// members such as barWidthCalc, xData and bars can be read directly.
		/// </summary>
		BarChart chart;

		protected internal HorBarChartMeasurer(BarChart theChart) : base(theChart)
		{
			this.chart = theChart;
		}

		/// <summary>
		/// Finds the axis entry whose Number equals the value exactly, taking the first match in
		/// chart.XAxisData. If nothing matches, a newly constructed AxisData comes back instead of
		/// null, so callers can read Number and Coordinate without a check.
		/// </summary>
		private AxisData getAxisData(double num)
		{
			AxisData data = new AxisData();
			
			foreach(AxisData d in chart.XAxisData)
			{
				if (d.Number == num)
				{
					data = d;
					break;
				}
			}

			return data;
		}

		/// <summary>
		/// Returns the top-left corner of a bar in column layout, where each columnIndex owns one
		/// horizontal slot counted upward from the far end of the Y axis. Example: Y start 20, axis
		/// length 200, Offset 10, bar width 15, bar gap 5 and column 2 give 210, then 210 - 2*20 =
		/// 170, then 170 - 15 = 155 as the bar's top edge. rowIndex only matters for 3D types.
		/// </summary>
		private PointF calculateTopLeftPointInColumn(
			int rowIndex,
			int columnIndex,
			AxisData data)
		{
			// sin(45°), about 0.7071, projects the depth shift onto the vertical so that deeper
			// rows rise at a 45° slant.
			float sinus = (float) Math.Sin(Math.PI / 4.0);
			
			PointF point = PointF.Empty;
			point.Y = chart.YAxis_StartCoord.Y + 
				chart.yAxisLengthCalc - chart.Offset;
			point.Y -= columnIndex * 
				(chart.barWidthCalc+chart.distBtwBarsCalc);
			point.Y -= chart.barWidthCalc;
			// A bar for a negative value runs from its own coordinate rightward to the axis, so
			// its left edge is the value's X. A positive bar starts at the axis origin.
			if (data.Number < 0)
			{
				point.X = data.Coordinate.X;
			}
			else 
			{
				point.X = chart.YAxis_StartCoord.X;
			}
			// yes, I see, 3D makes complicated view :-[
			if (chart.BarType == BarType.Clustered3D || 
				chart.BarType == BarType.Groups3D)
			{
				// Each row shifts by half of the depth plus the series gap. Example: Depth3D 20
				// and series gap 4 give 12, so row 2 moves 24 to the right and about 17 upward.
				float helper = 
					(chart.Depth3D + chart.distBtwSeriesCalc) / 2;
				// v3.0.1.1825: shift upwards
				point.Y -= ((float)rowIndex) * sinus * helper;
				point.X += ((float)rowIndex) * helper;			
			}			
			return point;
		}

		/// <summary>
		/// Returns the top-left corner of a bar in row layout, where bars stack upward one after
		/// another. rowIndex is not read. The height comes from chart.bars.Count at call time, so
		/// each newly added bar lands higher than the one before it.
		/// </summary>
		private PointF calculateTopLeftPointInRow(
			int rowIndex,
			int columnIndex,
			AxisData data)
		{
			PointF point = PointF.Empty;
			point.Y = chart.YAxis_StartCoord.Y + 
				chart.yAxisLengthCalc - chart.Offset;
			// Example: base 210, bar width 15, bar gap 5, series gap 10, three bars already added
			// and column 1. This gives 210 - 4*15 = 150, then 150 - 2*5 = 140, then 140 - 1*10 =
			// 130.
			point.Y -= (chart.bars.Count+1) * chart.barWidthCalc;
			int indx = chart.bars.Count - columnIndex;
			point.Y -= indx * chart.distBtwBarsCalc;
			point.Y -= columnIndex * chart.distBtwSeriesCalc;
			if (data.Number < 0)
			{
				point.X = data.Coordinate.X;
			}
			else 
			{
				point.X = chart.YAxis_StartCoord.X;
			}

			return point;
		}
		
		/// <summary>
		/// Puts the value's X label under the bar's value position. Its vertical place is either
		/// the X axis start or the lower end of the Y axis. It is then pushed down past the label
		/// offset, the division marker and every earlier label line.
		/// </summary>
		private void setBarXLabel(
			ref Bar bar, 
			int rowIndex, 
			int columnIndex,
			AxisData data)
		{
			float heights = 0;
			heights += chart.XAxisSettings.LabelOffset;
			heights += chart.xDivMarkerLength;
			// Adds the heights of the label lines before this column. Example: offset 3, marker 4,
			// xHeights {12, 14} and column 2 give 3 + 4 + 12 + 14 = 33 pixels down. The length
			// check skips indexes the measuring pass did not size.
			for (int i = 0; i < columnIndex; ++i)
			{
				if (xHeights.Length > i)
				{
					heights += xHeights[i];
				}
			}
			bar.xLabel = data.Text;
			if (chart.XAxisSettings.LabelAtTheAxis)
			{
				bar.xLabelCoord = new PointF(data.Coordinate.X, 
					chart.XAxis_StartCoord.Y); 
			}
			else 
			{
				bar.xLabelCoord = new PointF(data.Coordinate.X, 
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc); 
			}
			bar.xLabelCoord.Y += heights;			
		}

		/// <summary>
		/// Picks the text for the label left of a bar and places it level with the middle of the
		/// bar. In column layout the label is also shifted left past the label columns of earlier
		/// rows.
		/// </summary>
		private void setBarYLabel(
			ref Bar bar,
			int rowIndex,
			int columnIndex)
		{
			PointF tempTopLeft = bar.topLeft;
			bool isInCol = true; // so, in row - suppose so here
			bool isCluster = false;
			bool isSingle = false;

			if ((chart.BarType == BarType.Single2D) || 
				(chart.BarType == BarType.Single3D))
			{
				isInCol = false;			
				isSingle = true; // in single case bar look like a group... 
				// so, avoid double issue cy label text in such the case
			}
			else if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
			{
				isInCol = false;
			}

			// When cluster labels exist, cluster text takes the place of per-bar custom Y text.
			// Single charts never count as clustered here.
			if ((!isSingle) && (chart.ClusterLabels.Count > 0))
			{
				isCluster = true;
			}
			
			int indexRow = rowIndex; // should be rowIndex
			int indexCol = columnIndex; 
			// Clustered routines pass the series index as rowIndex and the point index as
			// columnIndex. Swapping them keeps the lookups below in the order
			// yData[series][point], which is the order group routines pass directly.
			if ((chart.BarType == BarType.Clustered2D) || 
				(chart.BarType == BarType.Clustered3D))
			{
				int tmp = indexRow;
				indexRow = indexCol;
				indexCol = tmp;	
			}

			// Both label sources are lists of lists. Out-of-range indexes leave yLabel as it was
			// instead of throwing.
			if (chart.YAxisSettings.LabelType == AxisLabelType.ChartData)
			{
				if (chart.yData.Count > indexCol)
				{
					ArrayList vals = (ArrayList)chart.yData[indexCol];
					if (vals.Count > indexRow)
					{
						bar.yLabel = chart.formatData((double)vals[indexRow], AxisType.YAxis);
					}
				}
			}
			else if ((chart.YAxisSettings.LabelType == AxisLabelType.CustomText) && (!isCluster))
			{
				if (chart.YLabels.Count > indexCol)
				{
					ArrayList vals = (ArrayList)chart.YLabels[indexCol];
					if (vals.Count > indexRow)
					{
						bar.yLabel = vals[indexRow].ToString();
					}
				}
			}

			// Example: marker 4, offset 3, yWidths {30, 25} and rowIndex 2 put the label 4 + 3 +
			// 30 + 25 = 62 pixels left of its base X.
			float widths = 0;
			widths += chart.yDivMarkerLength;
			widths += chart.YAxisSettings.LabelOffset;
			if (isInCol)
			{
				for (int i = 0; i < rowIndex; ++i)
				{
					if (yWidths.Length > i)
					{
						widths += yWidths[i];
					}
				}
			}

			// In column layout Y is rebuilt from the slot alone, so the 3D shift of deeper rows
			// does not move the label. Otherwise Y is the bar's lower edge. Subtracting half a bar
			// width below gives the bar's vertical middle in both cases.
			if (isInCol)
			{
				tempTopLeft.Y = chart.YAxis_StartCoord.Y + 
					chart.yAxisLengthCalc - chart.Offset - 
					columnIndex * (chart.barWidthCalc+chart.distBtwBarsCalc);
			}
			else 
			{
				tempTopLeft.Y += chart.barWidthCalc;
			}
			if (chart.YAxisSettings.LabelAtTheAxis)
			{
				bar.yLabelCoord = new PointF(
					chart.YAxis_StartCoord.X,
					tempTopLeft.Y - chart.barWidthCalc/2);
			}
			else 
			{
				bar.yLabelCoord = new PointF(
					chart.XAxis_StartCoord.X,					
					tempTopLeft.Y - chart.barWidthCalc/2);
			}
			bar.yLabelCoord.X -= widths;
		}

		/// <summary>
		/// Placement for a summary bar, done the same way as setBarYLabel. For custom text without
		/// cluster labels, the text names the summary kind.
		/// </summary>
		private void setSummaryYLabel(
			ref Bar bar, 
			int rowIndex,
			int columnIndex,
			int summaryIndex)
		{
			PointF tempTopLeft = bar.topLeft;
			bool isInCol = true; // so, in row - suppose so here

			if ((chart.BarType == BarType.Single2D) || 
				(chart.BarType == BarType.Single3D))
			{
				isInCol = false;
			} 
			else if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
			{
				isInCol = false;
			}

			if (chart.YAxisSettings.LabelType == AxisLabelType.ChartData)
			{
				if (columnIndex < yWidths.Length)
				{
					bar.yLabel = chart.formatData((double)rowIndex, AxisType.YAxis);
				}				
			}
			else if ((chart.YAxisSettings.LabelType == 
				AxisLabelType.CustomText) &&
				(chart.ClusterLabels.Count == 0))
			{
				// summaryIndex selects the entry in SummaryValues. A Summary value outside the
				// four handled here leaves the label unchanged.
				if ((summaryIndex < chart.SummaryValues.Count) && 
					(columnIndex < yWidths.Length))
				{
					Summary smr = (Summary)chart.SummaryValues[summaryIndex];
					if (smr == Summary.Average)
					{
						bar.yLabel = "Avg";
					}
					else if (smr == Summary.Max)
					{
						bar.yLabel = "Max";
					}
					else if (smr == Summary.Min)
					{
						bar.yLabel = "Min";
					}
					else if (smr == Summary.Sum)
					{
						bar.yLabel = "Sum";
					}
				}
			}
				
			float widths = 0;
			widths += chart.yDivMarkerLength;
			widths += chart.YAxisSettings.LabelOffset;
			if (isInCol)
			{
				for (int i = 0; i < rowIndex; ++i)
				{
					if (yWidths.Length > i)
					{
						widths += yWidths[i];
					}
				}
			}
			
			// Here columnIndex picks the slot, as in setBarYLabel, while callers pass the bar
			// count as rowIndex.
			if (isInCol)
			{
				tempTopLeft.Y = chart.YAxis_StartCoord.Y + 
					chart.yAxisLengthCalc - chart.Offset - 
					columnIndex * (chart.barWidthCalc+chart.distBtwBarsCalc);
			}
			else 
			{
				tempTopLeft.Y += chart.barWidthCalc;
			}
			if (chart.YAxisSettings.LabelAtTheAxis)
			{
				bar.yLabelCoord = new PointF(
					chart.YAxis_StartCoord.X,
					tempTopLeft.Y - chart.barWidthCalc/2);
			}
			else 
			{
				bar.yLabelCoord = new PointF(
					chart.XAxis_StartCoord.X,					
					tempTopLeft.Y - chart.barWidthCalc/2);
			}
			bar.yLabelCoord.X -= widths;
		}
		
		/// <summary>
		/// Fills the label shown beyond the outer end of a bar. The text comes from TopLabelType.
		/// The position is left of the bar for negative bars and right of it otherwise.
		/// </summary>
		private void setBarTopLabel(ref Bar bar, int rowIndex, int columnIndex)
		{
			bool barIsPos = true;
			// A zero value counts as negative when the X data type is Negative, so zero bars in
			// all-negative data get their labels on the left like their neighbours.
			if ((bar.bValue < 0) || 
				((bar.bValue == 0) && 
				(chart.xDataType == DataType.Negative)))
			{
				barIsPos = false;
			}
			
			int indexRow = rowIndex; // should be rowIndex
			int indexCol = columnIndex; 
			if ((chart.BarType == BarType.Clustered2D) || 
				(chart.BarType == BarType.Clustered3D))
			{
				int tmp = indexRow;
				indexRow = indexCol;
				indexCol = tmp;	
			}

			switch (chart.TopLabelType)
			{
				case LabelType.CustomText:
					// An empty list stands in when the series index is out of range, so the row
					// check below fails quietly and no label is set.
					ArrayList vals = new ArrayList(1);
					if (indexCol < chart.TopLabels.Count)
					{
						vals =(ArrayList)chart.TopLabels[indexCol];
					}
					if (indexRow < vals.Count)
					{
						bar.topLabel = vals[indexRow].ToString();
					} 
					break;
				case LabelType.Data:
					double val = 0;
					ArrayList data = new ArrayList(1);
					if (indexCol < chart.xData.Count)
					{
						data = (ArrayList) chart.xData[indexCol];
					}
					if (indexRow < data.Count)
					{
						val = (double) data[indexRow];
					}
					// DivisionCoef scales the displayed value. A NaN or zero coefficient is
					// skipped, so the raw value is shown.
					if (!Double.IsNaN(chart.XAxisSettings.DivisionCoef) &&
						chart.XAxisSettings.DivisionCoef != 0)
					{
						val /= chart.XAxisSettings.DivisionCoef;
					}
					bar.topLabel = chart.formatNumber(val, chart.TopLabelFormat, string.Empty, string.Empty);
					break;
				case LabelType.Percents:
					// In clustered types the percentage is taken against the sum of the same point
					// across all series, that is, the cluster. Otherwise it is taken against the
					// sum of the bar's own series. Example: series {2, 3, 5} and a bar value of 3
					// give 3/10, shown as 30 with "%".
					double totalSum = 0;
					if (chart.BarType == BarType.Clustered2D || 
						chart.BarType == BarType.Clustered3D)
					{
						foreach (ArrayList arr in chart.xData)
						{
							if (arr.Count > indexRow)
							{
								totalSum += (double) arr[indexRow];
							}
						}
					}
					else 
					{
						ArrayList val2 = new ArrayList();
						if (chart.xData.Count > indexCol)
						{
							val2 = (ArrayList)chart.xData[indexCol];
						}
						foreach (double d in val2)
						{
							totalSum += d;
						}
					}
					double res = 0;
					ArrayList temp = new ArrayList();
					if (chart.xData.Count > indexCol)
					{
						temp = (ArrayList) chart.xData[indexCol];
						if (temp.Count > indexRow)
						{
							res = (double) temp[indexRow];
						}
						// With a zero total the value is not divided, but it is still multiplied
						// by 100 below.
						if (totalSum != 0) 
							res = res / totalSum;
					}
					string strRes = chart.formatNumber(res*100, chart.TopLabelFormat, string.Empty, string.Empty);
					// Inserting at Length appends the percent sign after whatever the number
					// format produced.
					strRes = strRes.Insert(strRes.Length,"%");
					bar.topLabel = strRes;
					break;
				case LabelType.Empty:
					break;				
			}
			
			// For a leftward bar the anchor is its left edge, and Far alignment makes the text end
			// there. A border adds the margin so the frame clears the bar. The positive branch
			// leaves topLabelAlignment as it was.
			if (!barIsPos)
			{
				bar.topLabelCoord = new PointF(
					bar.topLeft.X, bar.topLeft.Y+chart.barWidthCalc/2);
				bar.topLabelCoord.X -= chart.TopLabelOffset;
				if (chart.TopLabelBorder != Border.None)
				{
					bar.topLabelCoord.X -= chart.TopLabelMargin;
				}
				bar.topLabelAlignment = StringAlignment.Far;
			}
			else 
			{
				bar.topLabelCoord = new PointF(
					bar.topLeft.X + ((float)bar.height), 
					bar.topLeft.Y+chart.barWidthCalc/2);
				bar.topLabelCoord.X += chart.TopLabelOffset;
				if (chart.TopLabelBorder != Border.None)
				{
					bar.topLabelCoord.X += chart.TopLabelMargin;
				}
			}
		}

		/// <summary>
		/// Fills the label drawn inside a bar. The text is chosen as in setBarTopLabel. The anchor
		/// depends on InnerLabelAlignment, with Near meaning the end at the axis and Far the outer
		/// end, for both positive and negative bars.
		/// </summary>
		private void setBarInnerLabel(ref Bar bar, int rowIndex, int columnIndex)
		{
			PointF topLeft = bar.topLeft;
			bool barIsPos = true;
			if ((bar.bValue < 0) || 
				((bar.bValue == 0) && 
				(chart.xDataType == DataType.Negative)))
			{
				barIsPos = false;
			}

			int indexRow = rowIndex; // should be rowIndex
			int indexCol = columnIndex; 
			if ((chart.BarType == BarType.Clustered2D) || 
				(chart.BarType == BarType.Clustered3D))
			{
				int tmp = indexRow;
				indexRow = indexCol;
				indexCol = tmp;	
			}

			switch (chart.InnerLabelType)
			{
				case LabelType.CustomText:
					ArrayList val = new ArrayList(1);
					if (indexCol < chart.InnerLabels.Count)
					{
						val =(ArrayList)chart.InnerLabels[indexCol];
					}
					if (indexRow < val.Count)
					{
						bar.innerLabel = val[indexRow].ToString();
					} 
					break;
				case LabelType.Data:
					double data = 0;
					ArrayList vals = new ArrayList(1);
					if (indexCol < chart.xData.Count)
					{
						vals = (ArrayList) chart.xData[indexCol];
					}
					if (indexRow < vals.Count)
					{
						data = (double) vals[indexRow];
					}
					if (!Double.IsNaN(chart.XAxisSettings.DivisionCoef) &&
						chart.XAxisSettings.DivisionCoef != 0)
					{
						data /= chart.XAxisSettings.DivisionCoef;
					}
					bar.innerLabel = chart.formatNumber(data, chart.InnerLabelFormat, string.Empty, string.Empty);
					break;
				case LabelType.Percents:
					double totalSum = 0;
					if (chart.BarType == BarType.Clustered2D || 
						chart.BarType == BarType.Clustered3D)
					{
						foreach (ArrayList arr in chart.xData)
						{
							if (arr.Count > indexRow)
							{
								totalSum += (double) arr[indexRow];
							}
						}
					}
					else 
					{
						ArrayList val2 = new ArrayList();
						if (chart.xData.Count > indexCol)
						{
							val2 = (ArrayList)chart.xData[indexCol];
						}
						foreach (double d in val2)
						{
							totalSum += d;
						}
					}
					double res = 0;
					ArrayList temp = new ArrayList();
					if (chart.xData.Count > indexCol)
					{
						temp = (ArrayList) chart.xData[indexCol];
						if (temp.Count > indexRow)
						{
							res = (double) temp[indexRow];
						}
						if (totalSum != 0) 
							res = res / totalSum; // v3.0.1.2219
					}
					string strRes = chart.formatNumber(res * 100, chart.InnerLabelFormat, string.Empty, string.Empty);
					strRes = strRes.Insert(strRes.Length,"%");
					bar.innerLabel = strRes;
					break;
				case LabelType.Empty:
					break;				
			}
			
			// Center uses the middle of the bar's length. Near and Far pick an edge and flip the
			// text alignment so the text grows into the bar. The border margin moves the anchor
			// inward.
			switch (chart.InnerLabelAlignment)
			{
				case StringAlignment.Center:
					bar.innerLabelCoord = new PointF(topLeft.X + bar.height / 2,
						topLeft.Y+chart.barWidthCalc/2);
					bar.innerLabelAlignment = StringAlignment.Center;
					break;
				case StringAlignment.Near:
					// For a negative bar the axis end is its right edge. Example: left 50 and
					// length 40 give an anchor of 90, with Far alignment so the text ends just
					// inside the axis.
					float left = topLeft.X;
					if (!barIsPos)
					{
						left += bar.Height;
					}
					bar.innerLabelCoord = new PointF(left,
						topLeft.Y+chart.barWidthCalc/2);
					if (!barIsPos)
					{
						if (chart.InnerLabelBorder != Border.None)
						{
							bar.innerLabelCoord.X -= chart.InnerLabelMargin;
						}
						bar.innerLabelAlignment = StringAlignment.Far;
					}
					else 
					{
						if (chart.InnerLabelBorder != Border.None)
						{
							bar.innerLabelCoord.X += chart.InnerLabelMargin;
						}
						bar.innerLabelAlignment = StringAlignment.Near;
					}
					break;
				case StringAlignment.Far:
					// The outer end is the left edge of a negative bar and the right edge of a
					// positive one. Alignment again points the text inward.
					if (!barIsPos)
					{
						bar.innerLabelCoord = new PointF(
							topLeft.X, topLeft.Y+chart.barWidthCalc/2);
						bar.innerLabelAlignment = StringAlignment.Near;
						if (chart.InnerLabelBorder != Border.None)
						{
							bar.innerLabelCoord.X += chart.InnerLabelMargin;
						}
					}
					else 
					{
						bar.innerLabelCoord = new PointF(
							topLeft.X + bar.Height, topLeft.Y+chart.barWidthCalc/2);
						if (chart.InnerLabelBorder != Border.None)
						{
							bar.innerLabelCoord.X -= chart.InnerLabelMargin;
						}
						bar.innerLabelAlignment = StringAlignment.Far;
					}
					break;				
			}
		}

		/// <summary>
		/// Builds a bar for one value. The length is the pixel distance between the axis origin and
		/// the value's coordinate: origin X 100 and value X 40 give 60. The position comes from the
		/// row or column helper, and only the label kinds that are not Empty are filled.
		/// </summary>
		private Bar createBar(AxisData axisData, int rowIndex, int columnIndex)
		{
			Bar tempBar = new Bar();
			tempBar.bValue = axisData.Number;
			// The index equals the bar's future position in chart.bars, because every caller
			// appends the bar before creating the next one.
			tempBar.index = chart.bars.Count;
			tempBar.height = Math.Abs(chart.YAxis_StartCoord.X - axisData.Coordinate.X);
			
			PointF topLeft = PointF.Empty;
			// Single types share row layout with InRow, so their bars stack upward by bar count.
			if ((chart.BarType == BarType.Single2D) || 
				(chart.BarType == BarType.Single3D))
			{
				topLeft = calculateTopLeftPointInRow(rowIndex, columnIndex, axisData);
			} 
			else if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
			{
				topLeft = calculateTopLeftPointInRow(rowIndex, columnIndex, axisData);
			}
			else 
			{
				topLeft = calculateTopLeftPointInColumn(rowIndex, columnIndex, axisData);
			}
			tempBar.topLeft = topLeft;
			
			// topLeft is set before the label helpers run, because their placement starts from it.
			if (chart.YAxisSettings.LabelType != AxisLabelType.Empty)
			{
				setBarYLabel(ref tempBar, rowIndex, columnIndex);
			}
			if (chart.XAxisSettings.LabelType != AxisLabelType.Empty)
			{
				setBarXLabel(ref tempBar, rowIndex, columnIndex, axisData);
			}
			
			if (chart.TopLabelType != LabelType.Empty)
			{
				setBarTopLabel(ref tempBar, rowIndex, columnIndex);
			}
			if (chart.InnerLabelType != LabelType.Empty)
			{
				setBarInnerLabel(ref tempBar, rowIndex, columnIndex);
			}

			return tempBar;
		}

		/// <summary>
		/// Clustered bars in row layout. The outer loop walks points and the inner loop walks
		/// series, so the bars of one cluster are consecutive in chart.bars and stack upward. After
		/// them come that cluster's summary bars and then its label.
		/// </summary>
		internal void prepareClustBarsInRow()
		{
			// data preparation
			int max = 0;
			// The longest series sets the number of clusters. Shorter series just add no bar to
			// later clusters.
			foreach (ArrayList arr in this.chart.xData)
			{
				if (arr.Count > max)
				{
					max = arr.Count;
				}
			}
			chart.countOfSeries = 1;
			for (int j=0; j<max; ++j)
			{	
				int indxBars = 0;
				for (int i=0; i<this.chart.xData.Count; ++i)
				{
					ArrayList row = (ArrayList)this.chart.xData[i];
					if (row.Count > j)
					{
						AxisData ad = this.getAxisData((double)row[j]);
						Bar tempBar = this.createBar(ad, i, j);
						// v3.0.1.1978
						if (chart.MultiColored && chart.ChartBrushes.Count > 0)
						{
							// The loop reduces k to the range of the brush list, like a remainder.
							// Example: 3 brushes and series 7 give 4, then 1. Multicolored charts
							// color by series; otherwise by cluster.
							int k = i;
							while(k >= chart.ChartBrushes.Count)
							{
								k -= chart.ChartBrushes.Count;
							}
							tempBar.brush = chart.ChartBrushes[k];
						}
						else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
						{
							int k = j;
							while(k >= chart.ChartBrushes.Count)
							{
								k -= chart.ChartBrushes.Count;
							}
							tempBar.brush = chart.ChartBrushes[k];
						}

						this.chart.bars.Add(tempBar);						
						++indxBars;
					}
				}
				// Summary bars take indxBars as their column index, so their labels follow the
				// series bars of the same cluster.
				for (int i=0; i<this.chart.summaryValuesHolder.Count; ++i)
				{
					AxisData ad = (AxisData)this.chart.summaryValuesHolder[i];
					Bar tempBar = this.createBar(ad, indxBars, j);
					if (chart.MultiColored && chart.SummaryBrushes.Count > 0)
					{
						int k = i;
						while(k >= chart.SummaryBrushes.Count)
						{
							k -= chart.SummaryBrushes.Count;
						}
						tempBar.brush = chart.SummaryBrushes[k];
					}
					else if (!chart.MultiColored && chart.SummaryBrushes.Count > 0)
					{
						int k = j;
						while(k >= chart.SummaryBrushes.Count)
						{
							k -= chart.SummaryBrushes.Count;
						}
						tempBar.brush = chart.SummaryBrushes[k];
					}
					this.setSummaryYLabel(ref tempBar, 0, indxBars, i);
					this.chart.bars.Add(tempBar);					
					++indxBars;
				}
				if (chart.ClusterLabels.Count > 0)
				{
					// indxBars is the number of bars added for this cluster. setClusterLabel uses
					// it to reach back to the cluster's first bar.
					setClusterLabel(indxBars, j);
				}
			}
		}

		internal void prepareClustBarsInColumn()
		{
			// data preparation
			int max = 0;
			foreach (ArrayList arr in this.chart.xData)
			{
				if (max < arr.Count)
				{
					max = arr.Count;
				}
			}
			chart.countOfSeries = chart.xData.Count;
			for (int i=0; i<max; ++i)
			{
				// Series are walked from last to first, and each bar gets its point as
				// columnIndex, which sets its slot, and its series as rowIndex, which sets its 3D
				// depth. indxBars ends as the number of series that have this point.
				int indxBars = 0;
				// v3.0.1.1768
				for (int j=this.chart.xData.Count-1; j>=0; --j)
				{
					ArrayList row = (ArrayList) this.chart.xData[j];
					
					if (i < row.Count)
					{
						// The count is taken before the bar is added. The summary bars after it
						// therefore start their depth rows right after the data rows.
						++indxBars;
						double data = (double)row[i];
						
						AxisData ad = this.getAxisData(data);						
						Bar tempBar = this.createBar(ad, j, i);
						// v3.0.1.1978						
						if (chart.MultiColored && chart.ChartBrushes.Count > 0)
						{
							int k = j;
							while(k >= chart.ChartBrushes.Count)
							{
								k -= chart.ChartBrushes.Count;
							}
							tempBar.brush = chart.ChartBrushes[k];
						}
						else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
						{
							int k = i;
							while(k >= chart.ChartBrushes.Count)
							{
								k -= chart.ChartBrushes.Count;
							}
							tempBar.brush = chart.ChartBrushes[k];
						}
						this.chart.bars.Add(tempBar);
					}				
				}
				// Summary bars go behind the data bars of the same slot in depth, one row each,
				// colored from SummaryBrushes the same way.
				for (int j=0; j<this.chart.summaryValuesHolder.Count; ++j)
				{
					AxisData ad = (AxisData)this.chart.summaryValuesHolder[j];
					Bar tempBar = this.createBar(ad, indxBars, i);
					if (chart.MultiColored && chart.SummaryBrushes.Count > 0)
					{
						int k = j;
						while(k >= chart.SummaryBrushes.Count)
						{
							k -= chart.SummaryBrushes.Count;
						}
						tempBar.brush = chart.SummaryBrushes[k];
					}
					else if (!chart.MultiColored && chart.SummaryBrushes.Count > 0)
					{
						int k = i;
						while(k >= chart.SummaryBrushes.Count)
						{
							k -= chart.SummaryBrushes.Count;
						}
						tempBar.brush = chart.SummaryBrushes[k];
					}
					this.setSummaryYLabel(ref tempBar, indxBars, i, j);
					this.chart.bars.Add(tempBar);
					++indxBars;
				}
			}
			// v3.0.1.1957
			if (chart.ClusterLabels.Count > 0)
			{
				// Column layout places cluster labels by slot index alone, so the bar count passed
				// in is not used.
				for (int j=0; j<max; ++j)
				{
					setClusterLabel(0, j);
				}
			}
		}

		/// <summary>
		/// Stacked clustered bars. Each point owns one slot, and the values of its series are laid
		/// end to end: positives grow rightward from the axis and negatives grow leftward.
		/// </summary>
		private void prepareStackedClustBars()
		{
			// data preparation
			int max = 0;
			// lastLT holds the right end of the positive stack and firstLT the left edge of the
			// negative stack. Both are reset for every slot.
			PointF lastLT = PointF.Empty;
			PointF firstLT = PointF.Empty;
			chart.countOfSeries = 1;
			foreach (ArrayList arr in chart.xData)
			{
				if (arr.Count > max)
				{
					max = arr.Count;
				}
			}
			for (int i=0; i<max; ++i)
			{
				lastLT = PointF.Empty;
				firstLT = PointF.Empty;
				for (int j=0; j<chart.xData.Count; ++j)
				{
					ArrayList row = (ArrayList)chart.xData[j];
					if (row.Count > i)
					{
						AxisData ad = this.getAxisData((double)row[i]);
						Bar tempBar = new Bar();
						tempBar.horizontal = true;
						tempBar.bValue = ad.Number;
						tempBar.index = chart.bars.Count;
						tempBar.height = Math.Abs(chart.YAxis_StartCoord.X - ad.Coordinate.X);
						// Row 0 is passed so that stacked bars get no 3D depth shift and all share
						// the slot's Y.
						tempBar.topLeft = calculateTopLeftPointInColumn(
							0, i, ad);
						// The first series seeds the stack on whichever side its value falls.
						// Example: origin 100 and a 30-pixel positive bar set lastLT.X to 130.
						if (j == 0)
						{
							if (tempBar.topLeft.X >= chart.YAxis_StartCoord.X)
							{
								lastLT = new PointF(
									tempBar.topLeft.X + tempBar.height, 
									tempBar.topLeft.Y);
							}
							else 
							{
								firstLT = tempBar.topLeft;
							}
						}
						else 
						{
							// draw from bottom is not actual for stacked
							tempBar.drawBottom = false;
							if (tempBar.topLeft.X >= 
								chart.YAxis_StartCoord.X)
							{
								// A later positive bar starts where the stack ends. Example: with
								// lastLT.X 130, a 20-pixel bar starts at 130 and moves the end to
								// 150. If that side has no bar yet, the bar keeps its computed
								// start and becomes the base.
								if (lastLT != PointF.Empty)
								{
									tempBar.topLeft.X = lastLT.X;
								}
								lastLT.X = tempBar.topLeft.X + tempBar.height;
							}
							else 
							{
								// A later negative bar is placed so its right edge touches the
								// current left edge. Example: a left edge at 75 and a 10-pixel bar
								// give a start of 65.
								if (firstLT != PointF.Empty)
								{
									tempBar.topLeft.X = firstLT.X - tempBar.height;
								}
								firstLT = tempBar.topLeft;
							}
						}
						// Labels are set only after topLeft has been moved onto the stack, so they
						// follow the stacked position.
						if (chart.InnerLabelType != LabelType.Empty)
						{
							this.setBarInnerLabel(ref tempBar, j, i);
						}
						if (chart.TopLabelType != LabelType.Empty)
						{
							this.setBarTopLabel(ref tempBar, j, i);
						}
						if (chart.XAxisSettings.LabelType != AxisLabelType.Empty)
						{
							this.setBarXLabel(
								ref tempBar, j, i, ad);
						}
						if (chart.YAxisSettings.LabelType != AxisLabelType.Empty)
						{
							this.setBarYLabel(ref tempBar, j, i);
						}
						if (chart.MultiColored && chart.ChartBrushes.Count > 0)
						{
							int k = j;
							while(k >= chart.ChartBrushes.Count)
							{
								k -= chart.ChartBrushes.Count;
							}
							tempBar.brush = chart.ChartBrushes[k];
						}
						else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
						{
							int k = i;
							while(k >= chart.ChartBrushes.Count)
							{
								k -= chart.ChartBrushes.Count;
							}
							tempBar.brush = chart.ChartBrushes[k];
						}
						chart.bars.Add(tempBar);
					}
				}
			}
		}

		/// <summary>
		/// Stacked groups. Each series owns slot j, and its values are laid end to end on each side
		/// of the axis, as in prepareStackedClustBars.
		/// </summary>
		private void prepareStackedGroupBars()
		{
			// data preparation
			PointF lastLT = PointF.Empty;
			PointF firstLT = PointF.Empty;
			chart.countOfSeries = 1;
			// The stack ends are reset for each series, because every series is its own slot.
			for (int j=0; j<chart.xData.Count; ++j)
			{
				ArrayList row = (ArrayList)chart.xData[j];
				lastLT = PointF.Empty;
				firstLT = PointF.Empty;
				for (int i=0; i<row.Count; ++i)
				{
					double data = (double)row[i];
					AxisData ad = this.getAxisData(data);
					Bar tempBar = new Bar();
					tempBar.bValue = ad.Number;
					tempBar.index = chart.bars.Count;
					tempBar.height = Math.Abs(chart.YAxis_StartCoord.X - ad.Coordinate.X);
					// Row 0 again keeps every value of the series at the slot's Y without a depth
					// shift.
					tempBar.topLeft = calculateTopLeftPointInColumn(
						0, j, ad);

					if (i == 0)
					{
						if (tempBar.topLeft.X >= chart.YAxis_StartCoord.X)
						{
							lastLT = new PointF(
								tempBar.topLeft.X + tempBar.height, 
								tempBar.topLeft.Y);
						}
						else 
						{
							firstLT = tempBar.topLeft;
						}
					}
					else 
					{
						if (tempBar.topLeft.X >= chart.YAxis_StartCoord.X)
						{
							if (lastLT != PointF.Empty)
							{
								tempBar.topLeft.X = lastLT.X;
							}
							lastLT.X = tempBar.topLeft.X + tempBar.height;
						}
						else 
						{
							if (firstLT != PointF.Empty)
							{
								tempBar.topLeft.X = firstLT.X - tempBar.height;
							}
							firstLT = tempBar.topLeft;
						}
					}

					if (chart.InnerLabelType != LabelType.Empty)
					{
						this.setBarInnerLabel(ref tempBar, i, j);
					}
					if (chart.TopLabelType != LabelType.Empty)
					{
						this.setBarTopLabel(ref tempBar, i, j);
					}
					if (chart.XAxisSettings.LabelType != AxisLabelType.Empty)
					{
						this.setBarXLabel(
							ref tempBar, i, j, ad);
					}
					if (chart.YAxisSettings.LabelType != AxisLabelType.Empty)
					{
						this.setBarYLabel(ref tempBar, i, j);
					}
					if (chart.MultiColored && chart.ChartBrushes.Count > 0)
					{
						int k = i;
						while(k >= chart.ChartBrushes.Count)
						{
							k -= chart.ChartBrushes.Count;
						}
						tempBar.brush = chart.ChartBrushes[k];
					}
					else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
					{
						int k = j;
						while(k >= chart.ChartBrushes.Count)
						{
							k -= chart.ChartBrushes.Count;
						}
						tempBar.brush = chart.ChartBrushes[k];
					}
					chart.bars.Add(tempBar);
				}
			}
		}

		internal void prepareDataGroupsBarsInColumn()
		{
			// data preparation
			int max = 0;
			foreach (ArrayList arr in chart.xData)
			{
				if (arr.Count > max)
				{
					max = arr.Count;
				}
			}
			chart.countOfSeries = max;
			// it is not possible to make the job in another way,
			// so to use absolutelly another algo...
			for (int i=0; i<chart.xData.Count; ++i)
			{
				ArrayList row = (ArrayList)chart.xData[i];
				
				// Each series owns slot i, and its values fill depth rows j, walked from last to
				// first.
				for (int j=row.Count-1; j>=0; --j) // 3.0.1.0971; 3.0.1.1878: fixed reverse loop
				{
					double data = (double)row[j];
					AxisData ad = this.getAxisData(data);
					Bar tempBar = this.createBar(ad, j, i);
					if (chart.MultiColored && chart.ChartBrushes.Count > 0)
					{
						int k = j;
						while(k >= chart.ChartBrushes.Count)
						{
							k -= chart.ChartBrushes.Count;
						}
						tempBar.brush = chart.ChartBrushes[k];
					}
					else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
					{
						int k = i;
						while(k >= chart.ChartBrushes.Count)
						{
							k -= chart.ChartBrushes.Count;
						}
						tempBar.brush = chart.ChartBrushes[k];
					}
					this.chart.bars.Add(tempBar);
				}
				for (int j=0; j<this.chart.summaryValuesHolder.Count; ++j)
				{
					AxisData ad = (AxisData)this.chart.summaryValuesHolder[j];
					// Summary bars take the depth rows after the series values, row.Count + j, and
					// setSummaryYLabel gets the same row so its label column lines up.
					Bar tempBar = this.createBar(ad, row.Count+j, i);
					if (chart.MultiColored && chart.SummaryBrushes.Count > 0)
					{
						int k = j;
						while(k >= chart.SummaryBrushes.Count)
						{
							k -= chart.SummaryBrushes.Count;
						}
						tempBar.brush = chart.SummaryBrushes[k];
					}
					else if (!chart.MultiColored && chart.SummaryBrushes.Count > 0)
					{
						int k = i;
						while(k >= chart.SummaryBrushes.Count)
						{
							k -= chart.SummaryBrushes.Count;
						}
						tempBar.brush = chart.SummaryBrushes[k];
					}
					this.setSummaryYLabel(ref tempBar, row.Count+j, i, j);
					this.chart.bars.Add(tempBar);
				}
			}
			// v3.0.1.1957
			if (chart.ClusterLabels.Count > 0)
			{
				// One label is attempted for each data entry plus each summary value.
				// setClusterLabel returns early for indexes past the labels that exist.
				for (int j=0; j<(chart.Data.Count+chart.SummaryValues.Count); ++j)
				{
					setClusterLabel(0, j);
				}
			}
		}

		internal void prepareDataGroupsBarsInRow()
		{
			chart.countOfSeries = 1;
			for (int i=0; i<chart.xData.Count; ++i)
			{
				ArrayList row = (ArrayList)chart.xData[i];
				
				// Row layout: values and then summaries of each series stack upward, so each
				// series forms a block of consecutive bars.
				for (int j=0; j<row.Count; ++j)
				{
					double data = (double)row[j];
					AxisData ad = this.getAxisData(data);
					Bar tempBar = this.createBar(ad, j, i);
					if (chart.MultiColored && chart.ChartBrushes.Count > 0)
					{
						int k = j;
						while(k >= chart.ChartBrushes.Count)
						{
							k -= chart.ChartBrushes.Count;
						}
						tempBar.brush = chart.ChartBrushes[k];
					}
					else if (!chart.MultiColored && chart.ChartBrushes.Count > 0)
					{
						int k = i;
						while(k >= chart.ChartBrushes.Count)
						{
							k -= chart.ChartBrushes.Count;
						}
						tempBar.brush = chart.ChartBrushes[k];
					}
					else if (chart.ChartBrushes.Count > 0)
					{
						tempBar.brush = chart.ChartBrushes[0];
					}
					chart.bars.Add(tempBar);
				}
				for (int j=0; j<chart.summaryValuesHolder.Count; ++j)
				{
					AxisData ad = (AxisData)chart.summaryValuesHolder[j];
					Bar tempBar = this.createBar(ad, row.Count+j, i);
					// A summary bar takes a brush by its own index or the series index when that
					// index is in range. Otherwise it takes the first summary brush.
					if (chart.MultiColored && j < chart.SummaryBrushes.Count)
					{
						tempBar.brush = chart.SummaryBrushes[j];
					}
					else if (!chart.MultiColored && i < chart.SummaryBrushes.Count)
					{
						tempBar.brush = chart.SummaryBrushes[i];
					}
					else if (chart.SummaryBrushes.Count > 0)
					{
						tempBar.brush = chart.SummaryBrushes[0];
					}
					this.setSummaryYLabel(ref tempBar, row.Count+j, 0, j);
					this.chart.bars.Add(tempBar);
				}
				// The block size given to setClusterLabel is the series values plus the summary
				// entries, so the label is centered over the whole series block.
				if (chart.ClusterLabels.Count > 0)
				{
					setClusterLabel(row.Count+chart.SummaryValues.Count, i);
				}
			}
		}

		private void prepareSingleBars()
		{
			chart.countOfSeries = 1;
			ArrayList row = new ArrayList();
			// Only the first series is drawn. With no data at all, only the summary bars are
			// added.
			if (chart.xData.Count > 0)
			{
				row = (ArrayList) chart.xData[0];
			}
			for (int j=0; j<row.Count; ++j)
			{
				double data = (double)row[j];
				AxisData ad = this.getAxisData(data);
				Bar tempBar = this.createBar(ad, j, 0);
				if (chart.MultiColored && chart.ChartBrushes.Count > 0)
				{
					int k = j;
					while(k >= chart.ChartBrushes.Count)
					{
						k -= chart.ChartBrushes.Count;
					}
					tempBar.brush = chart.ChartBrushes[k];
				}
				else if (chart.ChartBrushes.Count > 0)
				{
					tempBar.brush = chart.ChartBrushes[0];
				}
				chart.bars.Add(tempBar);
			}
			// Summary bars come after the values, with row indexes continuing from row.Count, so
			// they stack above the data bars.
			for (int j=0; j<chart.summaryValuesHolder.Count; ++j)
			{
				AxisData ad = (AxisData)chart.summaryValuesHolder[j];
				Bar tempBar = this.createBar(ad, row.Count+j, 0);
				if (chart.MultiColored && j < chart.SummaryBrushes.Count)
				{
					tempBar.brush = chart.SummaryBrushes[j];
				}
				else if (chart.SummaryBrushes.Count > 0)
				{
					tempBar.brush = chart.SummaryBrushes[0];
				}
				this.setSummaryYLabel(ref tempBar, row.Count+j, 0, j);
				this.chart.bars.Add(tempBar);
			}
		}

		internal override void AddDepth3DSpace()
		{
			float sinus = (float) Math.Sin(Math.PI / 4.0);
			float depthDelta = 0;
			float widthDelta = 0;

			// 2D clustered and grouped types only widen the plot area by half a bar width per
			// series or per point. They add no height.
			if (chart.BarType == BarType.Clustered2D)
			{
				widthDelta = chart.xData.Count * (chart.barWidthCalc / 2);
			}
			else if (chart.BarType == BarType.Groups2D)
			{
				int max = 0;
				foreach (ArrayList arr in chart.xData)
				{
					if (max < arr.Count)
					{
						max = arr.Count;
					}
					widthDelta = max * (chart.barWidthCalc / 2); // 3.0.1.1768: bugfix
				}
			}
			else if (chart.BarType == BarType.Single3D)
			{
				chart.depth3DSpace = chart.Depth3D / 2;
				depthDelta = chart.depth3DSpace * sinus;
				widthDelta = chart.depth3DSpace;					
			}
			else if (chart.BarType == BarType.Groups3D)
			{
				if (chart.BarSeriesLayout == BarSeriesLayout.InColumn)
				{
					int max = 0;
					foreach (ArrayList arr in chart.xData)
					{
						if (max < arr.Count)
						{
							max = arr.Count;
						}
					}
					// The space covers the deepest row shift used by
					// calculateTopLeftPointInColumn, (max - 1) * (Depth3D + series gap) / 2, plus
					// half a bar depth. Example: Depth3D 20, 3 rows and gap 4 give 30 + 4 = 34.
					chart.depth3DSpace = chart.Depth3D / 2 * max;
					if (max > 0)
					{
						chart.depth3DSpace += chart.distBtwSeriesCalc / 2 * (max - 1);
					}
					depthDelta = chart.depth3DSpace * sinus;
					widthDelta = chart.depth3DSpace;
				}
				else
				{
					chart.depth3DSpace = chart.Depth3D / 2;
					depthDelta = chart.depth3DSpace * sinus;
					widthDelta = chart.depth3DSpace;
				}
			} // end (chart.BarType == BarType.Groups3D)
			else if (chart.BarType == BarType.Clustered3D)
			{
				if (chart.BarSeriesLayout == BarSeriesLayout.InColumn)
				{
					// The same rule applies with one depth row per series. For example, 3 series
					// give 34 width and about 24 extra height with the values above.
					chart.depth3DSpace = chart.Depth3D / 2 * chart.xData.Count;
					if (chart.xData.Count > 0)
					{
						chart.depth3DSpace += chart.distBtwSeriesCalc / 2 * (chart.xData.Count - 1);
					}
					depthDelta = chart.depth3DSpace * sinus;
					widthDelta = chart.depth3DSpace;
				}
				else
				{
					chart.depth3DSpace = chart.Depth3D / 2;
					depthDelta = chart.depth3DSpace * sinus;
					widthDelta = chart.depth3DSpace;
				}
			} // end (chart.BarType == BarType.Clustered3D)
			
			// The plot area widens by the horizontal part of the depth in every case. The height
			// changes only for 3D types.
			chart.plotAreaWLabelsRect.Width += widthDelta;
			if (depthDelta > 0) // hey... we should add some place to up for 3d!
			{
				// The height grows and the top moves up by the same amount, so the bottom edge
				// stays put and the depth gets room above.
				chart.plotAreaWLabelsRect.Height += depthDelta;	
				chart.plotAreaWLabelsRect.Offset(0, -depthDelta);
			}
		}

		/// <summary>
		/// Records where the label of one cluster goes. The label is right-aligned left of the
		/// axis, past the division marker and the label offset.
		/// </summary>
		internal void setClusterLabel(int countOfBars, int clusterIndex)
		{
			// Clusters without a label add no coordinate.
			if (clusterIndex >= chart.ClusterLabels.Count)
			{
				return;
			}

			PointF topNear = new PointF(
				chart.YAxis_StartCoord.X, 
				chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);
			if (!chart.YAxisSettings.LabelAtTheAxis)
			{
				topNear.X = chart.XAxis_StartCoord.X;
			}
			topNear.X -= chart.yDivMarkerLength;
			topNear.X -= chart.YAxisSettings.LabelOffset;
			topNear.Y -= chart.Offset;

			// Row layout centres the label on the cluster's bars, read back from the end of
			// chart.bars, so countOfBars has to be between 1 and chart.bars.Count. Example: first
			// bar top 150, last bar top 100, width 15 give a lower point of 115 and a label Y of
			// 150 - 35/2 = 132.5, which is the middle of the span from 100 to 165.
			if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
			{
				Bar barFrom, barTo;
				PointF topLeft, bottomLeft;
	
				barFrom = (Bar) chart.bars[chart.bars.Count - 1];
				barTo = (Bar) chart.bars[chart.bars.Count - countOfBars];
				topLeft = barTo.TopLeft;
				bottomLeft = barFrom.TopLeft;
				bottomLeft.Y += chart.barWidthCalc;
				topNear.Y = topLeft.Y;
				topNear.Y -= (topLeft.Y - bottomLeft.Y) / 2;
				chart.clusterLabelsCoords.Add(topNear);
				return;
			}
			
			// Column layout uses the slot centre, the same formula setBarYLabel uses. Example:
			// base 210, bar width 15, gap 5 and cluster 2 give 210 - 40 - 7.5 = 162.5.
			PointF tempLabelPoint = new PointF(
				topNear.X, topNear.Y);

			float deltaY = clusterIndex * 
				(chart.barWidthCalc + chart.distBtwBarsCalc);
		
			deltaY += chart.barWidthCalc / 2;
			
			tempLabelPoint.Y -= deltaY;
			chart.clusterLabelsCoords.Add(tempLabelPoint);
		}

		internal override void prepareBars()
		{
			// Clustered and grouped types each choose column, row or stacked bars from the layout,
			// and any layout other than InColumn or InRow means stacked. Every other bar type
			// takes the single path.
			if ((chart.BarType == BarType.Clustered2D) ||
				(chart.BarType == BarType.Clustered3D))
			{
				if (chart.BarSeriesLayout ==
					BarSeriesLayout.InColumn)
				{
					prepareClustBarsInColumn();
				}
				else if (chart.BarSeriesLayout == 
					BarSeriesLayout.InRow)
				{
					prepareClustBarsInRow();				
				}
				else 
				{
					prepareStackedClustBars();
				}
			}
			else if ((chart.BarType == BarType.Groups2D) ||
				(chart.BarType == BarType.Groups3D))
			{
				if (chart.BarSeriesLayout ==
					BarSeriesLayout.InColumn)
				{
					prepareDataGroupsBarsInColumn();
				}
				else if (chart.BarSeriesLayout == 
					BarSeriesLayout.InRow)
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
		
		protected override void calcClustXDataSize(ArrayList labelsData)
		{
			// here labelsData is xLabels or summaryLabels suppossedly. if not - got a problem
			bool isNotSingle = true;
			if ((chart.BarType == BarType.Single3D) || 
				(chart.BarType == BarType.Single2D))
			{
				isNotSingle = false;
			}
			// Labels are measured by position across rows. Entry i of xHeights holds the tallest
			// label at position i over all rows, and this matches the columnIndex that
			// setBarXLabel sums over.
			int max = 0;
			foreach (ArrayList arr in labelsData)
			{
				if (arr.Count > max)
				{
					max = arr.Count;
				}
			}
			if (isNotSingle)
			{
				xHeights = new float[max];
			}
			else 
			{
				xHeights = new float[1];
			}
			// The i-th items of every row that has one are gathered and measured together, and the
			// widest text widens XDataSize.
			for (int i=0; i<max; ++i)
			{
				ArrayList tempVals = new ArrayList(max);
				for (int k=0; k<labelsData.Count; ++k)
				{
					ArrayList row = (ArrayList)labelsData[k];					
					if (row.Count > i)
					{
						tempVals.Add(row[i]);
					}
				}
				SizeF tempTextSize = this.CalculateLongestTextSize(
					AxisType.XAxis, tempVals);
				if (chart.XDataSize.Width < tempTextSize.Width)
				{
					chart.XDataSize.Width = tempTextSize.Width;
				}
				if (chart.SummaryValues.Count > 0)
				{
					calculateSummarySize(ref tempTextSize, AxisType.XAxis);
				}
				// Every line except the last gets LabelSpan added, so summing earlier heights in
				// setBarXLabel includes the gaps.
				if (i < max - 1)
				{
					if (isNotSingle)
					{
						tempTextSize.Height += chart.XAxisSettings.LabelSpan;
					}
				}
				// Single charts keep one line, so xHeights[0] becomes the greatest height of all
				// positions.
				if (isNotSingle)
				{
					xHeights[i] = tempTextSize.Height;
				}
				else 
				{
					if (this.xHeights[0] < tempTextSize.Height)
					{
						xHeights[0] = tempTextSize.Height;
					}
				}
			}	
		}

		protected override void calcClustYDataSize(ArrayList labelsData)
		{
			int maxOfCols = labelsData.Count;

			bool isNotSingle = true;
			if ((chart.BarType == BarType.Single3D) || 
				(chart.BarType == BarType.Single2D))
			{
				isNotSingle = false;
			}
			if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
			{
				isNotSingle = false;
			}
			// Single types and row layout draw one label column, so only the widest width is kept.
			if (!isNotSingle)
			{
				yWidths = new float[1];
			}
			else 
			{
				yWidths = new float[maxOfCols];
			}

			// Here each labelsData row is one label column. Example: widths 30 and 25 with span 5
			// give yWidths {35, 25}, and setBarYLabel adds up those before rowIndex.
			for (int i=0; i<maxOfCols; ++i)
			{
				SizeF tempTextSize = this.CalculateLongestTextSize(
					AxisType.YAxis, (ArrayList)labelsData[i]);
				if (chart.SummaryValues.Count > 0)
				{
					calculateSummarySize(ref tempTextSize, AxisType.YAxis);
				}
				if (i < maxOfCols - 1)
				{
					if (isNotSingle)
					{
						tempTextSize.Width += chart.YAxisSettings.LabelSpan;
					}
				}
				if (chart.YDataSize.Height < tempTextSize.Height)
				{
					chart.YDataSize.Height = tempTextSize.Height;
				}
				if (!isNotSingle)
				{
					if (yWidths[0] < tempTextSize.Width)
					{
						this.yWidths[0] = tempTextSize.Width;
					}
				}
				else 
				{
					yWidths[i] = tempTextSize.Width;
				}
			}
		}

		protected override void calcXDataSize(ArrayList labelsData)
		{
			SizeF tempTextSize = SizeF.Empty;
			bool isNotSingle = true;
			if ((chart.BarType == BarType.Single3D) || 
				(chart.BarType == BarType.Single2D))
			{
				isNotSingle = false;
			}
			// Each labelsData row is one label line here, without transposing. The row count sets
			// the number of entries in xHeights.
			int count = labelsData.Count;
			if (isNotSingle)
			{
				xHeights = new float[count];
			}
			else 
			{
				xHeights = new float[1];
			}
			
			for (int i=0; i<count; ++i)
			{
				tempTextSize = this.CalculateLongestTextSize(
					AxisType.XAxis, (ArrayList)labelsData[i]);
				if (chart.SummaryValues.Count > 0)
				{
					calculateSummarySize(ref tempTextSize, AxisType.XAxis);
				}
				if (i < count - 1)
				{
					if (isNotSingle)
					{
						tempTextSize.Height += chart.XAxisSettings.LabelSpan;
					}
				}
				if (chart.XDataSize.Width < tempTextSize.Width)
				{
					chart.XDataSize.Width = tempTextSize.Width;
				}
				if (isNotSingle)
				{
					xHeights[i] = tempTextSize.Height;
				}
				else 
				{
					if (xHeights[0] < tempTextSize.Height)
					{
						this.xHeights[0] = tempTextSize.Height;
					}
				}
			}
		}

		protected override void calcYDataSize(ArrayList labelsData)
		{
			SizeF tempTextSize = SizeF.Empty;
			bool isNotSingle = true;
			if ((chart.BarType == BarType.Single3D) || 
				(chart.BarType == BarType.Single2D))
			{
				isNotSingle = false;
			}
			if (chart.BarSeriesLayout == BarSeriesLayout.InRow)
			{
				isNotSingle = false;
			}
			// As in calcClustXDataSize, but for the Y axis: labels are grouped by position, and
			// the longest row sets the number of columns.
			int max = 0;
			foreach (ArrayList arr in labelsData)
			{
				if (arr.Count > max)
				{
					max = arr.Count;
				}
			}
			if (isNotSingle)
			{
				yWidths = new float[max];
			}
			else 
			{
				yWidths = new float[1];
			}
			// The i-th items of all rows are measured together. The column width includes
			// LabelSpan except for the last column, and the tallest text raises YDataSize.
			for (int i=0; i<max; ++i)
			{
				ArrayList tempVals = new ArrayList(max);
				for (int k=0; k<labelsData.Count; ++k)
				{
					ArrayList row = (ArrayList)labelsData[k];					
					if (row.Count > i)
					{
						tempVals.Add(row[i]);
					}
				}
				tempTextSize = this.CalculateLongestTextSize(
					AxisType.YAxis,
					tempVals);
				if (chart.SummaryValues.Count > 0)
				{
					calculateSummarySize(ref tempTextSize, AxisType.YAxis);
				}
				if (i < max - 1)
				{
					if (isNotSingle)
					{
						tempTextSize.Width += chart.YAxisSettings.LabelSpan;
					}
				}
				if (chart.YDataSize.Height < tempTextSize.Height)
				{
					chart.YDataSize.Height = tempTextSize.Height;
				}
				if (isNotSingle)
				{
					yWidths[i] = tempTextSize.Width;
				}
				else 
				{
					if (yWidths[0] < tempTextSize.Width)
					{
						this.yWidths[0] = tempTextSize.Width;
					}
				}
			}
		}
	}
}
