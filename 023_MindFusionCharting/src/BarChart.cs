/*
 * Models a bar chart on top of the axes chart: it keeps bar-specific settings and label lists,
 * turns raw series into numeric x, y and y2 arrays, and works out bar widths and gaps along the
 * category axis. CompleteAndParseData copies Data into yData (vertical) or xData (horizontal),
 * drops null entries, parses numbers or dates, invents missing category values through
 * autoCompleteData, pads the label lists and allocates coordinate arrays. CorrectChartSettings
 * then runs the spacing calculation for the chart's orientation, which writes barWidthCalc,
 * distBtwBarsCalc, distBtwSeriesCalc and the calculated axis length. InitializeChartData resets
 * per-render state and picks the orientation-specific measurer that Draw needs. Draw then relies
 * on the space calculator and painters, which are all built around this one chart instance.
 */
namespace MindFusion.Charting
{
	#region Using directives

	using System;
	using System.Drawing;
	using System.Collections;
	
	using MindFusion.Drawing;

	#endregion

	public class BarChart : AxesChart
	{
		/// <summary>
		/// Sets the defaults: bars 20 units wide with 10-unit gaps, the InRow series layout, top
		/// and inner labels of type Empty, and pens and brushes for label frames. The calculated
		/// width and gap start at 0 until a spacing calculation runs. No measurer is created here,
		/// so InitializeChartData has to run before Draw.
		/// </summary>
		public BarChart(BarType type)
		{
			this.SetType(ChartTypes.Bar);
			this.barType = type;
			this.MultiColored = false;
			this.cylinder = false;
			this.barWidth = 20;
			this.distBtwBars = 10;
			this.distBtwBarsCalc = 0;
			this.barWidthCalc = 0;
			this.cylinderTension = 30;
			
			this.topLabelType = LabelType.Empty;
			this.topLabelOffset = 5;
			this.topLabelRotAngle = 0;
			this.topLabelFormat = NumberFormat.Fixed_point;
			this.topLabels = new ArrayList();
			this.savedTopLabels = new ArrayList();
			this.topLabelBorder = Border.None;
			this.topLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
			this.topLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
			this.topLabelMargin = 3;

			this.innerLabelType = LabelType.Empty;
			this.innerLabelFormat = NumberFormat.Fixed_point;
			this.innerLabelAlignment = StringAlignment.Center;
			this.innerLabels = new ArrayList();
			this.savedInnerLabels = new ArrayList();
			this.innerLabelBorder = Border.None;
			this.innerLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
			this.innerLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
			this.innerLabelMargin  = 3;

			this.clusterLabels = new ArrayList(1);
			
			this.bars = new ArrayList();
			this.data = new ArrayList();
			// The helper objects are built only after every list field above has been assigned,
			// and each one is handed this chart.
			this.barSpaceCalculator = new BarSpaceCalculator(this);
			this.barPainter = new BarPainter(this);
			this.barLabelsPainter = new BarLabelsPainter(this);
			this.barSeriesLayout = MindFusion.Charting.BarSeriesLayout.InRow;
			// clusterLabels is still empty at this point, so the capacity is 0 and the list grows
			// as coordinates are added.
			this.clusterLabelsCoords = new ArrayList(clusterLabels.Count);
		}
		
		/// <summary>
		/// Returns a new chart that shares only the bar type; Clone is what copies the remaining
		/// bar settings.
		/// </summary>
		protected override Chart CreateChart()
		{
			return new BarChart(barType);
		}

		internal override AxesLabelsPainter GetLabelsPainter()
		{
			return barLabelsPainter;
		}

		/// <summary>
		/// Resets the per-render state: a new bars list, zeroed calculated width and gap, and a
		/// measurer that matches the current orientation. Draw calls barMeasurer.prepareBars()
		/// first, and barMeasurer is never set in the constructor, so this must run at least once
		/// before any Draw.
		/// </summary>
		internal override void InitializeChartData()
		{
			bars = new ArrayList();
			barWidthCalc = 0;
			distBtwBarsCalc = 0;
			if(!this.Horizontal)
			{
				this.barMeasurer = new VertBarChartMeasurer(this);
			}
			else
			{
				this.barMeasurer = new HorBarChartMeasurer(this);
			}
			// Sized from the cluster labels present now, so it tracks any change to ClusterLabels
			// between renders.
			this.clusterLabelsCoords = new ArrayList(clusterLabels.Count);
		}

		/// <summary>
		/// Paints in a fixed order: prepare bars, run the space calculator, grid, backgrounds,
		/// plot-area back, bars, then the flat axis lines and a caption. Anything drawn later
		/// covers earlier layers, so reordering these calls changes what is visible.
		/// </summary>
		internal override void Draw()
		{
			this.barMeasurer.prepareBars();


			this.barSpaceCalculator.PerformAddCalculation();

			if(this.gridType != GridType.None)
			{
				this.setGrid();
			}

			RectangleF rect;
			System.Drawing.Brush brush;

			if(this.BackgroundBrush != null)
			{
				// Covers the whole chart rectangle; the GDI brush is made for that rectangle and
				// disposed right after the fill.
				rect = new RectangleF(TopLeftPosition, size);
				brush = this.BackgroundBrush.CreateGdiBrush(rect);
				g.FillRectangle(brush, rect);
				brush.Dispose();
			}
			
			// The separate chart background is drawn only when it differs from BackgroundBrush, so
			// the same fill is not painted twice.
			if(this.ChartBackgroundBrush != null && (!this.ChartBackgroundBrush.Equals(BackgroundBrush)))
			{
				this.DrawChartBackground();
			}

			this.axesPainter.DrawPlotAreaBack();

			// Stacked bars are ordered with ArrayList.Sort before painting, which uses each
			// element's IComparable, so Bar objects must be mutually comparable.
			if(this.barSeriesLayout == BarSeriesLayout.Stacked)
			{
				this.bars.Sort();
			}

			if(this.Horizontal)
			{
				this.barPainter.DrawHorBars();
			}
			else
			{
				this.barPainter.DrawVertBars();
			}
            
            // With a sort order active, the painted label lists are replaced by the saved copies
            // once the bars are drawn. A list that is empty at this point is left as it is.
            if (this.SortOrder != SortOrder.None)
            {
                if (this.innerLabels.Count > 0)
                {
                    this.innerLabels = this.savedInnerLabels;
                }

                if (this.topLabels.Count > 0)
                {
                    this.topLabels = this.savedTopLabels;
                }
            }

			// Flat axis lines are drawn only when there is no 3D depth. Both vertical axes use
			// yAxisLengthCalc, and the secondary axis line appears only when y2 data exists and
			// the chart is not a bubble chart.
			if(this.depth3DSpace <= 0)
			{
                System.Drawing.Pen axisPen = this.AxisPen.CreateGdiPen();
				g.DrawLine(axisPen, XAxis_StartCoord.X, XAxis_StartCoord.Y, 
							XAxis_StartCoord.X + xAxisLengthCalc, XAxis_StartCoord.Y);

				g.DrawLine(axisPen, YAxis_StartCoord.X, YAxis_StartCoord.Y, 
							YAxis_StartCoord.X, YAxis_StartCoord.Y + yAxisLengthCalc);

				if(y2Data.Count > 0 && !bubbleChart)
					g.DrawLine(axisPen, Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y, 
								Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y + yAxisLengthCalc);
				axisPen.Dispose();
			}

			// A red 10-pixel caption is drawn at the left edge. Far line alignment puts the bottom
			// of the text on ChartSize.Height, and nothing is drawn when that height is 0 or less.
			if(ChartSize.Height > 0)
			{
				System.Drawing.Font trialMesFont = new System.Drawing.Font("Arial", 10, System.Drawing.GraphicsUnit.Pixel);
				System.Drawing.StringFormat stringFormat = new System.Drawing.StringFormat();
				stringFormat.Alignment = System.Drawing.StringAlignment.Near;
				stringFormat.LineAlignment = System.Drawing.StringAlignment.Far;

				System.Drawing.Brush brushFont = new System.Drawing.SolidBrush(System.Drawing.Color.Red);
				g.DrawString("MasterChart Trial Version", trialMesFont, brushFont, 0,
					ChartSize.Height, stringFormat);
				brushFont.Dispose();
				trialMesFont.Dispose();
			}
		}

		/// <summary>
		/// Narrows HitTest to bars: the result is null when nothing is hit or when the element hit
		/// is not a Bar.
		/// </summary>
		public Bar HitTestBar(int x, int y)
		{
			ChartElement chartEl = this.HitTest(x, y);
			
			if(chartEl != null)
				return chartEl as Bar;
			
			return null;
		}

		/// <summary>
		/// The return value of base.HitTest is discarded. The answer comes from a new BarHitTester,
		/// which tests horizontal or vertical bars to match the orientation.
		/// </summary>
		public override ChartElement HitTest(int x, int y)
		{
			base.HitTest(x,y);
			BarHitTester barTester = new BarHitTester(this);
			if(this.Horizontal)
				return barTester.testHorBars();
			else
				return barTester.testVertBars();
		}

		/// <summary>
		/// In MultiColored mode the legend square takes a per-index brush built from ChartBrushes
		/// and ChartPens; otherwise it takes the series brush for that index. It is outlined with
		/// AxisPen.
		/// </summary>
		protected override void DrawLegendLabelRect(int labelIndex)
		{
			MindFusion.Drawing.Brush brush = this.CreateDefaultBrush();
            
			if(MultiColored)
			{
				brush = this.getMultiColoredBrush(labelIndex, this.ChartBrushes, this.ChartPens);
			}
			else
			{
				brush = this.getBrush(labelIndex);
			}
			
			this.DrawLegendLabelSquare(labelIndex, this.AxisPen, brush);
		}
		
		#region Vertical calculation
		/// <summary>
		/// Counts bars, series groups and gaps between neighbouring bars along the x axis, then
		/// derives the width and gaps. For example, Clustered InRow with y series of lengths 3 and
		/// 2 and no summary values gives 3 groups. Group 0 has 2 bars, group 1 has 2 and group 2
		/// has 1, which makes 5 bars and 1+1+0 = 2 intervals. Single bars count the first x series
		/// instead of the y series.
		/// </summary>
		private void CalculateVertChartSettings()
		{
			int numberOfBars = 0;
			int numberOfSeries = 0;
			int numberOfIntervals = 0;
			
			switch(this.barType)
			{
				case BarType.Single2D:
				case BarType.Single3D:
					if(this.xData.Count > 0)
					{
						ArrayList xSeriesArr = (ArrayList)xData[0];
						numberOfBars = xSeriesArr.Count + this.summaryValues.Count;
						
						if(numberOfBars > 1)
							numberOfIntervals = numberOfBars - 1;
					}
					break;
				
				case BarType.Clustered2D:
				case BarType.Clustered3D:
					if(this.barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InRow)
					{
						// The group count is the length of the longest y series. Each group i then
						// holds one bar per series long enough to have an index i, plus one per
						// summary value.
						foreach(ArrayList ySeriesArr in this.yData)
						{
							if(numberOfSeries < ySeriesArr.Count)
								numberOfSeries = ySeriesArr.Count;
						}
						for(int i = 0; i < numberOfSeries; i++)
						{
							int numberOfInSeries = 0;
							foreach(ArrayList ySeriesArr in this.yData)
							{
								if(ySeriesArr.Count > i)
									numberOfInSeries++;
							}
							
							numberOfBars += numberOfInSeries;
							numberOfBars += this.summaryValues.Count;
							numberOfIntervals += numberOfInSeries + this.summaryValues.Count - 1;
						}
					}
					else if(this.barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InColumn)
					{
						// InColumn puts one position at each index of the longest series, with no
						// extra bars for summaries.
						foreach(ArrayList ySeriesArr in this.yData)
						{
							if(ySeriesArr.Count > numberOfBars)
								numberOfBars = ySeriesArr.Count;
						}
						
						if(numberOfBars > 0)
							numberOfIntervals = numberOfBars - 1;
					}
					else
					{
						// Any other layout also uses the longest series, plus one extra position
						// when any summary values exist.
						foreach(ArrayList ySeriesArr in this.yData)
						{
							if(ySeriesArr.Count > numberOfBars)
								numberOfBars = ySeriesArr.Count;
						}
						
						if(this.summaryValues.Count > 0)
							numberOfBars++;
						
						if(numberOfBars > 1)
							numberOfIntervals = numberOfBars - 1;
					}
					
					break;
				
				case BarType.Groups2D:
				case BarType.Groups3D:
					if(barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InRow)
					{
						// Groups InRow treats each series as a group holding its own values plus
						// the summary bars, with gaps only inside a group.
						numberOfSeries = this.yData.Count;
					
						foreach(ArrayList ySeriesArr in this.yData)
						{
							numberOfBars += ySeriesArr.Count;
							numberOfBars += this.summaryValues.Count;
							numberOfIntervals += ySeriesArr.Count + summaryValues.Count - 1;
						}
					}
					else if(barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InColumn)
					{
						// Groups InColumn gives one position per series, plus one when summaries
						// exist.
						numberOfBars = this.yData.Count;
						
						if(this.summaryValues.Count > 0)
							numberOfBars++;
						
						if(numberOfBars > 1)
							numberOfIntervals = numberOfBars - 1;
					}
					else
					{
						numberOfBars = this.yData.Count;
						
						if(this.summaryValues.Count > 0)
							numberOfBars++;
						
						if(numberOfBars > 0)
							numberOfIntervals = numberOfBars - 1;
					}
					break;
					
			}
			
			// A fixed axis length is divided up, not grown. For example, length 200 with 5 bars of
			// width 20 leaves 100; 3 groups at a series gap of 10 leave 70; 2 intervals give gaps
			// of 35. If the bars alone do not fit (length 80), the width becomes 80/5 = 16, both
			// gaps become 0, and the method returns early.
			if(this.XAxisSettings.AxisLength > 0)
			{
				this.xAxisLengthCalc = this.XAxisSettings.AxisLength;
				float tempBarWidth = this.XAxisSettings.AxisLength - numberOfBars * this.barWidth;
				
				if(tempBarWidth < 0)
				{
					if(numberOfBars > 0)
						barWidthCalc = this.XAxisSettings.AxisLength / numberOfBars;
					
					this.distBtwSeriesCalc = 0;
					this.distBtwBarsCalc = 0;
					return;
				}
				else
					barWidthCalc = this.barWidth;
				
				float tempSeriesDist = tempBarWidth - this.distBtwSeries * numberOfSeries;
				
				// Once the bars fit, the series gaps are shrunk to share what is left if they
				// overflow. The bar gap then becomes 0.
				if(tempSeriesDist < 0)
				{
					if(numberOfSeries > 0)
						this.distBtwSeriesCalc = tempBarWidth / numberOfSeries;
					
					this.distBtwBarsCalc = 0;
					return;
				}
				else
					distBtwSeriesCalc = this.distBtwSeries;
				
				if(numberOfIntervals > 0)
				{
					distBtwBarsCalc =  tempSeriesDist / numberOfIntervals;
				}
			}
			else
			{
				// With no fixed length, the axis is as long as the sum of all series gaps, bar
				// gaps and bar widths, and the requested sizes are used unchanged.
				this.xAxisLengthCalc = this.distBtwSeries * numberOfSeries + 
					this.distBtwBars * numberOfIntervals + numberOfBars * this.barWidth;
				
				distBtwSeriesCalc = this.distBtwSeries;
				distBtwBarsCalc = this.distBtwBars;
				barWidthCalc = this.barWidth;
			}
		}

		/// <summary>
		/// Empties the source data, cluster labels, both label lists and the bars. The saved label
		/// copies are left untouched.
		/// </summary>
		protected override void ClearChartSpecificData()
		{
			data.Clear();
			clusterLabels.Clear();
			topLabels.Clear();
			innerLabels.Clear();
			bars.Clear();
		}
		#endregion

		#region Horizontal calculation
		/// <summary>
		/// Mirrors the vertical calculation for bars laid along the y axis: it counts x series
		/// instead of y series, sizes from YAxisSettings and writes yAxisLengthCalc. Single bars
		/// count the first y series here.
		/// </summary>
		private void CalculateHorChartSettings()
		{
			int numberOfBars = 0;
			int numberOfSeries = 0;
			int numberOfIntervals = 0;
			
			switch(this.barType)
			{
				case BarType.Single2D:
				case BarType.Single3D:
					if(this.yData.Count > 0)
					{
						ArrayList ySeriesArr = (ArrayList)yData[0];
						numberOfBars = ySeriesArr.Count + this.summaryValues.Count;
						
						if(numberOfBars > 1)
							numberOfIntervals = numberOfBars - 1;
					}
					break;
				
				case BarType.Clustered2D:
				case BarType.Clustered3D:
					
					if(this.barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InColumn)
					{
						foreach(ArrayList xSeriesArr in this.xData)
						{
							if(numberOfBars < xSeriesArr.Count)
								numberOfBars = xSeriesArr.Count;
						}
						
						if(numberOfBars > 1)
							numberOfIntervals = numberOfBars - 1;
					}
					else if(barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InRow)
					{
						foreach(ArrayList xSeriesArr in this.xData)
						{
							if(numberOfSeries < xSeriesArr.Count)
								numberOfSeries = xSeriesArr.Count;
						}
						
						for(int i = 0; i < numberOfSeries; i++)
						{
							int numberOfInSeries = 0;
							foreach(ArrayList xSeriesArr in this.xData)
							{
								if(xSeriesArr.Count > i)
									numberOfInSeries++;
							}
							numberOfBars += numberOfInSeries;
							numberOfBars += this.summaryValues.Count;
							numberOfIntervals += numberOfInSeries + this.summaryValues.Count - 1;
						}
					}
					else
					{
						foreach(ArrayList xSeriesArr in this.xData)
						{
							if(xSeriesArr.Count > numberOfBars)
								numberOfBars = xSeriesArr.Count;
						}
						
						if(this.summaryValues.Count > 0)
							numberOfBars++;
						
						if(numberOfBars > 1)
							numberOfIntervals = numberOfBars - 1;
					}
					break;
				case BarType.Groups2D:
				case BarType.Groups3D:
					
					if(barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InColumn)
					{
						numberOfBars = this.xData.Count;
						
						if(this.summaryValues.Count > 0)
							numberOfBars++;
						
						if(numberOfBars > 1)
							numberOfIntervals = numberOfBars - 1;
					}
					else if(barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InRow)
					{
						numberOfSeries = this.xData.Count;
					
						foreach(ArrayList xSeriesArr in this.xData)
						{
							numberOfBars += xSeriesArr.Count;
							numberOfBars += this.summaryValues.Count;
							numberOfIntervals += xSeriesArr.Count + summaryValues.Count - 1;
						}
					}
					else
					{
						numberOfBars = this.xData.Count;
						
						if(this.summaryValues.Count > 0)
							numberOfBars++;
						
						if(numberOfBars > 0)
							numberOfIntervals = numberOfBars - 1;
					}
					break;
					
			}
			if(this.YAxisSettings.AxisLength > 0)
			{
				this.yAxisLengthCalc = this.YAxisSettings.AxisLength;
				float tempBarWidth = this.YAxisSettings.AxisLength - numberOfBars * this.barWidth;
				
				if(tempBarWidth < 0)
				{
					if(numberOfBars > 0)
						barWidthCalc = this.YAxisSettings.AxisLength / numberOfBars;
					
					this.distBtwSeriesCalc = 0;
					this.distBtwBarsCalc = 0;
					return;
				}
				else
					barWidthCalc = this.barWidth;
				
				float tempSeriesDist = tempBarWidth - this.distBtwSeries * numberOfSeries;
				
				if(tempSeriesDist < 0)
				{
					if(numberOfSeries > 0)
						this.distBtwSeriesCalc = tempBarWidth / numberOfSeries;
					
					this.distBtwBarsCalc = 0;
					return;
				}
				else
					distBtwSeriesCalc = this.distBtwSeries;
				
				if(numberOfIntervals > 0)
				{
					distBtwBarsCalc =  tempSeriesDist / numberOfIntervals;
				}
			}
			else
			{
				this.yAxisLengthCalc = this.distBtwSeries * numberOfSeries + 
					this.distBtwBars * numberOfIntervals + numberOfBars * this.barWidth;
				
				distBtwSeriesCalc = this.distBtwSeries;
				distBtwBarsCalc = this.distBtwBars;
				barWidthCalc = this.barWidth;
			}
		}
		#endregion

		/// <summary>
		/// Selects the spacing calculation for the current orientation. It must run before drawing,
		/// because the calculated width and gaps feed the bar layout.
		/// </summary>
		internal override void CorrectChartSettings()
		{
			if(this.Horizontal)
				this.CalculateHorChartSettings();
			else
				this.CalculateVertChartSettings();
		}
	
		#region Data completion, T-Labels
		/// <summary>
		/// Normalises all series before layout: it copies Data, drops nulls, orders the axis
		/// bounds, parses values, fills in missing category values, allocates coordinate arrays,
		/// pads the labels and finally applies the requested sorting.
		/// </summary>
		internal override void CompleteAndParseData()
		{
			// The ArrayList copy gives a new outer list but shares the inner series lists with
			// Data. Removing nulls below therefore also changes the lists held in Data.
			if(this.Horizontal)
				this.xData = new ArrayList(this.data);
			else
				this.yData = new ArrayList(this.data);

			if(this.legendLabels.Count > 0)
				this.PrepareLegend();
			
			// Null series are removed with i-- so the element that slides into slot i is still
			// checked. Inner lists are walked backwards, so RemoveAt never shifts an entry that
			// has not been visited yet.
			for(int i=0; i<this.xData.Count; i++)
			{
				if(this.xData[i] == null)
					this.xData.RemoveAt(i--);
				else
				{
					ArrayList xSeriesArr = this.xData[i] as ArrayList;
					
					for(int j=xSeriesArr.Count-1;j>=0;j--)
					{
						if(xSeriesArr[j] == null)
							xSeriesArr.RemoveAt(j);
					}
				}
			}
			
			for(int i=0; i<this.yData.Count; i++)
			{
				if(this.yData[i] == null)
					this.yData.RemoveAt(i--);
				else
				{
					ArrayList ySeriesArr = this.yData[i] as ArrayList;
					for(int j=ySeriesArr.Count-1;j>=0;j--)
					{
						if(ySeriesArr[j] == null)
							ySeriesArr.RemoveAt(j);
					}
				}
			}

			for(int i=0; i<this.y2Data.Count; i++)
			{
				if(this.y2Data[i] == null)
					this.y2Data.RemoveAt(i--);
				else
				{
					ArrayList y2SeriesArr = this.y2Data[i] as ArrayList;
					for(int j=y2SeriesArr.Count-1;j>=0;j--)
					{
						if(y2SeriesArr[j] == null)
							y2SeriesArr.RemoveAt(j);
					}
				}
			}
			
			for(int i=0; i<this.xLabels.Count; i++)
			{
				if(this.xLabels[i] == null)
					this.xLabels.RemoveAt(i--);
				else
				{
					ArrayList labelsArr = this.xLabels[i] as ArrayList;
					
					for(int j=labelsArr.Count-1;j>=0;j--)
					{
						if(labelsArr[j] == null)
							labelsArr.RemoveAt(j);
					}
				}
			}
			
			for(int i=0; i<this.yLabels.Count; i++)
			{
				if(this.yLabels[i] == null)
					this.yLabels.RemoveAt(i--);
				else
				{
					ArrayList labelsArr = this.yLabels[i] as ArrayList;
					
					for(int j=labelsArr.Count-1;j>=0;j--)
					{
						if(labelsArr[j] == null)
							labelsArr.RemoveAt(j);
					}
				}
			}

			for(int i=0; i<this.y2Labels.Count; i++)
			{
				if(this.y2Labels[i] == null)
					this.y2Labels.RemoveAt(i--);
				else
				{
					ArrayList labelsArr = this.y2Labels[i] as ArrayList;
					
					for(int j=labelsArr.Count-1;j>=0;j--)
					{
						if(labelsArr[j] == null)
							labelsArr.RemoveAt(j);
					}
				}
			}

			double temp;
			
			// NaN means a bound is not set. Only when both bounds are set and reversed are they
			// swapped, so Min 10 and Max 2 become 2 and 10.
			if(!double.IsNaN(XAxisSettings.MinValue) && !double.IsNaN(XAxisSettings.MaxValue))
				if(XAxisSettings.MinValue > XAxisSettings.MaxValue)
				{
					temp = XAxisSettings.MinValue;
					XAxisSettings.MinValue = XAxisSettings.MaxValue;
					XAxisSettings.MaxValue = temp;
				}
			
			if(!double.IsNaN(YAxisSettings.MinValue) && !double.IsNaN(YAxisSettings.MaxValue))
				if(YAxisSettings.MinValue > YAxisSettings.MaxValue)
				{
					temp = YAxisSettings.MinValue;
					YAxisSettings.MinValue = YAxisSettings.MaxValue;
					YAxisSettings.MaxValue = temp;
				}

			if(!double.IsNaN(Y2AxisSettings.MinValue) && !double.IsNaN(Y2AxisSettings.MaxValue))
				if(Y2AxisSettings.MinValue > Y2AxisSettings.MaxValue)
				{
					temp = Y2AxisSettings.MinValue;
					Y2AxisSettings.MinValue = Y2AxisSettings.MaxValue;
					Y2AxisSettings.MaxValue = temp;
				}

			// The value list for the orientation is parsed here, and the opposite list receives
			// the generated category values.
			if(this.Horizontal)
				this.CompleteAndParseXData();
			else
				this.CompleteAndParseYData();

			// One PointF array is created per series, with the series count taken from the larger
			// of x and y. Each array is as long as the longest x or y series, so every index a
			// painter writes has room.
			int yCount = this.yData.Count > this.xData.Count ? this.yData.Count : this.xData.Count;
			int pointsCount = 0;
			
			foreach(ArrayList xArr in this.xData)
			{
				if(xArr.Count > pointsCount)
					pointsCount = xArr.Count;
			}

			foreach(ArrayList yArr in this.yData)
			{
				if(yArr.Count > pointsCount)
					pointsCount = yArr.Count;
			}

			for(int i=0; i<yCount; i++)
			{
				PointF[] coords = new PointF[pointsCount];
				Coordinates.Add(coords);
			}

			// The secondary axis gets its own coordinate arrays, sized the same way but only after
			// its data has been normalised.
			if(this.y2Data.Count > 0)
			{
				this.CompleteAndParseY2Data();
				int y2Count = this.y2Data.Count > this.xData.Count ? this.y2Data.Count : this.xData.Count;
				pointsCount = 0;
	
				foreach(ArrayList xArr in this.xData)
				{
					if(xArr.Count > pointsCount)
						pointsCount = xArr.Count;
				}

				foreach(ArrayList y2Arr in this.y2Data)
				{
					if(y2Arr.Count > pointsCount)
						pointsCount = y2Arr.Count;
				}

				for(int i=0; i<y2Count; i++)
				{
					PointF[] coords = new PointF[pointsCount];
					Coordinates2.Add(coords);
				}
			}

			// For an Empty inner label type, each series gets a label list as long as its values.
			// Existing entries are turned into strings and missing ones become "". A null entry
			// already in a label list would throw on ToString.
			if(this.innerLabelType == LabelType.Empty)
			{
				ArrayList xSeriesArr, labelsArr;
				int seriesCount;
					
				if(this.Horizontal)
					seriesCount = this.xData.Count;
				else
					seriesCount = this.yData.Count;
				
				
				for(int i=0; i<seriesCount; i++)
				{
					if(this.Horizontal)
						xSeriesArr = this.xData[i] as ArrayList;
					else
						xSeriesArr = this.yData[i] as ArrayList;
					
					if(i < innerLabels.Count)
						labelsArr = this.innerLabels[i] as ArrayList;
					else
					{
						labelsArr = new ArrayList(xSeriesArr.Count);
						innerLabels.Add(labelsArr);
					}

					for(int j=0; j<labelsArr.Count; j++)
					{
						labelsArr[j] = labelsArr[j].ToString();
					}

					for(int j=labelsArr.Count; j<xSeriesArr.Count; j++)
					{
						labelsArr.Add("");
					}
					innerLabels[i] = labelsArr;
				}
			}

			// Top labels follow the same padding rule as inner labels, keyed on the top label
			// type.
			if(this.topLabelType == LabelType.Empty)
			{
				ArrayList labelsArr, xSeriesArr;
				int seriesCount;
					
				if(this.Horizontal)
					seriesCount = this.xData.Count;
				else
					seriesCount = this.yData.Count;
				
				
				for(int i=0; i<seriesCount; i++)
				{
					if(this.Horizontal)
						xSeriesArr = this.xData[i] as ArrayList;
					else
						xSeriesArr = this.yData[i] as ArrayList;
					
					if(i < topLabels.Count)
						labelsArr = this.topLabels[i] as ArrayList;
					else
					{
						labelsArr = new ArrayList(xSeriesArr.Count);
						topLabels.Add(labelsArr);
					}

					for(int j=0; j<labelsArr.Count; j++)
					{
						labelsArr[j] = labelsArr[j].ToString();
					}

					for(int j=labelsArr.Count; j<xSeriesArr.Count; j++)
					{
						labelsArr.Add("");
					}
					topLabels[i] = labelsArr;
				}
			}
			
			// Series sorting runs before value sorting, and both come after all padding, so label
			// lists already match the value counts when they are reordered.
			if(this.SortSeriesBy != SortSeriesBy.Nothing)
				this.barSpaceCalculator.sortSeries();

			
            if (this.SortOrder != SortOrder.None)
				this.barSpaceCalculator.SortData();
		}

		/// <summary>
		/// Decides between dates and numbers when the format is Auto, converts the y values,
		/// stringifies the y labels, then generates x category values wherever y has more points
		/// than x. double.Parse uses the current culture and throws on text that is not a number.
		/// </summary>
		private void CompleteAndParseYData()
		{
			if(this.calcYDataFormat == DataFormat.Auto)
			{
				if (this.IsDateTime(yData))
					this.calcYDataFormat = DataFormat.DateTime;
				else
					this.calcYDataFormat = DataFormat.Number;
			}
			
			if(this.calcYDataFormat == DataFormat.DateTime)
			{
				this.yData = parseDateTimeValues(yData, AxisType.YAxis);
			}
			else if(this.calcYDataFormat == DataFormat.Number)
			{
				foreach(ArrayList arr in this.yData)
				{
					for(int i = 0; i < arr.Count;i++)
					{
						double value = double.Parse(arr[i].ToString());
						arr[i] = value;
					}
				}
			}
			
			foreach(ArrayList arr in this.yLabels)
			{
				for(int i = 0; i < arr.Count;i++)
				{
					string value = arr[i].ToString();
					arr[i] = value;
				}
			}

			switch(this.barType)
			{
				case BarType.Single2D:
				case BarType.Single3D:
				{
					// For single bars, the first x series is padded to the length of the first y
					// series.
					int maxSeriesCount = 0;
					
					if(yData.Count > 0)
					{
						maxSeriesCount = ((ArrayList)yData[0]).Count;
					}

					ArrayList arr = new ArrayList();
					if(xData.Count > 0)
					{
						arr = (ArrayList)xData[0];
					}
					else if(maxSeriesCount > 0)
					{
						// The empty list is added only so that xData[0] exists for the assignment
						// below. When both lists are empty, nothing is added and the padding is
						// skipped.
						this.xData.Add(arr);
					}
					
					if(arr.Count < maxSeriesCount)
					{
						this.xData[0] = autoCompleteData(arr,
							maxSeriesCount - arr.Count,
							this.XAxisSettings.MinValue, 
							this.XAxisSettings.MaxValue);
						
					}

					break;
				}
				case BarType.Clustered2D:
				case BarType.Clustered3D:
				case BarType.Groups2D:
				case BarType.Groups3D:
				{
					if(this.barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InRow)
					{
						// For InRow, enough values are generated for all points across all series
						// and then handed out in order. For example, y lengths 3 and 2 with no x
						// data and no bounds generate 0 to 4, giving x lists [0,1,2] and [3,4].
						int countCounter = 0;
						foreach(ArrayList arr in this.yData)
						{
							countCounter += arr.Count;
						}
						
						int countCounterX = 0;
						foreach(ArrayList arr in this.xData)
						{
							countCounterX += arr.Count;
						}

						if(countCounterX < countCounter)
						{
							ArrayList tempValuesArr = autoCompleteData(new ArrayList(),
								countCounter - countCounterX, 
								this.XAxisSettings.MinValue, 
								this.XAxisSettings.MaxValue);
						
							for(int i = 0; i < this.yData.Count;i++)
							{
								ArrayList yArr = (ArrayList)this.yData[i];
							
								ArrayList xArr = new ArrayList();
								if(this.xData.Count > i)
								{
									xArr = (ArrayList)this.xData[i];
								}
								else
									this.xData.Add(xArr);

								for(int a = xArr.Count; a < yArr.Count; a++)
								{
									if(tempValuesArr.Count > 0)
									{
										xArr.Add(tempValuesArr[0]);
										tempValuesArr.RemoveAt(0);
									}
								}
								
								this.xData[i] = xArr;
							}
						}

					}
					else
					{
						// In other layouts only xData[0] is completed. Clustered charts need one
						// value per series, and Groups charts need one per point of the longest
						// series.
						int maxSeriesCount = 0;
						if(barType == BarType.Clustered3D || barType == BarType.Clustered2D)
							maxSeriesCount = this.yData.Count;
						else
							foreach(ArrayList arr in this.yData)
							{
								if(arr.Count > maxSeriesCount)
									maxSeriesCount = arr.Count;
							}

						ArrayList xSeriesArr = new ArrayList();
						if(xData.Count > 0)
						{
							xSeriesArr = (ArrayList)xData[0];
						}
						else if(maxSeriesCount > 0)
						{
							xSeriesArr = new ArrayList();
							this.xData.Add(xSeriesArr);
						}
					
						if(xSeriesArr.Count < maxSeriesCount)
						{
							this.xData[0] = autoCompleteData(xSeriesArr,
								maxSeriesCount - xSeriesArr.Count,
								this.XAxisSettings.MinValue, 
								this.XAxisSettings.MaxValue);
						
						}
					
					}
					break;
				}
			}
		}

		/// <summary>
		/// Appends count new values to data in place and returns the same list; an empty list is
		/// seeded with the bound first. With Min 0 and Max 10, an empty list and count 4, it yields
		/// 0,1,2,3. With [4], Max 5 and count 3, it steps by (5-4)/3 to reach 4.33, 4.67 and 5. The
		/// last existing entry must be a boxed double, or the cast throws.
		/// </summary>
		private ArrayList autoCompleteData(ArrayList data, int count, double minValue, double maxValue)
		{
			if (!double.IsNaN(minValue) && !double.IsNaN(maxValue))
			{
				if (data.Count == 0)
				{
					data.Add(minValue);
					count--;
				}

				double startNumber = (double)data[data.Count-1];
				if (startNumber + count < maxValue)
				{
					for(int j=1; j<=count; j++)
						data.Add(startNumber + j);

				}
				else
				{
					double interval = maxValue - startNumber;
					interval = interval / count;

					for(int j=1; j<=count; j++)
					{
						data.Add(startNumber + j * interval);
					}
				}
			}
			else if(!double.IsNaN(minValue))
			{
				if (data.Count == 0)
				{
					data.Add(minValue);
					count--;
				}

				double startNumber = (double)data[data.Count-1];
				for(int j=1; j <= count; j++)
					data.Add(startNumber + j);
			}
			else if(!double.IsNaN(maxValue))
			{
				// With only a maximum, values are inserted at the front in descending steps, so an
				// empty list and Max 10 with count 3 yields [8,9,10].
				if (data.Count == 0)
				{
					data.Add(maxValue);
					count--;
				}

				double startNumber = (double)data[data.Count-1];
				for(int j=1; j <= count; j++)
					data.Insert(0, startNumber - j);
			}
			else
			{
				// With no bounds, the values 0 to count-1 are appended without regard to what the
				// list already holds.
				for(int i = 0; i < count; i++)
				{
					data.Add((double)i);
				}
			}
			
			return data;
		}
		
		/// <summary>
		/// The horizontal counterpart of CompleteAndParseYData: it parses the x values and x
		/// labels, then generates y category values from YAxisSettings.
		/// </summary>
		private void CompleteAndParseXData()
		{
			if(this.calcXDataFormat == DataFormat.Auto)
			{
				if (this.IsDateTime(xData))
					this.calcXDataFormat = DataFormat.DateTime;
				else
					this.calcXDataFormat = DataFormat.Number;
			}
			
			if(this.calcXDataFormat == DataFormat.DateTime)
			{
				this.xData = parseDateTimeValues(xData, AxisType.XAxis);
			}
			else if(this.calcXDataFormat == DataFormat.Number)
			{
				foreach(ArrayList arr in this.xData)
				{
					for(int i = 0; i < arr.Count;i++)
					{
						double value = double.Parse(arr[i].ToString());
						arr[i] = value;
					}
				}
			}
			
			foreach(ArrayList arr in this.xLabels)
			{
				for(int i = 0; i < arr.Count;i++)
				{
					string value = arr[i].ToString();
					arr[i] = value;
				}
			}

			switch(this.barType)
			{
				case BarType.Single2D:
				case BarType.Single3D:
				{
					int maxSeriesCount = 0;
					
					if(xData.Count > 0)
					{
						maxSeriesCount = ((ArrayList)xData[0]).Count;
					}

					ArrayList arr = new ArrayList();
					if(yData.Count > 0)
					{
						arr = (ArrayList)yData[0];
					}
					else if(xData.Count > 0 && maxSeriesCount > 0)
					{
						this.yData.Add(arr);
					}
					
					if(arr.Count < maxSeriesCount)
					{
						this.yData[0] = autoCompleteData(arr,
							maxSeriesCount - arr.Count,
							this.YAxisSettings.MinValue, 
							this.YAxisSettings.MaxValue);
						
					}

					break;
				}
				case BarType.Clustered2D:
				case BarType.Clustered3D:
				case BarType.Groups2D:
				case BarType.Groups3D:
				{
					if(this.barSeriesLayout == MindFusion.Charting.BarSeriesLayout.InRow)
					{
						int countCounter = 0;
						foreach(ArrayList arr in this.xData)
						{
							countCounter += arr.Count;
						}
						
						int countCounterY = 0;
						foreach(ArrayList arr in this.yData)
						{
							countCounterY += arr.Count;
						}

						if(countCounterY < countCounter)
						{
							ArrayList tempValuesArr = autoCompleteData(new ArrayList(),
								countCounter - countCounterY, 
								this.YAxisSettings.MinValue, 
								this.YAxisSettings.MaxValue);
						
							for(int i = 0; i < this.xData.Count;i++)
							{
								ArrayList xArr = (ArrayList)this.xData[i];
							
								ArrayList yArr = new ArrayList();
								if(this.yData.Count > i)
								{
									yArr = (ArrayList)this.yData[i];
								}
								else
									this.yData.Add(yArr);

								for(int a = yArr.Count; a < xArr.Count; a++)
								{
									if(tempValuesArr.Count > 0)
									{
										yArr.Add(tempValuesArr[0]);
										tempValuesArr.RemoveAt(0);
									}
								}
								
								this.yData[i] = yArr;
							}
						}
					}
					else
					{
						int maxSeriesCount = 0;
						if(barType == BarType.Clustered3D || barType == BarType.Clustered2D)
							maxSeriesCount = xData.Count;
						else
							foreach(ArrayList arr in this.xData)
							{
								if(arr.Count > maxSeriesCount)
									maxSeriesCount = arr.Count;
							}

						ArrayList ySeriesArr = new ArrayList();
						if(yData.Count > 0)
						{
							ySeriesArr = (ArrayList)yData[0];
						}
						else if(maxSeriesCount > 0)
						{
							this.yData.Add(ySeriesArr);
						}
					
						if(ySeriesArr.Count < maxSeriesCount)
						{
							this.yData[0] = autoCompleteData(ySeriesArr,
								maxSeriesCount - ySeriesArr.Count,
								this.YAxisSettings.MinValue, 
								this.YAxisSettings.MaxValue);
						
						}
					}

					break;
				}
			}
		}

		/// <summary>
		/// Normalises the secondary series. It works out how many y2 series and points there should
		/// be, generates values for empty series, drops out-of-range values from filled ones, pads
		/// or trims values and labels to the point count, and writes the results back.
		/// </summary>
		private void CompleteAndParseY2Data()
		{
			ArrayList xArr = new ArrayList(1);
			ArrayList yArr = new ArrayList(1);
			ArrayList y2Arr = new ArrayList(1);
			// This local shadows the y2Labels field; the field is reached through this.y2Labels
			// throughout the loop.
			ArrayList y2Labels = new ArrayList(1);
			int pointsCount = 0;
			int y2Count = 1;
			bool bars2D = false;

			if(barType == BarType.Clustered2D || barType == BarType.Clustered3D)
			{
				bars2D = true;
			}

			if(yData.Count > 0)
			{
				pointsCount = (yData[0] as ArrayList).Count;
			}

			// Groups charts expect one y2 series per y series, with pointsCount holding the total
			// of all y points. Clustered charts use series count times the longest series length.
			if(barType == BarType.Groups2D || barType == BarType.Groups3D)
			{
				pointsCount = 0;
				foreach(ArrayList arr in yData)
				{
					pointsCount += arr.Count;
				}
			
				y2Count = yData.Count;
			}
			
			if(barType == BarType.Clustered2D || barType == BarType.Clustered3D)
			{
				int maxCount = 0;
				foreach(ArrayList arr in yData)
				{
					if(arr.Count > maxCount)
					{
						maxCount = arr.Count;
					}
				}
			
				pointsCount = yData.Count * maxCount;
				y2Count = yData.Count;
			}
			
			double value = 1;
			double interval = 0;

			// With both bounds set, the values run evenly from Min over pointsCount-1 steps. Min
			// 2, Max 8 and 4 points give a range of 6, an interval of 2, and values 2, 4, 6, 8.
			// Min -4 and Max 6 give a range of 10; Min -10 and Max -2 give |10-2| = 8.
			if(!double.IsNaN(Y2AxisSettings.MinValue) && !double.IsNaN(Y2AxisSettings.MaxValue))
			{
				value = Y2AxisSettings.MinValue;
				double range = 0;

				if(Y2AxisSettings.MinValue > 0 && Y2AxisSettings.MaxValue > 0)
				{
					range = Y2AxisSettings.MaxValue - Y2AxisSettings.MinValue;
				}
				else if(Y2AxisSettings.MinValue < 0 && Y2AxisSettings.MaxValue > 0)
				{
					range = Y2AxisSettings.MaxValue + Math.Abs(Y2AxisSettings.MinValue);
				}
				else
				{
					range = Math.Abs(Y2AxisSettings.MinValue) - Math.Abs(Y2AxisSettings.MaxValue);
				}
				
				range = Math.Abs(range);
				if(pointsCount > 1)
					interval = range / (pointsCount-1);
			}
			else if(!double.IsNaN(Y2AxisSettings.MinValue) && double.IsNaN(Y2AxisSettings.MaxValue))
			{
				value = Y2AxisSettings.MinValue;
				interval = 1;
			}
			else if(!double.IsNaN(Y2AxisSettings.MaxValue) && double.IsNaN(Y2AxisSettings.MinValue))
			{
				value = Y2AxisSettings.MaxValue;
				interval = -1;
			}
			else
			{
				interval = 1;
			}

			// The pre-loop count is kept so that clustered charts can split it evenly per series:
			// total / yData.Count equals the longest series length.
			int totalPointsCount = pointsCount;
			for(int i = 0; i < y2Count; i++)
			{
				// Working on clones keeps the caller's inner lists unchanged until the normalised
				// copies are stored at the end of this iteration.
				if(i < y2Data.Count)
					y2Arr = (y2Data[i] as ArrayList).Clone() as ArrayList;
				else
					y2Arr = new ArrayList();

				if(i < yData.Count)
					yArr = yData[i] as ArrayList;
				else
					yArr = new ArrayList();
				
				if(i < this.y2Labels.Count)
					y2Labels = (this.y2Labels[i] as ArrayList).Clone() as ArrayList;
				else
					y2Labels = new ArrayList();

				if(!bars2D)
					pointsCount = yArr.Count;
				else
					pointsCount = yData.Count == 0 ? 0 : totalPointsCount / yData.Count;

				
				for(int j=0; j<y2Arr.Count;j++)
				{
					double temp = double.Parse(y2Arr[j].ToString());
					y2Arr[j] = temp;
				}

				for(int j=0; j<y2Labels.Count;j++)
				{
					string temp = y2Labels[j].ToString();
					y2Labels[j] = temp;
				}

				// value is not reset between series, so generated values continue from where the
				// previous series stopped.
				if(!double.IsNaN(Y2AxisSettings.MinValue) && !double.IsNaN(Y2AxisSettings.MaxValue))
				{
					
					if(y2Arr.Count == 0)
					{
						for(int j=0; j<pointsCount; j++)
						{
							y2Arr.Add((double)value);
							value += interval;
						}
					}
					else if(y2Arr.Count > 0)
					{
						// Each removal shifts later items left by one, so the j-th stored index is
						// reduced by j. Indices [1,3] remove position 1 and then position 2.
						ArrayList valuesToRemove = new ArrayList(3);
						for(int j = 0; j < y2Arr.Count; j++)
						{
							if((double)y2Arr[j] > Y2AxisSettings.MaxValue ||
								(double)y2Arr[j] < Y2AxisSettings.MinValue)
							{
								valuesToRemove.Add(j);
							}
						}

						for(int j = 0; j < valuesToRemove.Count; j++)
						{
							y2Arr.RemoveAt((int)(valuesToRemove[j]) - j);
						}
					}
				}
				else if(!double.IsNaN(Y2AxisSettings.MinValue) && double.IsNaN(Y2AxisSettings.MaxValue))
				{
					if(y2Arr.Count == 0)
					{
						for(int j=0; j<pointsCount; j++)
						{
							y2Arr.Add((double)value);
							value += interval;
						}
					}
					else if(y2Arr.Count > 0)
					{
						ArrayList valuesToRemove = new ArrayList(3);
						for(int j = 0; j < y2Arr.Count; j++)
						{
							if((double)y2Arr[j] < Y2AxisSettings.MinValue)
							{
								valuesToRemove.Add(j);
							}
						}

						for(int j = 0; j < valuesToRemove.Count; j++)
						{
							y2Arr.RemoveAt((int)(valuesToRemove[j]) - j);
						}
					}
				}
				else if(!double.IsNaN(Y2AxisSettings.MaxValue) && double.IsNaN(Y2AxisSettings.MinValue))
				{
					if(y2Arr.Count == 0)
					{
						for(int j=0; j<pointsCount; j++)
						{
							y2Arr.Add((double)value);
							value += interval;
						}
					}
					else if(y2Arr.Count > 0)
					{
						ArrayList valuesToRemove = new ArrayList(3);
						for(int j = 0; j < y2Arr.Count; j++)
						{
							if((double)y2Arr[j] > Y2AxisSettings.MaxValue)
							{
								valuesToRemove.Add(j);
							}
						}

						for(int j = 0; j < valuesToRemove.Count; j++)
						{
							y2Arr.RemoveAt((int)(valuesToRemove[j]) - j);
						}
					}
				}
				else 
				{
					if(y2Arr.Count == 0)
					{
						for(int j=0; j<pointsCount; j++)
						{
							y2Arr.Add((double)value);
							value += interval;
						}
					}
				}
				
				// In vertical charts with any bound set, the point count becomes the filtered
				// count. Values dropped as out of range are therefore not replaced with zeros, and
				// the labels are trimmed to match.
				if(!Horizontal)
				{
					if(!(double.IsNaN(Y2AxisSettings.MinValue)) ||
						!(double.IsNaN(Y2AxisSettings.MaxValue)))
					{
						pointsCount = y2Arr.Count;
					}
				}

				// Values are padded with 0.0 or trimmed, and labels padded with "" or trimmed, so
				// each series ends up exactly pointsCount long.
				for(int j=y2Arr.Count; j<pointsCount;j++)
				{
					y2Arr.Add(0.0);
				}

				for(int j = y2Arr.Count-1; j >= pointsCount; j--)
				{
					y2Arr.RemoveAt(j);
				}
				
				for(int j=y2Labels.Count; j < pointsCount ; j++)
				{
					y2Labels.Add("");
				}

				for(int j = y2Labels.Count-1; j >= pointsCount; j--)
				{
					y2Labels.RemoveAt(j);
				}
			

				if(y2Data.Count > i)
					y2Data[i] = y2Arr;
				else
					y2Data.Add(y2Arr);
			
				if(this.y2Labels.Count > i)
					this.y2Labels[i] = y2Labels;
				else
					this.y2Labels.Add(y2Labels);
			}

			// Extra y2 series beyond the expected count are discarded.
			if(y2Count < y2Data.Count)
				y2Data.RemoveRange(y2Count,y2Data.Count-y2Count);
		}
		#endregion

		/// <summary>
		/// The cylinder tension value, 30 by default, is stored with no range check.
		/// </summary>
		public int CylinderTension
		{
			get
			{
				return this.cylinderTension;
			}
			set
			{
				this.cylinderTension = value;
			}
		}

		public bool Cylinder
		{
			get
			{
				return this.cylinder;
			}
			set
			{
				this.cylinder = value;
			}
		}

		public BarType BarType
		{
			get
			{
				return this.barType;
			}
			set
			{
				this.barType = value;
			}
		}			   

		public float InnerLabelMargin
		{
			get
			{
				return this.innerLabelMargin;
			}
			set
			{
				this.innerLabelMargin = value;
			}
		}

		public float TopLabelOffset
		{
			get
			{
				return this.topLabelOffset;
			}
			set
			{
				this.topLabelOffset = value;
			}
		}

		public NumberFormat TopLabelFormat
		{
			get
			{
				return this.topLabelFormat;
			}
			set
			{
				this.topLabelFormat = value;
			}
		}

		public Border TopLabelBorder
		{
			get
			{
				return this.topLabelBorder;
			}
			set
			{
				this.topLabelBorder = value;
			}
		}

		public float TopLabelMargin
		{
			get
			{
				return this.topLabelMargin;
			}
			set
			{
				this.topLabelMargin = value;
			}
		}

		public MindFusion.Drawing.Pen TopLabelOutline
		{
			get
			{
				return this.topLabelOutline;
			}
			set
			{
				this.topLabelOutline = value;
			}
		}

		public MindFusion.Drawing.Brush TopLabelBackground
		{
			get
			{
				return this.topLabelBackground;
			}
			set
			{
				this.topLabelBackground = value;
			}
		}

		/// <summary>
		/// The setter folds the angle into a quarter turn. Values from just above 90 up to 360 lose
		/// 90, 180 or 270, so 135 becomes 45 and 200 becomes 20. Exactly 90 is kept, 360 or more
		/// becomes 0, and negative values pass through unchanged.
		/// </summary>
		public float TopLabelRotAngle
		{
			get
			{
				return topLabelRotAngle;
			}
			set
			{
				if(value > 90 && value < 180)
				{
					value -= 90;
				}
				else if(value >= 180 && value < 270)
				{
					value -= 180;
				}
				else if(value >= 270 && value < 360)
				{
					value -= 270;
				}
				else if(value >= 360)
				{
					value = 0;
				}
				
				topLabelRotAngle = value;
			}
		}

		public System.Drawing.StringAlignment InnerLabelAlignment
		{
			get
			{
				return this.innerLabelAlignment;
			}
			set
			{
				this.innerLabelAlignment = value;
			}
		}

		public NumberFormat InnerLabelFormat
		{
			get
			{
				return this.innerLabelFormat;
			}
			set
			{
				this.innerLabelFormat = value;
			}
		}

		/// <summary>
		/// The getter returns the live list, so edits made through it reach the next render. The
		/// setter stores whatever Utilities.CopyToArrayList returns.
		/// </summary>
		public IList InnerLabels
		{
			get
			{
				return this.innerLabels;
			}
			set
			{
				this.innerLabels = Utilities.CopyToArrayList(value);
			}	
		}

		public Border InnerLabelBorder
		{
			get
			{
				return this.innerLabelBorder;
			}
			set
			{
				this.innerLabelBorder = value;
			}
		}

		public MindFusion.Drawing.Pen InnerLabelOutline
		{
			get
			{
				return this.innerLabelOutline;
			}
			set
			{
				this.innerLabelOutline = value;
			}
		}

		public MindFusion.Drawing.Brush InnerLabelBackground
		{
			get
			{
				return this.innerLabelBackground;
			}
			set
			{
				this.innerLabelBackground = value;
			}
		}

		/// <summary>
		/// Unlike the other label lists, this one is stored through Utilities.CopyToValueList.
		/// </summary>
		public IList ClusterLabels
		{
			get
			{
				return this.clusterLabels;
			}
			set
			{
				this.clusterLabels = Utilities.CopyToValueList(value);
			}
		}

		public IList TopLabels
		{
			get
			{
				return this.topLabels;
			}
			set
			{
				this.topLabels = Utilities.CopyToArrayList(value);
			}
		}
	  
		public LabelType InnerLabelType
		{
			get
			{
				return this.innerLabelType;
			}
			set
			{
				this.innerLabelType = value;
			}
		}

		public LabelType TopLabelType
		{
			get
			{
				return this.topLabelType;
			}
			set
			{
				this.topLabelType = value;
			}
		}

		public BarSeriesLayout BarSeriesLayout
		{
			get
			{
				return this.barSeriesLayout;
			}
			set
			{
				this.barSeriesLayout = value;
			}
		}

		/// <summary>
		/// Holds the raw series. CompleteAndParseData copies this into yData for vertical charts or
		/// into xData for horizontal ones.
		/// </summary>
		public IList Data
		{
			get
			{
				return this.data;
			}
			set
			{
				this.data = Utilities.CopyToArrayList(value);
			}
		}
	
		/// <summary>
		/// The requested width. When a fixed axis length cannot fit all bars, the spacing
		/// calculation uses a smaller barWidthCalc.
		/// </summary>
		public float BarWidth
		{
			get 
			{
				return this.barWidth;
			}
			set
			{
				this.barWidth = value;
			}
		}

		/// <summary>
		/// The requested gap. With a fixed axis length it is replaced by the leftover space spread
		/// over the intervals.
		/// </summary>
		public float DistBtwBars
		{
			get 
			{
				return this.distBtwBars;
			}
			set
			{
				this.distBtwBars = value;
			}
		}

		/// <summary>
		/// One BarSpaceCalculator object is returned through both the general and the axes-specific
		/// property.
		/// </summary>
		internal override SpaceCalculator SpaceCalculator
		{
			get
			{
				return this.barSpaceCalculator;
			}
		}

		internal override AxesChartSpaceCalculator AxesChartSpaceCalculator
		{
			get
			{
				return this.barSpaceCalculator;
			}
		}

		/// <summary>
		/// Returns the orientation-specific measurer, which stays null until InitializeChartData
		/// has run.
		/// </summary>
		internal override ChartMeasurer ChartMeasurer
		{
			get
			{
				return this.barMeasurer;
			}
		}

		internal override AxesChartMeasurer AxesChartMeasurer
		{
			get
			{
				return this.barMeasurer;
			}
		}

		/// <summary>
		/// Starts from base.Clone and copies the bar settings listed here. Each list is copied only
		/// when it is non-empty; otherwise the clone keeps whatever base.Clone produced. Label
		/// borders, outlines, backgrounds, margins and the bar type are not assigned in this
		/// method.
		/// </summary>
		public override object Clone()
		{
			BarChart barChart = base.Clone() as BarChart;

			barChart.barSeriesLayout = this.barSeriesLayout;
			barChart.barWidth = this.barWidth;

			if(this.clusterLabels.Count > 0)
				barChart.clusterLabels = Utilities.CopyToValueList(this.clusterLabels);
			
			barChart.cylinder = this.cylinder;
			barChart.cylinderTension = this.cylinderTension;

			if(this.data.Count > 0)
				barChart.data = Utilities.CopyToArrayList(this.data);
			
			barChart.distBtwBars = this.distBtwBars;
			barChart.innerLabelAlignment = this.innerLabelAlignment;
			if(this.innerLabels.Count > 0)
				barChart.innerLabels = Utilities.CopyToArrayList(this.innerLabels);
			barChart.innerLabelType = this.innerLabelType;
			barChart.innerLabelFormat = this.innerLabelFormat;
			barChart.topLabelFormat = this.topLabelFormat;
			barChart.topLabelOffset = this.topLabelOffset;
			barChart.topLabelRotAngle = this.topLabelRotAngle;
			if(this.topLabels.Count > 0)
				barChart.topLabels = Utilities.CopyToArrayList(this.topLabels);
			barChart.topLabelType = this.topLabelType;

			return barChart;
		}

		#region Fields

		/// <summary>
		/// Selects which counting and data-completion rules the spacing and parsing methods apply.
		/// </summary>
		private BarType barType;
		private float barWidth;

		private float distBtwBars;

		private LabelType topLabelType;
		private ArrayList topLabels;
		private float topLabelOffset;
		private float topLabelRotAngle;
		/// <summary>
		/// The copy that Draw restores into topLabels after painting, but only when a sort order is
		/// set.
		/// </summary>
		internal ArrayList savedTopLabels;

		private Border topLabelBorder;
		private MindFusion.Drawing.Pen topLabelOutline;
		private MindFusion.Drawing.Brush topLabelBackground;
		private float topLabelMargin;

		private LabelType innerLabelType;
		private System.Drawing.StringAlignment innerLabelAlignment;
		private ArrayList innerLabels;
		/// <summary>
		/// The inner-label counterpart of savedTopLabels, restored by Draw under the same
		/// condition.
		/// </summary>
		internal ArrayList savedInnerLabels;

		private Border innerLabelBorder;
		private MindFusion.Drawing.Pen innerLabelOutline;
		private MindFusion.Drawing.Brush innerLabelBackground;
		private float innerLabelMargin;

		private ArrayList clusterLabels;
		
		private int cylinderTension;
		private	bool cylinder;
		private ArrayList data;
		/// <summary>
		/// The effective bar width written by the spacing calculation and reset to 0 by
		/// InitializeChartData.
		/// </summary>
		internal float barWidthCalc;
		internal float distBtwBarsCalc;
		/// <summary>
		/// Bars for the current render, replaced in InitializeChartData and sorted before painting
		/// when the layout is Stacked.
		/// </summary>
		internal ArrayList bars;

		/// <summary>
		/// Chosen by orientation in InitializeChartData and used first thing in Draw.
		/// </summary>
		private BarChartMeasurer barMeasurer;
		private BarSpaceCalculator barSpaceCalculator;
		internal ArrayList clusterLabelsCoords;
		
		private BarSeriesLayout barSeriesLayout;
		
		internal BarPainter barPainter;
		internal BarLabelsPainter barLabelsPainter;
		
		private NumberFormat innerLabelFormat;
		private NumberFormat topLabelFormat;

		#endregion
	}
}
