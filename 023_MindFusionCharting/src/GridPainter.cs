/*
 * Paints the grid of a pseudo-3D axes chart onto the shared AxesChart's Graphics object `g`. It
 * fills alternating stripes and draws grid lines on the floor and side walls of the 3D depth
 * space, the back wall behind the plot and its outline. It also draws custom axis labels with
 * optional bracket pointers. Every method reads geometry the chart has already calculated: the
 * `xGridCoords`/`yGridCoords` lists, the axis start points, `zeroCoord`, `depth3DSpace` and the
 * calculated axis lengths. Depth is projected by moving a point d pixels right and d·sin(45°) ≈
 * 0.7071·d pixels up. `getGridBrush` and `getGridPen` choose the brush or pen for each stripe and
 * line.
 */
using System;
using System.Drawing;
using MindFusion.Drawing;
using System.Drawing.Drawing2D;
using MindFusion.Common;

namespace MindFusion.Charting
{
	/// <summary>
	/// Stateless drawing helper apart from the chart reference. Each call works from the chart's
	/// current coordinate lists and settings and paints straight onto `chart.g`.
	/// </summary>
	internal class GridPainter
	{
		/// <summary>
		/// Chart that supplies both the Graphics object and all geometry and style settings.
		/// Drawing results change whenever the chart's coordinate lists are recalculated.
		/// </summary>
		private AxesChart chart;

		/// <summary>
		/// Binds the painter to one chart. No drawing happens here, so the chart's coordinates may
		/// still be uncalculated at this point.
		/// </summary>
		internal GridPainter(AxesChart theChart)
		{
			this.chart = theChart;
		}

		/// <summary>
		/// Fills the Y2 side wall with one parallelogram per pair of neighbouring Y grid
		/// coordinates, each running the full `depth3DSpace` back from the Y2 axis. For example,
		/// with `Y2Axis_StartCoord.X` = 400, grid Y values 200 and 170 and depth 20, the corners
		/// are (400,200), (400,170), (420,155.86) and (420,185.86).
		/// </summary>
		internal void DrawY2GridStripeAxis()
		{
			//========= Create iso transformation coeficients
			float isoTan = (float)Math.Sin(Math.PI / 4);

                float stripeHeight = 0;

                // Stops one short of the end because each stripe needs coordinate i and i+1. With
                // fewer than two coordinates nothing is drawn.
                for (int i = 0; i < chart.yGridCoords.Count - 1; ++i)
                {
                    PointF firstValue = (PointF)chart.yGridCoords[i];
                    PointF secondValue = (PointF)chart.yGridCoords[i + 1];

                    // Absolute value, so the stripe height is positive whichever way the
                    // coordinates are ordered.
                    stripeHeight = Math.Abs(secondValue.Y - firstValue.Y);

                    PointF[] pointsPol = new PointF[4];

                    // Corners run front-bottom, front-top, back-top, back-bottom. The back edge is
                    // shifted right by the depth and up by depth times `isoTan`.
                    pointsPol[0] = new PointF(chart.Y2Axis_StartCoord.X, firstValue.Y);

                    pointsPol[1] = new PointF(chart.Y2Axis_StartCoord.X, firstValue.Y - stripeHeight);

                    pointsPol[2] = new PointF(chart.Y2Axis_StartCoord.X + chart.depth3DSpace, pointsPol[1].Y - chart.depth3DSpace * isoTan);

                    pointsPol[3] = new PointF(pointsPol[2].X, pointsPol[2].Y + stripeHeight);

                    // Bounding box of the slanted stripe, from the top of the back edge down to
                    // the front bottom. It is passed to `CreateGdiBrush` together with the brush.
                    PointF rectPointStart = new PointF(chart.Y2Axis_StartCoord.X, firstValue.Y - stripeHeight - chart.depth3DSpace * isoTan);
                    RectangleF rect = new RectangleF(rectPointStart, new SizeF(chart.depth3DSpace, stripeHeight + chart.depth3DSpace * isoTan));

                    // A null brush (for example a custom grid without brushes) leaves this stripe
                    // unpainted rather than failing.
                    MindFusion.Drawing.Brush brush = getGridBrush(i, AxisType.YAxis);

                    if (brush != null)
                    {
                        System.Drawing.Brush stripeBrush = brush.CreateGdiBrush(rect);
                        chart.g.FillPolygon(stripeBrush, pointsPol);

                        stripeBrush.Dispose();
                    }
                }
        }

		/// <summary>
		/// Fills stripes along the Y-axis side of the depth space, but only within the depth slice
		/// between `endIndex` and `startIndex`. `bottomPart` picks the stripes whose lower
		/// coordinate lies below `zeroCoord` (larger screen Y); otherwise it picks those at or
		/// above it. The chart can therefore paint the parts above and below zero separately.
		/// </summary>
		internal void DrawYGridStripeAxis(bool bottomPart, int startIndex, int endIndex)
        {
			//========= Create iso transformation coeficients
			float isoTan = (float)Math.Sin(Math.PI / 4);

				// Local values that are recomputed for every stripe. The two extensions are
				// swapped in and out of `xExtension` while the polygon is built.
				float stripeHeight = 0;
				float xExtension = 0;
				float yExtension = 0;

				// Depth offset for a series index n is `Depth3D`/2·n plus
				// `distBtwSeriesCalc`/2·(n−1) when n > 1. For example, with `Depth3D` = 10, gap 4
				// and n = 3, the offset is 15 + 4 = 19.
				float finishExtension = chart.Depth3D / 2 * startIndex;

				if (startIndex > 1)
				{
					finishExtension += chart.distBtwSeriesCalc / 2 * (startIndex - 1);
				}

				// Same formula for the near edge of the slice. With `Depth3D` = 10 and `endIndex`
				// = 1, this gives 5, and the gap term is skipped.
				float bottomExtension = chart.Depth3D / 2 * endIndex;

				if (endIndex > 1)
				{
					bottomExtension += chart.distBtwSeriesCalc / 2 * (endIndex - 1);
				}

				for (int i = 0; i < chart.yGridCoords.Count - 1; ++i)
				{
					PointF firstValue = (PointF)chart.yGridCoords[i];

					// A stripe's side of zero is decided by its first coordinate only, so a stripe
					// that straddles zero goes entirely to one part.
					if ((bottomPart && firstValue.Y > chart.zeroCoord.Y) || (!bottomPart && firstValue.Y <= chart.zeroCoord.Y))
					{
						PointF secondValue = (PointF)chart.yGridCoords[i + 1];

						stripeHeight = Math.Abs(secondValue.Y - firstValue.Y);

						PointF[] pointsPol = new PointF[4];

						// The front edge of the polygon sits at the `endIndex` offset, shifted
						// right by the offset and up by offset·0.7071.
						xExtension = bottomExtension;
						yExtension = xExtension * isoTan;

						pointsPol[0] = new PointF(chart.YAxis_StartCoord.X + xExtension, firstValue.Y - yExtension);

						pointsPol[1] = new PointF(pointsPol[0].X, pointsPol[0].Y - stripeHeight);

						// The back edge sits at the `startIndex` offset. Points 2 and 3 complete
						// the parallelogram at that depth.
						xExtension = finishExtension;
						yExtension = xExtension * isoTan;

						pointsPol[2] = new PointF(chart.YAxis_StartCoord.X + xExtension, firstValue.Y - yExtension - stripeHeight);

						pointsPol[3] = new PointF(chart.YAxis_StartCoord.X + xExtension, firstValue.Y - yExtension);

						// The brush rectangle always spans the full `depth3DSpace`, not only the
						// slice, so every slice receives the same brush bounds for a given stripe.
						PointF rectPointStart = new PointF(chart.YAxis_StartCoord.X, firstValue.Y - stripeHeight - chart.depth3DSpace * isoTan);
						RectangleF rect = new RectangleF(rectPointStart, new SizeF(chart.depth3DSpace, stripeHeight + chart.depth3DSpace * isoTan));

						MindFusion.Drawing.Brush brush = getGridBrush(i, AxisType.YAxis);

						if (brush != null)
						{
							System.Drawing.Brush stripeBrush = brush.CreateGdiBrush(rect);

							chart.g.FillPolygon(stripeBrush, pointsPol);

							stripeBrush.Dispose();
						}
					}
				}
		}

		/// <summary>
		/// Floor counterpart of `DrawYGridStripeAxis`. It fills parallelograms between neighbouring
		/// X grid coordinates, lying along the X axis inside the depth slice from `endIndex` to
		/// `startIndex`. `leftPart` picks the stripes whose left coordinate is strictly left of
		/// `zeroCoord`; otherwise it picks those at or right of it.
		/// </summary>
		internal void DrawXGridStripeAxis(bool leftPart, int startIndex, int endIndex)
		{
			//========= Create iso transformation coeficients
			float isoTan = (float)Math.Sin(Math.PI / 4);

				float stripeLenght = 0;
				float xExtension = 0;
				float yExtension = 0;

				// Slice offsets use the same `Depth3D` and series-gap formula as the Y-side
				// stripes, so floor and wall slices line up.
				float finishExtension = chart.Depth3D / 2 * startIndex;

				if (startIndex > 1)
				{
					finishExtension += chart.distBtwSeriesCalc / 2 * (startIndex - 1);
				}

				float bottomExtension = chart.Depth3D / 2 * endIndex;

				if (endIndex > 1)
				{
					bottomExtension += chart.distBtwSeriesCalc / 2 * (endIndex - 1);
				}

				for (int i = 0; i < chart.xGridCoords.Count - 1; ++i)
				{
					PointF firstValue = (PointF)chart.xGridCoords[i];
                    if ((leftPart && firstValue.X < chart.zeroCoord.X) || (!leftPart && firstValue.X >= chart.zeroCoord.X))
					{
						PointF secondValue = (PointF)chart.xGridCoords[i + 1];

						// Stripe width is the horizontal gap between the two neighbouring grid
						// coordinates.
						stripeLenght = Math.Abs(secondValue.X - firstValue.X);

						PointF[] pointsPol = new PointF[4];

						xExtension = bottomExtension;
						yExtension = xExtension * isoTan;

						// The front edge lies on the X-axis baseline pushed back by the `endIndex`
						// offset. Point 1 is the same edge moved right by the stripe width.
						pointsPol[0] = new PointF(firstValue.X + xExtension, chart.XAxis_StartCoord.Y - yExtension);

						pointsPol[1] = new PointF(pointsPol[0].X + stripeLenght, pointsPol[0].Y);

						xExtension = finishExtension;
						yExtension = xExtension * isoTan;

						// The back edge is at the `startIndex` offset. The polygon goes
						// front-left, front-right, back-right, back-left.
						pointsPol[2] = new PointF(firstValue.X + xExtension + stripeLenght, chart.XAxis_StartCoord.Y - yExtension);

						pointsPol[3] = new PointF(firstValue.X + xExtension, chart.XAxis_StartCoord.Y - yExtension);

						// Brush bounds cover the stripe across the full depth: its width plus the
						// depth, and a height of depth·0.7071 above the baseline.
						PointF rectPointStart = new PointF(firstValue.X, chart.XAxis_StartCoord.Y - chart.depth3DSpace * isoTan);
						RectangleF rect = new RectangleF(rectPointStart, new SizeF(stripeLenght + chart.depth3DSpace, chart.depth3DSpace * isoTan));

						MindFusion.Drawing.Brush brush = getGridBrush(i, AxisType.XAxis);

						if (brush != null)
						{
							System.Drawing.Brush stripeBrush = brush.CreateGdiBrush(rect);

							chart.g.FillPolygon(stripeBrush, pointsPol);

                            stripeBrush.Dispose();
						}
					}
				}
		}

		/// <summary>
		/// Draws the receding depth lines that run from each X grid coordinate across the floor,
		/// between the `endIndex` and `startIndex` depth offsets. `leftPart` takes the coordinates
		/// strictly left of the Y axis; otherwise it takes those strictly right of it. A coordinate
		/// exactly at the Y axis X is drawn by neither call. Afterwards it adds the lines parallel
		/// to the X axis for the same slice.
		/// </summary>
		internal void DrawXGridAxis(bool leftPart, int startIndex, int endIndex)
		{
            float isoTan = (float)Math.Sin(Math.PI / 4);

			float finishExtension = chart.Depth3D / 2 * startIndex;

			if (startIndex > 1)
				finishExtension += chart.distBtwSeriesCalc / 2 * (startIndex - 1);

            float bottomExtension = chart.Depth3D / 2 * endIndex;

			if (endIndex > 1)
				bottomExtension += chart.distBtwSeriesCalc / 2 * (endIndex - 1);

			// Runs over every coordinate, including the last, because here each coordinate is a
			// line rather than the start of a stripe.
			for (int i = 0; i < chart.xGridCoords.Count; ++i)
			{
				PointF firstValue = (PointF)chart.xGridCoords[i];

                // All depth lines start from the X-axis baseline, whatever Y the grid coordinate
                // holds.
                firstValue.Y = chart.XAxis_StartCoord.Y;

                if ((leftPart && firstValue.X < chart.YAxis_StartCoord.X) || (!leftPart && firstValue.X > chart.YAxis_StartCoord.X))
				{
					// PointF is a struct, so this is an independent copy. Each end can then be
					// offset to its own depth.
					PointF secondValue = firstValue;

					// The start end is moved to the `startIndex` depth, for example 19 px right
					// and about 13.4 px up for an offset of 19.
					firstValue.X += finishExtension;
                    firstValue.Y -= finishExtension * isoTan;

					secondValue.X += bottomExtension;
                    secondValue.Y -= bottomExtension * isoTan; 

					// Pen choice depends on the line index. In custom grids, the first and last
					// lines get the axis pen.
					MindFusion.Drawing.Pen pen = getGridPen(i, AxisType.XAxis);

                    if (pen != null)
                    {
                        System.Drawing.Pen gridPen = pen.CreateGdiPen();

                        chart.g.DrawLine(gridPen, firstValue, secondValue);

                        gridPen.Dispose();
                    }
				}
			}

			// Adds the horizontal floor lines, which depend on the grid type and spacing.
			drawHorXAxisGridLines(leftPart, startIndex, endIndex);
		}

		/// <summary>
		/// Draws the receding depth lines from each Y grid coordinate along the Y-axis wall, within
		/// the depth slice given by the indices. `bottomPart` takes the coordinates strictly below
		/// the X-axis baseline; otherwise it takes those strictly above it. A coordinate exactly on
		/// the baseline is drawn by neither call. It finishes with the vertical wall lines for the
		/// same slice.
		/// </summary>
		internal void DrawYGridAxis(bool bottomPart, int startIndex, int endIndex)
		{
			float isoTan = (float)Math.Sin(Math.PI / 4);

			float finishExtension = chart.Depth3D / 2 * startIndex;

			// Tests > 0 where other methods test > 1. For index 1 the added term is
			// distBtwSeriesCalc/2·0 = 0, so the offset is the same.
			if (startIndex > 0)
				finishExtension += chart.distBtwSeriesCalc / 2 * (startIndex - 1);

			float bottomExtension = chart.Depth3D / 2 * endIndex;

			if (endIndex > 0)
				bottomExtension += chart.distBtwSeriesCalc / 2 * (endIndex - 1);

			for (int i = 0; i < chart.yGridCoords.Count; ++i)
			{
				PointF firstValue = (PointF)chart.yGridCoords[i];

                // Lines start on the Y axis itself, whatever X the stored coordinate holds.
                firstValue.X = chart.YAxis_StartCoord.X;

                if ((bottomPart && firstValue.Y > chart.XAxis_StartCoord.Y) || (!bottomPart && firstValue.Y < chart.XAxis_StartCoord.Y))
				{
					PointF secondValue = firstValue;

					firstValue.X += finishExtension;
                    firstValue.Y -= finishExtension * isoTan;

					secondValue.X += bottomExtension;
                    secondValue.Y -= bottomExtension * isoTan;

                    MindFusion.Drawing.Pen pen = getGridPen(i, AxisType.YAxis);

                    if (pen != null)
                    {
                        System.Drawing.Pen gridPen = pen.CreateGdiPen();

                        chart.g.DrawLine(gridPen, firstValue, secondValue);

                        gridPen.Dispose();
                    }
				}
			}

			drawVertYAxisGridLines(bottomPart, startIndex, endIndex);
		}

		/// <summary>
		/// Draws one depth line per Y grid coordinate on the Y2 wall, each running the full
		/// `depth3DSpace` back from the Y2 axis. It then draws the vertical lines of that wall.
		/// Unlike the Y-axis version, there is no slice or zero split.
		/// </summary>
		internal void DrawY2GridAxis()
		{
			float isoTan = (float)Math.Sin(Math.PI / 4);

			for (int i = 0; i < chart.yGridCoords.Count; ++i)
			{
				PointF firstValue = (PointF)chart.yGridCoords[i];

				firstValue.X = chart.Y2Axis_StartCoord.X;
				// The far end is the depth projection of the start: `depth3DSpace` to the right
				// and `depth3DSpace`·0.7071 up.
				PointF secondValue = new PointF(firstValue.X + chart.depth3DSpace, firstValue.Y - chart.depth3DSpace * isoTan);

                MindFusion.Drawing.Pen pen = getGridPen(i, AxisType.Y2Axis);

                if (pen != null)
                {
                    System.Drawing.Pen gridPen = pen.CreateGdiPen();

                    chart.g.DrawLine(gridPen, firstValue, secondValue);

                    gridPen.Dispose();
                }
            }

			drawVertY2AxisGridLines();
		}

		/// <summary>
		/// Draws the horizontal lines of the back wall, one per Y grid coordinate. Each line runs
		/// from the coordinate pushed back by the full depth to the right end of the X axis, also
		/// pushed back. Both ends share the same Y.
		/// </summary>
		internal void DrawHorGridBack()
		{
			PointF point;
			float isoTan = (float)Math.Sin(Math.PI / 4);

			for (int i = 0; i < chart.yGridCoords.Count; ++i)
			{
				// draw back gridlines
				PointF firstValue = (PointF) chart.yGridCoords[i];
				// The right end is the X axis start plus its calculated length plus the depth
				// offset.
				point = new PointF(
					chart.XAxis_StartCoord.X + chart.xAxisLengthCalc + chart.depth3DSpace, 
					firstValue.Y - isoTan * chart.depth3DSpace
					);

				// The pen is chosen with `AxisType.YAxis`, so in custom grids the first and last
				// horizontal lines use the axis pen.
				MindFusion.Drawing.Pen backPen = getGridPen(i, AxisType.YAxis);

                if (backPen != null)
                {
                    System.Drawing.Pen gridPen = backPen.CreateGdiPen();

                    chart.g.DrawLine(gridPen, new PointF(firstValue.X + chart.depth3DSpace,
					    firstValue.Y - isoTan * chart.depth3DSpace), point);

                    gridPen.Dispose();
                }
            }
		}

		/// <summary>
		/// Draws the vertical lines of the back wall, one per X grid coordinate. Each line runs
		/// from the coordinate pushed back by the full depth down to the bottom of the Y axis, also
		/// pushed back.
		/// </summary>
		internal void DrawVertGridBack()
		{
			PointF point;
			float isoTan = (float)Math.Sin(Math.PI / 4);

			for (int i = 0; i < chart.xGridCoords.Count; ++i)
			{
				// draw back gridlines
				PointF firstValue = (PointF) chart.xGridCoords[i];
				// The lower end is at the Y axis start plus its calculated length, raised by
				// depth·0.7071 to sit on the back plane.
				point = new PointF(
                    firstValue.X + chart.depth3DSpace,
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc - isoTan * chart.depth3DSpace
					);

				MindFusion.Drawing.Pen backPen = getGridPen(i, AxisType.XAxis);

                if(backPen != null)
                {
                    System.Drawing.Pen gridPen = backPen.CreateGdiPen();

                    // The upper end uses the stored grid coordinate's own Y, so the line's length
                    // depends on where the chart stored these coordinates.
                    chart.g.DrawLine(gridPen, new PointF(firstValue.X + chart.depth3DSpace,
					    firstValue.Y - isoTan * chart.depth3DSpace), point);

                    gridPen.Dispose();
                }
            }
		}

		/// <summary>
		/// Picks the fill for stripe i. Custom grids take the brush at position i from
		/// `VertGridBrushes` (X) or `HorGridBrushes` (Y), with no wrap-around. Other grids
		/// alternate brushes by parity. For X, odd indices get `GridBrush` and even ones
		/// `AltGridBrush`. For Y the parity is reversed, so stripe 0 gets `AltGridBrush` on X but
		/// `GridBrush` on Y.
		/// </summary>
		private MindFusion.Drawing.Brush getGridBrush(int i, AxisType axisType)
		{
			Drawing.Brush gridBrush = null;

			if (axisType == AxisType.XAxis)
			{
				if (chart.GridType == GridType.Custom)
				{
					// A custom grid without vertical grid points paints no X stripes at all.
					if (chart.VertGridPoints.Count == 0)
						return null;

					// Index i past the end of the custom brush list leaves `gridBrush` null, so
					// that stripe stays empty.
					if (chart.VertGridBrushes.Count > i)
					{
						gridBrush = (Drawing.Brush)chart.VertGridBrushes[i];
						return gridBrush;
					}
				}
				else
				{
					if (i % 2 != 0)
					{
						return chart.GridBrush;
					}
					else
					{
						if (i % 2 == 0)
						{
							return chart.AltGridBrush;
						}
					}
				}
			}
			else
			{
				// Only X and Y are handled. `Y2Axis` (and any other value) falls through to null.
				if (axisType == AxisType.YAxis)
				{
					if (chart.GridType == GridType.Custom)
					{
						if (chart.HorGridPoints.Count == 0)
							return null;

						if (chart.HorGridBrushes.Count > i)
						{
							gridBrush = (Drawing.Brush)chart.HorGridBrushes[i];
							return gridBrush;
						}
					}
					else
					{
						if (i % 2 == 0)
						{
							return chart.GridBrush;
						}
						else
						{
							if (i % 2 != 0)
							{
								return chart.AltGridBrush;
							}
						}
					}
				}
			}


			// Null here means "paint nothing". Every caller checks for it before creating a GDI
			// brush.
			return gridBrush;
		}

		/// <summary>
		/// Outlines the back wall with `GridOutlinePen`: a rectangle the size of both calculated
		/// axis lengths, with its top-left corner at the axes' origin pushed back by the full
		/// depth.
		/// </summary>
		internal void DrawGridBorder()
		{
			float isoTan = (float)Math.Sin(Math.PI / 4);
			// Combines the X axis start X with the Y axis start Y to get the top-left corner of
			// the plot area before projection.
			PointF point = new PointF(chart.XAxis_StartCoord.X, chart.YAxis_StartCoord.Y);

			point.X += chart.depth3DSpace;
			point.Y -= chart.depth3DSpace * isoTan;

			System.Drawing.Pen pen = chart.GridOutlinePen.CreateGdiPen();

            

            chart.g.DrawRectangle(pen, point.X, point.Y, chart.xAxisLengthCalc, chart.yAxisLengthCalc);

            pen.Dispose();
        }

		/// <summary>
		/// Fills the horizontal stripes of the back wall, each as wide as the X axis and as tall as
		/// the gap between neighbouring Y grid coordinates. Each stripe is shifted back by the full
		/// depth.
		/// </summary>
		internal void DrawHorGridBackStripes()
		{
			RectangleF rect = RectangleF.Empty;
			float isoTan = (float)Math.Sin(Math.PI / 4);
			rect.Width = chart.xAxisLengthCalc;

			// Starts at 1 so each stripe is bounded by coordinates i−1 and i.
			for (int i = 1; i < chart.yGridCoords.Count; ++i)
			{
				PointF temp1 = (PointF)chart.yGridCoords[i - 1];
				PointF temp2 = (PointF)chart.yGridCoords[i];
				rect.Height = Math.Abs(temp1.Y - temp2.Y);

				// The rectangle's top-left corner is taken from coordinate i, so it extends down
				// by the gap to coordinate i−1.
				PointF temp = (PointF)chart.yGridCoords[i];
				temp.X += chart.depth3DSpace;
				temp.Y -= isoTan * chart.depth3DSpace;
				rect.Location = temp;

				// Passing i−1 gives the first stripe index 0, so the back wall alternates brushes
				// in the same order as the Y-side stripes.
				MindFusion.Drawing.Brush brush = getGridBrush(i - 1, AxisType.YAxis);

                if (brush != null)
                {
                    System.Drawing.Brush stripeBrush = brush.CreateGdiBrush(rect);

                    chart.g.FillRectangle(stripeBrush, rect);

                    stripeBrush.Dispose();
                }
			}
		}

		/// <summary>
		/// Fills the vertical stripes of the back wall between neighbouring X grid coordinates.
		/// Each is as tall as the Y axis and pushed back by the full depth. When no grid pen is
		/// set, it also outlines the wall with the axis pen so the striped area still has a border.
		/// </summary>
		internal void DrawVertGridBackStripes()
		{
			RectangleF rect = RectangleF.Empty;
			float isoTan = (float)Math.Sin(Math.PI / 4);
			rect.Height = chart.yAxisLengthCalc;

			for (int i = 0; i < chart.xGridCoords.Count - 1; ++i)
			{
				PointF temp1 = (PointF)chart.xGridCoords[i];
				PointF temp2 = (PointF)chart.xGridCoords[i + 1];
				rect.Width = Math.Abs(temp2.X - temp1.X);

				PointF temp = (PointF)chart.xGridCoords[i];

                // The stripe top is taken from the Y axis start, not from the stored coordinate,
                // so every vertical stripe spans the full plot height.
                temp.Y = chart.YAxis_StartCoord.Y;

				temp.X += chart.depth3DSpace;
				temp.Y -= isoTan * chart.depth3DSpace;
				rect.Location = temp;

                MindFusion.Drawing.Brush brush = getGridBrush(i, AxisType.XAxis);

                if (brush != null)
                {
                    System.Drawing.Brush stripeBrush = brush.CreateGdiBrush(rect);

                    chart.g.FillRectangle(stripeBrush, rect);

                    stripeBrush.Dispose();
                }
            }

            // draw grid outline
            if (chart.GridPen == null)
            {
                // Outline rectangle matching the back wall: the origin pushed back by the depth,
                // with the two axis lengths as size.
                RectangleF rectOutline = RectangleF.Empty;

                rectOutline.Location = new PointF(chart.XAxis_StartCoord.X + chart.depth3DSpace, chart.YAxis_StartCoord.Y - chart.depth3DSpace * isoTan);
                rectOutline.Width = chart.xAxisLengthCalc;
                rectOutline.Height = chart.yAxisLengthCalc;

                System.Drawing.Pen pen = chart.AxisPen.CreateGdiPen();

                // `Rectangle.Truncate` drops the fractions, so the outline may sit up to one pixel
                // off the float-positioned stripes.
                chart.g.DrawRectangle(pen, Rectangle.Truncate(rectOutline));

                pen.Dispose();
            }
		}

		/// <summary>
		/// Returns half the spacing between grid lines. The floor and wall line routines use it as
		/// the step between parallel depth lines on a crossed grid. X uses the vertical spacing of
		/// `yGridCoords`; Y and Y2 use the horizontal spacing of `xGridCoords`.
		/// </summary>
		private float getGridWidth(AxisType axisType)
		{
			float gridWidth = 0;

			switch (axisType)
			{
				case AxisType.XAxis:
					// Prefers the gap between coordinates 1 and 2. For Y values 300, 260, 220 this
					// is 40, and the method returns 20.
					if (chart.yGridCoords.Count > 2)
					{
						PointF firstValue = (PointF)chart.yGridCoords[1];
						PointF secondValue = (PointF)chart.yGridCoords[2];
						gridWidth = Math.Abs(secondValue.Y - firstValue.Y);
					}
					else
					{
						if (chart.yGridCoords.Count == 2)
						{
							PointF firstValue = (PointF)chart.yGridCoords[0];
							PointF secondValue = (PointF)chart.yGridCoords[1];
							gridWidth = Math.Abs(secondValue.Y - firstValue.Y);
						}
						else
						{
							// With fewer than two coordinates there is no gap, so the whole axis
							// length is used. That usually makes the step reach `depth3DSpace` and
							// suppresses the lines.
							gridWidth = chart.yAxisLengthCalc;
						}
					}
					break;

				case AxisType.YAxis:
				case AxisType.Y2Axis:
					if (chart.xGridCoords.Count > 2)
					{
						PointF firstValue = (PointF)chart.xGridCoords[1];
						PointF secondValue = (PointF)chart.xGridCoords[2];
						gridWidth = Math.Abs(secondValue.X - firstValue.X);
					}
					else
					{
						if (chart.xGridCoords.Count == 2)
						{
							PointF firstValue = (PointF)chart.xGridCoords[0];
							PointF secondValue = (PointF)chart.xGridCoords[1];
							gridWidth = Math.Abs(secondValue.X - firstValue.X);
						}
						else
						{
							gridWidth = chart.xAxisLengthCalc;
						}
					}
					break;
			}

			return gridWidth / 2;
		}

		/// <summary>
		/// Draws lines parallel to the X axis across the floor, repeated every `gridWidth` pixels
		/// of depth, but only at depths that fall inside the slice from `endIndex` to `startIndex`.
		/// `leftPart` draws the segment from the X axis start to `zeroCoord`; otherwise it draws
		/// the segment from `zeroCoord` to the end of the X axis.
		/// </summary>
		private void drawHorXAxisGridLines(bool leftPart, int startIndex, int endIndex)
		{
			float isoTan = (float)Math.Sin(Math.PI / 4);

			float finishExtension = chart.Depth3D / 2 * startIndex;
			if (startIndex > 1)
				finishExtension += chart.distBtwSeriesCalc / 2 * (startIndex - 1);
			float bottomExtension = chart.Depth3D / 2 * endIndex;
			if (endIndex > 1)
				bottomExtension += chart.distBtwSeriesCalc / 2 * (endIndex - 1);

			bool isDrawLines = true;

			// Without a grid pen, no parallel floor lines are drawn.
			if (chart.GridPen == null)
				return;

			System.Drawing.Pen gridWidthPen = chart.GridPen.CreateGdiPen();

			// Vertical-only and custom grids have no horizontal floor lines.
			if (chart.GridType == GridType.VertScale || chart.GridType == GridType.Custom)
				return;
			// The step is half of `GridWidth`, unless the grid is crossed; then it is half the
			// actual Y grid spacing, so floor lines match the wall lines.
			float gridWidth = chart.GridWidth / 2;
			if (chart.GridType == GridType.Crossed)
				gridWidth = getGridWidth(AxisType.XAxis);

			// Lines are drawn only when at least one step fits inside the depth. A step of zero or
			// less is rejected, which also prevents an endless loop.
			if (chart.depth3DSpace > gridWidth && gridWidth > 0)
			{
				if (isDrawLines)
				{
					int value = 1;

					// The slice limits are expressed as screen Y below the baseline, so they can
					// be compared with `firstPoint.Y` plus the rise of each step.
					float topCoord = chart.XAxis_StartCoord.Y + finishExtension * isoTan;
					float bottomCoord = chart.XAxis_StartCoord.Y + bottomExtension * isoTan;

					PointF firstPoint = PointF.Empty;
					PointF secondPoint = PointF.Empty;

					if (leftPart)
					{
						firstPoint = chart.XAxis_StartCoord;
						secondPoint = chart.zeroCoord;
					}
					else
					{
						firstPoint = chart.zeroCoord;
						secondPoint = new PointF(chart.XAxis_StartCoord.X + chart.xAxisLengthCalc, chart.XAxis_StartCoord.Y);
					}

					// Step counts start at 1 and run while inside the depth. For depth 30 and step
					// 8, lines fall at 8, 16 and 24, and 32 stops the loop.
					for (; value * gridWidth < chart.depth3DSpace; value++)
					{
						float extensionY = value * gridWidth * isoTan;
						// When `firstPoint` is on the baseline, this keeps only steps whose depth
						// lies strictly between the `endIndex` and `startIndex` offsets.
						if (firstPoint.Y + extensionY < topCoord && firstPoint.Y + extensionY > bottomCoord)
						{
							// Both ends move back by the same step, keeping the line parallel to
							// the X axis.
							PointF firstValue = new PointF(firstPoint.X + value * gridWidth, firstPoint.Y - value * gridWidth * isoTan);
							PointF secondValue = new PointF(secondPoint.X + value * gridWidth, secondPoint.Y - value * gridWidth * isoTan);

							chart.g.DrawLine(gridWidthPen, firstValue, secondValue);
						}
					}
				}
			}
		}

		/// <summary>
		/// Draws vertical lines on the Y2 wall at every `gridWidth` step of depth. Each line runs
		/// the full Y axis height from the Y2 axis start, moved back by the step. Horizontal-only
		/// and custom grids are skipped, as is a chart with no grid pen.
		/// </summary>
		private void drawVertY2AxisGridLines()
		{
			float isoTan = (float)Math.Sin(Math.PI / 4);

			bool isDrawLines = true;

			if (chart.GridPen == null)
				return;

			System.Drawing.Pen gridWidthPen = chart.GridPen.CreateGdiPen();

			if (chart.GridType == GridType.HorScale || chart.GridType == GridType.Custom)
				return;

			// On crossed grids the step comes from the horizontal X grid spacing (via
			// `AxisType.YAxis`), so the wall lines keep the same spacing as the floor's depth
			// lines.
			float gridWidth = chart.GridWidth / 2;
			if (chart.GridType == GridType.Crossed)
				gridWidth = getGridWidth(AxisType.YAxis);

			if (chart.depth3DSpace > gridWidth && gridWidth > 0)
			{
				if (isDrawLines)
				{
					int value = 1;

					PointF firstPoint = chart.Y2Axis_StartCoord;
					// The lower end is the Y2 axis start plus the calculated Y axis length.
					PointF firstStop = new PointF(chart.Y2Axis_StartCoord.X, chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc);

					for (; value * gridWidth < chart.depth3DSpace; value++)
					{
						PointF firstValue = new PointF(firstPoint.X + value * gridWidth, firstPoint.Y - value * gridWidth * isoTan);
						PointF firstStopValue = new PointF(firstStop.X + value * gridWidth, firstStop.Y - value * gridWidth * isoTan);

						chart.g.DrawLine(gridWidthPen, firstValue, firstStopValue);
					}
				}
			}
		}

		/// <summary>
		/// Draws vertical lines on the Y-axis wall at every `gridWidth` step of depth, limited to
		/// the depth slice from `endIndex` to `startIndex`. `bottomPart` draws from `zeroCoord`
		/// down to the bottom of the Y axis; otherwise it draws from the Y axis start down to
		/// `zeroCoord`.
		/// </summary>
		private void drawVertYAxisGridLines(bool bottomPart, int startIndex, int endIndex)
		{
			float isoTan = (float)Math.Sin(Math.PI / 4);

			// Uses the > 0 form of the slice formula. For index 1 the gap term is zero, so the
			// offsets equal the floor version's.
			float finishExtension = chart.Depth3D / 2 * startIndex;
			if (startIndex > 0)
				finishExtension += chart.distBtwSeriesCalc / 2 * (startIndex - 1);
			float bottomExtension = chart.Depth3D / 2 * endIndex;
			if (endIndex > 0)
				bottomExtension += chart.distBtwSeriesCalc / 2 * (endIndex - 1);

			bool isDrawLines = true;

			if (chart.GridPen == null)
				return;

			System.Drawing.Pen gridWidthPen = chart.GridPen.CreateGdiPen();

			// Horizontal-only and custom grids draw no vertical wall lines.
			if (chart.GridType == GridType.HorScale || chart.GridType == GridType.Custom)
				return;
			float gridWidth = chart.GridWidth / 2;
			if (chart.GridType == GridType.Crossed)
				gridWidth = getGridWidth(AxisType.YAxis);

			if (chart.depth3DSpace > gridWidth && gridWidth > 0)
			{
				if (isDrawLines)
				{
					int value = 1;

					// The slice limits as screen X, measured from the Y axis. The step's X shift
					// is compared against them.
					float leftCoord = chart.YAxis_StartCoord.X + finishExtension;
					float rightCoord = chart.YAxis_StartCoord.X + bottomExtension;

					PointF firstPoint = PointF.Empty;
					PointF secondPoint = PointF.Empty;

					if (bottomPart)
					{
						firstPoint = chart.zeroCoord;
						secondPoint = new PointF(chart.YAxis_StartCoord.X, chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);

					}
					else
					{
						firstPoint = chart.YAxis_StartCoord;
						secondPoint = chart.zeroCoord;
					}

					for (; value * gridWidth < chart.depth3DSpace; value++)
					{
						float extensionX = value * gridWidth;
						// When `firstPoint` sits on the Y axis, this keeps only steps strictly
						// between the `endIndex` and `startIndex` depth offsets.
						if (firstPoint.X + extensionX < leftCoord && firstPoint.X + extensionX > rightCoord)
						{
							PointF firstValue = new PointF(firstPoint.X + value * gridWidth, firstPoint.Y - value * gridWidth * isoTan);
							PointF secondValue = new PointF(secondPoint.X + value * gridWidth, secondPoint.Y - value * gridWidth * isoTan);

							chart.g.DrawLine(gridWidthPen, firstValue, secondValue);
						}
					}
				}
			}

			gridWidthPen.Dispose();
		}

		/// <summary>
		/// Chooses the pen for grid line i. Non-custom grids always use `GridPen`. Custom grids
		/// draw the first and last line with `AxisPen`, and lines in between use the custom pen
		/// list cyclically, starting from list position i−1. An empty custom list returns null, so
		/// the caller draws nothing.
		/// </summary>
		private MindFusion.Drawing.Pen getGridPen(int i, AxisType axisType)
		{
			if (axisType == AxisType.XAxis)
			{
				if (chart.GridType != GridType.Custom)
				{
					return chart.GridPen;
				}
				else
				{
					if (i == 0 || i == chart.xGridCoords.Count - 1)
						return chart.AxisPen;
					if (i == 0 || i == chart.xGridCoords.Count - 1)
						return chart.GridPen;
					// Interior line i maps to pen i−1, so the first interior line (i = 1) gets the
					// first custom pen.
					if (chart.VertGridPens.Count > 0)
					{
						if (chart.VertGridPens.Count > i - 1)
							return chart.VertGridPens[i - 1];
						else
						{
							// The empty loop subtracts the list length until the index is in
							// range, which computes (i−1) modulo the count. For 3 pens and i = 5:
							// 4 becomes 1, so pen 1 is used.
							int count = i - 1;
							for (; count >= chart.VertGridPens.Count; count = count - chart.VertGridPens.Count)
							{
							}

							return chart.VertGridPens[count];
						}
					}
				}
			}
			else
			{
                // Y and Y2 share the horizontal pen list and the `yGridCoords` end checks.
                if (axisType == AxisType.YAxis || axisType == AxisType.Y2Axis)
				{
					if (chart.GridType != GridType.Custom)
					{
						return chart.GridPen;
					}
					else
					{
						if (i == 0 || i == chart.yGridCoords.Count - 1)
							return chart.AxisPen;
						if (i == 0 || i == chart.yGridCoords.Count - 1)
							return chart.GridPen;
						if (chart.HorGridPens.Count > 0)
						{
							if (chart.horGridPens.Count > i - 1)
								return chart.HorGridPens[i - 1];
							else
							{
								int count = i - 1;
								for (; count >= chart.HorGridPens.Count; count = count - chart.HorGridPens.Count)
								{
								}

								return chart.HorGridPens[count];
							}
						}
					}
				}
			}

			return null;
		}

		/// <summary>
		/// Draws custom labels only for the axes whose label list is non-empty. Each axis routine
		/// also draws its own pointers when enabled.
		/// </summary>
		internal void drawCustomLabels()
		{ 
			if (chart.XGridLabels.Count > 0)
				drawCustomXLabels();

			if (chart.YGridLabels.Count > 0)
				drawCustomYLabels();

            if (chart.Y2GridLabels.Count > 0)
                drawCustomY2Labels();
		}

		/// <summary>
		/// Writes the custom X labels below the X axis. Each label sits either on grid line i or
		/// centred between lines i and i+1 when `GridLabelsAtLines` is off. Labels are drawn in the
		/// configured orientation, and their brushes cycle through `XGridLabelBrushes` when that
		/// list is set.
		/// </summary>
		private void drawCustomXLabels()
		{
			// Pointer brackets exist only for labels placed between grid lines, and they are drawn
			// before the text.
			if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
				drawXGridLabelPointers();
			System.Drawing.Brush brush = chart.LabelBrush.CreateGdiBrush(new RectangleF(0, 0, 1, 1));
			StringFormat format = new StringFormat();
			// −1 means "use the single label brush". With a brush list, index walks 0, 1, … and
			// wraps. For 2 brushes the labels get 0, 1, 0, 1.
			int index = -1;

			if (chart.XGridLabelBrushes.Count > 0)
				index = 0;
			for (int i = 0; i < chart.XGridLabels.Count; i++)
			{
				string text = chart.XGridLabels[i].ToString();
				PointF point = PointF.Empty;
				if (index > -1)
					brush = chart.XGridLabelBrushes[index].CreateGdiBrush(new RectangleF(0, 0, 1, 1));

				// The at-line position needs coordinate i. The between-lines position below needs
				// i+1. If neither exists, `point` keeps X 0 from `PointF.Empty`.
				if (chart.GridLabelsAtLines && chart.xGridCoords.Count > i)
				{
					point = (PointF)chart.xGridCoords[i];
					point.Y = chart.XAxis_StartCoord.Y;
				}
				else
				{
					if (chart.xGridCoords.Count > i+1)
					{
						PointF point1 = (PointF)chart.xGridCoords[i];
						PointF point2 = (PointF)chart.xGridCoords[i + 1];
						point = new PointF(point1.X + (point2.X - point1.X) / 2, chart.XAxis_StartCoord.Y);
					}
				}

				// When labels are not tied to the axis, they move to the bottom edge of the plot
				// area instead.
				if (!chart.XAxisSettings.LabelAtTheAxis)
					point.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;

				// Pushes the label below the data labels, the explanation labels and the
				// configured offset, in that order.
				point.Y += chart.XDataSize.Height;
				point.Y += chart.xExplLabelsSize.Height;
				point.Y += chart.GridLabelOffset;

				// Leaves room for the bracket pointer: 8 px plus the pointer length.
				if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
				{
					point.Y += 8;
					point.Y += chart.GridLabelPointer;
				}

				switch (chart.XGridLabelsOrientation)
				{
					// Vertical text turned 180° reads bottom to top. The transform is saved and
					// restored so that later drawing is not rotated.
					case LabelOrientation.BottomToTop:
                        format.FormatFlags = StringFormatFlags.DirectionVertical;
                        RectangleF rect = chart.ChartMeasurer.MeasureString(text, chart.XAxisSettings.LabelFont, 0, true, false);
						GraphicsState orientation = null;
						orientation = chart.g.Save();
				
						// Moves the origin to the far corner of the text box, so after the 180°
						// rotation the text lands centred under `point`.
						chart.g.TranslateTransform(point.X + rect.Width / 2, point.Y + rect.Height);
						rect.Location = new PointF(0, 0);
						chart.g.RotateTransform(180);
						chart.g.DrawString(text, chart.XAxisSettings.LabelFont, brush, rect, format);
						chart.g.Restore(orientation);
						break;

					case LabelOrientation.InColumn:
						// Writes one character per row, each row one font height below the last,
						// centred horizontally on the measured label width.
						float space = chart.LabelFont.GetHeight();
						RectangleF temp = chart.ChartMeasurer.MeasureString(text, chart.XAxisSettings.LabelFont, 0, false, true);
						int k = 0;
						foreach (char c in text)
						{
							chart.g.DrawString(c.ToString(), chart.XAxisSettings.LabelFont, brush, point.X - temp.Width / 2, point.Y + k * space);
							k++;
						}
						break;

					case LabelOrientation.InRow:
                        // Centre alignment puts the middle of the text on `point.X`, with the top
                        // of the text at `point.Y`.
                        format.Alignment = StringAlignment.Center;
						chart.g.DrawString(text, chart.XAxisSettings.LabelFont, brush, point, format);
						break;

					case LabelOrientation.TopToBottom:
                        format.FormatFlags = StringFormatFlags.DirectionVertical;
                        RectangleF temp2 = chart.ChartMeasurer.MeasureString(text, chart.XAxisSettings.LabelFont, 0, true, false);
						temp2.Location = new PointF(point.X - temp2.Width / 2, point.Y);
						chart.g.DrawString(text, chart.XAxisSettings.LabelFont, brush, temp2, format);
						break;
				}

				if (index > -1)
					index++;
				// Wraps the brush index back to the first brush. With no brush list, index stays
				// −1 because −1 is never ≥ 0.
				if (index >= chart.XGridLabelBrushes.Count)
					index = 0;
			}
		}

		/// <summary>
		/// Writes the custom Y labels to the left of the Y axis. Each label sits either on grid
		/// line i+1 or halfway between lines i and i+1. Labels are drawn in the configured
		/// orientation, and their brushes cycle through `YGridLabelBrushes`.
		/// </summary>
		private void drawCustomYLabels()
		{
			if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
				drawYGridLabelPointers();
			System.Drawing.Brush brush = chart.LabelBrush.CreateGdiBrush(new RectangleF(0, 0, 1, 1));
			StringFormat format = new StringFormat();
			int index = -1;

			if (chart.YGridLabelBrushes.Count > 0)
				index = 0;
			for (int i = 0; i < chart.YGridLabels.Count; i++)
			{
				string text = chart.YGridLabels[i].ToString();
				if (index > -1)
					brush = chart.YGridLabelBrushes[index].CreateGdiBrush(new RectangleF(0, 0, 1, 1));

				PointF point = PointF.Empty;

				// In at-line mode, label i is placed on coordinate i+1, and the last label needs a
				// coordinate after it.
				if (chart.GridLabelsAtLines && chart.yGridCoords.Count > i + 1)
				{
					point = (PointF)chart.yGridCoords[i + 1];
					point.X = chart.YAxis_StartCoord.X;
				}
				else
				{
					if (chart.yGridCoords.Count > i + 1)
					{
						PointF point1 = (PointF)chart.yGridCoords[i];
						PointF point2 = (PointF)chart.yGridCoords[i + 1];
						// Vertical midpoint between the two lines. For Y values 300 and 260 it is
						// 280.
						point = new PointF(chart.YAxis_StartCoord.X, point1.Y - (point1.Y - point2.Y) / 2);
					}
				}

				// Labels not tied to the axis move to the left edge of the plot area instead.
				if (!chart.YAxisSettings.LabelAtTheAxis)
					point.X = chart.XAxis_StartCoord.X;
				
				// Moves left past the data labels, the explanation labels and the configured
				// offset, so the text ends before them.
				point.X -= chart.YDataSize.Width;
				point.X -= chart.yExplLabelsSize.Width;
				point.X -= chart.GridLabelOffset;

				// Leaves 8 px plus the pointer length for the bracket drawn by
				// `drawYGridLabelPointers`.
				if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
				{
					point.X -= 8;
					point.X -= chart.GridLabelPointer;
				}

				switch (chart.YGridLabelsOrientation)
				{
					case LabelOrientation.BottomToTop:
                        format.FormatFlags = StringFormatFlags.DirectionVertical;
                        RectangleF rect = chart.ChartMeasurer.MeasureString(text, chart.YAxisSettings.LabelFont, 0, true, false);
						GraphicsState orientation = null;
						orientation = chart.g.Save();
				
						// Centres the vertical text on the label's Y before rotating by 180°. The
						// saved state is restored afterwards.
						chart.g.TranslateTransform(point.X, point.Y + rect.Height / 2);
						rect.Location = new PointF(0, 0);
						chart.g.RotateTransform(180);
						chart.g.DrawString(text, chart.YAxisSettings.LabelFont, brush, rect, format);
						chart.g.Restore(orientation);
						break;

					case LabelOrientation.InColumn:
						float space = chart.YAxisSettings.LabelFont.GetHeight();
						RectangleF temp = chart.ChartMeasurer.MeasureString(text, chart.YAxisSettings.LabelFont, 0, false, true);
						// Shifts left by the label width and up by half its height, so the
						// character column ends at `point` and is centred on it.
						point.X -= temp.Width;
						point.Y -= temp.Height / 2;
						int k = 0;
						foreach (char c in text)
						{
							chart.g.DrawString(c.ToString(), chart.YAxisSettings.LabelFont, brush, point.X, point.Y + k * space);
							k++;
						}
						break;

					case LabelOrientation.InRow:
                        // Far alignment makes the text end at `point.X`, and centred line
                        // alignment centres it vertically on the midpoint.
                        format.Alignment = StringAlignment.Far;
                        format.LineAlignment = StringAlignment.Center;
						chart.g.DrawString(text, chart.YAxisSettings.LabelFont, brush, point, format);
						break;

					case LabelOrientation.TopToBottom:
                        format.FormatFlags = StringFormatFlags.DirectionVertical;
                        RectangleF rect3 = chart.ChartMeasurer.MeasureString(text, chart.YAxisSettings.LabelFont, 0, true, false);
						// Vertical text is placed to the left of `point` and centred on the
						// label's Y.
						point.X -= rect3.Width;
						rect3.Location = new PointF(point.X, point.Y - rect3.Height / 2);
						chart.g.DrawString(text, chart.YAxisSettings.LabelFont, brush, rect3, format);
						break;
				}

				if (index > -1)
					index++;
				if (index >= chart.YGridLabelBrushes.Count)
					index = 0;
			}
		}

       	/// <summary>
       	/// Mirrors the Y label routine on the right of the Y2 axis, with offsets added instead of
       	/// subtracted and brushes cycling through `Y2GridLabelBrushes`. The orientation comes from
       	/// `YGridLabelsOrientation`, so Y and Y2 labels share one orientation setting.
       	/// </summary>
       	private void drawCustomY2Labels()
		{
			if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
				drawY2GridLabelPointers();
			System.Drawing.Brush brush = chart.LabelBrush.CreateGdiBrush(new RectangleF(0, 0, 1, 1));
			StringFormat format = new StringFormat();
			int index = -1;

			if (chart.Y2GridLabelBrushes.Count > 0)
				index = 0;
			for (int i = 0; i < chart.Y2GridLabels.Count; i++)
			{
				string text = chart.Y2GridLabels[i].ToString();
				PointF point = PointF.Empty;
				if (index > -1)
					brush = chart.Y2GridLabelBrushes[index].CreateGdiBrush(new RectangleF(0, 0, 1, 1));

				// In at-line mode, Y2 label i is placed on coordinate i, not i+1 as on the Y axis.
				if (chart.GridLabelsAtLines && chart.yGridCoords.Count > i)
				{
					point = (PointF)chart.yGridCoords[i];
					point.X = chart.Y2Axis_StartCoord.X;
				}
				else
				{
					if (chart.yGridCoords.Count > i+1)
					{
						PointF point1 = (PointF)chart.yGridCoords[i];
						PointF point2 = (PointF)chart.yGridCoords[i + 1];
						point = new PointF(chart.Y2Axis_StartCoord.X, point1.Y - (point1.Y - point2.Y) / 2);
					}
				}

				if (!chart.Y2AxisSettings.LabelAtTheAxis)
					point.X = chart.Y2Axis_StartCoord.X;
				
				// Moves right past the Y2 data labels, the explanation labels and the offset, so
				// the text starts after them.
				point.X += chart.Y2DataSize.Width;
				point.X += chart.y2ExplLabelsSize.Width;
				point.X += chart.GridLabelOffset;

				// Leaves room on the right for the bracket and pointer drawn by
				// `drawY2GridLabelPointers`.
				if (chart.GridLabelPointer > 0 && !chart.GridLabelsAtLines)
				{
					point.X += 8;
					point.X += chart.GridLabelPointer;
				}

				switch (chart.YGridLabelsOrientation)
				{
					case LabelOrientation.BottomToTop:
                        format.FormatFlags = StringFormatFlags.DirectionVertical;
                        RectangleF rect = chart.ChartMeasurer.MeasureString(text, chart.Y2AxisSettings.LabelFont, 0, true, false);
						GraphicsState orientation = null;
						orientation = chart.g.Save();
				
						chart.g.TranslateTransform(point.X, point.Y + rect.Height / 2);
						rect.Location = new PointF(0, 0);
						chart.g.RotateTransform(180);
						chart.g.DrawString(text, chart.YAxisSettings.LabelFont, brush, rect, format);
						chart.g.Restore(orientation);
						break;

					case LabelOrientation.InColumn:
						float space = chart.Y2AxisSettings.LabelFont.GetHeight();
						RectangleF temp = chart.ChartMeasurer.MeasureString(text, chart.Y2AxisSettings.LabelFont, 0, false, true);
						// Shifts right by the label width, so the whole character column clears
						// the axis-side offsets.
						point.X += temp.Width;
						point.Y -= temp.Height / 2;
						int k = 0;
						foreach (char c in text)
						{
							chart.g.DrawString(c.ToString(), chart.Y2AxisSettings.LabelFont, brush, point.X, point.Y + k * space);
							k++;
						}
						break;

					case LabelOrientation.InRow:
                        // Default near alignment starts the text at `point.X`, vertically centred
                        // on the label's Y.
                        format.LineAlignment = StringAlignment.Center;
						chart.g.DrawString(text, chart.Y2AxisSettings.LabelFont, brush, point, format);
						break;

					case LabelOrientation.TopToBottom:
                        format.FormatFlags = StringFormatFlags.DirectionVertical;
                        RectangleF rect3 = chart.ChartMeasurer.MeasureString(text, chart.LabelFont, 0, true, false);
						point.X += rect3.Width;
						rect3.Location = new PointF(point.X, point.Y - rect3.Height / 2);
						chart.g.DrawString(text, chart.Y2AxisSettings.LabelFont, brush, rect3, format);
						break;
				}

				if (index > -1)
					index++;
				if (index >= chart.Y2GridLabelBrushes.Count)
					index = 0;
			}
			// Disposes the brush currently held. Brushes created for earlier labels were replaced
			// by later assignments.
			brush.Dispose();
		}

		/// <summary>
		/// Draws a bracket to the left of the Y axis for each non-empty Y label that has a next
		/// grid coordinate. The bracket is a vertical line spanning the two neighbouring grid
		/// lines, inset 3 px at each end. It has 3 px ticks toward the axis and a horizontal
		/// pointer of `GridLabelPointer` length from its middle toward the label.
		/// </summary>
		private void drawYGridLabelPointers()
		{
			System.Drawing.Pen myPen = chart.AxisPen.CreateGdiPen();
			PointF firstPoint = PointF.Empty;
			PointF secondPoint = PointF.Empty;

			for (int i = 0; i < chart.YGridLabels.Count; ++i)
			{
				// Empty labels get no bracket, but they still use up their grid interval.
				if (chart.YGridLabels[i].ToString().Length == 0)
					continue;

				// A bracket needs coordinates i and i+1, so the loop stops at the last coordinate.
				if (i >= chart.yGridCoords.Count - 1)
					break;

				if (i < chart.yGridCoords.Count)
				{
					firstPoint = (PointF)chart.yGridCoords[i];
				}

				if (i + 1 < chart.yGridCoords.Count)
				{
					secondPoint = (PointF)chart.yGridCoords[i + 1];
				}

                    firstPoint.X = chart.YAxis_StartCoord.X;

					if (!chart.YAxisSettings.LabelAtTheAxis)
						firstPoint.X = chart.XAxis_StartCoord.X;
					// Bracket X sits 13 px left of the data and explanation labels. For an axis X
					// of 100 and data width 30, it is 57.
					firstPoint.X -= chart.YDataSize.Width;
					firstPoint.X -= chart.yExplLabelsSize.Width;
					firstPoint.X -= 10; // gap
					firstPoint.X -= 3; // offset from label
					secondPoint.X = firstPoint.X;

					// Shrinks the bracket by 3 px at each end so that neighbouring brackets do not
					// touch.
					firstPoint.Y -= 3;
					secondPoint.Y += 3;

					chart.g.DrawLine(myPen, firstPoint, 
						new PointF(firstPoint.X + 3, firstPoint.Y));

					chart.g.DrawLine(myPen, secondPoint,
						new PointF(secondPoint.X + 3, secondPoint.Y));

					PointF lineEnd = firstPoint;
					// `lineEnd` is the vertical midpoint of the bracket, where the pointer starts.
					lineEnd.Y -= (firstPoint.Y - secondPoint.Y) / 2;

					chart.g.DrawLine(myPen, firstPoint, secondPoint);

					chart.g.DrawLine(myPen, lineEnd,
						new PointF(lineEnd.X - chart.GridLabelPointer, lineEnd.Y));
			}
            myPen.Dispose();
		}

		/// <summary>
		/// Mirror of the Y-axis brackets on the right of the Y2 axis. Ticks point back toward the
		/// axis (−3 px) and the pointer extends right by `GridLabelPointer`.
		/// </summary>
		private void drawY2GridLabelPointers()
		{
			System.Drawing.Pen myPen = chart.AxisPen.CreateGdiPen();
			PointF firstPoint = PointF.Empty;
			PointF secondPoint = PointF.Empty;

			for (int i = 0; i < chart.Y2GridLabels.Count; ++i)
			{
				if (chart.Y2GridLabels[i].ToString().Length == 0)
					continue;

				if (i >= chart.yGridCoords.Count - 1)
					break;

				if (i < chart.yGridCoords.Count)
				{
					firstPoint = (PointF)chart.yGridCoords[i];
				}

				if (i + 1 < chart.yGridCoords.Count)
				{
					secondPoint = (PointF)chart.yGridCoords[i + 1];
				}

				// Starts from the Y2 axis itself. There is no `LabelAtTheAxis` alternative for Y2
				// pointers.
				firstPoint.X = chart.Y2Axis_StartCoord.X;

					firstPoint.X += chart.Y2DataSize.Width;
					firstPoint.X += chart.y2ExplLabelsSize.Width;
					firstPoint.X += 10; // gap
					firstPoint.X += 3; // offset from label
					secondPoint.X = firstPoint.X;

					firstPoint.Y -= 3;
					secondPoint.Y += 3;

					chart.g.DrawLine(myPen, firstPoint, 
						new PointF(firstPoint.X - 3, firstPoint.Y));

					chart.g.DrawLine(myPen, secondPoint,
						new PointF(secondPoint.X - 3, secondPoint.Y));

					PointF lineEnd = firstPoint;
					lineEnd.Y -= (firstPoint.Y - secondPoint.Y) / 2;

					chart.g.DrawLine(myPen, firstPoint, secondPoint);

					chart.g.DrawLine(myPen, lineEnd,
						new PointF(lineEnd.X + chart.GridLabelPointer, lineEnd.Y));
			}
            myPen.Dispose();
        }

        /// <summary>
        /// Draws a bracket below the X axis for each non-empty X label that has a next grid
        /// coordinate. The bracket is a horizontal line between the two neighbouring grid lines,
        /// inset 3 px at each end. It has 3 px ticks pointing up and a vertical pointer of
        /// `GridLabelPointer` length dropping from its middle toward the label.
        /// </summary>
        private void drawXGridLabelPointers()
        {
            System.Drawing.Pen myPen = chart.AxisPen.CreateGdiPen();

            for (int i = 0; i < chart.XGridLabels.Count; ++i)
            {
                if (chart.XGridLabels[i].ToString().Length == 0)
                    continue;

                // Stops at the last coordinate, because each bracket spans coordinates i and i+1.
                if (i >= chart.xGridCoords.Count - 1)
                    break;

                PointF firstPoint = (PointF)chart.xGridCoords[i];
                PointF secondPoint = (PointF)chart.xGridCoords[i + 1];

                firstPoint.Y = chart.XAxis_StartCoord.Y;

                // Follows the labels to the plot's bottom edge when they are not tied to the axis,
                // so brackets and text stay aligned.
                if (!chart.XAxisSettings.LabelAtTheAxis)
                    firstPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
                firstPoint.Y += chart.XDataSize.Height;
                firstPoint.Y += chart.xExplLabelsSize.Height;
                // 10 px gap plus 3 px offset below the data and explanation labels, the same as
                // the side-axis brackets.
                firstPoint.Y += 10; // gap
                firstPoint.Y += 3; // offset from label
                secondPoint.Y = firstPoint.Y;

                firstPoint.X += 3;
                secondPoint.X -= 3;

                chart.g.DrawLine(myPen, firstPoint,
                    new PointF(firstPoint.X, firstPoint.Y - 3));

                chart.g.DrawLine(myPen, secondPoint,
                    new PointF(secondPoint.X, secondPoint.Y - 3));

                PointF lineEnd = firstPoint;
                // Horizontal midpoint of the bracket, from which the pointer drops by
                // `GridLabelPointer`.
                lineEnd.X += (secondPoint.X - firstPoint.X) / 2;

                chart.g.DrawLine(myPen, firstPoint, secondPoint);

                chart.g.DrawLine(myPen, lineEnd,
                    new PointF(lineEnd.X, lineEnd.Y + chart.GridLabelPointer));
            }
            myPen.Dispose();
        }
	}
}
