/*
 * Prepares a RadarChart for drawing by writing computed values into the chart's own fields.
 * initalizeSettings must run first: it sorts the series, then sets the start angle, value range,
 * axis counts, segment angle and center. preparePieces builds one labelled piece per vertical
 * axis. prepareRadarChart or preparePolarChart turns each value into a point or an arc path.
 * prepareScatters then wraps the points found in chartCoords as Scatter objects, so it relies on
 * one of those two methods having run in point mode.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.Charting
{
	/// <summary>
	/// Creates needed calculations for preparing the chart to draw.
	/// </summary>
	internal class RadarChartMeasurer : ChartMeasurer
	{
		private RadarChart chart;

		protected internal RadarChartMeasurer(RadarChart theChart)
			: base(theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// If the SortSeriesBy property has a different value then SortSeriesBy.Nothing,
		/// then the inner series are sorted descendingly..
		/// </summary>
		private void sortSeries()
		{
			// Holds one sort key per series, in the same order as chart.Data.
			ArrayList series = new ArrayList(chart.Data.Count);

			if (chart.SortSeriesBy == SortSeriesBy.MaxValue)
			{
				foreach (ArrayList innerSeries in chart.Data)
				{
					// An empty series keeps double.MinValue as its key and so sorts last.
					double maxSeriesValue = double.MinValue;
					foreach (double innerValue in innerSeries)
					{
						if (innerValue > maxSeriesValue)
						{
							maxSeriesValue = innerValue;
						}
					} // for
					series.Add(maxSeriesValue);
				} // foreach
			}
			else if (chart.SortSeriesBy == SortSeriesBy.Sum)
			{
				foreach (ArrayList innerSeries in chart.Data)
				{
					double sumSeriesValue = 0;
					foreach (double innerValue in innerSeries)
					{
						sumSeriesValue += innerValue;
					} // for
					series.Add(sumSeriesValue);
				} // foreach
			} // else if (chart.SortSeriesBy == SortSeriesBy.Sum)

			// Descending exchange sort that swaps Data entries together with their keys; for any
			// other SortSeriesBy value the key list is empty and nothing moves. Keys [3,7,5]: with
			// i=0, 7 beats 3, giving [7,3,5]; with i=1, 5 beats 3, giving [7,5,3]. chart.Data
			// itself is reordered.
			for (int i = 0; i <= series.Count - 1; i++)
			{
				double doubleSorter = (double)series[i];
				for (int j = i + 1; j < series.Count; j++)
				{
					if ((double)series[j] > doubleSorter)
					{
						doubleSorter = (double)series[j];
						series[j] = series[i];
						series[i] = doubleSorter;
						
						object objectSorter = chart.Data[j];
						chart.Data[j] = chart.Data[i];
						chart.Data[i] = objectSorter;
					}
				}
			}
		}

		private void setVertAxesCount()
		{
			int maxInnerSeriesCount = 0;
			foreach (ArrayList series in chart.Data)
			{
				if (series.Count > maxInnerSeriesCount)
					maxInnerSeriesCount = series.Count;
			}
			// The longest series sets the axis count; with no data this is 0, and segmentAngle
			// then becomes infinite.
			chart.vertAxesCount = maxInnerSeriesCount;
		}

		/// <summary>
		/// Calculates a point on the surface of a circle with given center and radius, and given angle from OX axis.
		/// </summary>
		/// <param name="radius">Distance from the circle's center to sought point.</param>
		/// <param name="angle">The angle that the sought point forms with the OX axis passing through circle's center.</param>
		internal PointF calcPointPosition(float radius, double angle)
		{
			// Only one turn is removed, so angles up to 720 are brought into 0 to 360.
			if (angle > 360)
				angle -= 360;

			PointF radialStart = new PointF(chart.center.X - radius, chart.center.Y - radius);

			GraphicsPath arcPath = new GraphicsPath();
			if (radius > 0)
				arcPath.AddArc(radialStart.X, radialStart.Y, 2*radius, 2*radius, (float)angle, 0.5f);

			if (arcPath.PointCount>0) 
			{
				PointF pointResult = arcPath.GetLastPoint();
				arcPath.Dispose();
				return pointResult;
			}
			else
			{
				// A zero or negative radius adds no arc, so the point falls on the center.
				return chart.center;
			}
		}
		
		private void setAltAxesCount()
		{
			// Uses the resolved min and max, so setMinMaxValues must run before this.
			double range = chart.maxValueCalc - chart.minValueCalc;

			if (!double.IsNaN(chart.Span))
			{
				chart.spanCalc = chart.Span;
			}

			// An explicit AltAxesCount wins over any Span: range 100 with 4 axes gives a span of
			// 25.
			if (chart.AltAxesCount > 0)
			{
				chart.altAxesCountCalc = chart.AltAxesCount;
				chart.spanCalc = range / (double)chart.altAxesCountCalc;
			}
			else
			{
				if (!double.IsNaN(chart.spanCalc))
				{
					// The count is rounded down and then reduced by one: range 100 and span 25
					// give 4, then 3.
					chart.altAxesCountCalc = (int)(range / chart.spanCalc);

					// in order to prevent additional axes from drawing if the chart.spanCalc is a divisor of range
					if (chart.altAxesCountCalc > 0)
						chart.altAxesCountCalc--;
				}
				else
				{
					// For example, a range of 120 gives a span of 20.
					chart.altAxesCountCalc = 5;
					chart.spanCalc = range / (chart.altAxesCountCalc + 1);
				}
			}
		}

		private void setMinMaxValues()
		{
			// Set min/max values
			if (!double.IsNaN(chart.MinValue))
			{
				chart.minValueCalc = chart.MinValue;
			}
			else if (double.IsNaN(chart.minValueCalc))
			{
				chart.minValueCalc = 0;
			}

			if (!double.IsNaN(chart.MaxValue))
			{
				chart.maxValueCalc = chart.MaxValue;
			}
			else if (double.IsNaN(chart.maxValueCalc))
			{
				// With no data values the maximum stays at double.MinValue.
				double maxVal = double.MinValue;
				foreach (ArrayList innerSeries in chart.Data)
				{
					foreach (double val in innerSeries)
					{
						if (val > maxVal) maxVal = val;
					}
				}

				chart.maxValueCalc = maxVal;
			}
		}

		/// <summary>
		/// Calculates all needed conditions for drawing the chart.
		/// </summary>
		internal void initalizeSettings()
		{
			// Sort 
			if (chart.SortSeriesBy != SortSeriesBy.Nothing)
			{
				sortSeries();
			}

			// Because GDI+ angles run clockwise with y pointing down, 90 points down, 180 left and
			// 270 up; Right and every other position use 0.
			switch (chart.InnerAxisPosition)
			{
				case Position.Bottom:
					chart.startAngle = 90;
					break;
				case Position.Left:
					chart.startAngle = 180;
					break;
				case Position.Top:
					chart.startAngle = 270;
					break;
				default:
					chart.startAngle = 0;
					break;
			}

			setMinMaxValues();
			setVertAxesCount();
			// Axis spacing is computed only when there are series, since the range would be
			// meaningless otherwise.
			if (chart.Data.Count > 0)
				setAltAxesCount();

			// Four axes give 90 degrees per segment.
			chart.segmentAngle = (float)(360.0 / (double)chart.vertAxesCount);
			// The center sits at RadiusLength on both axes, so the whole radar fits in a square
			// whose side is twice the radius.
			chart.center = new PointF(chart.RadiusLength, chart.RadiusLength);
		}

		internal void preparePieces()
		{
			bool isPolarstyle = false;
			if (chart.RadarType == RadarType.Polar2D || chart.RadarType == RadarType.Polar3D)
				isPolarstyle = true;

			for (int i = 0; i < chart.vertAxesCount; i++)
			{
				RadarPiece piece = new RadarPiece();
				
				float pieceDegreeMark = chart.startAngle + i * chart.segmentAngle;
				if (pieceDegreeMark > 360)
				{
					pieceDegreeMark -= 360;
				}

				string axisLabel = "";
				// Automatic degree labels are used only for polar types, and show the offset from
				// the start axis: four axes give 0º, 90º, 180º and 270º.
				if (chart.OuterAxisLabelType == AxisLabelType.AutoScale && isPolarstyle != false)
				{
					axisLabel = chart.formatNumber(i * chart.segmentAngle, chart.OuterLabelFormat, chart.LabelPrefix, chart.LabelSuffix);
					axisLabel += "º";
				}
				else if ( chart.OuterAxisLabelType == AxisLabelType.CustomText &&
						chart.OuterAxisLabels.Count > i)
				{
					axisLabel = chart.OuterAxisLabels[i].ToString();
				}
				// Text is measured only for non-empty labels, so pieces without one keep their
				// default rectangle size.
				if (axisLabel.Length > 0)
				{
					piece.axisLabel = axisLabel;
					piece.axisLabelLayoutRect.Size = chart.ChartMeasurer.CalculateTextSize(axisLabel, chart.LabelFont);
				}

				// Outer labels are independent of axis labels, and axes beyond the end of
				// OuterLabels get none.
				if (chart.OuterLabels.Count > i)
				{
					piece.outerLabel = chart.OuterLabels[i].ToString();						
					piece.outerLabelLayoutRect.Size = chart.radarChartMeasurer.CalculateTextSize((string)piece.OuterLabel, chart.LabelFont);
				}

				piece.index = i;

				chart.radarPieces.Add(piece);
			} // for
		}

		internal void prepareScatters()
		{
			int globalIndex = 0;

			// generate fitting values to Scatters drawing
			MindFusion.Drawing.BrushCollection transparentBrushes = (MindFusion.Drawing.BrushCollection)chart.ShapeBrushes.Clone();
			MindFusion.Drawing.PenCollection transparentPens = (MindFusion.Drawing.PenCollection)chart.ShapePens.Clone();
			
			for( int i = 0; i < transparentBrushes.Count; i ++)
			{
				transparentBrushes[i] = Utilities.createTransparentBrush(transparentBrushes[i]);
			}

			for( int i = 0; i < transparentPens.Count; i ++)
			{
				transparentPens[i].Color = Color.FromArgb(150, transparentPens[i].Color);
			}
			
			for(int i = 0; i < chart.chartCoords.Count; i ++)
			{
				// Each coordinate list becomes one list of scatters, in the same order as the
				// series.
				ArrayList seriesNodes = (ArrayList)chart.chartCoords[i];
				ArrayList resultSeries = new ArrayList( seriesNodes.Count );
				ArrayList resultValues = new ArrayList( seriesNodes.Count );

				int localIndex = 0;
				// The values shown on the scatters come from Data, or from Angles when that series
				// index is beyond the data.
				if (i < chart.Data.Count)
				{
					resultValues = chart.Data[i] as ArrayList;
				}
				else if (i < chart.Angles.Count)
				{
					resultValues = chart.Angles[i] as ArrayList;
				}

				// take needed brush
				MindFusion.Drawing.Brush usedBrush = chart.getBrush(i, chart.ShapeBrushes, chart.ShapePens);
				MindFusion.Drawing.Pen usedPen = chart.getPen(i, chart.ShapePens, chart.ShapeBrushes);
				Shape scatterShape = getShape(i, chart.Shapes);
				float scatterSize = (float)getSize(i, chart.ShapeSizes);
				
				foreach (PointF point in seriesNodes)
				{
					Scatter scatter = new Scatter();
					scatter.Brush = usedBrush;
					scatter.Pen = usedPen;
					scatter.Size = scatterSize;
					scatter.Shape = scatterShape;
					scatter.center = point;
					// The index keeps counting across series: three points in series 0 take 0 to
					// 2, and series 1 starts at 3.
					scatter.index = globalIndex;
					// A point with no matching value keeps the default value of 0.
					if (localIndex < resultValues.Count)
					{
						scatter.sValue = (double)resultValues[localIndex];
					}
					localIndex ++;
					
					globalIndex ++;
					resultSeries.Add(scatter);
				}

				chart.radarScatters.Add( resultSeries );
			}
		}

		/// <summary>
		/// Creates values for a RadarChart needed for drawing it.
		/// </summary>
		internal void prepareRadarChart()
		{
			// The range adds absolute values: min 0 and max 50 give 50, so the value 25 maps to
			// half of RadiusLength.
			double range = Math.Abs(chart.minValueCalc) + Math.Abs(chart.maxValueCalc);

			for (int i = 0; i < chart.Data.Count; i++)
			{
				ArrayList innerList = chart.Data[i] as ArrayList;

				ArrayList resultList = new ArrayList( innerList.Count );
				for (int j = 0; j < innerList.Count; j++)
				{
					double percentValue = (double)innerList[j] / (double)range;

					float radius = (float)chart.RadiusLength * (float)percentValue;

					// Point j lies on axis j, counted from startAngle.
					PointF coord = calcPointPosition(radius, chart.startAngle + chart.segmentAngle * j);

					// In Arcs style each value becomes a path spanning one segment, and the series
					// goes to archCoords instead of chartCoords, so prepareScatters creates no
					// scatters for it.
					if ((chart.RadarStyle & RadarStyle.Arcs) == 0)
					{
						resultList.Add( coord );
					}
					else
					{
						// add arch coords
						GraphicsPath archPath = new GraphicsPath();
						archPath.AddArc(
							chart.center.X - radius, chart.center.Y - radius,
							2 * radius, 2 * radius,
							chart.startAngle + j * chart.segmentAngle, chart.segmentAngle
							);
						resultList.Add( archPath );
					}
				}
				if ((chart.RadarStyle & RadarStyle.Arcs) == 0)
				{
					chart.chartCoords.Add(resultList);
				}
				else
				{
					chart.archCoords.Add(resultList);
				}
			}
		}
		internal void preparePolarChart()
		{
			double range = Math.Abs(chart.minValueCalc) + Math.Abs(chart.maxValueCalc);

			for (int i = 0; i < chart.Data.Count; i++)
			{
				ArrayList innerList = chart.Data[i] as ArrayList;
				// check for available angle collection
				ArrayList innerAngleList = new ArrayList();
				if (i < chart.Angles.Count)
				{
					innerAngleList = (ArrayList)chart.Angles[i];
				}

				ArrayList resultList = new ArrayList(innerList.Count);
				for (int j = 0; j < innerList.Count; j++)
				{
					double percentValue = (double)innerList[j] / (double)range;

					float radius = (float)chart.RadiusLength * (float)percentValue;

					double angle = chart.segmentAngle * j;
					if (j < innerAngleList.Count)
					{
						// A custom angle is taken in degrees and added to startAngle.
						angle = (double)innerAngleList[j];
					}
			
					PointF coord = calcPointPosition(radius, chart.startAngle + angle);

					if ((chart.RadarStyle & RadarStyle.Arcs) == 0)
					{
						resultList.Add( coord );
					}
					else
					{
						// add arch coords
						GraphicsPath archPath = new GraphicsPath();
						// The arc is still placed by the position j and not by a custom angle.
						archPath.AddArc(
							chart.center.X - radius, chart.center.Y - radius,
							2 * radius, 2 * radius,
							chart.startAngle + j * chart.segmentAngle, chart.segmentAngle
							);
						resultList.Add( archPath );
					}
				}
				if ((chart.RadarStyle & RadarStyle.Arcs) == 0)
				{
					chart.chartCoords.Add(resultList);
				}
				else
				{
					chart.archCoords.Add(resultList);
				}
			}
		}
	}
}
