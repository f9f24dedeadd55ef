/*
 * Turns a LineChart's screen coordinates and data values into drawable items and measures the
 * space its axis labels need. The Prepare methods sort each series' points, then append Line,
 * Scatter and Bubble objects to chart.Lines, chart.Scatters and chart.Bubbles, filling in pens,
 * brushes, labels and radii. Where a line crosses an axis, they also insert an extra point at the
 * crossing. The summary methods take their span from the points already in chart.Lines, so their
 * result depends on which lines were prepared first. The Sort methods reorder those collections by
 * series totals or maxima, and the size methods widen the chart's layout fields for labels and 3D
 * depth.
 */
using System;
using System.Collections;
using System.Drawing;

namespace MindFusion.Charting
{
	internal class LineChartMeasurer : AxesChartMeasurer
	{
		/// <summary>
		/// Typed reference to the same chart passed to the base class, giving direct access to the
		/// LineChart members used throughout.
		/// </summary>
		LineChart chart;

		protected internal LineChartMeasurer(LineChart theChart)
			:base(theChart)
		{
			chart = theChart;
		}

		private PointF CalculateYAxisCrossPoint(PointF[] coords, ref int insertIndex, ref bool containsZero)
		{
			// Stays (0,0) when no segment straddles the axis; callers only use it when insertIndex
			// was moved below the Length+1 sentinel.
			PointF crossPoint = new PointF(0,0);
			for(int i = 0;i<coords.Length-1;i++)
			{
				// Points must be sorted by ascending X, because only consecutive pairs are tested
				// and the first straddling pair wins.
				if(coords[i].X<chart.YAxis_StartCoord.X && coords[i+1].X>chart.YAxis_StartCoord.X)
				{
					insertIndex = i+1;
					// k is the slope and l the intercept of the line through the two points.
					// Example: (0,10) and (20,30) with the axis at x=10 give k=(10-30)/(0-20)=1
					// and l=(0*30-20*10)/(0-20)=10, so the crossing is at y=1*10+10=20. The strict
					// inequality above guarantees the two X values differ.
					float k = (coords[i].Y-coords[i+1].Y)/(coords[i].X-coords[i+1].X);
					float l = (coords[i].X * coords[i+1].Y - coords[i+1].X*coords[i].Y)/(coords[i].X-coords[i+1].X);
					crossPoint.X = chart.YAxis_StartCoord.X;
					crossPoint.Y = k*crossPoint.X + l;
					break;
				}
				else if(coords[i].X == chart.YAxis_StartCoord.X || coords[i+1].X == chart.YAxis_StartCoord.X)
				{
					insertIndex = coords.Length+1;
					containsZero = true;
					break;
				}
			}
			return crossPoint;
		}
		/// <summary>
		/// Counterpart of CalculateYAxisCrossPoint for the horizontal axis line (y =
		/// XAxis_StartCoord.Y). It expects coords sorted by descending Y.
		/// </summary>
		private PointF CalculateXAxisCrossPoint(PointF[] coords, ref int insertIndex, ref bool containsZero)
		{
			// Returns (0,0) when nothing crosses. Callers ignore it unless insertIndex changed.
			PointF crossPoint = new PointF(0,0);
			for(int i = 0;i<coords.Length-1;i++)
			{
				if(coords[i].Y>chart.XAxis_StartCoord.Y && coords[i+1].Y<chart.XAxis_StartCoord.Y)
				{
					insertIndex = i+1;
					// Solves y=k*x+l for x at the axis line. Example: (10,50) and (30,10) with the
					// axis at y=30 give k=40/-20=-2 and l=(100-1500)/-20=70, so x=(30-70)/-2=20.
					float k = (coords[i].Y-coords[i+1].Y)/(coords[i].X-coords[i+1].X);
					float l = (coords[i].X * coords[i+1].Y - coords[i+1].X*coords[i].Y)/(coords[i].X-coords[i+1].X);
					crossPoint.Y = chart.XAxis_StartCoord.Y;
					// A vertical segment has no finite slope, so its shared X is the crossing.
					if(coords[i].X == coords[i+1].X)
						crossPoint.X = coords[i].X;
					else
						crossPoint.X = (crossPoint.Y - l)/k;
					break;
				}
				else if(coords[i].Y == chart.XAxis_StartCoord.Y || coords[i+1].Y == chart.XAxis_StartCoord.Y)
				{
					insertIndex = coords.Length+1;
					containsZero = true;
					break;
				}
			}
			return crossPoint;
		}
		

		/// <summary>
		/// Places a point label centered horizontally on the marker. LabelAlignment picks its
		/// vertical spot: on the marker, above it, or below it, each clear of the marker by half
		/// its size plus LabelOffset.
		/// </summary>
		private RectangleF getLabelLayoutRect(
			string scatterLabel,
			PointF scatterCenter,
			float scatterSize)
		{
			// The measured text size grows by the border and its margin when a border is drawn, so
			// the layout rectangle covers the whole framed label.
			SizeF labelSize = CalculateTextSize(scatterLabel, chart.LabelFont);

			if(chart.LabelBorder != Border.None)
				labelSize = chart.SpaceCalculator.AddLabelBorder(labelSize, chart.LabelBorder, chart.LabelBorderMargin);
        
			RectangleF labelLayoutRect = RectangleF.Empty;
			labelLayoutRect.Size = labelSize;
			labelLayoutRect.X = scatterCenter.X - labelSize.Width / 2;
			switch(chart.LabelAlignment)
			{
				case StringAlignment.Center:
					labelLayoutRect.Y = scatterCenter.Y - labelSize.Height / 2;
					break;
				case StringAlignment.Far:
					// Far puts the label above the marker, since screen Y grows downward. Example:
					// center Y 100, marker size 10, label height 12, offset 2 gives
					// Y=100-5-12-2=81.
					labelLayoutRect.Y = scatterCenter.Y -scatterSize / 2 -  labelLayoutRect.Height -chart.LabelOffset;
					break;
				case StringAlignment.Near:
					// Near puts the label below the marker. The same numbers give Y=100+5+2=107.
					labelLayoutRect.Y = scatterCenter.Y + scatterSize / 2 + chart.LabelOffset;
					break;
			}
			return labelLayoutRect;
		}

		/// <summary>
		/// Builds one ArrayList of Scatter markers per primary series and appends it to
		/// chart.Scatters. Indices run on across all series.
		/// </summary>
		public void PrepareScatter()
		{
			int scatterIndex = 0;
			ArrayList customLabels = new ArrayList();
			// Horizontal charts sort points by descending Y and vertical ones by ascending X,
			// before markers are built in that order.
			if(chart.Horizontal)
				SortHorCoords();
			else
				SortVertCoords();

			for(int i = 0; i < chart.Coordinates.Count; i++)
			{
				PointF[] scatterPoints = (PointF[])chart.Coordinates[i];
				ArrayList scatList = new ArrayList(scatterPoints.Length);
				Shape sShape = getShape(i, chart.Shapes);
				double sz = getSize(i, chart.ShapeSizes);

				// customLabels is only replaced when series i has an entry. A series without one
				// reuses the list already held.
				if(chart.LabelType == LabelType.CustomText && chart.Labels.Count > i)
				{
					customLabels = chart.Labels[i] as ArrayList;
				}

				for(int j = 0; j < scatterPoints.Length; j++)
				{
					// Finds the axis entry whose coordinate equals this point exactly. Its Number
					// becomes the marker's value and the source of its Data label.
					AxisData ad = this.getAxisData(scatterPoints[j]);
					Scatter sct = new Scatter();
					sct.center = scatterPoints[j];
					sct.Shape = sShape;
					sct.Size = sz; 
					if(ad != null)
						sct.sValue = ad.Number;
					if(chart.LabelType != LabelType.Empty)
					{
						switch(chart.LabelType)
						{
							case LabelType.CustomText:
								if(customLabels.Count > j)
									sct.label = customLabels[j].ToString();
								break;
							case LabelType.Data:
								if(chart.Horizontal)
									sct.label = chart.formatData(ad.Number, AxisType.XAxis);
								else
									sct.label = chart.formatData(ad.Number, AxisType.YAxis);
								break;
						}
						sct.labelLayoutRect = getLabelLayoutRect(sct.Label, sct.center, (float)sct.Size);
					}
					// With MultiColoredShapes each point index picks its own colors. Otherwise the
					// whole series shares the colors picked by series index.
					if(chart.MultiColoredShapes)
					{
						sct.Pen = chart.getMultiColoredPen(j,chart.ShapePens, chart.ShapeBrushes);
						sct.Brush = chart.getMultiColoredBrush(j,chart.ShapeBrushes, chart.ShapePens);
					}
					else
					{
						sct.Pen = chart.getPen(i, chart.ShapePens, chart.ShapeBrushes);
						sct.Brush = chart.getBrush(i, chart.ShapeBrushes, chart.ShapePens);
					}
					sct.index = scatterIndex;
					scatterIndex++;
					scatList.Add(sct);
				}
				chart.Scatters.Add(scatList); 
			}
		}

		/// <summary>
		/// Mirror of PrepareScatter for the secondary series. It uses the Y2 shape, pen, brush and
		/// label collections and matches points against Y2AxisData by X. Its rows go into the same
		/// chart.Scatters, and numbering starts again from zero.
		/// </summary>
		public void PrepareY2Scatter()
		{
			int scatterIndex = 0;
			ArrayList customLabels = new ArrayList();
			if(chart.Horizontal)
				SortHorCoords();
			else
				SortVertCoords();

			for(int i = 0; i < chart.Coordinates2.Count; i++)
			{
				PointF[] scatterPoints = (PointF[])chart.Coordinates2[i];
				ArrayList scatList = new ArrayList(scatterPoints.Length);
				Shape sShape = getShape(i, chart.Y2Shapes);
				double sz = getSize(i, chart.Y2ShapeSizes);

				if(chart.LabelType == LabelType.CustomText && chart.Y2ScatterLabels.Count > i)
				{
					customLabels = chart.Y2ScatterLabels[i] as ArrayList;
				}

				for(int j = 0; j < scatterPoints.Length; j++)
				{
					AxisData ad = getY2AxisData(scatterPoints[j]);
					Scatter sct = new Scatter();
					sct.center = scatterPoints[j];
					sct.Shape = sShape;
					sct.Size = sz; 
					if(ad != null)
						sct.sValue = ad.Number;
					if(chart.LabelType != LabelType.Empty)
					{
						switch(chart.LabelType)
						{
							case LabelType.CustomText:
								if(customLabels.Count > j)
									sct.label = customLabels[j].ToString();
								break;
							case LabelType.Data:
								// Data labels here are always formatted with the Y2 axis settings,
								// whatever the orientation.
								sct.label = chart.formatData(ad.Number, AxisType.Y2Axis);
								break;
						}
						sct.labelLayoutRect = getLabelLayoutRect(sct.label, sct.center, (float)sct.Size);
					}
					if(chart.MultiColoredShapes)
					{
						sct.Pen = chart.getMultiColoredPen(j,chart.Y2ShapePens, chart.Y2ShapeBrushes);
						sct.Brush = chart.getMultiColoredBrush(j,chart.Y2ShapeBrushes, chart.Y2ShapePens);
					}
					else
					{
						sct.Pen = chart.getPen(i, chart.Y2ShapePens, chart.Y2ShapeBrushes);
						sct.Brush = chart.getBrush(i, chart.Y2ShapeBrushes, chart.Y2ShapePens);
					}
					sct.index = scatterIndex;
					scatterIndex++;
					scatList.Add(sct);
				}
				chart.Scatters.Add(scatList); 
			}
		}

		/// <summary>
		/// Adds two markers per summary value, one at each end of the plot span found by
		/// FindHorEdgePoints or FindVertEdgePoints. Indices continue after those of all rows
		/// already in chart.Scatters.
		/// </summary>
		public void PrepareSummaryScatter()
		{
			// Counting every marker already present makes the summary marker indices follow on
			// without overlap.
			int scatterIndex = 0;
			foreach(ArrayList scatterRow in chart.Scatters)
				scatterIndex += scatterRow.Count;
			ArrayList scatList = new ArrayList();
			PointF topLeft = PointF.Empty;
			PointF bottomRight = PointF.Empty;
			if(chart.Horizontal)
				this.FindHorEdgePoints(ref topLeft, ref bottomRight);
			else
				this.FindVertEdgePoints(ref topLeft, ref bottomRight);

			for(int i = 0; i < chart.summaryValuesHolder.Count; i++)
			{
				scatList = new ArrayList(2);
				AxisData summaryAD = chart.summaryValuesHolder[i] as AxisData;				
				Scatter sc1 = new Scatter();
				Scatter sc2 = new Scatter();
				sc1.index = scatterIndex;
				scatterIndex++;
				sc2.index = scatterIndex;
				scatterIndex++;
				sc1.sValue = summaryAD.Number;
				sc2.sValue = summaryAD.Number;
				PointF up = PointF.Empty;
				PointF bottom = PointF.Empty;

				// On a horizontal chart the summary value fixes an X, and the two markers sit at
				// the top and bottom edges of the line span. On a vertical chart it fixes a Y, and
				// they sit at the left and right edges.
				if(chart.Horizontal)
				{
					up = new PointF(summaryAD.Coordinate.X, topLeft.Y);	
					bottom = new PointF(summaryAD.Coordinate.X, bottomRight.Y);	
				
				}
				else
				{
					up = new PointF(topLeft.X, summaryAD.Coordinate.Y);
					bottom = new PointF(bottomRight.X, summaryAD.Coordinate.Y);
				}
				Shape sShape = getShape(i, chart.SummaryShapes);
				double sz = getSize(i, chart.SummaryShapeSizes);

				sc1.center = up;
				sc2.center = bottom;
				sc1.Shape = sShape;
				sc2.Shape = sShape;
				sc1.Size = sz; 
				sc2.Size = sz;
				sc1.label = summaryAD.Text;
				sc2.label = summaryAD.Text;
				sc1.Pen = chart.getPen(i, chart.SummaryPens, chart.SummaryBrushes);
				// The second marker's pen and brush come from Clone on the first marker's, instead
				// of sharing the same references.
				sc2.Pen = sc1.Pen.Clone() as MindFusion.Drawing.Pen;
				sc1.Brush = chart.getBrush(i, chart.SummaryBrushes, chart.SummaryPens);
				sc2.Brush = sc1.Brush.Clone() as MindFusion.Drawing.Brush;
				scatList.Add(sc1);
				scatList.Add(sc2);
				chart.Scatters.Add(scatList);
			}
		}

		public void PrepareVertLines()
		{
			PointF zeroPoint = new PointF(0,0);

			// One slot per data series plus one per summary value. Stacked charts count as a
			// single series.
			chart.countOfSeries = chart.YData.Count;
			chart.countOfSeries += chart.summaryValuesHolder.Count;
			if(chart.Stacked)
				chart.countOfSeries = 1;

			int insertIndex = -1;
			// Ascending X order is what CalculateYAxisCrossPoint and the first/last point test
			// below rely on.
			SortVertCoords();
			
			for(int i = 0;i<chart.Coordinates.Count;i++)
			{
				PointF[] linePoints = (PointF[])chart.Coordinates[i];
				ArrayList yData = chart.YData[i] as ArrayList;		
				// Length+1 is the no-insert sentinel. The loop index j never reaches it, so every
				// point is copied unchanged.
				insertIndex = linePoints.Length+1;
				Line line = new Line();
				line.index = chart.Lines.Count;
				if(linePoints.Length > 0)
					if(linePoints[0].X<=chart.YAxis_StartCoord.X && linePoints[linePoints.Length-1].X >chart.YAxis_StartCoord.X)
						zeroPoint = CalculateYAxisCrossPoint(linePoints, ref insertIndex, ref line.ContainsZero);
				// A crossing adds one slot. Example: points at X -10, 5 and 20 with the axis at 0
				// give insertIndex 1 and Coords [p0, cross, p1, p2].
				if(insertIndex!=linePoints.Length+1)
					line.Coords = new System.Drawing.PointF[linePoints.Length+1];
				else
					line.Coords = new System.Drawing.PointF[linePoints.Length];

				for(int j = 0;j<linePoints.Length;j++)
				{
					if(j<insertIndex)
						line.Coords[j] = linePoints[j];
					else
					{
						// At the insert position the crossing point goes in first. That point and
						// all later ones are shifted one slot to the right.
						if(j==insertIndex)
						{
							line.Coords[j] = zeroPoint;
							line.Coords[j+1] = new PointF(linePoints[j].X, linePoints[j].Y);
						}
						else
						{
							line.Coords[j+1] = linePoints[j];
						}
					}
					// sum and maxNum use absolute data values. SortLinesBySum and SortLinesByMax
					// later rank lines by them. Points beyond the data row's length add nothing.
					if(j<yData.Count)
					{
						line.sum += Math.Abs((double)yData[j]);
						if(Math.Abs((double)yData[j]) > line.MaxNum)
							line.maxNum = Math.Abs((double)yData[j]);
					}
				}
				line.Pen = chart.getPen(i);
				line.Brush = chart.getBrush(i);
				chart.Lines.Add(line);
			}
		}

		/// <summary>
		/// Same as PrepareVertLines for the secondary series, using Y2Data and the Y2 pens and
		/// brushes.
		/// </summary>
		public void PrepareVert2Lines()
		{
			PointF zeroPoint = new PointF(0,0);
			// Adds to the count set by PrepareVertLines rather than resetting it, so that method
			// has to run first.
			if(!chart.Stacked)
				chart.countOfSeries += chart.Coordinates2.Count;
			int insertIndex = -1;
			SortVertCoords();
			
			for(int i = 0;i<chart.Coordinates2.Count;i++)
			{
				PointF[] linePoints = (PointF[])chart.Coordinates2[i];
				ArrayList yData = chart.Y2Data[i] as ArrayList;		
				insertIndex = linePoints.Length+1;
				Line line = new Line();
				line.index = chart.Lines.Count;
				if(linePoints.Length > 0)
					if(linePoints[0].X<=chart.YAxis_StartCoord.X && linePoints[linePoints.Length-1].X >chart.YAxis_StartCoord.X)
						zeroPoint = CalculateYAxisCrossPoint(linePoints, ref insertIndex, ref line.ContainsZero);
				if(insertIndex!=linePoints.Length+1)
					line.Coords = new System.Drawing.PointF[linePoints.Length+1];
				else
					line.Coords = new System.Drawing.PointF[linePoints.Length];

				for(int j = 0;j<linePoints.Length;j++)
				{
					if(j<insertIndex)
						line.Coords[j] = linePoints[j];
					else
					{
						if(j==insertIndex)
						{
							line.Coords[j] = zeroPoint;
							line.Coords[j+1] = new PointF(linePoints[j].X, linePoints[j].Y);
						}
						else
						{
							line.Coords[j+1] = linePoints[j];
						}
					}
					if(j<yData.Count)
					{
						line.sum += Math.Abs((double)yData[j]);
						if(Math.Abs((double)yData[j]) > line.MaxNum)
							line.maxNum = Math.Abs((double)yData[j]);
					}
				}
				line.Pen = chart.getPen(i, chart.Y2ChartPens, chart.Y2ChartBrushes);
				line.Brush = chart.getBrush(i, chart.Y2ChartBrushes, chart.Y2ChartPens);
				chart.Lines.Add(line);
			}
		}

		/// <summary>
		/// Creates one row of bubbles per series. Each radius is scaled linearly between
		/// MinBubbleRadius and MaxBubbleRadius by the point's absolute value, relative to the
		/// smallest and largest absolute values of its own data row.
		/// </summary>
		public void PrepareVertBubbles()
		{
			int k = 0;
			double valuesSum = 0;
			int LnN = 0;
			int YN = 0;
			float dr = chart.MaxBubbleRadius - chart.MinBubbleRadius; 
			chart.countOfSeries = chart.Coordinates.Count;
			if(chart.Stacked)
				chart.countOfSeries = 1;

			for(int i = 0; i < chart.Coordinates.Count; i++)
			{
				PointF[] linePoints = (PointF[])chart.Coordinates[i];
				ArrayList bubList = new ArrayList(linePoints.Length);
				ArrayList customLabels = new ArrayList(1);
				ArrayList chartData = new ArrayList(1);
				valuesSum = 0;
				YN = 0;

				if(chart.LabelType == LabelType.CustomText && chart.Labels.Count > LnN)
				{
					customLabels = (ArrayList)chart.Labels[LnN];
				}
				// YN is still zero here, so any secondary data at all makes every series take its
				// values from Y2Data by series number. Otherwise YData is used.
				if(chart.Y2Data.Count>YN)
				{
					chartData = (ArrayList)chart.Y2Data[LnN];
				}
				else
				{
					chartData = (ArrayList)chart.YData[LnN];
				}
				// The copy is turned into absolute values and sorted, so its first item is the
				// smallest magnitude and its last the largest.
				ArrayList sortData = chartData.Clone() as ArrayList;
				for(int n = 0;n<sortData.Count;n++)
				{
					sortData[n] = Math.Abs((double)sortData[n]);
				}
				sortData.Sort();
				// dM is the span of absolute values. Equal values keep the default of one, so
				// every bubble gets the minimum radius.
				double dM = 1;
				if(sortData.Count > 0 && (double)sortData[sortData.Count-1] != (double)sortData[0])
					dM = (double)sortData[sortData.Count-1] - (double)sortData[0];
				if(chart.LabelType == LabelType.Percents)
				{
					foreach(double db in chartData)
					{
						valuesSum+=db;
					}
				}

				for(int j = 0; j < linePoints.Length; j++)
				{
					PointF linePoint = linePoints[j];
					Bubble bbl = new Bubble();
					bbl.index = k;
					k++;
					bbl.Center = linePoint;
					if(chartData.Count>YN)
						bbl.bValue = (double)chartData[YN];
					
					// Example: radii 5 to 25 and values 2, -6, 10 give sorted magnitudes 2, 6, 10
					// and dM=8. For -6, dl=4, so the radius is 5+4*(20/8)=15. The value 10 gets
					// 25.
					double dl = Math.Abs((double)chartData[YN]) - (double)sortData[0];
						bbl.Radius = chart.MinBubbleRadius + (float)dl*(dr/(float)dM);

					if(chart.MultiColored)
					{
						bbl.Brush = chart.getBrush(j, chart.ChartBrushes, chart.ChartPens);
						bbl.pen = chart.getPen(j, chart.ChartPens, chart.ChartBrushes);
					}
					else
					{
						bbl.Brush = chart.getBrush(i);
						bbl.pen = chart.getPen(i);
					}
					switch(chart.LabelType)
					{
						case LabelType.CustomText:
							if(customLabels.Count > YN)
								bbl.label = customLabels[YN].ToString();
							break;
						case LabelType.Data:
							bbl.label = chart.formatData((double)chartData[YN], AxisType.YAxis);
							break;
						case LabelType.Percents:
							double fraction = (double)chartData[YN]/valuesSum;
							// The percentage is the value's share of the signed sum of the row. It
							// is formatted with the X axis number settings, and a percent sign is
							// appended.
							string s = chart.formatNumber(fraction*100, chart.XAxisSettings.NumberFormat, chart.XAxisSettings.LabelPrefix, chart.XAxisSettings.LabelSuffix);
							s = s.Insert(s.Length,"%");
							bbl.label = s;
							break;
						default:
							bbl.label = "";
							break;
					}
					bubList.Add(bbl);
					YN++;
					// Data values are reused from the start when a series has more points than
					// values.
					if(YN>=chartData.Count)
						YN = 0;
				}
				chart.Bubbles.Add(bubList);
				LnN++;
			}
		}

		/// <summary>
		/// Horizontal counterpart of PrepareVertLines. Points are sorted by descending Y, and a
		/// point is inserted where a line crosses the X axis line.
		/// </summary>
		public void PrepareHorLines()
		{
			PointF zeroPoint = new PointF(0,0);
			chart.countOfSeries = chart.XData.Count;
			chart.countOfSeries += chart.summaryValuesHolder.Count;
			if(chart.Stacked)
				chart.countOfSeries = 1;
			int insertIndex = -1;
			SortHorCoords();						
			for(int i = 0;i<chart.Coordinates.Count;i++)
			{
				PointF[] linePoints = (PointF[])chart.Coordinates[i];
				ArrayList xData = chart.XData[i] as ArrayList;		
				insertIndex = linePoints.Length+1;
				Line line = new Line();
				if(linePoints.Length > 0)
					if(linePoints[0].Y>=chart.XAxis_StartCoord.Y && linePoints[linePoints.Length-1].Y <chart.XAxis_StartCoord.Y)
						zeroPoint = CalculateXAxisCrossPoint(linePoints, ref insertIndex, ref line.ContainsZero);
				if(insertIndex!=linePoints.Length+1)
					line.Coords = new System.Drawing.PointF[linePoints.Length+1];
				else
					line.Coords = new System.Drawing.PointF[linePoints.Length];

				for(int j = 0;j<linePoints.Length;j++)
				{
					if(j<insertIndex)
						line.Coords[j] = linePoints[j];
					else
					{
						if(j==insertIndex)
						{
							line.Coords[j] = zeroPoint;
							line.Coords[j+1] = new PointF(linePoints[j].X, linePoints[j].Y);
						}
						else
						{
							line.Coords[j+1] = linePoints[j];
						}
					}
					if(j<xData.Count)
					{
						line.sum += Math.Abs((double)xData[j]);
						if(Math.Abs((double)xData[j]) > line.MaxNum)
							line.maxNum = Math.Abs((double)xData[j]);
					}
				}
				line.Pen = chart.getPen(i);
				line.Brush = chart.getBrush(i);
				// The index equals the line's position in chart.Lines at the moment it is added.
				line.index = chart.Lines.Count;
				chart.Lines.Add(line);
			}
		}

		public void PrepareHor2Lines()
		{
			PointF zeroPoint = new PointF(0,0);
			if(!chart.Stacked)
				chart.countOfSeries += chart.Coordinates2.Count;
			int insertIndex = -1;
			SortHorCoords();
			
			for(int i = 0;i<chart.Coordinates2.Count;i++)
			{
				PointF[] linePoints = (PointF[])chart.Coordinates2[i];
				ArrayList xData;
				// When there are fewer Y2Data rows than secondary series, the last row supplies
				// the values for the rest.
				if(i < chart.Y2Data.Count)
				{
					xData = chart.Y2Data[i] as ArrayList;
				}
				else
				{
					xData = chart.Y2Data[chart.Y2Data.Count-1] as ArrayList;
				}
				insertIndex = linePoints.Length+1;
				Line line = new Line();
				if(linePoints.Length > 0)
					if(linePoints[0].Y>=chart.XAxis_StartCoord.Y && linePoints[linePoints.Length-1].Y <chart.XAxis_StartCoord.Y)
						zeroPoint = CalculateXAxisCrossPoint(linePoints, ref insertIndex, ref line.ContainsZero);
				if(insertIndex!=linePoints.Length+1)
					line.Coords = new System.Drawing.PointF[linePoints.Length+1];
				else
					line.Coords = new System.Drawing.PointF[linePoints.Length];

				for(int j = 0;j<linePoints.Length;j++)
				{
					if(j<insertIndex)
						line.Coords[j] = linePoints[j];
					else
					{
						if(j==insertIndex)
						{
							line.Coords[j] = zeroPoint;
							line.Coords[j+1] = new PointF(linePoints[j].X, linePoints[j].Y);
						}
						else
						{
							line.Coords[j+1] = linePoints[j];
						}
					}
					if(j<xData.Count)
					{
						line.sum += Math.Abs((double)xData[j]);
						if(Math.Abs((double)xData[j]) > line.MaxNum)
							line.maxNum = Math.Abs((double)xData[j]);
					}
				}
				line.Pen = chart.getPen(i, chart.Y2ChartPens, chart.Y2ChartBrushes);
				line.Brush = chart.getBrush(i, chart.Y2ChartBrushes, chart.Y2ChartPens);
				line.index = chart.Lines.Count;
				chart.Lines.Add(line);
			}
		}

		/// <summary>
		/// Widens the span to the leftmost and rightmost X of every point in chart.Lines, keeping Y
		/// at the X axis line. startPoint is seeded at the far end of the axis and endPoint at its
		/// start, so any point moves them. With no lines, startPoint stays right of endPoint. The
		/// callers' incoming values are overwritten.
		/// </summary>
		private void FindVertEdgePoints(ref PointF startPoint, ref PointF endPoint)
		{
			startPoint = new PointF(chart.XAxis_StartCoord.X+chart.xAxisLengthCalc , chart.XAxis_StartCoord.Y); 
			endPoint = new PointF(chart.XAxis_StartCoord.X, chart.XAxis_StartCoord.Y); 
			for(int j = 0; j < chart.Lines.Count; j++)
			{
				Line tempLine = chart.Lines[j] as Line;
				foreach(PointF point in tempLine.Coords)
				{
					if(point.X < startPoint.X)
						startPoint.X = point.X;
					if(point.X > endPoint.X)
						endPoint.X = point.X;
				}
			}
		}

		private void FindHorEdgePoints(ref PointF startPoint, ref PointF endPoint)
		{
			// startPoint.Y ends as the largest of the axis start Y and every line point's Y.
			// endPoint.Y ends as the smallest of the axis end Y and every point's Y. X stays at
			// the Y axis.
			startPoint = chart.YAxis_StartCoord; 
			endPoint = new PointF(chart.YAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc); 
			for(int j = 0; j < chart.Lines.Count; j++)
			{
				Line tempLine = chart.Lines[j] as Line;
				foreach(PointF point in tempLine.Coords)
				{
					if(point.Y > startPoint.Y)
						startPoint.Y = point.Y;
					if(point.Y < endPoint.Y)
						endPoint.Y = point.Y;
				}
			}
		}

		/// <summary>
		/// Adds one line per summary value, drawn across the span of the existing lines at the
		/// value's Y. When that span straddles the Y axis, a middle point at the axis is added. The
		/// lines then match data lines, which also carry a point at the crossing.
		/// </summary>
		internal void PrepareVertSummaryVals()
		{
			AxisData summaryAD;
			int zexyPoint = 0;
			PointF topLeft = chart.XAxis_StartCoord;
			PointF bottomRight = new PointF(chart.XAxis_StartCoord.X+chart.xAxisLengthCalc, chart.XAxis_StartCoord.Y);
			this.FindVertEdgePoints(ref topLeft, ref bottomRight);

			for(int i = 0; i < chart.summaryValuesHolder.Count; i++)
			{	
				Line line = new Line();
				line.index = chart.Lines.Count;
				zexyPoint = 0;
				summaryAD = chart.summaryValuesHolder[i] as AxisData;
				if(topLeft.X<chart.YAxis_StartCoord.X && bottomRight.X >chart.YAxis_StartCoord.X)
				{
					zexyPoint =1;
				}
				// Example: a span from X 20 to 300 with the axis at 100 gives three points, at 20,
				// 100 and 300. A span entirely right of the axis gives two.
				line.Coords = new PointF[2+zexyPoint];
				line.Coords[0] = new PointF(topLeft.X, summaryAD.Coordinate.Y);
				if(zexyPoint>0)
				{
					line.Coords[1] = new PointF(chart.YAxis_StartCoord.X, summaryAD.Coordinate.Y);
				}
				line.Coords[1+zexyPoint] = new PointF(bottomRight.X, summaryAD.Coordinate.Y);

				line.Pen = chart.getPen(i, chart.SummaryPens, chart.SummaryBrushes);
				line.Brush = chart.getBrush(i, chart.SummaryBrushes, chart.SummaryPens);

				// Sum and maximum are both the absolute summary value, so the line sorting methods
				// rank summary lines alongside data lines.
				line.maxNum = Math.Abs(summaryAD.Number); 
				line.sum = Math.Abs(summaryAD.Number);
				chart.Lines.Add(line);
			}
		}

		/// <summary>
		/// Vertical mirror of PrepareVertSummaryVals. Each summary value becomes a line at its X,
		/// running from the largest to the smallest Y of the existing lines. A middle point is
		/// added at the X axis line when the span straddles it.
		/// </summary>
		internal void PrepareHorSummaryVals()
		{
			AxisData summaryAD;
			int zexyPoint = 0;
			PointF topLeft = new PointF(0,0);
			PointF bottomRight = new PointF(0,0);
			this.FindHorEdgePoints(ref topLeft, ref bottomRight);
		
			for(int i = 0; i < chart.summaryValuesHolder.Count; i++)
			{	
				Line line = new Line();
				zexyPoint = 0;
				summaryAD = chart.summaryValuesHolder[i] as AxisData;
				if(topLeft.Y>chart.XAxis_StartCoord.Y && bottomRight.Y <chart.XAxis_StartCoord.Y)
				{
					zexyPoint =1;
				}
				line.Coords = new PointF[2+zexyPoint];
				line.Coords[0] = new PointF(summaryAD.Coordinate.X, topLeft.Y);
				if(zexyPoint>0)
				{
					line.Coords[1] = new PointF(summaryAD.Coordinate.X, chart.XAxis_StartCoord.Y);
				}
				line.Coords[1+zexyPoint] = new PointF(summaryAD.Coordinate.X, bottomRight.Y);

				line.Pen = chart.getPen(i, chart.SummaryPens, chart.SummaryBrushes);
				line.Brush = chart.getBrush(i, chart.SummaryBrushes, chart.SummaryPens);

				line.maxNum = Math.Abs(summaryAD.Number); 
				line.sum = Math.Abs(summaryAD.Number);
				line.index = chart.Lines.Count;
				chart.Lines.Add(line);
			}
		}

		/// <summary>
		/// Matches on exact float equality of the value-axis coordinate and returns the first hit,
		/// or null when none matches.
		/// </summary>
		private AxisData getAxisData(PointF topLeft)
		{
			if(chart.Horizontal)
			{
				foreach(AxisData ad in chart.XAxisData)
				{
					if(ad.Coordinate.X == topLeft.X)
						return ad;
				}
			}
			else
			{
				foreach(AxisData ad in chart.YAxisData)
				{
					if(ad.Coordinate.Y == topLeft.Y)
						return ad; 
				}
			}
			return null;
		}

		private AxisData getY2AxisData(PointF topLeft)
		{
			// Always compares X, whatever the chart orientation.
			foreach(AxisData ad in chart.Y2AxisData)
			{
				if(ad.Coordinate.X == topLeft.X)
					return ad;
			}
			return null;
		}

		/// <summary>
		/// Sort lines by Sum 
		/// </summary>
		internal void SortLinesBySum()
		{
			// Exchange sort into ascending Sum. Lines with equal sums are ordered by fewer Coords
			// first, so a line without an inserted crossing point comes before an otherwise equal
			// one.
			for(int i = 0; i <= chart.Lines.Count - 1; i++)
			{
				Line nowLine = chart.Lines[i] as Line; 
				for(int j = i+1; j < chart.Lines.Count; j++)
				{
					if((chart.Lines[j] as Line).Sum < nowLine.Sum)
					{
						nowLine = chart.Lines[j] as Line;
						chart.Lines[j] = chart.Lines[i];
						chart.Lines[i] = nowLine;
					}
					if((chart.Lines[j] as Line).Sum == nowLine.Sum && (chart.Lines[j] as Line).Coords.Length < nowLine.Coords.Length)
					{
						nowLine = chart.Lines[j] as Line;
						chart.Lines[j] = chart.Lines[i];
						chart.Lines[i] = nowLine;
					}
				}
			}
		}

		/// <summary>
		/// Sort lines by Max  
		/// </summary>
		internal void SortLinesByMax()
		{
			// Same exchange pattern, but ordered by descending MaxNum. Ties still put the line
			// with fewer Coords first.
			for(int i = 0; i <= chart.Lines.Count -1; i++)
			{
				Line nowLine = chart.Lines[i] as Line; 
				for(int j = i+1; j < chart.Lines.Count; j++)
				{
					if((chart.Lines[j] as Line).MaxNum > nowLine.MaxNum)
					{
						nowLine = chart.Lines[j] as Line;
						chart.Lines[j] = chart.Lines[i];
						chart.Lines[i] = nowLine;
					}
					if((chart.Lines[j] as Line).MaxNum == nowLine.MaxNum && (chart.Lines[j] as Line).Coords.Length < nowLine.Coords.Length)
					{
						nowLine = chart.Lines[j] as Line;
						chart.Lines[j] = chart.Lines[i];
						chart.Lines[i] = nowLine;
					}
				}
			}
		}

		internal void SortBubbles()
		{
			// Computes one sort key per bubble row, then orders rows by descending key, swapping
			// keys and rows together so they stay aligned.
			double[] maxValues = new Double[chart.Bubbles.Count];
			int j = 0;
			foreach(ArrayList bubblesRow in chart.Bubbles)
			{
				// Double.MinValue lets any value win the MaxValue comparison. Sum starts from zero
				// instead. If the setting is neither, every key stays Double.MinValue and no row
				// moves.
				double maximum = Double.MinValue;
				if(chart.SortSeriesBy == SortSeriesBy.Sum)
					maximum = 0;

				foreach(Bubble ba in bubblesRow)
				{
					if(ba.Value > maximum && chart.SortSeriesBy == SortSeriesBy.MaxValue)
						maximum = ba.Value;
					else if(chart.SortSeriesBy == SortSeriesBy.Sum)
						maximum += ba.Value;
				}
				maxValues[j] = maximum;
				j++;
			}
			for(int i = 0; i <= maxValues.Length-1; i++)
			{
				double max = maxValues[i];
				ArrayList series = ((ArrayList)(chart.Bubbles[i]));
				for(j = i + 1; j < maxValues.Length; j++)
				{
					if(maxValues[j] > max)
					{
						max = maxValues[j]; 
						maxValues[j] = maxValues[i];
						maxValues[i] = max;
						series = ((ArrayList)(chart.Bubbles[j]));
						chart.Bubbles[j] = chart.Bubbles[i];
						chart.Bubbles[i] = series;
					}
				}
			}
		}

		/// <summary>
		/// Same key and ordering scheme as SortBubbles, applied to the rows of scatter markers.
		/// </summary>
		internal void SortScatters()
		{
			double[] maxValues = new Double[chart.Scatters.Count];
			int j = 0;
			foreach(ArrayList scatterRow in chart.Scatters)
			{
				double maximum = Double.MinValue;
				if(chart.SortSeriesBy == SortSeriesBy.Sum)
					maximum = 0;

				foreach(Scatter scatter in scatterRow)
				{
					if(scatter.Value > maximum && chart.SortSeriesBy == SortSeriesBy.MaxValue)
						maximum = scatter.Value;
					else if(chart.SortSeriesBy == SortSeriesBy.Sum)
						maximum += scatter.Value;
				}
				maxValues[j] = maximum;
				j++;
			}
			for(int i = 0; i <= maxValues.Length-1; i++)
			{
				double max = maxValues[i];
				ArrayList series = ((ArrayList)(chart.Scatters[i]));
				for(j = i + 1; j < maxValues.Length; j++)
				{
					if(maxValues[j] > max)
					{
						max = maxValues[j]; 
						maxValues[j] = maxValues[i];
						maxValues[i] = max;
						series = ((ArrayList)(chart.Scatters[j]));
						chart.Scatters[j] = chart.Scatters[i];
						chart.Scatters[i] = series;
					}
				}
			}
		}

		/// <summary>
		/// Sorts every primary and secondary point array in place by ascending X using a simple
		/// exchange sort.
		/// </summary>
		private void SortVertCoords()
		{
			PointF[] linePoints;
			PointF tmp;
			for(int i = 0;i<chart.Coordinates.Count;i++)
			{
				linePoints = (PointF[])chart.Coordinates[i];
				for(int j = 0; j<linePoints.Length-1 ;j++)
				{
					for(int k = j+1;k<linePoints.Length;k++)
					{	
						if(linePoints[k].X < linePoints[j].X)
						{
							tmp = linePoints[j];
							linePoints[j] = linePoints[k];
							linePoints[k] = tmp;
						}
					}
				}
				chart.Coordinates[i] = linePoints;
			}
			for(int i = 0;i<chart.Coordinates2.Count;i++)
			{
				linePoints = (PointF[])chart.Coordinates2[i];
				for(int j = 0; j<linePoints.Length-1 ;j++)
				{
					for(int k = j+1;k<linePoints.Length;k++)
					{	
						if(linePoints[k].X < linePoints[j].X)
						{
							tmp = linePoints[j];
							linePoints[j] = linePoints[k];
							linePoints[k] = tmp;
						}
					}
				}
				chart.Coordinates2[i] = linePoints;
			}
		}
		/// <summary>
		/// Sorts each primary point array in place by descending screen Y. Only chart.Coordinates
		/// is sorted; Coordinates2 rows keep their order.
		/// </summary>
		private void SortHorCoords()
		{
			PointF[] linePoints;
			PointF tmp;	
			for(int i = 0;i<chart.Coordinates.Count;i++)
			{
				linePoints = (PointF[])chart.Coordinates[i];
				for(int j = 0; j<linePoints.Length-1 ;j++)
				{
					for(int k = j+1;k<linePoints.Length;k++)
					{	
						if(linePoints[k].Y > linePoints[j].Y)
						{
							tmp = linePoints[j];
							linePoints[j] = linePoints[k];
							linePoints[k] = tmp;
						}
					}
				}
				chart.Coordinates[i] = linePoints;
			}
		}

		internal override void AddDepth3DSpace()
		{
			chart.distBtwSeriesCalc = chart.DistBtwSeries;
		
			int count = 0;
			// 3D line and area charts reserve depth for every series, including summary and
			// secondary ones. A bubble flag then replaces the count with the primary series count.
			if((chart.LineType & LineTypes.Line3D) != 0 || (chart.LineType & LineTypes.Area3D) != 0)
			{
				count = chart.Coordinates.Count + chart.summaryValuesHolder.Count + chart.Coordinates2.Count;
			}
			if((chart.LineType & LineTypes.Bubble) != 0)
			{
				count = chart.Coordinates.Count;
			}
			// Each series takes half of Depth3D, and each gap between series takes half the
			// spacing. Example: depth 10, spacing 4 and three series give 15+2*2=19.
			chart.depth3DSpace = (chart.Depth3D / 2) * (float)count;
			if(count > 1)
			{
				chart.depth3DSpace += (chart.distBtwSeriesCalc/ 2) * (count-1);
			}
			
			// The depth is drawn at 45 degrees. The plot area therefore grows upward by
			// depth*sin(45°), about 13.4 for 19, and rightward by the full depth.
			float turnY = (float)Math.Sin(Math.PI/4);
			float plotAreaY = chart.depth3DSpace * turnY;
			if(plotAreaY>0)
			{
				chart.plotAreaWLabelsRect.Height += plotAreaY;
				chart.plotAreaWLabelsRect.Offset(0, -plotAreaY);
			}
			chart.plotAreaWLabelsRect.Width += chart.depth3DSpace;
		}

		/// <summary>
		/// Each row in labelsData is one line of X axis labels. Heights add up, with LabelSpan
		/// between rows, and the widest row sets the width. xHeights records each row's share.
		/// </summary>
		private void calculateXDataSize(ArrayList labelsData)
		{
			xHeights = new float[labelsData.Count];
			chart.XDataSize.Height = 0;
			for(int i=0; i<labelsData.Count; i++)
			{
				SizeF temp = CalculateLongestTextSize(AxisType.XAxis, (ArrayList)labelsData[i]); 
				if(i > 0)
					temp.Height += chart.XAxisSettings.LabelSpan;
				xHeights[i] = temp.Height;
				chart.XDataSize.Height += temp.Height;
				if(chart.XDataSize.Width < temp.Width)
					chart.XDataSize.Width = temp.Width;
			}
			// Marker length and label offset are added only when some label height was measured.
			if(chart.XDataSize.Height > 0)
			{
				chart.XDataSize.Height += chart.XAxisSettings.DivMarkerLength;
				chart.XDataSize.Height += chart.XAxisSettings.LabelOffset;
			}
		}

		/// <summary>
		/// Y axis counterpart: each label row adds a column of width, with LabelSpan between
		/// columns, and the tallest row sets the height.
		/// </summary>
		private void calculateYDataSize(ArrayList labelsData)
		{
			yWidths = new float[labelsData.Count];
			chart.YDataSize.Width = 0;
			for(int i=0; i<labelsData.Count; i++)
			{
				SizeF temp = CalculateLongestTextSize(AxisType.YAxis, (ArrayList)labelsData[i]); 
				if(i > 0)
					temp.Width += chart.YAxisSettings.LabelSpan;
				yWidths[i] = temp.Width;
				chart.YDataSize.Width += temp.Width;
				if(chart.YDataSize.Height < temp.Height)
					chart.YDataSize.Height = temp.Height;
			}
			if(chart.YDataSize.Height > 0)
			{
				chart.YDataSize.Width += chart.YAxisSettings.DivMarkerLength;
				chart.YDataSize.Width += chart.YAxisSettings.LabelOffset;
			}
		}

		internal override void CalculateDataSize(AxisType axisType, double[] axDelimiters)
		{
			// Chart-data labels measure the data rows, custom text measures the label rows, and
			// any other setting falls back to the base measurement.
			if(axisType == AxisType.XAxis)
			{ 
				switch(chart.XAxisSettings.LabelType)
				{							
					case AxisLabelType.ChartData:
						this.calculateXDataSize((ArrayList)chart.XData);
						break;
					case AxisLabelType.CustomText:
						this.calculateXDataSize((ArrayList)chart.XLabels);
						break;
					case AxisLabelType.AutoScale:
					case AxisLabelType.Empty:
					default:
						base.CalculateDataSize(AxisType.XAxis, axDelimiters);
						break;
				}
				// Summary labels are measured on the X axis when summarizeXData is set, otherwise
				// on the Y axis below. The matching data size grows by their size plus one
				// LabelSpan.
				if(chart.summarizeXData && chart.summaryValuesHolder.Count > 0)
				{ 
					chart.summarySize = this.CalculateSummarySize(chart.summaryValuesHolder, true);
					chart.XDataSize.Height += chart.summarySize.Height;
					if(chart.XDataSize.Height > 0)
					{
						chart.XDataSize.Height += chart.XAxisSettings.LabelSpan;
					}
				}
			}
			else if(axisType == AxisType.YAxis)
			{
				switch(chart.YAxisSettings.LabelType)
				{			
					case AxisLabelType.ChartData:
						this.calculateYDataSize((ArrayList)chart.YData);
						break;
					case AxisLabelType.CustomText:
						this.calculateYDataSize((ArrayList)chart.YLabels);
						break;
					case AxisLabelType.AutoScale:
					case AxisLabelType.Empty:
					default:
						base.CalculateDataSize(AxisType.YAxis, axDelimiters);
						break;
				}
				if(!chart.summarizeXData && chart.summaryValuesHolder.Count > 0)
				{ 
					chart.summarySize = this.CalculateSummarySize(chart.summaryValuesHolder, false);
					chart.YDataSize.Width += chart.summarySize.Width;
					if(chart.YDataSize.Width > 0)
					{
						chart.YDataSize.Width += chart.YAxisSettings.LabelSpan;
					}
				}
			}
			else if(axisType == AxisType.Y2Axis)
			{
				switch(chart.Y2AxisSettings.LabelType)
				{	
					case AxisLabelType.ChartData:
							this.calculateY2DataSize((ArrayList)chart.Y2Data);
						break;
					case AxisLabelType.CustomText:
							this.calculateY2DataSize((ArrayList)chart.Y2Labels);
						break;
					case AxisLabelType.AutoScale:
					case AxisLabelType.Empty:
					default:
						base.CalculateDataSize(AxisType.Y2Axis, axDelimiters);
						break;
				}
			}
		}
	}
}
