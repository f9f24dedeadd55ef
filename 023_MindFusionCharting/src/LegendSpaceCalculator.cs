/*
 * Places the legend rectangle beside chart.plotAreaWLabelsRect according to the legend's Position
 * and Alignment, then grows that area to enclose it. The legend's resulting top-left corner is
 * passed to the chart's SpaceCalculator through CorrectLegendCoordsWithOffset.
 */
using System.Drawing;
using System.Security.Permissions;


namespace MindFusion.Charting
{
	/// <summary>
	/// Controls the layout of the Legend 
	/// </summary>
	internal class LegendSpaceCalculator
	{
		/// <summary>
		/// Chart whose legend settings are read and whose plotAreaWLabelsRect is widened.
		/// </summary>
		private Chart chart;
		
		public LegendSpaceCalculator(Chart theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Calculates the position of the Legend and extends the plot area to include it
		/// </summary>
		internal void calcPlotAreaWLegend()
		{
			Position pos = chart.legend.Position;
			Alignment align = chart.legend.Alignment;
			PointF dp = PointF.Empty;
			// Legend width and height; each branch subtracts them, or half of them, to line up the
			// legend's far edge or middle with the area.
			float loadingCoeffX = chart.legend.legendLayoutRect.Width;
			float loadingCoeffY = chart.legend.legendLayoutRect.Height;


			// Below the area the gap is LegendOffset plus 10 units, and Begin indents the legend 5
			// units from the left edge.
			if(pos == Position.Bottom)
			{
				dp.Y = chart.plotAreaWLabelsRect.Bottom;
				dp.Y += chart.LegendOffset;
				dp.Y+=10.0f;
				if(align == Alignment.Begin)
				{
					dp.X = chart.plotAreaWLabelsRect.Left+5.0f;
				}
				else if(align ==Alignment.Center)
				{
					float horiCenter;
					horiCenter = chart.plotAreaWLabelsRect.Left+(chart.plotAreaWLabelsRect.Width / 2.0f);
					// With Left 50, Width 400 and a legend 100 wide, horiCenter is 250 and dp.X is
					// 200.
					dp.X =(horiCenter - (loadingCoeffX / 2.0F));
				}
				else
				{
					dp.X =chart.plotAreaWLabelsRect.Right;
					dp.X-= loadingCoeffX;
				}
			}
			else if(pos == Position.Left)
			{
				dp.X = chart.plotAreaWLabelsRect.Left - loadingCoeffX;
				
				dp.X-=chart.LegendOffset;
				if(align == Alignment.Begin)
				{
					dp.Y = (chart.plotAreaWLabelsRect.Top);
				}
				else if(align == Alignment.Center)
				{
					dp.Y = chart.plotAreaWLabelsRect.Top+(chart.plotAreaWLabelsRect.Height / 2);
					dp.Y-= loadingCoeffY/ 2.0f;
				}
				else
				{
					dp.Y = chart.plotAreaWLabelsRect.Bottom-loadingCoeffY;
				}
			}
			else if(pos == Position.Right)
			{
				dp.X = chart.plotAreaWLabelsRect.Right;
				dp.X+=chart.LegendOffset;				
				if(align == Alignment.Begin)
				{
					dp.Y = (chart.plotAreaWLabelsRect.Top);
				}
				else if(align == Alignment.Center)
				{					
					dp.Y = chart.plotAreaWLabelsRect.Top+(chart.plotAreaWLabelsRect.Height / 2);
					dp.Y-= loadingCoeffY/ 2.0f;
				}
				else
				{
					dp.Y = chart.plotAreaWLabelsRect.Bottom;
					dp.Y-= loadingCoeffY;
				}
			}
			// If Position matches none of the four sides, dp stays at (0,0) and the union below
			// stretches the area to that corner.
			if(pos == Position.Top)
			{
				dp.Y = chart.plotAreaWLabelsRect.Top - loadingCoeffY;
				dp.Y-=chart.LegendOffset;
				if(align == Alignment.Begin)
				{
					dp.X =(chart.plotAreaWLabelsRect.X);
				}
				else if(align == Alignment.Center)
				{
					dp.X =   chart.plotAreaWLabelsRect.X+
						(chart.plotAreaWLabelsRect.Width / 2.0f );
					dp.X -= loadingCoeffX / 2.0f;
				}
				else
				{
					dp.X = chart.plotAreaWLabelsRect.Right-loadingCoeffX;
				}
			}
			RectangleF r = chart.legend.LegendLayoutRect;
			r.Location = dp;
			// Union only grows the area, so space already held for labels is kept while the
			// legend's space is added.
			chart.plotAreaWLabelsRect = RectangleF.Union(chart.PlotAreaWLabelsRect, r);
			chart.SpaceCalculator.CorrectLegendCoordsWithOffset(dp.X, dp.Y);
		}
	}
}
