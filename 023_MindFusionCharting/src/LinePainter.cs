/*
 * Paints the series of a line chart (flat lines, filled areas, scatter markers, and their 3D
 * ribbons and side faces) onto the plot area. Each of the four Draw...Lines entry points first
 * keeps, for every series, the indexes of the points lying on one side of an axis start
 * coordinate. It then passes those index lists to the line, area, ribbon and shadow painters in a
 * fixed back-to-front order, wrapped by calls to the inherited 3D axis painters. Depth uses an
 * oblique projection: pushing a point d units back adds d to X and subtracts d·sin(45°) from Y.
 * Every shape becomes a GraphicsPath handed to the chart's pathOperator delegate with a brush and
 * pen, and the painters report whether any counted call returned true.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Drawing.Drawing2D;

using MindFusion.Drawing;

namespace MindFusion.Charting
{
	internal class LinePainter : AxesPainter
	{
		/// <summary>
		/// Read live at draw time for Stacked, LineType, depth3DSpace, the data types used by the
		/// shadow painters and scatterPainter, unlike the fields below, which the constructor fills
		/// once.
		/// </summary>
		private LineChart chart;
		/// <summary>
		/// Flag set tested with bitwise AND; several bits can be on together, so one series may get
		/// area, line, 3D and scatter passes in the same call.
		/// </summary>
		private LineTypes lineType;
		private ArrayList lines;
		/// <summary>
		/// Only its Y is used: it is the split value for the Hor point filters and the baseline
		/// that vertical areas and shadows close against.
		/// </summary>
		private PointF XAxis_StartCoord;
		/// <summary>
		/// Only its X is used: it is the split value for the Vert point filters and the baseline
		/// that horizontal areas and shadows close against.
		/// </summary>
		private PointF YAxis_StartCoord;

		private IGraphics g;

		/// <summary>
		/// Added to the axis coordinate only by the Neg filters. With offset 0, a point exactly on
		/// the axis is kept by both the Pos and Neg pass. With a positive offset, points strictly
		/// between the axis and axis+offset are kept by neither.
		/// </summary>
		private float offset;
		/// <summary>
		/// Full extrusion depth; ribbons and side faces push their back edge depth3D/2 along the
		/// oblique.
		/// </summary>
		private float depth3D;
		/// <summary>
		/// Gap folded into the per-slot step between non-stacked series: step = (depth3D +
		/// distBtwSeriesCalc) / 2.
		/// </summary>
		private float distBtwSeriesCalc;
		/// <summary>
		/// When set, point runs are joined with cardinal splines (AddCurve) instead of straight
		/// segments (AddLines).
		/// </summary>
		private bool curve;
		/// <summary>
		/// Only its Count is read; any entry makes the entry methods finish with DrawY2_3DAxes.
		/// </summary>
		private IList Y2Data;
		private DataType xDataType;
		private DataType yDataType;

		/// <summary>
		/// Receives every path built here, together with a brush and a pen, either of which may be
		/// passed as null; its bool result is what the Draw methods fold into their return values.
		/// </summary>
		PathOperator pathOperator;

		/// <summary>
		/// Value-type settings such as lineType, offset, curve and depth3D are copied here, so
		/// later changes to those chart properties are not seen by this painter. Stacked and
		/// LineType are also read from chart during each call.
		/// </summary>
		internal LinePainter( LineChart theChart):base(theChart)
		{
			chart = theChart;
			lineType = theChart.LineType;
			lines = theChart.Lines;
			XAxis_StartCoord = theChart.XAxis_StartCoord;
			YAxis_StartCoord = theChart.YAxis_StartCoord;
			g = theChart.ChartGraphics;
			offset = theChart.Offset;
			curve = theChart.Curve;
			depth3D = theChart.Depth3D;
			Y2Data = theChart.Y2Data;
			xDataType = theChart.xDataType;
			yDataType = theChart.yDataType;
			distBtwSeriesCalc = theChart.distBtwSeriesCalc;

			pathOperator = chart.pathOperator;
		}

		/// <summary>
		/// Draws the parts of every series whose screen Y is at most XAxis_StartCoord.Y; the plot
		/// background is painted first only when yDataType is Positive.
		/// </summary>
		internal void DrawPosHorLines()
		{
			Line line;

			ArrayList pointIndexes = new ArrayList(lines.Count);
			ArrayList tempPointIndexes;

			// Any of the three 3D kinds enables the 3D axis passes; Bubble3D counts too, so a
			// bubble-only chart still gets its 3D axes around the series.
			bool thereIs3D = false;
			if (((lineType & LineTypes.Line3D)>0) ||
				((lineType & LineTypes.Area3D)>0) ||
				((lineType & LineTypes.Bubble3D)>0))
				thereIs3D = true;

			if (yDataType==DataType.Positive)
				DrawPlotAreaBack();

			pointIndexes = new ArrayList(lines.Count);

			// One index list per series, in series order, so pointIndexes[lineNo] always matches
			// lines[lineNo]; a series with no qualifying point still gets an empty list.
			for (int lineNo = 0 ; lineNo < lines.Count; lineNo ++)
			{
				line = (Line) lines[lineNo];

				tempPointIndexes = new ArrayList(line.Coords.Length);

				for (int Point = 0; Point < line.Coords.Length; Point ++ )
				{
					// A point lying exactly on the axis is kept here.
					if (line.Coords[Point].Y <= XAxis_StartCoord.Y)
						tempPointIndexes.Add(Point);
				}

				pointIndexes.Add(tempPointIndexes);
			}

			// Stacked series share depth slot 0, so 3D backs are drawn for all series first, then
			// all fronts, with the 3D axis drawn once before and once after.
			if (chart.Stacked)
			{
				if (pointIndexes.Count > 0)
				{
					if (thereIs3D)
						DrawHor3DAxis(false, true, 0);
				}

				// First pass: back parts for every series, meaning area faces with beforeDrawing
				// true and then the 3D ribbon, straight or curved.
				for (int lineNo = 0 ; lineNo < pointIndexes.Count; lineNo ++)
				{
					if ((lineType & LineTypes.Area3D) > 0)
						DrawHorAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,false,true);
					if ((chart.LineType & LineTypes.Line3D) > 0)
					{
						if (curve)
							DrawHorCurve3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
						else
							DrawHorLine3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);

					}
				}
				// Second pass: areas, then flat lines, then faces with beforeDrawing false, then
				// scatter markers, so each later shape lies on top of the earlier ones.
				for (int lineNo = 0 ; lineNo < pointIndexes.Count; lineNo ++)
				{

					if (((lineType & LineTypes.Area3D) > 0) ||
						((lineType & LineTypes.Area) > 0))
						DrawHorArea(pointIndexes[lineNo] as ArrayList, lineNo);
					if ((chart.LineType & LineTypes.Line) > 0)
						DrawHorLine(pointIndexes[lineNo] as ArrayList, lineNo);
					if ((lineType & LineTypes.Area3D)>0)
						DrawHorAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,false,false);
					if ((lineType & LineTypes.Scatter)>0)
						chart.scatterPainter.DrawPosHorScatter(lineNo);
				}

				if (pointIndexes.Count > 0)
				{
					if (thereIs3D)
						DrawHor3DAxis(false, false, 0);
				}
			}
			else //!chart.Stacked
			{
				// Non-stacked series occupy separate slots: series 0 gets slot lines.Count-1
				// (farthest back) and the last series gets slot 0, so iterating from 0 paints back
				// to front. With 3 series, lineNo 0, 1, 2 map to slots 2, 1, 0.
				for (int lineNo = 0; lineNo < pointIndexes.Count ; lineNo ++)
				{
					// The slot's 3D axis is drawn only when depth3DSpace is positive, and it is
					// drawn even when this series kept no points.
					if (thereIs3D && chart.depth3DSpace>0)
						DrawHor3DAxis(false, true, lines.Count - 1 - lineNo);

					// A series with no kept points draws no shapes, but its axis calls above and
					// below still run.
					if ((pointIndexes[lineNo] as ArrayList).Count > 0)
					{
						if ((lineType & LineTypes.Area3D)>0)
							DrawHorAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,false,true);
						if ((chart.LineType & LineTypes.Line3D)>0)
						{
							if (curve)
								DrawHorCurve3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
							else
								DrawHorLine3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
						}

						if (((lineType & LineTypes.Area3D) > 0) ||
							((lineType & LineTypes.Area) > 0))
						{
							DrawHorArea(pointIndexes[lineNo] as ArrayList, lineNo);
						}
						if ((chart.LineType & LineTypes.Line) > 0)
						{
							DrawHorLine(pointIndexes[lineNo] as ArrayList, lineNo);
						}
						if ((lineType & LineTypes.Scatter) > 0)
						{
							chart.scatterPainter.DrawPosHorScatter(lineNo);
						}
					}

					if (thereIs3D && chart.depth3DSpace>0)
						DrawHor3DAxis(false, false, lines.Count - 1 - lineNo);
				}
			}

			// Drawn after every series so the secondary 3D axes sit on top of them.
			if (Y2Data.Count > 0)
				DrawY2_3DAxes();
		}

		/// <summary>
		/// Draws the parts of every series whose X is at most YAxis_StartCoord.X + offset; unlike
		/// the Pos variants, it always paints the plot background first.
		/// </summary>
		internal void DrawNegVertLines()
		{
			Line line;

			ArrayList pointIndexes = new ArrayList(lines.Count);
			ArrayList tempPointIndexes;

			bool thereIs3D = false;
			if (((lineType & LineTypes.Line3D)>0) ||
				((lineType & LineTypes.Area3D)>0) ||
				((lineType & LineTypes.Bubble3D)>0))
				thereIs3D = true;

			DrawPlotAreaBack();

			for (int lineNo = 0 ; lineNo < lines.Count; lineNo ++)
			{
				line = (Line) lines[lineNo];

				tempPointIndexes = new ArrayList(line.Coords.Length);

				for (int Point = 0; Point < line.Coords.Length; Point ++ )
				{
					// Offset widens or narrows this side relative to DrawPosVertLines, which
					// compares against YAxis_StartCoord.X alone.
					if (line.Coords[Point].X <= YAxis_StartCoord.X + offset)
						tempPointIndexes.Add(Point);
				}

				pointIndexes.Add(tempPointIndexes);
			}

			if (chart.Stacked)
			{
				if (pointIndexes.Count > 0)
				{
					// Both Neg methods pass true as the first argument to the 3D axis and shadow
					// painters, and both Pos methods pass false; the second argument is true
					// before the series and false after.
					if (thereIs3D)
						DrawVert3DAxis(true, true, 0);
				}

				for (int lineNo = 0 ; lineNo < pointIndexes.Count; lineNo ++)
				{
					if ((lineType & LineTypes.Area3D) > 0)
						DrawVertAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,true,true);
					if ((lineType & LineTypes.Line3D) > 0)
					{
						if (curve)
							DrawVertCurve3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
						else
							DrawVertLine3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);

					}
				}

				for (int lineNo = 0 ; lineNo < pointIndexes.Count; lineNo ++)
				{
					if (((lineType & LineTypes.Area)>0) ||
						((lineType & LineTypes.Area3D)>0))
						DrawVertArea(pointIndexes[lineNo] as ArrayList, lineNo);
					if ((chart.LineType & LineTypes.Line) > 0)
						DrawVertLine(pointIndexes[lineNo] as ArrayList, lineNo);
					if ((lineType & LineTypes.Area3D)>0)
						DrawVertAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,true,false);
					if ((lineType & LineTypes.Scatter)>0)
						chart.scatterPainter.DrawNegVertScatter(lineNo);
				}

				if (pointIndexes.Count > 0)
				{
					if (thereIs3D)
						DrawVert3DAxis(true, false, 0);
				}
			}
			else
			{
				for (int lineNo = 0; lineNo < pointIndexes.Count ; lineNo ++)
				{
					if (thereIs3D && chart.depth3DSpace>0)
						DrawVert3DAxis(true, true, lines.Count - 1 - lineNo);

					if ((pointIndexes[lineNo] as ArrayList).Count > 0)
					{
						if ((lineType & LineTypes.Area3D)>0)
							DrawVertAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,true,true);
						if ((chart.LineType & LineTypes.Line3D)>0)
						{
							if (curve)
								DrawVertCurve3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
							else
								DrawVertLine3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
						}

						if (((lineType & LineTypes.Area3D) > 0) ||
							((lineType & LineTypes.Area) > 0))
						{
							DrawVertArea(pointIndexes[lineNo] as ArrayList , lineNo);
						}
						if ((chart.LineType & LineTypes.Line) > 0)
						{
							DrawVertLine(pointIndexes[lineNo] as ArrayList , lineNo);
						}
						if ((lineType & LineTypes.Scatter) > 0)
						{
							chart.scatterPainter.DrawNegVertScatter(lineNo);
						}
					}

					if (thereIs3D && chart.depth3DSpace>0 )
						DrawVert3DAxis(true, false, lines.Count - 1 - lineNo);

				}
			}

			// Unlike the Pos methods, the Y2 3D axes are drawn here only when xDataType is
			// Negative.
			if (Y2Data.Count >0 && (xDataType==DataType.Negative))
				DrawY2_3DAxes();
		}

		/// <summary>
		/// Draws the parts of every series whose screen Y is at least XAxis_StartCoord.Y + offset,
		/// always painting the plot background first.
		/// </summary>
		internal void DrawNegHorLines()
		{
			Line line;

			ArrayList pointIndexes = new ArrayList(lines.Count);
			ArrayList tempPointIndexes;

			bool thereIs3D = false;
			if (((lineType & LineTypes.Line3D)>0) ||
				((lineType & LineTypes.Area3D)>0) ||
				((lineType & LineTypes.Bubble3D)>0))
				thereIs3D = true;

			DrawPlotAreaBack();

			for (int lineNo = 0 ; lineNo < lines.Count; lineNo ++)
			{
				line = (Line) lines[lineNo];

				tempPointIndexes = new ArrayList(line.Coords.Length);

				for (int Point = 0; Point < line.Coords.Length; Point ++ )
				{
					// With offset 0, a point exactly on the axis is also kept by DrawPosHorLines.
					if (line.Coords[Point].Y >= XAxis_StartCoord.Y + offset)
						tempPointIndexes.Add(Point);
				}

				pointIndexes.Add(tempPointIndexes);
			}

			if (chart.Stacked)
			{
				if (pointIndexes.Count > 0)
				{
					if (thereIs3D)
						DrawHor3DAxis(true, true, 0);
				}

				for (int lineNo = 0 ; lineNo < pointIndexes.Count; lineNo ++)
				{
					if ((lineType & LineTypes.Area3D) > 0)
						DrawHorAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,true,true);
					if ((chart.LineType & LineTypes.Line3D) > 0)
					{
						// Straight ribbons without curve, curved ribbons with it.
						if (!curve)
							DrawHorLine3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
						else
							DrawHorCurve3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);

					}
				}
				for (int lineNo = 0 ; lineNo < pointIndexes.Count; lineNo ++)
				{
					if (((lineType & LineTypes.Area)>0) ||
						((lineType & LineTypes.Area3D)>0))
						DrawHorArea(pointIndexes[lineNo] as ArrayList, lineNo);
					if ((chart.LineType & LineTypes.Line) > 0)
						DrawHorLine(pointIndexes[lineNo] as ArrayList, lineNo);
					if ((lineType & LineTypes.Area3D)>0)
						DrawHorAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,true,false);
					if ((lineType & LineTypes.Scatter)>0)
						chart.scatterPainter.DrawNegHorScatter(lineNo);
				}

				if (pointIndexes.Count > 0)
				{
					if (thereIs3D)
						DrawHor3DAxis(true, false, 0);
				}
			}
			else
			{
				for (int lineNo = 0; lineNo < pointIndexes.Count ; lineNo ++ )
				{
					if (thereIs3D && chart.depth3DSpace>0)
						DrawHor3DAxis(true, true, lines.Count - 1 - lineNo);

					if ((pointIndexes[lineNo] as ArrayList).Count > 0)
					{
						if ((lineType & LineTypes.Area3D)>0) 
							DrawHorAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,true,true);
						if ((chart.LineType & LineTypes.Line3D)>0)
						{
							if (curve)
								DrawHorCurve3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
							else
								DrawHorLine3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
						}

						if (((lineType & LineTypes.Area3D) > 0) ||
							((lineType & LineTypes.Area) > 0))
						{
							DrawHorArea(pointIndexes[lineNo] as ArrayList , lineNo);
						}
						if ((chart.LineType & LineTypes.Line) > 0)
						{
							DrawHorLine(pointIndexes[lineNo] as ArrayList, lineNo);
						}
						if ((lineType & LineTypes.Scatter) > 0)
						{
							chart.scatterPainter.DrawNegHorScatter(lineNo);
						}
					}

					if (thereIs3D  && chart.depth3DSpace>0)
						DrawHor3DAxis(true, false, lines.Count - 1 - lineNo);
				}
			}

			// The Y2 axes depend on xDataType here as well, not on yDataType.
			if (Y2Data.Count >0 && (xDataType==DataType.Negative))
				DrawY2_3DAxes();
		}

		/// <summary>
		/// Draws the parts of every series whose X is at least YAxis_StartCoord.X; the background
		/// is painted first only when xDataType is Positive.
		/// </summary>
		internal void DrawPosVertLines()
		{
			Line line;

			ArrayList pointIndexes = new ArrayList(lines.Count);
			ArrayList tempPointIndexes;

			bool thereIs3D = false;
			if (((lineType & LineTypes.Line3D)>0) ||
				((lineType & LineTypes.Area3D)>0) ||
				((lineType & LineTypes.Bubble3D)>0))
				thereIs3D = true;

			if (xDataType==DataType.Positive)
				DrawPlotAreaBack();

			pointIndexes = new ArrayList(lines.Count);

			for (int lineNo = 0 ; lineNo < lines.Count; lineNo ++)
			{
				line = (Line) lines[lineNo];

				tempPointIndexes = new ArrayList(line.Coords.Length);

				for (int Point = 0; Point < line.Coords.Length; Point ++ )
				{
					// A point exactly on the axis X is kept here.
					if (line.Coords[Point].X >= YAxis_StartCoord.X)
						tempPointIndexes.Add(Point);
				}

				pointIndexes.Add(tempPointIndexes);
			}

			if (chart.Stacked)
			{
				if (pointIndexes.Count > 0)
				{
					if (thereIs3D)
						DrawVert3DAxis(false, true, 0);
				}

				for (int lineNo = 0 ; lineNo < pointIndexes.Count; lineNo ++)
				{
					if ((lineType & LineTypes.Area3D) > 0)
						DrawVertAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,false,true);
					if ((chart.LineType & LineTypes.Line3D) > 0)
					{
						if (curve)
							DrawVertCurve3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
						else
							DrawVertLine3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);

					}
				}
				for (int lineNo = 0 ; lineNo < pointIndexes.Count; lineNo ++)
				{
					if (((lineType & LineTypes.Area)>0) ||
						((lineType & LineTypes.Area3D)>0))
						DrawVertArea(pointIndexes[lineNo] as ArrayList, lineNo);
					if ((chart.LineType & LineTypes.Line) > 0)
						DrawVertLine(pointIndexes[lineNo] as ArrayList, lineNo);
					if ((lineType & LineTypes.Area3D)>0)
						DrawVertAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,false,false);
					if ((lineType & LineTypes.Scatter)>0)
						chart.scatterPainter.DrawPosVertScatter(lineNo);
				}

				if (pointIndexes.Count > 0)
				{
					if (thereIs3D)
						DrawVert3DAxis(false, false, 0);
				}
			}
			else
			{
				for (int lineNo = 0; lineNo < pointIndexes.Count ; lineNo ++)
				{
					if (thereIs3D && chart.depth3DSpace>0)
						DrawVert3DAxis(false, true, lines.Count - 1 - lineNo);

					if ((pointIndexes[lineNo] as ArrayList).Count > 0)
					{
						if ((lineType & LineTypes.Area3D)>0)
							DrawVertAreaShadow(pointIndexes[lineNo] as ArrayList, lineNo,false,true);
						if ((chart.LineType & LineTypes.Line3D)>0)
						{
							if (curve)
								DrawVertCurve3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
							else
								DrawVertLine3DCharts(pointIndexes[lineNo] as ArrayList, lineNo);
						}

						if (((lineType & LineTypes.Area3D) > 0) ||
							((lineType & LineTypes.Area) > 0))
						{
							DrawVertArea(pointIndexes[lineNo] as ArrayList, lineNo);
						}
						if ((chart.LineType & LineTypes.Line) > 0)
						{
							DrawVertLine(pointIndexes[lineNo] as ArrayList, lineNo);
						}

						if ((lineType & LineTypes.Scatter) > 0)
						{
							chart.scatterPainter.DrawPosVertScatter(lineNo);
						}
					}

					if (thereIs3D && chart.depth3DSpace>0)
						DrawVert3DAxis(false, false, lines.Count - 1 - lineNo);
				}
			}

			if (Y2Data.Count > 0)
				DrawY2_3DAxes();
		}

		/// <summary>
		/// Strokes one series' kept points as an open polyline or spline with the series pen and no
		/// brush. It returns pathOperator's result, or false with fewer than two points, since one
		/// point makes no segment.
		/// </summary>
		internal bool DrawHorLine( ArrayList indexes , int lineIndex)
		{
			Line line = lines[lineIndex] as Line;
			// b = sin(45°) ≈ 0.7071, the vertical factor of the oblique depth shift used
			// throughout the class.
			float b = (float)System.Math.Sin(2 * System.Math.PI / 8);
			bool drawn = false;
			
			PointF[] coords = new PointF[indexes.Count];
			int j = 0;
			// The stroke moves into its depth slot when either 3D kind is on; the Stacked check
			// below resets it to slot 0.
			if ((((lineType & LineTypes.Area3D) > 0) || ((lineType & LineTypes.Line3D)>0)))
			{
				j = lines.Count - 1 - lineIndex;
			}
			if (chart.Stacked)
			{
				j = 0;
			}
			// Example: depth3D 20, distBtwSeriesCalc 10, slot j 2 gives offsetAux 15, so each
			// point moves 30 in X and about 21.2 down in Y (30 × 0.7071).
			float offsetAux = (depth3D + distBtwSeriesCalc) / 2;

			for (int i = 0; i < indexes.Count; i++)
			{
				// PointF is a struct, so shifting tmpPoint leaves the series' stored coordinates
				// unchanged.
				PointF tmpPoint = line.Coords[(int)indexes[i]];
				
				tmpPoint.X += j * offsetAux;
				tmpPoint.Y -= j * offsetAux * b;
				
				coords[i] = tmpPoint;
			}

			if (coords.Length > 1)
			{
				GraphicsPath p = new GraphicsPath();

				if (curve)
					p.AddCurve(coords);
				else
					p.AddLines(coords);

				drawn = pathOperator(p, null, line.Pen);

				p.Dispose();
			}

			return drawn;
		}

		/// <summary>
		/// Same slot shift and path building as DrawHorLine; only the caller's point filter
		/// differs.
		/// </summary>
		internal bool DrawVertLine( ArrayList indexes , int lineIndex)
		{
			bool drawn = false;

			Line line = lines[lineIndex] as Line;
			float b = (float)System.Math.Sin(2 * System.Math.PI / 8);
			PointF [] coords = new PointF[indexes.Count];
			int j = 0;
			if ((((lineType &LineTypes.Area3D) > 0) || ((lineType & LineTypes.Line3D)>0)))
			{
				j = lines.Count - 1 - lineIndex;
			}
			if (chart.Stacked)
			{
				j = 0;
			}
			float offsetAux = (depth3D + distBtwSeriesCalc) / 2;
			
			for (int i = 0; i < indexes.Count; i++)
			{
				PointF tmpPoint = line.Coords[(int)indexes[i]];
				tmpPoint.X += j * offsetAux;
				tmpPoint.Y -= j * offsetAux * b;
								
				coords[i]= tmpPoint;
			}

			if (coords.Length>1)
			{
				GraphicsPath p = new GraphicsPath();

				if (curve)
					p.AddCurve(coords);
				else
					p.AddLines(coords);

				drawn = pathOperator(p, null, line.Pen);
			}
			return drawn;
		}

		/// <summary>
		/// Fills between the kept points and a vertical baseline at YAxis_StartCoord.X. The path
		/// runs from the baseline at the first point's Y, along the points, then back to the
		/// baseline at the last point's Y, and is passed with the series brush and pen.
		/// </summary>
		internal bool DrawHorArea(ArrayList lineIndexes, int lineIndex)
		{
			Line line = lines[lineIndex] as Line;
			bool drawn = false;

			PointF[] coords = new PointF[lineIndexes.Count];
			PointF topLineCoord = PointF.Empty;
			PointF lastLineCoord = PointF.Empty;

			for (int i=0; i<lineIndexes.Count; i++)
			{
				// Struct copies, so the slot shift below does not alter line.Coords.
				coords[i] = line.Coords[(int)lineIndexes[i]];
			}
			
			float b = (float)Math.Sin(2*Math.PI/8);
			int j =0;
			// Only Area3D, and only in non-stacked charts, moves the area into its depth slot.
			if ((((lineType & LineTypes.Area3D)>0) && !chart.Stacked))
			{
				j = lines.Count - 1 - lineIndex;
			}

			float offsetAux = (depth3D + distBtwSeriesCalc)/2;
			
			if (j>0)
			{
				for (int i = 0; i<coords.Length; i++)
				{
					coords[i].X += j * offsetAux;
					coords[i].Y -= j * offsetAux * b;
				}
			}
			
			
			if (coords.Length>0)
			{

				// Baseline ends reuse the already shifted Y of the first and last points and shift
				// X by the same slot amount. Example: axis X 50, j 1, offsetAux 15, first point
				// shifted to (120, 80) gives topLineCoord (65, 80).
				topLineCoord = new PointF(YAxis_StartCoord.X + j * offsetAux, coords[0].Y);
				lastLineCoord = new PointF(YAxis_StartCoord.X + j * offsetAux, coords[coords.Length - 1].Y);
			}

			GraphicsPath path = new GraphicsPath();
			
			// With no kept points nothing is added, and the empty path is still passed to
			// pathOperator.
			if (coords.Length>0)
				path.AddLine(topLineCoord, coords[0]);

			// AddCurve needs at least two points, so a single point goes through AddLines.
			if (curve && coords.Length>1)
				path.AddCurve(coords);
			else if (coords.Length>0)
				path.AddLines(coords);

			if (coords.Length>0)
				path.AddLine(coords[coords.Length-1], lastLineCoord);

			drawn = pathOperator( path, line.Brush, line.Pen);
			path.Dispose();

			return drawn;
		}

		/// <summary>
		/// Fills between the kept points and a horizontal baseline at XAxis_StartCoord.Y. The path
		/// starts at the baseline under the first point, runs along the points, and ends at the
		/// baseline under the last point.
		/// </summary>
		internal bool DrawVertArea(ArrayList lineIndexes, int lineIndex)
		{
			bool drawn = false;
			// An empty index list has nothing to fill, so nothing is drawn and false is returned.
			if (lineIndexes.Count == 0)
				return drawn;

			Line line = lines[lineIndex] as Line;
			PointF[] coords = new PointF[lineIndexes.Count];
			
			float b = (float)Math.Sin(2*Math.PI/8);
			GraphicsPath path = new GraphicsPath();
			// Baseline ends take the unshifted X of the first and last kept points, then get the
			// same slot shift in both X and Y as the data points below.
			PointF BaseCoord = new PointF(line.Coords[(int)lineIndexes[0]].X, XAxis_StartCoord.Y);
			PointF EndCoord = new PointF(line.Coords[(int)lineIndexes[lineIndexes.Count-1]].X, XAxis_StartCoord.Y);
			
			for (int i=0; i<lineIndexes.Count; i++)
			{
				coords[i] = line.Coords[(int)lineIndexes[i]];
			}
			float offsetAux = (depth3D + distBtwSeriesCalc)/2;
			int j =0;
			if ((((lineType & LineTypes.Area3D)>0) && !chart.Stacked))
			{
				j = lines.Count - 1 - lineIndex;
			}
			if (j>0)
			{
				BaseCoord.X += j * offsetAux;
				BaseCoord.Y -=j * offsetAux  * b;
				EndCoord.X +=j * offsetAux;
				EndCoord.Y -=j * offsetAux * b;
				for (int i = 0; i<coords.Length; i++)
				{
					coords[i].X += j * offsetAux ;
					coords[i].Y -=j * offsetAux * b;
				}		
			}
			
			if (coords.Length>0)
				path.AddLine(BaseCoord , coords[0]);

			if (curve && coords.Length>1)
				path.AddCurve(coords);
			else
				path.AddLines(coords);
			
			if (lineIndexes.Count>0)
				path.AddLine(coords[coords.Length-1] , EndCoord);
			
			drawn = pathOperator( path, line.Brush , line.Pen);
			path.Dispose();

			return drawn;
		}

		/// <summary>
		/// Draws a series' 3D ribbon as one quadrilateral per pair of consecutive kept points. The
		/// front edge joins the two points and the back edge is the same pair pushed depth3D/2
		/// back. Each quad is filled and stroked with the series brush and pen; the result is true
		/// if any of those calls returned true, and fewer than two points gives no quad and false.
		/// </summary>
		internal bool DrawHorLine3DCharts(ArrayList pointIndexes, int lineIndex)
		{
			bool drawn = false;
			bool write = false;

			Line line = lines[lineIndex] as Line;
			
			float b = (float)Math.Sin(2*Math.PI/8);

			// The slot depends only on Stacked, not on the line type; the shown callers invoke
			// this only when Line3D or Area3D is set.
			int j =lines.Count - 1 - lineIndex;
			if (chart.Stacked)
			{
				j = 0;
			}
			// Here offsetAux already includes j, so it is added to each point once.
			float offsetAux = j * (depth3D + distBtwSeriesCalc) / 2;

			// Black with alpha 100 out of 255, laid over a face to darken it.
			MindFusion.Drawing.Brush br = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, Color.Black));

			for (int i=0; i<pointIndexes.Count-1; i++)
			{
				int PointIndex = (int)pointIndexes[i];
				int NextPointIndex = (int)pointIndexes[i+1];

				PointF[] coords = new PointF[4];

				// Vertex order point, point-back, next-back, next traces the quad's edge without
				// crossing.
				coords[0] = line.Coords[PointIndex];
				coords[3] = line.Coords[NextPointIndex];

				coords[0].X += offsetAux;
				coords[0].Y -=offsetAux * b;
				coords[3].X += offsetAux;
				coords[3].Y -=offsetAux * b;

				coords[1] = new PointF(coords[0].X + depth3D/2, coords[0].Y - depth3D/2 * b);
				coords[2] = new PointF(coords[3].X + depth3D/2, coords[3].Y - depth3D/2 * b);

				GraphicsPath path = new GraphicsPath();
				path.AddPolygon(coords);

				write = pathOperator( path, line.Brush, line.Pen);
				if (write)
					drawn = true;

				// Only segments running toward larger X get the dark overlay; its result is not
				// counted in drawn.
				if (coords[0].X < coords[3].X )
					pathOperator( path, br, null);
				
				path.Dispose();
			}

			return drawn;
		}

		/// <summary>
		/// Spline version of DrawHorLine3DCharts: one closed ribbon from a spline through the
		/// shifted points and a parallel spline depth3D/2 further back. The ribbon is filled and
		/// stroked with the series brush and pen, then always gets the dark overlay. It returns
		/// false early with fewer than two points, which AddCurve needs.
		/// </summary>
		internal bool DrawHorCurve3DCharts(ArrayList pointIndexes, int lineIndex)
		{
			bool drawn = false;

			if (pointIndexes.Count<2)
                return false;

			Line line = lines[lineIndex] as Line;
			
			float b = (float)Math.Sin(2*Math.PI/8);

			int j =lines.Count - 1 - lineIndex;
			if (chart.Stacked)
			{
				j = 0;
			}
			float offsetAux = j * (depth3D + distBtwSeriesCalc) / 2;

			MindFusion.Drawing.Brush br = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, Color.Black));

			PointF[] topCoords = new PointF[pointIndexes.Count];
			PointF[] baseCoords = new PointF[pointIndexes.Count];

			for (int i=0; i<pointIndexes.Count; i++)
			{
				int Index = (int)pointIndexes[i];

				baseCoords[i] = line.Coords[Index];
				baseCoords[i].X += offsetAux;
				baseCoords[i].Y -=offsetAux * b;

				topCoords[i] = new PointF(baseCoords[i].X + depth3D/2, baseCoords[i].Y - depth3D/2 * b);
			}
			GraphicsPath path = new GraphicsPath();

			path.StartFigure();
			// After AddCurve and Reverse the figure runs from the last base point to the first.
			// The line then climbs to the first top point, and the top spline runs forward to the
			// last top point. CloseFigure then joins back to the last base point, giving one
			// closed outline.
			path.AddCurve(baseCoords);
			path.Reverse();
			path.AddLine(baseCoords[0], topCoords[0]);
			path.AddCurve(topCoords);
			path.CloseFigure();

			drawn = pathOperator( path, line.Brush, line.Pen);
			// The overlay's result is not counted in drawn.
			pathOperator( path, br, null);

			path.Dispose();

			return drawn;
		}

		/// <summary>
		/// Draws the 3D faces of an area that closes against the baseline at YAxis_StartCoord.X:
		/// the face along the baseline, a cap at the first point, the ribbon along the points and a
		/// cap at the last point. beforeDrawing true marks the pass run before flat areas and
		/// lines, and false the pass after them. The negative flag and yDataType then switch
		/// individual faces off.
		/// </summary>
		internal bool DrawHorAreaShadow(ArrayList indexes, int lineIndex, bool negative, bool beforeDrawing)
		{
			bool drawn = false;
			bool write = false;

			bool drawBeginShadow = false;
			bool drawIndShadow = false;
			bool drawNegBeginShadow = false;

			bool drawEndShadow = false;

			// Before pass: baseline face, first cap and ribbon are on, and the last cap only when
			// not stacked. After pass: only the last cap, and only when stacked, so in stacked
			// charts it lands on top of the flat areas.
			if (beforeDrawing)
			{
				drawBeginShadow = true;
				drawIndShadow = true;
				drawNegBeginShadow = true;
				if (!chart.Stacked)
				{
					drawEndShadow = true;
				}
			}
			else
			{
				if (chart.Stacked)
				{
					drawEndShadow = true;
				}
			}
			// Example: Positive data, negative true, before pass, not stacked draws baseline face,
			// first cap and ribbon, but no last cap. With negative false the first cap is dropped
			// instead.
			if (((int)chart.yDataType == (int)DataType.Positive) && !negative)
				drawBeginShadow = false;
			if ((int) chart.yDataType == (int)DataType.Positive)
			{
				if (negative)
				{
					drawEndShadow = false;
				}
			}

			Line line = lines[lineIndex] as Line;
			
			float b = (float)System.Math.Sin(2 * System.Math.PI / 8);

			MindFusion.Drawing.Brush br = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, Color.Black));
			MindFusion.Drawing.Pen pen = new MindFusion.Drawing.Pen(br);

            // Equals the slot j computed by the ribbon painters called below, because callers
            // reach this only with Area3D set.
            int j = 0;
			if ((((lineType & LineTypes.Area3D) > 0) && !chart.Stacked))
			{
				j = lines.Count - 1 - lineIndex;
			}
			// Unlike in the ribbon painters, j is not folded into offsetAux here but multiplied in
			// at each use.
			float offsetAux = (depth3D + distBtwSeriesCalc) / 2;

			if (indexes.Count > 0) // begin shadow
			{
				if (drawNegBeginShadow)
				{
					PointF[] coordsBegin = new PointF[4];

					// Face along the baseline from the first point's Y to the last point's Y,
					// extruded depth3D/2 back.
					coordsBegin[0] = new PointF(YAxis_StartCoord.X, line.Coords[(int)indexes[0]].Y);
					coordsBegin[3]= new PointF(YAxis_StartCoord.X, line.Coords[(int)indexes[indexes.Count - 1]].Y);

					coordsBegin[0].X += j * offsetAux;
					coordsBegin[0].Y -= j * offsetAux * b;
					coordsBegin[3].X += j * offsetAux;
					coordsBegin[3].Y -= j * offsetAux * b;

					coordsBegin[1] = new PointF(coordsBegin[0].X + depth3D/2, coordsBegin[0].Y - depth3D/2 * b);
					coordsBegin[2] = new PointF(coordsBegin[3].X + depth3D/2, coordsBegin[3].Y - depth3D/2 * b);

					
					GraphicsPath path = new GraphicsPath();
					path.AddPolygon(coordsBegin);
					// The series fill goes first so the translucent overlay darkens the series
					// colour; only the overlay call's result is counted.
					pathOperator( path, line.Brush, null);

					write = pathOperator( path, br, pen);
					if (write)
						drawn = true;
					path.Dispose();
				}
			}
			if (indexes.Count > 0)
			{
				if (drawBeginShadow)
				{
					PointF[] coordsBeginInd = new PointF[4];

					// Cap joining the baseline to the first point, closed by both ends pushed
					// depth3D/2 back.
					coordsBeginInd[1] = line.Coords[(int)indexes[0]];
					coordsBeginInd[0] = new PointF(YAxis_StartCoord.X, coordsBeginInd[1].Y);

					coordsBeginInd[0].X += j * offsetAux;
					coordsBeginInd[0].Y -= j * offsetAux * b;
					coordsBeginInd[1].X += j * offsetAux;
					coordsBeginInd[1].Y -= j * offsetAux * b;

					coordsBeginInd[2] = new PointF(coordsBeginInd[1].X + depth3D/2, coordsBeginInd[1].Y - depth3D/2 * b);
					coordsBeginInd[3] = new PointF(coordsBeginInd[0].X + depth3D/2, coordsBeginInd[0].Y - depth3D/2 * b);

					GraphicsPath path = new GraphicsPath();
					path.AddPolygon(coordsBeginInd);
					pathOperator( path, line.Brush, null);

					write = pathOperator( path, br, pen);
					if (write)
						drawn = true;
					path.Dispose();		
				}
			}
			
			// A curved ribbon needs two or more points. Otherwise, or when curve is off, the
			// straight painter runs, which draws nothing and returns false for fewer than two
			// points.
			if (curve && indexes.Count>1 && drawIndShadow !=false)
			{
				write = DrawHorCurve3DCharts(indexes, lineIndex);
				if (write)
					drawn = true;
			}
			else if (drawIndShadow)
			{
				write = DrawHorLine3DCharts(indexes, lineIndex);
				if (write)
					drawn = true;
			}

			if (indexes.Count > 0) // end shadow
			{
				if (drawEndShadow)
				{
					PointF[] coordsEndInd = new PointF[4];
					// Cap at the last point, drawn with the series brush and pen and no dark
					// overlay, unlike the other faces.
					coordsEndInd[0] = line.Coords[(int)indexes[indexes.Count-1]];
					coordsEndInd[1] = new PointF(YAxis_StartCoord.X, coordsEndInd[0].Y);

					coordsEndInd[0].X += j * offsetAux;
					coordsEndInd[0].Y -= j * offsetAux * b;
					coordsEndInd[1].X += j * offsetAux;
					coordsEndInd[1].Y -= j * offsetAux * b;

					coordsEndInd[2] = new PointF(coordsEndInd[1].X + depth3D/2, coordsEndInd[1].Y - depth3D/2 * b);
					coordsEndInd[3] = new PointF(coordsEndInd[0].X + depth3D/2, coordsEndInd[0].Y - depth3D/2 * b);

					GraphicsPath p = new GraphicsPath();
					p.AddPolygon(coordsEndInd);
					write = pathOperator( p, line.Brush, line.Pen);
					if (write)
						drawn = true;
					p.Dispose();
				}
			}
						
			return drawn;
		}

		/// <summary>
		/// Same face logic as DrawHorAreaShadow for areas that close against the baseline at
		/// XAxis_StartCoord.Y, with xDataType deciding which caps are dropped.
		/// </summary>
		internal bool DrawVertAreaShadow(ArrayList indexes, int lineIndex, bool negative, bool beforeDrawing)
		{
			bool drawn = false;
			bool write = false;

			bool drawBeginShadow = false;
			bool drawIndShadow = false;
			bool drawNegBeginShadow = false;

			bool drawEndShadow = false;

			if (beforeDrawing)
			{
				drawBeginShadow = true;
				drawIndShadow = true;
				drawNegBeginShadow = true;
				if (!chart.Stacked)
				{
					drawEndShadow = true;
				}
			}
			else
			{
				if (chart.Stacked)
				{
					drawEndShadow = true;
				}
			}

			// With Positive data, the first cap is dropped on the Pos side and the last cap on the
			// Neg side.
			if (((int)chart.xDataType == (int)DataType.Positive) && !negative)
				drawBeginShadow = false;
			if ((int) chart.xDataType == (int)DataType.Positive)
			{
				if (negative)
				{
					drawEndShadow = false;
				}
			}
			Line line = lines[lineIndex] as Line;
			
			float b = (float)System.Math.Sin(2 * System.Math.PI / 8);

			MindFusion.Drawing.Brush br = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, Color.Black));
			MindFusion.Drawing.Pen pen = new MindFusion.Drawing.Pen(br);

            int j = 0;
			if ((((lineType & LineTypes.Area3D) > 0) && !chart.Stacked))
			{
				j = lines.Count - 1 - lineIndex;
			}
			float offsetAux = (depth3D + distBtwSeriesCalc) / 2;

			if (indexes.Count > 0) // begin shadow
			{
				if (drawNegBeginShadow)
				{
					PointF[] coordsBegin = new PointF[4];

					// The baseline face spans the X of the first and last kept points at the
					// baseline Y.
					coordsBegin[0] = new PointF(line.Coords[(int)indexes[0]].X, XAxis_StartCoord.Y);
					coordsBegin[3] = new PointF(line.Coords[(int)indexes[indexes.Count - 1]].X, XAxis_StartCoord.Y);

					coordsBegin[0].X += j * offsetAux;
					coordsBegin[0].Y -= j * offsetAux * b;
					coordsBegin[3].X += j * offsetAux;
					coordsBegin[3].Y -= j * offsetAux * b;

					coordsBegin[1] = new PointF(coordsBegin[0].X + depth3D/2, coordsBegin[0].Y - depth3D/2 * b);
					coordsBegin[2] = new PointF(coordsBegin[3].X + depth3D/2, coordsBegin[3].Y - depth3D/2 * b);

					GraphicsPath path = new GraphicsPath();
					path.AddPolygon(coordsBegin);
					pathOperator( path, line.Brush, null);

					write = pathOperator( path, br, pen);
					if (write)
						drawn = true;
					path.Dispose();
				}
			}
			if (indexes.Count > 0)
			{
				if (drawBeginShadow)
				{
					PointF[] coordsBeginInd = new PointF[4];

					coordsBeginInd[1] = line.Coords[(int)indexes[0]];
					coordsBeginInd[0] = new PointF(coordsBeginInd[1].X, XAxis_StartCoord.Y);

					coordsBeginInd[0].X += j * offsetAux;
					coordsBeginInd[0].Y -= j * offsetAux * b;
					coordsBeginInd[1].X += j * offsetAux;
					coordsBeginInd[1].Y -= j * offsetAux * b;

					coordsBeginInd[2] = new PointF(coordsBeginInd[1].X + depth3D/2, coordsBeginInd[1].Y - depth3D/2 * b);
					coordsBeginInd[3] = new PointF(coordsBeginInd[0].X + depth3D/2, coordsBeginInd[0].Y - depth3D/2 * b);

					GraphicsPath path = new GraphicsPath();
					path.AddPolygon(coordsBeginInd);
					pathOperator( path, line.Brush, null);

					write = pathOperator( path, br, pen);
					if (write)
						drawn = true;
					path.Dispose();		
				}
			}
			
			if (curve && indexes.Count>1 && drawIndShadow !=false)
			{
				write = DrawVertCurve3DCharts(indexes, lineIndex);
				if (write)
					drawn = true;
			}
			else if (drawIndShadow)
			{
				write = DrawVertLine3DCharts(indexes, lineIndex);
				if (write)
					drawn = true;
			}

			if (indexes.Count > 0) // end shadow
			{
				if (drawEndShadow)
				{
					PointF[] coordsEndInd = new PointF[4];

					coordsEndInd[0] = line.Coords[(int)indexes[indexes.Count-1]];
					coordsEndInd[1] = new PointF(coordsEndInd[0].X, XAxis_StartCoord.Y);

					coordsEndInd[0].X += j * offsetAux;
					coordsEndInd[0].Y -= j * offsetAux * b;
					coordsEndInd[1].X += j * offsetAux;
					coordsEndInd[1].Y -= j * offsetAux * b;

					coordsEndInd[2] = new PointF(coordsEndInd[1].X + depth3D/2, coordsEndInd[1].Y - depth3D/2 * b);
					coordsEndInd[3] = new PointF(coordsEndInd[0].X + depth3D/2, coordsEndInd[0].Y - depth3D/2 * b);

					GraphicsPath p = new GraphicsPath();
					p.AddPolygon(coordsEndInd);
					write = pathOperator( p, line.Brush, line.Pen);
					if (write)
						drawn = true;
					p.Dispose();
				}
			}

			return drawn;
		}

		/// <summary>
		/// Builds the same per-segment quads as DrawHorLine3DCharts; only the dark-overlay test
		/// differs.
		/// </summary>
		internal bool DrawVertLine3DCharts(ArrayList pointIndexes, int lineIndex)
		{
			bool drawn = false;
			bool write = false;

			Line line = lines[lineIndex] as Line;
			
			float b = (float)Math.Sin(2*Math.PI/8);

			int j =lines.Count - 1 - lineIndex;
			if (chart.Stacked)
			{
				j = 0;
			}
			float offsetAux = j * (depth3D + distBtwSeriesCalc) / 2;

			MindFusion.Drawing.Brush br = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, Color.Black));

			for (int i=0; i<pointIndexes.Count-1; i++)
			{
				int PointIndex = (int)pointIndexes[i];
				int NextPointIndex = (int)pointIndexes[i+1];

				PointF[] coords = new PointF[4];

				coords[0] = line.Coords[PointIndex];
				coords[3] = line.Coords[NextPointIndex];

				coords[0].X += offsetAux;
				coords[0].Y -=offsetAux * b;
				coords[3].X += offsetAux;
				coords[3].Y -=offsetAux * b;

				coords[1] = new PointF(coords[0].X + depth3D/2, coords[0].Y - depth3D/2 * b);
				coords[2] = new PointF(coords[3].X + depth3D/2, coords[3].Y - depth3D/2 * b);
				
				GraphicsPath path = new GraphicsPath();

				path.AddPolygon(coords);

				write = pathOperator( path, line.Brush, line.Pen);
				if (write)
					drawn = true;

				// Here the overlay goes on segments whose second point has a smaller Y than the
				// first.
				if (coords[0].Y > coords[3].Y )
					pathOperator( path, br, null);
				

				
				path.Dispose();

			}

			return drawn;
		}

		/// <summary>
		/// Same ribbon as DrawHorCurve3DCharts, but without StartFigure or CloseFigure.
		/// </summary>
		internal bool DrawVertCurve3DCharts(ArrayList pointIndexes, int lineIndex)
		{
			bool drawn = false;

			if (pointIndexes.Count<2)
                return false;

			Line line = lines[lineIndex] as Line;
			
			float b = (float)Math.Sin(2*Math.PI/8);

			int j =lines.Count - 1 - lineIndex;
			if (chart.Stacked)
			{
				j = 0;
			}
			float offsetAux = j * (depth3D + distBtwSeriesCalc) / 2;

			MindFusion.Drawing.Brush br = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, Color.Black));

			PointF[] baseCoords = new PointF[pointIndexes.Count];
			PointF[] topCoords = new PointF[pointIndexes.Count];

			for (int i=0; i<pointIndexes.Count; i++)
			{
				int Index = (int)pointIndexes[i];

				baseCoords[i] = line.Coords[Index];
				baseCoords[i].X += offsetAux;
				baseCoords[i].Y -=offsetAux * b;

				// topCoords starts as zeroed structs, so both fields are set explicitly from the
				// shifted base point.
				topCoords[i].X = baseCoords[i].X + depth3D/2;
				topCoords[i].Y = baseCoords[i].Y - depth3D/2 * b;
			}

			GraphicsPath path = new GraphicsPath();

			path.AddCurve(baseCoords);

			path.Reverse();

			path.AddLine(baseCoords[0], topCoords[0]);
			path.AddCurve(topCoords);
			// This explicit line back to the last base point closes the outline that CloseFigure
			// closes in the Hor version.
			path.AddLine(topCoords[topCoords.Length -1], baseCoords[baseCoords.Length - 1]);

			drawn = pathOperator( path, line.Brush, line.Pen);
			pathOperator( path, br, null);
			
			path.Dispose();

			return drawn;
		}
	}
}
