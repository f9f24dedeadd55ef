/*
 * Draws bubbles and scatter markers for a line chart and reports which marker was hit. Every shape
 * is built as a GraphicsPath and handed to the pathOperator delegate, which fills or strokes it
 * and returns a flag that the methods pass back. The draw routines split points by which side of
 * the axis origin they fall on. Points are shifted right and up by a per-series depth step so that
 * series appear at separate 3D depths. With anti-aliasing on, the bubble routines interleave
 * DrawVert3DAxis calls before and after each series, so axis segments layer between series.
 */
using System;
using System.Collections;
using System.Drawing;
using MindFusion.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;


namespace MindFusion.Charting
{
	internal class ScatterPainter
	{
        /// <summary>
        /// Settings below are copied from the chart once at construction and are not re-read while
        /// drawing.
        /// </summary>
        private LineChart chart;
        private IGraphics g;

        LineTypes lineType;
        float depth3D;
        float distBtwSeries;
        PointF yAxis_StartCoord;
        bool stacked;
        float distBtwSeriesCalc;
        PathOperator pathOperator;

        public ScatterPainter(LineChart theChart)
        {
            this.chart = theChart;
            this.depth3D = theChart.Depth3D;
            this.distBtwSeriesCalc = chart.distBtwSeriesCalc;

            this.lineType = theChart.LineType;
            this.distBtwSeries = theChart.distBtwSeriesCalc;
            this.g = theChart.g;

            this.yAxis_StartCoord = chart.YAxis_StartCoord;
            this.stacked = theChart.Stacked;

            this.pathOperator = theChart.pathOperator;
        }

        /// <summary>
        /// Leaves chart null, so only drawShape and drawBubble can be used with this constructor;
        /// lineType keeps its default, so drawBubble adds no gradient.
        /// </summary>
        public ScatterPainter(IGraphics g, PathOperator pathOperator)
        {
            this.g = g;
            this.pathOperator = pathOperator;
        }

        /// <summary>
        /// Draws bubbles whose centers are at or right of the Y axis origin, series by series.
        /// Without anti-aliasing, index stays 0, so no depth shift is applied.
        /// </summary>
        internal void drawVertPosBubbles()
        {
            ArrayList posBubbles = new ArrayList(chart.Bubbles.Count);

            // sin(45°) equals cos(45°), about 0.7071, and gives the vertical part of the diagonal
            // depth shift.
            float cos45 = (float)Math.Sin(Math.PI / 4);
            // Half the depth plus gap per series; for example depth3D 10 and distBtwSeries 6 give
            // 8, so series 2 moves 16 right and about 11.3 up.
            float depthShift = (this.depth3D + this.distBtwSeries) / 2;
            int index = 0;

            bool aaRendering = (this.chart.LineType & LineTypes.AntiAliasing) > 0;

            foreach (ArrayList seriesBubbles in chart.Bubbles)
            {
                ArrayList posseriesBubbles = new ArrayList(seriesBubbles.Count);
                foreach (Bubble bbl in seriesBubbles)
                {
                    if (bbl.Center.X >= this.yAxis_StartCoord.X)
                    {
                        posseriesBubbles.Add(bbl);
                    }
                }
                posBubbles.Add(posseriesBubbles);
            }

            // Stacked series share one depth, so the axis is drawn once before and once after all
            // bubbles rather than per series.
            if (this.chart.Stacked)
            {
                if (aaRendering && posBubbles.Count > 0)
                {
                    chart.axesPainter.DrawVert3DAxis(false, true, 0);
                }
            }
            for (int i = 0; i < posBubbles.Count; i++)
            {
                ArrayList sborseriezBubbles = (ArrayList)posBubbles[i];

                if (aaRendering && !this.chart.Stacked)
                {
                    // Axis depth is counted from the back, count-1-i, while the bubbles shift by
                    // i.
                    chart.axesPainter.DrawVert3DAxis(false, true, posBubbles.Count - 1 - i);

                    index = i;
                }


                foreach (Bubble bbl in sborseriezBubbles)
                {
                    PointF position = bbl.Center;
                    position.X += index * depthShift;
                    position.Y -= index * depthShift * cos45;

                    this.drawBubble(position, bbl.Radius, bbl.Brush, bbl.Pen);

                    if (bbl.Label.Length > 0)
                    {
                        if (chart.LabelBorder != Border.None)
                        {
                            chart.DrawLabelBorder(chart.LabelBorder, bbl.labelLayoutRect, chart.LabelBorderOutline,
                                chart.LabelBorderBackground);
                        }

                        // The label brush is sized to a radius-square at the bubble's top-left and
                        // disposed right after use.
                        System.Drawing.Brush lbrush = chart.LabelBrush.CreateGdiBrush(new RectangleF(
                            position.X - bbl.Radius, bbl.Center.Y - bbl.Radius, bbl.Radius, bbl.Radius));

                        StringFormat strForm = new StringFormat();
                        strForm.Alignment = StringAlignment.Center;
                        strForm.LineAlignment = StringAlignment.Center;
                        chart.g.DrawString(bbl.Label, chart.LabelFont, lbrush, bbl.labelLayoutRect, strForm);

                        lbrush.Dispose();
                    }
                }

                if (aaRendering && !this.chart.Stacked)
                {
                    chart.axesPainter.DrawVert3DAxis(false, false, posBubbles.Count - 1 - i);
                }
            }


            if (aaRendering && this.chart.Stacked)
            {
                chart.axesPainter.DrawVert3DAxis(false, false, 0);
            }
        }
        /// <summary>
        /// Same as drawVertPosBubbles for bubbles left of the Y axis origin. Here the axis depth
        /// passed is i rather than count-1-i, and labels are drawn without a border or centering
        /// format.
        /// </summary>
        internal void drawVertNegBubbles()
        {

            ArrayList negBubbles = new ArrayList(chart.Bubbles.Count);

            float cos45 = (float)Math.Sin(Math.PI / 4);
            float depthShift = (this.depth3D + this.distBtwSeries) / 2;
            int index = 0;

            bool aaRendering = (this.chart.LineType & LineTypes.AntiAliasing) > 0;

            foreach (ArrayList seriesBubbles in chart.Bubbles)
            {
                ArrayList negseriesBubbles = new ArrayList(seriesBubbles.Count);
                foreach (Bubble bbl in seriesBubbles)
                {
                    if (bbl.Center.X < this.yAxis_StartCoord.X)
                    {
                        negseriesBubbles.Add(bbl);
                    }
                }
                negBubbles.Add(negseriesBubbles);
            }

            if (this.chart.Stacked)
            {
                if (aaRendering && negBubbles.Count > 0)
                {
                    chart.axesPainter.DrawVert3DAxis(true, true, 0);
                }
            }


            for (int i = 0; i < negBubbles.Count; i++)
            {
                ArrayList sborseriezBubbles = (ArrayList)negBubbles[i];
                if (aaRendering && !this.chart.Stacked)
                {
                    chart.axesPainter.DrawVert3DAxis(true, true, i);
                    index = i;
                }

                foreach (Bubble bbl in sborseriezBubbles)
                {
                    PointF position = bbl.Center;
                    position.X += index * depthShift;
                    position.Y -= index * depthShift * cos45;

                    this.drawBubble(position, bbl.Radius, bbl.Brush, bbl.Pen);

                    if (bbl.Label.Length > 0)
                    {
                        System.Drawing.Brush lbrush = chart.LabelBrush.CreateGdiBrush(new RectangleF(
                            position.X - bbl.Radius, position.Y - bbl.Radius, bbl.Radius, bbl.Radius));

                        chart.g.DrawString(bbl.Label, chart.LabelFont, lbrush, bbl.LabelLayoutRect);
                        lbrush.Dispose();
                    }
                }

                if (aaRendering && !this.chart.Stacked)
                {
                    chart.axesPainter.DrawVert3DAxis(true, false, i);
                }
            }


            if (aaRendering && this.chart.Stacked)
            {
                chart.axesPainter.DrawVert3DAxis(true, false, 0);
            }
        }

		/// <summary>
		/// Draws the markers of one series that lie at or right of the Y axis origin. It returns
		/// the last one for which pathOperator reported true, or null if none did.
		/// </summary>
		internal Scatter DrawPosVertScatter(int seriesIndex)
		{
			Scatter scatterThatHasBeenHit = null;

			float cos45 = (float)Math.Sin(Math.PI / 4);
			float depthShift = (this.depth3D + distBtwSeriesCalc) / 2;
			int index = 0;

			bool connected = true;

            ArrayList allScatters = new ArrayList();

			if ( ((this.lineType & LineTypes.Unconnected) > 0) ||
				((this.lineType & LineTypes.Unconnected) > 0) )
			{
				connected = false;
			}

			// Connected or stacked series are drawn at depth 0. Otherwise the series is offset by
			// Count-seriesIndex-1, so the first series sits deepest; with 3 series, series 0 gets
			// index 2.
			if ( this.chart.Stacked || connected )
			{
				index = 0;
			}
			else
			{
				index = this.chart.Scatters.Count - seriesIndex -  1;
			}

            // An out-of-range seriesIndex keeps the empty list, so nothing is drawn and null is
            // returned.
            if (seriesIndex < this.chart.Scatters.Count)
            {
                allScatters = this.chart.Scatters[seriesIndex] as ArrayList;
            }
			
			foreach( Scatter sct in allScatters )
			{
				if (sct.center.X >= this.chart.YAxis_StartCoord.X)
				{
					PointF shapeCenter = sct.center;
					shapeCenter.X += index * depthShift;
					shapeCenter.Y -= index * depthShift * cos45;

					if (this.drawShape(shapeCenter, sct.Shape, sct.Size, sct.Brush, sct.Pen))
					{
						scatterThatHasBeenHit = sct;
					}
				}
			}
			return scatterThatHasBeenHit;
		}
        /// <summary>
        /// Horizontal form: a marker counts as positive when its Y is at or above the X axis
        /// origin, since screen Y grows downward.
        /// </summary>
        internal Scatter DrawPosHorScatter(int seriesIndex)
        {
			Scatter scatterThatHasBeenHit = null;

			float cos45 = (float)Math.Sin(Math.PI / 4);
			float depthShift = (this.depth3D + distBtwSeriesCalc) / 2;
			int index = 0;

			bool connected = true;

            ArrayList allScatters = new ArrayList();

			if ( ((this.lineType & LineTypes.Unconnected) > 0) ||
				((this.lineType & LineTypes.Unconnected) > 0) )
			{
				connected = false;
			}

			if ( this.chart.Stacked || connected )
			{
				index = 0;
			}
			else
			{
				index = this.chart.Scatters.Count - seriesIndex - 1;
			}

            if (seriesIndex < this.chart.Scatters.Count)
            {
                allScatters = this.chart.Scatters[seriesIndex] as ArrayList;
            }

			foreach( Scatter sct in allScatters )
			{
				if (sct.center.Y <= this.chart.XAxis_StartCoord.Y)
				{
					PointF shapeCenter = sct.center;
					shapeCenter.X += index * depthShift;
					shapeCenter.Y -= index * depthShift * cos45;

					if (this.drawShape(shapeCenter, sct.Shape, sct.Size, sct.Brush, sct.Pen))
					{
						scatterThatHasBeenHit = sct;
					}
				}
			}
			return scatterThatHasBeenHit;
		}
		
		/// <summary>
		/// Draws markers below the X axis origin (larger screen Y), using the same depth and hit
		/// rules as the other scatter methods.
		/// </summary>
		internal Scatter DrawNegHorScatter(int seriesIndex)
		{
			Scatter scatterThatHasBeenHit = null;

			float cos45 = (float)Math.Sin(Math.PI / 4);
			float depthShift = (this.depth3D + distBtwSeriesCalc) / 2;
			int index = 0;

			bool connected = true;

            ArrayList allScatters = new ArrayList();

			if ( ((this.lineType & LineTypes.Unconnected) > 0) ||
				((this.lineType & LineTypes.Unconnected) > 0) )
			{
				connected = false;
			}

			if ( this.chart.Stacked || connected )
			{
				index = 0;
			}
			else
			{
				index = this.chart.Scatters.Count - seriesIndex - 1;
			}

            if (seriesIndex < this.chart.Scatters.Count)
            {
                allScatters = this.chart.Scatters[seriesIndex] as ArrayList;
            }

			foreach( Scatter sct in allScatters )
			{
				if ( sct.center.Y > this.chart.XAxis_StartCoord.Y )
				{
					PointF shapeCenter = sct.center;
					shapeCenter.X += index * depthShift;
					shapeCenter.Y -= index * depthShift * cos45;

					if ( this.drawShape( shapeCenter, sct.Shape, (float)sct.Size, sct.Brush, sct.Pen ) )
					{
						scatterThatHasBeenHit = sct;
					}
				}
			}

			return scatterThatHasBeenHit;
		}

		/// <summary>
		/// Draws markers left of the Y axis origin, using the same depth and hit rules as the other
		/// scatter methods.
		/// </summary>
		internal Scatter DrawNegVertScatter(int seriesIndex)
		{
			Scatter scatterThatHasBeenHit = null;

			float cos45 = (float)Math.Sin( Math.PI / 4 );
			float depthShift = ( this.depth3D + distBtwSeriesCalc) / 2;
			int index = 0;

			bool connected = true;

            ArrayList allScatters = new ArrayList();

			if ( ((this.lineType & LineTypes.Unconnected) > 0) ||
				((this.lineType & LineTypes.Unconnected) > 0) )
			{
				connected = false;
			}
		
			if ( this.chart.Stacked || connected )
			{
				index = 0;
			}
			else
			{
				index = this.chart.Scatters.Count - seriesIndex - 1;
			}

            if (seriesIndex < this.chart.Scatters.Count)
            {
                allScatters = this.chart.Scatters[seriesIndex] as ArrayList;
            }


			foreach( Scatter sct in allScatters )
			{
				if ( sct.center.X < this.chart.YAxis_StartCoord.X )
				{
					PointF shapeCenter = sct.center;
					shapeCenter.X += index * depthShift;
					shapeCenter.Y -= index * depthShift * cos45;

					if ( this.drawShape( shapeCenter, sct.Shape, sct.Size, sct.Brush, sct.Pen ) )
					{
						scatterThatHasBeenHit = sct;
					}
				}
			}

			return scatterThatHasBeenHit;
		}

		/// <summary>
		/// size is the full extent of the shape centered on shapeCenter. The brush pass and the pen
		/// pass each call pathOperator, and when both are given the result comes from the pen call.
		/// A shape value not listed draws nothing and returns false.
		/// </summary>
		internal bool drawShape(PointF shapeCenter, Shape shape, double sSize, MindFusion.Drawing.Brush brush, MindFusion.Drawing.Pen pen)
		{
            bool res = false;
            float size = (float) sSize;

			switch(shape)
			{
				case Shape.Circle:
				{
					GraphicsPath elp = new GraphicsPath();
					elp.AddEllipse( shapeCenter.X - size / 2, shapeCenter.Y - size / 2, size, size );
					if (brush != null)
					{
                        res = this.pathOperator(elp, brush, null);
					}
					if (pen != null)
					{
                        res = this.pathOperator(elp, null, pen);
					}
				
					elp.Dispose();

					break;
				}

                case Shape.Rhombus:
                {
                    GraphicsPath rhm = new GraphicsPath();

                    double teta = Math.PI / 4;
                    // tan(45°) is 1, so dist equals size/2 and the rhombus has both diagonals
                    // equal to size.
                    float dist = size / 2 * (float)Math.Tan(teta);

                    PointF[] arr = new PointF[4];
                    arr[0] = new PointF(shapeCenter.X, shapeCenter.Y - size / 2);
                    arr[1] = new PointF(shapeCenter.X - dist, shapeCenter.Y);
                    arr[2] = new PointF(shapeCenter.X, shapeCenter.Y + size / 2);
                    arr[3] = new PointF(shapeCenter.X + dist, shapeCenter.Y);

                    rhm.AddPolygon(arr);

                    if (brush != null)
                    {
                        res = this.pathOperator(rhm, brush, null);
                    }
                    if (pen != null)
                    {
                        res = this.pathOperator(rhm, null, pen);
                    }

                    rhm.Dispose();
                    break;
                }

                case Shape.Square:
                {
                    GraphicsPath sqr = new GraphicsPath();
                    sqr.AddRectangle(new System.Drawing.RectangleF(shapeCenter.X - size / 2,
                        shapeCenter.Y - size / 2, size, size));

                    if (brush != null)
                    {
                        res = this.pathOperator(sqr, brush, null);
                    }
                    if (pen != null)
                    {
                        res = this.pathOperator(sqr, null, pen);
                    }

                    sqr.Dispose();
                    break;
                }

                case Shape.Triangle:
                {
					GraphicsPath trg;

					trg = new GraphicsPath();
                    PointF[] arr = new PointF[3];
                    // Apex at top, base at bottom; for size 10 at (50,50) the points are (50,45),
                    // (55,55) and (45,55).
                    arr[0] = new PointF(shapeCenter.X, shapeCenter.Y - size / 2);
                    arr[1] = new PointF(shapeCenter.X + size / 2, shapeCenter.Y + size / 2);
                    arr[2] = new PointF(shapeCenter.X - size / 2, shapeCenter.Y + size / 2);

                    trg.AddPolygon(arr);

                    if (brush != null)
                    {
                        res = this.pathOperator(trg, brush, null);
                    }
                    if (pen != null)
                    {
                        res = this.pathOperator(trg, null, pen);
                    }

                    trg.Dispose();
                    break;
                }
            }
            return res;
        }

        /// <summary>
        /// Fills the circle, optionally overlays a highlight, then strokes it; for radius 5 at
        /// (20,20) the bounds are (15,15,10,10). The result is true if the fill or the stroke call
        /// returned true.
        /// </summary>
        internal bool drawBubble(PointF center, float radius, MindFusion.Drawing.Brush brush, MindFusion.Drawing.Pen pen)
        {
            bool res = false;

            RectangleF rect = new RectangleF(center.X - radius, center.Y - radius, 2 * radius, 2 * radius);
            GraphicsPath pth = new GraphicsPath();
            pth.AddEllipse(rect);

            if (this.pathOperator(pth, brush, null))
            {
                res = true;
            }
            // With anti-aliasing on, a gradient from nearly opaque white to transparent black is
            // painted over the fill; its pathOperator result does not affect the return value.
            if ((this.lineType & LineTypes.AntiAliasing) > 0)
            {
                MindFusion.Drawing.PathGradientBrush gBrush = new MindFusion.Drawing.PathGradientBrush(Color.FromArgb(236, Color.White),
                    Color.FromArgb(0, Color.Black));
                this.pathOperator(pth, gBrush, null);

            }
            if (this.pathOperator(pth, null, pen))
            {
                res = true;
            }
            pth.Dispose();
            return res;
        }
	}
}
