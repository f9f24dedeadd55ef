/*
 * Prepares line chart data for layout. It pads X, Y and Y2 value and label series to matching
 * lengths, drops points outside each axis's numeric or date range, and sorts each series by its X
 * or Y values while keeping the other lists aligned. It also enlarges plotAreaWLabelsRect so
 * bubbles, scatter images and their labels fit. Series are ArrayLists of ArrayLists on the
 * LineChart, indexed in parallel, so value list i and label list i describe the same points, and
 * filtering and sorting store new lists in place of the old ones. When bubbles or scatters reach
 * past the left or top edge, all of them are shifted right and down by that overflow, and the
 * growth on each side goes to correctSettings.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Security.Permissions;


namespace MindFusion.Charting
{
	/// <summary>
	/// Controls the layout of Line Charts
	/// </summary>
	internal class LineSpaceCalculator : AxesChartSpaceCalculator 
	{
		/// <summary>
		/// Same chart the base class receives, kept with its LineChart type for the series and axis
		/// settings used below.
		/// </summary>
		private LineChart chart;
		
		internal LineSpaceCalculator(LineChart theChart) : base(theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Makes XData and XLabels hold the same number of series, with each pair the same length,
		/// then does the same for Y. Value gaps are filled with a count starting at 0 from the
		/// first missing slot, and label gaps with empty strings. A series with 2 values and 5
		/// labels gets 0.0, 1.0 and 2.0 appended.
		/// </summary>
		internal void CompleteAndParseHorData()
		{
			int xmax = chart.XData.Count > chart.XLabels.Count ? chart.XData.Count : chart.XLabels.Count;

			for (int i=chart.XData.Count; i<xmax; i++)
				chart.XData.Add(new ArrayList(5));

			for (int i=chart.XLabels.Count; i<xmax; i++)
				chart.XLabels.Add(new ArrayList(5));

			for (int i=0; i<xmax; i++)
			{
				ArrayList arrx = chart.XData[i] as ArrayList;
				ArrayList arrxl = chart.XLabels[i] as ArrayList;

				int arrymax = arrx.Count > arrxl.Count ? arrx.Count : arrxl.Count;

				int old = arrx.Count;

				for (int j=arrx.Count; j<arrymax; j++)
					arrx.Add((double)(j - old));

				for (int j=arrxl.Count; j<arrymax; j++)
					arrxl.Add("");

				chart.XData[i] = arrx;
				chart.XLabels[i] = arrxl;
			}

			xmax = chart.YData.Count > chart.YLabels.Count ? chart.YData.Count : chart.YLabels.Count;

			// At least one Y series is created even when no Y data or labels were given.
			if (xmax == 0) xmax = 1;

				for (int i=chart.YData.Count; i<xmax; i++)
					chart.YData.Add(new ArrayList(5));
				
				for (int i=chart.YLabels.Count; i<xmax; i++)
					chart.YLabels.Add(new ArrayList(5));

				for (int i=0; i<xmax; i++)
				{
					ArrayList vals = chart.YData[i] as ArrayList;
					ArrayList labels = chart.YLabels[i] as ArrayList;
					int ymax = vals.Count > labels.Count ? vals.Count : labels.Count;

					// An empty Y series with empty labels takes its length from X series i, so it
					// receives 0, 1, 2 ... for each X point.
					if (ymax == 0 && i < chart.XData.Count)
						ymax = (chart.XData[i] as ArrayList).Count;

					int old = vals.Count;

					for (int j=vals.Count; j<ymax; j++)
						vals.Add((double)(j - old));

					for (int j=labels.Count; j<ymax; j++)
						labels.Add("");

					chart.YData[i] = vals;
					chart.YLabels[i] = labels;
				}
		}

		/// <summary>
		/// Mirror of CompleteAndParseHorData with the axes swapped. Y series are paired with their
		/// labels first, then at least one X series is ensured, and an empty X series takes the
		/// length of Y series i.
		/// </summary>
		internal void CompleteAndParseVertData()
		{
			int xmax = chart.YData.Count > chart.YLabels.Count ? chart.YData.Count : chart.YLabels.Count;

			for (int i=chart.YData.Count; i<xmax; i++)
				chart.YData.Add(new ArrayList(5));

			for (int i=chart.YLabels.Count; i<xmax; i++)
				chart.YLabels.Add(new ArrayList(5));

			for (int i=0; i<xmax; i++)
			{
				ArrayList arrx = chart.YData[i] as ArrayList;
				ArrayList arrxl = chart.YLabels[i] as ArrayList;

				int arrymax = arrx.Count > arrxl.Count ? arrx.Count : arrxl.Count;

				int old = arrx.Count;

				for (int j=arrx.Count; j<arrymax; j++)
					arrx.Add((double)(j - old));

				for (int j=arrxl.Count; j<arrymax; j++)
					arrxl.Add("");

				chart.YData[i] = arrx;
				chart.YLabels[i] = arrxl;
			}

			xmax = chart.XData.Count > chart.XLabels.Count ? chart.XData.Count : chart.XLabels.Count;

			if (xmax == 0) xmax = 1;

			for (int i=chart.XData.Count; i<xmax; i++)
				chart.XData.Add(new ArrayList(5));

			for (int i=chart.XLabels.Count; i<xmax; i++)
				chart.XLabels.Add(new ArrayList(5));

			for (int i=0; i<xmax; i++)
			{
				ArrayList vals = chart.XData[i] as ArrayList;
				ArrayList labels = chart.XLabels[i] as ArrayList;
				int ymax = vals.Count > labels.Count ? vals.Count : labels.Count;

				if (ymax == 0 && chart.YData.Count > i)
					ymax = (chart.YData[i] as ArrayList).Count;

				int old = vals.Count;

				for (int j=vals.Count; j<ymax; j++)
					vals.Add((double)(j - old));

				for (int j=labels.Count; j<ymax; j++)
					labels.Add("");

				chart.XData[i] = vals;
				chart.XLabels[i] = labels;
			}
		}

		/// <summary>
		/// Pads Y2 series and labels the same way, but it neither forces a series to exist nor
		/// borrows a length from another axis, so with no Y2 data nothing is added.
		/// </summary>
		internal void CompleteAndParseY2Data()
		{
			int xmax = chart.Y2Data.Count > chart.Y2Labels.Count ? chart.Y2Data.Count : chart.Y2Labels.Count;

			for (int i=chart.Y2Data.Count; i<xmax; i++)
				chart.Y2Data.Add(new ArrayList(5));

			for (int i=chart.Y2Labels.Count; i<xmax; i++)
				chart.Y2Labels.Add(new ArrayList(5));

			for (int i=0; i<xmax; i++)
			{
				ArrayList arrx = chart.Y2Data[i] as ArrayList;
				ArrayList arrxl = chart.Y2Labels[i] as ArrayList;

				int arrymax = arrx.Count > arrxl.Count ? arrx.Count : arrxl.Count;

				int old = arrx.Count;

				for (int j=arrx.Count; j<arrymax; j++)
					arrx.Add((double)(j - old));

				for (int j=arrxl.Count; j<arrymax; j++)
					arrxl.Add("");

				chart.Y2Data[i] = arrx;
				chart.Y2Labels[i] = arrxl;
			}
		}

		/// <summary>
		/// Removes points outside the X axis's MinValue..MaxValue range, swapping the bounds first
		/// when both are set and reversed. A NaN bound makes every comparison on its side false, so
		/// that side removes nothing.
		/// </summary>
		internal void CheckXDataForMinMax()
		{
			if (!double.IsNaN(chart.XAxisSettings.MinValue) && !double.IsNaN(chart.XAxisSettings.MaxValue) &&
				chart.XAxisSettings.MinValue > chart.XAxisSettings.MaxValue)
			{
				double swapBuf = chart.XAxisSettings.MinValue;
				chart.XAxisSettings.MinValue = chart.XAxisSettings.MaxValue;
				chart.XAxisSettings.MaxValue = swapBuf;
			}

			for (int i=0; i<chart.XData.Count; i++)
			{
				// Works on shallow copies and stores them back, so other references to the old
				// lists still see every point.
				ArrayList vals = (chart.XData[i] as ArrayList).Clone() as ArrayList;
				ArrayList labels = (chart.XLabels[i] as ArrayList).Clone() as ArrayList;

				// Walks backward so RemoveAt does not shift entries still to be checked. The label
				// at the same index is removed too, which relies on labels being at least as long
				// as values, as the CompleteAndParse methods arrange.
				for (int j=vals.Count - 1; j>=0; j--)
				{
					double val = (double) vals[j];

					if (val > chart.XAxisSettings.MaxValue || val < chart.XAxisSettings.MinValue)
					{
						vals.RemoveAt(j);
						labels.RemoveAt(j);
					}
				}
				
				chart.XData[i] = vals;
				chart.XLabels[i] = labels;
			}
		}

		/// <summary>
		/// Same filtering for date-time X data, with bounds taken from StartDateTime and
		/// EndDateTime, where DateTime.MinValue means unset. When both are set they are put in
		/// order with Math.Min and Math.Max. When only the start is set, the upper bound becomes
		/// DateTime.MaxValue. When only the end is set, the lower bound stays at StartDateTime's
		/// ticks.
		/// </summary>
		internal void CheckXDateTimeForMinMax()
		{
			double val;		

			//get the minimal and maximal allowed values by user
			double minVal, maxVal;

			//let's set default min-max values
			minVal = chart.XAxisSettings.StartDateTime.Ticks;
			maxVal = chart.XAxisSettings.EndDateTime.Ticks;

			//now let's see what the user has set
			if (chart.XAxisSettings.StartDateTime != DateTime.MinValue &&
				chart.XAxisSettings.EndDateTime != DateTime.MinValue)

			{ //user has set both start date and end date of the displayed time line
				minVal = Math.Min(chart.XAxisSettings.StartDateTime.Ticks, chart.XAxisSettings.EndDateTime.Ticks);
				maxVal = Math.Max(chart.XAxisSettings.StartDateTime.Ticks, chart.XAxisSettings.EndDateTime.Ticks);
			}
			else if (chart.XAxisSettings.StartDateTime != DateTime.MinValue)
			{
				minVal = chart.XAxisSettings.StartDateTime.Ticks;
				maxVal = DateTime.MaxValue.Ticks;
			}
			else if (chart.XAxisSettings.EndDateTime != DateTime.MinValue)
				maxVal = chart.XAxisSettings.EndDateTime.Ticks;

			//shrink them
			minVal /= chart.XAxisSettings.decDateTimeCoeff;
			minVal -= chart.XAxisSettings.dateTimeCoeff;
			maxVal /= chart.XAxisSettings.decDateTimeCoeff;
			maxVal -= chart.XAxisSettings.dateTimeCoeff;

			// Each stored value is compared with the tick bounds after they were divided by
			// decDateTimeCoeff and reduced by dateTimeCoeff.
			for (int i=0; i<chart.XData.Count; i++)
			{
				ArrayList vals = (chart.XData[i] as ArrayList).Clone() as ArrayList;
				ArrayList labels = (chart.XLabels[i] as ArrayList).Clone() as ArrayList;

				for (int j=vals.Count - 1; j>=0; j--)
				{
					val = (double) vals[j];

					if (val > maxVal || val < minVal)
					{
						vals.RemoveAt(j);
						labels.RemoveAt(j);
					}
				}
				
				chart.XData[i] = vals;
				chart.XLabels[i] = labels;
			}
		}

		/// <summary>
		/// Same as CheckXDateTimeForMinMax, applied to YData and YLabels with YAxisSettings.
		/// </summary>
		internal void CheckYDateTimeForMinMax()
		{
			double val;		

			//get the minimal and maximal allowed values by user
			double minVal, maxVal;

			//let's set default min-max values
			minVal = chart.YAxisSettings.StartDateTime.Ticks;
			maxVal = chart.YAxisSettings.EndDateTime.Ticks;

			//now let's see what the user has set
			if (chart.YAxisSettings.StartDateTime != DateTime.MinValue &&
				chart.YAxisSettings.EndDateTime != DateTime.MinValue)
			{ //user has set both start date and end date of the displayed time line
				minVal = Math.Min(chart.YAxisSettings.StartDateTime.Ticks, chart.YAxisSettings.EndDateTime.Ticks);
				maxVal = Math.Max(chart.YAxisSettings.StartDateTime.Ticks, chart.YAxisSettings.EndDateTime.Ticks);
			}
			else if (chart.YAxisSettings.StartDateTime != DateTime.MinValue)
			{
				minVal = chart.YAxisSettings.StartDateTime.Ticks;
				maxVal = DateTime.MaxValue.Ticks;
			}
			else if (chart.YAxisSettings.EndDateTime != DateTime.MinValue)
				maxVal = chart.YAxisSettings.EndDateTime.Ticks;

			//shrink them
			minVal /= chart.YAxisSettings.decDateTimeCoeff;
			minVal -= chart.YAxisSettings.dateTimeCoeff;
			maxVal /= chart.YAxisSettings.decDateTimeCoeff;
			maxVal -= chart.YAxisSettings.dateTimeCoeff;

			for (int i=0; i<chart.YData.Count; i++)
			{
				ArrayList vals = (chart.YData[i] as ArrayList).Clone() as ArrayList;
				ArrayList labels = (chart.YLabels[i] as ArrayList).Clone() as ArrayList;

				for (int j=vals.Count - 1; j>=0; j--)
				{
					val = (double) vals[j];

					if (val > maxVal || val < minVal)
					{
						vals.RemoveAt(j);
						labels.RemoveAt(j);
					}
				}
				
				chart.YData[i] = vals;
				chart.YLabels[i] = labels;
			}
		}

		/// <summary>
		/// Same as CheckXDateTimeForMinMax, applied to Y2Data and Y2Labels with Y2AxisSettings.
		/// </summary>
		internal void CheckY2DateTimeForMinMax()
		{
			double val;		

			//get the minimal and maximal allowed values by user
			double minVal, maxVal;

			//let's set default min-max values
			minVal = chart.Y2AxisSettings.StartDateTime.Ticks;
			maxVal = chart.Y2AxisSettings.EndDateTime.Ticks;

			//now let's see what the user has set
			if (chart.Y2AxisSettings.StartDateTime != DateTime.MinValue &&
				chart.Y2AxisSettings.EndDateTime != DateTime.MinValue)
				
			{ //user has set both start date and end date of the displayed time line
				minVal = Math.Min(chart.Y2AxisSettings.StartDateTime.Ticks, chart.Y2AxisSettings.EndDateTime.Ticks);
				maxVal = Math.Max(chart.Y2AxisSettings.StartDateTime.Ticks, chart.Y2AxisSettings.EndDateTime.Ticks);
			}
			else if (chart.Y2AxisSettings.StartDateTime != DateTime.MinValue)
			{
				minVal = chart.Y2AxisSettings.StartDateTime.Ticks;
				maxVal = DateTime.MaxValue.Ticks;
			}
			else if (chart.Y2AxisSettings.EndDateTime != DateTime.MinValue)
				maxVal = chart.Y2AxisSettings.EndDateTime.Ticks;

			//shrink them
			minVal /= chart.Y2AxisSettings.decDateTimeCoeff;
			minVal -= chart.Y2AxisSettings.dateTimeCoeff;
			maxVal /= chart.Y2AxisSettings.decDateTimeCoeff;
			maxVal -= chart.Y2AxisSettings.dateTimeCoeff;

			for (int i=0; i<chart.Y2Data.Count; i++)
			{
				ArrayList vals = (chart.Y2Data[i] as ArrayList).Clone() as ArrayList;
				ArrayList labels = (chart.Y2Labels[i] as ArrayList).Clone() as ArrayList;

				for (int j=vals.Count - 1; j>=0; j--)
				{
					val = (double) vals[j];

					if (val > maxVal || val < minVal)
					{
						vals.RemoveAt(j);
						labels.RemoveAt(j);
					}
				}
				
				chart.Y2Data[i] = vals;
				chart.Y2Labels[i] = labels;
			}
		}

		/// <summary>
		/// Same as CheckXDataForMinMax, applied to YData and YLabels with the Y axis bounds.
		/// </summary>
		internal void CheckYDataForMinMax()
		{
			if (!double.IsNaN(chart.YAxisSettings.MinValue) && !double.IsNaN(chart.YAxisSettings.MaxValue) &&
				chart.YAxisSettings.MinValue > chart.YAxisSettings.MaxValue)
			{
				double swapBuf = chart.YAxisSettings.MinValue;
				chart.YAxisSettings.MinValue = chart.YAxisSettings.MaxValue;
				chart.YAxisSettings.MaxValue = swapBuf;
			}

			for (int i=0; i<chart.YData.Count; i++)
			{
				ArrayList vals = (chart.YData[i] as ArrayList).Clone() as ArrayList;
				ArrayList labels = (chart.YLabels[i] as ArrayList).Clone() as ArrayList;

				for (int j=vals.Count - 1; j>=0; j--)
				{
					double val = (double) vals[j];

					if (val > chart.YAxisSettings.MaxValue || val < chart.YAxisSettings.MinValue)
					{
						vals.RemoveAt(j);
						labels.RemoveAt(j);
					}
				}
				
				chart.YData[i] = vals;
				chart.YLabels[i] = labels;
			}
		}

		/// <summary>
		/// Same as CheckXDataForMinMax, applied to Y2Data and Y2Labels with the Y2 axis bounds.
		/// </summary>
		internal void CheckY2DataForMinMax()
		{
			if (!double.IsNaN(chart.Y2AxisSettings.MinValue) && !double.IsNaN(chart.Y2AxisSettings.MaxValue) &&
				chart.Y2AxisSettings.MinValue > chart.Y2AxisSettings.MaxValue)
			{
				double swapBuf = chart.Y2AxisSettings.MinValue;
				chart.Y2AxisSettings.MinValue = chart.Y2AxisSettings.MaxValue;
				chart.Y2AxisSettings.MaxValue = swapBuf;
			}

			for (int i=0; i<chart.Y2Data.Count; i++)
			{
				ArrayList vals = (chart.Y2Data[i] as ArrayList).Clone() as ArrayList;
				ArrayList labels = (chart.Y2Labels[i] as ArrayList).Clone() as ArrayList;

				for (int j=vals.Count - 1; j>=0; j--)
				{
					double val = (double) vals[j];

					if (val > chart.Y2AxisSettings.MaxValue || val < chart.Y2AxisSettings.MinValue)
					{
						vals.RemoveAt(j);
						labels.RemoveAt(j);
					}
				}
				
				chart.Y2Data[i] = vals;
				chart.Y2Labels[i] = labels;
			}
		}

		/// <summary>
		/// In horizontal mode each series is sorted by its X values, otherwise by its Y values, and
		/// the number of series visited comes from that key list.
		/// </summary>
		protected internal override void SortData()
		{
			if (chart.Horizontal)
			{
				for (int i=0; i<chart.XData.Count; i++)
					SortLineData(i);
			}
			else 
			{
				for (int i=0; i<chart.YData.Count; i++)
					SortLineData(i);
			}
		}

		/// <summary>
		/// Orders the points of series index by its key values (X when Horizontal, else Y), then
		/// applies the same reordering to that series' X, Y and Y2 values and labels so they stay
		/// paired.
		/// </summary>
		private void SortLineData(int index)
		{
			ArrayList vals;
			if (chart.Horizontal)
			{
				vals = new ArrayList();
				ArrayList xdata = chart.XData[index] as ArrayList;
				
				// Copies the keys so the sort below can swap them without touching chart data;
				// each element is unboxed as a double.
				foreach (double xval in xdata)
				{
					vals.Add(xval);
				}
			}
			else
			{
				vals = new ArrayList();
				ArrayList ydata = chart.YData[index] as ArrayList;
				
				foreach (double yval in ydata)
				{
					vals.Add(yval);
				}
			}

			ArrayList index_vals = new ArrayList(vals.Count);
			for (int i=0; i<vals.Count; i++)
				index_vals.Add(i);
			
			// Selection sort that swaps index_vals along with vals, so index_vals ends holding
			// each sorted key's old position. Keys 3, 1, 2 in ascending order become 1, 2, 3 with
			// index_vals 1, 2, 0. Any SortOrder other than Ascending or Descending leaves min at i
			// and keeps the original order.
			for (int i=0; i<vals.Count; i++)
			{
				int min = i;

				for (int j=i+1; j<vals.Count; j++)
				{
					double val = (double) vals[j];
					double val_min = (double) vals[min];

					if (val < val_min && chart.SortOrder == MindFusion.Charting.SortOrder.Ascending)
						min = j;
					else if (val > val_min && chart.SortOrder == MindFusion.Charting.SortOrder.Descending)
						min = j;
				}

				double swapBuf = (double)vals[min];
				vals[min] = vals[i];
				vals[i] = swapBuf;

				int index_buf = (int) index_vals[min];
				index_vals[min] = index_vals[i];
				index_vals[i] = index_buf;
			}

			//now we have the sorted values
			//let's parse them

			//x data
			if (chart.XData.Count > index)
			{
				// Rebuilds the list from index_vals. A position past the end of a shorter list is
				// skipped, and entries beyond the key list's length are never copied, so the
				// result is no longer than the key list.
				vals = chart.XData[index] as ArrayList;
				ArrayList sorted_vals = new ArrayList(vals.Count);

				for (int i=0; i<index_vals.Count; i++)
				{
					int val_index = (int) index_vals[i];
					if (val_index < vals.Count)
						sorted_vals.Add(vals[val_index]);
				}
			
				chart.XData[index] = sorted_vals;
			}

			// The same reordering is applied to Y values, then to the label and Y2 lists, each
			// only when series index exists there.
			if (chart.YData.Count > index)
			{
				vals = chart.YData[index] as ArrayList;
				ArrayList sorted_vals = new ArrayList(vals.Count);

				for (int i=0; i<index_vals.Count; i++)
				{
					int val_index = (int) index_vals[i];
					if (val_index < vals.Count)
						sorted_vals.Add(vals[val_index]);
				}
			
				chart.YData[index] = sorted_vals;
			}

            //YLabels
			if (chart.YLabels.Count > index)
			{
				vals = chart.YLabels[index] as ArrayList;
				ArrayList sorted_vals = new ArrayList(vals.Count);

				for (int i=0; i<index_vals.Count; i++)
				{
					int val_index = (int) index_vals[i];
					if (val_index < vals.Count)
						sorted_vals.Add(vals[val_index]);
				}
			
				chart.YLabels[index] = sorted_vals;
            }

            //XLabels
            if (chart.XLabels.Count > index)
            {
                vals = chart.XLabels[index] as ArrayList;
                ArrayList sorted_vals = new ArrayList(vals.Count);

                for (int i = 0; i < index_vals.Count; i++)
                {
                    int val_index = (int)index_vals[i];
                    if (val_index < vals.Count)
                        sorted_vals.Add(vals[val_index]);
                }

                chart.XLabels[index] = sorted_vals;
            }

            if (chart.Y2Data.Count > index)
            {
                vals = chart.Y2Data[index] as ArrayList;
                ArrayList sorted_vals = new ArrayList(vals.Count);

                for (int i = 0; i < index_vals.Count; i++)
                {
                    int val_index = (int)index_vals[i];
                    if (val_index < vals.Count)
                        sorted_vals.Add(vals[val_index]);
                }

                chart.Y2Data[index] = sorted_vals;
            }

            if (chart.Y2Labels.Count > index)
            {
                vals = chart.Y2Labels[index] as ArrayList;
                ArrayList sorted_vals = new ArrayList(vals.Count);

                for (int i = 0; i < index_vals.Count; i++)
                {
                    int val_index = (int)index_vals[i];
                    if (val_index < vals.Count)
                        sorted_vals.Add(vals[val_index]);
                }

                chart.Y2Labels[index] = sorted_vals;
            }
		}

		/// <summary>
		/// Measures the label, adding the border when LabelBorder is set, and centers it
		/// horizontally on the bubble. Vertically, Center centers it on the bubble, Far places its
		/// bottom edge at the bubble's top, and Near places its top edge at the bubble's bottom.
		/// </summary>
		private RectangleF getBubbleLabelRect( PointF bubbleCenter, float bubbleRadius, string bubbleLabel)
		{
			SizeF labelSize = chart.ChartMeasurer.CalculateTextSize(bubbleLabel, chart.LabelFont);
			if (chart.LabelBorder != Border.None)
				labelSize = this.AddLabelBorder(labelSize, chart.LabelBorder, chart.LabelBorderMargin);

            RectangleF bubbleLabelRect = RectangleF.Empty;
            bubbleLabelRect.Size = labelSize;
            bubbleLabelRect.X = bubbleCenter.X - labelSize.Width / 2.0f;
            
            switch (chart.LabelAlignment)
            {
                case StringAlignment.Center: bubbleLabelRect.Y = bubbleCenter.Y - labelSize.Height / 2.0f; break;
                case StringAlignment.Far: bubbleLabelRect.Y = bubbleCenter.Y - bubbleRadius - labelSize.Height; break;
                case StringAlignment.Near: bubbleLabelRect.Y = bubbleCenter.Y + bubbleRadius; break;
            }
            return bubbleLabelRect;
		}

		/// <summary>
		/// Lays out each bubble's label, grows plotAreaWLabelsRect to hold every bubble and label,
		/// and measures how far the area grew on each side. Growth on the left or top is taken back
		/// by moving all bubbles and labels right and down by that amount, and all four amounts go
		/// to correctSettings.
		/// </summary>
		internal void PerformAddBubbleCalculation()
			{
			float leftNegativeLength = 0f, rightNegativeLength = 0f, upNegativeLength = 0f, bottomNegativeLength = 0f;
			float bottomAddLength = 0f;
			float maxLeftLength = 0f, maxRightLength = 0f;
            float maxTopLength = 0.0f;
			// Snapshot of the area before any bubble is added; RectangleF is a struct, so later
			// unions leave it unchanged.
			RectangleF dataLabelRect = chart.plotAreaWLabelsRect;

            foreach (ArrayList BubbleList in chart.Bubbles)
				{
				foreach (Bubble b in BubbleList)
					{
                    b.labelLayoutRect = getBubbleLabelRect( b.Center, b.Radius, b.Label);

					// calculate the bounding rectangle of this bubble (the ellipse + its label)
                    RectangleF realRect = new RectangleF( b.Center.X - b.Radius, 
                                                          b.Center.Y - b.Radius,
                                                          2.0f * b.Radius, 
                                                          2.0f * b.Radius);
					// The bubble's bounding square joined with its label rectangle.
					realRect = RectangleF.Union(realRect, b.labelLayoutRect);
					chart.plotAreaWLabelsRect = RectangleF.Union(chart.plotAreaWLabelsRect, realRect);
					// Overflow is measured against the area before any bubble was added, so each
					// length is the total growth so far; the largest per side is kept.
					leftNegativeLength = dataLabelRect.Left - chart.plotAreaWLabelsRect.Left;
					rightNegativeLength = chart.plotAreaWLabelsRect.Right - dataLabelRect.Right;
					upNegativeLength = dataLabelRect.Top - chart.plotAreaWLabelsRect.Top;
					bottomNegativeLength = chart.plotAreaWLabelsRect.Bottom - dataLabelRect.Bottom;

					// Example: with the area's Left at 40, a bubble centered at X 45 with radius
					// 10 pushes Left to 35, so leftNegativeLength is 5.
					if (maxLeftLength < leftNegativeLength) 
					{
						maxLeftLength = leftNegativeLength;
					}
					if (maxRightLength < rightNegativeLength) 
					{
						maxRightLength = rightNegativeLength;
					}
					if (bottomAddLength<bottomNegativeLength) 
                        bottomAddLength = bottomNegativeLength;
					if (maxTopLength < upNegativeLength) 
                        maxTopLength = upNegativeLength;
				    }
			     }

			// In that example every bubble center moves 5 to the right, which brings the leftmost
			// edge back to 40.
			if (maxLeftLength>0 || maxTopLength>0)
				{
				foreach (ArrayList BubbleList in chart.Bubbles)
					{
					foreach (Bubble b in BubbleList)
						{
						b.Center.X+=maxLeftLength;
						b.Center.Y+=maxTopLength;

					    b.labelLayoutRect.Offset( maxLeftLength, maxTopLength);
						}
					}
				}

			// Values passed are left, right, top and bottom growth; only left and top were undone
			// by the shift above.
			this.correctSettings( maxLeftLength, maxRightLength, maxTopLength, bottomAddLength);
			}

		/// <summary>
		/// Applies only to scatter line types; other charts pass four zeros to correctSettings.
		/// Each scatter's image square and label rectangle are lifted for 3D stacking, then joined
		/// into plotAreaWLabelsRect, and all scatters are shifted if the area grew left or up.
		/// </summary>
		protected internal override void PerformAddCalculation()
		{
			float upNegativeLength = 0.0f, bottomNegativeLength = 0.0f;
			float rightNegativeLength = 0.0f, leftNegativeLength = 0.0f;

			if(( chart.LineType & LineTypes.Scatter) != 0)
			{
				RectangleF rectPlotAreaWLabelsRect = chart.plotAreaWLabelsRect;
				int scattersSizeImageFactor = 0; // determines how many X-Stepsizes the Scatter is moved to the right
				float ysinus=(float)Math.Sin(Math.PI/4.0); //the trigonometric Sinus
				// For stacked or 100% stacked types drawn with chart.Stacked false, the first
				// series is offset Scatters.Count - 1 steps, and the count drops by one per series
				// down to zero.
				if ( ((chart.LineType & LineTypes.Stacked) > 0) || ((chart.LineType & LineTypes.Stacked100) > 0) )
				{
					if( !chart.Stacked)
					{
						scattersSizeImageFactor = chart.Scatters.Count - 1;						
					}
				}
				foreach(ArrayList scatters in chart.Scatters)
				{
					foreach(Scatter scatter in scatters)
					{
                        //handle the 3D-effects
                        float depth3dMovementLength = (chart.Depth3D+chart.distBtwSeries)/2.0f;
						// Each step moves (Depth3D + distBtwSeries) / 2 right and that times sin
						// 45° up. Depth3D 10 and distBtwSeries 4 with factor 2 give 14 right and
						// about 9.9 up.
						depth3dMovementLength*=scattersSizeImageFactor;
						float height3dMovementLength = depth3dMovementLength*ysinus;

                        // calculate the bounding rectangle of the images
                        RectangleF scatterRect = new RectangleF( scatter.center.X - (float)scatter.Size / 2.0f,
                                                                 scatter.center.Y - (float)scatter.Size / 2.0f,
                                                                 (float)scatter.Size,
                                                                 (float)scatter.Size);
                        // The label rectangle is offset on the scatter itself, while scatterRect
                        // is a local copy used only for measuring.
                        scatter.labelLayoutRect.Offset( depth3dMovementLength, -height3dMovementLength);
						scatterRect.Offset( depth3dMovementLength, -height3dMovementLength);

                        // add the calculated bounding rectangle of the scatter to its complex bounding rectangle
					    if( !scatter.LabelLayoutRect.IsEmpty)
							chart.plotAreaWLabelsRect = RectangleF.Union(chart.plotAreaWLabelsRect, scatter.LabelLayoutRect);
					    // RectangleF.IsEmpty is true for zero or negative width or height, so such
					    // rectangles do not widen the area.
					    if( !scatterRect.IsEmpty)
							chart.plotAreaWLabelsRect = RectangleF.Union(chart.plotAreaWLabelsRect, scatterRect);
					}
					if(scattersSizeImageFactor > 0)
						scattersSizeImageFactor--;
				}

                //calculations to handle 3D movements of the scatter images
				upNegativeLength = rectPlotAreaWLabelsRect.Top - chart.plotAreaWLabelsRect.Top;
				// rightNegativeLength holds the growth past the left edge and leftNegativeLength
				// the growth past the right edge. They are passed to correctSettings in that
				// order, matching the left-then-right order of the bubble call.
				bottomNegativeLength = chart.plotAreaWLabelsRect.Bottom - rectPlotAreaWLabelsRect.Bottom;
				rightNegativeLength = rectPlotAreaWLabelsRect.Left - chart.plotAreaWLabelsRect.Left;
				leftNegativeLength = chart.plotAreaWLabelsRect.Right - rectPlotAreaWLabelsRect.Right;

				if ( upNegativeLength>0 || rightNegativeLength>0 )
					this.updateScatterCoords( rightNegativeLength, upNegativeLength);
			}
			this.correctSettings( rightNegativeLength, leftNegativeLength, upNegativeLength, bottomNegativeLength);
		}

        //Move all the scatters with the given offsets
		private void updateScatterCoords( float leftAddLength, float topAddLength)
		{
			for ( int i=0; i<chart.Scatters.Count; i++)
			{
				ArrayList scatters = chart.Scatters[i] as ArrayList;
				foreach(Scatter scatter in scatters)
				{
					scatter.center.X += leftAddLength;
					scatter.center.Y += topAddLength;
					scatter.labelLayoutRect.Offset(leftAddLength, topAddLength);
				}
			}
		}

	}
}
