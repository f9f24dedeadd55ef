/*
 * Lays out and paints a chart on X, Y and optional Y2 axes. DrawChart swaps the caller's label and
 * data lists for working copies and resets per-draw state in InitializeData. It then builds a
 * numeric scale for X and Y, and for Y2 when there is Y2 data and the chart is not a bubble chart,
 * and measures labels and space. CalculateCoords shifts every relative position into place, and
 * the draw paints the plot, division markers, titles, labels, summaries and legend before the
 * caller's lists are put back. Scale numbers go into the *_AxisData lists and positions of actual
 * data values into XAxisData, YAxisData and Y2AxisData; both stay relative to the plot until
 * CalculateCoords adds the axis start points. Date values are turned into small doubles through
 * the decDateTimeCoeff and dateTimeCoeff pair kept on each AxisSettings, and formatData turns them
 * back into text.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using MindFusion.Drawing;
using MindFusion.Charting.Gauges;

using Pen = MindFusion.Drawing.Pen;
using Brush = MindFusion.Drawing.Brush;
using SolidBrush = MindFusion.Drawing.SolidBrush;
using HatchBrush = MindFusion.Drawing.HatchBrush;
using LinearGradientBrush = MindFusion.Drawing.LinearGradientBrush;

namespace MindFusion.Charting
{
    /// <summary>
    /// Derived charts supply GetLabelsPainter, AxesChartSpaceCalculator and AxesChartMeasurer,
    /// which DrawChart and CalculateAutoScaleCoords call on every draw. They may also override
    /// InitializeChartData and ClearChartSpecificData to reset and clear their own data.
    /// </summary>
    public abstract class AxesChart : Chart
    {
		/// <summary>
		/// Pen for the outline of the plot background and for division markers; each of those
		/// creates a GDI pen from it per use and disposes it afterwards, and Clone gives a copy its
		/// own clone.
		/// </summary>
		private Pen axisPen;
        /// <summary>
        /// Grid line positions for the two directions; InitializeData replaces both with empty
        /// lists on every draw, so they only hold values for the draw in progress.
        /// </summary>
        internal ArrayList yGridCoords;
        internal ArrayList xGridCoords;
        /// <summary>
        /// Set by setGrid: turned on when a grid type is chosen and a stripe brush differs from the
        /// background brush, turned off when neither stripe brush is set, and turned on for a
        /// custom grid that has any stripe brush.
        /// </summary>
        internal bool drawGridStripes;
        /// <summary>
        /// Grid kind chosen through GridType; None makes setGrid skip grid coordinates entirely,
        /// Custom sends it down the custom-grid path.
        /// </summary>
        internal GridType gridType;
        internal float gridLabelPointer;
        internal Pen gridPen;
        internal float gridWidth;
        internal Brush gridBrush;
        internal Brush altGridBrush;

		/// <summary>
		/// Plot width in pixels for the current draw. InitializeData sets it to 0 so the X pass of
		/// CalculateAutoScaleCoords measures it again, unless XAxisSettings.AxisLength is positive,
		/// which replaces it.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public float xAxisLengthCalc;
        /// <summary>
        /// Plot height for the current draw, shared by Y and Y2: the Y pass sets it and the Y2 pass
        /// measures only when it is still 0. Screen Y grows downward, so the bottom of the axis
        /// sits at this length.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public float yAxisLengthCalc;
        /// <summary>
        /// Step between scale numbers per axis, in data units (normalized units for date axes). NaN
        /// until CalculateInterval runs for that axis; a zero result there becomes 0.00001 so the
        /// tick-count loop in CalculateAutoScaleCoords ends.
        /// </summary>
        private double xAxisDeltaCalc;
        private double yAxisDeltaCalc;
        private double y2AxisDeltaCalc;

        /// <summary>
        /// Division marker lengths, reset to 0 by InitializeData before DrawChart asks the space
        /// calculator to work them out.
        /// </summary>
        internal float xDivMarkerLength;
        internal float yDivMarkerLength; 
        internal float y2DivMarkerLength; 

		/// <summary>
		/// Start of the X axis line. The Y pass sets its Y to the row where the Y value 0 falls,
		/// and CalculateCoords adds this point to X positions.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public PointF XAxis_StartCoord;
		
        /// <summary>
        /// Start of the Y axis line; the X pass sets its X to the column where the X value 0 falls,
        /// so the Y axis crosses the X axis at zero. Its Y is the top of the plot, which
        /// CalculateCoords adds to Y positions.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
		public PointF YAxis_StartCoord;
		
        /// <summary>
        /// Start of the Y2 axis; the Y2 pass puts it at the right end of the X axis
        /// (XAxis_StartCoord.X plus xAxisLengthCalc) at the same Y as the Y axis start.
        /// </summary>
        internal PointF Y2Axis_StartCoord;
        /// <summary>
        /// Pixel position of the value 0 on X and Y, relative to the plot; filled by the X and Y
        /// passes of CalculateAutoScaleCoords, not by the Y2 pass.
        /// </summary>
        internal PointF zeroCoord;

        /// <summary>
        /// Each entry is a PointF array of series points relative to the plot; CalculateCoords
        /// shifts Coordinates by the X start and Y axis top, and Coordinates2 by the X start and Y2
        /// axis top.
        /// </summary>
        internal ArrayList Coordinates; 
        internal ArrayList Coordinates2;
        
        /// <summary>
        /// Sign class of each axis's values from SetDataType: Positive, Negative or Mixed. It
        /// decides whether CalculateAutoScaleCoords pins the first or the last scale number to
        /// exactly 0.
        /// </summary>
        internal DataType xDataType;
        internal DataType yDataType;
        internal DataType y2DataType;

        /// <summary>
        /// Scale numbers of each axis as AxisData with formatted text, built by
        /// CalculateAutoScaleCoords. Division markers use these lists for the AutoScale and Empty
        /// label types.
        /// </summary>
        internal ArrayList XAxis_AxisData; 
        internal ArrayList YAxis_AxisData; 
        internal ArrayList Y2Axis_AxisData;
        /// <summary>
        /// Positions of data values on each axis, one AxisData with empty text per flattened value
        /// that falls inside the scale; markers use these for ChartData and CustomText. ClearData
        /// and ClearDataBoundLists empty them in place.
        /// </summary>
        internal ArrayList XAxisData; 
        internal ArrayList YAxisData; 
        internal ArrayList Y2AxisData;

        /// <summary>
        /// Measured sizes of scale labels and summary labels; CalculateCoords uses
        /// XDataSize.Height, YDataSize.Width and summarySize to push summary labels past the
        /// scale-label band.
        /// </summary>
        internal SizeF XDataSize; 
        internal SizeF YDataSize; 
        internal SizeF Y2DataSize;
        internal SizeF summarySize; 
        /// <summary>
        /// Sizes of the axis explanation labels; DrawChart measures the Y2 one only when there is
        /// Y2 data and the chart is not a bubble chart, so otherwise it keeps the zero size
        /// InitializeData gave it.
        /// </summary>
        internal SizeF xExplLabelsSize;
        internal SizeF yExplLabelsSize; 
		internal SizeF y2ExplLabelsSize;
        /// <summary>
        /// Label text per series; DrawChart swaps in a validated version holding only lists of
        /// strings for the draw and puts the caller's list back at the end.
        /// </summary>
        internal ArrayList xLabels; 
        internal ArrayList yLabels; 
        internal ArrayList y2Labels;

        /// <summary>
        /// Series values per axis: each entry is an ArrayList of boxed doubles, which arrangeData
        /// and AddSummaryValues read through casts to double.
        /// </summary>
        internal ArrayList xData; 
        internal ArrayList yData; 
        internal ArrayList y2Data;

        /// <summary>
        /// Summary lines ready to draw, as AxisData; AddSummaryValues fills it and
        /// SetSummaryCoordinate and CalculateCoords place it. InitializeData replaces it on every
        /// draw so summaries do not pile up across draws.
        /// </summary>
        internal ArrayList summaryValuesHolder; 
        /// <summary>
        /// Custom summaries stored flat as pairs, a double value followed by its text, in the order
        /// AddCustomSummary appends them; AddSummaryValues reads them two at a time.
        /// </summary>
        internal ArrayList customSummaries;
        /// <summary>
        /// The requested Summary kinds; AddSummaryValues removes repeated kinds from this very list
        /// before computing them.
        /// </summary>
        internal ArrayList summaryValues;

        /// <summary>
        /// Chooses the axis summaries are computed from and drawn on: true for X, false for Y. The
        /// Horizontal setter sets it, and AddSummaryValues forces it from Horizontal for bar
        /// charts.
        /// </summary>
        internal bool summarizeXData;
        private BrushCollection y2Brushes;    
        private BrushCollection summaryBrushes; 
        private PenCollection summaryPens;
        private PenCollection y2Pens;

        internal DataFormat calcXDataFormat;
        internal DataFormat calcYDataFormat;
        internal DataFormat calcY2DataFormat;
        internal int countOfSeries;

		/// <summary>
		/// Depth offset used by DrawChartBackground, which moves the plot rectangle right by this
		/// amount and up by this amount times sin 45°. InitializeData resets it to 0.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public float depth3DSpace;
		
        /// <summary>
        /// Requested gap between series, 10 by default, and the computed gap, which InitializeData
        /// resets to 0 each draw.
        /// </summary>
        internal float distBtwSeries;
        internal float distBtwSeriesCalc;
        private MindFusion.Drawing.Brush axisShadowBrush;
        private MindFusion.Drawing.Brush chartBackgroundBrush;

        /// <summary>
        /// Helpers constructed with a reference to this chart; setGrid calls gridCalculator to fill
        /// grid coordinates.
        /// </summary>
        internal GridCalculator gridCalculator;
        internal GridSpaceCalculator gridSpaceCalculator;
        internal AxesPainter axesPainter;
        /// <summary>
        /// Labels painter for the current draw; DrawChart fetches it again from GetLabelsPainter at
        /// the start of every draw.
        /// </summary>
        internal AxesLabelsPainter axesLabelsPainter;

        /// <summary>
        /// Custom grid settings for the horizontal direction; with a Custom grid type, any brush
        /// here makes setGrid turn stripes on.
        /// </summary>
        internal PenCollection horGridPens;
        internal BrushCollection horGridBrushes; 
        internal ArrayList horGridPoints;

        internal ArrayList yGridLabels;
        internal LabelOrientation yGridLabelsOrientation;
        private Pen gridOutlinePen;
        internal ArrayList y2GridLabels;
        internal LabelOrientation y2GridLabelsOrientation;

        /// <summary>
        /// Custom grid settings for the vertical direction; with a Custom grid type, any brush here
        /// makes setGrid turn stripes on.
        /// </summary>
        internal PenCollection vertGridPens;
        internal BrushCollection vertGridBrushes;
        internal ArrayList vertGridPoints;
        internal ArrayList xGridLabels;
        internal LabelOrientation xGridLabelsOrientation;
        private float gridLabelOffset;
        private bool gridLabelsAtLines;

        private Margins plotAreaMargins;
        private float depth3D;
        private float offset;
        private bool horizontal;

        internal bool bubbleChart;
        private BrushCollection xGridLabelBrushes;
        private BrushCollection yGridLabelBrushes;
        private BrushCollection y2GridLabelBrushes;
        private AxisSettings y2AxisSettings;
        private AxisSettings xAxisSettings;
        private AxisSettings yAxisSettings;

        /// <summary>
        /// Supplies the painter for explanation labels, scale labels, text data, the zero number
        /// and summaries; called once near the start of each DrawChart.
        /// </summary>
        internal abstract AxesLabelsPainter GetLabelsPainter();

        /// <summary>
        /// Space calculator for the derived chart type; DrawChart uses it for division marker
        /// lengths and for adding label and axis sizes, and CalculateAutoScaleCoords calls
        /// AddAxisLength after each axis.
        /// </summary>
        internal abstract AxesChartSpaceCalculator AxesChartSpaceCalculator
        {
            get;
        }

        /// <summary>
        /// Measurer for the derived chart type; it supplies min and max defaults, label, data and
        /// title sizes, axis lengths, axis data preparation and the offset correction during
        /// layout.
        /// </summary>
        internal abstract AxesChartMeasurer AxesChartMeasurer
        {
            get;
        }

        /// <summary>
        /// Sets defaults: deltas NaN, all positions and sizes zero, no grid, grid label pointer and
        /// offset of 5, depth 20, series gap 10, and gradient default brushes for Y2 series and
        /// summaries.
        /// </summary>
        protected AxesChart() : base()
        {
            xAxisDeltaCalc = double.NaN;
            yAxisDeltaCalc = double.NaN;
            y2AxisDeltaCalc = double.NaN;

            XAxis_StartCoord = new PointF(0f, 0f);
            YAxis_StartCoord = new PointF(0f, 0f);
            Y2Axis_StartCoord = new PointF(0f, 0f);
            zeroCoord = new PointF(0f, 0f);

            countOfSeries = 0;

            Coordinates = new ArrayList();
            Coordinates2 = new ArrayList();

            XAxisData = new ArrayList(10);
            YAxisData = new ArrayList(10);
            Y2AxisData = new ArrayList(10);
            XAxis_AxisData = new ArrayList(10);
            YAxis_AxisData = new ArrayList(10);
            Y2Axis_AxisData = new ArrayList(10);

            customSummaries = new ArrayList(1);
            summaryValuesHolder = new ArrayList();

            xDataType = DataType.Mixed;
            yDataType = DataType.Mixed;
            y2DataType = DataType.Mixed;

            xLabels = new ArrayList(1);
            yLabels = new ArrayList(1);
            y2Labels = new ArrayList(1);

            xData = new ArrayList(1);
            yData = new ArrayList(1); 
            y2Data = new ArrayList(1);

            xDivMarkerLength = 0f;
            yDivMarkerLength = 0f;
            y2DivMarkerLength = 0f;

            summaryValues = new ArrayList(1);
            summarizeXData = false;

            horizontal = false;
            bubbleChart = false;
            offset = 0f;

			depth3D = 20f;
            distBtwSeries = 10f;
            distBtwSeriesCalc = 0f;

            // AxisShadowBrush defaults to black at alpha 100 of 255, a partly transparent fill.
            axisShadowBrush = new SolidBrush(Color.FromArgb(100, Color.Black));
			axisPen = new MindFusion.Drawing.Pen(Color.Black);

            xExplLabelsSize = new SizeF(0f, 0f);
            yExplLabelsSize = new SizeF(0f, 0f);
            y2ExplLabelsSize = new SizeF(0f, 0f);
            titleAndSubtitleSize = new SizeF(0f, 0f);
            XDataSize = new SizeF(0f, 0f);
            YDataSize = new SizeF(0f, 0f);
            Y2DataSize = new SizeF(0f, 0f);
            summarySize = new SizeF(0f, 0f);
            plotAreaMargins = new Margins(-1f);
            xAxisLengthCalc = 0f;
            yAxisLengthCalc = 0f;

            gridWidth = 0f;
            yGridCoords = new ArrayList(1);
            xGridCoords = new ArrayList(1);
            gridType = MindFusion.Charting.GridType.None;
            gridBrush = null;
            altGridBrush = null;

            gridPen = null;
            drawGridStripes = false;
            gridLabelPointer = 5f;
            gridLabelOffset = 5f;

            depth3DSpace = 0f;

            gridCalculator = new GridCalculator(this);
            gridSpaceCalculator = new GridSpaceCalculator(this);
            axesPainter = new AxesPainter(this);

            horGridBrushes = new BrushCollection();
            horGridPens = new PenCollection();
            horGridPoints = new ArrayList();
            yGridLabels = new ArrayList();
            yGridLabelsOrientation = LabelOrientation.InRow;
            gridLabelsAtLines = false;
            xGridLabelBrushes = new BrushCollection();
            yGridLabelBrushes = new BrushCollection();
            y2GridLabelBrushes = new BrushCollection();

            vertGridBrushes = new BrushCollection();
            vertGridPens = new PenCollection();
            vertGridPoints = new ArrayList();
            xGridLabels = new ArrayList();
            xGridLabelsOrientation = LabelOrientation.InRow;

            y2GridLabels = new ArrayList();
            y2GridLabelsOrientation = LabelOrientation.InRow;

            gridOutlinePen = new Pen(Color.Black);

            calcXDataFormat = DataFormat.Auto;
            calcYDataFormat = DataFormat.Auto;
            calcY2DataFormat = DataFormat.Auto;

            chartBackgroundBrush = null;

            y2Pens = new PenCollection();
            y2Brushes = new BrushCollection();
            y2Brushes.DefaultBrush = new LinearGradientBrush(Color.White, Color.Blue, 90.0f);

            summaryBrushes = new BrushCollection();
            summaryBrushes.DefaultBrush = new LinearGradientBrush(Color.White, Color.Blue, 90.0f);

            summaryPens = new PenCollection();
            y2AxisSettings = new AxisSettings();
            yAxisSettings = new AxisSettings();
            xAxisSettings = new AxisSettings();
        }
		
        /// <summary>
        /// Hook for derived charts; InitializeData calls it after the base reset and before the
        /// fields below are replaced, so anything it writes into those fields is overwritten.
        /// </summary>
        internal virtual void InitializeChartData() { }

        /// <summary>
        /// Resets all per-draw layout state so every DrawChart lays out from scratch; user settings
        /// such as AxisSettings and the data lists stay, apart from the date coefficients and
        /// computed data formats below.
        /// </summary>
        internal override void InitializeData()
        {
            base.InitializeData();
            InitializeChartData();

            XAxis_AxisData = new ArrayList(3);
            YAxis_AxisData = new ArrayList(3);
            Y2Axis_AxisData = new ArrayList(3);

            XAxis_StartCoord = new PointF(0f, 0f);
            YAxis_StartCoord = new PointF(0f, 0f);
            Y2Axis_StartCoord = new PointF(0f, 0f);
            zeroCoord = new PointF(0f, 0f);

            Coordinates = new ArrayList(1);
            Coordinates2 = new ArrayList(1);

            xAxisLengthCalc = 0f;
            yAxisLengthCalc = 0f;

            XAxisData = new ArrayList(1);
            YAxisData = new ArrayList(1);
            Y2AxisData = new ArrayList(1);

            xDataType = DataType.Mixed;
            yDataType = DataType.Mixed;
            y2DataType = DataType.Mixed;

            XDataSize = new SizeF(0f, 0f);
            YDataSize = new SizeF(0f, 0f);
            Y2DataSize = new SizeF(0f, 0f);
            summarySize = new SizeF(0f, 0f);
            xExplLabelsSize = new SizeF(0f, 0f);
            yExplLabelsSize = new SizeF(0f, 0f);
            y2ExplLabelsSize = new SizeF(0f, 0f);

            summaryValuesHolder = new ArrayList();

            xDivMarkerLength = 0f;
            yDivMarkerLength = 0f;
            y2DivMarkerLength = 0f;

            xAxisDeltaCalc = double.NaN;
            yAxisDeltaCalc = double.NaN;
            y2AxisDeltaCalc = double.NaN;

            yGridCoords = new ArrayList();
            xGridCoords = new ArrayList();

            depth3DSpace = 0f;
            countOfSeries = 0;
            distBtwSeriesCalc = 0f;

            // 1 and 0 mark that no date origin is known yet; normalizeDateTimeValue and
            // parseDateTimeValues compute a fresh origin from the next date they see when they
            // find this pair.
            XAxisSettings.decDateTimeCoeff = 1;
            XAxisSettings.dateTimeCoeff = 0;
            YAxisSettings.decDateTimeCoeff = 1;
            YAxisSettings.dateTimeCoeff = 0;
            Y2AxisSettings.decDateTimeCoeff = 1;
            Y2AxisSettings.dateTimeCoeff = 0;

            // Computed data formats start each draw from the formats chosen in the axis settings.
            calcXDataFormat = XAxisSettings.DataFormat;
            calcYDataFormat = YAxisSettings.DataFormat;
            calcY2DataFormat = Y2AxisSettings.DataFormat;
        }

        public override void DrawChart()
        {
            base.DrawChart(); 

            axesLabelsPainter = this.GetLabelsPainter();

            // Keep the caller's lists so they can be put back after drawing; the label lists used
            // below are rebuilt by validation.
            ArrayList tempLegendLabels  = legendLabels;
            ArrayList tempXLabels       = xLabels;
            ArrayList tempYLabels       = yLabels;
            ArrayList tempY2Labels      = y2Labels; 
            ArrayList tempXData         = xData;
            ArrayList tempYData         = yData;
            ArrayList tempY2Data        = y2Data;

            legendLabels    = ValidateSingleTextArray(legendLabels);
            xLabels         = validateTextArray(xLabels);
            yLabels         = validateTextArray(yLabels);
            y2Labels        = validateTextArray(y2Labels);
            // ArrayList.Clone is shallow: the outer list is new, but the inner series lists are
            // still the caller's objects.
            xData           = xData.Clone() as ArrayList;
            yData           = yData.Clone() as ArrayList;
            y2Data          = y2Data.Clone() as ArrayList;

            bool mustDispose    = false;
            Bitmap bitmap       = null;

            // With no g, drawing goes to a throwaway 100×100 bitmap; mustDispose makes sure both
            // are released and g is set back to null at the end.
            if (g == null)
            {
                // initialize graphics object if not set
                bitmap = new Bitmap(100, 100);
                g = new GdiGraphics(Graphics.FromImage(bitmap));
                g.PageUnit = GraphicsUnit.Pixel;
                mustDispose = true;
            }

            // store original setting for text rendering hint
            System.Drawing.Text.TextRenderingHint oldHint = g.TextRenderingHint;
            // set the preferred text rendering hint
            g.TextRenderingHint = TextRenderingHint;

            // InitializeData must come first because every later step appends to the lists it
            // replaces; running the steps without it would add to the previous draw's results.
            InitializeData();
            CompleteAndParseData();
            AxesChartSpaceCalculator.calculateDivMarkerLength();
            CorrectChartSettings();

            // Summaries are computed before the scales because arrangeData merges summary numbers
            // into the values an axis must cover; a summary above the largest data value stretches
            // the scale to include it.
            AddSummaryValues();
            // X runs before Y and Y2: the X pass sets YAxis_StartCoord.X and xAxisLengthCalc, the
            // Y pass sets XAxis_StartCoord.Y and yAxisLengthCalc, and the Y2 pass places its start
            // from the X length and reuses the Y length.
            CalculateAutoScaleCoords(AxisType.XAxis);
            CalculateAutoScaleCoords(AxisType.YAxis);
            if (y2Data.Count > 0 && bubbleChart == false)
            {
                CalculateAutoScaleCoords(AxisType.Y2Axis);
            }
            // A positive Offset lets the measurer adjust the coordinates just computed; zero or
            // negative skips it.
            if (offset > 0)
            {
                AxesChartMeasurer.CorrectCoordsWithOffset();
            }

            AxesChartMeasurer.CalculateTitleAndSubtitleSize();

            // The Y2 explanation labels are measured only under the same condition that built the
            // Y2 scale.
            xExplLabelsSize = AxesChartMeasurer.CalcAxisLabelsSize(AxisType.XAxis);
            yExplLabelsSize = AxesChartMeasurer.CalcAxisLabelsSize(AxisType.YAxis);
            if (y2Data.Count > 0 && bubbleChart == false)
            {
                y2ExplLabelsSize = AxesChartMeasurer.CalcAxisLabelsSize(AxisType.Y2Axis);
            }

            // Space for labels and axes is added before CalculateCoords, which adds the axis start
            // points to every stored position and so runs once per draw.
            AxesChartSpaceCalculator.AddLabelsAndAxesSize();

            CalculateCoords();

            // Chart body first, then markers, titles, labels and legend, so the later items paint
            // over the plot.
            Draw();

            // Markers are drawn only for axes whose DivMarkerLength setting is positive.
            if (XAxisSettings.DivMarkerLength > 0)
            {
                drawDivMarkerPositions(AxisType.XAxis);
            }
            if (YAxisSettings.DivMarkerLength > 0)
            {
                drawDivMarkerPositions(AxisType.YAxis);
            }
            if (Y2AxisSettings.DivMarkerLength > 0)
            {
                drawDivMarkerPositions(AxisType.Y2Axis);
            }

            DrawTitleAndSubtitle();
            axesLabelsPainter.drawAxesExplLabels();
            axesLabelsPainter.DrawAutoScaleData();
            axesLabelsPainter.DrawAxisTextData();
            // The painter's zero-number step is called once if any of the three axes has DrawZero
            // set.
            if (XAxisSettings.DrawZero || YAxisSettings.DrawZero || Y2AxisSettings.DrawZero)
            {
                axesLabelsPainter.DrawZeroNumber();
            }
            axesLabelsPainter.DrawSummary();

            // The legend is skipped when the validated legend label list is empty.
            if (legendLabels.Count > 0)
            {
                DrawLegend();
            }
            // Put the caller's lists back so the working copies used for this draw do not replace
            // them.
            legendLabels = tempLegendLabels;
            xData = tempXData;
            yData = tempYData;
            y2Data = tempY2Data;
            xLabels = tempXLabels;
            yLabels = tempYLabels;
            y2Labels = tempY2Labels;

            g.TextRenderingHint = oldHint;
            // dispose graphics object if it was initialized here
            if (mustDispose)
            {
                g.Dispose(); g = null;
                bitmap.Dispose();
            }
        }

        /// <summary>
        /// Hook for derived charts to empty their own lists; ClearData and ClearDataBoundLists call
        /// it after the shared lists are cleared.
        /// </summary>
        protected virtual void ClearChartSpecificData() { }

        /// <summary>
        /// Clears the base data, then the axis data lists, labels and summary kinds, then
        /// chart-specific data.
        /// </summary>
        public override void ClearData()
        {
            base.ClearData();
            emptyLists();
            ClearChartSpecificData();
        }

        public override void ClearDataBoundLists()
        {
            base.ClearDataBoundLists();
            emptyLists();
            ClearChartSpecificData();
        }

        /// <summary>
        /// Clears in place rather than replacing, so a reference obtained earlier from XLabels,
        /// Y2Data, SummaryValues and the like sees the empty list. Custom summaries and grid
        /// settings are left alone.
        /// </summary>
        private void emptyLists()
        {
            xData.Clear();
            yData.Clear();
            Y2Data.Clear();

            XLabels.Clear();
            YLabels.Clear();
            Y2Labels.Clear();

            XAxisData.Clear();
            YAxisData.Clear();
            Y2AxisData.Clear();

            SummaryValues.Clear();
        }


        /// <summary>
        /// Returns a new list with one entry per null or list entry of data: a null becomes an
        /// empty list, and a list becomes a list of its non-null items as strings. Entries of any
        /// other kind are left out. Example: [["a", null, 3], null, "x"] gives [["a", "3"], []].
        /// </summary>
        private ArrayList validateTextArray(ArrayList data)
        {
            ArrayList retVal = new ArrayList();
            foreach (object obj in data)
            {
                if (obj == null || obj is ArrayList)
                {
                    if (obj == null)
                    {
                        retVal.Add(new ArrayList(1));
                    }
                    else if (obj is ArrayList)
                    {
                        ArrayList temp = obj as ArrayList;
                        ArrayList temp2 = new ArrayList();
                        foreach (object obj2 in temp)
                        {
                            if (obj2 != null)
                            {
                                temp2.Add(obj2.ToString());
                            }
                        }
                        retVal.Add(temp2);
                    }
                }
            }
            return retVal;
        }
        /// <summary>
        /// Fills and outlines the plot rectangle from the top-left axis start with the computed
        /// axis lengths, shifted for depth. Example: depth3DSpace 20 moves it 20 right and about
        /// 14.14 up (20 × 0.7071). The GDI brush and pen are made for this call and disposed at its
        /// end.
        /// </summary>
        internal void DrawChartBackground()
        {
            RectangleF rect = new RectangleF(XAxis_StartCoord.X, YAxis_StartCoord.Y, this.xAxisLengthCalc, this.yAxisLengthCalc);
            float sinus = (float)Math.Sin(Math.PI / 4);
            rect.X += depth3DSpace;
            rect.Y -= depth3DSpace * sinus;

            System.Drawing.Brush brush = ChartBackgroundBrush.CreateGdiBrush(ChartRect);

            System.Drawing.Pen pen = AxisPen.CreateGdiPen(ChartRect);

            g.FillRectangle(brush, rect);
            g.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height);

            brush.Dispose();
            pen.Dispose();
        }
        /// <summary>
        /// Decides whether grid stripes are drawn and computes grid coordinates only when something
        /// will use them.
        /// </summary>
        internal void setGrid()
        {
            // Stripes go on when a grid type is set and either stripe brush compares unequal (!=)
            // to the background brush.
            if (gridBrush != ChartBackgroundBrush || altGridBrush != ChartBackgroundBrush)
            {
                if (gridType != GridType.None)
                {
                    drawGridStripes = true;
                }
            }

            // With neither stripe brush set there is nothing to fill stripes with, so this
            // overrides the step above.
            if (gridBrush == null && altGridBrush == null)
            {
                drawGridStripes = false;
            }

            // A custom grid turns stripes on when any custom stripe brush exists, and its
            // coordinates are computed whether or not a pen or stripes will use them.
            if (gridType == GridType.Custom)
            {
                if(vertGridBrushes.Count > 0 || horGridBrushes.Count > 0)
                    drawGridStripes = true;
                gridCalculator.calculateCustomGridCoords();
            }
            else
            {
                // only calculate grid coordinates if there actually is grid to draw
                if (gridType != GridType.None)
                {
                    // Other grid types need a grid pen or stripes; with neither, coordinates are
                    // not computed and the grid lists stay empty.
                    if (gridPen != null || drawGridStripes)
                        gridCalculator.CalculateGridCoords();
                }
            }
        }
        /// <summary>
        /// Draws short lines across one axis at each division, using the axis pen. Scale ticks
        /// supply the positions for AutoScale and Empty label types, data value positions for
        /// ChartData and CustomText; other label types draw nothing. It runs after CalculateCoords,
        /// so positions are already absolute.
        /// </summary>
        private void drawDivMarkerPositions(AxisType type)
        {
            if (type == AxisType.XAxis)
            {
                System.Drawing.Pen axisPen = AxisPen.CreateGdiPen();
                switch (XAxisSettings.LabelType)
                {
                    case AxisLabelType.AutoScale:
                    case AxisLabelType.Empty:
                        foreach (AxisData axisData in XAxis_AxisData)
                        {
                            // At the value 0 the X axis meets the Y axis, since the X pass moves
                            // YAxis_StartCoord.X to that spot, so no marker is drawn there; the
                            // other axes skip 0 the same way.
                            if (axisData.Number != 0)
                            {
                                PointF startPoint = new PointF(axisData.Coordinate.X, XAxis_StartCoord.Y);
                                // Alignment places the vertical marker relative to the axis line.
                                // Example with length 6: Center spans Y−3 to Y+3, Near spans Y−6
                                // to Y (above), and Far or any other value spans Y to Y+6 (below).
                                if (XAxisSettings.DivMarkerAlignment == StringAlignment.Center)
                                {
                                    startPoint.Y -= XAxisSettings.DivMarkerLength / 2;
                                }
                                else if (XAxisSettings.DivMarkerAlignment == StringAlignment.Near)
                                {
                                    startPoint.Y -= XAxisSettings.DivMarkerLength;
                                }
                                g.DrawLine(axisPen, startPoint, new PointF(startPoint.X, startPoint.Y + XAxisSettings.DivMarkerLength));
                            }
                        }
                        break;
                    case AxisLabelType.ChartData:
                    case AxisLabelType.CustomText:
                        foreach (AxisData axisData in XAxisData)
                        {
                            if (axisData.Number != 0)
                            {
                                PointF startPoint = new PointF(axisData.Coordinate.X, XAxis_StartCoord.Y);
                                if (XAxisSettings.DivMarkerAlignment == StringAlignment.Center)
                                {
                                    startPoint.Y -= XAxisSettings.DivMarkerLength / 2;
                                }
                                else if (XAxisSettings.DivMarkerAlignment == StringAlignment.Near)
                                {
                                    startPoint.Y -= XAxisSettings.DivMarkerLength;
                                }
                                g.DrawLine(axisPen, startPoint, new PointF(startPoint.X, startPoint.Y + XAxisSettings.DivMarkerLength));
                            }
                        }
                        break;
                }
                axisPen.Dispose();
            }
            else if (type == AxisType.YAxis)
            {
                System.Drawing.Pen axisPen = AxisPen.CreateGdiPen();
                switch (YAxisSettings.LabelType)
                {
                    case AxisLabelType.AutoScale:
                    case AxisLabelType.Empty:
                        foreach (AxisData axisData in YAxis_AxisData)
                        {
                            if (axisData.Number != 0)
                            {
                                // Markers on the Y axis are horizontal: Center spans X−L/2 to
                                // X+L/2, Far spans X−L to X (left of the axis), and Near or any
                                // other value spans X to X+L (right).
                                PointF startPoint = new PointF(YAxis_StartCoord.X, axisData.Coordinate.Y);
                                if (YAxisSettings.DivMarkerAlignment == StringAlignment.Center)
                                {
                                    startPoint.X -= YAxisSettings.DivMarkerLength / 2;
                                }
                                else if (YAxisSettings.DivMarkerAlignment == StringAlignment.Far)
                                {
                                    startPoint.X -= YAxisSettings.DivMarkerLength;
                                }
                                g.DrawLine(axisPen, startPoint, new PointF(startPoint.X + YAxisSettings.DivMarkerLength, startPoint.Y));
                            }
                        }
                        break;
                    case AxisLabelType.ChartData:
                    case AxisLabelType.CustomText:
                        foreach (AxisData axisData in YAxisData)
                        {
                            if (axisData.Number != 0)
                            {
                                PointF startPoint = new PointF(YAxis_StartCoord.X, axisData.Coordinate.Y);
                                if (YAxisSettings.DivMarkerAlignment == StringAlignment.Center)
                                {
                                    startPoint.X -= YAxisSettings.DivMarkerLength / 2;
                                }
                                else if (YAxisSettings.DivMarkerAlignment == StringAlignment.Far)
                                {
                                    startPoint.X -= YAxisSettings.DivMarkerLength;
                                }
                                g.DrawLine(axisPen, startPoint, new PointF(startPoint.X + YAxisSettings.DivMarkerLength, startPoint.Y));
                            }
                        }
                        break;
                }

                axisPen.Dispose();
            }
            else
            {

                {
                    System.Drawing.Pen axisPen = AxisPen.CreateGdiPen();
                    switch (Y2AxisSettings.LabelType)
                    {
                        case AxisLabelType.AutoScale:
                        case AxisLabelType.Empty:
                            foreach (AxisData axisData in Y2Axis_AxisData)
                            {
                                if (axisData.Number != 0)
                                {
                                    // On Y2 the sides are mirrored compared with Y: Near puts the
                                    // marker left of the axis, and Far or any other value puts it
                                    // right.
                                    PointF startPoint = new PointF(Y2Axis_StartCoord.X, axisData.Coordinate.Y);
                                    if (Y2AxisSettings.DivMarkerAlignment == StringAlignment.Center)
                                    {
                                        startPoint.X -= Y2AxisSettings.DivMarkerLength / 2;
                                    }
                                    else if (Y2AxisSettings.DivMarkerAlignment == StringAlignment.Near)
                                    {
                                        startPoint.X -= Y2AxisSettings.DivMarkerLength;
                                    }
                                    g.DrawLine(axisPen, startPoint, new PointF(startPoint.X + Y2AxisSettings.DivMarkerLength, startPoint.Y));
                                }
                            }
                            break;
                        case AxisLabelType.ChartData:
                        case AxisLabelType.CustomText:
                            foreach (AxisData axisData in Y2AxisData)
                            {
                                if (axisData.Number != 0)
                                {
                                    PointF startPoint = new PointF(Y2Axis_StartCoord.X, axisData.Coordinate.Y);
                                    if (Y2AxisSettings.DivMarkerAlignment == StringAlignment.Center)
                                    {
                                        startPoint.X -= Y2AxisSettings.DivMarkerLength / 2;
                                    }
                                    else if (Y2AxisSettings.DivMarkerAlignment == StringAlignment.Near)
                                    {
                                        startPoint.X -= Y2AxisSettings.DivMarkerLength;
                                    }
                                    g.DrawLine(axisPen, startPoint, new PointF(startPoint.X + Y2AxisSettings.DivMarkerLength, startPoint.Y));
                                }
                            }
                            break;
                    }

                    axisPen.Dispose();
                }
            }
        }
        /// <summary>
        /// Flattens one axis's series into a single list of doubles, keeping duplicates. The
        /// summary axis (X with summarizeXData, else Y) also gets each summary number not yet
        /// present; Y2 gets none. Example: xData [[1, 2], [2, 5]] with a summary at 7 gives [1, 2,
        /// 2, 5, 7]. Each item must be a boxed double or the cast in foreach throws.
        /// </summary>
        private ArrayList arrangeData(AxisType axisType)
        {
            ArrayList arrangedData = new ArrayList();
            ArrayList dataToArrange = new ArrayList();
            if (axisType == AxisType.XAxis)
            {
                dataToArrange = xData;
            }
            else if (axisType == AxisType.YAxis)
            {
                dataToArrange = yData;
            }
            else
            {
                dataToArrange = y2Data;
            }
            foreach (ArrayList temp in dataToArrange)
            {
                foreach (double number in temp)
                {
                    arrangedData.Add(number);
                }
            }
            if ((axisType == AxisType.XAxis && this.summarizeXData == true) ||
                (axisType == AxisType.YAxis && this.summarizeXData == false))
            {
                foreach (AxisData axisData in summaryValuesHolder)
                {
                    if (!(arrangedData.Contains(axisData.Number)))
                    {
                        arrangedData.Add(axisData.Number);
                    }
                }
            }
            return arrangedData;
        }
        /// <summary>
        /// Builds one axis's scale and positions: scale numbers with pixel offsets go to the axis's
        /// *_AxisData list, each data value inside the scale gets an entry in its data list, and
        /// the pixel of the value 0 fixes where the crossing axis starts. Positions are relative to
        /// the plot's top-left until CalculateCoords.
        /// </summary>
        private void CalculateAutoScaleCoords(AxisType axisType)
        {
            bool negNumberExist = false;
            AxisData axisData;
            ArrayList completeData = new ArrayList();
            completeData = arrangeData(axisType);
            // 0 is always in the list sorted below, so the scale reaches zero; negNumberExist
            // records that a real 0 was among the values, and only then does the zero get a data
            // entry later.
            if (completeData.Contains((double)0))
            {
                negNumberExist = true;
            }
            else
            {
                completeData.Add((double)0);
            }
            // Sorting makes the first item the minimum and the last the maximum, which SetDataType
            // and the fallbacks below rely on.
            completeData.Sort();
            SetDataType(axisType, completeData);
            double minValue = double.NaN;
            double maxValue = double.NaN;
			
            // The measurer may provide its own limits; axis settings win, and the ends of the
            // sorted data are used only when a limit is still NaN.
            AxesChartMeasurer.setMinMax(ref minValue, ref maxValue, axisType);

            if (axisType == AxisType.XAxis && !double.IsNaN(XAxisSettings.MinValue))
            {
                minValue = XAxisSettings.MinValue;
            }
            else if (axisType == AxisType.YAxis && !double.IsNaN(YAxisSettings.MinValue))
            {
                minValue = YAxisSettings.MinValue;
            }
            else if (axisType == AxisType.Y2Axis && !double.IsNaN(Y2AxisSettings.MinValue))
            {
                minValue = Y2AxisSettings.MinValue;
            }
            else if (completeData.Count > 0)
            {
                if (double.IsNaN(minValue))
                {
                    minValue = (double)completeData[0];
                }
            }

            // A set StartDateTime or EndDateTime replaces the matching limit with its value in
            // normalized units.
            if (axisType == AxisType.XAxis && XAxisSettings.StartDateTime > DateTime.MinValue)
            {
                minValue = normalizeDateTimeValue((long)(XAxisSettings.StartDateTime.Ticks), AxisType.XAxis);
            }
            else if (axisType == AxisType.YAxis && YAxisSettings.StartDateTime > DateTime.MinValue)
            {
                minValue = normalizeDateTimeValue((long)(YAxisSettings.StartDateTime.Ticks), AxisType.YAxis);
            }
            else if (axisType == AxisType.Y2Axis && Y2AxisSettings.StartDateTime > DateTime.MinValue)
            {
                minValue = normalizeDateTimeValue((long)(Y2AxisSettings.StartDateTime.Ticks), AxisType.Y2Axis);
            }

            if (axisType == AxisType.XAxis && !double.IsNaN(XAxisSettings.MaxValue))
            {
                maxValue = XAxisSettings.MaxValue;
            }
            else if (axisType == AxisType.YAxis && !double.IsNaN(YAxisSettings.MaxValue))
            {
                maxValue = YAxisSettings.MaxValue;
            }
            else if (axisType == AxisType.Y2Axis && !double.IsNaN(Y2AxisSettings.MaxValue))
            {
                maxValue = Y2AxisSettings.MaxValue;
            }
            else if (completeData.Count > 0)
            {
                if (double.IsNaN(maxValue))
                {
                    maxValue = (double)completeData[completeData.Count - 1];
                }
            }

            if (axisType == AxisType.XAxis && XAxisSettings.EndDateTime > DateTime.MinValue)
            {
                maxValue = normalizeDateTimeValue((long)(XAxisSettings.EndDateTime.Ticks), AxisType.XAxis);
            }
            else if (axisType == AxisType.YAxis && YAxisSettings.EndDateTime > DateTime.MinValue)
            {
                maxValue = normalizeDateTimeValue((long)(YAxisSettings.EndDateTime.Ticks), AxisType.YAxis);
            }
            else if (axisType == AxisType.Y2Axis && Y2AxisSettings.EndDateTime > DateTime.MinValue)
            {
                maxValue = normalizeDateTimeValue((long)(Y2AxisSettings.EndDateTime.Ticks), AxisType.Y2Axis);
            }

            // Limits are widened to include 0: limits 4 and 27 become 0 and 27, and −9 and −2
            // become −9 and 0.
            if (maxValue < 0)
            {
                maxValue = 0;
            }
            if (minValue > 0)
            {
                minValue = 0;
            }
            double startNumber = 0;

            double[] arrayOfNumbers = new double[10];
            // CalculateInterval picks the first scale number and stores the step in this axis's
            // delta field.
            CalculateInterval(minValue, maxValue, ref startNumber, axisType);

            int lenOfArr = 0;

            // A zero-width range gets one step anyway, so the scale has at least two numbers.
            if (minValue == maxValue)
            {
                lenOfArr++;
            }
            if (axisType == AxisType.XAxis)
            {
                // Counts steps until startNumber plus steps reaches maxValue, with a tolerance of
                // 0.1% of a step. Example: start 0, step 3, max 27 counts 9 steps (27 − 27 = 0 is
                // not above 0.003), giving 0, 3, …, 27; max 28 counts 10 steps, ending at 30.
                for (double checkValue = xAxisDeltaCalc * 0.001; maxValue - startNumber - xAxisDeltaCalc * lenOfArr > checkValue; lenOfArr++)
                {
                }
            }
            else if (axisType == AxisType.YAxis)
            {
                for (double checkValue = yAxisDeltaCalc * 0.001; maxValue - startNumber - yAxisDeltaCalc * lenOfArr > checkValue; lenOfArr++)
                {
                }
            }
            else
            {
                for (double checkValue = y2AxisDeltaCalc * 0.001; maxValue - startNumber - y2AxisDeltaCalc * lenOfArr > checkValue; lenOfArr++)
                {
                }
            }
            // Scale numbers are the start plus whole steps. A Negative axis gets its last number
            // set to 0 and a Positive one its first, so the scale ends exactly at zero whatever
            // the step rounding.
            arrayOfNumbers = new double[lenOfArr + 1];
            arrayOfNumbers[0] = startNumber;

            if (axisType == AxisType.XAxis)
            {
                for (int i = 1; i <= lenOfArr; i++)
                {
                    arrayOfNumbers[i] = startNumber + xAxisDeltaCalc * i;
                }
                if (xDataType == DataType.Negative)
                {
                    arrayOfNumbers[arrayOfNumbers.Length - 1] = 0;
                }
                else if (xDataType == DataType.Positive)
                {
                    arrayOfNumbers[0] = 0;
                }
            }
            else if (axisType == AxisType.YAxis)
            {
                for (int i = 1; i <= lenOfArr; i++)
                {
                    arrayOfNumbers[i] = startNumber + yAxisDeltaCalc * i;
                }
                if (yDataType == DataType.Negative)
                {
                    arrayOfNumbers[arrayOfNumbers.Length - 1] = 0;
                }
                else if (yDataType == DataType.Positive)
                {
                    arrayOfNumbers[0] = 0;

                }
            }
            else
            {
                for (int i = 1; i <= lenOfArr; i++)
                {
                    arrayOfNumbers[i] = startNumber + y2AxisDeltaCalc * i;
                }
                if (y2DataType == DataType.Negative)
                {
                    arrayOfNumbers[arrayOfNumbers.Length - 1] = 0;
                }
                else if (y2DataType == DataType.Positive)
                {
                    arrayOfNumbers[0] = 0;
                }
            }

            // The measurer sizes the scale labels from the finished scale numbers before the axis
            // length is set.
            AxesChartMeasurer.CalculateDataSize(axisType, arrayOfNumbers);

            // A length is measured only when no AxisLength is set and none was computed yet this
            // draw; a positive AxisLength setting overrides. Y2 shares yAxisLengthCalc, so after
            // the Y pass has set it the Y2 pass keeps that length.
            if (axisType == AxisType.XAxis && xAxisLengthCalc == 0 && XAxisSettings.AxisLength == 0)
            {
                xAxisLengthCalc = AxesChartMeasurer.CalculateAxisSize(axisType, arrayOfNumbers, completeData);
            }
            else if (axisType == AxisType.XAxis && XAxisSettings.AxisLength > 0)
            {
                xAxisLengthCalc = XAxisSettings.AxisLength;
            }
            else if (axisType == AxisType.YAxis && YAxisSettings.AxisLength == 0 && yAxisLengthCalc == 0)
            {
                yAxisLengthCalc = AxesChartMeasurer.CalculateAxisSize(axisType, arrayOfNumbers, completeData);
            }
            else if (axisType == AxisType.YAxis && YAxisSettings.AxisLength > 0)
            {
                yAxisLengthCalc = YAxisSettings.AxisLength;
            }
            else if (axisType == AxisType.Y2Axis && Y2AxisSettings.AxisLength == 0 && yAxisLengthCalc == 0)
            {
                yAxisLengthCalc = AxesChartMeasurer.CalculateAxisSize(axisType, arrayOfNumbers, completeData);
            }
            double holder = 0;
            float holder2 = 0;
            float holder3 = 0;
            axisData = new AxisData();
            // A hatched label brush is replaced by a solid brush in the hatch's foreground color
            // for scale labels; other brushes are used as they are.
            if (this.LabelBrush is HatchBrush)
            {
                axisData.AxisDataBrush = new SolidBrush(((HatchBrush)this.LabelBrush).ForegroundColor);
            }
            else
            {
                axisData.AxisDataBrush = this.LabelBrush;
            }
            // The first scale number sits at offset 0 on X and at the bottom (offset
            // yAxisLengthCalc) on Y and Y2, because screen Y grows downward.
            if (axisType == AxisType.XAxis && arrayOfNumbers.Length > 0)
            {
                axisData.Number = arrayOfNumbers[0];
                axisData.Text = formatData(axisData.Number, axisType);
                XAxis_AxisData.Add(axisData);
            }
            else if (axisType == AxisType.YAxis && arrayOfNumbers.Length > 0)
            {
                axisData.Number = arrayOfNumbers[0];
                axisData.Text = formatData(axisData.Number, axisType);
                axisData.Coordinate.Y = yAxisLengthCalc;
                YAxis_AxisData.Add(axisData);
            }
            else
            {
                axisData.Number = arrayOfNumbers[0];
                axisData.Text = formatData(axisData.Number, axisType);
                axisData.Coordinate.Y = yAxisLengthCalc;
                Y2Axis_AxisData.Add(axisData);
            }
            for (int i = 1; i < arrayOfNumbers.Length; i++)
            {
                axisData = new AxisData();
                axisData.Number = arrayOfNumbers[i];
                if (this.LabelBrush is HatchBrush)
                {
                    axisData.AxisDataBrush = new SolidBrush(((HatchBrush)this.LabelBrush).ForegroundColor);
                }
                else
                {
                    axisData.AxisDataBrush = this.LabelBrush;
                }
                if (axisType == AxisType.XAxis)
                {
                    // A tick's offset is its share of the whole scale span times the axis length.
                    // Example: scale 0 to 27 on a 300-pixel Y axis puts 9 at 100 pixels up, stored
                    // as Y = 300 − 100 = 200.
                    holder3 = calcAxisNumsSpan(arrayOfNumbers[i] - arrayOfNumbers[0], arrayOfNumbers[arrayOfNumbers.Length - 1] - arrayOfNumbers[0], xAxisLengthCalc);
                    axisData.Text = formatData(axisData.Number, axisType);
                    axisData.Coordinate.X = holder3;
                    XAxis_AxisData.Add(axisData);
                }
                else if (axisType == AxisType.YAxis)
                {
                    holder3 = calcAxisNumsSpan(arrayOfNumbers[i] - arrayOfNumbers[0], arrayOfNumbers[arrayOfNumbers.Length - 1] - arrayOfNumbers[0], yAxisLengthCalc);
                    axisData.Text = formatData(axisData.Number, axisType);
                    axisData.Coordinate.Y = yAxisLengthCalc - holder3;
                    YAxis_AxisData.Add(axisData);
                }
                else
                {
                    holder3 = calcAxisNumsSpan(arrayOfNumbers[i] - arrayOfNumbers[0], arrayOfNumbers[arrayOfNumbers.Length - 1] - arrayOfNumbers[0], yAxisLengthCalc);
                    axisData.Text = formatData(axisData.Number, axisType);
                    axisData.Coordinate.Y = yAxisLengthCalc - holder3;
                    Y2Axis_AxisData.Add(axisData);
                }
                // Summary numbers are merged again for the summary axis; arrangeData already added
                // them, and the Contains check keeps them from being duplicated.
                if ((axisType == AxisType.XAxis && this.summarizeXData == true) ||
                    (axisType == AxisType.YAxis && this.summarizeXData == false))
                {
                    foreach (AxisData sumValue in summaryValuesHolder)
                    {
                        if (!(completeData.Contains(sumValue.Number)))
                        {
                            completeData.Add(sumValue.Number);
                        }
                    }
                }
                completeData.Sort();
                for (int j = 0; j < completeData.Count; j++)
                {
                    holder = (double)completeData[j];
                    // Each value is placed in the step [previous tick, this tick), with the last
                    // tick closing the range; values below the first tick or above the last match
                    // no step and get no entry. Example: ticks 9, 12, 15 put the value 12 in the
                    // step ending at 15.
                    if ((holder >= arrayOfNumbers[i - 1] && holder < arrayOfNumbers[i]) || (holder == arrayOfNumbers[i] && i == arrayOfNumbers.Length - 1))
                    {
                        axisData = new AxisData();
                        if (arrayOfNumbers[0] != arrayOfNumbers[i])
                        {
                            // Scaling by this tick's offset gives the same linear position as the
                            // whole scale: with ticks from 0, tick 15 at 166.67 pixels and value
                            // 12 give 12/15 × 166.67 = 133.33, which equals 12/27 × 300.
                            holder2 = calcAxisNumsSpan(holder - arrayOfNumbers[0], arrayOfNumbers[i] - arrayOfNumbers[0], holder3);
                        }

                        // Every placed value is offered to SetSummaryCoordinate, which positions
                        // any summary with exactly this number.
                        SetSummaryCoordinate(holder, holder2, axisType);

                        if (holder != 0)
                        {
                            if (axisType == AxisType.XAxis)
                            {
                                axisData.Number = holder;
                                axisData.Coordinate.X = holder2;
                                axisData.Text = "";

                                // With a DivisionCoef above 1 a shortened number is stored as
                                // well: 4500 with a coefficient of 100 keeps ShortNumber 45.
                                if (XAxisSettings.DivisionCoef > 1)
                                {
                                    axisData.ShortNumber = holder / XAxisSettings.DivisionCoef;
                                }
                                XAxisData.Add(axisData);
                            }
                            else if (axisType == AxisType.YAxis)
                            {
                                axisData.Number = holder;
                                axisData.Coordinate.Y = yAxisLengthCalc - holder2;
                                axisData.Text = "";
                                if (YAxisSettings.DivisionCoef > 1)
                                {
                                    axisData.ShortNumber = holder / YAxisSettings.DivisionCoef;
                                }

                                YAxisData.Add(axisData);
                            }
                            else
                            {
                                axisData.Number = holder;
                                axisData.Coordinate.Y = yAxisLengthCalc - holder2;
                                axisData.Text = "";

                                if (Y2AxisSettings.DivisionCoef > 1)
                                {
                                    axisData.ShortNumber = holder / Y2AxisSettings.DivisionCoef;
                                }
                                Y2AxisData.Add(axisData);
                            }
                        }
                        else
                        {
                            // The value 0 fixes where the other axis starts: on X it sets the Y
                            // axis column, on Y it sets the X axis row. The zero gets its own data
                            // entry only when it came from the data.
                            if (axisType == AxisType.XAxis)
                            {
                                zeroCoord.X = holder2;
                                YAxis_StartCoord.X = zeroCoord.X;
                                if (negNumberExist)
                                {
                                    axisData.Number = holder;
                                    axisData.Coordinate.X = holder2;
                                    XAxisData.Add(axisData);
                                }
                            }
                            else if (axisType == AxisType.YAxis)
                            {
                                zeroCoord.Y = yAxisLengthCalc - holder2;
                                XAxis_StartCoord.Y = zeroCoord.Y;
                                if (negNumberExist)
                                {
                                    axisData.Number = holder;
                                    axisData.Coordinate.Y = yAxisLengthCalc - holder2;
                                    YAxisData.Add(axisData);
                                }
                            }
                            else
                            {
                                // On Y2, reaching 0 only anchors the Y2 axis at the right end of
                                // the X axis, level with the Y axis start; zeroCoord is left as it
                                // is.
                                Y2Axis_StartCoord.X = XAxis_StartCoord.X + xAxisLengthCalc;
                                Y2Axis_StartCoord.Y = YAxis_StartCoord.Y;


                                if (negNumberExist)
                                {
                                    axisData.Number = holder;
                                    axisData.Coordinate.Y = yAxisLengthCalc - holder2;
                                    Y2AxisData.Add(axisData);
                                }
                            }
                        }
                    }
                }
            }
            // The space calculator and measurer finish the axis from the lists built above.
            AxesChartSpaceCalculator.AddAxisLength(axisType);

            AxesChartMeasurer.PrepareAxisData(axisType);
        }

        /// <summary>
        /// Places and labels every summary whose Number equals val exactly, only on the axis
        /// summaries belong to (X with summarizeXData, Y without), Y flipped like the scale. Text
        /// becomes the formatted number for AutoScale and ChartData, empty for Empty, and for other
        /// label types keeps its name such as "Average" or the custom text.
        /// </summary>
        private void SetSummaryCoordinate(double val, float coordinate, AxisType axisType)
        {
            for (int i = 0; i < summaryValuesHolder.Count; i++)
            {
                if (val == ((AxisData)(summaryValuesHolder[i])).Number)
                {
                    if (axisType == AxisType.XAxis && summarizeXData)
                    {
                        ((AxisData)(summaryValuesHolder[i])).Coordinate.X = coordinate;
                        if (XAxisSettings.LabelType == AxisLabelType.AutoScale || XAxisSettings.LabelType == AxisLabelType.ChartData)
                        {
                            ((AxisData)(summaryValuesHolder[i])).Text =
                                formatData(((AxisData)(summaryValuesHolder[i])).Number, AxisType.XAxis);
                        }
                        else if (XAxisSettings.LabelType == AxisLabelType.Empty)
                        {
                            ((AxisData)(summaryValuesHolder[i])).Text = "";
                        }
                    }
                    else if (axisType == AxisType.YAxis && !summarizeXData)
                    {
                        ((AxisData)(summaryValuesHolder[i])).Coordinate.Y = yAxisLengthCalc - coordinate;
                        if (YAxisSettings.LabelType == AxisLabelType.AutoScale || YAxisSettings.LabelType == AxisLabelType.ChartData)
                        {
                            ((AxisData)(summaryValuesHolder[i])).Text =
                                formatData(((AxisData)(summaryValuesHolder[i])).Number, AxisType.YAxis);
                        }
                        else if (YAxisSettings.LabelType == AxisLabelType.Empty)
                        {
                            ((AxisData)(summaryValuesHolder[i])).Text = "";
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Classifies the sorted values, which include 0 from CalculateAutoScaleCoords: 0 first
        /// means Positive, 0 last means Negative, otherwise Mixed. A negative MinValue turns
        /// Positive into Mixed and a positive MaxValue turns Negative into Mixed, because the scale
        /// then crosses zero. Example: [0, 4, 27] is Positive, [−3, 0, 27] is Mixed, [0] alone is
        /// Positive.
        /// </summary>
        private void SetDataType(AxisType axisType, ArrayList Data)
        {
            if (axisType == AxisType.XAxis)
            {
                if ((double)Data[0] == 0)
                {
                    xDataType = DataType.Positive;
                }
                else if ((double)Data[Data.Count - 1] == 0)
                {
                    xDataType = DataType.Negative;
                }
                else
                {
                    xDataType = DataType.Mixed;
                }
                if (!double.IsNaN(XAxisSettings.MinValue))
                {
                    if (XAxisSettings.MinValue < 0 && xDataType == DataType.Positive)
                    {
                        xDataType = DataType.Mixed;
                    }
                }
                if (!double.IsNaN(XAxisSettings.MaxValue))
                {
                    if (XAxisSettings.MaxValue > 0 && xDataType == DataType.Negative)
                    {
                        xDataType = DataType.Mixed;
                    }
                }
            }
            else if (axisType == AxisType.YAxis)
            {
                if ((double)Data[0] == 0)
                {
                    yDataType = DataType.Positive;
                }
                else if ((double)Data[Data.Count - 1] == 0)
                {
                    yDataType = DataType.Negative;
                }
                else
                {
                    yDataType = DataType.Mixed;
                }
                if (!double.IsNaN(YAxisSettings.MinValue))
                {
                    if (YAxisSettings.MinValue < 0 && yDataType == DataType.Positive)
                    {
                        yDataType = DataType.Mixed;
                    }
                }
                if (!double.IsNaN(YAxisSettings.MaxValue))
                {
                    if (YAxisSettings.MaxValue > 0 && yDataType == DataType.Negative)
                    {
                        yDataType = DataType.Mixed;
                    }
                }
            }
            else
            {
                if ((double)Data[0] == 0)
                {
                    y2DataType = DataType.Positive;
                }
                else if ((double)Data[Data.Count - 1] == 0)
                {
                    y2DataType = DataType.Negative;
                }
                else
                {
                    y2DataType = DataType.Mixed;
                }
                if (!double.IsNaN(Y2AxisSettings.MinValue))
                {
                    if (Y2AxisSettings.MinValue < 0 && y2DataType == DataType.Positive)
                    {
                        y2DataType = DataType.Mixed;
                    }
                }
                if (!double.IsNaN(Y2AxisSettings.MaxValue))
                {
                    if (Y2AxisSettings.MaxValue > 0 && y2DataType == DataType.Negative)
                    {
                        y2DataType = DataType.Mixed;
                    }
                }
            }
        }
        /// <summary>
        /// Works out the first scale number and the step for one axis. The start is the MinValue
        /// setting or the rounded minimum, capped at 0; the end is MaxValue or the rounded maximum,
        /// raised to at least 0. The step is AxisDelta, else TimeSpan in normalized units, else a
        /// tenth of the rounded range. Example for non-bar data −3 to 27: start −3, end 30, range
        /// 33 rounds to 35, step 3.5.
        /// </summary>
        internal void CalculateInterval(double minValue, double maxValue, ref double startNumber, AxisType axisType)
        {
            double endNumber = 0;

            if (axisType == AxisType.XAxis)
            {
                if (!double.IsNaN(XAxisSettings.MinValue))
                {
                    startNumber = XAxisSettings.MinValue;
                }
                else
                {
                    startNumber = CalculateBiggerRoundNumber(minValue, axisType);
                    if (minValue < 0)
                    {
                        startNumber *= (-1);
                    }
                }
                if (startNumber > 0)
                {
                    startNumber = 0;
                }
                if (!double.IsNaN(XAxisSettings.MaxValue))
                {
                    endNumber = XAxisSettings.MaxValue;
                }
                else
                {
                    endNumber = CalculateBiggerRoundNumber(maxValue, axisType);
                    if (maxValue < 0)
                    {
                        endNumber *= (-1);
                    }
                }
                if (endNumber < 0)
                {
                    endNumber = 0;
                }
                if (!double.IsNaN(XAxisSettings.AxisDelta))
                {
                    xAxisDeltaCalc = XAxisSettings.AxisDelta;
                }
                else if(XAxisSettings.TimeSpan != TimeSpan.Zero)
                {
                    TimeSpan span = XAxisSettings.TimeSpan;
                    // The span is converted into normalized units: with decDateTimeCoeff 10000, a
                    // span of 20000 ticks gives a step of 2.
                    double result = span.Ticks / XAxisSettings.decDateTimeCoeff;
                    xAxisDeltaCalc = double.Parse(result.ToString());
                }
                else
                {
                    double holder = Math.Abs(startNumber) + Math.Abs(endNumber);
                    holder = CalculateBiggerRoundNumber(holder, axisType);
                    xAxisDeltaCalc = holder / 10;
                }
                // A zero step would never advance the tick-count loop, so it becomes 0.00001.
                if (xAxisDeltaCalc == 0)
                {
                    xAxisDeltaCalc = 0.00001;
                }
            }
            else if (axisType == AxisType.YAxis)
            {
                if (!double.IsNaN(YAxisSettings.MinValue))
                {
                    startNumber = YAxisSettings.MinValue;
                }
                else
                {
                    startNumber = CalculateBiggerRoundNumber(minValue, axisType);
                    if (minValue < 0)
                    {
                        startNumber *= (-1);
                    }
                }
                if (startNumber > 0)
                {
                    startNumber = 0;
                }
                if (!double.IsNaN(YAxisSettings.MaxValue))
                {
                    endNumber = YAxisSettings.MaxValue;
                }
                else
                {

                    endNumber = CalculateBiggerRoundNumber(maxValue, axisType);
                    if (maxValue < 0)
                    {
                        endNumber *= (-1);
                    }
                }
                if (endNumber < 0)
                {
                    endNumber = 0;
                }
                if (!double.IsNaN(YAxisSettings.AxisDelta))
                {
                    yAxisDeltaCalc = YAxisSettings.AxisDelta;
                }
                else if (YAxisSettings.TimeSpan != TimeSpan.Zero)
                {
                    TimeSpan span = YAxisSettings.TimeSpan;
                    double result = span.Ticks / YAxisSettings.decDateTimeCoeff;
                    yAxisDeltaCalc = double.Parse(result.ToString());
                }
                else
                {
                    double holder = Math.Abs(startNumber) + Math.Abs(endNumber);
                    holder = CalculateBiggerRoundNumber(holder, axisType);
                    yAxisDeltaCalc = holder / 10;
                }
                if (yAxisDeltaCalc == 0)
                {
                    yAxisDeltaCalc = 0.00001;
                }
            }
            else
            {
                if (!double.IsNaN(Y2AxisSettings.MinValue))
                {
                    startNumber = Y2AxisSettings.MinValue;
                }
                else
                {
                    startNumber = CalculateBiggerRoundNumber(minValue, axisType);
                    if (minValue < 0)
                    {
                        startNumber *= (-1);
                    }
                }
                if (startNumber > 0)
                {
                    startNumber = 0;
                }
                if (!double.IsNaN(Y2AxisSettings.MaxValue))
                {
                    endNumber = Y2AxisSettings.MaxValue;
                }
                else
                {

                    endNumber = CalculateBiggerRoundNumber(maxValue, axisType);
                    if (maxValue < 0)
                    {
                        endNumber *= (-1);
                    }
                }
                if (endNumber < 0)
                {
                    endNumber = 0;
                }
                if (!double.IsNaN(Y2AxisSettings.AxisDelta))
                {
                    y2AxisDeltaCalc = Y2AxisSettings.AxisDelta;
                }
                else if (Y2AxisSettings.TimeSpan != TimeSpan.Zero)
                {
                    TimeSpan span = Y2AxisSettings.TimeSpan;
                    double result = span.Ticks / Y2AxisSettings.decDateTimeCoeff;
                    y2AxisDeltaCalc = double.Parse(result.ToString());
                }
                else
                {
                    double holder = Math.Abs(startNumber) + Math.Abs(endNumber);
                    holder = CalculateBiggerRoundNumber(holder, axisType);
                    y2AxisDeltaCalc = holder / 10;
                }
                if (y2AxisDeltaCalc == 0)
                {
                    y2AxisDeltaCalc = 0.00001;
                }
            }
        }
        /// <summary>
        /// Rounds a magnitude up to a readable bound; the sign is dropped and callers restore it.
        /// On a bar chart's X (vertical) or Y (horizontal) axis the magnitude is returned
        /// unrounded. Otherwise: up to 10, up to a whole number (3.2 gives 4); up to 100, up to a
        /// multiple of 5 (23 gives 25, 27 gives 30); above 100, two leading digits rounded up (347
        /// gives 350, 1234 gives 1300, multiples of 100 stay).
        /// </summary>
        private double CalculateBiggerRoundNumber(double minValue, AxisType axisType)
        {
            if (this.ChartType == ChartTypes.Bar)
            {
                if (axisType == AxisType.XAxis && !this.horizontal)
                {
                    return Math.Abs(minValue);
                }
                else if (axisType == AxisType.YAxis && this.horizontal)
                {
                    return Math.Abs(minValue);
                }
            }
            double holder = 0;
            minValue = Math.Abs(minValue);
            if (minValue <= 10)
            {
                holder = Math.Round(minValue);
                if (minValue > holder)
                {
                    holder += 1;
                }
            }
            /*********10 - 100,  "dirty" decimal *************/
            else if (minValue <= 100 && minValue % 10 != 0)
            {
                holder = (int)((double)minValue / 10);
                if (minValue % 10 <= 5)
                {
                    holder *= 10;
                    holder += 5;
                }
                else
                {
                    holder += 1;
                    holder *= 10;
                }
            }
            else if (minValue <= 100 && minValue % 10 != 0)
            {
                holder = (int)((double)minValue / 10);
                holder += 1;
                holder *= 10;
            }
            /*****10-100 decimal *************************************/
            else if (minValue <= 100 && minValue % 10 == 0)
            {
                holder = minValue;
            }
            /*******100+ dirty decimal *****************/
            else if (minValue > 100 && minValue % 100 != 0)
            {
                int events = 1;
                holder = minValue;
                while (holder > 100)
                {
                    holder /= 10;
                    events *= 10;
                }
                holder = (int)holder;
                holder += 1;
                holder *= (int)events;
            }
            /*************** 100+ decimal ************************/
            else if (minValue > 100 && minValue % 100 == 0)
            {
                holder = minValue;
            }

            return holder;
        }
        /// <summary>
        /// Turns the relative positions from CalculateAutoScaleCoords into drawing positions by
        /// adding the axis start points; since it adds to stored values, it must run exactly once
        /// per layout, after the start points are final.
        /// </summary>
        internal void CalculateCoords()
        {
            int i = 0;
            for (i = 0; i < XAxisData.Count; i++)
            {
                AxisData axisData = XAxisData[i] as AxisData;
                axisData.Coordinate.X += XAxis_StartCoord.X;
                // X labels sit either on the X axis line (LabelAtTheAxis) or at the bottom edge of
                // the plot, which lies below the axis line when there are negative Y values.
                if (XAxisSettings.LabelAtTheAxis == true)
                {
                    axisData.Coordinate.Y += XAxis_StartCoord.Y;
                }
                else
                {
                    axisData.Coordinate.Y += YAxis_StartCoord.Y + yAxisLengthCalc;
                }
            }

            for (i = 0; i < YAxisData.Count; i++)
            {
                AxisData axisData = YAxisData[i] as AxisData;
                // Y labels sit either at the Y axis line or at the left edge of the plot
                // (XAxis_StartCoord.X).
                if (YAxisSettings.LabelAtTheAxis == true)
                {
                    axisData.Coordinate.X += YAxis_StartCoord.X;
                }
                else
                {
                    axisData.Coordinate.X += XAxis_StartCoord.X;
                }
                axisData.Coordinate.Y += YAxis_StartCoord.Y;
            }

            for (i = 0; i < Y2AxisData.Count; i++)
            {
                AxisData axisData = Y2AxisData[i] as AxisData;

                // Y2 labels sit at the right edge of the plot.
                axisData.Coordinate.X += XAxis_StartCoord.X;
                axisData.Coordinate.X += xAxisLengthCalc;
                axisData.Coordinate.Y += Y2Axis_StartCoord.Y;
            }
            for (i = 0; i < Coordinates.Count; i++)
            {
                // PointF is a struct, so points change through temp[j]; the array itself is shared
                // with the list, so storing temp back keeps the same array.
                PointF[] temp = (PointF[])Coordinates[i];
                for (int j = 0; j < temp.Length; j++)
                {
                    temp[j].X += (XAxis_StartCoord.X );
                    temp[j].Y += (YAxis_StartCoord.Y);
                }
                Coordinates[i] = temp;
            }
            for (i = 0; i < Coordinates2.Count; i++)
            {
                PointF[] temp = (PointF[])Coordinates2[i];
                for (int j = 0; j < temp.Length; j++)
                {
                    temp[j].X += (XAxis_StartCoord.X );
                    temp[j].Y += (Y2Axis_StartCoord.Y );
                }
                Coordinates2[i] = temp;
            }
            for (i = 0; i < summaryValuesHolder.Count; i++)
            {
                AxisData axisData = summaryValuesHolder[i] as AxisData;

                if (this.summarizeXData == true)
                {
                    axisData.Coordinate.X += XAxis_StartCoord.X;
                    if (XAxisSettings.LabelAtTheAxis == true)
                    {
                        axisData.Coordinate.Y += XAxis_StartCoord.Y;
                    }
                    else
                    {
                        axisData.Coordinate.Y += YAxis_StartCoord.Y + yAxisLengthCalc;
                    }
                    // Summary labels on X move down past the scale labels and LabelSpan, less
                    // their own height; on Y they move left past the scale labels and LabelSpan,
                    // plus their own width.
                    axisData.Coordinate.Y += XDataSize.Height;
                    axisData.Coordinate.Y += XAxisSettings.LabelSpan;
                    axisData.Coordinate.Y -= summarySize.Height;
                }
                else
                {
                    if (YAxisSettings.LabelAtTheAxis == true)
                    {
                        axisData.Coordinate.X += YAxis_StartCoord.X;
                    }
                    else
                    {
                        axisData.Coordinate.X += XAxis_StartCoord.X;
                    }
                    axisData.Coordinate.Y += YAxis_StartCoord.Y;

                    axisData.Coordinate.X -= YDataSize.Width;
                    axisData.Coordinate.X -= YAxisSettings.LabelSpan;
                    axisData.Coordinate.X += summarySize.Width;
                }
            }
            for (i = 0; i < XAxis_AxisData.Count; i++)
            {
                AxisData axisData = XAxis_AxisData[i] as AxisData;
                axisData.Coordinate.X += XAxis_StartCoord.X;
                if (XAxisSettings.LabelAtTheAxis == true)
                {
                    axisData.Coordinate.Y += XAxis_StartCoord.Y;
                }
                else
                {
                    axisData.Coordinate.Y += YAxis_StartCoord.Y + yAxisLengthCalc;
                }
            }

            for (i = 0; i < YAxis_AxisData.Count; i++)
            {
                AxisData axisData = YAxis_AxisData[i] as AxisData;
                if (YAxisSettings.LabelAtTheAxis == true)
                {
                    axisData.Coordinate.X += YAxis_StartCoord.X;
                }
                else
                {
                    axisData.Coordinate.X += XAxis_StartCoord.X;
                }
                axisData.Coordinate.Y += YAxis_StartCoord.Y;
            }

            for (i = 0; i < Y2Axis_AxisData.Count; i++)
            {
                AxisData axisData = Y2Axis_AxisData[i] as AxisData;
                axisData.Coordinate.X += Y2Axis_StartCoord.X;
                axisData.Coordinate.Y += Y2Axis_StartCoord.Y;
            }

        }
        /// <summary>
        /// Scales an offset by the ratio of offsets: 9 out of 27 on a 300-pixel axis gives 100. A
        /// zero range gives 0 instead of dividing by zero.
        /// </summary>
        private float calcAxisNumsSpan(double NumDifference, double MinMaxDifference, float intervalLength)
        {
            double holder = 0;

            if (MinMaxDifference != 0)
            {
                holder = NumDifference / MinMaxDifference;
            }
            return (float)(holder * intervalLength);
        }

        /// <summary>
        /// Rejects a summary number outside the MinValue and MaxValue settings of the summary axis;
        /// a NaN setting sets no limit, so with no settings every number passes.
        /// </summary>
        private bool CheckSummaryValue(double summaryNumber)
        {
            bool retVal = true;

            if ((double.IsNaN(XAxisSettings.MinValue) == false) && (summarizeXData == true))
            {
                if(summaryNumber < XAxisSettings.MinValue)
                    retVal = false;
            }

            if ((double.IsNaN(XAxisSettings.MaxValue) == false) && (summarizeXData == true))
            {
                if(summaryNumber > XAxisSettings.MaxValue)
                    retVal = false;
            }

            if ((double.IsNaN(YAxisSettings.MinValue) == false) && (summarizeXData == false))
            {
                if(summaryNumber < YAxisSettings.MinValue)
                    retVal = false;
            }

            if ((double.IsNaN(YAxisSettings.MaxValue) == false) && (summarizeXData == false))
            {
                if(summaryNumber > YAxisSettings.MaxValue)
                    retVal = false;
            }

            return retVal;
        }

        /// <summary>
        /// Computes the built-in summaries over all series of the summary axis, then appends them
        /// and the custom ones to summaryValuesHolder. Brushes cycle through SummaryBrushes,
        /// carrying on from built-in into custom summaries; with none, every summary gets the one
        /// brush from CreateDefaultBrush.
        /// </summary>
        internal void AddSummaryValues()
        {
            // For bar charts the summary axis follows Horizontal, X when horizontal and Y
            // otherwise, whatever summarizeXData held before.
            if (ChartType == ChartTypes.Bar)
            {
                if (horizontal)
                {
                    this.summarizeXData = true;
                }
                else
                {
                    this.summarizeXData = false;
                }
            }

            Brush brush = CreateDefaultBrush();
            // help indexes summaryBrushes; -1 means there are none and brush keeps the default.
            int help = -1;
            if (summaryBrushes.Count > 0)
            {
				help = 0;
            }

            double sum = 0;
            double holder_1;
            int events;

            // Drops repeated kinds from summaryValues itself: each second match met while scanning
            // is removed, so [Max, Max, Max] ends as [Max]. The change stays visible through
            // SummaryValues afterwards.
            for (int i = 0; i < summaryValues.Count; i++)
            {
                events = 0;
                Summary tempMin = (Summary)this.summaryValues[i];

                for (int j = 0; j < summaryValues.Count; j++)
                {
                    Summary tempMax = (Summary)summaryValues[j];
                    if (tempMax == tempMin)
                    {
                        events += 1;
                    }
                    if (events == 2)
                    {
                        summaryValues.RemoveAt(j);
                        events = 0;
                    }
                }
            }

            AxisData axisData = new AxisData();
            for (int i = 0; i < summaryValues.Count; i++)
            {
                Summary summary = (Summary)summaryValues[i];

                // help wraps to 0 past the last brush: with two brushes and three summaries they
                // get brushes 0, 1, 0.
                if (help >= this.summaryBrushes.Count)
                {
                    help = 0;
                }

                if (summary == Summary.Average)
                {

                    // Average of all values across all series, with empty data giving 0 because
                    // count is raised to 1: [[2, 4], [6]] gives 12 / 3 = 4.
                    sum = 0;
                    int count = 0;
                    holder_1 = 0;
                    if (this.summarizeXData == true)
                    {
                        axisData = new AxisData();
                        ArrayList temp;
                        foreach (ArrayList helpArray in this.xData)
                        {
                            temp = helpArray;
                            holder_1 = 0;
                            count += temp.Count;
                            foreach (double num in temp)
                            {
                                holder_1 += num;
                            }
                            sum += holder_1;
                        }
                    }
                    else
                    {
                        axisData = new AxisData();
                        count = 0;
                        foreach (ArrayList helpArray in this.yData)
                        {
                            ArrayList temp = helpArray;
                            holder_1 = 0;
                            count += temp.Count;
                            foreach (double num in temp)
                            {
                                holder_1 += num;
                            }
                            sum += holder_1;
                        }
                    }
                    if (count == 0)
                    {
                        count += 1;
                    }
                    sum = sum / count;
                    axisData.Number = sum;
                    axisData.Text = "Average";
                }
                if (summary == Summary.Max)
                {
                    axisData = new AxisData();
                    if (this.summarizeXData == true)
                    {
                        // Max and Min start from the first value of the first series, then scan
                        // every value of every series.
                        if (this.xData.Count > 0)
                        {
                            ArrayList tempList = this.xData[0] as ArrayList;
                            if (tempList != null && tempList.Count > 0)
                            {
                                sum = (double)tempList[0];
                            }
                        }
                        foreach (ArrayList tempList in this.xData)
                        {
                            foreach (double num in tempList)
                            {
                                if (sum < num)
                                {
                                    sum = num;
                                }
                            }
                        }
                    }
                    else
                    {
                        if (this.yData.Count > 0)
                        {
                            ArrayList tempList = this.yData[0] as ArrayList;
                            if (tempList != null && tempList.Count > 0)
                            {
                                sum = (double)tempList[0];
                            }
                        }
                        foreach (ArrayList tempList in this.yData)
                        {
                            foreach (double num in tempList)
                            {
                                if (sum < num)
                                {
                                    sum = num;
                                }
                            }
                        }
                    }
                    axisData.Number = sum;
                    axisData.Text = "Max";
                }
                if (summary == Summary.Min)
                {
                    axisData = new AxisData();
                    if (this.summarizeXData == true)
                    {
                        if (this.xData.Count > 0)
                        {
                            ArrayList tempList = this.xData[0] as ArrayList;
                            if (tempList != null && tempList.Count > 0)
                            {
                                sum = (double)tempList[0];
                            }
                        }
                        foreach (ArrayList tempList in this.xData)
                        {
                            foreach (double num in tempList)
                            {
                                if (sum > num)
                                {
                                    sum = num;
                                }
                            }
                        }
                    }
                    else
                    {
                        if (this.yData.Count > 0)
                        {
                            ArrayList tempList = this.yData[0] as ArrayList;
                            if (tempList != null && tempList.Count > 0)
                            {
                                sum = (double)tempList[0];
                            }
                        }
                        foreach (ArrayList tempList in this.yData)
                        {
                            foreach (double num in tempList)
                            {
                                if (sum > num)
                                {
                                    sum = num;
                                }
                            }
                        }
                    }
                    axisData.Number = sum;
                    axisData.Text = "Min";
                }
                if (summary == Summary.Sum)
                {
                    axisData = new AxisData();
                    sum = 0;
                    if (this.summarizeXData == true)
                    {
                        foreach (ArrayList tempList in this.xData)
                        {
                            foreach (double num in tempList)
                            {
                                sum += num;
                            }
                        }
                    }
                    else
                    {
                        foreach (ArrayList tempList in this.yData)
                        {
                            foreach (double num in tempList)
                            {
                                sum += num;
                            }
                        }
                    }
                    axisData.Number = sum;
                    axisData.Text = "Sum";
                }
                // With brushes available, the next brush in the cycle replaces the default.
                if (help != -1)
                {
                    brush = (Brush)this.summaryBrushes[help];
                }
                axisData.AxisDataBrush = brush;
                // The computed number is checked against the axis limits; a summary outside them
                // is dropped, but its brush slot is still used up.
                if (CheckSummaryValue(sum))
                {
                    this.summaryValuesHolder.Add(axisData);
                }

                if (help != -1)
                {
                    help += 1;
                }
            }
            // Custom pairs follow the built-in summaries and continue the same brush cycle.
            for (int j = 0; j < this.customSummaries.Count; j += 2)
            {
                axisData = new AxisData();
                axisData.Number = (double)customSummaries[j];
                axisData.Text = customSummaries[j + 1].ToString();
                if (help == this.summaryBrushes.Count)
                {
                    help = 0;
                }
                if (help != -1)
                {
                    brush = (Brush)this.summaryBrushes[help];
                }
                axisData.AxisDataBrush = brush;

                if (CheckSummaryValue((double)customSummaries[j]))
                {
                    this.summaryValuesHolder.Add(axisData);
                }
                if (help != -1)
                {
                    help++;
                }
            }
        }

        /// <summary>
        /// Maps a tick count to a small double for one axis. With coefficients at 1 and 0 it picks
        /// an origin and returns 0; otherwise it divides by decDateTimeCoeff and subtracts
        /// dateTimeCoeff. Example: origin 5000 gives decDateTimeCoeff 10000 (the smallest power of
        /// ten not dividing 5000) and dateTimeCoeff 0.5; 7000 then maps to 7000 / 10000 − 0.5 =
        /// 0.2.
        /// </summary>
        protected double normalizeDateTimeValue(long dValue, AxisType axisType)
        {
            double retVal = double.NaN;
            double value = (double)dValue;

            if (axisType == AxisType.XAxis)
            {
                if (XAxisSettings.decDateTimeCoeff == 1 && XAxisSettings.dateTimeCoeff == 0)
                {
                    // For X the origin is StartDateTime when set, otherwise the argument, and is
                    // lowered to EndDateTime when that is set and earlier.
                    if (XAxisSettings.StartDateTime != DateTime.MinValue)
                    {
                        value = (double)(XAxisSettings.StartDateTime.Ticks);
                    }
                    if (XAxisSettings.EndDateTime != DateTime.MinValue)
                    {
                        value = Math.Min(value, (double)XAxisSettings.EndDateTime.Ticks);
                    }
                    // A non-positive origin leaves the coefficients at 1 and 0, so the next call
                    // tries again.
                    if (value > 0)
                    {
                        double decRate = 1;
                        if (value % 10 == 0)
                            decRate = 10;
                        while (value % decRate == 0)
                            decRate *= 10;

                        value /= decRate;
                        XAxisSettings.decDateTimeCoeff = decRate;
                        XAxisSettings.dateTimeCoeff = value;
                    }
                    retVal = 0;
                }
                else
                {
                    value /= XAxisSettings.decDateTimeCoeff;
                    value -= XAxisSettings.dateTimeCoeff;
                    retVal = double.Parse(value.ToString());
                }
            }
            else if (axisType == AxisType.YAxis)
            {
                if (YAxisSettings.decDateTimeCoeff == 1 && YAxisSettings.dateTimeCoeff == 0)
                {
                    if (YAxisSettings.StartDateTime != DateTime.MinValue)
                    {
                        // For Y the origin is the smallest of the argument and whichever of
                        // StartDateTime and EndDateTime are set.
                        value = Math.Min((double)YAxisSettings.StartDateTime.Ticks, value);
                    }
                    if (YAxisSettings.EndDateTime != DateTime.MinValue)
                    {
                        value = Math.Min((double)YAxisSettings.EndDateTime.Ticks, value);
                    }
                    if (value > 0)
                    {
                        long decRate = 1;
                        if (value % 10 == 0)
                            decRate = 10;
                        while (value % decRate == 0)
                            decRate *= 10;

                        value /= decRate;
                        YAxisSettings.decDateTimeCoeff = decRate;
                        YAxisSettings.dateTimeCoeff = value;
                    }
                    retVal = 0;
                }
                else
                {
                    value /= YAxisSettings.decDateTimeCoeff;
                    value -= YAxisSettings.dateTimeCoeff;
                    retVal = double.Parse(value.ToString());
                }
            }
            else if (axisType == AxisType.Y2Axis)
            {
                if (Y2AxisSettings.decDateTimeCoeff == 1 && Y2AxisSettings.dateTimeCoeff == 0)
                {
                    if (Y2AxisSettings.StartDateTime != DateTime.MinValue)
                    {
                        // Y2 picks its origin the same way as Y.
                        value = Math.Min((double)Y2AxisSettings.StartDateTime.Ticks, value);
                    }
                    if (Y2AxisSettings.EndDateTime != DateTime.MinValue)
                    {
                        value = Math.Min((double)Y2AxisSettings.EndDateTime.Ticks, value);
                    }
                    if (value > 0)
                    {
                        long decRate = 1;
                        if (value % 10 == 0)
                            decRate = 10;
                        while (value % decRate == 0)
                            decRate *= 10;

                        value /= decRate;
                        Y2AxisSettings.decDateTimeCoeff = decRate;
                        Y2AxisSettings.dateTimeCoeff = value;
                    }
                    retVal = 0;
                }
                else
                {
                    value /= Y2AxisSettings.decDateTimeCoeff;
                    value -= Y2AxisSettings.dateTimeCoeff;
                    retVal = double.Parse(value.ToString());
                }
            }

            return retVal;
        }

        /// <summary>
        /// Converts series of dates into series of normalized doubles for one axis. If no origin is
        /// known, the earliest DateTime across all series sets it; then each DateTime, or each
        /// value DateTimeConverter can convert, becomes ticks / decDateTimeCoeff − dateTimeCoeff.
        /// Other values are skipped, so a series can come back shorter. With origin 5000, [[7000],
        /// [5000]] becomes [[0.2], [0]].
        /// </summary>
        protected ArrayList parseDateTimeValues(ArrayList dateTimeArrays, AxisType axisType)
        {
            double decRate = 1;
            double dateTime = 0;

            ArrayList retVal = new ArrayList(dateTimeArrays.Count);

            // Input that IsDateTime rejects gives an empty list, not the input.
            if (IsDateTime(dateTimeArrays) == false)
            {
                return retVal;
            }

            if (axisType == AxisType.XAxis)
            {
                if (XAxisSettings.decDateTimeCoeff == 1 && XAxisSettings.dateTimeCoeff == 0)
                {
                    // first (global) pass to find global minimum
                    ArrayList minDateTimeValues = new ArrayList(10);
                    foreach (ArrayList values in dateTimeArrays)
                        minDateTimeValues.AddRange(values);

                    minDateTimeValues.Sort();
                    if (minDateTimeValues.Count > 0)
                    {
                        dateTime = ((DateTime)minDateTimeValues[0]).Ticks;
                    }
                    normalizeDateTimeValue((long)dateTime, AxisType.XAxis);
                }
                decRate = XAxisSettings.decDateTimeCoeff;
                dateTime = XAxisSettings.dateTimeCoeff;
            }
            else if (axisType == AxisType.YAxis)
            {
                if (YAxisSettings.decDateTimeCoeff == 1 && YAxisSettings.dateTimeCoeff == 0)
                {
                    ArrayList minDateTimeValues = new ArrayList(10);
                    foreach (ArrayList values in dateTimeArrays)
                        minDateTimeValues.AddRange(values);

                    minDateTimeValues.Sort();
                    if (minDateTimeValues.Count > 0)
                    {
                        dateTime = ((DateTime)minDateTimeValues[0]).Ticks;
                    }
                    normalizeDateTimeValue((long)dateTime, AxisType.YAxis);
                }
                decRate = YAxisSettings.decDateTimeCoeff;
                dateTime = YAxisSettings.dateTimeCoeff;
            }
            else
            {
                if (Y2AxisSettings.decDateTimeCoeff == 1 && Y2AxisSettings.dateTimeCoeff == 0)
                {
                    ArrayList minDateTimeValues = new ArrayList(10);
                    foreach (ArrayList values in dateTimeArrays)
                        minDateTimeValues.AddRange(values);

                    minDateTimeValues.Sort();
                    if (minDateTimeValues.Count > 0)
                    {
                        dateTime = ((DateTime)minDateTimeValues[0]).Ticks;
                    }
                    normalizeDateTimeValue((long)dateTime, AxisType.Y2Axis);
                }
                decRate = Y2AxisSettings.decDateTimeCoeff;
                dateTime = Y2AxisSettings.dateTimeCoeff;
            }

            // DateTimeConverter parses strings with the current culture, so the same text can give
            // different dates on differently configured machines.
            TypeConverter converter = new DateTimeConverter();

            foreach (ArrayList values in dateTimeArrays)
            {
                ArrayList arrayValues = new ArrayList(values.Count);
                for (int j = 0; j < values.Count; j++)
                {
                    object o = values[j];
                    if (o is DateTime)
                    {
                        double val = ((DateTime)o).Ticks;
                        val /= decRate;
                        val -= dateTime;
                        arrayValues.Add(double.Parse(val.ToString()));
                        continue;
                    }
                    else if (converter.CanConvertFrom(o.GetType()))
                    {
                        DateTime date = (DateTime)converter.ConvertFrom(o);
                        double val = date.Ticks;
                        val /= decRate;
                        val -= dateTime;
                        arrayValues.Add(double.Parse(val.ToString()));
                        continue;
                    }
                }
                retVal.Add(arrayValues);
            }
            return retVal;
        }

        /// <summary>
        /// Turns ticks back into text, dropping any fraction of a tick. CustomDateTime and None use
        /// the given format string; other formats use the key dateTimeFormats pairs with the enum
        /// value. An empty format prints DateTime's general format. Prefix and suffix are joined
        /// with single spaces: "At" and "h" around "10:30" give "At 10:30 h".
        /// </summary>
        private string formatDateTime(double ticks,
            DateTimeFormat dateTimeFormat, 
            string customDateTimeFormat,
            string labelPrefix, string labelSuffix)
        {
            string retVal = "";

            string format = customDateTimeFormat;
            
            DateTime date = new DateTime((long)ticks);
            
            switch(dateTimeFormat)
            {
                case DateTimeFormat.CustomDateTime:
                case DateTimeFormat.None:
                break;
                default:
                {
                    int enumInd = dateTimeFormats.IndexOfValue(dateTimeFormat);
                    format = dateTimeFormats.GetKey(enumInd).ToString();
                    break;
                }
            }
            retVal = date.ToString(format);

            if (labelPrefix.Length > 0)
            {
                retVal = retVal.Insert(0, " ");
                retVal = retVal.Insert(0, labelPrefix);
            }

            int labelSuffixLen = labelSuffix.Length;
            if (labelSuffixLen > 0)
            {
                retVal = retVal.Insert(retVal.Length, " ");
                retVal = retVal.Insert(retVal.Length, labelSuffix);
            }

            return retVal;
        }

        /// <summary>
        /// Builds a label for one axis value. Date axes first undo the normalization: (number +
        /// origin) × divisor gives back the ticks. Numbers are divided by the axis's DivisionCoef
        /// where it is above 1: 250000 shows as 250 with a coefficient of 1000.
        /// </summary>
        internal string formatData(double number, AxisType axisType)
        {
            string temp = "";
            if (axisType == AxisType.XAxis)
            {
                if (XAxisSettings.DataFormat == DataFormat.DateTime)
                {
                    // Reverses the normalization: with dateTimeCoeff 0.5 and decDateTimeCoeff
                    // 10000, the value 0.2 becomes (0.2 + 0.5) × 10000 = 7000 ticks.
                    number += XAxisSettings.dateTimeCoeff;
                    number *= XAxisSettings.decDateTimeCoeff;
                    if (XAxisSettings.DateTimeFormat == DateTimeFormat.CustomDateTime)
                    {
                        temp = formatDateTime(number, DateTimeFormat.CustomDateTime, XAxisSettings.CustomDateTimeFormat, XAxisSettings.LabelPrefix, XAxisSettings.LabelSuffix);
                    }
                    else
                    {
                        temp = formatDateTime(number, XAxisSettings.DateTimeFormat, "", XAxisSettings.LabelPrefix, XAxisSettings.LabelSuffix);
                    }
                }
                else
                {
                    // Numeric labels go through formatNumber with the axis's number format, prefix
                    // and suffix.
                    temp = formatNumber(XAxisSettings.DivisionCoef > 1 ? number / XAxisSettings.DivisionCoef : number, XAxisSettings.NumberFormat, XAxisSettings.LabelPrefix, XAxisSettings.LabelSuffix);
                }
            }
            else if (axisType == AxisType.YAxis)
            {
                if (YAxisSettings.DataFormat == DataFormat.DateTime)
                {
                    number += YAxisSettings.dateTimeCoeff;
                    number *= YAxisSettings.decDateTimeCoeff;
                    if (YAxisSettings.DateTimeFormat == DateTimeFormat.CustomDateTime)
                    {
                        temp = formatDateTime(number, DateTimeFormat.CustomDateTime, YAxisSettings.CustomDateTimeFormat, YAxisSettings.LabelPrefix, YAxisSettings.LabelSuffix);
                    }
                    else
                    {
                        temp = formatDateTime(number, YAxisSettings.DateTimeFormat, "", YAxisSettings.LabelPrefix, YAxisSettings.LabelSuffix);
                    }
                }
                else
                {
                    temp = formatNumber(YAxisSettings.DivisionCoef > 1 ? number / YAxisSettings.DivisionCoef : number, YAxisSettings.NumberFormat, YAxisSettings.LabelPrefix, YAxisSettings.LabelSuffix);
                }
            }
            else
            {
                if (Y2AxisSettings.DataFormat == DataFormat.DateTime)
                {
                    number += Y2AxisSettings.dateTimeCoeff;
                    number *= Y2AxisSettings.decDateTimeCoeff;
                    if (Y2AxisSettings.DateTimeFormat == DateTimeFormat.CustomDateTime)
                    {
                        temp = formatDateTime(number, DateTimeFormat.CustomDateTime, Y2AxisSettings.CustomDateTimeFormat, Y2AxisSettings.LabelPrefix, Y2AxisSettings.LabelSuffix);
                    }
                    else
                    {
                        temp = formatDateTime(number, Y2AxisSettings.DateTimeFormat, "", Y2AxisSettings.LabelPrefix, Y2AxisSettings.LabelSuffix);
                    }
                }
                else
                {
                    temp = formatNumber(Y2AxisSettings.DivisionCoef > 1 ? number / Y2AxisSettings.DivisionCoef : number, Y2AxisSettings.NumberFormat, Y2AxisSettings.LabelPrefix, Y2AxisSettings.LabelSuffix);
                }
            }

            return temp;
        }

        /// <summary>
        /// Each overload stores the value as a double followed by its text. A null text stores an
        /// empty text.
        /// </summary>
        public void AddCustomSummary(int summaryValue, string summaryText)
        {
            double converted = Double.Parse(summaryValue.ToString());
            customSummaries.Add(converted);
            customSummaries.Add(summaryText == null ? "" : summaryText);
        }
        public void AddCustomSummary(double summaryValue, string summaryText)
        {
            customSummaries.Add(summaryValue);
            customSummaries.Add(summaryText == null ? "" : summaryText);
        }
        public void AddCustomSummary(long summaryValue, string summaryText)
        {
            // A long above 2^53 loses digits when parsed into a double: 9007199254740993 becomes
            // 9007199254740992.
            double converted = Double.Parse(summaryValue.ToString());
            customSummaries.Add(converted);
            customSummaries.Add(summaryText == null ? "" : summaryText);
        }
        public void AddCustomSummary(float summaryValue, string summaryText)
        {
            // Going through text keeps the short decimal form: 0.1f becomes 0.1 rather than the
            // 0.100000001490116 a direct widening gives.
            double converted = Double.Parse(summaryValue.ToString());
            customSummaries.Add(converted);
            customSummaries.Add(summaryText == null ? "" : summaryText);
        }
        /// <summary>
        /// Clone gives a copy its own clone of these margins.
        /// </summary>
        public Margins PlotAreaMargins
        {
            get
            {
                return plotAreaMargins;
            }
            set
            {
                plotAreaMargins = value;
            }
        }
        public float GridWidth
        {
            get
            {
                return gridWidth;
            }
            set
            {
                gridWidth = value;
            }
        }
        public GridType GridType
        {
            get
            {
                return gridType;
            }
            set
            {
                gridType = value;
            }
        }
        public float GridLabelPointer
        {
            get
            {
                return gridLabelPointer;
            }
            set
            {
                gridLabelPointer = value;
            }
        }
        /// <summary>
        /// setGrid compares this and AltGridBrush with ChartBackgroundBrush to decide on stripes;
        /// Clone shares this brush object with the copy, while AltGridBrush is cloned.
        /// </summary>
        public Brush GridBrush
        {
            get
            {
                return gridBrush;
            }
            set
            {
                gridBrush = value;
            }
        }
        public Brush AltGridBrush
        {
            get
            {
                return altGridBrush;
            }
            set
            {
                altGridBrush = value;
            }
        }
        /// <summary>
        /// A non-null pen is enough for setGrid to compute coordinates for non-custom grids; Clone
        /// gives a copy its own pen.
        /// </summary>
        public Pen GridPen
        {
            get
            {
                return gridPen;
            }
            set
            {
                gridPen = value;
            }
        }
        public PenCollection Y2ChartPens
        {
            get
            {
                return y2Pens;
            }
            set
            {
                y2Pens = value;
            }
        }
        public BrushCollection Y2ChartBrushes
        {
            get
            {
                return y2Brushes;
            }
            set
            {
                y2Brushes = value;
            }
        }
        /// <summary>
        /// The getter hands out the live list, which AddSummaryValues trims of repeats and
        /// emptyLists clears; the setter stores what Utilities.CopyToValueList returns.
        /// </summary>
        public IList SummaryValues
        {
            get
            {
                return summaryValues;
            }
            set
            {
                summaryValues = Utilities.CopyToValueList(value);
            }
        }
        public PenCollection SummaryPens
        {
            get
            {
                return summaryPens;
            }
            set
            {
                summaryPens = value;
            }
        }
        public BrushCollection SummaryBrushes
        {
            get
            {
                return summaryBrushes;
            }
            set
            {
                summaryBrushes = value;
            }
        }
        /// <summary>
        /// Setting it also moves summaries to X (true) or Y (false), replacing any earlier
        /// summarizeXData.
        /// </summary>
        public bool Horizontal
        {
            get
            {
                return horizontal;
            }
            set
            {
                summarizeXData = value;
                horizontal = value;
            }
        }
        public AxisSettings Y2AxisSettings
        {
            get
            {
                return y2AxisSettings;
            }
            set
            {
                y2AxisSettings = value;
            }
        }

        public AxisSettings YAxisSettings
        {
            get
            {
                return yAxisSettings;
            }
            set
            {
                yAxisSettings = value;
            }
        }
        public AxisSettings XAxisSettings
        {
            get
            {
                return xAxisSettings;
            }
            set
            {
                xAxisSettings = value;
            }
        }
        /// <summary>
        /// The getter returns the list the setter built with Utilities.CopyToArrayList; any Y2 data
        /// makes DrawChart build a Y2 scale unless the chart is a bubble chart.
        /// </summary>
        public IList Y2Data
        {
            get
            {
                return y2Data;
            }
            set
            {
                y2Data = Utilities.CopyToArrayList(value);
            }
        }
        /// <summary>
        /// DrawChart draws from a validated version of these labels, where each entry must be null
        /// or a list and other entries are left out.
        /// </summary>
        public IList XLabels
        {
            get
            {
                return xLabels;
            }
            set
            {
                xLabels = Utilities.CopyToArrayList(value);
            }
        }
        public IList YLabels
        {
            get
            {
                return yLabels;
            }
            set
            {
                yLabels = Utilities.CopyToArrayList(value);
            }
        }
        public IList Y2Labels
        {
            get
            {
                return y2Labels;
            }
            set
            {
                y2Labels = Utilities.CopyToArrayList(value);
            }
        }
        /// <summary>
        /// Only a positive offset makes DrawChart ask the measurer to correct coordinates.
        /// </summary>
        public float Offset
        {
            get
            {
                return offset;
            }
            set
            {
                offset = value;
            }
        }
        public Pen GridOutlinePen
        {
            get
            {
                return gridOutlinePen;
            }
            set
            {
                gridOutlinePen = value;
            }
        }
        [Description("Sets / Gets the brushes for horizontal grid stripes.")]
        public BrushCollection HorGridBrushes
        {
            get
            {
                return horGridBrushes;
            }
            set
            {
                horGridBrushes = value;
            }
        }
        [Description("Sets / Gets the pens for horizontal grid stripes.")]
        public PenCollection HorGridPens
        {
            get
            {
                return horGridPens;
            }
            set
            {
                horGridPens = value;
            }
        }
        public System.Collections.IList HorGridPoints
        {
            get
            {
                return horGridPoints;
            }
            set
            {
                horGridPoints = Utilities.CopyToValueList(value);
            }
        }
        public IList YGridLabels
        {
            get
            {
                return yGridLabels;
            }
            set
            {
                yGridLabels = Utilities.CopyToValueList(value);
            }
        }
        public LabelOrientation YGridLabelsOrientation
        {
            get
            {
                return yGridLabelsOrientation;
            }

            set
            {
                yGridLabelsOrientation = value;
            }
        }
        public IList Y2GridLabels
        {
            get
            {
                return y2GridLabels;
            }
            set
            {
                y2GridLabels = Utilities.CopyToValueList(value);
            }
        }
        public LabelOrientation Y2GridLabelsOrientation
        {
            get
            {
                return y2GridLabelsOrientation;
            }

            set
            {
                y2GridLabelsOrientation = value;
            }
        }
        [Description("Sets / Gets the brushes for vertical grid stripes.")]
        public BrushCollection VertGridBrushes
        {
            get
            {
                return vertGridBrushes;
            }
            set
            {
                vertGridBrushes = value;
            }
        }
        [Description("Sets / Gets the pens for vertical grid stripes.")]
        public PenCollection VertGridPens
        {
            get
            {
                return vertGridPens;
            }
            set
            {
                vertGridPens = value;
            }
        }
        public System.Collections.IList VertGridPoints
        {
            get
            {
                return vertGridPoints;
            }
            set
            {
                vertGridPoints = Utilities.CopyToValueList(value);
            }
        }
        public IList XGridLabels
        {
            get
            {
                return xGridLabels;
            }
            set
            {
                xGridLabels = Utilities.CopyToValueList(value);
            }
        }
        public LabelOrientation XGridLabelsOrientation
        {
            get
            {
                return xGridLabelsOrientation;
            }
           
            set
            {
                xGridLabelsOrientation = value;
            }
        }
        public bool GridLabelsAtLines
        {
            get
            {
                return gridLabelsAtLines;
            }
            set
            {
                gridLabelsAtLines = value;
            }
        }
        public float GridLabelOffset
        {
            get
            {
                return gridLabelOffset;
            }
            set
            {
                gridLabelOffset = value;
            }
        }
        public BrushCollection YGridLabelBrushes
        {
            get
            {
                return yGridLabelBrushes;
            }

            set
            {
                yGridLabelBrushes = value;
            }
        }
        public BrushCollection Y2GridLabelBrushes
        {
            get
            {
                return y2GridLabelBrushes;
            }

            set
            {
                y2GridLabelBrushes = value;
            }
        }
        public BrushCollection XGridLabelBrushes
        {
            get
            {
                return xGridLabelBrushes;
            }

            set
            {
                xGridLabelBrushes = value;
            }
        }
 
        public float Depth3D
        {
            get
            {
                return depth3D;
            }
            set
            {
                depth3D = value;
            }
        }
        public float DistBtwSeries
        {
            get
            {
                return distBtwSeries;
            }
            set
            {
                distBtwSeries = value;
            }
        }
        public MindFusion.Drawing.Brush AxisShadowBrush
        {
            get
            {
                return axisShadowBrush;
            }
            set
            {
                axisShadowBrush = value;
            }
        }
        /// <summary>
        /// Used by the division markers and the plot background outline, each of which makes and
        /// disposes its own GDI pen from it.
        /// </summary>
        public MindFusion.Drawing.Pen AxisPen
        {
            get
            {
                return axisPen;
            }
            set
            {
                axisPen = value;
            }
        }

        /// <summary>
        /// Starts as null; DrawChartBackground creates a GDI brush from it, and setGrid compares
        /// the grid brushes against it.
        /// </summary>
        public MindFusion.Drawing.Brush ChartBackgroundBrush
        {
            get
            {
                return chartBackgroundBrush;
            }
            set
            {
                chartBackgroundBrush = value;
            }
        }

        /// <summary>
        /// Starts from base.Clone, then gives the copy its own settings: pens, margins, axis
        /// settings and most brushes are cloned, while axisShadowBrush and gridBrush end up as the
        /// same objects in both charts. Collections are replaced only when non-empty; an empty one
        /// leaves whatever base.Clone put in that field.
        /// </summary>
        public override object Clone()
        {
            AxesChart chart = base.Clone() as AxesChart;

            chart.altGridBrush = this.altGridBrush != null ? this.altGridBrush.Clone() as MindFusion.Drawing.Brush : null;
            chart.axisPen = this.axisPen.Clone() as MindFusion.Drawing.Pen;
            chart.axisShadowBrush = this.axisShadowBrush;
            chart.chartBackgroundBrush = this.chartBackgroundBrush != null ? this.chartBackgroundBrush.Clone() as MindFusion.Drawing.Brush : null;
			chart.depth3D = this.depth3D;
			chart.distBtwSeries = this.distBtwSeries;
            chart.gridBrush = this.gridBrush;
            chart.gridLabelPointer = this.gridLabelPointer;
            chart.gridPen = this.gridPen != null ? this.gridPen.Clone() as MindFusion.Drawing.Pen : null;
            chart.gridType = this.gridType;
            chart.gridWidth = this.gridWidth;
            if (this.horGridBrushes.Count > 0)
            {
                chart.horGridBrushes = this.horGridBrushes.Clone() as MindFusion.Drawing.BrushCollection;
            }
            if (this.horGridPens.Count > 0)
            {
                chart.horGridPens = this.horGridPens.Clone() as MindFusion.Drawing.PenCollection;
            }
            if (this.horGridPoints.Count > 0)
            {
                chart.horGridPoints = Utilities.CopyToValueList(this.horGridPoints);
            }
            chart.horizontal = this.horizontal;
            chart.offset = this.offset;
            chart.plotAreaMargins = this.plotAreaMargins.Clone() as Margins;
            if (this.summaryBrushes.Count > 0)
            {
                chart.summaryBrushes = this.summaryBrushes.Clone() as MindFusion.Drawing.BrushCollection;
            }
            if (this.summaryPens.Count > 0)
            {
                chart.summaryPens = this.summaryPens.Clone() as MindFusion.Drawing.PenCollection;
            }
            if (this.summaryValues.Count > 0)
            {
                chart.summaryValues = Utilities.CopyToValueList(this.summaryValues);
            }
            if (this.vertGridBrushes.Count > 0)
            {
                chart.vertGridBrushes = this.vertGridBrushes.Clone() as MindFusion.Drawing.BrushCollection;
            }
            if (this.vertGridPens.Count > 0)
            {
                chart.vertGridPens = this.vertGridPens.Clone() as MindFusion.Drawing.PenCollection;
            }
            if (this.vertGridPoints.Count > 0)
            {
                chart.vertGridPoints = Utilities.CopyToValueList(this.vertGridPoints);
            }
            // Axis settings are cloned, so the copy's limits, formats and date coefficients change
            // independently of this chart's.
            chart.XAxisSettings = this.XAxisSettings.Clone() as AxisSettings;
            if (this.xGridLabels.Count > 0)
            {
                chart.xGridLabels = Utilities.CopyToValueList(this.xGridLabels);
            }
            chart.xGridLabelsOrientation = this.xGridLabelsOrientation;
            if (this.xLabels.Count > 0)
            {
                chart.xLabels = Utilities.CopyToArrayList(this.xLabels);
            }
            chart.Y2AxisSettings = this.Y2AxisSettings.Clone() as AxisSettings;
            if (this.y2Brushes.Count > 0)
            {
                chart.y2Brushes = this.y2Brushes.Clone() as MindFusion.Drawing.BrushCollection;
            }
            if (this.y2Pens.Count > 0)
            {
                chart.y2Pens = this.y2Pens.Clone() as MindFusion.Drawing.PenCollection;
            }
            // Y2 data and the label lists are copied through Utilities; the X and Y data lists are
            // not touched here.
            if (this.y2Data.Count > 0)
            {
                chart.y2Data = Utilities.CopyToArrayList(this.y2Data);
            }
            if (this.y2GridLabels.Count > 0)
            {
                chart.y2GridLabels = Utilities.CopyToValueList(this.y2GridLabels);
            }
            chart.y2GridLabelsOrientation = this.y2GridLabelsOrientation;
            if (this.y2Labels.Count > 0)
            {
                chart.y2Labels = Utilities.CopyToArrayList(this.y2Labels);
            }
            chart.YAxisSettings = this.YAxisSettings.Clone() as AxisSettings;
            if (this.yGridLabels.Count > 0)
            {
                chart.yGridLabels = Utilities.CopyToValueList(this.yGridLabels);
            }
            chart.yGridLabelsOrientation = this.yGridLabelsOrientation;
            if (this.yLabels.Count > 0)
            {
                chart.yLabels = Utilities.CopyToArrayList(this.yLabels);
            }
            chart.gridLabelOffset = this.gridLabelOffset;
            chart.gridLabelsAtLines = this.gridLabelsAtLines;
            chart.gridOutlinePen = this.gridOutlinePen.Clone() as MindFusion.Drawing.Pen;
            if (this.xGridLabelBrushes.Count > 0)
            {
                chart.xGridLabelBrushes = this.xGridLabelBrushes.Clone() as MindFusion.Drawing.BrushCollection;
            }
            if (this.yGridLabelBrushes.Count > 0)
            {
                chart.yGridLabelBrushes = this.yGridLabelBrushes.Clone() as MindFusion.Drawing.BrushCollection;
            }
            if (this.y2GridLabelBrushes.Count > 0)
            {
                chart.y2GridLabelBrushes = this.y2GridLabelBrushes.Clone() as MindFusion.Drawing.BrushCollection;
            }

            return chart;
        }
    }
}
