/*
 * Lays out a radar chart by growing chart.size and moving chart.center, plotAreaWLabelsRect and
 * each RadarPiece's label rectangles. calculateChartSize is the entry point and runs the steps in
 * a fixed order: title, a square plot rect of side 2*RadiusLength around the centre, the inner
 * axis label, outer axis labels, outer labels, a shift back for labels that spill left or up, the
 * legend, and finally margins. lastInnerAxisLabelRect is computed first because
 * calculateOuterAxisLabelPositions and calculateTopLeft both read it.
 */
using System;
using System.Collections;
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Performs space calculation for RadarChart.
	/// </summary>
	internal class RadarSpaceCalculator : SpaceCalculator
	{
		RadarChart chart;

		/// <summary>
		/// Rectangle of the inner-axis label at the outer ring. It stays Empty when the inner axis
		/// has no labels.
		/// </summary>
		RectangleF lastInnerAxisLabelRect;
		
		/// <summary>
		/// Performs space calculation for RadarChart.
		/// </summary>
		/// <param name="theChart">RadarChart that needs auto-fit calculations.</param>
		internal RadarSpaceCalculator(RadarChart theChart)
			:base(theChart)
		{
			this.chart = theChart;

			this.lastInnerAxisLabelRect = RectangleF.Empty;
		}

		/// <summary>
		/// Performs space calculationa on a radar chart.
		/// </summary>
		internal void calculateChartSize()
		{
			// calculate title area
			if (chart.TitleText.Length > 0 || chart.SubTitleText.Length > 0)
			{
				// The title sits above the plot, so its height is added to the total size and the
				// centre moves down by the same amount.
				chart.radarChartMeasurer.CalculateTitleAndSubtitleSize();

				chart.size.Height += chart.titleAndSubtitleSize.Height;
				chart.center.Y += chart.titleAndSubtitleSize.Height;
			}

			// calculate plotAreaWLabels rect
			this.chart.plotAreaWLabelsRect.X = chart.center.X - chart.RadiusLength;
			this.chart.plotAreaWLabelsRect.Y = chart.center.Y - chart.RadiusLength;

			// The plot rect starts as the square bounding the radar circle. Label and legend steps
			// only widen it.
			this.chart.plotAreaWLabelsRect.Size = new SizeF(2*this.chart.RadiusLength, 2 * this.chart.RadiusLength);

			if (this.chart.InnerAxisLabelType != AxisLabelType.Empty)
			{
				calcLastInnerAxisLabelSpace();
			}

			// calculate axis labels location
			if (chart.OuterAxisLabelType != AxisLabelType.Empty)
			{
				calculateOuterAxisLabelPositions();
			}

			// calculate outer labels location
			if (chart.OuterLabels.Count > 0)
			{
				calculateOuterLabelPositions();
			}

			// move chart in top/left position with respect to rest space
			calculateTopLeft();

			// calculate legend location
			if (chart.LegendLabels.Count > 0)
			{
				// The legend is placed after calculateTopLeft, so it works from the plot rect
				// already grown by the labels.
				addLegend();
			}

			// update size with different task countings
			float topAdditional = 0;
			float leftAdditional = 0;

			// correct size with radius length
			chart.size.Height += chart.plotAreaWLabelsRect.Height;

			// The width is the larger of the plot and the title. When the title is wider, the plot
			// is centred under it; a 300 title over a 200 plot gives leftAdditional 50.
			if (chart.plotAreaWLabelsRect.Width < chart.titleAndSubtitleSize.Width)
			{
				chart.size.Width = chart.titleAndSubtitleSize.Width;
				leftAdditional = (chart.titleAndSubtitleSize.Width - chart.plotAreaWLabelsRect.Width) / 2f;
			}
			else
			{
				chart.size.Width = chart.plotAreaWLabelsRect.Width;
			}
			chart.size.Width  += chart.ChartMargins.HorizontalMargin;
			chart.size.Height += chart.ChartMargins.VerticalMargin;

			// correct location according to chart Margins
			topAdditional  += chart.ChartMargins.Top;
			leftAdditional += chart.ChartMargins.Left;

			// The shift is applied only when it is positive. Negative margins, which would give a
			// negative total, leave coordinates unmoved.
			if (topAdditional > 0 || leftAdditional > 0)
			{
				updateChartCoords(leftAdditional, topAdditional);

				if (chart.LegendLabels.Count > 0)
				{
					this.CorrectLegendCoordsWithOffset(leftAdditional, topAdditional);
				}
			}
		}
	
		/// <summary>
		/// Measures the outermost inner-axis label and centres its rect on the radius end chosen by
		/// InnerAxisPosition. Any other position value leaves X and Y as they were.
		/// </summary>
		private void calcLastInnerAxisLabelSpace()
		{
			string lastInnerAxisLabel = "";

			if (chart.InnerAxisLabelType == AxisLabelType.AutoScale)
			{
				lastInnerAxisLabel = chart.formatNumber(chart.maxValueCalc, chart.InnerLabelFormat, chart.LabelPrefix, chart.LabelSuffix);
			}
			else 
			{
				// Non-auto labels need at least altAxesCountCalc + 2 entries. Otherwise the empty
				// string is measured.
				if (chart.InnerAxisLabels.Count >= chart.altAxesCountCalc + 2)
				{
					lastInnerAxisLabel = chart.InnerAxisLabels[chart.altAxesCountCalc + 1].ToString();
				}
			}

			lastInnerAxisLabelRect.Size = chart.ChartMeasurer.CalculateTextSize(lastInnerAxisLabel, chart.LabelFont);

			switch (chart.InnerAxisPosition)
			{
				case Position.Bottom:
					// For example, Bottom with centre (100,100), radius 80 and a 40x12 label gives
					// X = 80 and Y = 174.
					lastInnerAxisLabelRect.X = chart.center.X;
					lastInnerAxisLabelRect.X -= lastInnerAxisLabelRect.Width / 2f;

					lastInnerAxisLabelRect.Y = chart.center.Y + chart.RadiusLength;
					lastInnerAxisLabelRect.Y -= lastInnerAxisLabelRect.Height / 2f;

					break;

				case Position.Left:
					lastInnerAxisLabelRect.X = chart.center.X - chart.RadiusLength;
					lastInnerAxisLabelRect.X -= lastInnerAxisLabelRect.Width / 2f;

					lastInnerAxisLabelRect.Y = chart.center.Y;
					lastInnerAxisLabelRect.Y -= lastInnerAxisLabelRect.Height / 2f;

					break;
				case Position.Right:
					lastInnerAxisLabelRect.X = chart.center.X + chart.RadiusLength;
					lastInnerAxisLabelRect.X -= lastInnerAxisLabelRect.Width / 2f;

					lastInnerAxisLabelRect.Y = chart.center.Y;
					lastInnerAxisLabelRect.Y -= lastInnerAxisLabelRect.Height / 2f;

					break;
				case Position.Top:
					lastInnerAxisLabelRect.X = chart.center.X;
					lastInnerAxisLabelRect.X -= lastInnerAxisLabelRect.Width / 2f;

					lastInnerAxisLabelRect.Y = chart.center.Y - chart.RadiusLength;
					lastInnerAxisLabelRect.Y -= lastInnerAxisLabelRect.Height / 2f;

					break;
			}

		}
	
		/// <summary>
		/// Adds legend to plotAreaWLabels; recalculates its location and correct spaces according to legend.
		/// </summary>
		private void addLegend()
		{
			// calculate legend position and nrColumns
			chart.legendCalculator.PrepareAndCalculateLegend();
			
			// keep old plotAreaWLabels rect
			RectangleF rOld = chart.plotAreaWLabelsRect;

			// The old rect is kept so the move made by the legend space step can be measured. If
			// it moved left or up, the centre and every piece's label rects follow by the same
			// amount.
			chart.legendSpaceCalculator.calcPlotAreaWLegend();
			
			// check position change
			float topAdd = rOld.Top - chart.plotAreaWLabelsRect.Top;
			float leftAdd = rOld.Left - chart.plotAreaWLabelsRect.Left;	

			if (leftAdd > 0 || topAdd > 0)
			{
				chart.SpaceCalculator.CorrectLegendCoordsWithOffset(leftAdd, topAdd);

				chart.center.X += leftAdd;
				chart.center.Y += topAdd;

				foreach (RadarPiece rp in chart.radarPieces)
				{
					rp.axisLabelLayoutRect.Offset(leftAdd, topAdd);
					rp.outerLabelLayoutRect.Offset(leftAdd, topAdd);
				}
			}
		}

		/// <summary>
		/// Swaps each non-empty label rect for its bordered rect and unions all of them, plus the
		/// inner-axis rect, into the plot rect. The chart is then shifted by however far the union
		/// grew past the original left and top. For example, pawl.X = 20 and a union X of -15 give
		/// leftCorrection 35.
		/// </summary>
		private void calculateTopLeft()
		{
			RectangleF pawl = chart.plotAreaWLabelsRect;

			float startAngle = chart.startAngle;
			for (int i = 0; i < chart.radarPieces.Count ; i++)
			{
				RadarPiece rp = (RadarPiece)chart.radarPieces[i];
				
				startAngle += chart.segmentAngle / 2f;

				// recalculate labels layout rects
				StringAlignment nearAlignment = StringAlignment.Near;
							
				// correct outer axis label layout rect
				if (rp.axisLabelLayoutRect.Width > 0)
				{
					float margin = 0;
					// The border margin applies only when a border is drawn.
					if (chart.OuterAxisLabelBorder != Border.None) margin = chart.OuterAxisLabelMargin;
					rp.axisLabelLayoutRect = chart.GetLabelBorderRect(rp.axisLabelLayoutRect.Size,
						rp.axisLabelLayoutRect.Location, margin, nearAlignment);

					chart.plotAreaWLabelsRect = RectangleF.Union(rp.axisLabelLayoutRect, chart.plotAreaWLabelsRect);

				}

				if (rp.outerLabelLayoutRect.Width > 0)
				{
					float margin = 0;
					if (chart.OuterLabelBorder != Border.None) margin = chart.OuterLabelMargin;
					
					rp.outerLabelLayoutRect = chart.GetLabelBorderRect(rp.outerLabelLayoutRect.Size,
						rp.outerLabelLayoutRect.Location, margin, nearAlignment);

					chart.plotAreaWLabelsRect = RectangleF.Union(rp.outerLabelLayoutRect, chart.plotAreaWLabelsRect);


				}
		
				startAngle += chart.segmentAngle / 2f;
								
			}

			chart.plotAreaWLabelsRect = RectangleF.Union(lastInnerAxisLabelRect, chart.plotAreaWLabelsRect);

			float leftCorrection = pawl.X - chart.plotAreaWLabelsRect.X;
			float topCorrection = pawl.Y - chart.plotAreaWLabelsRect.Y;

			updateChartCoords(leftCorrection, topCorrection);
		}

		/// <summary>
		/// The plot rect and centre always move. Piece label rects move only when either correction
		/// is positive.
		/// </summary>
		private void updateChartCoords(float leftCorr, float topCorr)
		{
			chart.plotAreaWLabelsRect.Offset(leftCorr, topCorr);
			
			chart.center.X += leftCorr;
			chart.center.Y += topCorr;


			if (topCorr > 0 || leftCorr > 0)
			{
				foreach (RadarPiece rp in chart.radarPieces)
				{
					rp.outerLabelLayoutRect.Offset(leftCorr, topCorr);
					rp.axisLabelLayoutRect.Offset(leftCorr, topCorr);
				}
			}
			
		}

		/// <summary>
		/// Places the outer axis labels around the circle of RadiusLength. Slice values are
		/// cumulative multiples of segmentAngle. Row 0 of sliceLabels holds heights and row 1 holds
		/// widths. PieView.Arrange returns the positions in lls and lrs.
		/// </summary>
		private void calculateOuterAxisLabelPositions()
		{
			float[] sliceValues = new float[chart.vertAxesCount];
			float[,] sliceLabels = new float[2, chart.vertAxesCount];

			ArrayList lls = new ArrayList(chart.vertAxesCount);
			ArrayList lrs = new ArrayList(chart.vertAxesCount);

			for(int i = 0; i < chart.vertAxesCount; i++)
			{				
				RadarPiece rp = (RadarPiece)chart.radarPieces[i];

				sliceLabels[1, i] = rp.axisLabelLayoutRect.Width; // outer label width
				sliceLabels[0, i] = rp.axisLabelLayoutRect.Height; // outer label height

				sliceValues[i] = (i + 1) * chart.segmentAngle;
			}

			if( chart.vertAxesCount > 0 )
			{
                // use radius length as X- and Y-Elipsis radius
				PieChartInfo outerAxisLabelInfo = new PieChartInfo(sliceValues, 
					sliceLabels, chart.center, chart.RadiusLength, 
					chart.RadiusLength, 0, chart.startAngle + 360f - chart.segmentAngle / 2f, 5);
								
				{

                    // use this overload of PieVew.Arrange
                    PieView.Arrange(outerAxisLabelInfo.Labels, 10, chart.startAngle + 360f - chart.segmentAngle / 2f, 5, 3, out lls, out lrs);
				}
			}

			// If the two output lists differ in length, the labels keep their previous locations.
			if (lls.Count != lrs.Count) return;

			for (int i = 0; i < chart.radarPieces.Count; i++)
			{
				RadarPiece rp = (RadarPiece)chart.radarPieces[i];

				rp.axisLabelLayoutRect.Location = (PointF)lls[i];
			}

			// A non-empty inner-axis label rect pushes the first piece's axis label outward by
			// half that label's size, in the direction of InnerAxisPosition.
			if (lastInnerAxisLabelRect != RectangleF.Empty)
			{
				updateFirstLabelLocation();
			}
		}
		
		private void updateFirstLabelLocation()
		{
			if(chart.radarPieces.Count > 0)
			{
				RadarPiece rp = (RadarPiece)chart.radarPieces[0];
				
			
				switch (chart.InnerAxisPosition)
				{
					case Position.Bottom:
						rp.axisLabelLayoutRect.Offset(0, lastInnerAxisLabelRect.Height / 2);
						break;
					case Position.Left:
						rp.axisLabelLayoutRect.Offset(-lastInnerAxisLabelRect.Width / 2f, 0);
						
						break;
					case Position.Right:
						rp.axisLabelLayoutRect.Offset(lastInnerAxisLabelRect.Width / 2f, 0);

						break;
					case Position.Top:
						rp.axisLabelLayoutRect.Offset(0, - lastInnerAxisLabelRect.Height / 2);

						break;
				}

			}

		}


		/// <summary>
		/// Places the outer labels, using at most as many as there are vertical axes. Unlike the
		/// axis labels, it starts the arrangement at chart.startAngle.
		/// </summary>
		private void calculateOuterLabelPositions()
		{
			// calculate how many outer labels there can fit to number of outer labels
			int orValueCount = chart.vertAxesCount;
			if (chart.OuterLabels.Count < orValueCount) orValueCount = chart.OuterLabels.Count;

			float[] sliceValues = new float[orValueCount];
			float[,] sliceLabels = new float[2, orValueCount];

			ArrayList lls = new ArrayList(orValueCount);
			ArrayList lrs = new ArrayList(orValueCount);

			float radius = chart.RadiusLength;

			// correct radius if spider web coordinates are drawn
			if (chart.SpiderWeb)
			{
				// With a spider web, the radius shrinks to the distance from the centre to the
				// midpoint of a chord spanning segmentAngle. For segmentAngle 60 and RadiusLength
				// 100, cos 30° = 0.866, giving a radius of 86.6.
				double halfAngle = chart.segmentAngle / 2d;
				double k = Math.Cos(halfAngle * Math.PI / 180);
				radius = (float)Math.Abs(k) * chart.RadiusLength;
				
			}

			for(int i = 0; i < orValueCount; i++)
			{				
				RadarPiece rp = (RadarPiece)chart.radarPieces[i];

				sliceLabels[1, i] = rp.outerLabelLayoutRect.Width; // outer label width
				sliceLabels[0, i] = rp.outerLabelLayoutRect.Height; // outer label height

				sliceValues[i] = (i + 1) * chart.segmentAngle;
			}

			if( orValueCount > 0 )
			{

				PieChartInfo outerLabelInfo =  new PieChartInfo(sliceValues, 
					sliceLabels, chart.center, radius, radius, 0, chart.startAngle, 5);
								
				{

					PieView.Arrange(outerLabelInfo.Labels, 10, chart.startAngle, 5, 3, out lls, out lrs);
				}
			}

			// Unequal output lists leave the labels where they were. Otherwise only the first
			// lls.Count pieces receive new locations.
			if (lls.Count != lrs.Count) return;

			for (int i = 0; i < lls.Count; i++)
			{
				RadarPiece rp = (RadarPiece)chart.radarPieces[i];

				rp.outerLabelLayoutRect.Location = (PointF)lls[i];
			}

		}
	}
}
