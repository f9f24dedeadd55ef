/*
 * Works out where the tick labels and titles of an AxesChart's axes will sit, so the chart's plot
 * rectangle can be grown to hold them. calcLabelsSpace is the entry point. It fills a labels band
 * and a title rectangle for the X and Y axes, and for the Y2 axis only when it has data, then
 * unions each one into chart.plotAreaWLabelsRect. Every position comes from axis start
 * coordinates, computed axis lengths, and label and title sizes already stored on the chart, so
 * those must be set before the call. Y grows downward, and both Y axes span from their start
 * coordinate down by yAxisLengthCalc.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MindFusion.Charting
{
	internal class AxesLabelsMeasurer
	{
		/// <summary>
		/// Rectangle the X axis title occupies, sized from chart.xExplLabelsSize; the Y and Y2
		/// pairs below follow the same pattern.
		/// </summary>
		private RectangleF xExplLabelsRect;
		/// <summary>
		/// Band covering all X tick labels, including the half label that overhangs each end of the
		/// axis.
		/// </summary>
		private RectangleF xLabelsSpace;
		private RectangleF yExplLabelsRect;
		private RectangleF yLabelsSpace;
		private RectangleF y2ExplLabelsRect;
		private RectangleF y2LabelsSpace;

		private AxesChart chart;

		/// <summary>
		/// All rectangles start empty; calcLabelsSpace fills them.
		/// </summary>
		protected internal AxesLabelsMeasurer( AxesChart theChart )
		{
			chart = theChart;

			xExplLabelsRect = RectangleF.Empty;
			xLabelsSpace = RectangleF.Empty;

			yExplLabelsRect = RectangleF.Empty;
			yLabelsSpace = RectangleF.Empty;

			y2ExplLabelsRect = RectangleF.Empty;
			y2LabelsSpace = RectangleF.Empty;
		}

		internal void calcLabelsSpace()
		{
			setXLabelsRects();
			setYLabelsRects();

			// Union only grows the rectangle, so whatever plotAreaWLabelsRect already held is kept
			// and the label areas are added to it.
			chart.plotAreaWLabelsRect =
				RectangleF.Union( chart.plotAreaWLabelsRect, xLabelsSpace );
			chart.plotAreaWLabelsRect =
				RectangleF.Union( chart.plotAreaWLabelsRect, xExplLabelsRect );
			chart.plotAreaWLabelsRect =
				RectangleF.Union( chart.plotAreaWLabelsRect, yLabelsSpace );
			chart.plotAreaWLabelsRect =
				RectangleF.Union( chart.plotAreaWLabelsRect, yExplLabelsRect );
			
			// With no Y2 data, the Y2 rectangles are neither recomputed nor added.
			if( chart.y2Data.Count > 0 )
			{
				setY2LabelsRects();

				chart.plotAreaWLabelsRect =
					RectangleF.Union( chart.plotAreaWLabelsRect,y2LabelsSpace );
				chart.plotAreaWLabelsRect =
					RectangleF.Union( chart.plotAreaWLabelsRect,y2ExplLabelsRect );
			}
		}

		private void setXLabelsRects()
		{
			// Away from the axis, the labels sit at the bottom of the Y axis (its start Y plus its
			// length).
			if( chart.XAxisSettings.LabelAtTheAxis == true )
				xLabelsSpace.Y = chart.XAxis_StartCoord.Y;
			else
				xLabelsSpace.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;

			// Near puts the labels above that line, so the band is raised by one label height.
			if( chart.XAxisSettings.LabelAlignment == StringAlignment.Near )
				xLabelsSpace.Y -= chart.XDataSize.Height;

			// Half a label width overhangs each end. Example: start X 50, length 200, label width
			// 30 gives X 35 and width 230, spanning 35 to 265.
			xLabelsSpace.X = chart.XAxis_StartCoord.X - chart.XDataSize.Width / 2;
			xLabelsSpace.Width = chart.xAxisLengthCalc + chart.XDataSize.Width;
			xLabelsSpace.Height = chart.XDataSize.Height;

			xExplLabelsRect.Size = chart.xExplLabelsSize;
	
			if( chart.XAxisSettings.TitleLabelAlignment == Alignment.Begin )
			{
				// Begin anchors the title at the start of the X axis, on the same line as the
				// labels.
				if( chart.XAxisSettings.LabelAtTheAxis == true )
					xExplLabelsRect.Location = chart.XAxis_StartCoord;
				else
					xExplLabelsRect.Location = 
						new PointF( chart.XAxis_StartCoord.X,
								    chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc );

                if (chart.XAxisSettings.TitleLabelPosition == Position.Bottom)
                {
					// Far labels lie below the line, so a bottom title drops past them.
					if ( chart.XAxisSettings.LabelAlignment == StringAlignment.Far )
						xExplLabelsRect.Y += chart.XDataSize.Height;			
				}
				else if( chart.XAxisSettings.TitleLabelPosition == Position.Top ) 
				{
	                if (chart.XAxisSettings.LabelAlignment == StringAlignment.Near)
		                xExplLabelsRect.Y -= chart.XDataSize.Height;
						
					// A top title is raised by its own height, after first clearing Near labels
					// above the line.
					xExplLabelsRect.Y -= chart.xExplLabelsSize.Height;
				}
				else
				{
					// Any other position puts the title left of the axis start, clear of the
					// half-label overhang.
					xExplLabelsRect.X -= chart.XDataSize.Width / 2;
					xExplLabelsRect.X -= chart.xExplLabelsSize.Width;
				}
			}
			else if( chart.XAxisSettings.TitleLabelAlignment == Alignment.Center )
			{
				if( chart.XAxisSettings.LabelAtTheAxis == true )
					xExplLabelsRect.Y = chart.XAxis_StartCoord.Y;
				else
					xExplLabelsRect.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;

				// Centres the title on the axis. Example: start 50, length 200, title width 60
				// gives X 120, spanning 120 to 180 around the midpoint 150.
				xExplLabelsRect.X =
					chart.XAxis_StartCoord.X +
					( chart.xAxisLengthCalc - chart.xExplLabelsSize.Width ) / 2;

                if (chart.XAxisSettings.TitleLabelPosition == Position.Bottom)
                {
	                if ( chart.XAxisSettings.LabelAlignment == StringAlignment.Far )
		                xExplLabelsRect.Y += xLabelsSpace.Height;
				}
				else
				{
					// Every position other than Bottom is handled like Top here.
					if ( chart.XAxisSettings.LabelAlignment == StringAlignment.Near )
						xExplLabelsRect.Y -= chart.XDataSize.Height;

					xExplLabelsRect.Y -= chart.xExplLabelsSize.Height;
				}
			}
			else if( chart.XAxisSettings.TitleLabelAlignment == Alignment.End )
			{
				if( chart.XAxisSettings.LabelAtTheAxis == true )
					xExplLabelsRect.Y = chart.XAxis_StartCoord.Y;
				else
					xExplLabelsRect.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;

				// Right edge of the title meets the axis end.
				xExplLabelsRect.X =
					chart.XAxis_StartCoord.X +
					chart.xAxisLengthCalc -
					chart.xExplLabelsSize.Width;

                if (chart.XAxisSettings.TitleLabelPosition == Position.Bottom)
				{
					if ( chart.XAxisSettings.LabelAlignment == StringAlignment.Far )
						xExplLabelsRect.Y += xLabelsSpace.Height;
				        
					// For Bottom and Top, X moves one further title width left, to axis end minus
					// twice the title width.
					xExplLabelsRect.X -= chart.xExplLabelsSize.Width;
				}
				else if( chart.XAxisSettings.TitleLabelPosition == Position.Top )
				{
	                if (chart.XAxisSettings.LabelAlignment == StringAlignment.Near)
		                xExplLabelsRect.Y -= chart.XDataSize.Height;
						
					xExplLabelsRect.Y -= chart.xExplLabelsSize.Height;
					xExplLabelsRect.X -= chart.xExplLabelsSize.Width;
				}
				else
				{
					// Other positions place the title past the axis end, beyond the half label
					// that overhangs it.
					xExplLabelsRect.X = chart.XAxis_StartCoord.X + chart.xAxisLengthCalc;
					xExplLabelsRect.X += chart.XDataSize.Width / 2;
				}
			}
		}

		private void setYLabelsRects()
		{
			// Reset on each call, unlike the X band, which is overwritten field by field.
			yLabelsSpace = RectangleF.Empty;

			// Away from the axis, the labels line up with the X axis start X.
			if( chart.YAxisSettings.LabelAtTheAxis == true )
				yLabelsSpace.X = chart.YAxis_StartCoord.X;
			else
				yLabelsSpace.X = chart.XAxis_StartCoord.X;
		
			// Far puts the labels left of the line, so the band shifts left by its width.
			if( chart.YAxisSettings.LabelAlignment == StringAlignment.Far )
				yLabelsSpace.X -= chart.YDataSize.Width;

			// Band starts half a label above the axis top and is one label taller than the axis,
			// so the end labels fit.
			yLabelsSpace.Y = chart.YAxis_StartCoord.Y - chart.YDataSize.Height / 2;
			yLabelsSpace.Width = chart.YDataSize.Width;
			yLabelsSpace.Height = chart.yAxisLengthCalc + chart.YDataSize.Height;

			yExplLabelsRect = new RectangleF( chart.YAxis_StartCoord, chart.yExplLabelsSize );
	
			// Title follows the same X line as the labels.
			if( chart.YAxisSettings.LabelAtTheAxis == false )
				yExplLabelsRect.X = chart.XAxis_StartCoord.X;
	
			if( chart.YAxisSettings.TitleLabelAlignment == Alignment.Begin )
			{
				// A top title sits above the axis, above the half-label overhang and left of the
				// line.
				if( chart.YAxisSettings.TitleLabelPosition == Position.Top )
				{
					yExplLabelsRect.Y -= chart.yExplLabelsSize.Height;
					yExplLabelsRect.Y -= chart.YDataSize.Height / 2;
					yExplLabelsRect.X -= chart.yExplLabelsSize.Width;
				}			
				else if( chart.YAxisSettings.TitleLabelPosition == Position.Right )
				{
	                // Near labels are right of the line, so a right title steps past them.
	                if (chart.YAxisSettings.LabelAlignment == StringAlignment.Near)
		                yExplLabelsRect.X += yLabelsSpace.Width;
				}
				else
				{
					// Left and other positions clear Far labels on the left, then move left by the
					// title width.
					if ( chart.YAxisSettings.LabelAlignment == StringAlignment.Far )
						yExplLabelsRect.X -= yLabelsSpace.Width;
					
					yExplLabelsRect.X -= chart.yExplLabelsSize.Width;
				}
			}
			else if( chart.YAxisSettings.TitleLabelAlignment == Alignment.Center )
			{
				// Centres the title vertically: start Y plus half of the axis length minus the
				// title height.
				yExplLabelsRect.Y =
					chart.YAxis_StartCoord.Y + 
					( chart.yAxisLengthCalc - yExplLabelsRect.Height ) / 2;

				if( chart.YAxisSettings.TitleLabelPosition == Position.Right )
				{
	                if (chart.YAxisSettings.LabelAlignment == StringAlignment.Near)
		                yExplLabelsRect.X += yLabelsSpace.Width;
				}
				else
				{
					if ( chart.YAxisSettings.LabelAlignment == StringAlignment.Far)
					    yExplLabelsRect.X -= yLabelsSpace.Width;
					    
					yExplLabelsRect.X -= chart.yExplLabelsSize.Width;
				}
			}
			else
			{
	            // End anchors the title at the bottom of the axis.
	            yExplLabelsRect.Y =
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;

				if( chart.YAxisSettings.TitleLabelPosition == Position.Left )
				{
					if ( chart.YAxisSettings.LabelAlignment == StringAlignment.Far )
						yExplLabelsRect.X -= yLabelsSpace.Width;
					
					yExplLabelsRect.X -= chart.yExplLabelsSize.Width;
					// Raised by its height, so the title's bottom edge meets the axis bottom.
					yExplLabelsRect.Y -= chart.yExplLabelsSize.Height;
				}
				else if ( chart.YAxisSettings.TitleLabelPosition == Position.Right )
				{
	                if (chart.YAxisSettings.LabelAlignment == StringAlignment.Near)		            
	                    yExplLabelsRect.X += yLabelsSpace.Width;
		                
		            // After clearing Near labels, X moves a further title width right, and the
		            // title is raised to end at the axis bottom.
		            yExplLabelsRect.X += chart.yExplLabelsSize.Width;
	        		yExplLabelsRect.Y -= chart.yExplLabelsSize.Height;
				}
				else
				{
					// Other positions hang the title below the axis, under the half-label
					// overhang, and left of the line.
					yExplLabelsRect.Y += chart.YDataSize.Height / 2;
					yExplLabelsRect.X -= chart.yExplLabelsSize.Width;
				}
			}
		}

		private void setY2LabelsRects()
		{
			// The Y2 band spans the shared yAxisLengthCalc plus one label height, and starts at
			// the axis X with no shift for alignment.
			y2LabelsSpace = new RectangleF( chart.Y2Axis_StartCoord, 
										 	new SizeF( chart.Y2DataSize.Width,
													   chart.yAxisLengthCalc + chart.Y2DataSize.Height ) );
			y2LabelsSpace.Y -= chart.Y2DataSize.Height / 2;
	
			y2ExplLabelsRect = new RectangleF( chart.Y2Axis_StartCoord, chart.y2ExplLabelsSize );
	
			if( chart.Y2AxisSettings.TitleLabelAlignment == Alignment.Begin )
			{
				if( chart.Y2AxisSettings.TitleLabelPosition == Position.Left )
				{	
		            // On Y2 a left title clears Near labels and a right title clears Far ones, the
		            // reverse of the Y axis.
		            if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)		            
	                    y2ExplLabelsRect.X -= y2LabelsSpace.Width;
		                
		            y2ExplLabelsRect.X -= chart.y2ExplLabelsSize.Width;
				}
				else if( chart.Y2AxisSettings.TitleLabelPosition == Position.Right )
				{
		            if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Far)		            
	                    y2ExplLabelsRect.X += y2LabelsSpace.Width;
				}
				else
				{
					// Any other position stacks the title above the axis top and its half-label
					// overhang, without moving X.
					y2ExplLabelsRect.Y -= chart.y2ExplLabelsSize.Height;
					y2ExplLabelsRect.Y -= chart.Y2DataSize.Height / 2;
				}
			}
			else if( chart.Y2AxisSettings.TitleLabelAlignment == Alignment.Center )
			{
				// Vertical centering as for the Y axis, using the same axis length.
				y2ExplLabelsRect.Y =
					chart.Y2Axis_StartCoord.Y + 
					( chart.yAxisLengthCalc - y2ExplLabelsRect.Height ) / 2;

				if( chart.Y2AxisSettings.TitleLabelPosition == Position.Left )
                {
		            if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)		            
	                    y2ExplLabelsRect.X -= y2LabelsSpace.Width;
		                
		            y2ExplLabelsRect.X -= chart.y2ExplLabelsSize.Width;
		        }
				else
				{
		            if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Far)		            
	                    y2ExplLabelsRect.X += y2LabelsSpace.Width;
				}
			}	
			else
			{
	            // Starts at the bottom of the Y2 axis. Left and Right raise the title to end
	            // there, and any other position drops it half a label lower.
	            y2ExplLabelsRect.Y = 
					chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc;

				if( chart.Y2AxisSettings.TitleLabelPosition == Position.Left )
                {
		            if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)		            
	                    y2ExplLabelsRect.X -= y2LabelsSpace.Width;
		                
		            y2ExplLabelsRect.X -= chart.y2ExplLabelsSize.Width;
	                y2ExplLabelsRect.Y -= chart.y2ExplLabelsSize.Height;
		        }
				else if( chart.Y2AxisSettings.TitleLabelPosition == Position.Right )
                {
		            if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Far)		            
	                    y2ExplLabelsRect.X += y2LabelsSpace.Width;		            
	                
	                y2ExplLabelsRect.Y -= chart.y2ExplLabelsSize.Height;	                
		        }
				else
					y2ExplLabelsRect.Y += chart.Y2DataSize.Height / 2;
			}
		}
	}
}
