/*
 * Builds and paints an axes-based chart whose series are drawn as lines, scatter shapes or
 * bubbles, depending on bit flags in lineType. CompleteAndParseData runs first. It cleans the raw
 * X, Y and Y2 lists, converts values to numbers or dates, filters them against axis
 * MinValue/MaxValue, and allocates coordinate arrays. Draw then has the LineChartMeasurer and
 * LineSpaceCalculator turn that data into the shared lines, scatters and bubbles lists before
 * painting them. HitTest reads the same lists to find the element under a point. The legend
 * helpers read per-series pens, brushes and shapes back from those lists, so they only show real
 * styles once a draw has filled them.
 */
namespace MindFusion.Charting
{
	using System;
	using System.Collections;
	using System.Drawing;
	using MindFusion.Drawing;
	using Brush = MindFusion.Drawing.Brush;
	using Pen = MindFusion.Drawing.Pen;
	using SolidBrush = MindFusion.Drawing.SolidBrush;


	/// <summary>
	/// Represents a line type chart.
	/// </summary>
	public class LineChart : AxesChart
	{
		#region Fields
 
        /// <summary>
        /// Bit flags that pick the drawing mode; Draw, DrawLegendLabelRect and CompleteAndParseData
        /// test individual bits of its integer value rather than single enum values.
        /// </summary>
        private LineTypes lineType;

        private bool multiColoredShapes;

        /// <summary>
        /// Per-series scatter shapes; CompleteAndParseShapeData replaces any entry that is not a
        /// Shape with Shape.Circle.
        /// </summary>
        private ArrayList shapes;

        private ArrayList summaryShapes;

        private ArrayList y2Shapes;

        /// <summary>
        /// Per-series shape sizes, stored as whatever the caller set and converted to double by
        /// CompleteAndParseShapeData through double.Parse of each entry's ToString.
        /// </summary>
        private ArrayList shapeSizes;

        private ArrayList summaryShapeSizes;

        private ArrayList y2ShapeSizes;

        private BrushCollection shapeBrushes;

        private BrushCollection summaryShapeBrushes;

        private BrushCollection y2ShapeBrushes;

        private PenCollection shapePens;

        private PenCollection summaryShapePens;

        private PenCollection y2ShapePens;

        private ArrayList labels;

        private LabelType labelType;

        private StringAlignment labelAlignment;

        private float minBubbleRadius;

        private float maxBubbleRadius;

        private Border labelBorder;

        private Pen labelBorderOutline;
        
        private Brush labelBorderBackground;
        
        private float labelOffset;
        
        private float labelBorderMargin;

        private ArrayList y2ScatterLabels;

		// shadow
		private Brush shadowBrush;

        // other 
		private bool stacked;
		/// <summary>
		/// When set, it is copied into LineChartSettings for hit testing.
		/// </summary>
		private bool curve;
        /// <summary>
        /// Set by CompleteAndParseData only when the scatter bit (16) is on and none of the line,
        /// area or bubble flags is; Draw then calls drawScatters instead of drawLines.
        /// </summary>
        private bool scatterChart = false;
		/// <summary>
		/// Start, end and step used by CalculateDelegateFuncValues to generate X values for
		/// CalculateFunction.
		/// </summary>
		private FunctionArgs args;

		/// <summary>
		/// Optional callback; when non-null, CompleteAndParseData appends one generated series to
		/// xData and yData before any cleaning.
		/// </summary>
		public CalculateFunctionDelegate CalculateFunction;

        #endregion

		#region Constructor
		/// <summary>
		/// Takes the line type as flags. Every shape brush collection gets the same white-to-blue
		/// 90-degree gradient as its default brush, so series without an explicit brush still get a
		/// fill.
		/// </summary>
		public LineChart( LineTypes chartType )
		{
			this.SetType( ChartTypes.Line );
			this.lineType = chartType;
			this.Horizontal = false;

            shapes = new ArrayList( 1 );
            shapeSizes = new ArrayList( 1 );
            shapeBrushes = new BrushCollection( );
			shapeBrushes.DefaultBrush = new LinearGradientBrush( Color.White,
				Color.Blue, 90 );
            shapePens = new PenCollection( );

            y2Shapes = new ArrayList( 1 );
            y2ShapeSizes = new ArrayList( 1 );
            y2ShapeBrushes = new BrushCollection( );
			y2ShapeBrushes.DefaultBrush = new LinearGradientBrush( Color.White,
				Color.Blue, 90 );
            y2ShapePens = new PenCollection( );

            summaryShapes = new ArrayList( 1 );
            summaryShapeSizes = new ArrayList( 1 );
            summaryShapeBrushes = new BrushCollection( );
			summaryShapeBrushes.DefaultBrush = new LinearGradientBrush( Color.White,
				Color.Blue, 90 );
            summaryShapePens = new PenCollection( );
            this.multiColoredShapes = false;

            this.stacked = false;
            this.curve = false;

            this.scatterChart = false;

			this.labels = new ArrayList( );
			this.labelType = LabelType.Empty;
            this.y2ScatterLabels = new ArrayList( );
            this.labelAlignment = StringAlignment.Far;
			this.labelBorder = Border.None;
			this.labelBorderOutline = new Pen( Color.Black );
			this.labelBorderBackground = new SolidBrush( Color.LightBlue );
			this.labelBorderMargin = 3.0F;
			this.labelOffset = 5;

            // The measurer and space calculator keep a reference to this chart and work on its
            // fields, so they must exist before Draw or CompleteAndParseData run.
            lineMeasurer = new LineChartMeasurer( this );
            lineSpaceCalculator = new LineSpaceCalculator( this );
            // The capacities come from the base data counts at construction time.
            // InitializeChartData recreates these lists with current counts before each use.
            lines = new ArrayList( xData.Count + summaryValuesHolder.Count );
            scatters = new ArrayList( xData.Count + summaryValuesHolder.Count );
            bubbles = new ArrayList( y2Data.Count );
			minBubbleRadius = 10;
			maxBubbleRadius = 30;

			// Shadow colour is the axis pen colour at alpha 100 of 255, taken once here, so a
			// later change to AxisPen does not change it.
			this.shadowBrush = new SolidBrush( Color.FromArgb( 100, AxisPen.Color ) );

            lineLabelsPainter = new LineLabelsPainter( this );
		}
		#endregion

		/// <summary>
		/// Lets the base class create a fresh instance of the same line type, for example when
		/// Clone starts from base.Clone.
		/// </summary>
		protected override Chart CreateChart()
        {
            return new LineChart( lineType );
        }

        private LineChartMeasurer lineMeasurer;
        private LineSpaceCalculator lineSpaceCalculator;

        internal override AxesLabelsPainter GetLabelsPainter()
        {
            return lineLabelsPainter;
        }

        #region Methods used during drawing of the line chart.
        /// <summary>
        /// Clears the bubble and scatter mode flags and gives lines, bubbles and scatters fresh
        /// empty lists. CompleteAndParseData and Draw set them again, so stale elements from an
        /// earlier pass are not reused.
        /// </summary>
        internal override void InitializeChartData( )
        {
            bubbleChart = false;
            scatterChart = false;

            lines = new ArrayList( xData.Count + summaryValuesHolder.Count );
            bubbles = new ArrayList( y2Data.Count );
            scatters = new ArrayList( xData.Count + summaryValuesHolder.Count );
        }

        internal ScatterPainter scatterPainter;
        internal LineLabelsPainter lineLabelsPainter;

        /// <summary>
        /// The steps run in a fixed order: create the painter, let the measurer fill lines,
        /// scatters and bubbles, sort them, then paint the grid, backgrounds, series, axes and the
        /// caption. Each later step reads what the earlier ones produced.
        /// </summary>
        internal override void Draw( )
        {
            // The scatter painter is needed for both scatter and bubble output and also by
            // DrawLegendLabelRect later, so it is created here before any preparation or painting.
            if( ( ( int )lineType & 16 ) > 0 || bubbleChart )
            {
                scatterPainter = new ScatterPainter( this );
            }

            // Bit 16 of lineType turns on scatter preparation for the main series, then for
            // summary values and Y2 series when those have data.
            if( ( ( int )lineType & 16 ) > 0 )
            {
                lineMeasurer.PrepareScatter( );

                if( summaryValuesHolder.Count > 0 )
                {
                    lineMeasurer.PrepareSummaryScatter( );
                }

                if( y2Data.Count > 0 )
                {
                    lineMeasurer.PrepareY2Scatter( );
                }
            }

            // Bubble charts use their own space calculation and skip line preparation entirely;
            // other charts get the space calculation before the vertical or horizontal line
            // preparation.
            if( bubbleChart )
            {
                lineMeasurer.PrepareVertBubbles( );
                lineSpaceCalculator.PerformAddBubbleCalculation( );
            }
            else
            {
                if( !Horizontal )
                {
                    lineSpaceCalculator.PerformAddCalculation( );
                    lineMeasurer.PrepareVertLines( );

                    if( Y2Data.Count > 0 )
                    {
                        lineMeasurer.PrepareVert2Lines( );
                    }
                }
                else
                {
                    lineSpaceCalculator.PerformAddCalculation( );
                    lineMeasurer.PrepareHorLines( );

                    if( Y2Data.Count > 0 )
                    {
                        lineMeasurer.PrepareHor2Lines( );
                    }
                }
            }

            // prepare summary data.
            if( !summarizeXData )
            {
                // Summary values are laid out along Y unless summarizeXData is set, in which case
                // the horizontal variant is used.
                lineMeasurer.PrepareVertSummaryVals( );
            }
            else 
            {
                lineMeasurer.PrepareHorSummaryVals( );
            }

            // Sorting should be done here, because further the positions of the values are calculated.
            if( SortSeriesBy != SortSeriesBy.Nothing )
            {
                // Scatters and bubbles are sorted for any sort mode other than Nothing. Lines are
                // only reordered for Sum or MaxValue.
                if( scatters.Count > 0 )
                {
                    lineMeasurer.SortScatters();
                }

                if( bubbles.Count > 0 )
                {
                    lineMeasurer.SortBubbles();
                }
            }

            if( SortSeriesBy == SortSeriesBy.Sum )
            {
                if( lines.Count > 0 )
                {
                    lineMeasurer.SortLinesBySum( );
                }
            }
            else if( SortSeriesBy == SortSeriesBy.MaxValue )
            {
                if( lines.Count > 0 )
                {
                    lineMeasurer.SortLinesByMax( );
                }
            }

            if( gridType != GridType.None )
            {
                this.setGrid( );
            }

            // background
            if( BackgroundBrush != null )
            {
                // The whole chart rectangle (TopLeftPosition plus size) is filled. The GDI brush
                // is built for that rectangle and disposed right after use.
                RectangleF rect = new RectangleF( TopLeftPosition, size );
                System.Drawing.Brush gdiBrush = BackgroundBrush.CreateGdiBrush( rect );
                g.FillRectangle( gdiBrush, rect );
                gdiBrush.Dispose( );
            }

			// The plot background is only drawn when it differs from the outer background, which
			// avoids painting the same fill twice.
			if( ChartBackgroundBrush != null &&
				!ChartBackgroundBrush.Equals( BackgroundBrush ) )
			{
				DrawChartBackground( );
			}

			// Exactly one series style is painted: bubbles take priority over scatters, and lines
			// are the fallback.
			if( bubbleChart )
			{
				this.drawBubbles( );
			}
			else if( scatterChart )
				this.drawScatters( );
			else
				this.drawLines( );

			//draw axis lines
			bool drawAxesOnTop = true;
			// If bit 2, 8 or 64 of lineType is set, the axes are not redrawn over the series.
			// Otherwise the X, Y and (for non-bubble charts with Y2 data) Y2 axis lines are
			// painted last so they sit on top.
			if( ((int)lineType & 2) > 0 ||
				((int)lineType & 8) > 0 ||
				((int)lineType & 64) > 0 )
				drawAxesOnTop = false;

			if( drawAxesOnTop )
			{
				System.Drawing.Pen axisPen = AxisPen.CreateGdiPen();
				g.DrawLine(axisPen, XAxis_StartCoord.X, XAxis_StartCoord.Y, 
					XAxis_StartCoord.X+xAxisLengthCalc, XAxis_StartCoord.Y);
				g.DrawLine(axisPen, YAxis_StartCoord.X, YAxis_StartCoord.Y, 
					YAxis_StartCoord.X, YAxis_StartCoord.Y+yAxisLengthCalc);

                if( Y2Data.Count > 0 && !bubbleChart )
				{
					g.DrawLine(axisPen, Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y, 
						Y2Axis_StartCoord.X, Y2Axis_StartCoord.Y+yAxisLengthCalc);
				}
				axisPen.Dispose(); 
			}
			// Draws a fixed red caption in 10-pixel Arial at the bottom-left corner, anchored at x
			// 0 and y ChartSize.Height. It only runs when the chart height is positive.
			if(ChartSize.Height > 0) 
			{
				Font trialFont = new Font( "Arial", 10, GraphicsUnit.Pixel );
				StringFormat trialFormat = new StringFormat();
				trialFormat.Alignment = StringAlignment.Near;
				trialFormat.LineAlignment = StringAlignment.Far;
				System.Drawing.Brush trialBrush = new System.Drawing.SolidBrush( Color.Red );
				g.DrawString( "MasterChart Trial Version", trialFont,
					trialBrush, 0, ChartSize.Height, trialFormat );
				trialBrush.Dispose();
				trialFont.Dispose();
			}
		}

        /// <summary>
        /// Paints the marker beside legend label labelIndex. Branches are tried in order and the
        /// first match wins. With bit 1, 2 or 8 set, a filled square is drawn even if scatter bits
        /// are also on. The bubble and scatter branches need scatterPainter, which Draw or HitTest
        /// creates.
        /// </summary>
        protected override void DrawLegendLabelRect( int labelIndex )
        {
            if( ((int)lineType & 1) > 0 || ((int)lineType & 2) > 0 || ((int)lineType & 8) > 0 )
            {
                Pen pen = getPen(labelIndex);
                Brush brush = getBrush(labelIndex);

                DrawLegendLabelSquare(labelIndex, pen, brush);
            }
            else if( bubbleChart )
            {
                // The bubble centre is moved left of the label's top-left point by the gap and
                // half a square, and down by half a square. With a SquareHeight of 10, the bubble
                // gets radius 5 and is centred 5 pixels left of the gap and 5 pixels down.
                ArrayList pointsArray = legend.LabelsTopLeftPoints as
                    ArrayList;

                PointF point = (PointF)pointsArray[labelIndex];
                point.X -= legend.DistBtwLabelAndSquare;
                point.X -= legend.SquareHeight / 2;
                point.Y += legend.SquareHeight / 2;

                Brush brush = getBrush(labelIndex);

                scatterPainter.drawBubble(point, legend.SquareHeight / 2,
                    brush, LegendPen);
            }
            else if( ((int)lineType & 16) > 0 && ((int)lineType & 4) > 0 )
            {
                // Line-plus-scatter marker: a 2-pixel line in the series line pen crosses the
                // middle of the square, then the series shape is drawn over it at half the
                // square's height as radius.
                ArrayList pointsArray = legend.LabelsTopLeftPoints as
                    ArrayList;

                PointF point = (PointF)pointsArray[labelIndex];
                point.X -= legend.DistBtwLabelAndSquare;
                point.X -= legend.SquareHeight;

                Shape shape = getShape(labelIndex);
                Brush shapeBrush = getShapeBrush(labelIndex);
                Pen shapePen = getShapePen(labelIndex);

                Pen linePen = getLinePen(labelIndex);
                System.Drawing.Pen linePenGdi = linePen.CreateGdiPen();
                linePenGdi.Width = 2;

                this.g.DrawLine(linePenGdi, new PointF(point.X, point.Y + legend.SquareHeight / 2), 
                    new PointF(point.X + legend.SquareHeight, point.Y + legend.SquareHeight / 2));

                linePenGdi.Dispose( );
                scatterPainter.drawShape( new PointF(point.X + legend.SquareHeight / 2, 
                    point.Y + legend.SquareHeight / 2), shape, legend.SquareHeight / 2, shapeBrush, shapePen );
            }
            else if( ((int)lineType & 16) > 0 )
            {
                // Scatter-only marker: the shape is centred in the square and drawn at 0.65 of
                // SquareHeight, larger than in the combined marker because no line shares the
                // space.
                ArrayList pointsArray = legend.LabelsTopLeftPoints as
                    ArrayList;

                PointF point = (PointF)pointsArray[labelIndex];
                point.X -= legend.DistBtwLabelAndSquare;
                point.X -= legend.SquareHeight;

                Shape shape = getShape(labelIndex);
                Brush shapeBrush = getShapeBrush(labelIndex);
                Pen shapePen = getShapePen(labelIndex);

                scatterPainter.drawShape( new PointF(point.X + legend.SquareHeight / 2,
                    point.Y + legend.SquareHeight / 2), shape, legend.SquareHeight * 0.65F, shapeBrush, shapePen );
            }

            else if( ((int)lineType & 4 ) > 0 )
            {
                // Line-only marker: a horizontal segment one square wide at mid-height, drawn with
                // the series pen at its own width.
                ArrayList pointsArray = legend.LabelsTopLeftPoints as
                    ArrayList;

                PointF point = (PointF)pointsArray[labelIndex];
                point.X -= legend.DistBtwLabelAndSquare;
                point.X -= legend.SquareHeight;

                Pen pen = getPen(labelIndex);
                System.Drawing.Pen penGdi = pen.CreateGdiPen();

                this.g.DrawLine(penGdi, new PointF(point.X, point.Y + legend.SquareHeight / 2), 
                    new PointF(point.X + legend.SquareHeight, point.Y + legend.SquareHeight / 2));

                penGdi.Dispose( );
            }
        }
		#endregion

		#region Methods for chart drawing
			
		#region Scatter Drawing
		/// <summary>
		/// Negative values are painted before positive ones. Mixed data runs both passes over every
		/// scatter series. Labels are drawn after the series so they appear on top.
		/// </summary>
		private void drawScatters()
		{
			// Horizontal charts split by yDataType and vertical charts by xDataType, because the
			// value axis differs between the two orientations.
			if( Horizontal )
			{
				if( yDataType == DataType.Negative || yDataType == DataType.Mixed )
				{
					for( int i=0; i<this.scatters.Count; i++)
					{
						scatterPainter.DrawNegHorScatter(i);
					}
				}

				if( yDataType == DataType.Positive || yDataType == DataType.Mixed )
				{
					for( int i=0; i<this.scatters.Count; i++)
					{
						scatterPainter.DrawPosHorScatter(i);
					}
				}
			}
			else  // vertical chart
			{
				if( xDataType == DataType.Negative || xDataType == DataType.Mixed )
				{
					for( int i=0; i<this.scatters.Count; i++)
					{
						scatterPainter.DrawNegVertScatter(i);
					}
				}

				if( xDataType == DataType.Positive || xDataType == DataType.Mixed )
				{
					for( int i=0; i<this.scatters.Count; i++)
					{
						scatterPainter.DrawPosVertScatter(i);
					}
				}
			}

			if( labelType != LabelType.Empty ) // draw labels of the scatters
			{
				lineLabelsPainter.drawScatterLabels();
			}
        }
        #endregion

			#region Line drawing
		/// <summary>
		/// Uses a new LinePainter on each call. The negative-then-positive order and the axis split
		/// by orientation match drawScatters. With a non-empty label type, the same scatter label
		/// painter is used for line labels.
		/// </summary>
		private void drawLines()
		{
			LinePainter painter = new LinePainter( this );

			//draw lines					
			if( Horizontal )
			{
				if( yDataType == DataType.Negative || yDataType == DataType.Mixed )
				{
					painter.DrawNegHorLines();		
				}

				if( yDataType == DataType.Positive || yDataType == DataType.Mixed )
				{
					painter.DrawPosHorLines();		
				}
			}
			else  // vertical chart
			{
				if( xDataType == DataType.Negative || xDataType == DataType.Mixed )
				{
					painter.DrawNegVertLines();
				}

				if( xDataType == DataType.Positive || xDataType == DataType.Mixed )
				{
					painter.DrawPosVertLines();
				}
			}

			if( labelType != LabelType.Empty ) // draw labels of the scatters
			{
				lineLabelsPainter.drawScatterLabels();
			}
		}
		#endregion

		/// <summary>
		/// Returns the brush of the first point in the series that labelIndex maps to. The loop
		/// reduces the index by repeated subtraction, so with 3 scatter series, labelIndex 7
		/// becomes 4 and then 1. With no scatters or an empty series, a default brush is created.
		/// </summary>
		private Brush getShapeBrush(int labelIndex)
		{
			if( scatters.Count > 0 )
			{
				for( ; labelIndex >= scatters.Count; labelIndex-=scatters.Count ) ;

				ArrayList list = (ArrayList) scatters[ labelIndex ];

				if( list.Count > 0 )
				{
					Scatter scatter = (Scatter) list[0];
					return scatter.Brush;
				}
			}

            return CreateDefaultBrush( );
		}

		/// <summary>
		/// Same index wrapping as getShapeBrush. Falls back to a new black pen when no scatter
		/// point is available.
		/// </summary>
		private Pen getShapePen(int labelIndex)
		{
			if( scatters.Count > 0 )
			{
				for( ; labelIndex >= scatters.Count; labelIndex-=scatters.Count ) ;

				ArrayList list = (ArrayList) scatters[ labelIndex ];

				if( list.Count > 0 )
				{
					Scatter scatter = (Scatter) list[0];
					return scatter.Pen;
				}
			}

            return new Pen( Color.Black );
		}

		/// <summary>
		/// Same index wrapping as getShapeBrush. Falls back to Shape.Circle, the same default
		/// CompleteAndParseShapeData assigns to invalid shape entries.
		/// </summary>
		private Shape getShape(int labelIndex)
		{
			if( scatters.Count > 0 )
			{
				for( ; labelIndex >= scatters.Count; labelIndex-=scatters.Count ) ;

				ArrayList list = (ArrayList) scatters[ labelIndex ];

				if( list.Count > 0 )
				{
					Scatter scatter = (Scatter) list[0];
					return scatter.Shape;
				}
			}

            return Shape.Circle;
		}

		/// <summary>
		/// Wraps labelIndex over the lines count by subtraction. With 2 lines, index 5 becomes 3
		/// and then 1. Returns a new black pen when no lines exist.
		/// </summary>
		private Pen getLinePen(int labelIndex)
		{
			if( lines.Count > 0 )
			{
				for( ; labelIndex >= lines.Count; labelIndex -= lines.Count ) ;

				Line line = lines[ labelIndex ] as Line;
                return line.Pen;
			}

            return new Pen( Color.Black );
		}

		#endregion

		/// <summary>
		/// Filled by the measurer during Draw and read by the painters, the legend helpers and
		/// HitTest, so hit testing reflects the last drawn state.
		/// </summary>
		private ArrayList lines;
		private ArrayList bubbles;
		private ArrayList scatters;

        #region HitTest methods
        /// <summary>
        /// The base result is not used; the answer comes from a LineHitTester built from a snapshot
        /// of this chart's settings and element lists.
        /// </summary>
        public override ChartElement HitTest( int x, int y )
        {
            base.HitTest( x, y );

            LinePainter painter = new LinePainter( this );

            // Settings are copied by value or reference at call time. The hit tester therefore
            // sees the lines and scatters lists produced by the latest Draw.
            LineChartSettings chartSettings = new LineChartSettings( );
            chartSettings.Curve = this.curve;
            chartSettings.ScatterChart = scatterChart;
            chartSettings.Horizontal = Horizontal;
            chartSettings.Lines = this.lines;
            chartSettings.Scatters = this.scatters;
            chartSettings.LineType = this.lineType;
            chartSettings.Offset = Offset;
            chartSettings.Stacked = this.stacked;
            chartSettings.XAxis_StartCoord = this.XAxis_StartCoord;
            chartSettings.XDataType = this.xDataType;
            chartSettings.YAxis_StartCoord = this.YAxis_StartCoord;
            chartSettings.YDataType = this.yDataType;

            LineHitTester lineHitTester = new LineHitTester( painter, chartSettings );

            // initialize engines for scatters and bubbles.
            if( ( ( int )lineType & 16 ) > 0 || bubbleChart )
            {
                // Replaces the shared scatterPainter field, which DrawLegendLabelRect also uses.
                scatterPainter = new ScatterPainter( this );
                lineHitTester.SPainter = scatterPainter;
            }
            // Bubble-specific settings are only filled for bubble charts; otherwise they keep
            // LineChartSettings' defaults.
            if( bubbleChart )
            {
                chartSettings.Depth3D = this.Depth3D;
                chartSettings.DistBtwSeries = distBtwSeries;
                chartSettings.Bubbles = bubbles;
                chartSettings.BubbleChart = true;
            }

            return lineHitTester.getHitLine( );
        }

		/// <summary>
		/// Runs a full HitTest and returns the element only when it is a Scatter, otherwise null.
		/// HitTestLine and HitTestBubble do the same for their types.
		/// </summary>
		public Scatter HitTestScatter(int x,int y)
		{
			ChartElement chartElement = HitTest( x, y );
			if( chartElement != null && chartElement is Scatter )
			{
				return chartElement as Scatter;
			}
			return null;
		}

		public Line HitTestLine(int x,int y)
		{
			ChartElement chartElement = HitTest( x, y );
			if( chartElement != null && chartElement is Line )
			{
				return chartElement as Line;
			}
			return null;
		}

		public Bubble HitTestBubble(int x,int y)
		{
			ChartElement chartElement = HitTest( x, y );
			if( chartElement != null && chartElement is Bubble )
			{
				return chartElement as Bubble;
			}
			return null;
		}
        #endregion

        #region Bubble drawing
        /// <summary>
        /// The plot area background is painted first so the bubbles cover it. Only the vertical
        /// bubble routines are called, whatever the Horizontal setting is.
        /// </summary>
        private void drawBubbles()
		{
            axesPainter.DrawPlotAreaBack();

			if( xDataType == DataType.Negative || xDataType == DataType.Mixed )
			{
				scatterPainter.drawVertNegBubbles();
			}

			if( xDataType == DataType.Positive || xDataType == DataType.Mixed )
			{
				scatterPainter.drawVertPosBubbles();
			}
        }
        #endregion

        #region Constructor helper methods.
        /// <summary>
        /// Normalises shape settings for the main, Y2 and summary series. Each size entry becomes a
        /// double parsed from its ToString, so a non-numeric entry throws FormatException. Each
        /// shape entry that is not a Shape becomes Shape.Circle.
        /// </summary>
        private void CompleteAndParseShapeData( )
		{
			for( int i = 0; i < shapeSizes.Count; ++i )
			{
                double curShapeSize = double.Parse( shapeSizes[i].ToString( ) );
				shapeSizes[i] = curShapeSize;
			}

			for( int i = 0; i < y2ShapeSizes.Count; ++i )
			{
                double curShapeSize = double.Parse( y2ShapeSizes[i].ToString( ) );
				y2ShapeSizes[i] = curShapeSize;
			}

			for( int i = 0; i < summaryShapeSizes.Count; ++i )
			{
                double curShapeSize = double.Parse( summaryShapeSizes[i].ToString( ) );
				summaryShapeSizes[i] = curShapeSize;
			}

			for( int i = 0; i < shapes.Count; ++i )
			{
                if( !( shapes[i] is Shape ) )
                {
                    shapes[i] = Shape.Circle;
                }
			}
			for( int i = 0; i < y2Shapes.Count; ++i )
			{
                if( !( y2Shapes[i] is Shape ) )
                {
                    y2Shapes[i] = Shape.Circle;
                }
			}
			for( int i = 0; i < summaryShapes.Count; ++i )
			{
                if( !( summaryShapes[i] is Shape ) )
                {
                    summaryShapes[i] = Shape.Circle;
                }
			}
		}

		#region parsing

		/// <summary>
		/// Prepares raw data for measuring. In order, it adds function-generated values, sets the
		/// mode flags, normalises shapes, removes nulls, converts values to numbers or dates, turns
		/// labels into strings, completes the data, applies axis range filters, allocates
		/// coordinate arrays and finally sorts. Later steps rely on the types produced by earlier
		/// ones.
		/// </summary>
		internal override void CompleteAndParseData()
		{
			if( CalculateFunction != null )
			{
				CalculateDelegateFuncValues();
			}


			// The legend is only prepared when legend labels exist.
			if( legendLabels.Count > 0 )
				PrepareLegend();

			// Bit 32 or 64 makes this a bubble chart; once set, this method does not clear the
			// flag.
			if( ((int)lineType & 32) > 0 || ((int)lineType & 64) > 0 )
				bubbleChart = true;

            // Scatter-only mode needs the scatter bit (16) with none of the six line, area or
            // bubble flags. For example, bit 16 together with Line stays a line chart with scatter
            // markers.
            if(( lineType & LineTypes.Bubble ) == 0 &&
                (lineType & LineTypes.Bubble3D) == 0 &&
                (lineType & LineTypes.Line) == 0 &&
                (lineType & LineTypes.Line3D) == 0 &&
                (lineType & LineTypes.Area) == 0 &&
                (lineType & LineTypes.Area3D) == 0 &&
                ((int)lineType & 16) > 0
                )
                scatterChart = true;

            if( ((int)lineType & 16) > 0 )
				this.CompleteAndParseShapeData();
 
			//delete the null items in the data collection and convert them to double if needed.
			int i = 0;
			// Null series are removed by walking backwards, so RemoveAt never shifts an index that
			// is still to be visited. The inner loops remove null points inside each series the
			// same way.
			for(i=xData.Count-1 ; i >=0; --i)
				if( xData[i]==null )
					this.xData.RemoveAt(i);

			int j = 0;
			int l = 0;
			for(j = 0; j < this.xData.Count; ++j)
			{
				ArrayList divergateArray = (ArrayList)this.xData[j];
			
				for(l=divergateArray.Count-1; l>=0; --l)
					if( divergateArray[l]==null )
						divergateArray.RemoveAt(l);

				this.xData[j] = divergateArray;
			}


			i = 0;
			for(i=yData.Count-1 ; i >=0; --i)
				if( yData[i]==null )
					this.yData.RemoveAt(i);

			j = 0;
			l = 0;
			for(j = 0; j < this.yData.Count; ++j)
			{
				ArrayList divergateArray = (ArrayList)this.yData[j];
			
				for(l=divergateArray.Count-1; l>=0; --l)
					if( divergateArray[l]==null )
						divergateArray.RemoveAt(l);

				this.yData[j] = divergateArray;
			}


			i=0;
			for(i=y2Data.Count-1 ; i >=0; --i)
				if( y2Data[i]==null )
					this.y2Data.RemoveAt(i);

			j = 0;
			l = 0;
			for(j = 0; j < this.y2Data.Count; ++j)
			{
				ArrayList divergateArray = (ArrayList)this.y2Data[j];
			
				for(l=divergateArray.Count-1; l>=0; --l)
					if( divergateArray[l]==null )
						divergateArray.RemoveAt(l);

				this.y2Data[j] = divergateArray;
			}

			// Auto format is resolved once per axis. If IsDateTime accepts the data, it is parsed
			// as dates; otherwise it is treated as numbers.
			if( calcXDataFormat == DataFormat.Auto )
			{
				if( this.IsDateTime(xData) ) calcXDataFormat = DataFormat.DateTime;
				else calcXDataFormat = DataFormat.Number ;
			}

			if( calcXDataFormat == DataFormat.DateTime )
				xData = parseDateTimeValues( xData, AxisType.XAxis );
			else if(	calcXDataFormat == DataFormat.Number )
			{
				for(i = 0; i < xData.Count; ++i)
				{
					ArrayList divergateArray = xData[i] as ArrayList;
					for(j = ( xData[i] as ArrayList ).Count-1; j >= 0; --j)
					{
						// Each point is parsed from its ToString text, so values of any type
						// become double. Text that cannot be parsed throws FormatException.
						double numValue = double.Parse( divergateArray[j].ToString() );
						divergateArray[j] = numValue;
					}
					xData[i] = divergateArray;
				}
			}

			if( calcYDataFormat == DataFormat.Auto )
			{
				if( this.IsDateTime(yData) ) calcYDataFormat = DataFormat.DateTime;
				else calcYDataFormat = DataFormat.Number ;
			}

			if( calcYDataFormat == DataFormat.DateTime )
				yData = parseDateTimeValues( yData, AxisType.YAxis );
			else if(	calcYDataFormat == DataFormat.Number )
			{
				for(i = 0; i < yData.Count; ++i)
				{
					ArrayList divergateArray = yData[i] as ArrayList;
					for(j = ( yData[i] as ArrayList ).Count-1; j >= 0; --j)
					{
						double numValue = double.Parse( divergateArray[j].ToString() );
						divergateArray[j] = numValue;
					}
					yData[i] = divergateArray;
				}
			}

			if( calcY2DataFormat == DataFormat.Auto )
			{
				if( this.IsDateTime(y2Data) ) calcY2DataFormat = DataFormat.DateTime;
				else calcY2DataFormat = DataFormat.Number ;
			}

			if( calcY2DataFormat == DataFormat.DateTime )
				y2Data = parseDateTimeValues( y2Data, AxisType.Y2Axis );
			else if( calcY2DataFormat == DataFormat.Number )
			{
				for(i = 0; i < y2Data.Count; ++i)
				{
					ArrayList divergateArray = y2Data[i] as ArrayList;
					for(j = ( y2Data[i] as ArrayList ).Count-1; j >= 0; --j)
					{
						double numValue = double.Parse( divergateArray[j].ToString() );
						divergateArray[j] = numValue;
					}
					y2Data[i] = divergateArray;
				}
			}


			// A null label series is replaced by an empty list, null labels are removed, and the
			// rest become their string form, so later code can treat every label as a string.
			for(i = 0; i < xLabels.Count; ++i)
			{
				ArrayList divergateArray = xLabels[i] as ArrayList;
				if( divergateArray == null ) xLabels[i] = divergateArray = new ArrayList(1);
				for(j = ( xLabels[i] as ArrayList ).Count-1; j >= 0; --j)
				{
					if( divergateArray[j] == null ) divergateArray.RemoveAt(j);
					else
					{
						string numValue = divergateArray[j].ToString();
						divergateArray[j] = numValue;
					}
				}
				xLabels[i] = divergateArray;
			}

			for(i = 0; i < yLabels.Count; ++i)
			{
				ArrayList divergateArray = yLabels[i] as ArrayList;
				if( divergateArray == null ) yLabels[i] = divergateArray = new ArrayList(1);
				for(j = ( yLabels[i] as ArrayList ).Count-1; j >= 0; --j)
				{
					if( divergateArray[j] == null ) divergateArray.RemoveAt(j);
					else
					{
						string numValue = divergateArray[j].ToString();
						divergateArray[j] = numValue;
					}
				}
				yLabels[i] = divergateArray;
			}

			for(i = 0; i < y2Labels.Count; ++i)
			{
				ArrayList divergateArray = y2Labels[i] as ArrayList;
				if( divergateArray == null ) y2Labels[i] = divergateArray = new ArrayList(1);
				for(j = ( y2Labels[i] as ArrayList ).Count-1; j >= 0; --j)
				{
					if( divergateArray[j] == null ) divergateArray.RemoveAt(j);
					else
					{
						string numValue = divergateArray[j].ToString();
						divergateArray[j] = numValue;
					}
				}
				y2Labels[i] = divergateArray;
			}

			// The space calculator completes the data for the current orientation, and for Y2 when
			// it has series, before the range checks read it.
			if( Horizontal )
				lineSpaceCalculator.CompleteAndParseHorData();
			else
				lineSpaceCalculator.CompleteAndParseVertData();

			if( Y2Data.Count > 0 )
				lineSpaceCalculator.CompleteAndParseY2Data();

			//check for MinValue - MaxValue
			if( Horizontal )
			{
				// A numeric MinValue or MaxValue takes priority. The DateTime range is only
				// checked when both numeric limits are NaN, and DateTime.MinValue marks a date
				// limit as unset.
				if( !double.IsNaN( XAxisSettings.MinValue ) || 
                    !double.IsNaN( XAxisSettings.MaxValue ) )
				{
					lineSpaceCalculator.CheckXDataForMinMax();
				}
                else if( XAxisSettings.StartDateTime != DateTime.MinValue ||
                    XAxisSettings.EndDateTime != DateTime.MinValue )
				{
					lineSpaceCalculator.CheckXDateTimeForMinMax();
				}

				if( !double.IsNaN( YAxisSettings.MinValue ) || 
                    !double.IsNaN( YAxisSettings.MaxValue ) )
				{
					lineSpaceCalculator.CheckYDataForMinMax();
				}
                else if( YAxisSettings.StartDateTime != DateTime.MinValue ||
                    YAxisSettings.EndDateTime != DateTime.MinValue )
				{
					lineSpaceCalculator.CheckYDateTimeForMinMax();
				}
			}
			else
			{
				// Vertical charts filter Y before X; horizontal charts filter X before Y.
				if( !double.IsNaN( YAxisSettings.MinValue ) || 
                    !double.IsNaN( YAxisSettings.MaxValue ) )
				{
					lineSpaceCalculator.CheckYDataForMinMax();
				}
                else if( YAxisSettings.StartDateTime != DateTime.MinValue ||
                    YAxisSettings.EndDateTime != DateTime.MinValue )
				{
					lineSpaceCalculator.CheckYDateTimeForMinMax();
				}

				if( !double.IsNaN( XAxisSettings.MinValue ) || 
                    !double.IsNaN( XAxisSettings.MaxValue ) )
				{
					lineSpaceCalculator.CheckXDataForMinMax();
				}
				else if( XAxisSettings.StartDateTime != DateTime.MinValue ||
                    XAxisSettings.EndDateTime != DateTime.MinValue )
				{
					lineSpaceCalculator.CheckXDateTimeForMinMax();
				}
			}

			if( Y2Data.Count > 0 )
			{
				if( !double.IsNaN( Y2AxisSettings.MinValue ) || 
                    !double.IsNaN( Y2AxisSettings.MaxValue ) )
				{
					lineSpaceCalculator.CheckY2DataForMinMax();
				}
				else if( Y2AxisSettings.StartDateTime != DateTime.MinValue ||
                    Y2AxisSettings.EndDateTime != DateTime.MinValue )
				{
					lineSpaceCalculator.CheckY2DateTimeForMinMax();
				}
			}

			int numberOfLines = 0;
			int maxXDataCount = 0;

			// Counts slots for coordinate arrays. The number of lines is the larger of the data
			// and label series counts, and each array holds as many points as the longest data or
			// label series. For example, Y series of 3 and 5 points with one 4-entry label series
			// give 2 arrays of 5 points.
			if( !Horizontal )
			{
				// Vertical charts size by the Y lists and horizontal charts by the X lists.
				numberOfLines = yData.Count > yLabels.Count ? yData.Count : yLabels.Count;

                foreach( ArrayList array in yData )
				{
                    if( array.Count > maxXDataCount )
                    {
                        maxXDataCount = array.Count;
                    }
				}

                foreach( ArrayList array in yLabels )
                {
                    if( array.Count > maxXDataCount )
                    {
                        maxXDataCount = array.Count;
                    }
                }
			}
			else
			{
				numberOfLines = xData.Count > xLabels.Count ? xData.Count : xLabels.Count;

				foreach( ArrayList array in xData )
				{
					if( array.Count > maxXDataCount )
					{
						maxXDataCount = array.Count;
					}
				}

				foreach( ArrayList array in xLabels )
				{
					if( array.Count > maxXDataCount )
					{
						maxXDataCount = array.Count;
					}
				}
			}

			// One PointF array per line is appended to Coordinates, and the points start zeroed.
			for( int p = 0; p < numberOfLines; p++ )
			{
				PointF[] array = new PointF[maxXDataCount];
				this.Coordinates.Add(array);
			}

			// Y2 series get their own arrays in Coordinates2, sized by the longest Y2 series only.
			if( y2Data.Count > 0 )
			{
				int numberOfLinesY2 = y2Data.Count;

				int maxY2DataCount = 0;
                foreach( ArrayList array in y2Data )
				{
					if( array.Count > maxY2DataCount )
					{
						maxY2DataCount = array.Count;
					}
				}

				for(int h=0; h<numberOfLinesY2; h++)
				{
					PointF[] array = new PointF[maxY2DataCount];
					this.Coordinates2.Add(array);
				}
			}

			// Sorting runs last, after filtering and coordinate allocation.
			if( SortOrder != SortOrder.None ) // sortOrder was performed
			{
				lineSpaceCalculator.SortData();
			}
		}

		/// <summary>
		/// Drops points whose Y value lies outside YAxisSettings.MinValue/MaxValue, removing the
		/// same positions from the X data, the labels and the matching Y2 lists. Then it removes
		/// series left empty. Values must already be doubles, because the cast throws otherwise.
		/// </summary>
		private void CheckYDataForMinMax()
		{
			ArrayList xArray, yArray;
			ArrayList yArray2 = new ArrayList(1);
			ArrayList xLabelArray, yLabelArray;
			ArrayList yLabelArray2 = new ArrayList(1);
			double item1value, item2value;
            int j = 0;
            int k = 0;

			// Swapping limits given in reverse order means a value can never be both below Min and
			// above Max, so each index is recorded at most once.
			if( !double.IsNaN( YAxisSettings.MinValue ) &&
                !double.IsNaN( YAxisSettings.MaxValue ) && 
                YAxisSettings.MinValue > YAxisSettings.MaxValue )
			{
				item2value = YAxisSettings.MinValue;
				YAxisSettings.MinValue = YAxisSettings.MaxValue;
				YAxisSettings.MaxValue = item2value;
			}

			// Works on clones and writes them back at the end. Each index i is assumed to exist in
			// xData, xLabels and yLabels.
			for(int i=0; i < yData.Count; i++)
			{
                xArray = (xData[i] as ArrayList).Clone() as ArrayList;
                yArray = (yData[i] as ArrayList).Clone() as ArrayList;

				if( y2Data.Count > i )
				{
					yArray2 = (y2Data[i] as ArrayList).Clone() as ArrayList;
				}

                xLabelArray = (xLabels[i] as ArrayList).Clone() as ArrayList;
                yLabelArray = (yLabels[i] as ArrayList).Clone() as ArrayList;

				if( y2Labels.Count > i )
				{
					yLabelArray2 = (y2Labels[i] as ArrayList).Clone() as ArrayList;
				}

				ArrayList indexesArray = new ArrayList( yArray.Count );
				for(j=0; j < yArray.Count; j++)
				{
					item1value = (double) yArray[j];
					if( !double.IsNaN( YAxisSettings.MinValue ) && item1value < YAxisSettings.MinValue ) 
						indexesArray.Add(j);
					if( !double.IsNaN( YAxisSettings.MaxValue ) && item1value > YAxisSettings.MaxValue ) 
						indexesArray.Add(j);
				}

				// Indexes are in ascending order, and each earlier removal shifts later items left
				// by one, hence the "- k". For example, out-of-range positions 1 and 3 are removed
				// at 1 and then at 2.
				for(k = 0; k < indexesArray.Count; k++)
				{
                    xArray.RemoveAt((int)indexesArray[k] - k);
					yArray.RemoveAt((int)indexesArray[k] - k);

					if( yArray2.Count > k )
					{
						yArray2.RemoveAt((int)indexesArray[k] - k);
					}

                    xLabelArray.RemoveAt((int)indexesArray[k] - k);
					yLabelArray.RemoveAt((int)indexesArray[k] - k);

					if( yLabelArray2.Count > k )
					{
						yLabelArray2.RemoveAt((int)indexesArray[k] - k);
					}
				}

				xData[i] = xArray;
				yData[i] = yArray;

				if( y2Data.Count > i )
				{
					y2Data[i] = yArray2;
				}

				xLabels[i] = xLabelArray;
				yLabels[i] = yLabelArray;

				if( y2Labels.Count > i )
				{
					y2Labels[i] = yLabelArray2;
				}
			}

			//delete series with 0 elements
			int m = 0;
			// Removes every empty Y series together with the same position in the X, label and Y2
			// lists, keeping them aligned. m only advances when the current series is kept.
			while( m < yData.Count)
			{
				if( (yData[m] as ArrayList).Count == 0 )
				{
					yData.RemoveAt(m);
                    xData.RemoveAt(m);
					if( y2Data.Count > m )
					{
						y2Data.RemoveAt(m);
					}
					yLabels.RemoveAt(m);
					if( y2Labels.Count > m )
					{
						y2Labels.RemoveAt(m);
					}
					xLabels.RemoveAt(m);
					if( m > 0 )
						m--;
					else m=0;
				}
				else
					m++;
			}
		}


		/// <summary>
		/// Makes y2Data and y2Labels the same length and pads each series pair to equal size. It
		/// then filters values against Y2AxisSettings limits and drops series left empty.
		/// </summary>
		private void CompleteAndParseY2Data()
		{
			int i;

			// complete the data
			int xDataCount = this.Y2Data.Count;
			if( y2Data.Count > y2Labels.Count )
				xDataCount = y2Data.Count;
			else
				xDataCount = y2Labels.Count;

			for( i = y2Data.Count; i < xDataCount; i++)
				y2Data.Add( new ArrayList(1) );
			for( i = y2Labels.Count; i < xDataCount; i++)
				y2Labels.Add( new ArrayList(1) );

			// complete the array
			for( i = y2Data.Count; i < xDataCount; i++)
				y2Data.Add( new ArrayList(5) );

			for( i = y2Labels.Count; i < xDataCount; i++)
				y2Labels.Add( new ArrayList(5) );

			int j=0;
			for(i=0; i<xDataCount; i++)
			{
				ArrayList xArray = (ArrayList) y2Data[i];
				ArrayList xLabel = (ArrayList) y2Labels[i];

				// Padding appends values equal to j minus the current count; since j always equals
				// that count before each Add, every added value is 0. Missing labels become empty
				// strings.
				int maxArray = xArray.Count > xLabel.Count ? 
					xArray.Count : xLabel.Count;

				// fill the gaps in the columns
				for(j=xArray.Count; j<maxArray; j++)
					xArray.Add( (double) (j-xArray.Count) );
				for(j=xLabel.Count; j<maxArray; j++)
					xLabel.Add("");

				y2Data[i] = xArray;
				y2Labels[i] = xLabel;
			}

				
			//check for MinValue - MaxValue
			ArrayList yArray;
			double itemValue;
            double item2value;
            ArrayList xArray2;

			// Reversed Y2 limits are swapped so each out-of-range index is recorded once, which
			// the shifted removal below depends on.
			if( !double.IsNaN( Y2AxisSettings.MinValue ) &&
                !double.IsNaN( Y2AxisSettings.MaxValue ) &&
                Y2AxisSettings.MinValue > Y2AxisSettings.MaxValue )
			{
				item2value = Y2AxisSettings.MinValue;
				Y2AxisSettings.MinValue = Y2AxisSettings.MaxValue;
				Y2AxisSettings.MaxValue = item2value;
			}
			
			for(i=0; i<y2Data.Count; i++)
			{

                yArray = (y2Data[i] as ArrayList).Clone() as ArrayList;
                xArray2 = (y2Labels[i] as ArrayList).Clone() as ArrayList;

                ArrayList indexesArray = new ArrayList(yArray.Count);
				for(j=0; j<yArray.Count; j++)
				{
					itemValue = (double) yArray[j];
					if( !double.IsNaN( Y2AxisSettings.MinValue ) && 
                        itemValue < Y2AxisSettings.MinValue ) indexesArray.Add(j);
					if( !double.IsNaN( Y2AxisSettings.MaxValue ) && 
                        itemValue > Y2AxisSettings.MaxValue ) indexesArray.Add(j);
				}

                // Same shifted removal as in CheckYDataForMinMax: the jth removal is offset by j
                // because earlier removals moved later items left.
                for(j = 0; j < indexesArray.Count; j++)
                {
                    yArray.RemoveAt((int)indexesArray[j] - j);
                    xArray2.RemoveAt((int)indexesArray[j] - j);
                }

                y2Data[i] = yArray;
                y2Labels[i] = xArray2;
            }

			
			//delete series with 0 elements
			i = 0;
			// Removes empty Y2 series together with their labels so both lists stay aligned.
			while( i < y2Data.Count)
			{
				if( (y2Data[i] as ArrayList).Count == 0 )
				{
					y2Data.RemoveAt(i);
					y2Labels.RemoveAt(i);
					if( i > 0 )
						i--;
					else i=0;
				}
				else
					i++;
			}
		}

        /// <summary>
        /// Sets the xData and the yData depending on the delegate.
        /// </summary>
        internal void CalculateDelegateFuncValues()
        {
            // X runs from StartValue to EndValue inclusive in float steps of FunctionDelta. For
            // example, 0 to 1 by 0.5 gives 0, 0.5 and 1. FunctionDelta must be positive for the
            // loop to end. Float rounding can drop the last value when the steps do not add up
            // exactly.
            float item = args.StartValue;
            ArrayList xArray = new ArrayList( 5 );

            while( item <= args.EndValue )
            {
                xArray.Add( (double) item );
                item += (float) args.FunctionDelta;
            }

            xData.Add( xArray );

            ArrayList yArray = new ArrayList( 5 );

            // Y values come from calling CalculateFunction once for each generated X. Both series
            // are appended rather than replacing existing data.
            foreach( double curValue in xArray )
            {
                yArray.Add( (double) CalculateFunction( (float) curValue, args ) );
            }

            yData.Add( yArray );
        }
        #endregion

        #endregion

        #region Properties

        /// <summary>
        /// Arguments passed to CalculateFunction. They must be set before CompleteAndParseData runs
        /// with a non-null CalculateFunction.
        /// </summary>
        public FunctionArgs FunctionArguments
        {
            get { return args; }
            set { args = value; }
        }

		public LineTypes LineType
		{
			get { return lineType; }
			// Setting the line type redraws the chart at once through DrawChart.
			set { lineType = value; this.DrawChart(); }
		}

		/// <summary>
		/// The setter stores the result of Utilities.CopyToArrayList of the given list in place of
		/// the current one.
		/// </summary>
		public IList Labels
		{
			get { return ( labels ); } 
			set { labels = Utilities.CopyToArrayList( value ); }
		}

        public LabelType LabelType
		{
			get { return ( labelType ); }
			set { labelType = value; }
		}

		public float MinBubbleRadius
		{
			get { return ( minBubbleRadius ); }
			set { minBubbleRadius = value; }
		}

		public float MaxBubbleRadius
		{
			get { return ( maxBubbleRadius ); }
			set { maxBubbleRadius = value; }
		}

        public StringAlignment LabelAlignment
		{
			get { return ( labelAlignment ); }
			set { labelAlignment = value; }
		}

        public Border LabelBorder
        {
            get { return ( labelBorder ); }
            set { labelBorder = value; }
        }

        public Pen LabelBorderOutline
        {
            get { return ( labelBorderOutline ); }
            set { labelBorderOutline = value; }
        }

        public Brush LabelBorderBackground
        {
            get { return ( labelBorderBackground ); }
            set { labelBorderBackground = value; }
        }

        public float LabelOffset
        {
            get { return ( labelOffset ); }
            set { labelOffset = value; }
        }

        public float LabelBorderMargin
        {
            get { return ( labelBorderMargin ); }
            set { labelBorderMargin = value; }
        }

        /// <summary>
        /// Shape-related setters store Utilities.CopyToValueList results. Entries are only checked
        /// and converted later by CompleteAndParseShapeData.
        /// </summary>
        public IList Shapes
		{
			get { return ( shapes ); } 
			set { shapes = Utilities.CopyToValueList( value ); }
		}

		public IList ShapeSizes
        {
			get { return ( shapeSizes ); } 
			set { shapeSizes = Utilities.CopyToValueList( value ); }
		}

        public BrushCollection ShapeBrushes
		{
			get { return ( shapeBrushes ); }
			set { shapeBrushes = value; }
		}

        public PenCollection ShapePens
		{
			get { return ( shapePens ); }
			set { shapePens = value; }
		}

		public IList Y2Shapes
		{
			get { return ( y2Shapes ); } 
			set { y2Shapes = Utilities.CopyToValueList( value ); }
		}

		public IList Y2ShapeSizes
        {
			get { return ( y2ShapeSizes ); } 
			set { y2ShapeSizes = Utilities.CopyToValueList( value ); }
		}

        public BrushCollection Y2ShapeBrushes
		{
			get { return ( y2ShapeBrushes ); }
			set { y2ShapeBrushes = value; }
		}

        public PenCollection Y2ShapePens
        {
            get { return ( y2ShapePens ); }
            set { y2ShapePens = value; }
        }

		public IList SummaryShapes
		{
			get { return ( summaryShapes ); } 
			set { summaryShapes = Utilities.CopyToValueList( value ); }
		}

        public IList SummaryShapeSizes
        {
            get
            {
                return summaryShapeSizes;
            }
			set { summaryShapeSizes = Utilities.CopyToValueList( value ); }
        }

		public BrushCollection SummaryShapeBrushes
		{
			get { return ( summaryShapeBrushes ); }
			set { summaryShapeBrushes = value; }
		}

        public PenCollection SummaryShapePens
        {
            get { return ( summaryShapePens ); }
            set { summaryShapePens = value; }
        }

		public bool MultiColoredShapes	
		{ 
			get { return multiColoredShapes; }
			set { multiColoredShapes = value; }
		}

		/// <summary>
		/// Setting X or Y data stores a CopyToArrayList result. Nulls and string values are allowed
		/// here and are cleaned and parsed by CompleteAndParseData.
		/// </summary>
		public IList XData
		{
			get { return ( xData ); }
			set { xData = Utilities.CopyToArrayList( value ); }
		}

		public IList YData
		{
			get { return ( yData ); }
			set { yData = Utilities.CopyToArrayList( value ); }
		}

		public bool Stacked
		{
			get { return stacked; }
			set { stacked = value; }
		}

		public IList Y2ScatterLabels
		{
			get { return y2ScatterLabels; }
			set { y2ScatterLabels = Utilities.CopyToArrayList( value ); }
		}

		public bool Curve
		{
			get { return curve; }
			set { curve = value; }
		}

		#region internal props
		/// <summary>
		/// Internal views of the element lists built during Draw, shared with the painters and
		/// measurers.
		/// </summary>
		internal ArrayList Lines
		{
			get { return ( lines ); }
		}

		internal ArrayList Bubbles
		{
			get { return ( bubbles ); }
		}

		internal ArrayList Scatters
		{
			get { return ( scatters ); }
		}

		internal bool DrawGridStripes
		{
			get { return drawGridStripes; }
		}

   
        /// <summary>
        /// The same LineSpaceCalculator instance serves as both the general and the axes-specific
        /// calculator, and the same LineChartMeasurer as both measurers.
        /// </summary>
        internal override SpaceCalculator SpaceCalculator
        {
            get
            {
                return lineSpaceCalculator;
            }
        }

        internal override AxesChartSpaceCalculator AxesChartSpaceCalculator
        {
            get
            {
                return lineSpaceCalculator;
            }
        }

        internal override AxesChartMeasurer AxesChartMeasurer
        {
            get
            {
                return lineMeasurer;
            }
        }

        internal override ChartMeasurer ChartMeasurer
        {
            get
            {
                return lineMeasurer;
            }
        }

		internal bool ScatterChart
		{
			get { return scatterChart; }
		}
		#endregion

		#endregion
        
        #region ICloneable
        /// <summary>
        /// Starts from the base clone and copies this class's settings onto it. Each collection is
        /// copied only when it is non-empty; otherwise the new chart keeps the empty list or
        /// default-brush collection from its own constructor.
        /// </summary>
        public override object Clone( )
        {
            LineChart newChart = base.Clone( ) as LineChart;
			newChart.LabelAlignment = labelAlignment;

            // Labels, shapes, sizes and data lists are copied through the Utilities helpers, and
            // brush and pen collections through their own Clone.
            if( labels.Count > 0 )
            {
                newChart.Labels = Utilities.CopyToArrayList(labels);
            }
						
			newChart.LabelType = labelType;
			newChart.curve = curve;
			// The function arguments and the curve, stacked and bubble radius values are assigned
			// directly rather than copied through a helper.
			newChart.args = args;

            newChart.maxBubbleRadius = maxBubbleRadius;
			newChart.minBubbleRadius = minBubbleRadius;
            newChart.multiColoredShapes = multiColoredShapes;

            if( shapeBrushes.Count > 0 )
            {
                newChart.shapeBrushes = shapeBrushes.Clone() as BrushCollection;
            }
            if( shapePens.Count > 0 )
            {
                newChart.shapePens = shapePens.Clone() as PenCollection;
            }
            
            if( shapes.Count > 0 )
			{
                newChart.shapes = Utilities.CopyToValueList(shapes);
			}

            if( shapeSizes.Count > 0 )
			{
                newChart.shapeSizes = Utilities.CopyToValueList(shapeSizes);
			}

			newChart.stacked = stacked;

            if( summaryShapeBrushes.Count > 0 )
            {
                newChart.summaryShapeBrushes = 
                    summaryShapeBrushes.Clone() as BrushCollection;
            }
            if( summaryShapePens.Count > 0 )
            {
                newChart.summaryShapePens =
                    summaryShapePens.Clone() as PenCollection;
            }

            if( summaryShapes.Count > 0 )
			{
                newChart.summaryShapes = Utilities.CopyToValueList(summaryShapes);
			}

            if( summaryShapeSizes.Count > 0 )
			{
                newChart.summaryShapeSizes = Utilities.CopyToValueList(summaryShapeSizes);
			}

			if(xData.Count > 0)
			{
                newChart.xData = Utilities.CopyToArrayList(xData);
			}

            if( y2ScatterLabels.Count > 0 )
            {
                newChart.y2ScatterLabels = Utilities.CopyToArrayList( y2ScatterLabels );
            }

            if( y2ShapeBrushes.Count > 0 )
            {
                newChart.y2ShapeBrushes = y2ShapeBrushes.Clone() as
                    BrushCollection;
            }
            if( y2ShapePens.Count > 0 )
            {
                newChart.y2ShapePens = y2ShapePens.Clone() as PenCollection;
            }

            if( y2Shapes.Count > 0 )
			{
                newChart.y2Shapes = Utilities.CopyToValueList(y2Shapes);
			}

            if( y2ShapeSizes.Count > 0 )
			{
                newChart.y2ShapeSizes = Utilities.CopyToValueList(y2ShapeSizes);
			}

			if( yData.Count > 0 )
			{
                newChart.yData = Utilities.CopyToArrayList(yData);
			}

            return newChart;
        }
        #endregion
    }
}
