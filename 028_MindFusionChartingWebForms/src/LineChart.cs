using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using MindFusion.Charting;

namespace MindFusion.Charting.WebForms
{
	/// <summary>
	/// Server control for rendering a 2D or 3D line chart.
	/// </summary>
	[
	LicenseProvider(typeof(RegistryLicenseProvider)),
	DefaultProperty("Text"),
	ToolboxData("<{0}:LineChart runat=server></{0}:LineChart>"),
	]
	public class LineChart: AxesChart, System.ComponentModel.ISupportInitialize
	{
		/// <summary>
		/// Initializes the LineChart instance.
		/// </summary>
		public LineChart()
			: base()
		{
			// The base constructor may already have created the chart; this cast keeps lchart in
			// step with it, and is null if no chart exists yet or it is another type, in which
			// case InitInternal creates or re-casts it.
			lchart = chart as MindFusion.Charting.LineChart;

			// Field lists start empty, not null, so DataBindInternal leaves the data alone until
			// field names are given.
			xDataFields = "";
			yDataFields = "";
			labelsFields = "";
			y2ScatterLabelsFields = "";
		}

		internal override void InitInternal()
		{
			// On first use a new line chart is built with sample data so the control draws
			// something before real data is given; otherwise the existing chart is reused and only
			// the typed references are refreshed.
			if (chart == null)
			{
                chart = lchart = new MindFusion.Charting.LineChart(
                    LineTypes.Line | LineTypes.Scatter);
				axesChart = lchart;

				chart.BackgroundBrush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(255, 255, 240));
				chart.MultiColored = true;
				chart.ChartPens.Add(new MindFusion.Drawing.Pen(Color.FromArgb(12, 176, 12), 3));
				// The X axis shows series labels by default and the Y axis custom labels; the
				// Default* settings are set alongside so that resetting the axes keeps the same
				// look.
				lchart.XAxisSettings.LabelType = AxisLabelType.ChartData;
				lchart.XAxisSettings.DefaultAxisLabelType = AxisLabelType.ChartData;
				lchart.XAxisSettings.RotationAngle = 0;
				lchart.YAxisSettings.LabelType = AxisLabelType.CustomText;
				lchart.YAxisSettings.DrawZero = true;
				lchart.YAxisSettings.DefaultDrawZero = true;

				// Sample series: four X values, four Y values and four month labels, one per
				// point, so every point has a label; the lists must stay the same length.
				lchart.XData.Add(new ArrayList(new double[] { 100, 20, 80.5, 53.33 }));
				lchart.YData.Add(new ArrayList(new double[] { 45, 64.0, 18.2, 33.03 }));
				lchart.YLabels.Add(new ArrayList(new String[] { "March", "April", "May", "June" }));
				lchart.ShapePens.Add(new MindFusion.Drawing.Pen(Color.FromArgb(12, 176, 12), 2));
				lchart.Shapes.Add(Shape.Square);
			}
			else
			{
				// The cast throws if the base created a chart that is not a line chart. axesChart
				// is set here as well, because the base class reads axis settings through that
				// field.
				lchart = (MindFusion.Charting.LineChart)chart;
				axesChart = lchart;
			}
		}

		/// <summary>
		/// The base binding runs first; each field list is then applied only when it names at least
		/// one field, so lists with no field names keep the data already set, including the sample
		/// data.
		/// </summary>
		internal override void DataBindInternal(System.Collections.IEnumerable retrievedData)
		{
			base.DataBindInternal (retrievedData);

			if (this.xDataFields != null && this.xDataFields != "")
			{
				// Each field list becomes a list of ArrayLists, one per named field; more than one
				// field gives a multi-series chart.
				XData = ArrayListArrayFromData(this.xDataFields, retrievedData);
			}
			if (this.yDataFields != null && this.yDataFields != "")
			{
				YData = ArrayListArrayFromData(this.yDataFields, retrievedData);
			}
			if (this.labelsFields != null && this.labelsFields != "")
			{
				Labels = ArrayListArrayFromData(this.labelsFields, retrievedData);
			}
			if (this.y2ScatterLabelsFields != null && this.y2ScatterLabelsFields != "")
			{
				Y2ScatterLabels = ArrayListArrayFromData(this.y2ScatterLabelsFields, retrievedData);
			}
		}

		/// <summary>
		/// Notifies the LineChart that initialization is beginning.
		/// </summary>
		public void BeginInit()
		{
			// nothing to do
		}

		/// <summary>
		/// Notifies the LineChart that the initialization process has completed.
		/// </summary>
		public void EndInit()
		{
			// nothing to do
		}

		/// <summary>
		/// Gets or sets the data for the X - axis.
		/// </summary>
		/// <remarks>
		/// If this list contains more than one ArrayList then we have a 
		/// multi-series chart.
		/// </remarks>
		[
		Category("Data"),
		Description("Gets or sets the data for the X - axis."),
		Editor(typeof(MindFusion.Charting.Design.SeriesCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.SeriesCollectionConverter))
		]
		public IList XData
		{
			get
			{
				// At design time a SeriesCollection wrapper is returned so the property grid can
				// use the series editor and converter; at run time the live list is returned, so
				// changes to it reach the chart directly.
				if (this.InDesignMode)
				{
					return new SeriesCollection(lchart.XData);
				}
				return lchart.XData;
			}
			set
			{
				// Assignment is skipped when the same list is set again, which avoids needless
				// work in the chart when a designer re-assigns an unchanged value.
				if (lchart.XData != value)
					lchart.XData = value;
			}
		}

		private bool ShouldSerializeXData()
		{
			// XData is written to markup only when it holds data, so empty lists add nothing to
			// the page.
			return !this.IsEmptyList(this.lchart.XData);
		}

		/// <summary>
		/// Gets or sets the data for the Y - axis.
		/// </summary>
		/// <remarks>
		/// If this list contains more than one ArrayList then we have a 
		/// multi-series chart.
		/// </remarks>
		[
		Category("Data"),
		Description("Gets or sets the data for the Y - axis."),
		Editor(typeof(MindFusion.Charting.Design.SeriesCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.SeriesCollectionConverter))
		]
		public IList YData
		{
			get
			{
				if (this.InDesignMode)
				{
					return new SeriesCollection(lchart.YData);
				}
				return lchart.YData;
			}
			set
			{
				if (lchart.YData != value)
					lchart.YData = value;
			}
		}

		private bool ShouldSerializeYData()
		{
			return !this.IsEmptyList(this.lchart.YData);
		}
		
		/// <summary>
		/// Gets or sets the alignment of labels drawn at data points.
		/// </summary>
		[
		Category("Labels"),
		Description("Gets or sets the alignment of labels drawn at data points."),
		DefaultValue(typeof(StringAlignment), "Far")
		]
		public StringAlignment LabelAlignment
		{
			get
			{
				return lchart.LabelAlignment;
			}
			set
			{
				if (lchart.LabelAlignment != value)
					lchart.LabelAlignment = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the type of the labels drawn at data points.
		/// </summary>
		[
		Category("Labels"),
		Description("Gets or sets the type of the labels drawn at data points."),
		DefaultValue(typeof(LabelType), "Empty")
		]
		public LabelType LabelType
		{
			get
			{
				return lchart.LabelType;
			}
			set
			{
				if (lchart.LabelType != value)
					lchart.LabelType = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the type of border drawn around the labels at data points.
		/// </summary>
		[
		Category("Labels"),
		Description("Gets or sets the type of border drawn around the labels at data points."),
		DefaultValue(typeof(Border), "None")
		]
		public Border LabelBorder
		{
			get
			{
				return lchart.LabelBorder;
			}
			set
			{
				if (lchart.LabelBorder != value)
					lchart.LabelBorder = value;
			}
		}
		
		/// <summary>
		/// Default brush used by both Reset and ShouldSerialize; the two must use the same instance
		/// so a reset value is seen as default and not written to markup.
		/// </summary>
		private MindFusion.Drawing.Brush DefaultLabelBorderBackground = 
			new MindFusion.Drawing.SolidBrush(Color.LightBlue);

		/// <summary>
		/// Gets or sets the brush for filling the background of the label border.
		/// </summary>
		[
		Category("Labels"),
		Description("Gets or sets the brush for filling the background of the label border.")
		]
		public MindFusion.Drawing.Brush LabelBorderBackground
		{
			get
			{
				return lchart.LabelBorderBackground;
			}
			set
			{
				if (lchart.LabelBorderBackground != value)
					lchart.LabelBorderBackground = value;
			}
		}
		
		private void ResetLabelBorderBackground()
		{
			lchart.LabelBorderBackground = DefaultLabelBorderBackground;
		}
		
		private bool ShouldSerializeLabelBorderBackground()
		{
			// Throws if LabelBorderBackground has been set to null, since Equals is called on it.
			return !lchart.LabelBorderBackground.Equals(DefaultLabelBorderBackground);
		}

		/// <summary>
		/// Default outline pen shared by Reset and ShouldSerialize, in the same way as the label
		/// border background brush.
		/// </summary>
		private MindFusion.Drawing.Pen DefaultLabelBorderOutline = 
			new MindFusion.Drawing.Pen(Color.Black);
		
		/// <summary>
		/// Gets or sets the pen for drawing the outline of the label border.
		/// </summary>
		[
		Category("Labels"),
		Description("Gets or sets the pen for drawing the outline of the label border.")
		]
		public MindFusion.Drawing.Pen LabelBorderOutline
		{
			get
			{
				return lchart.LabelBorderOutline;
			}
			set
			{
				if (lchart.LabelBorderOutline != value)
					lchart.LabelBorderOutline = value;
			}
		}

		private void ResetLabelBorderOutline()
		{
			lchart.LabelBorderOutline = DefaultLabelBorderOutline;
		}
		
		private bool ShouldSerializeLabelBorderOutline()
		{
			// Throws if LabelBorderOutline has been set to null.
			return !lchart.LabelBorderOutline.Equals(DefaultLabelBorderOutline);
		}
		
		/// <summary>
		/// Gets or sets the margin between each label and its border.
		/// </summary>
		[
		Category("Labels"),
		Description("Gets or sets the margin between each label and its border."),
		DefaultValue(3.0f)
		]
		public float LabelBorderMargin
		{
			get
			{
				return lchart.LabelBorderMargin;
			}
			set
			{
				if (lchart.LabelBorderMargin != value)
					lchart.LabelBorderMargin = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the offset of the label to the data point.
		/// </summary>
		[
		Category("Labels"),
		Description("Gets or sets the offset of the label to the data point."),
		DefaultValue(5.0f)
		]
		public float LabelOffset
		{
			get
			{
				return lchart.LabelOffset;
			}
			set
			{
				if (lchart.LabelOffset != value)
					lchart.LabelOffset = value;
			}
		}
		
		/// <summary>
		/// Gets or sets custom labels drawn at data points.
		/// </summary>
		[
		Category("Labels"),
		Description("Gets or sets custom labels drawn at data points."),
		Editor(typeof(MindFusion.Charting.Design.LabelsCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.LabelsCollectionConverter))
		]
		public IList Labels
		{
			get
			{
				if (this.InDesignMode)
				{
					return new LabelsCollection(lchart.Labels);
				}
				return lchart.Labels;
			}
			set
			{
				if (lchart.Labels != value)
					lchart.Labels = value;
			}
		}
		
		private void ResetLabels()
		{
			// Resetting replaces the list with a new empty collection, not null, so getters and
			// serialization checks keep working.
			lchart.Labels = new LabelsCollection();
		}
		
		private bool ShouldSerializeLabels()
		{
			return !this.IsEmptyList(this.lchart.Labels);
		}
		
		/// <summary>
		/// Gets or sets the radius of the smallest bubble.
		/// </summary>
		[
		Category("Bubble Chart"),
		Description("Gets or sets the radius of the smallest bubble."),
		DefaultValue(10.0f)
		]
		public float MinBubbleRadius
		{
			get
			{
				return lchart.MinBubbleRadius;
			}
			set
			{
				if (lchart.MinBubbleRadius != value)
					lchart.MinBubbleRadius = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the radius of the biggest bubble.
		/// </summary>
		[
		Category("Bubble Chart"),
		Description("Gets or sets the radius of the biggest bubble."),
		DefaultValue(30.0f)
		]
		public float MaxBubbleRadius
		{
			get
			{
				return lchart.MaxBubbleRadius;
			}
			set
			{
				if (lchart.MaxBubbleRadius != value)
					lchart.MaxBubbleRadius = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the type of shapes drawn at data points in each data series.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the type of shapes drawn at data points in each data series."),
		Editor(typeof(MindFusion.Charting.Design.ShapeCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.ShapeCollectionConverter))
		]
		public IList Shapes
		{
			get
			{
				if (this.InDesignMode)
				{
					return new ShapeCollection(lchart.Shapes);
				}
				return lchart.Shapes;
			}
			set
			{
				if (lchart.Shapes != value)
					lchart.Shapes = value;
			}
		}

		private void ResetShapes()
		{
			lchart.Shapes = new ShapeCollection();
		}
		
		private bool ShouldSerializeShapes()
		{
			// Count is read directly, so a null Shapes list would throw here; Reset always puts
			// back an empty collection.
			return lchart.Shapes.Count > 0;
		}
		
		/// <summary>
		/// Gets or sets the type of shapes drawn at data points in each Y2 data series.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the type of shapes drawn at data points in each Y2 data series."),
		Editor(typeof(MindFusion.Charting.Design.ShapeCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.ShapeCollectionConverter))
		]
		public IList Y2Shapes
		{
			get
			{
				if (this.InDesignMode)
				{
					return new ShapeCollection(lchart.Y2Shapes);
				}
				return lchart.Y2Shapes;
			}
			set
			{
				if (lchart.Y2Shapes != value)
					lchart.Y2Shapes = value;
			}
		}
		
		private void ResetY2Shapes()
		{
			lchart.Y2Shapes = new ShapeCollection();
		}
		
		private bool ShouldSerializeY2Shapes()
		{
			return lchart.Y2Shapes.Count > 0;
		}
		
		/// <summary>
		/// Gets or sets the type of shapes drawn at data points in each summary series.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the type of shapes drawn at data points in each summary series."),
		Editor(typeof(MindFusion.Charting.Design.ShapeCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.ShapeCollectionConverter))
		]
		public IList SummaryShapes
		{
			get
			{
				if (this.InDesignMode)
				{
					return new ShapeCollection(lchart.SummaryShapes);
				}
				return lchart.SummaryShapes;
			}
			set
			{
				if (lchart.SummaryShapes != value)
					lchart.SummaryShapes = value;
			}
		}
		
		private void ResetSummaryShapes()
		{
			lchart.SummaryShapes = new ShapeCollection();
		}
		
		private bool ShouldSerializeSummaryShapes()
		{
			return lchart.SummaryShapes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the size of shapes at each summary series. Separate the numbers with commas (,).
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the size of shapes at each summary series. Separate the numbers with commas (,)."),
		Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.DoubleCollectionConverter))
		]
		public IList SummaryShapeSizes
		{
			get
			{
				if (this.InDesignMode)
				{
					// Design-time wrapper lets the grid edit the sizes as comma-separated numbers,
					// for example "5,8,12" for three summary series.
					return new DoubleCollection(lchart.SummaryShapeSizes);
				}
				return lchart.SummaryShapeSizes;
			}
			set
			{
				// Unlike the other list setters, this one assigns even when the same list is given
				// again.
				lchart.SummaryShapeSizes = value;
			}
		}
		
		private void ResetSummaryShapeSizes()
		{
			lchart.SummaryShapeSizes = new DoubleCollection();
		}
		
		private bool ShouldSerializeSummaryShapeSizes()
		{
			return lchart.SummaryShapeSizes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the size of shapes drawn at each Y2 data series. Separate the numbers with commas (,).
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the size of shapes drawn at each Y2 data series. Separate the numbers with commas (,)."),
		Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.DoubleCollectionConverter))
		]
		public IList Y2ShapeSizes
		{
			get
			{
				if (this.InDesignMode)
				{
					// Design-time wrapper that shows the sizes as comma-separated numbers, one per
					// Y2 series.
					return new DoubleCollection(lchart.Y2ShapeSizes);
				}
				return lchart.Y2ShapeSizes;
			}
			set
			{
				lchart.Y2ShapeSizes = value;
			}
		}
		
		private void ResetY2ShapeSizes()
		{
			lchart.Y2ShapeSizes = new DoubleCollection();
		}
		
		private bool ShouldSerializeY2ShapeSizes()
		{
			return lchart.Y2ShapeSizes.Count > 0;
		}
		
		/// <summary>
		/// Gets or sets the brushes for filling the shapes drawn at data points.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the brushes for filling the shapes drawn at data points.")
		]
		public MindFusion.Drawing.BrushCollection ShapeBrushes
		{
			get
			{
				return lchart.ShapeBrushes;
			}
			set
			{
				if (lchart.ShapeBrushes != value)
					lchart.ShapeBrushes = value;
			}
		}

		private void ResetShapeBrushes()
		{
			lchart.ShapeBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeShapeBrushes()
		{
			return lchart.ShapeBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes for filling the shapes drawn at data points in Y2 series.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the brushes for filling the shapes drawn at data points in Y2 series.")
		]
		public MindFusion.Drawing.BrushCollection Y2ShapeBrushes
		{
			get
			{
				return lchart.Y2ShapeBrushes;
			}
			set
			{
				if (lchart.Y2ShapeBrushes != value)
					lchart.Y2ShapeBrushes = value;
			}
		}

		private void ResetY2ShapeBrushes()
		{
			lchart.Y2ShapeBrushes = new MindFusion.Drawing.BrushCollection();
		}
		
		private bool ShouldSerializeY2ShapeBrushes()
		{
			return lchart.Y2ShapeBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes for filling the shapes drawn at data points in summary series.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the brushes for filling the shapes drawn at data points in summary series.")
		]
		public MindFusion.Drawing.BrushCollection SummaryShapeBrushes
		{
			get
			{
				return lchart.SummaryShapeBrushes;
			}
			set
			{
				if (lchart.SummaryShapeBrushes != value)
					lchart.SummaryShapeBrushes = value;
			}
		}

		private void ResetSummaryShapeBrushes()
		{
			lchart.SummaryShapeBrushes = new MindFusion.Drawing.BrushCollection();
		}
	
		private bool ShouldSerializeSummaryShapeBrushes()
		{
			return lchart.SummaryShapeBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the pens for outlining the shapes drawn at data points.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the pens for outlining the shapes drawn at data points.")
		]
		public MindFusion.Drawing.PenCollection ShapePens
		{
			get
			{
				return lchart.ShapePens;
			}
			set
			{
				if (lchart.ShapePens != value)
					lchart.ShapePens = value;
			}
		}

		private void ResetShapePens()
		{
			lchart.ShapePens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeShapePens()
		{
			return lchart.ShapePens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the pens for outlining the shapes drawn at data points in Y2 series.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the pens for outlining the shapes drawn at data points in Y2 series.")
		]
		public MindFusion.Drawing.PenCollection Y2ShapePens
		{
			get
			{
				return lchart.Y2ShapePens;
			}
			set
			{
				if (lchart.Y2ShapePens != value)
					lchart.Y2ShapePens = value;
			}
		}

		private void ResetY2ShapePens()
		{
			lchart.Y2ShapePens = new MindFusion.Drawing.PenCollection();
		}
		
		private bool ShouldSerializeY2ShapePens()
		{
			return lchart.Y2ShapePens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the pens for outlining the shapes drawn at data points in summary series.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets the pens for outlining the shapes drawn at data points in summary series.")
		]
		public MindFusion.Drawing.PenCollection SummaryShapePens
		{
			get
			{
				return lchart.SummaryShapePens;
			}
			set
			{
				if (lchart.SummaryShapePens != value)
					lchart.SummaryShapePens = value;
			}
		}

		private void ResetSummaryShapePens()
		{
			lchart.SummaryShapePens = new MindFusion.Drawing.PenCollection();
		}
	
		private bool ShouldSerializeSummaryShapePens()
		{
			return lchart.SummaryShapePens.Count > 0;
		}
	
		/// <summary>
		/// Gets or sets whether the shapes for a single data series are drawn with a single brush.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets whether the shapes for a single data series are drawn with a single brush."),
		DefaultValue(false)
		]
		public bool MultiColoredShapes
		{
			get
			{
				return lchart.MultiColoredShapes;
			}
			set
			{
				if (lchart.MultiColoredShapes != value)
					lchart.MultiColoredShapes = value;
			}
		}

		/// <summary>
		/// Gets or sets a the type of the line chart.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets a the type of the line chart.")
		]
		public LineTypes LineType
		{
			get
			{
				return lchart.LineType;
			}
			set
			{
				if (lchart.LineType != value)
					lchart.LineType = value;
			}
		}

		/// <summary>
		/// Gets or sets custom labels for the shapes drawn at data points in Y2 sereis.
		/// </summary>
		[
		Category("Scatter Chart"),
		Description("Gets or sets custom labels for the shapes drawn at data points in Y2 sereis."),
		Editor(typeof(MindFusion.Charting.Design.LabelsCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.LabelsCollectionConverter))
		]
		public IList Y2ScatterLabels
		{
			get
			{
				if (this.InDesignMode)
				{
					return new LabelsCollection(lchart.Y2ScatterLabels);
				}
				return lchart.Y2ScatterLabels;
			}
			set
			{
				if (lchart.Y2ScatterLabels != value)
					lchart.Y2ScatterLabels = value;
			}
		}
		
		private void ResetY2ScatterLabels()
		{
			lchart.Y2ScatterLabels = new LabelsCollection();
		}
		
		private bool ShouldSerializeY2ScatterLabels()
		{
			return !this.IsEmptyList(lchart.Y2ScatterLabels);
		}

		/// <summary>
		/// Gets or sets whether 3D line charts are drawn stacked.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets whether 3D line charts are drawn stacked."),
		DefaultValue(false)
		]
		public bool Stacked
		{
			get
			{
				return lchart.Stacked;
			}
			set
			{
				if (lchart.Stacked != value)
					lchart.Stacked = value;
			}
		}

		/// <summary>
		/// Gets or sets whether a line chart is drawn with straight segments or as a curve.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets whether a line chart is drawn with straight segments or as a curve."),
		DefaultValue(false)
		]
		public bool Curve
		{
			get
			{
				return lchart.Curve;
			}
			set
			{
				if (lchart.Curve != value)
					lchart.Curve = value;
			}
		}

		/// <summary>
		/// Gets or sets a function that calculates the curve.
		/// </summary>
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public CalculateFunctionDelegate CalculateFunction
		{
			// Hidden from the designer and not serialized, since a delegate cannot be stored in
			// page markup; it must be set from code on every request.
			get { return lchart.CalculateFunction; }
			set { lchart.CalculateFunction = value; }
		}

		/// <summary>
		/// Gets or sets parameters passed to the curve calculation function.
		/// </summary>
		[
		Browsable(false),
		DefaultValue(null)
		]
		public FunctionArgs FunctionArguments
		{
			// No designer category; null is the default, so nothing is written to markup unless
			// arguments are set.
			get { return lchart.FunctionArguments; }
			set 
			{ 
				if (lchart.FunctionArguments != value)
					lchart.FunctionArguments = value; 
			}
		}

		/// <summary>
		/// Gets or sets the names of fields in the data source used to populate the XData list.
		/// </summary>
		/// <remarks>
		/// If this list contains more than one ArrayList then we have a 
		/// multi-series chart.
		/// </remarks>
		[
		Category("Data"),
		DefaultValue(""),
		Description("Gets or sets the names of fields in the data source used to populate the XData list."),
		TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))
		]
		public string XDataFields
		{
			get
			{
				return this.xDataFields;
			}
			set
			{
				// The field is always stored; a rebind is asked for only after initialization, so
				// values loaded from markup do not trigger binding before the control is ready.
				this.xDataFields = value;
				if (this.Initialized)
					this.OnDataPropertyChanged();
			}
		}

		/// <summary>
		/// Gets or sets the name of fields in the data source used to populate the YData list.
		/// </summary>
		/// <remarks>
		/// If this list contains more than one ArrayList then we have a 
		/// multi-series chart.
		/// </remarks>
		[
		Category("Data"),
		DefaultValue(""),
		Description("Gets or sets the name of fields in the data source used to populate the YData list."),
		TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))
		]
		public string YDataFields
		{
			get
			{
				return this.yDataFields;
			}
			set
			{
				// Same rule as XDataFields: a rebind is asked for only once the control is
				// initialized.
				this.yDataFields = value;
				if (this.Initialized)
					this.OnDataPropertyChanged();
			}
		}

		/// <summary>
		/// Gets or sets the names of fields in the data source used to populate the Labels list.
		/// </summary>
		[
		Category("Data"),
		DefaultValue(""),
		Description("Gets or sets the names of fields in the data source used to populate the Labels list."),
		TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))
		]
		public string LabelsFields
		{
			get
			{
				return this.labelsFields;
			}
			set
			{
				// Same rule as XDataFields: a rebind is asked for only once the control is
				// initialized.
				this.labelsFields = value;
				if (this.Initialized)
					this.OnDataPropertyChanged();
			}
		}

		/// <summary>
		/// Gets or sets the names of fields in the data source used to populate the Y2ScatterLabels list.
		/// </summary>
		[
		Category("Data"),
		DefaultValue(""),
		Description("Gets or sets the names of fields in the data source used to populate the Y2ScatterLabels list."),
		TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))
		]
		public string Y2ScatterLabelsFields
		{
			get
			{
				return this.y2ScatterLabelsFields;
			}
			set
			{
				// Same rule as XDataFields: a rebind is asked for only once the control is
				// initialized.
				this.y2ScatterLabelsFields = value;
				if (this.Initialized)
					this.OnDataPropertyChanged();
			}
		}

		/// <summary>
		/// Typed view of the base chart, set in the constructor and InitInternal; every property
		/// here goes through it, so it must be set before any property is used.
		/// </summary>
		private MindFusion.Charting.LineChart lchart;

		private string xDataFields;
		private string yDataFields;
		private string labelsFields;
		private string y2ScatterLabelsFields;
	}
}
