/*
 * Works out where the axis labels of an X/Y/Y2 chart go and how much room they need, and snaps
 * each series point onto the matching axis position. PrepareAxisData picks a routine by axis and
 * label type (AutoScale, ChartData, CustomText, Empty). Each routine matches every point's value
 * against the axis entries, moves the point to that entry's coordinate, and rebuilds the axis list
 * from clones that carry text and a brush. The measuring methods write label extents back into the
 * chart's data-size fields, and CorrectCoordsWithOffset later shifts points and entries by the
 * chart's offset. The per-series band arrays must be filled before the custom and chart-data
 * routines run.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using Brush = MindFusion.Drawing.Brush;

namespace MindFusion.Charting
{
	/// <summary>
	/// An implementation of the abstract ChartMeasurer class adding measurements specific to
	/// the Columns and Lines charts - determining the void for axes labels and 
	/// the master data and computing rough estimations for final markers positions.
	/// </summary>
	internal abstract class AxesChartMeasurer : ChartMeasurer
	{
		// the void for x axis labels
		protected float[] xHeights;

		// the void for y axis labels
		protected float[] yWidths;

		// the void for y2 axis labels
		protected float[] y2Widths;

		// reference to the chart
		AxesChart chart;

		/// <summary>
		/// A protected constructor, which initializes chart - reference to
		/// the current instance of the Chart class.
		/// </summary>
		protected internal AxesChartMeasurer(AxesChart theChart) : base(theChart)
		{
			// Empty arrays make every Length guard in the Prepare methods skip the band offsets
			// until a measurement fills them. A null array would throw at those guards instead.
			chart = theChart;
			xHeights = new float[0];
			yWidths = new float[0];
			y2Widths = new float[0];
		}

		/// <summary>
		/// Prepares the axis data by calling the prepare data method associated
		/// with the type of the axis label.
		/// </summary>
		/// <param name="axisType">XAxis or YAxis (or Y2Axis).</param>
		internal void PrepareAxisData(AxisType axisType)
		{
			// Only the branch whose axis matches axisType and whose label type matches that axis's
			// settings runs. At most one routine runs per call, and a label type outside the four
			// handled ones leaves the chart untouched.
			if (chart.XAxisSettings.LabelType == AxisLabelType.AutoScale && axisType == AxisType.XAxis)
				PrepareXAutoScaleData();
			else if (chart.YAxisSettings.LabelType == AxisLabelType.AutoScale && axisType == AxisType.YAxis)
				PrepareYAutoScaleData();
			else if (chart.Y2AxisSettings.LabelType == AxisLabelType.AutoScale && axisType == AxisType.Y2Axis)
				PrepareY2AutoScaleData();
			else if (chart.XAxisSettings.LabelType == AxisLabelType.ChartData && axisType == AxisType.XAxis)
				PrepareXChartData();
			else if (chart.YAxisSettings.LabelType == AxisLabelType.ChartData && axisType == AxisType.YAxis)
				PrepareYChartData();
			else if (chart.Y2AxisSettings.LabelType == AxisLabelType.ChartData && axisType == AxisType.Y2Axis)
				PrepareY2ChartData();
			else if (chart.XAxisSettings.LabelType == AxisLabelType.CustomText && axisType == AxisType.XAxis)
				PrepareXCustomData();
			else if (chart.YAxisSettings.LabelType == AxisLabelType.CustomText && axisType == AxisType.YAxis)
				PrepareYCustomData();
			else if (chart.Y2AxisSettings.LabelType == AxisLabelType.CustomText && axisType == AxisType.Y2Axis)
				PrepareY2CustomData();
			else if (chart.XAxisSettings.LabelType == AxisLabelType.Empty && axisType == AxisType.XAxis)
				PrepareXEmptyData();
			else if (chart.YAxisSettings.LabelType == AxisLabelType.Empty && axisType == AxisType.YAxis)
				PrepareYEmptyData();
			else if (chart.Y2AxisSettings.LabelType == AxisLabelType.Empty && axisType == AxisType.Y2Axis)
				PrepareY2EmptyData();
		}

		/// <summary>
		/// Sets the reserved label room for one axis. For AutoScale this is the longest formatted
		/// delimiter plus label offset plus division-marker length. For Empty it is the marker
		/// length alone. ChartData and CustomText are not handled here, so the chart's size field
		/// keeps its previous value.
		/// </summary>
		internal virtual void CalculateDataSize(AxisType axisType, double[] axDelimiters)
		{
			// Boxes each delimiter as a double so CalculateLongestTextSize can unbox it with its
			// numeric branch.
			ArrayList toCalc = new ArrayList(axDelimiters.Length);

			if (axisType == AxisType.XAxis && chart.XAxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				for (int i = 0; i < axDelimiters.Length; i++)
				{
					toCalc.Add(axDelimiters[i]);
				}

				// X labels grow downward, so offset and marker go on the height. For example, a
				// 14-high label, offset 4 and marker 3 reserve 21.
				chart.XDataSize = CalculateLongestTextSize(axisType, toCalc);
				chart.XDataSize.Height += chart.XAxisSettings.LabelOffset;
				chart.XDataSize.Height += chart.xDivMarkerLength;
			}
			else if (axisType == AxisType.YAxis && chart.YAxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				for (int i = 0; i < axDelimiters.Length; i++)
				{
					toCalc.Add(axDelimiters[i]);
				}

				// Y labels sit beside the axis, so offset and marker are added to the width rather
				// than the height.
				chart.YDataSize = CalculateLongestTextSize(axisType, toCalc);
				chart.YDataSize.Width += chart.YAxisSettings.LabelOffset;
				chart.YDataSize.Width += chart.yDivMarkerLength;
			}
			else if (axisType == AxisType.Y2Axis && chart.Y2AxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				for (int i = 0; i < axDelimiters.Length; i++)
				{
					toCalc.Add(axDelimiters[i]);
				}

				chart.Y2DataSize = CalculateLongestTextSize(axisType, toCalc);
				chart.Y2DataSize.Width += chart.Y2AxisSettings.LabelOffset;
				chart.Y2DataSize.Width += chart.y2DivMarkerLength;
			}
			else if (axisType == AxisType.XAxis && chart.XAxisSettings.LabelType == AxisLabelType.Empty)
			{
				// With Empty labels no text is drawn, so only room for the division markers is
				// kept.
				chart.XDataSize = new SizeF(0,0);
				chart.XDataSize.Height += chart.xDivMarkerLength;
			}
			else if (axisType == AxisType.YAxis && chart.YAxisSettings.LabelType == AxisLabelType.Empty)
			{
				chart.YDataSize = new SizeF(0,0);
				chart.YDataSize.Width += chart.yDivMarkerLength;
			}
			else if (axisType == AxisType.Y2Axis && chart.Y2AxisSettings.LabelType == AxisLabelType.Empty)
			{
				chart.Y2DataSize = new SizeF(0,0);
				chart.Y2DataSize.Width += chart.y2DivMarkerLength;
			}
		}

		/// <summary>
		/// Measures the Y2 label area when labels are stacked per series. Each series gets its own
		/// column: its width is that series' longest label, plus LabelSpan for every column after
		/// the first. The total width is the sum of the columns, and the height is the tallest
		/// column. For example, columns 20 and 30 wide with span 5 give y2Widths {20, 35} and a
		/// width of 55 before marker and offset.
		/// </summary>
		protected void calculateY2DataSize(ArrayList labelsData)
		{
			y2Widths = new float[labelsData.Count];
			// Width is reset because it is accumulated below. Height is only ever raised, so it
			// keeps any larger earlier value.
			chart.Y2DataSize.Width = 0;

			for (int j = 0; j < labelsData.Count; j++)
			{
				// Each element of labelsData must itself be an ArrayList holding one series'
				// labels, or this cast throws.
				SizeF sz = CalculateLongestTextSize(AxisType.Y2Axis, (ArrayList)labelsData[j]);

				if (j > 0)
					sz.Width += chart.Y2AxisSettings.LabelSpan;
				// The stored band width includes the span, so the Prepare routines can add it
				// directly to move the next series' column outward.
				y2Widths[j] = sz.Width;
				chart.Y2DataSize.Width += sz.Width;
				if (chart.Y2DataSize.Height < sz.Height)
					chart.Y2DataSize.Height = sz.Height;
			}

			// Marker length and offset are added only when some label had width, so an all-empty
			// axis reserves nothing.
			if (chart.Y2DataSize.Width > 0)
			{
				chart.Y2DataSize.Width += chart.Y2AxisSettings.DivMarkerLength;
				chart.Y2DataSize.Width += chart.Y2AxisSettings.LabelOffset;
			}
		}

		/// <summary>
		/// Calculates the size of the given axis depending on the input data
		/// </summary>
		/// <param name="axisType"> XAxis or YAxis (or Y2Axis).</param>
		/// <param name="axDelimiters">collection of axis markers labels.</param>
		/// <param name="data">collection of input data.</param>
		/// <returns>the size of axisType.</returns>
		internal float CalculateAxisSize(AxisType axisType, double[] axDelimiters, ArrayList data)
		{
			// Estimates the length an axis needs from how many labels it holds. Each label takes
			// its measured extent plus 10 units of gap. Results start at 0 and stay 0 when no
			// branch matches.
			float axisSize = 0;

			if (axisType == AxisType.XAxis && chart.XAxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				// For example, 5 delimiters with XDataSize.Width 30 give 5 * 40 = 200.
				axisSize = axDelimiters.Length * (chart.XDataSize.Width + 10);
			}
			else if (axisType == AxisType.YAxis && chart.YAxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				// Along a vertical axis the labels stack, so the height of one label is the
				// repeating unit.
				axisSize = axDelimiters.Length * (chart.YDataSize.Height + 10);
			}
			else if (axisType == AxisType.Y2Axis && chart.Y2AxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				axisSize = axDelimiters.Length * (chart.Y2DataSize.Height + 10);
			}
			else if (axisType == AxisType.XAxis && chart.XAxisSettings.LabelType == AxisLabelType.Empty)
			{
				// With Empty labels the size is the magnitude of the last element of data, which
				// must be a boxed double. An empty list throws here.
				axisSize = (float)Math.Abs((double)data[data.Count - 1]);
			}
			else if (axisType == AxisType.YAxis && chart.YAxisSettings.LabelType == AxisLabelType.Empty)
			{
				axisSize = (float)Math.Abs((double)data[data.Count - 1]);
			}
			else if (axisType == AxisType.Y2Axis && chart.Y2AxisSettings.LabelType == AxisLabelType.Empty)
			{
				axisSize = (float)Math.Abs((double)data[data.Count - 1]);
			}
			else if (axisType == AxisType.XAxis)
			{
				// ChartData and CustomText scale by the number of data items rather than
				// delimiters.
				axisSize = data.Count * (chart.XDataSize.Width + 10);
			}
			else if (axisType == AxisType.YAxis)
			{
				axisSize = data.Count * (chart.YDataSize.Height + 10);
			}
			else if (axisType == AxisType.Y2Axis)
			{
				axisSize = data.Count * (chart.Y2DataSize.Height + 10);
			}

			return axisSize;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareXAutoScaleData()
		{
			// Prepares auto-scaled X labels. First it formats and positions every delimiter entry.
			// Then, for each series, it snaps every point's X to the axis entry whose Number
			// equals the point's value, and collects a clone of that entry per point. The
			// collected clones replace XAxisData.
			AxisData temp;
			ArrayList tempAxisData = new ArrayList(chart.XAxisData.Count);
			PointF[] old;
			ArrayList values = new ArrayList();

			//initialize brushes
			Brush b = chart.CreateDefaultBrush();
			// brushIndex stays -1 when the chart has no brushes. Every later selection is then
			// skipped and the default brush is used throughout.
			int brushIndex = -1;
			if (chart.ChartBrushes.Count > 0)
				brushIndex = 0;
			if (brushIndex != -1)
				b = chart.ChartBrushes[0];

			// These delimiter entries are changed in place, so each call moves their labels below
			// the axis again, by marker length plus label offset.
			for (int k = 0; k < chart.XAxis_AxisData.Count; k++)
			{
				values = new ArrayList(1);
				temp = chart.XAxis_AxisData[k] as AxisData;
				temp.AxisDataBrush = b;
				// Delimiter text is regenerated from the number with the X-axis format, so any
				// earlier text is replaced.
				temp.Text = chart.formatData(temp.Number, AxisType.XAxis);
				temp.Coordinate.Y += chart.xDivMarkerLength;
				temp.Coordinate.Y += chart.XAxisSettings.LabelOffset;
			}

			for (int i = 0; i < chart.Coordinates.Count; i++)
			{
				old = (PointF[])chart.Coordinates[i];

				// A series beyond the data list reuses the last data row. With no rows at all,
				// values keeps its previous contents.
				if (i < chart.xData.Count)
					values = chart.xData[i] as ArrayList;
				else
					if (chart.xData.Count > 0)
					values = chart.xData[chart.xData.Count - 1] as ArrayList;

				//select brush or start from beginning if
				//we've exceeded the number of brushes
				if (brushIndex >= chart.ChartBrushes.Count)
					brushIndex = 0;

				// The index is wrapped back to 0 before it is used, so brushes cycle. With three
				// brushes the sequence runs 0, 1, 2, 0, 1, …
				if (brushIndex != -1)
					b = chart.ChartBrushes[brushIndex];

				for (int j = 0; j < old.Length; j++)
				{
					if (brushIndex >= chart.ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.ChartBrushes[brushIndex];

					// Points beyond the values reuse the last value, and with no values the point
					// is matched against 0.
					double val = 0;

					//select value or start from beginning if we've 
					//exceeded the number of values
					if (j < values.Count)
						val = (double)values[j];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					// Matching uses exact double equality and stops at the first hit. A point with
					// no equal axis entry keeps its X and adds nothing to the new list.
					for (int k = 0; k < chart.XAxisData.Count; k++)
					{
						AxisData axisValue = chart.XAxisData[k] as AxisData;
						if (val == axisValue.Number)
						{
							temp = (AxisData)axisValue.Clone();
							//set brush
							temp.AxisDataBrush = b;

							// The new list holds one clone per matched point in series order, so
							// equal values produce repeated entries.
							tempAxisData.Add(temp);
							// Only X moves. The point's Y stays as computed elsewhere.
							old[j].X = temp.Coordinate.X;
							break;
						}
					}

					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}

				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				// The array was edited in place. Writing it back keeps the list slot pointing at
				// the same updated points.
				chart.Coordinates[i] = old;
			}
			// Entries not matched by any point are dropped from XAxisData.
			chart.XAxisData = tempAxisData;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareY2AutoScaleData()
		{
			// Same matching as the Y auto-scale routine, but for the secondary series in
			// Coordinates2 against Y2AxisData. Each matched Y2 point also takes its X from the
			// point at the same index in the primary series.
			AxisData temp;
			PointF[] old;
			PointF[] old2;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.Y2ChartBrushes.Count > 0)
				brushIndex = 0;
			if (brushIndex != -1)
				b = chart.Y2ChartBrushes[brushIndex];

			ArrayList values = new ArrayList(1);

			ArrayList tempAxisData = new ArrayList(chart.Y2AxisData.Count);

			// These Y2 delimiter entries are moved right of the axis in place, so repeated calls
			// shift them further.
			for (int k = 0; k < chart.Y2Axis_AxisData.Count; k++)
			{
				temp = chart.Y2Axis_AxisData[k] as AxisData;
				temp.AxisDataBrush = b;
				temp.Text = chart.formatData(temp.Number, AxisType.Y2Axis);
				temp.Coordinate.X += chart.y2DivMarkerLength;
				temp.Coordinate.X += chart.Y2AxisSettings.LabelOffset;
			}

			for (int i = 0; i < chart.Coordinates2.Count; i++)
			{
				values = new ArrayList(1);
				if (i < chart.Y2Data.Count)
					values = chart.Y2Data[i] as ArrayList;
				else
					if (chart.Y2Data.Count > 0)
					values = chart.Y2Data[chart.Y2Data.Count - 1] as ArrayList;

				old = (PointF[])chart.Coordinates2[i];

				// old2 starts empty, so when there are no primary series val2 stays 0 for every
				// point.
				old2 = new PointF[0];
				if (i < chart.Coordinates.Count)
					old2 = (PointF[])chart.Coordinates[i];
				else
					if (chart.Coordinates.Count > 0)
					old2 = (PointF[])chart.Coordinates[chart.Coordinates.Count - 1];


				if (brushIndex >= chart.Y2ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.Y2ChartBrushes[brushIndex];

				for (int j = 0; j < old.Length; j++)
				{
					double val = 0;
					if (j < values.Count)
						val = (double)values[j];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					float val2 = 0;
					// X is taken from the primary point at the same index, or the last one when
					// the primary series is shorter. The Y2 point therefore lines up with whatever
					// X the primary coordinates hold at this moment.
					if (j < old2.Length)
						val2 = old2[j].X;
					else
						if (old2.Length > 0)
						val2 = old2[old2.Length - 1].X;

					if (brushIndex >= chart.Y2ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.Y2ChartBrushes[brushIndex];

					for (int k = 0; k < chart.Y2AxisData.Count; k++)
					{
						AxisData axisValue = chart.Y2AxisData[k] as AxisData;

						if (val == axisValue.Number)
						{
							temp = (AxisData)axisValue.Clone();
							//set brush
							temp.AxisDataBrush = b;

							tempAxisData.Add(temp);
							old[j].Y = temp.Coordinate.Y;
							// X is overwritten only on a match. Unmatched Y2 points keep their own
							// X.
							old[j].X = val2;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				chart.Coordinates2[i] = old;
			}
			chart.Y2AxisData = tempAxisData;

		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareYAutoScaleData()
		{
			// Prepares auto-scaled Y labels the same way as the X routine, but snaps each point's
			// Y instead of X. The delimiter labels are moved left of the axis.
			AxisData temp;
			PointF[] old;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.ChartBrushes.Count > 0)
				brushIndex = 0;
			if (brushIndex != -1)
				b = chart.ChartBrushes[brushIndex];

			ArrayList values = new ArrayList(1);
			ArrayList tempAxisData = new ArrayList(chart.YAxisData.Count);

			for (int k = 0; k < chart.YAxis_AxisData.Count; k++)
			{
				temp = chart.YAxis_AxisData[k] as AxisData;
				temp.AxisDataBrush = b;
				temp.Text = chart.formatData(temp.Number, AxisType.YAxis);
				// Subtraction puts the labels on the left of the Y axis. Like the other axes, this
				// moves the shared entries again on every call.
				temp.Coordinate.X -= chart.yDivMarkerLength;
				temp.Coordinate.X -= chart.YAxisSettings.LabelOffset;
			}

			for (int i = 0; i < chart.Coordinates.Count; i++)
			{
				old = (PointF[])chart.Coordinates[i];

				// The fresh list is replaced whenever yData has a row. It only survives, empty,
				// when yData itself is empty, and then every point matches against 0.
				values = new ArrayList(1);
				if (i < chart.yData.Count)
					values = chart.yData[i] as ArrayList;
				else
					if (chart.yData.Count > 0)
					values = chart.yData[chart.yData.Count - 1] as ArrayList;

				if (brushIndex >= chart.ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.ChartBrushes[brushIndex];

				for (int j = 0; j < old.Length; j++)
				{
					double val = 0;
					if (j < values.Count)
						val = (double)values[j];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					if (brushIndex >= chart.ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.ChartBrushes[brushIndex];

					for (int k = 0; k < chart.YAxisData.Count; k++)
					{
						AxisData axisValue = chart.YAxisData[k] as AxisData;

						if (val == axisValue.Number)
						{
							temp = (AxisData)axisValue.Clone();
							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							// Only Y is snapped, so X from earlier X-axis preparation is
							// preserved.
							old[j].Y = temp.Coordinate.Y;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				chart.Coordinates[i] = old;
			}
			chart.YAxisData = tempAxisData;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareXCustomData()
		{
			// coor is the distance from the axis to the current series' label band. It starts at
			// label offset plus marker length and grows by xHeights after each series. For
			// example, offset 4, marker 3 and xHeights {12, 15} put series 0 at 7, series 1 at 19,
			// and a third series reusing index 1 at 34.
			float coor = 0;
			coor += chart.XAxisSettings.LabelOffset;
			coor += chart.xDivMarkerLength;

			ArrayList tempAxisData = new ArrayList(chart.XAxisData.Count);
			AxisData temp;
			double val;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.ChartBrushes.Count > 0)
				brushIndex = 0;

			ArrayList labels;
			ArrayList values;
			PointF[] old;

			int index = 0;
			for (int j = 0; j < chart.Coordinates.Count; j++)
			{
				old = (PointF[])chart.Coordinates[j];
				labels = new ArrayList(1);
				// Labels come from the XLabels row with the same index. A series without a row
				// gets an empty list, so all its labels become empty text.
				if (j < chart.XLabels.Count)
					labels = chart.XLabels[j] as ArrayList;
				else
					labels = new ArrayList(old.Length);

				values = new ArrayList(1);
				// index follows the series, falls back to the last data row, and keeps its
				// previous value when xData is empty. Later that value selects the band width to
				// add.
				if (j < chart.xData.Count)
					index = j;
				else
					if (chart.xData.Count > 0)
					index = chart.xData.Count - 1;

				if (index < chart.xData.Count)
					values = chart.xData[index] as ArrayList;

				if (brushIndex >= chart.ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.ChartBrushes[brushIndex];

				for (int i = 0; i < old.Length; i++)
				{
					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					if (brushIndex >= chart.ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.ChartBrushes[brushIndex];

					for (int k = 0; k < chart.XAxisData.Count; k++)
					{
						AxisData axisValue = chart.XAxisData[k] as AxisData;
						// The match is still made on the numeric value. Only the displayed text
						// comes from the custom label at the same position.
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();
							//put the label text
							if (labels.Count > i)
								temp.Text = labels[i].ToString();
							else
								temp.Text = "";

							// The label is pushed into this series' band below the axis.
							temp.Coordinate.Y += coor;
							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old[i].X = temp.Coordinate.X;
							break;
						}
					}

					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				// Bands are indexed by the data row used, so series that reuse the last row also
				// reuse its band height.
				if (index < xHeights.Length)
					coor += xHeights[index];

				chart.Coordinates[j] = old;
			}

			chart.XAxisData = tempAxisData;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareYCustomData()
		{
			// Mirrors the X custom routine for the Y axis. Bands grow leftward from the axis by
			// yWidths, and the matched points get their Y snapped.
			float coor = 0;
			coor += chart.yDivMarkerLength;
			coor += chart.YAxisSettings.LabelOffset;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.ChartBrushes.Count > 0)
				brushIndex = 0;

			AxisData temp;
			ArrayList tempAxisData = new ArrayList(chart.YAxisData.Count);
			double val;
			ArrayList labels;
			ArrayList values;
			PointF[] old;
			int index = 0;
			for (int j = 0; j < chart.Coordinates.Count; j++)
			{
				old = (PointF[])chart.Coordinates[j];

				labels = new ArrayList(1);
				// A series without a YLabels row gets empty text for every matched point.
				if (j < chart.YLabels.Count)
					labels = chart.YLabels[j] as ArrayList;
				else
					labels = new ArrayList(old.Length);

				values = new ArrayList(1);
				if (j < chart.yData.Count)
					index = j;
				else
					if (chart.yData.Count > 0)
					index = chart.yData.Count - 1;
				if (index < chart.yData.Count)
					values = chart.yData[index] as ArrayList;

				if (brushIndex >= chart.ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.ChartBrushes[brushIndex];

				for (int i = 0; i < old.Length; i++)
				{
					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					if (brushIndex >= chart.ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.ChartBrushes[brushIndex];

					for (int k = 0; k < chart.YAxisData.Count; k++)
					{
						AxisData axisValue = chart.YAxisData[k] as AxisData;
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();
							//put the label text
							if (labels.Count > i)
								temp.Text = labels[i].ToString();
							else
								temp.Text = "";

							// Subtracting places each series' labels one band further to the left
							// than the previous series.
							temp.Coordinate.X -= coor;

							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old[i].Y = temp.Coordinate.Y;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				// The band width added is that of the data row used, so a repeated last row
				// repeats its width.
				if (index < yWidths.Length)
					coor += yWidths[index];

				chart.Coordinates[j] = old;
			}

			chart.YAxisData = tempAxisData;
		}

		/// <summary>
		/// Custom-text labels for the Y2 axis. Bands grow rightward by y2Widths, and each matched
		/// Y2 point gets its Y from the axis entry and its X from the primary series at the same
		/// index.
		/// </summary>
		private void PrepareY2CustomData()
		{
			float coor = 0;
			coor += chart.Y2AxisSettings.LabelOffset;
			coor += chart.y2DivMarkerLength;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.Y2ChartBrushes.Count > 0)
				brushIndex = 0;

			AxisData temp;
			ArrayList tempAxisData = new ArrayList(chart.Y2AxisData.Count);
			double val;
			ArrayList labels;
			ArrayList values;
			PointF[] old;
			PointF[] old2;
			int index = 0;
			for (int j = 0; j < chart.Coordinates2.Count; j++)
			{
				old2 = (PointF[])chart.Coordinates2[j];

				old = new PointF[0];

				labels = new ArrayList(1);
				if (j < chart.Y2Labels.Count)
					labels = chart.Y2Labels[j] as ArrayList;
				else
					labels = new ArrayList(old2.Length);

				values = new ArrayList(1);
				if (j < chart.Y2Data.Count)
				{
					index = j;
				}
				else
					if (chart.Y2Data.Count > 0)
					index = chart.Y2Data.Count - 1;

				if (index < chart.Y2Data.Count)
					values = chart.Y2Data[index] as ArrayList;

				// The primary series with the same index supplies X positions. Past the end it
				// reuses the last one, and with none it stays empty, so X becomes 0.
				if (j < chart.Coordinates.Count)
					old = (PointF[])chart.Coordinates[j];
				else
					if (chart.Coordinates.Count > 0)
					old = (PointF[])chart.Coordinates[chart.Coordinates.Count - 1];

				if (brushIndex >= chart.Y2ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.Y2ChartBrushes[brushIndex];

				// The loop runs over the point count. Points past the last label get empty text.
				for (int i = 0; i < old2.Length; i++)
				{
					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					float val2 = 0;
					if (i < old.Length)
						val2 = old[i].X;
					else
						if (old.Length > 0)
						val2 = old[old.Length - 1].X;

					if (brushIndex >= chart.Y2ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.Y2ChartBrushes[brushIndex];

					for (int k = 0; k < chart.Y2AxisData.Count; k++)
					{
						AxisData axisValue = chart.Y2AxisData[k] as AxisData;
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();
							//put the label text
							if (i < labels.Count)
								temp.Text = labels[i].ToString();
							else
								temp.Text = "";

							// Added rather than subtracted, because Y2 labels sit on the right of
							// their axis.
							temp.Coordinate.X += coor;

							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old2[i].Y = temp.Coordinate.Y;
							old2[i].X = val2;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				// y2Widths already include the label span between columns (see
				// calculateY2DataSize), so the next band starts past it.
				if (index < y2Widths.Length)
					coor += y2Widths[index];

				chart.Coordinates2[j] = old2;
			}

			chart.Y2AxisData = tempAxisData;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareXEmptyData()
		{
			// With Empty labels the points are still snapped to their axis entries. Each clone
			// gets empty text, so positions and brushes exist while nothing is written, and no
			// band offsets are applied.
			AxisData temp;
			ArrayList tempAxisData = new ArrayList(chart.XAxisData.Count);
			double val;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.ChartBrushes.Count > 0)
				brushIndex = 0;

			for (int j = 0; j < chart.Coordinates.Count; j++)
			{
				ArrayList values = new ArrayList(1);
				if (j < chart.xData.Count)
					values = chart.xData[j] as ArrayList;
				else
					if (chart.xData.Count > 0)
					values = chart.xData[chart.xData.Count - 1] as ArrayList;

				PointF[] old = (PointF[])chart.Coordinates[j];

				if (brushIndex >= chart.ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.ChartBrushes[brushIndex];

				for (int i = 0; i < old.Length; i++)
				{
					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					if (brushIndex >= chart.ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.ChartBrushes[brushIndex];

					for (int k = 0; k < chart.XAxisData.Count; k++)
					{
						AxisData axisValue = chart.XAxisData[k] as AxisData;
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();
							// Text is cleared on the clone only. The source entry in XAxisData
							// keeps its text.
							temp.Text = "";

							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old[i].X = temp.Coordinate.X;
							break;
						}
					}

					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				chart.Coordinates[j] = old;
			}
			chart.XAxisData = tempAxisData;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareYEmptyData()
		{
			// Y counterpart of the empty-label routine: snaps each point's Y to its matching entry
			// and leaves all label text empty.
			AxisData temp;
			ArrayList tempAxisData = new ArrayList(chart.YAxisData.Count);
			double val;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.ChartBrushes.Count > 0)
				brushIndex = 0;

			for (int j = 0; j < chart.Coordinates.Count; j++)
			{
				ArrayList values = new ArrayList(1);
				if (chart.yData.Count > j)
					values = chart.yData[j] as ArrayList;
				else
					if (chart.yData.Count > 0)
					values = chart.yData[chart.yData.Count - 1] as ArrayList;

				PointF[] old = (PointF[])chart.Coordinates[j];

				if (brushIndex >= chart.ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.ChartBrushes[brushIndex];

				// The loop runs over the points in the series. Points past the last value reuse
				// the last value.
				for (int i = 0; i < old.Length; i++)
				{
					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					if (brushIndex >= chart.ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.ChartBrushes[brushIndex];

					for (int k = 0; k < chart.YAxisData.Count; k++)
					{
						AxisData axisValue = chart.YAxisData[k] as AxisData;
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();
							temp.Text = "";

							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old[i].Y = temp.Coordinate.Y;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				chart.Coordinates[j] = old;
			}
			chart.YAxisData = tempAxisData;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareY2EmptyData()
		{
			// Y2 counterpart of the empty-label routine. Each matched Y2 point takes its Y from
			// the entry and its X from the primary series at the same index.
			AxisData temp;
			ArrayList tempAxisData = new ArrayList(chart.Y2AxisData.Count);
			double val;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.Y2ChartBrushes.Count > 0)
				brushIndex = 0;

			for (int j = 0; j < chart.Coordinates2.Count; j++)
			{
				ArrayList values = new ArrayList(1);
				if (chart.Y2Data.Count > j)
					values = chart.Y2Data[j] as ArrayList;
				else
					if (chart.Y2Data.Count > 0)
					values = chart.Y2Data[chart.Y2Data.Count - 1] as ArrayList;

				PointF[] old2 = (PointF[])chart.Coordinates2[j];

				// An empty fallback means that, with no primary series, matched Y2 points get X =
				// 0.
				PointF[] old = new PointF[0];
				if (j < chart.Coordinates.Count)
					old = (PointF[])chart.Coordinates[j];
				else
					if (chart.Coordinates.Count > 0)
					old = (PointF[])chart.Coordinates[chart.Coordinates.Count - 1];

				if (brushIndex >= chart.Y2ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.Y2ChartBrushes[brushIndex];

				// As in PrepareYEmptyData, the loop runs over the Y2 points. Points past the last
				// value reuse the last value.
				for (int i = 0; i < old2.Length; i++)
				{
					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					float val2 = 0;
					if (i < old.Length)
						val2 = old[i].X;
					else
						if (old.Length > 0)
						val2 = old[old.Length - 1].X;

					if (brushIndex >= chart.Y2ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.Y2ChartBrushes[brushIndex];

					for (int k = 0; k < chart.Y2AxisData.Count; k++)
					{
						AxisData axisValue = chart.Y2AxisData[k] as AxisData;
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();
							temp.Text = "";

							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old2[i].Y = temp.Coordinate.Y;
							old2[i].X = val2;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				chart.Coordinates2[j] = old2;
			}
			chart.Y2AxisData = tempAxisData;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareXChartData()
		{
			// ChartData labels show the data values themselves, formatted for the X axis, in
			// per-series bands like the custom routine.
			ArrayList values = new ArrayList(1);
			PointF[] old = new PointF[1];
			AxisData temp;
			ArrayList tempAxisData = new ArrayList(chart.XAxisData.Count);
			double val;
			int indexVal = 0;
			float coor = 0;

			coor += chart.XAxisSettings.LabelOffset;
			coor += chart.xDivMarkerLength;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.ChartBrushes.Count > 0)
				brushIndex = 0;

			// endCoords marks a series that has no data row of its own and reuses the last one.
			// Its labels are left blank so the same values are not printed twice.
			bool endCoords = false;
			for (int j = 0; j < chart.Coordinates.Count; j++)
			{
				values = new ArrayList(1);
				endCoords = false;
				if (j < chart.xData.Count)
					indexVal = j;
				else
					if (chart.xData.Count > 0)
				{
					indexVal = chart.xData.Count - 1;
					endCoords = true;
				}
				if (indexVal < chart.xData.Count)
					values = chart.xData[indexVal] as ArrayList;

				old = (PointF[])chart.Coordinates[j];

				if (brushIndex >= chart.ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.ChartBrushes[brushIndex];

				for (int i = 0; i < old.Length; i++)
				{
					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					if (brushIndex >= chart.ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.ChartBrushes[brushIndex];

					for (int k = 0; k < chart.XAxisData.Count; k++)
					{
						AxisData axisValue = chart.XAxisData[k] as AxisData;
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();

							// Text comes from the point value with the X-axis format rather than
							// from the entry's stored text.
							if (!endCoords)
								temp.Text = chart.formatData(val, AxisType.XAxis);
							else
								temp.Text = "";
							// Moves the label into this series' band, whose distance coor
							// accumulates from xHeights.
							temp.Coordinate.Y += coor;

							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old[i].X = temp.Coordinate.X;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				chart.Coordinates[j] = old;

				// The band advances after every series, including repeated ones, so a blank
				// repeated series still takes up its row's height.
				if (indexVal < xHeights.Length)
					coor += xHeights[indexVal];
			}

			chart.XAxisData = tempAxisData;
		}

		/// <summary>
		/// Prepares axis data depending on labels type.
		/// </summary>
		private void PrepareYChartData()
		{
			// Y counterpart of the ChartData routine: formatted values, bands growing to the left
			// by yWidths, and points snapped in Y.
			ArrayList tempAxisData = new ArrayList(chart.YAxisData.Count);
			AxisData temp;
			double val;
			PointF[] old;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.ChartBrushes.Count > 0)
				brushIndex = 0;

			ArrayList values;
			bool endCoords = false;
			int indexVal = 0;
			float coor = 0;

			coor += chart.yDivMarkerLength;
			coor += chart.YAxisSettings.LabelOffset;

			//Measure 'y' Labels
			for (int j = 0; j < chart.Coordinates.Count; j++)
			{
				values = new ArrayList(1);
				endCoords = false;
				// When yData is empty, indexVal stays 0, endCoords stays false and values stays
				// empty, so every point matches against 0.
				if (j < chart.yData.Count)
					indexVal = j;
				else
					if (chart.yData.Count > 0)
				{
					indexVal = chart.yData.Count - 1;
					endCoords = true;
				}

				if (indexVal < chart.yData.Count)
					values = chart.yData[indexVal] as ArrayList;

				old = (PointF[])chart.Coordinates[j];

				if (brushIndex >= chart.ChartBrushes.Count)
					brushIndex = 0;

				if (brushIndex != -1)
					b = chart.ChartBrushes[brushIndex];


				for (int i = 0; i < old.Length; i++)
				{
					// The brush is chosen before the value here. Only the order differs from the X
					// routine; the cycling is the same.
					if (brushIndex >= chart.ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.ChartBrushes[brushIndex];

					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					for (int k = 0; k < chart.YAxisData.Count; k++)
					{
						AxisData axisValue = chart.YAxisData[k] as AxisData;
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();

							if (!endCoords)
								temp.Text = chart.formatData(val, AxisType.YAxis);
							else
								temp.Text = "";

							// Moves left by the accumulated band distance for this series.
							temp.Coordinate.X -= coor;

							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old[i].Y = temp.Coordinate.Y;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				// The band width used is the one for the data row, matching the row the values
				// came from.
				if (indexVal < yWidths.Length)
					coor += yWidths[indexVal];

				chart.Coordinates[j] = old;
			}
			chart.YAxisData = tempAxisData;
		}

		/// <summary>
		/// Y2 counterpart of the ChartData routine. It formats values with the Y2 format, places
		/// bands rightward by y2Widths, and copies X for each point from the primary series.
		/// </summary>
		private void PrepareY2ChartData()
		{
			float coor = 0;
			coor += chart.Y2AxisSettings.LabelOffset;
			coor += chart.y2DivMarkerLength;

			ArrayList tempAxisData = new ArrayList(chart.Y2AxisData.Count);
			AxisData temp;
			double val;
			PointF[] old2;
			PointF[] old;

			Brush b = chart.CreateDefaultBrush();
			int brushIndex = -1;
			if (chart.Y2ChartBrushes.Count > 0)
				brushIndex = 0;

			ArrayList values;
			bool endCoords = false;
			int indexVal = 0;
			for (int j = 0; j < chart.Coordinates2.Count; j++)
			{
				old2 = (PointF[])chart.Coordinates2[j];
				endCoords = false;
				values = new ArrayList(1);
				if (j < chart.Y2Data.Count)
				{
					indexVal = j;
				}
				else
					if (chart.Y2Data.Count > 0)
				{
					indexVal = chart.Y2Data.Count - 1;
					endCoords = true;
				}

				if (chart.Y2Data.Count>indexVal)
					values = chart.Y2Data[indexVal] as ArrayList;

				old = new PointF[0];
				if (j < chart.Coordinates.Count)
					old = (PointF[])chart.Coordinates[j];
				else
					if (chart.Coordinates.Count > 0)
					old = (PointF[])chart.Coordinates[chart.Coordinates.Count - 1];

				// The brush is chosen only inside this loop. Every point still runs the wrap check
				// first, so cycling matches the other routines.
				for (int i = 0; i < old2.Length; i++)
				{
					if (brushIndex >= chart.Y2ChartBrushes.Count)
						brushIndex = 0;

					if (brushIndex != -1)
						b = chart.Y2ChartBrushes[brushIndex];

					val = 0;
					if (i < values.Count)
						val = (double)values[i];
					else
						if (values.Count > 0)
						val = (double)values[values.Count - 1];

					float val2 = 0;
					if (i < old.Length)
						val2 = old[i].X;
					else
						if (old.Length > 0)
						val2 = old[old.Length - 1].X;


					for (int k = 0; k < chart.Y2AxisData.Count; k++)
					{
						AxisData axisValue = chart.Y2AxisData[k] as AxisData;
						if (axisValue.Number == val)
						{
							temp = (AxisData)axisValue.Clone();

							if (!endCoords)
								temp.Text = chart.formatData(val, AxisType.Y2Axis);
							else
								temp.Text = "";

							// Y2 labels are pushed right of the axis by the current band distance.
							temp.Coordinate.X += coor;

							temp.AxisDataBrush = b;
							tempAxisData.Add(temp);
							old2[i].Y = temp.Coordinate.Y;
							old2[i].X = val2;
							break;
						}
					}
					//a "hack" for the column chart
					if (chart.MultiColored && chart.ChartType == ChartTypes.Bar && brushIndex != -1)
						brushIndex++;
				}
				//a "hack" for the line chart
				if (chart.MultiColored && chart.ChartType == ChartTypes.Line && brushIndex != -1)
					brushIndex++;

				// Skipped until y2Widths has been filled by calculateY2DataSize, so all series
				// then share the first band position.
				if (y2Widths.Length > indexVal)
					coor += y2Widths[indexVal];

				chart.Coordinates2[j] = old2;
			}
			chart.Y2AxisData = tempAxisData;
		}


		/// <summary>
		/// Calculates the size of the summaries.
		/// </summary>
		/// <param name="summaries">collection of summaries.</param>
		/// <param name="XAxis">operation on 'x' axis.</param>
		/// <returns>the size of the summaries.</returns>
		protected SizeF CalculateSummarySize(ArrayList summaries,
			bool XAxis)
		{
			//retrive axis settings
			AxisLabelType axisLabelType;
			// Only the X and primary Y settings are consulted; a false flag never means the Y2
			// axis.
			if (XAxis)
				axisLabelType = chart.XAxisSettings.LabelType;
			else
				axisLabelType = chart.YAxisSettings.LabelType;

			SizeF sz = new SizeF(0, 0);
			ArrayList toCalc = new ArrayList(1);
			ArrayList values = new ArrayList(1);
			// Numeric label types collect Number and CustomText collects Text. Any other label
			// type leaves values empty, and the measurement then returns a zero size.
			if (axisLabelType == AxisLabelType.AutoScale ||
				axisLabelType == AxisLabelType.ChartData)
			{
				foreach (AxisData el in summaries)
				{
					values.Add(el.Number);
				}
			}
			else
				if (axisLabelType == AxisLabelType.CustomText)
			{
				foreach (AxisData el in summaries)
				{
					values.Add(el.Text);
				}
			}

			// The span is added only when something was measured, so an empty summary reserves no
			// room.
			if (XAxis)
			{
				sz = CalculateLongestTextSize(AxisType.XAxis, values);
				if (sz.Height > 0)
					sz.Height += chart.XAxisSettings.LabelSpan;
			}
			else
			{
				sz = CalculateLongestTextSize(AxisType.YAxis, values);
				if (sz.Width > 0)
					sz.Width += chart.YAxisSettings.LabelSpan;
			}

			return sz;
		}

		#region computing functions
		/// <summary>
		/// Corrects the length of the axis so
		/// that the smallest and largest values are at its ends.
		/// </summary>
		/// <param name="XAxis">is X axis to be calculated.</param>
		/// <param name="minVal">the smallest value.</param>
		/// <param name="maxVal">the largerst value.</param>
		public virtual void CorrectAxisLengthForMinMax(bool XAxis, double minVal, double maxVal)
		{
		}

		/// <summary>
		/// Measures an axis title together with its division label. For vertical title orientations
		/// and InColumn the widths add up and the height is the larger of the two. Otherwise the
		/// two are stacked, so the heights add and the width is the larger. The division text is
		/// always measured with the chart's general label font, not the title font.
		/// </summary>
		private SizeF calcAxesLabelsSize(LabelOrientation labelOrientation,
			string labelText, string divText, Font labelFont, float rotAngle)
		{
			SizeF sz = SizeF.Empty;

			switch (labelOrientation)
			{
				case LabelOrientation.BottomToTop:
				case LabelOrientation.TopToBottom:
				{
					// Vertical title orientations measure through the chart's measurer with a true
					// third flag and no rotation.
					RectangleF result = chart.ChartMeasurer.MeasureString(labelText,
						labelFont, 0, true, false);
					RectangleF divResult = chart.ChartMeasurer.MeasureString(divText,
						chart.LabelFont, 0, true, false);
					sz.Width += result.Width;
					sz.Width += divResult.Width;
					if (divResult.Height > result.Height)
						sz.Height = divResult.Height;
					else
						sz.Height = result.Height;
					break;
				}

				case LabelOrientation.InColumn:
				{
					// InColumn measures through this measurer itself with flags different from the
					// vertical case.
					RectangleF result = MeasureString(labelText, labelFont, 0,
						false, true);
					RectangleF divResult = MeasureString(divText, chart.LabelFont, 0,
						false, true);
					sz.Width += result.Width;
					sz.Width += divResult.Width;
					if (divResult.Height > result.Height)
						sz.Height = divResult.Height;
					else
						sz.Height = result.Height;
					break;
				}

				default:
				{
					// Only this branch passes the rotation angle to the measurement.
					RectangleF result = chart.ChartMeasurer.MeasureString(labelText,
						labelFont, rotAngle, false, false);
					RectangleF divResult = chart.ChartMeasurer.MeasureString(divText,
						chart.LabelFont, rotAngle, false, false);
					sz.Height += result.Height;
					sz.Height += divResult.Height;
					if (divResult.Width > result.Width)
						sz.Width = divResult.Width;
					else
						sz.Width = result.Width;
					break;
				}
			}

			return sz;
		}

		/// <summary>
		/// Performs actual calculations - determines the vertical and horizontal sizes of the title and division labels of the axes.
		/// </summary>
		/// <param name="axisType">XAxis or YAxis.</param>
		/// <returns>the vertical and horizontal sizes of the titles and division labels of the axes.</returns>
		internal SizeF CalcAxisLabelsSize(AxisType axisType)
		{
			// The result is zero for an axis with neither title nor division text, and then no
			// title offset is added.
			SizeF theSize = SizeF.Empty;

			if (axisType == AxisType.XAxis)
			{
				// Rotation is always 0 here, so titles are measured unrotated whatever the axis
				// rotation setting is.
				theSize = calcAxesLabelsSize(chart.XAxisSettings.TitleLabelOrientation, chart.XAxisSettings.TitleLabel,
					chart.XAxisSettings.DivisionLabel, chart.XAxisSettings.TitleLabelFont, 0);
				if (theSize.Height > 0)
					theSize.Height += chart.XAxisSettings.TitleLabelOffset;
			}
			else if (axisType == AxisType.YAxis)
			{
				theSize = calcAxesLabelsSize(chart.YAxisSettings.TitleLabelOrientation, chart.YAxisSettings.TitleLabel, chart.YAxisSettings.DivisionLabel,
					chart.YAxisSettings.TitleLabelFont, 0);
				if (theSize.Width > 0)
					theSize.Width += chart.YAxisSettings.TitleLabelOffset;
			}
			else
			{
				theSize = calcAxesLabelsSize(chart.Y2AxisSettings.TitleLabelOrientation, chart.Y2AxisSettings.TitleLabel,
					chart.Y2AxisSettings.DivisionLabel, chart.Y2AxisSettings.TitleLabelFont, 0);
				if (theSize.Width > 0)
					theSize.Width += chart.Y2AxisSettings.TitleLabelOffset;
			}

			return theSize;
		}

		/// <summary>
		/// Performs actual calculations - determines the length of the sequence of labels given as an ArrayList.
		/// </summary>
		/// <param name="axisType">XAxis or YAxis.</param>
		/// <param name="data">sequence of labels.</param>
		/// <returns>the length of the sequence of labels.</returns>
		internal SizeF CalculateLongestTextSize(AxisType axisType, ArrayList data)
		{
			// Only X labels honour a rotation angle; Y and Y2 labels are measured flat.
			float rotAngle = 0;
			if (axisType == AxisType.XAxis)
				rotAngle = chart.XAxisSettings.RotationAngle;

			// The longest label is chosen by character count, not by measured width. Only that one
			// string is measured.
			string longestLabel = string.Empty;
			SizeF theSize = new SizeF(0, 0);

			if ((axisType == AxisType.XAxis && chart.XAxisSettings.LabelType == AxisLabelType.ChartData) ||
				(axisType == AxisType.XAxis && chart.XAxisSettings.LabelType == AxisLabelType.AutoScale))
			{
				for (int i = 0; i < data.Count; i++)
				{
					// For numeric label types every element of data must be a boxed double, or the
					// cast throws.
					double val = (double)data[i];
					string curLongest = chart.formatData(val, AxisType.XAxis);
					if (curLongest.Length > longestLabel.Length)
						longestLabel = curLongest;
				}
				theSize = CalculateTextSize(longestLabel, chart.XAxisSettings.LabelFont);
				// Approximates a rotated label's box by moving width into height in proportion to
				// the angle, keeping width + height constant. For example, a 60 × 12 label at 45°
				// becomes 30 wide and 42 high. At 90° the width would be 0, so it is clamped to
				// the height 12, giving 12 × 60. At 0° the size is unchanged.
				float newWidth = (float)(theSize.Width * (90 - rotAngle) / 90);
				if (newWidth < theSize.Height)
					newWidth = theSize.Height;
				float newHeight = theSize.Width + theSize.Height - newWidth;
				theSize.Width = newWidth;
				theSize.Height = newHeight;
			}
			else if ((axisType == AxisType.YAxis && chart.YAxisSettings.LabelType == AxisLabelType.ChartData) ||
				(axisType == AxisType.YAxis && chart.YAxisSettings.LabelType == AxisLabelType.AutoScale))
			{
				for (int i = 0; i < data.Count; i++)
				{
					double val = (double)data[i];
					string curLongest = chart.formatData(val, AxisType.YAxis);
					if (curLongest.Length > longestLabel.Length)
						longestLabel = curLongest;
				}
				theSize = CalculateTextSize(longestLabel, chart.YAxisSettings.LabelFont);
			}
			else if ((axisType == AxisType.Y2Axis && chart.Y2AxisSettings.LabelType == AxisLabelType.ChartData) ||
				(axisType == AxisType.Y2Axis && chart.Y2AxisSettings.LabelType == AxisLabelType.AutoScale))
			{
				for (int i = 0; i < data.Count; i++)
				{
					double val = (double)data[i];
					string curLongest = chart.formatData(val, AxisType.Y2Axis);
					if (curLongest.Length > longestLabel.Length)
						longestLabel = curLongest;
				}
				theSize = CalculateTextSize(longestLabel, chart.Y2AxisSettings.LabelFont);
			}
			else if (axisType == AxisType.XAxis && chart.XAxisSettings.LabelType == AxisLabelType.CustomText)
			{
				// For CustomText the elements must be strings. A non-string element throws in this
				// foreach.
				foreach (string str in data)
					if (str.Length > longestLabel.Length)
						longestLabel = str;
				theSize = CalculateTextSize(longestLabel, chart.XAxisSettings.LabelFont);
				float newWidth = (float)(theSize.Width * (90 - rotAngle) / 90);
				if (newWidth < theSize.Height)
					newWidth = theSize.Height;
				float newHeight = theSize.Width + theSize.Height - newWidth;
				theSize.Width = newWidth;
				theSize.Height = newHeight;
			}
			else if (axisType == AxisType.YAxis && chart.YAxisSettings.LabelType == AxisLabelType.CustomText)
			{
				foreach (string str in data)
					if (str.Length > longestLabel.Length)
						longestLabel = str;
				theSize = CalculateTextSize(longestLabel, chart.YAxisSettings.LabelFont);
			}
			else if (axisType == AxisType.Y2Axis && chart.Y2AxisSettings.LabelType == AxisLabelType.CustomText)
			{
				foreach (string str in data)
					if (str.Length > longestLabel.Length)
						longestLabel = str;
				theSize = CalculateTextSize(longestLabel, chart.Y2AxisSettings.LabelFont);
			}

			// A label type or axis outside these branches returns a zero size.
			return theSize;
		}
		#endregion

		#region Depth3D related functions
		/// <summary>
		/// Corrects all coordinates to fit positive values.
		/// </summary>
		internal void CorrectCoordsWithOffset()
		{
			// Makes room for the chart's offset. For a horizontal chart it stretches the Y length
			// and moves Y positions; otherwise it stretches the X length and moves X positions.
			// What gets moved depends on whether that axis's data is all positive, all negative,
			// or mixed. Each call applies the offset again.
			if (chart.Horizontal)
			{
				if (chart.yDataType == DataType.Positive)
				{
					// With only positive values, the axis start and zero line move by the offset,
					// while points and label entries stay where they are.
					chart.yAxisLengthCalc += chart.Offset;

					chart.XAxis_StartCoord.Y += chart.Offset;
					chart.zeroCoord.Y += chart.Offset;
				}
				else
					if (chart.yDataType == DataType.Negative)
				{
					// With only negative values, every Y-axis entry and every point of both series
					// moves by the offset, while the X axis start stays put.
					chart.yAxisLengthCalc += chart.Offset;

					for (int i = 0; i < chart.YAxisData.Count; i++)
					{
						AxisData temp = chart.YAxisData[i] as AxisData;
						temp.Coordinate.Y += chart.Offset;
					}
					for (int i = 0; i < chart.Y2AxisData.Count; i++)
					{
						AxisData temp = chart.Y2AxisData[i] as AxisData;
						temp.Coordinate.Y += chart.Offset;
					}
					for (int i = 0; i < chart.YAxis_AxisData.Count; i++)
					{
						AxisData temp = chart.YAxis_AxisData[i] as AxisData;
						temp.Coordinate.Y += chart.Offset;
					}
					for (int i = 0; i < chart.Y2Axis_AxisData.Count; i++)
					{
						AxisData temp = chart.Y2Axis_AxisData[i] as AxisData;
						temp.Coordinate.Y += chart.Offset;
					}

					for (int i = 0; i < chart.Coordinates.Count; i++)
					{
						PointF[] old = (PointF[])chart.Coordinates[i];
						for (int j = 0; j < old.Length; j++)
						{
							old[j].Y += chart.Offset;
						}
					}

					for (int i = 0; i < chart.Coordinates2.Count; i++)
					{
						PointF[] old = (PointF[])chart.Coordinates2[i];
						for (int j = 0; j < old.Length; j++)
						{
							old[j].Y += chart.Offset;
						}
					}
				}
				else
				{
					// Mixed values: the axis start and zero line move first, then only items on
					// the moved side follow.
					chart.yAxisLengthCalc += chart.Offset;

					chart.XAxis_StartCoord.Y += chart.Offset;
					chart.zeroCoord.Y += chart.Offset;

					for (int i = 0; i < chart.Coordinates.Count; i++)
					{
						PointF[] old = (PointF[])chart.Coordinates[i];
						for (int j = 0; j < old.Length; j++)
						{
							// The comparison uses the start coordinate after it has already been
							// shifted, so only points at or beyond the new position move.
							if (old[j].Y >= chart.XAxis_StartCoord.Y)
								old[j].Y += chart.Offset;
						}
					}

					for (int i = 0; i < chart.Coordinates2.Count; i++)
					{
						PointF[] old = (PointF[])chart.Coordinates2[i];
						for (int j = 0; j < old.Length; j++)
						{
							if (old[j].Y >= chart.XAxis_StartCoord.Y)
								old[j].Y += chart.Offset;
						}
					}

					for (int i = 0; i < chart.YAxisData.Count; i++)
					{
						AxisData temp = chart.YAxisData[i] as AxisData;
						// Matched entries use <= 0, so a zero entry moves. The delimiter lists
						// below use < 0, so a zero delimiter stays.
						if (temp.Number <= 0)
						{
							temp.Coordinate.Y += chart.Offset;
						}
					}
					for (int i = 0; i < chart.Y2AxisData.Count; i++)
					{
						AxisData temp = chart.Y2AxisData[i] as AxisData;
						if (temp.Number <= 0)
						{
							temp.Coordinate.Y += chart.Offset;
						}
					}
					for (int i = 0; i < chart.YAxis_AxisData.Count; i++)
					{
						AxisData temp = chart.YAxis_AxisData[i] as AxisData;
						if (temp.Number < 0)
						{
							temp.Coordinate.Y += chart.Offset;
						}
					}
					for (int i = 0; i < chart.Y2Axis_AxisData.Count; i++)
					{
						AxisData temp = chart.Y2Axis_AxisData[i] as AxisData;
						if (temp.Number < 0)
						{
							temp.Coordinate.Y += chart.Offset;
						}
					}
				}
			}
			else
			{
				// Vertical chart with only positive X values: every X entry, every point of both
				// series and the Y2 axis start move right by the offset.
				if (chart.xDataType == DataType.Positive)
				{
					chart.xAxisLengthCalc += chart.Offset;

					for (int i = 0; i < chart.XAxisData.Count; i++)
					{
						AxisData temp = chart.XAxisData[i] as AxisData;
						temp.Coordinate.X += chart.Offset;
					}
					for (int i = 0; i < chart.XAxis_AxisData.Count; i++)
					{
						AxisData temp = chart.XAxis_AxisData[i] as AxisData;
						temp.Coordinate.X += chart.Offset;
					}

					for (int i = 0; i < chart.Coordinates.Count; i++)
					{
						PointF[] old = (PointF[])chart.Coordinates[i];
						for (int j = 0; j < old.Length; j++)
						{
							old[j].X += chart.Offset;
						}
					}

					for (int i = 0; i < chart.Coordinates2.Count; i++)
					{
						PointF[] old = (PointF[])chart.Coordinates2[i];
						for (int j = 0; j < old.Length; j++)
						{
							old[j].X += chart.Offset;
						}
					}

					chart.Y2Axis_StartCoord.X += chart.Offset;
				}
				else
					if (chart.xDataType == DataType.Negative)
				{
					// With only negative X values the data stays in place. The zero line and both
					// Y axis starts move instead.
					chart.xAxisLengthCalc += chart.Offset;

					chart.zeroCoord.X += chart.Offset;
					chart.YAxis_StartCoord.X += chart.Offset;
					chart.Y2Axis_StartCoord.X += chart.Offset;
				}
				else
				{
					// Mixed X values: points at or right of the primary Y axis start move by the
					// offset, and that start itself is not moved.
					for (int i = 0; i < chart.Coordinates.Count; i++)
					{
						PointF[] old = (PointF[])chart.Coordinates[i];
						for (int j = 0; j < old.Length; j++)
						{
							if (old[j].X >= chart.YAxis_StartCoord.X)
								old[j].X += chart.Offset;
						}
					}

					chart.xAxisLengthCalc += chart.Offset;

					for (int i = 0; i < chart.XAxisData.Count; i++)
					{
						AxisData temp = chart.XAxisData[i] as AxisData;
						// Entries are tested by coordinate here, not by Number as in the
						// horizontal case.
						if (temp.Coordinate.X >= chart.YAxis_StartCoord.X)
						{
							temp.Coordinate.X += chart.Offset;
						}
					}
					for (int i = 0; i < chart.XAxis_AxisData.Count; i++)
					{
						AxisData temp = chart.XAxis_AxisData[i] as AxisData;
						if (temp.Coordinate.X >= chart.YAxis_StartCoord.X)
						{
							temp.Coordinate.X += chart.Offset;
						}
					}

					// Secondary series points all move, whatever side of the Y axis they are on.
					for (int i = 0; i < chart.Coordinates2.Count; i++)
					{
						PointF[] old = (PointF[])chart.Coordinates2[i];
						for (int j = 0; j < old.Length; j++)
						{
							old[j].X += chart.Offset;
						}
					}

					chart.Y2Axis_StartCoord.X += chart.Offset;
				}
			}
		}

		/// <summary>
		/// Does nothing here; a derived measurer can override it to reserve 3D depth.
		/// </summary>
		internal virtual void AddDepth3DSpace()
		{
		}
		/// <summary>
		/// Does nothing here, leaving both values as passed unless a derived measurer overrides it.
		/// </summary>
		internal virtual void setMinMax(ref double minValue, ref double maxValue, AxisType axisType)
		{
		}
		#endregion
	}
}
