/*
 * Turns the chart's axis geometry into the screen points where grid lines sit, filling the chart's
 * xGridCoords and yGridCoords lists. The Y axis runs from YAxis_StartCoord.Y at the top down to
 * that plus yAxisLengthCalc at the bottom, so lines on the Y axis are listed from the bottom
 * upward. calculateCustomGridCoords places lines at percentages taken from the chart's point
 * lists. CalculateGridCoords instead picks an even spacing from the grid type, then lets the two
 * Fill helpers step across the axis.
 */
using System.Drawing;

namespace MindFusion.Charting
{
	internal class GridCalculator
	{
		private AxesChart chart;

		internal GridCalculator (AxesChart theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Clears both lists first, so each call rebuilds them. For percentages 25 and 50, a
		/// 200-long Y axis and top 10, yGridCoords becomes 210, 160, 110, 10. The bottom edge is
		/// added only if the first value is above 0, and the top edge only if the last point is
		/// below it. double.Parse throws if an entry's text is not a number in the current culture.
		/// </summary>
		internal void calculateCustomGridCoords()
		{
			chart.yGridCoords.Clear();
			chart.xGridCoords.Clear();

			PointF temp = PointF.Empty;

			// Grid lines for Horizontal gridlines
			if (chart.HorGridPoints.Count > 0)
			{
				double value = double.Parse(chart.HorGridPoints[0].ToString());
				if (value > 0)
				{
					chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc)); 
				}
			}
			for (int i=0; i<chart.HorGridPoints.Count; i++)
			{
				double value = double.Parse(chart.HorGridPoints[i].ToString());

				PointF end = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);
				end.Y = end.Y - ((float)(value/100))*chart.yAxisLengthCalc; 
			
				chart.yGridCoords.Add(end);
			}

			if (chart.yGridCoords.Count > 0)
			{
				temp = (PointF)chart.yGridCoords[chart.yGridCoords.Count - 1];
			}
			if (temp.Y > chart.YAxis_StartCoord.Y)
			{
				chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y)); 
			}
			// With no vertical points, the X list still gets both axis ends so that stripes have
			// bounds.
			if (chart.VertGridPoints.Count == 0)
			{
				chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
				chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y));
			}
			// Grid lines for Vertical gridlines
			if (chart.VertGridPoints.Count > 0)
			{
				double value = double.Parse(chart.VertGridPoints[0].ToString());
				if (value > 0)
				{
					chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y)); 
				}
			}
			for (int i=0; i<chart.VertGridPoints.Count; i++)
			{
				double value = double.Parse(chart.VertGridPoints[i].ToString());

				PointF start = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y);
				start.X = start.X + ((float)(value/100))*chart.xAxisLengthCalc; 
				
				chart.xGridCoords.Add(start);
			}
			if (chart.xGridCoords.Count > 0)
			{
				temp = (PointF)chart.xGridCoords[chart.xGridCoords.Count - 1];
			}
			// Adds the right edge only when the last percentage line falls short of it.
			if (temp.X < chart.XAxis_StartCoord.X + chart.xAxisLengthCalc)
			{
				chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y)); 
			}
			if (chart.HorGridPoints.Count == 0)
			{
				chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
				chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc));
			}
		}

		internal void CalculateGridCoords()
		{
			if (chart.GridType == GridType.Chess)
			{
				FillxGridCoords(chart.GridWidth);
				FillyGridCoords(chart.GridWidth);				
			}

			// The spacing is the distance between axis labels 1 and 2. With two or fewer labels it
			// stays 0, so the helpers emit only the two edges.
			if (chart.GridType == GridType.HorScale || chart.GridType == GridType.Crossed)
			{
				float distance = 0;
				if (chart.YAxis_AxisData.Count>2)
				{
					distance = System.Math.Abs((float)(chart.YAxis_AxisData[2] as AxisData).Coordinate.Y - (chart.YAxis_AxisData[1] as AxisData).Coordinate.Y);
				}
				FillyGridCoords(distance);

				// Without stripes, HorScale needs only the two X edges. With stripes it reuses the
				// Y spacing for X. Crossed skips this because the next block fills X from the X
				// axis labels.
				if (!chart.drawGridStripes && chart.GridType == GridType.HorScale)
				{
					chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
					chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.YAxis_StartCoord.Y));
				}
				else
				{
					if (chart.GridType != GridType.Crossed)
					{
						FillxGridCoords(distance);
					}
				}
			}
			if (chart.GridType == GridType.VertScale || chart.GridType == GridType.Crossed)
			{
				float distance = 0;
				if (chart.XAxis_AxisData.Count>2)
				{
					distance = System.Math.Abs((float)(chart.XAxis_AxisData[2] as AxisData).Coordinate.X - (chart.XAxis_AxisData[1] as AxisData).Coordinate.X);
				}
				FillxGridCoords(distance);
				
				if (!chart.drawGridStripes && chart.GridType == GridType.VertScale)
				{
					chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc));
					chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
				}
				else
				{
					if (chart.GridType != GridType.Crossed)
					{
						FillyGridCoords(distance);
					}
				}
			}
		}

		/// <summary>
		/// Starting at the axis start, adds a point every width units while the next step stays
		/// strictly inside the axis. The end is then added only if more than one unit remains,
		/// which avoids a near-duplicate line. For start 0, length 100 and width 30, this gives 0,
		/// 30, 60, 90, 100.
		/// </summary>
		private void FillxGridCoords(float width)
		{
			float max = chart.XAxis_StartCoord.X + chart.xAxisLengthCalc;
			float min = chart.XAxis_StartCoord.X;
			int counter = 1;

			chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));

			if (width > 0)
			{
				while (min + width < max)
				{
					chart.xGridCoords.Add(new PointF(chart.XAxis_StartCoord.X + counter*width, chart.YAxis_StartCoord.Y));
					
					min = min + width;
					counter++;
				}
			}
			if ( max - min > 1)
			{
				chart.xGridCoords.Add(new PointF(max, chart.YAxis_StartCoord.Y));
			}
		}
		/// <summary>
		/// Mirrors FillxGridCoords but starts at the bottom edge and steps upward, toward smaller
		/// Y, until it reaches the top edge.
		/// </summary>
		private void FillyGridCoords(float height)
		{
			float max = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
			float min = max;
			int counter = 1;

			chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, max));
			if (height > 0)
			{
				while (min - height > chart.YAxis_StartCoord.Y)
				{
					chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, max - counter*height));
					
					
					min = min - height;
					counter++;
				}
			}
			if ( min - chart.YAxis_StartCoord.Y > 1)
			{
				chart.yGridCoords.Add(new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y));
			}
		}
	}
}
