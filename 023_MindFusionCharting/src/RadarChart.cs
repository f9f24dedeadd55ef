using System;
using System.Collections;
using System.Drawing;
namespace MindFusion.Charting
{

	/// <summary>
	/// Represents a Radar Chart. The chart can use a Radar or Polar coordinate system 
	/// (2D or 3D).
	/// </summary>
	public class RadarChart : Chart
	{

		#region Constructors

		/// <summary>
		/// Creates new instance of RadarChart.
		/// </summary>
		public RadarChart(RadarType type) : base()
		{
			this.SetType(ChartTypes.Radar);
			this.radarType = type;
			this.radarStyle = RadarStyle.Lines;
			this.spider = false;
			this.background3D = Color.Gray;
			this.radiusLength = 100;
			this.altAxesPens = new MindFusion.Drawing.PenCollection();
			this.innerAxisPen = new MindFusion.Drawing.Pen(Color.Black);
			this.outerAxisPen = new MindFusion.Drawing.Pen(Color.Black);
			this.innerAxisPosition = Position.Bottom;
			this.innerAxisLabelType = AxisLabelType.Empty;
			this.innerAxisLabels = new ArrayList();
			this.innerLabelFormat = NumberFormat.Fixed_point;
			this.outerAxisLabelType = AxisLabelType.Empty;
			this.outerAxisLabels = new ArrayList();
			this.outerAxisLabelBorder = Border.None;
			this.outerAxisLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
			this.outerAxisLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
			this.outerAxisLabelMargin = 3;
			this.outerLabelFormat = NumberFormat.Fixed_point;
			this.outerLabels = new ArrayList();
			this.outerLabelBorder = Border.None;
			this.outerLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
			this.outerLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
			this.outerLabelMargin = 3;
			this.data = new ArrayList();
			this.angles = new ArrayList();
			this.minValue = 0;
			this.maxValue = Double.NaN;
			this.span = Double.NaN;

			//calc fields
			this.vertAxesCount = 0;
			this.altAxesCount = -1;
			this.minValueCalc = Double.NaN;
			this.maxValueCalc = Double.NaN;
			this.spanCalc = Double.NaN;
			this.altAxesCountCalc = -1;
			this.center = PointF.Empty;
			this.segmentAngle = 0f;
			this.startAngle = 0f;
			this.radarPieces = new ArrayList();
			this.radarScatters = new ArrayList();
			
			//default settings
			this.sectionBrushes = new MindFusion.Drawing.BrushCollection();
			this.segmentBrushes = new MindFusion.Drawing.BrushCollection();
			this.sectionPoints = new ArrayList(1);
			this.shapes = new ArrayList();
			this.shapeSizes = new ArrayList();
			this.shapePens = new MindFusion.Drawing.PenCollection();
			this.shapeBrushes = new MindFusion.Drawing.BrushCollection();
			this.chartCoords = new ArrayList();
			this.archCoords = new ArrayList();
			this.hittedMember = -1;
			this.hittedArray = -1;
			this.hittedScatter = null;
			this.labelSuffix = "";
			this.labelPrefix = "";

			this.radarChartMeasurer = new RadarChartMeasurer(this);
			this.radarSpaceCalculator = new RadarSpaceCalculator(this);
		}

		/// <summary>
		/// Creates empty instance of RadarChart.
		/// </summary>
		protected override Chart CreateChart()
		{
			return new RadarChart(this.radarType);
		}

		/// <summary>
		/// Copies the data so that it can be restored after the Draw method.
		/// </summary>
		private ArrayList copyData()
		{
			ArrayList copy = new ArrayList(data.Count);
			foreach(IList obj in data)
			{
				if(obj == null)
				{
					copy.Add(null);
					continue;
				}
				ArrayList objectCopy = new ArrayList(obj.Count);
				foreach(object val in obj)
				{
					objectCopy.Add(val);
				}
				copy.Add(objectCopy);
			}

			return copy;
		}

		/// <summary>
		/// Returns the n-th non-null item of the list, or null if there is none.
		/// </summary>
		private static object nthNonNull(IList list, int n)
		{
			foreach(object o in list)
				if(o != null && n-- == 0)
					return o;
			return null;
		}

		#endregion 

		#region Methods for drawing

		/// <summary>
		/// Causes the chart to redraw itself. Calls CompleteAndParseData and Draw. 
		/// Initializes internal fields.
		/// </summary>
		public override void DrawChart()
		{
			base.DrawChart();

			InitializeData();

			//save legend labels because they are changed
			ArrayList lLabels = (ArrayList) legendLabels.Clone();

			//save data because it's changed
			ArrayList data = copyData();

			//save outerLabels because they are changed
			ArrayList oLabels = outerLabels.Clone() as ArrayList;
			ArrayList iALabels = innerAxisLabels.Clone() as ArrayList;
			ArrayList oALabels = outerAxisLabels.Clone() as ArrayList;
		
			//prepare a bitmap for string measuring
			bool createdGraphics = false;
			// Labels must be measured even when no target surface is attached. A 100x100 bitmap
			// supplies a Graphics for that, and the field is reset to null afterwards so later
			// calls see that there is still no real surface.
			if (this.g == null)
			{
				Bitmap bmp = new Bitmap(100,100);
				g = new MindFusion.Drawing.GdiGraphics(Graphics.FromImage(bmp));
				createdGraphics = true;
			}

			//set legend labels
			CompleteAndParseData();

			//prepare radar chart.
			radarChartMeasurer.initalizeSettings();
			radarChartMeasurer.preparePieces();
			radarSpaceCalculator.calculateChartSize();

			//preparations depending on type
			if(radarType == RadarType.Radar2D || radarType == RadarType.Radar3D)
				radarChartMeasurer.prepareRadarChart();
			else
				radarChartMeasurer.preparePolarChart();
			if((radarStyle & RadarStyle.Points) > 0)
				radarChartMeasurer.prepareScatters();

			//draw background if any
			if(this.BackgroundBrush != null)
			{
				RectangleF r = new RectangleF(this.TopLeftPosition, this.size);
				Brush bkgrBr = BackgroundBrush.CreateGdiBrush( r );
				g.FillRectangle( bkgrBr, r );
				bkgrBr.Dispose();
			}

			//graph data
			Draw();

			//perform this without g.Dispose()
			if (createdGraphics)
				this.g = null;

			//restore data because it isn't supposed to be changed
			legendLabels = lLabels;
			outerAxisLabels = oALabels;
			innerAxisLabels = iALabels;
			outerLabels = oLabels;
			this.data = data;
		}

		/// <summary>
		/// Hits test - takes integer values for X and Y coords in control space.
		/// Returns the chart element under point (x, y).
		/// </summary>
		public override ChartElement HitTest(int x, int y)
		{
			// Hit testing replays the drawing path through pathOperator. The draw methods record
			// the last hit element in hittedScatter, hittedArray and hittedMember, so those are
			// cleared first. A scatter hit takes priority over a piece hit.
			base.HitTest(x,y);

			if((radarStyle & RadarStyle.Points) >0)
				scatterPainter = new ScatterPainter(g, pathOperator);
			
			hittedScatter = null;
			hittedMember = -1;
			hittedArray = -1;
			// Later series are replayed after earlier ones and overwrite the hit fields, so when
			// series overlap, the topmost, last-drawn shape wins.
			drawRadars();

			//if the user has hit a point scatter return it
			if(hittedScatter != null)
				return hittedScatter;
			//return RadarPiece 
			else if(hittedMember > -1 &&  hittedArray > -1 && hittedArray < data.Count)
			{
				ArrayList curArray = nthNonNull(data, hittedArray) as ArrayList;	
				object val = curArray == null ? null : nthNonNull(curArray, hittedMember);
				if(val != null && hittedMember < radarPieces.Count)
				{
					RadarPiece rp = radarPieces[hittedMember] as RadarPiece;
					double dat = double.Parse(val.ToString());
					rp.rValue = dat;
					// The returned index is flat across all series. It is the sum of the point
					// counts of the preceding series plus the member index. For example, with
					// series of 5 and 4 points, member 2 of series 1 gives 5 + 2 = 7.
					int index = 0;
					for(int i=0; i < hittedArray; i++)
					{
						ArrayList dimension = chartCoords[i] as ArrayList;
						index += dimension.Count;
					}
					index += hittedMember;
					rp.index = index;

					return rp;
				}
			}

			return null;
		}

		/// <summary>
		/// RadarChart's HitTes. Hittes a radar piece. If no radar has been hit returns null.
		/// </summary>
		/// <param name="x">The mouse position within the chart.</param>
		/// <param name="y">The mouse position within the chart.</param>
		public RadarPiece HitTestRadar(int x, int y)
		{
			ChartElement e = HitTest(x,y);
			if(e != null)
				return e as RadarPiece;
			else return null;

		}

		/// <summary>
		/// Draws the whole chart
		/// </summary>
		internal override void Draw()
		{
			if((radarStyle & RadarStyle.Points) >0)
				scatterPainter = new ScatterPainter(g, pathOperator);

			if(this.titleAndSubtitleSize.Width > 0)
				DrawTitleAndSubtitle();

			// Sections and segments are alternative backgrounds. Segments are drawn only when no
			// section points are set. Both are drawn first so that the axes and data paint over
			// them.
			if(sectionPoints.Count > 0)
				drawSections();
			else if(segmentBrushes.Count > 0)
				drawSegments();
			// The 3D ground is drawn after the section or segment fill, so it covers them inside
			// the radius.
			if(radarType == RadarType.Radar3D || radarType == RadarType.Polar3D)
			{
				RadarBkgr3DPainter br3D = new RadarBkgr3DPainter();
				if(spider)
					br3D.DrawNgon(g, vertAxesCount, center, radiusLength, 
						background3D, 90f, startAngle, false, 0.8, 2);
				else br3D.DrawEllipse(g, center, radiusLength, background3D);
			}
			drawAxes();
			drawRadars();
			if(innerAxisLabelType != AxisLabelType.Empty)
				drawInnerAxisLabels();
			drawOuterAxisLabels();
			if(legendLabels.Count > 0)
				DrawLegend();

			// The notice is anchored at the bottom-left corner, with its baseline on the chart
			// height. It is skipped when the chart has no height.
			if(ChartSize.Height > 0)
			{
				Font fntDrawFont = new Font(
					"Arial", 
					10f, 
					GraphicsUnit.Pixel);
				StringFormat sFormat = new StringFormat();
				sFormat.Alignment = StringAlignment.Near;
				sFormat.LineAlignment = StringAlignment.Far;
				Brush txtBr = new SolidBrush(Color.Red);
				g.DrawString( 
					"MasterChart Trial Version",
					fntDrawFont, txtBr, 
					0, this.ChartSize.Height, sFormat );
				txtBr.Dispose();
				fntDrawFont.Dispose();
			}
		}


		protected override void DrawLegendLabelRect( int labelIndex )
		{
			PointF pt = (PointF)legend.LabelsTopLeftPoints[labelIndex];
			pt.X -= legend.DistBtwLabelAndSquare;
			pt.X -= legend.SquareHeight;

			bool lineMarkerShape = false;

			// A line marker is used only in Lines style when no chart brushes are set. When
			// brushes exist, the series is a filled area, so the square fallback below is used
			// instead.
			if( ((radarStyle & RadarStyle.Lines) > 0)
				&& ChartBrushes.Count == 0 )
				lineMarkerShape = true;

			if(lineMarkerShape && ((radarStyle & RadarStyle.Points) > 0))
			{
				Shape shape = Shape.Circle;
				MindFusion.Drawing.Brush br = CreateDefaultBrush();
				MindFusion.Drawing.Pen pen = getPen(labelIndex);
				MindFusion.Drawing.Pen shPen = new MindFusion.Drawing.Pen(br);
				// The marker copies the shape, brush and pen of the series' first scatter. Circle
				// and the default brush remain when the series has no scatters.
				if( radarScatters.Count > labelIndex )
				{
					ArrayList scatters = (ArrayList)radarScatters[labelIndex];
					if(scatters.Count > 0)
					{
						Scatter st = (Scatter)scatters[0];
						shape = st.Shape;
						br = st.Brush;
						shPen = st.Pen;
					}
				}
				
				System.Drawing.Pen p = pen.CreateGdiPen();
				g.DrawLine(p, new PointF(pt.X,  
					pt.Y + legend.SquareHeight/2f), 
					new PointF(pt.X + legend.SquareHeight,
					pt.Y + legend.SquareHeight/2f ));
				this.scatterPainter.drawShape(new PointF(pt.X + legend.SquareHeight/2f,
					pt.Y + legend.SquareHeight/2f), shape, legend.SquareHeight/2f, br, shPen);
				p.Dispose();
			}
			//in this case legend mark is line
			else if(lineMarkerShape)
			{
				MindFusion.Drawing.Pen pen = getPen(labelIndex);
				Pen p = pen.CreateGdiPen();
				g.DrawLine(p, new PointF(pt.X,  
					pt.Y + legend.SquareHeight/2f), 
					new PointF(pt.X + legend.SquareHeight,
					pt.Y + legend.SquareHeight/2f ));
				p.Dispose();
			}
			//in this case legend mark is point
			else if((radarStyle & RadarStyle.Points) > 0)
			{
				Shape shape = Shape.Circle;
				MindFusion.Drawing.Brush br = CreateDefaultBrush();
				MindFusion.Drawing.Pen pen = new MindFusion.Drawing.Pen(br);
				if( radarScatters.Count > labelIndex )
				{
					ArrayList scatters = (ArrayList)radarScatters[labelIndex];
					if(scatters.Count > 0)
					{
						Scatter st = (Scatter)scatters[0];
						shape = st.Shape;
						br = st.Brush;
						pen = st.Pen;
					}
				}
				// A point-only marker is drawn at 0.65 of the square height, larger than the
				// half-height marker that sits on a line.
				this.scatterPainter.drawShape(new PointF(pt.X + 
					legend.SquareHeight * 0.65f,
					pt.Y + legend.SquareHeight/2f), shape, legend.SquareHeight * 0.65f, br, pen);
			}
			//default drawing
			else
			{
				MindFusion.Drawing.Pen pen = getPen(labelIndex);
				MindFusion.Drawing.Brush br = getBrush(labelIndex);
				DrawLegendLabelSquare(labelIndex, pen, br);
			}
		}

		#endregion

		#region Graph the data

		/// <summary>
		/// Chooses which methods for drawing the radar chart should be called.
		/// </summary>
		private void drawRadars()
		{
			// Arches, lines and points are drawn in this order, so points land on top and their
			// hit wins over a piece beneath them.
			if((radarStyle & RadarStyle.Arcs) > 0)
				drawArchsChart();
			if((radarStyle & RadarStyle.Lines) > 0)
				drawLinesChart();
			if((radarStyle & RadarStyle.Points) > 0)
				drawPointsChart();
		}

		/// <summary>
		/// Draws the axis labels outside the chart.
		/// </summary>
		private void drawOuterAxisLabels()
		{
			// Label brushes are created against a 1x1 unit rectangle, so gradient brushes are not
			// fitted to any particular label.
			Brush lblBrush = LabelBrush.CreateGdiBrush( 
				new RectangleF(0, 0, 1, 1) );
			foreach(RadarPiece rp in radarPieces)
			{
				if(rp.AxisLabel.Length > 0)
				{
					if(OuterAxisLabelBorder != Border.None)
					{
						DrawLabelBorder(OuterAxisLabelBorder, rp.axisLabelLayoutRect,
							OuterAxisLabelOutline, OuterAxisLabelBackground);
					}
					StringFormat sFormat = new StringFormat();
					sFormat.Alignment = StringAlignment.Center;
					sFormat.LineAlignment = StringAlignment.Center;
					g.DrawString(rp.AxisLabel, LabelFont, lblBrush,
						rp.axisLabelLayoutRect, sFormat);
				}
				if(rp.OuterLabel.Length > 0)
				{
					if(OuterLabelBorder != Border.None)
					{
						DrawLabelBorder(OuterLabelBorder, rp.outerLabelLayoutRect,
							OuterLabelOutline, OuterLabelBackground);
					}
					StringFormat sFormat = new StringFormat();
					sFormat.Alignment = StringAlignment.Center;
					sFormat.LineAlignment = StringAlignment.Center;
					g.DrawString(rp.OuterLabel, LabelFont, lblBrush,
						rp.outerLabelLayoutRect, sFormat);
				}
			}
			lblBrush.Dispose();
		}

		/// <summary>
		/// Draws the inner label axes.
		/// </summary>
		private void drawInnerAxisLabels()
		{
			StringFormat format = new StringFormat();
			// For a vertical axis, text is centred horizontally on the tick point. Otherwise it is
			// centred vertically.
			if(innerAxisPosition == Position.Left ||
				innerAxisPosition == Position.Right)
				format.Alignment = StringAlignment.Center;
			else format.LineAlignment = StringAlignment.Center;
			ArrayList labels = new ArrayList(1); 

			if(innerAxisLabelType == AxisLabelType.AutoScale)
			{
				// altAxesCountCalc inner rings split the value range into altAxesCountCalc + 1
				// steps, giving altAxesCountCalc + 2 labels including both ends. For example, min
				// 0, max 100 and 3 rings gives a step of 25 and labels 0, 25, 50, 75, 100. At -1
				// there is no division, so min and max are the only labels.
				labels = new ArrayList(altAxesCountCalc + 2);
				double step = maxValueCalc - minValueCalc;
				if(altAxesCountCalc > -1)
				step /= (altAxesCountCalc + 1);
				for(int i = 0; i < (altAxesCountCalc + 2); i++)
				{ 
					double n= (minValueCalc + i * step);
					string str = "";
					str = formatNumber( n, innerLabelFormat, labelPrefix, labelSuffix );
					labels.Add(str);
				}
			}
					
			// The pixel spacing between rings matches the value step, so label i sits on ring i
			// along the start angle.
			float segment = radiusLength / (altAxesCountCalc + 1);	
			Brush lblBrush = LabelBrush.CreateGdiBrush( 
				new RectangleF(0, 0, 1, 1) );

			//draw the label in the middle.
			if( innerAxisLabelType == AxisLabelType.AutoScale &&
				labels.Count > 0 )
			{
				g.DrawString(labels[0].ToString(), LabelFont, lblBrush,
					center, format);
			}
			else if(innerAxisLabels.Count > 0)
				g.DrawString(innerAxisLabels[0].ToString(), LabelFont, lblBrush, center, format);
			for(int i = 1; i <= (altAxesCountCalc + 1); i++)
			{
				PointF p = radarChartMeasurer.calcPointPosition(
					i * segment, startAngle
					);
				if(innerAxisLabelType == AxisLabelType.AutoScale && labels.Count > i )
					g.DrawString(labels[i].ToString(), LabelFont, lblBrush,
						p, format);
				else if(innerAxisLabels.Count > i)
					g.DrawString(innerAxisLabels[i].ToString(), LabelFont, lblBrush,
						p, format);

			}
			lblBrush.Dispose();
		}

		/// <summary>
		/// Draws the axes depending on radar type.
		/// </summary>
		private void drawAxes()
		{
			PointF pt = radarChartMeasurer.calcPointPosition(radiusLength, startAngle);

			Pen p = innerAxisPen.CreateGdiPen();
			// outLeft is the top-left corner of the bounding square of the outer circle.
			PointF outLeft = new PointF(center.X - radiusLength, center.Y - radiusLength); 
			g.DrawLine(p, center, pt);
			p.Dispose();
			p = outerAxisPen.CreateGdiPen();
			
			// With SpiderWeb set, the outer boundary is a polygon joining the axis tips instead of
			// a circle.
			if(!spider)
				g.DrawEllipse(p, outLeft.X, outLeft.Y, 2 * radiusLength, 2 * radiusLength);
			else 
			{
				System.Drawing.Drawing2D.GraphicsPath path = 
					new System.Drawing.Drawing2D.GraphicsPath();
				path.StartFigure();

				// The last edge uses angle startAngle + vertAxesCount * segmentAngle, which closes
				// back on the first tip.
				for(int i = 0; i < vertAxesCount; i++)
				{
					PointF p1 = radarChartMeasurer.calcPointPosition( 
						radiusLength, 
						startAngle + i * segmentAngle );
					PointF p2 = radarChartMeasurer.calcPointPosition(
						radiusLength, 
						startAngle + (i+1) * segmentAngle );
					path.AddLine(p1, p2);
				}
				path.CloseFigure();
				g.DrawPath(p, path);
				}

			p.Dispose();

			if(vertAxesCount > 0)
				drawVertAxes();
			// Rings are drawn only for a positive count, so -1 and 0 both draw no inner rings.
			if(altAxesCountCalc > 0)
				drawAltAxes();

		}

		/// <summary>
		/// Draws the alternative axes depending on radar type.
		/// </summary>
		private void drawAltAxes()
		{
			float segment = radiusLength / (altAxesCountCalc + 1);
			for(int i = 1; i <= altAxesCountCalc; i++)
			{
				System.Drawing.Pen pen = 
					new System.Drawing.Pen(System.Drawing.Color.LightGray);
				// Ring i uses pen i-1. When pens run out, every later ring uses the first pen.
				// With no pens at all, rings are light gray.
				if(i-1 < this.altAxesPens.Count)
					pen = this.altAxesPens[i-1].CreateGdiPen();
				else if(altAxesPens.Count > 0)
					pen = this.altAxesPens[0].CreateGdiPen();
				if(!spider)
					g.DrawEllipse(pen, center.X - i * segment, center.Y - i * segment,
						2 * i * segment, 2 * i * segment);
				else
				{
					System.Drawing.Drawing2D.GraphicsPath path = 
						new System.Drawing.Drawing2D.GraphicsPath();
					path.StartFigure();

					for(int j = 0; j < vertAxesCount; j++)
					{
						PointF p1 = radarChartMeasurer.calcPointPosition( 
							i*segment, 
							startAngle + j * segmentAngle );
						PointF p2 = radarChartMeasurer.calcPointPosition(
							i*segment, 
							startAngle + (j+1) * segmentAngle );
						path.AddLine(p1, p2);
					}
					path.CloseFigure();
					g.DrawPath(pen, path);
					path.Dispose();
				}
				pen.Dispose();
					
			}

		}

		/// <summary>
		/// Draws the vertical axes representing the values.
		/// </summary>
		private void drawVertAxes()
		{
			System.Drawing.Pen pen = innerAxisPen.CreateGdiPen();
			for(int i = 0; i < vertAxesCount; i++)
			{
				PointF p1 = radarChartMeasurer.calcPointPosition( 
					radiusLength, 
					startAngle + i * segmentAngle );
				g.DrawLine(pen, center, p1);
			}
		}

		//drawing methods

		/// <summary>
		/// Draws a points chart
		/// </summary>
		private void drawPointsChart()
		{

			foreach(ArrayList l in radarScatters)
			{
				foreach(Scatter sct in l)
				{
					if( this.scatterPainter.drawShape(sct.center, sct.Shape, (float)sct.Size, 
						sct.Brush, sct.Pen) )
						hittedScatter = sct;
				}
			}
		}

		/// <summary>
		/// Draws an arch chart.
		/// </summary>
		private void drawArchsChart()
		{
			// Arch series take brushes and pens from the end of the collections backwards. The
			// index wraps to the full count when it reaches zero. For example, with 3 brushes,
			// series 0, 1, 2, 3 get brushes 2, 1, 0, 2.
			int brushInd = ChartBrushes.Count;
			int penInd = ChartPens.Count;
			MindFusion.Drawing.BrushCollection twBrushes = 
				(MindFusion.Drawing.BrushCollection) this.ChartBrushes.Clone();
			MindFusion.Drawing.PenCollection twPens = 
				(MindFusion.Drawing.PenCollection) this.ChartPens.Clone();
			for(int k = 0; k < twBrushes.Count; k++)
			{
				// The clones are made translucent so overlapping series stay visible without
				// changing the caller's brushes and pens.
				twBrushes[k] = Utilities.createTransparentBrush(twBrushes[k]);
			}
			for(int k = 0; k < twPens.Count; k++)
			{
				twPens[k].Color = System.Drawing.Color.FromArgb(150, 
					twPens[k].Color);
			}

			for(int i = 0; i < archCoords.Count; i++)
			{
				ArrayList dimension = archCoords[i] as ArrayList;
				MindFusion.Drawing.Pen pen = null;
				MindFusion.Drawing.Brush br= null;
				
				brushInd--;
				if(brushInd >= 0)
					br = twBrushes[brushInd];
				if(brushInd <= 0)
					brushInd = twBrushes.Count;

				penInd--;
				if(penInd >= 0)
					pen = twPens[penInd];
				if(penInd <= 0)
					penInd = twPens.Count;

				// If a series has neither brush nor pen, a semi-transparent black outline is used
				// so the series is still visible.
				if( pen == null && br == null )
					pen = new MindFusion.Drawing.Pen
						( System.Drawing.Color.FromArgb(150, Color.Black));

				System.Drawing.Drawing2D.GraphicsPath path = 
					new System.Drawing.Drawing2D.GraphicsPath();
				path.StartFigure();
				for(int j=0; j < dimension.Count; j++)
				{
					System.Drawing.Drawing2D.GraphicsPath part = 
						dimension[j] as System.Drawing.Drawing2D.GraphicsPath;
					// Each arch is added to the outline first, and only then closed to the centre.
					// This way the outline path follows the arcs only, while the closed wedge is
					// filled and hit tested.
					path.AddPath(part, true);
					System.Drawing.Drawing2D.GraphicsPath wedge = 
						(System.Drawing.Drawing2D.GraphicsPath)part.Clone();
					PointF to = wedge.GetLastPoint();
					wedge.AddLine(to, center);
					wedge.CloseFigure();
					//set hitted arch
					if(pathOperator.Invoke(wedge, br, null))
					{
						hittedMember = j;
						hittedArray = i;
					}
					wedge.Dispose();
				}
				path.CloseFigure();
				pathOperator.Invoke(path, null, pen);
			}
		}
		
		private void drawLinesChart()
		{
			MindFusion.Drawing.BrushCollection twBrushes = 
				(MindFusion.Drawing.BrushCollection) this.ChartBrushes.Clone();
			MindFusion.Drawing.PenCollection twPens = 
				(MindFusion.Drawing.PenCollection) this.ChartPens.Clone();
			if(this.ChartBrushes.Count > 0)
				for(int i = 0; i < twBrushes.Count; i++)
				{
					twBrushes[i] = Utilities.createTransparentBrush(twBrushes[i]);
				}
			if(this.ChartPens.Count > 0)
			{
				for(int i = 0; i < twPens.Count; i++)
				{
					twPens[i].Color = System.Drawing.Color.FromArgb(150, 
						twPens[i].Color);
				}
			}
			for(int i = 0; i < chartCoords.Count; i++)
			{
				ArrayList coords = (ArrayList)chartCoords[i];
				MindFusion.Drawing.Pen pen = null;
				MindFusion.Drawing.Brush br = null;
				if(twPens.Count > 0)
					pen = getPen(i, twPens, twBrushes);
				if(twBrushes.Count > 0)	
					br = getBrush(i, twBrushes, twPens);
				if(pen == null && br == null)
					pen = new MindFusion.Drawing.Pen(CreateDefaultBrush());
				System.Drawing.Drawing2D.GraphicsPath path2 = 
					new System.Drawing.Drawing2D.GraphicsPath();
				for(int j = 0; j < coords.Count; j++)
				{
					System.Drawing.Drawing2D.GraphicsPath path = 
						new System.Drawing.Drawing2D.GraphicsPath();
					// The last point joins back to the first, so the polygon is closed. Each wedge
					// from the centre through two neighbouring points is filled and hit tested
					// separately and attributed to its starting point j.
					int next = (j == coords.Count - 1) ? 0 : j + 1;
					PointF from = (PointF)coords[j];
					PointF to = (PointF)coords[next];
					path.AddLine(center, from);
					path.AddLine(from, to);
					path2.AddLine(from, to);
					path.CloseFigure();
					if(pathOperator.Invoke(path, br, null))
					{
						hittedArray = i;
						hittedMember = j;
					}
					path.Dispose();
				}
				// The outline is drawn after all wedge fills so it is not covered by them.
				pathOperator.Invoke(path2, null, pen);
			}
		}

		/// <summary>
		/// Draws each chart section.
		/// </summary>
		private void drawSections()
		{
			// Sections are filled from the last point backwards. This assumes that point order
			// runs from inner to outer, so smaller sections paint over larger ones. Brushes are
			// taken from the end and wrap. Before the first valid brush, the default brush is
			// used.
			int brushInd = sectionBrushes.Count - 1;
			MindFusion.Drawing.Brush br = CreateDefaultBrush();
			for(int j = sectionPoints.Count - 1; j >= 0; j--)
			{
				double section = double.Parse(sectionPoints[j].ToString());
				// A section point is a percentage of the radius. For example, 50 with a radius of
				// 100 gives a curRange of 50.
				float curRange = (float)section/ 100 * radiusLength;
				if(brushInd < sectionBrushes.Count && brushInd > -1)
					br = sectionBrushes[brushInd];
				brushInd--;
				if(brushInd < 0)
					brushInd = this.sectionBrushes.Count - 1;

				if(!spider)
				{
					RectangleF rect = new RectangleF(center.X - curRange, 
						center.Y - curRange, 2f * curRange, 2f * curRange);
					Brush nBr = br.CreateGdiBrush( rect );
					g.FillEllipse( nBr, rect );
					nBr.Dispose();
				}
				else
				{
					System.Drawing.Drawing2D.GraphicsPath p = 
						new System.Drawing.Drawing2D.GraphicsPath();
					p.StartFigure();

					int i;
					// The loop stops one edge short of a full ring, and CloseFigure supplies the
					// missing closing edge.
					for( i = 0; i < vertAxesCount - 1; i++ )
					{
						PointF p1 = radarChartMeasurer.calcPointPosition( 
							curRange, 
							startAngle + segmentAngle * i );
						PointF p2 = radarChartMeasurer.calcPointPosition(
							curRange, 
							startAngle + segmentAngle * ( i + 1 ) );
						p.AddLine(p1, p2);
					}
					p.CloseFigure();
					Brush gBr = br.CreateGdiBrush( p.GetBounds() );
					g.FillPath( gBr, p );
					gBr.Dispose();
					p.Dispose();
				}
			}
		}

		/// <summary>
		/// Draws each chart segment.
		/// </summary>
		private void drawSegments()
		{
			int index = 0;
			if(this.segmentBrushes.Count > 0)
				index = 0;
			
			PointF outLeft = new PointF(center.X - radiusLength, center.Y - radiusLength);
			for(int i = 0; i < vertAxesCount; i++)
			{
				MindFusion.Drawing.Brush br = CreateDefaultBrush();
				if(segmentBrushes.Count > index)
					br = segmentBrushes[index];
				index++;
				// Segment brushes repeat cyclically around the axes.
				if(index >= segmentBrushes.Count)
					index = 0;
				System.Drawing.Drawing2D.GraphicsPath path = 
					new System.Drawing.Drawing2D.GraphicsPath();
				path.StartFigure();
				if(!spider)
				{
					PointF pt = radarChartMeasurer.calcPointPosition(radiusLength, 
						startAngle + i * segmentAngle);
					path.AddLine(center, pt);
					// AddArc continues from the tip of the radius line, so the closed figure is a
					// pie wedge spanning one segment angle.
					path.AddArc(outLeft.X, outLeft.Y, 2 * radiusLength, 2 * radiusLength,
						startAngle + i * segmentAngle, segmentAngle);
				}
				else
				{
					PointF p1 = radarChartMeasurer.calcPointPosition(radiusLength, 
						startAngle + ( i ) * segmentAngle);
					PointF p2 = radarChartMeasurer.calcPointPosition(radiusLength,
						startAngle + ( i + 1 ) * segmentAngle);
					
					path.AddLine(p1, p2);
					path.AddLine(p2, center);
				}
				path.CloseFigure();
				Brush gBr = br.CreateGdiBrush( path.GetBounds() );
				g.FillPath( gBr, path );
				gBr.Dispose();
				path.Dispose();

			}
		}
		#endregion

		#region Initialization
		internal override void InitializeData()
		{
			// All computed layout and hit state is reset before each layout, so nothing from an
			// earlier draw or data set is carried over.
			base.InitializeData();
			this.chartCoords = new ArrayList();
			this.archCoords = new ArrayList();
			this.vertAxesCount = 0;
			this.altAxesCountCalc = -1;
			this.minValueCalc = Double.NaN;
			this.maxValueCalc = Double.NaN;
			this.spanCalc = Double.NaN;
			this.center = PointF.Empty;
			this.segmentAngle = 0f;
			this.radarPieces = new ArrayList();
			this.radarScatters = new ArrayList();
			this.startAngle = 0f;
			this.hittedMember = -1;
			this.hittedArray = -1;
		}

		internal override void CompleteAndParseData()
		{
			if(legendLabels.Count > 0)
				PrepareLegend();
			// Null series are removed from the back so that RemoveAt does not shift indices still
			// to be visited.
			for(int i = Data.Count -1; i >= 0; i--)
				if(Data[i] == null)
					Data.RemoveAt(i);
			for(int i = 0; i < data.Count; i++)
			{
				ArrayList obj = (ArrayList)data[i];
				for(int j = obj.Count - 1; j >= 0; j--)
					if(obj[j] == null)
						obj.RemoveAt(j);
				data[i] = obj;
			}

			for(int i = 0; i < Data.Count; i++)
			{
				ArrayList obj = Data[i] as ArrayList;	
				for(int j = obj.Count - 1; j >= 0; j--)
				{
						// Every remaining value is parsed through its string form, so numeric
						// types and numeric strings are both accepted. A non-numeric entry makes
						// double.Parse throw.
						double dat = double.Parse(obj[j].ToString());
						obj[j] = dat; 
				}
				Data[i] = obj;
			}
			// Angles are only normalised for polar charts. Values above 360 are reduced by whole
			// turns, for example 450 becomes 90. Exactly 360 and negative angles are kept as they
			// are.
			if(radarType == RadarType.Polar2D || radarType == RadarType.Polar3D)
				for(int i = 0; i < Angles.Count; i++)
				{
					ArrayList obj = Angles[i] as ArrayList;	
					for(int j = obj.Count - 1; j >= 0; j--)
					{
						if(obj[j] == null)
							obj.RemoveAt(j);
						else
						{
							double dat = double.Parse(obj[j].ToString());
							while(dat > 360)
							{
								dat -= 360;
							}
							obj[j] = dat;
						}
					}
					Angles[i] = obj;
				}
		}
		#endregion

		#region Overriden Options
		/// <summary>
		/// Gets or sets the suffix of radar labels.
		/// </summary>
		public string LabelSuffix{
			get{ return labelSuffix; }
			set{ labelSuffix = value; }
		}
		/// <summary>
		/// Gets or sets the prefix of radar labels.
		/// </summary>
		public string LabelPrefix{
			get{return labelPrefix;}
			set{labelPrefix = value;}
		}

		internal override SpaceCalculator SpaceCalculator
		{
			get { return radarSpaceCalculator; }
		}

		internal override ChartMeasurer ChartMeasurer
		{
			get { return radarChartMeasurer; }
		}

		/// <summary>
		/// Clears the chart data.
		/// </summary>
		public override void ClearData()
		{
			base.ClearData();
			emptyLists();
		}

		/// <summary>
		/// Clears the data bound lists.
		/// </summary>
		public override void ClearDataBoundLists()
		{
			base.ClearDataBoundLists();
			emptyLists();
		}

		/// <summary>
		/// Empties the data and label lists.
		/// </summary>
		private void emptyLists()
		{
			angles.Clear();
			data.Clear();
			outerLabels.Clear();
			innerAxisLabels.Clear();
			outerAxisLabels.Clear();
			// After the lists are emptied, the computed layout is reset so it does not describe
			// data that no longer exists.
			InitializeData();
		}

		/// <summary>
		/// Creates a copy of the chart.
		/// </summary>
		public override object Clone()
		{
			RadarChart chart = base.Clone() as RadarChart;
			chart.altAxesCount = altAxesCount;
			// Collections are copied only when non-empty. Otherwise the clone keeps the empty
			// collections created by its own constructor.
			if(altAxesPens.Count > 0)
				chart.altAxesPens = altAxesPens.Clone() as MindFusion.Drawing.PenCollection;
			if(angles.Count > 0)
				chart.angles = Utilities.CopyToArrayList(angles);
			chart.background3D = background3D;
			if(data.Count > 0)
				chart.data = Utilities.CopyToArrayList(data);
			if(innerAxisLabels.Count > 0)
				chart.innerAxisLabels = Utilities.CopyToValueList(innerAxisLabels);
			chart.innerAxisLabelType = innerAxisLabelType;
			chart.innerAxisPen = innerAxisPen.Clone() as MindFusion.Drawing.Pen;
			chart.innerAxisPosition = innerAxisPosition;
			chart.innerLabelFormat = innerLabelFormat;
			chart.labelPrefix = labelPrefix;
			chart.labelSuffix = labelSuffix;
			chart.maxValue = maxValue;
			chart.minValue = minValue;
			if(outerAxisLabels.Count > 0)
				chart.outerAxisLabels = Utilities.CopyToValueList(outerAxisLabels);
			chart.outerAxisLabelType = outerAxisLabelType;
			chart.outerAxisPen = outerAxisPen.Clone() as MindFusion.Drawing.Pen;
			chart.outerLabelFormat = outerLabelFormat;
			if(outerLabels.Count > 0)
				chart.outerLabels = Utilities.CopyToValueList(outerLabels);
			chart.radarStyle = radarStyle;
			chart.radiusLength = radiusLength;
			if(sectionBrushes.Count > 0)
				chart.sectionBrushes = sectionBrushes.Clone() as MindFusion.Drawing.BrushCollection;
			if(sectionPoints.Count > 0)
				chart.sectionPoints = Utilities.CopyToValueList(sectionPoints);
			if(segmentBrushes.Count > 0)
				chart.segmentBrushes = segmentBrushes.Clone() as MindFusion.Drawing.BrushCollection;
			if(shapeBrushes.Count > 0)
				chart.shapeBrushes = shapeBrushes.Clone() as MindFusion.Drawing.BrushCollection;
			if(shapePens.Count > 0)
				chart.shapePens = shapePens.Clone() as MindFusion.Drawing.PenCollection;
			if(shapes.Count > 0)
				chart.shapes = Utilities.CopyToValueList(shapes);
			if(shapeSizes.Count > 0)
				chart.shapeSizes = Utilities.CopyToValueList(shapeSizes);
			chart.span = span;
			chart.spider = spider;
			return chart;
		}

		#endregion

		#region Options
		//Label formats
		/// <summary>
		/// Gets/sets outer label format.
		/// </summary>
		public NumberFormat OuterLabelFormat
		 {
			get {  return outerLabelFormat; }
			set { outerLabelFormat = value; }
		}

		/// <summary>
		/// Gets/sets inner axis label format.
		/// </summary>
		public NumberFormat InnerLabelFormat
		 {
			get {  return innerLabelFormat; }
			set { innerLabelFormat = value; }
		}

		/// <summary>
		/// Gets/sets the angles used in polar charts.
		/// </summary>
		public IList Angles
		 {
			get {  return angles; }
			set 
			{
				angles = Utilities.CopyToArrayList(value);
			}
		}
	

		//Shapes and marks

		/// <summary>
		/// Gets/sets the chart's shapes
		/// </summary>
		public IList Shapes
		 {
			get {  return shapes; }
			set 
			{
				shapes = Utilities.CopyToValueList(value);
			}
		}
		/// <summary>
		/// Gets/sets the chart's shapes sizes
		/// </summary>
		public IList ShapeSizes
		 {
			get {  return shapeSizes; }
			set 
			{
				shapeSizes = Utilities.CopyToValueList(value);
			}
		}
		/// <summary>
		/// Gets/sets the shape brushes
		/// </summary>
		public MindFusion.Drawing.BrushCollection ShapeBrushes
		 {
			get {  return shapeBrushes; }
			set { shapeBrushes = value; }
		}
		/// <summary>
		/// Gets/sets the shape pens
		/// </summary>
		public MindFusion.Drawing.PenCollection ShapePens
		 {
			get {  return shapePens; }
			set { shapePens = value; }
		}

		//Axes and isogons

		/// <summary>
		/// Gets/sets the type of outer axis labels - Empty or Value.
		/// </summary>
		public AxisLabelType OuterAxisLabelType
		 {
			get {  return outerAxisLabelType; }
			set { outerAxisLabelType = value; }
		}

		/// <summary>
		/// Gets/sets the type of inner axis labels - Empty or Value.
		/// </summary>
		public AxisLabelType InnerAxisLabelType
		 {
			get {  return innerAxisLabelType; }
			set { innerAxisLabelType = value; }
		}

		/// <summary>
		/// Gets/sets the position of inner axis labels - Top, Right, Bottom or Left.
		/// </summary>
		public Position InnerAxisPosition
		 {
			get {  return innerAxisPosition; }
			set { innerAxisPosition = value; }
		}
		/// <summary>
		/// Gets/sets the pen used for drawing inner axes.
		/// </summary>
		public MindFusion.Drawing.Pen InnerAxisPen
		{
			get { return innerAxisPen; }
			set { innerAxisPen = value; }
		}
		/// <summary>
		/// Gets/sets the pen used for drawing outer axis.
		/// </summary>
		public MindFusion.Drawing.Pen OuterAxisPen
		{
			get { return outerAxisPen; }
			set { outerAxisPen = value; }
		}

		/// <summary>
		/// Gets/sets a collection of brushes used for drawing sections.
		/// </summary>
		public MindFusion.Drawing.BrushCollection SectionBrushes
		 {
			get {  return sectionBrushes; }
			set { sectionBrushes = value; }
		}

		/// <summary>
		/// Gets/sets points where sections will be drawn.
		/// </summary>
		public IList SectionPoints
		 {
			get {  return sectionPoints; }
			set 
			{
				sectionPoints = Utilities.CopyToValueList(value);
			}
		}

		/// <summary>
		/// Gets/sets a collection of brushes used for drawing segments.
		/// </summary>
		public MindFusion.Drawing.BrushCollection SegmentBrushes
		 {
			get {  return segmentBrushes; }
			set { segmentBrushes = value; }
		}

		/// <summary>
		/// Gets/sets the pens used for drawing alternative axes.
		/// </summary>
		public MindFusion.Drawing.PenCollection AltAxesPens
		{
			get { return altAxesPens; }
			set { altAxesPens = value; }
		}

		/// <summary>
		/// Gets/sets alternative axes count. Default is -1.
		/// If alternative axes count is 2, the interval is divided in three.
		/// </summary>
		public int AltAxesCount
		 {
			get {  return altAxesCount; }
			set { altAxesCount = value; }
		}

		/// <summary>
		/// Gets/sets the minimal value used in the calculations. This value will be used
		/// like minimal value in the charts and for the alternative axes and radar labels.
		/// </summary>
		public double MinValue
		 {
			get {  return minValue; }
			set { minValue = value; }
		}
		/// <summary>
		/// Gets/sets the maximal value used in the calculations. This value will be used
		/// like maximal value in the charts and for the alternative axes and radar labels.
		/// </summary>
		public double MaxValue
		 {
			get {  return maxValue; }
			set { maxValue = value; }
		}
		/// <summary>
		/// Gets/sets the span between the maximal and the minimal values that will be used
		/// in the calculations.
		/// </summary>
		public double Span
		 {
			get {  return span; }
			set { span = value; }
		}
		/// <summary>
		/// Gets/sets whether to draw the axes as isogons (even in 3D charts).
		/// </summary>
		public bool SpiderWeb
		 {
			get {  return spider; }
			set { spider = value; }
		}
		/// <summary>
		/// Gets/sets ground chart color used in 3D charts.
		/// </summary>
		public System.Drawing.Color Background3D
		 {
			get {  return background3D; }
			set { background3D = value; }
		}
		
		/// <summary>
		/// Gets/sets the axes length.
		/// </summary>
		public float RadiusLength
		 {
			get {  return radiusLength; }
			set { radiusLength = value; }
		}

		/// <summary>
		/// Gets/sets the rader's type - 2D, 3D, Polar2D or Polar 3D.
		/// </summary>
		public RadarType RadarType
		 {
			get {  return radarType; }
			set { radarType = value; }
		}

		/// <summary>
		/// Gets/sets the data style of the chart - Lines, Arches or Points. 
		/// This is a flag and you can mix them up together with the | operator.
		/// </summary>
		public RadarStyle RadarStyle
		 {
			get {  return radarStyle; }
			set { radarStyle = value; }
		}

		/// <summary>
		/// Gets/sets the data to be graphed.
		/// </summary>
		public IList Data
		 {
			get {  return data; }
			set 
			{
				data = Utilities.CopyToArrayList(value);
			}
		}

		/// <summary>
		/// Gets/sets the inner axis's labels.
		/// </summary>
		public IList InnerAxisLabels
		 {
			get {  return innerAxisLabels; }
			set 
			{
				innerAxisLabels = Utilities.CopyToValueList(value);
			}
		}

		/// <summary>
		/// Gets/sets the outer axis's labels.
		/// </summary>
		public IList OuterAxisLabels
		 {
			get {  return outerAxisLabels; }
			set 
			{
				outerAxisLabels = Utilities.CopyToValueList(value);
			}
		}

		/// <summary>
		/// Gets/sets the border of outer axis label - Rectangle, RoundRectangle or None.
		/// </summary>
		public Border OuterAxisLabelBorder
		 {
			get {  return outerAxisLabelBorder; }
			set { outerAxisLabelBorder = value; }
		}

		/// <summary>
		/// Gets/sets the pen used for drawing outer axis label's border.
		/// </summary>
		public MindFusion.Drawing.Pen OuterAxisLabelOutline
		{
			get { return outerAxisLabelOutline; }
			set { outerAxisLabelOutline = value;}
		}

		/// <summary>
		/// Gets/sets the fill of outer axis label's border.
		/// </summary>
		public MindFusion.Drawing.Brush OuterAxisLabelBackground
		{
			get { return outerAxisLabelBackground; }
			set { outerAxisLabelBackground = value; }
		}

		/// <summary>
		/// Gets/sets the distance between an outer axis label and its border.
		/// </summary>
		public float  OuterAxisLabelMargin
		{
			get { return outerAxisLabelMargin; }
			set { outerAxisLabelMargin = value; }
		}

		/// <summary>
		/// Gets/sets the border of outer labels - Rectangle, RoundRectangle or None.
		/// </summary>
		public Border OuterLabelBorder
		{
			get { return outerLabelBorder; }
			set { outerLabelBorder = value; }
		}

		/// <summary>
		/// Gets/sets a pen used for drawing outer label's border.
		/// </summary>
		public MindFusion.Drawing. Pen OuterLabelOutline
		{
			get { return outerLabelOutline; }
			set { outerLabelOutline = value; }
		}

		/// <summary>
		/// Gets/sets a brush used for filling outer label's border.
		/// </summary>
		public MindFusion.Drawing.Brush OuterLabelBackground
		{
			get { return outerLabelBackground; }
			set { outerLabelBackground = value; }
		}

		/// <summary>
		/// Gets/sets a distance between an outer label and its border.
		/// </summary>
		public float OuterLabelMargin
		{
			get { return outerLabelMargin; }
			set { outerLabelMargin = value; }
		}

		/// <summary>
		/// Gets/sets the outer labels
		/// </summary>
		public IList OuterLabels
		 {
			get {  return outerLabels; }
			set 
			{
				outerLabels = Utilities.CopyToValueList(value);
			}
		}

		#endregion

		#region Fields
		//the values of the charts
		private IList data;
		private ArrayList angles;

		//axis, axis labels, outer labels;
		private MindFusion.Drawing.PenCollection altAxesPens;

		private MindFusion.Drawing.BrushCollection segmentBrushes;
		private MindFusion.Drawing.BrushCollection sectionBrushes; 
		private ArrayList sectionPoints;

		//data presentation
		private ScatterPainter scatterPainter;
		private MindFusion.Drawing.Pen innerAxisPen;
		private MindFusion.Drawing.Pen outerAxisPen;
		private ArrayList shapes;
		private ArrayList shapeSizes;
		private MindFusion.Drawing.BrushCollection shapeBrushes;
		private MindFusion.Drawing.PenCollection shapePens;

		//setting
		private double minValue;
		private double maxValue;
		private double span;
		private RadarType radarType;
		private RadarStyle radarStyle;

		//axes
		private float radiusLength;
		private bool spider;
		private System.Drawing.Color background3D;
		internal RadarChartMeasurer radarChartMeasurer;
		private RadarSpaceCalculator radarSpaceCalculator;

		//inner axis labels
		private NumberFormat innerLabelFormat;
		private ArrayList innerAxisLabels;
		private AxisLabelType innerAxisLabelType;
		private Position innerAxisPosition;

		//outer axis labels
		private AxisLabelType outerAxisLabelType;
		private ArrayList outerAxisLabels;
		private Border outerAxisLabelBorder;
		private MindFusion.Drawing.Pen outerAxisLabelOutline;
		private MindFusion.Drawing.Brush outerAxisLabelBackground;
		private float outerAxisLabelMargin;

		//outer labels 
		private ArrayList outerLabels;
		private NumberFormat outerLabelFormat;
		private Border outerLabelBorder;
		private MindFusion.Drawing.Pen outerLabelOutline;
		private MindFusion.Drawing.Brush outerLabelBackground;
		private float outerLabelMargin;

		internal ArrayList chartCoords;
		internal ArrayList archCoords;

		//calculated fields
		internal int vertAxesCount;
		internal int altAxesCountCalc;
		private int altAxesCount;
		internal double minValueCalc; 
		internal double maxValueCalc; 
		internal double spanCalc;
		internal PointF center;
		internal float segmentAngle; 
		internal ArrayList radarPieces;
		internal ArrayList radarScatters;
		internal float startAngle;
		private int hittedMember;
		private int hittedArray;
		private Scatter hittedScatter;
		private string labelSuffix;
		private string labelPrefix;
		#endregion
	}
}
