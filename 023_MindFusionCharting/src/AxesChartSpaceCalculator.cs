using System;
using System.Collections;
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Base space calculator of the charts with axes (line, area, scatter, bubble and bar
	/// charts). It lays out the plot area, its axis labels and titles, the grid labels, the 3D
	/// depth, the legend, the chart title and the chart margins, and later grows the chart when
	/// the series labels spill over the plot area.
	/// </summary>
	/// <remarks>
	/// Until AddLabelsAndAxesSize runs, the axis start points and zeroCoord are relative to the
	/// top-left corner of the plot area (the rectangle spanned by the X and Y axes). It turns them
	/// into chart coordinates, where the chart occupies the rectangle TopLeftPosition, size;
	/// CalculateCoords then adds them to every other axis-relative position.
	/// </remarks>
	internal abstract class AxesChartSpaceCalculator : SpaceCalculator
	{
		#region Fields

		private AxesChart chart;

		private AxesLabelsMeasurer labelsMeasurer;

		/// <summary>
		/// The plot area with its labels, without the legend. The subclasses measure spilling
		/// labels against it, so it is kept here and put back into plotAreaWLabelsRect.
		/// </summary>
		private RectangleF labelledPlotArea;

		#endregion

		#region Constructor

		protected internal AxesChartSpaceCalculator(AxesChart theChart) : base(theChart)
		{
			chart = theChart;
			labelsMeasurer = new AxesLabelsMeasurer(theChart);
			labelledPlotArea = RectangleF.Empty;
		}

		#endregion

		#region Methods

		/// <summary>
		/// Sorts the series data following the chart's SortOrder.
		/// </summary>
		protected internal abstract void SortData();

		/// <summary>
		/// Makes room for the series labels (bars, scatters, bubbles) that spill over the plot
		/// area and passes that room to correctSettings.
		/// </summary>
		protected internal abstract void PerformAddCalculation();

		/// <summary>
		/// Called when an axis has been scaled. The scale already spans the whole length of a
		/// value axis, so nothing is added here; the bar chart adds the gap after the last bar to
		/// its category axis.
		/// </summary>
		/// <param name="axisType">The axis that has just been scaled.</param>
		internal virtual void AddAxisLength(AxisType axisType)
		{
		}

		/// <summary>
		/// Sets the part of each axis' division markers that lies on the side of its labels,
		/// which the measurers add to the label offsets: the whole marker length, or half of it
		/// for a marker centred on the axis (as DrawZeroNumber places the zero labels).
		/// </summary>
		internal void calculateDivMarkerLength()
		{
			chart.xDivMarkerLength = getDivMarkerLength(chart.XAxisSettings);
			chart.yDivMarkerLength = getDivMarkerLength(chart.YAxisSettings);
			chart.y2DivMarkerLength = getDivMarkerLength(chart.Y2AxisSettings);
		}

		private static float getDivMarkerLength(AxisSettings settings)
		{
			if (settings.DivMarkerLength <= 0)
				return 0;
			if (settings.DivMarkerAlignment == StringAlignment.Center)
				return settings.DivMarkerLength / 2;
			return settings.DivMarkerLength;
		}

		/// <summary>
		/// Lays out the chart once the axes are scaled and the label and title sizes are known.
		/// The plot area grows by its axis labels and titles, grid labels and 3D depth (or by the
		/// set PlotAreaMargins), then by the legend; the chart title goes above it and the chart
		/// margins around everything. The axis start points and zeroCoord become chart
		/// coordinates and the chart size is set.
		/// </summary>
		internal void AddLabelsAndAxesSize()
		{
			// The Y2 axis runs along the right end of the X axis, whether or not it has data.
			chart.Y2Axis_StartCoord = new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc,
				chart.YAxis_StartCoord.Y);

			// The plot area and everything drawn around it, still relative to the plot area.
			chart.plotAreaWLabelsRect = new RectangleF(0, 0, chart.xAxisLengthCalc, chart.yAxisLengthCalc);
			labelsMeasurer.calcLabelsSpace();
			addGridLabelsSpace();
			chart.AxesChartMeasurer.AddDepth3DSpace();
			applyPlotAreaMargins();
			labelledPlotArea = chart.plotAreaWLabelsRect;

			// The legend is placed beside the labelled plot area. Their union only sets the chart
			// size; plotAreaWLabelsRect is set back to the labelled plot area below, since the
			// subclasses measure the spilling series labels against it.
			RectangleF area = labelledPlotArea;
			if (hasLegend())
			{
				chart.legendCalculator.PrepareAndCalculateLegend();
				chart.legendSpaceCalculator.calcPlotAreaWLegend();
				area = chart.plotAreaWLabelsRect;
			}

			// The title sits above the area and is centred on the chart. When it is wider than the
			// area, the area is centred under it, as in the radar chart.
			SizeF title = chart.titleAndSubtitleSize;
			float width = Math.Max(area.Width, title.Width);
			float dx = chart.TopLeftPosition.X + chart.ChartMargins.Left + (width - area.Width) / 2 - area.X;
			float dy = chart.TopLeftPosition.Y + chart.ChartMargins.Top + title.Height - area.Y;

			chart.size = new SizeF(width + chart.ChartMargins.HorizontalMargin,
				title.Height + area.Height + chart.ChartMargins.VerticalMargin);

			offsetAxes(dx, dy);
			labelledPlotArea.Offset(dx, dy);
			chart.plotAreaWLabelsRect = labelledPlotArea;
			if (hasLegend())
				CorrectLegendCoordsWithOffset(dx, dy);
		}

		/// <summary>
		/// Grows the chart by the extra space the series labels need on each side of the plot
		/// area. Everything that belongs to the plot moves right by leftSpace and down by
		/// topSpace; the subclasses move their own bars, scatters and bubbles before calling this.
		/// Right and bottom legends move past the new space; the title stays centred on the chart.
		/// </summary>
		/// <param name="leftSpace">The space added left of the plot area.</param>
		/// <param name="rightSpace">The space added right of the plot area.</param>
		/// <param name="topSpace">The space added above the plot area.</param>
		/// <param name="bottomSpace">The space added below the plot area.</param>
		internal void correctSettings(float leftSpace, float rightSpace, float topSpace, float bottomSpace)
		{
			if (leftSpace != 0 || topSpace != 0)
				offsetPlotArea(leftSpace, topSpace);

			chart.size.Width += leftSpace + rightSpace;
			chart.size.Height += topSpace + bottomSpace;

			// The subclasses may already have widened the rectangle while measuring, so it is
			// rebuilt from the labelled plot area.
			labelledPlotArea = new RectangleF(labelledPlotArea.X, labelledPlotArea.Y,
				labelledPlotArea.Width + leftSpace + rightSpace,
				labelledPlotArea.Height + topSpace + bottomSpace);
			chart.plotAreaWLabelsRect = labelledPlotArea;

			if (hasLegend())
				CorrectLegendCoords(leftSpace, rightSpace, topSpace, bottomSpace);
		}

		private bool hasLegend()
		{
			return chart.legendLabels.Count > 0 && chart.legend != null;
		}

		/// <summary>
		/// Adds the grid labels, which only a custom grid draws. They are placed by the grid
		/// lines, so these are worked out here relative to the plot area and cleared again; Draw
		/// computes the final ones.
		/// </summary>
		private void addGridLabelsSpace()
		{
			if (chart.GridType != GridType.Custom)
				return;

			chart.gridCalculator.calculateCustomGridCoords();
			chart.gridSpaceCalculator.calculateGridLabelsSpace();

			chart.xGridCoords.Clear();
			chart.yGridCoords.Clear();
		}

		/// <summary>
		/// A PlotAreaMargins side that is set (not -1) replaces the space measured on that side
		/// of the plot area.
		/// </summary>
		private void applyPlotAreaMargins()
		{
			Margins margins = chart.PlotAreaMargins;
			RectangleF r = chart.plotAreaWLabelsRect;

			float left = margins.Left >= 0 ? -margins.Left : r.Left;
			float top = margins.Top >= 0 ? -margins.Top : r.Top;
			float right = margins.Right >= 0 ? chart.xAxisLengthCalc + margins.Right : r.Right;
			float bottom = margins.Bottom >= 0 ? chart.yAxisLengthCalc + margins.Bottom : r.Bottom;

			chart.plotAreaWLabelsRect = RectangleF.FromLTRB(left, top, right, bottom);
		}

		private void offsetAxes(float dx, float dy)
		{
			chart.XAxis_StartCoord = offset(chart.XAxis_StartCoord, dx, dy);
			chart.YAxis_StartCoord = offset(chart.YAxis_StartCoord, dx, dy);
			chart.Y2Axis_StartCoord = offset(chart.Y2Axis_StartCoord, dx, dy);
			chart.zeroCoord = offset(chart.zeroCoord, dx, dy);
		}

		/// <summary>
		/// Moves the axes and every position computed from them, which are chart coordinates
		/// after CalculateCoords.
		/// </summary>
		private void offsetPlotArea(float dx, float dy)
		{
			offsetAxes(dx, dy);

			offsetAxisData(chart.XAxisData, dx, dy);
			offsetAxisData(chart.YAxisData, dx, dy);
			offsetAxisData(chart.Y2AxisData, dx, dy);
			offsetAxisData(chart.XAxis_AxisData, dx, dy);
			offsetAxisData(chart.YAxis_AxisData, dx, dy);
			offsetAxisData(chart.Y2Axis_AxisData, dx, dy);
			offsetAxisData(chart.summaryValuesHolder, dx, dy);

			offsetSeries(chart.Coordinates, dx, dy);
			offsetSeries(chart.Coordinates2, dx, dy);

			offsetPoints(chart.xGridCoords, dx, dy);
			offsetPoints(chart.yGridCoords, dx, dy);

			// The bar space calculator moves its bars, but not the cluster labels below them.
			BarChart barChart = chart as BarChart;
			if (barChart != null)
				offsetPoints(barChart.clusterLabelsCoords, dx, dy);
		}

		private static PointF offset(PointF point, float dx, float dy)
		{
			return new PointF(point.X + dx, point.Y + dy);
		}

		private static void offsetAxisData(ArrayList axisData, float dx, float dy)
		{
			foreach (AxisData data in axisData)
			{
				data.Coordinate.X += dx;
				data.Coordinate.Y += dy;
			}
		}

		private static void offsetSeries(ArrayList series, float dx, float dy)
		{
			foreach (PointF[] points in series)
			{
				for (int i = 0; i < points.Length; i++)
					points[i] = offset(points[i], dx, dy);
			}
		}

		/// <summary>
		/// The points are boxed, so each moved copy is stored back.
		/// </summary>
		private static void offsetPoints(ArrayList points, float dx, float dy)
		{
			for (int i = 0; i < points.Count; i++)
				points[i] = offset((PointF)points[i], dx, dy);
		}

		#endregion
	}
}
