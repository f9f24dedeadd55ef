using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using MindFusion.Charting;
using MindFusion.Drawing;

using Pen = MindFusion.Drawing.Pen;
using Brush = MindFusion.Drawing.Brush;
using SolidBrush = MindFusion.Drawing.SolidBrush;

namespace MindFusion.Charting.WinForms
{
	/// <summary>
	/// Provides a Win Forms control which represents RadarChart chart instance.
	/// </summary>
	[LicenseProviderAttribute(typeof(RegistryLicenseProvider))]
	public class RadarChart : Chart, ISupportInitialize
	{
		/// <summary>
		/// These two default pens are static and shared by every instance. The Reset methods assign
		/// this same object, and the ShouldSerialize methods compare against it with Equals.
		/// </summary>
		private static Pen DefaultInnerAxisPen = new Pen(Color.Black);
		private static Pen DefaultOuterAxisPen = new Pen(Color.Black);
		/// <summary>
		/// The label defaults are per instance, so each control resets to its own brush and pen
		/// objects.
		/// </summary>
		Brush DefaultOuterLabelBackground = new SolidBrush(Color.LightBlue);
		Pen DefaultOuterLabelOutline = new Pen(Color.Black);
		Brush DefaultOuterAxisLabelBackground = new SolidBrush(Color.LightBlue);
		Pen DefaultOuterAxisLabelOutline = new Pen(Color.Black);

		/// <summary>
		/// Construct a RadarChart control instance with default settings.
		/// </summary>
		public RadarChart() : base ()
		{
			// Field names start empty rather than null, so no data-source lookup runs until one is
			// set.
			dataFields = "";
			outerLabelsField = "";
			outerAxisLabelsField = "";
			innerAxisLabelsField = "";

			// theChart is given the same instance, so base-class code and this control's
			// properties operate on one chart.
			chart = new MindFusion.Charting.RadarChart(RadarType.Radar2D);
			theChart = chart;

			// The default alternative-axis pen is a dotted 1.2-wide black line.
			// ShouldSerializeAltAxesPens sees this non-empty collection and writes it out.
			Pen pen = new Pen(Color.Black, 1.2f);
			pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
			chart.AltAxesPens.Add(pen);

			chart.ChartPens.Add(new Pen(Color.Red, 2));
			chart.ChartBrushes.Add(new SolidBrush(Color.Tomato));

			// The sample series has five values, one per outer label assigned below, so the
			// default chart shows five segments.
			chart.Data.Add(new ArrayList(new double[]{90d, 60.5, 73.33, 22.18, 52.8}));

			chart.OuterLabels = new string[]{"Team 1", "Team 2", "Team 3", 
				"Team 4", "Team 5"};
			chart.OuterAxisLabelType = AxisLabelType.CustomText;
			chart.OuterLabelFormat = NumberFormat.Fixed_point;
			chart.InnerAxisLabelType = AxisLabelType.AutoScale;
			// With MinValue 0, MaxValue 100 and Span 20, the inner axis is divided at 0, 20, 40,
			// 60, 80 and 100. These match the DefaultValue attributes on the properties.
			chart.RadiusLength = 120;
			chart.MinValue = 0;
			chart.MaxValue = 100;
			chart.Span = 20;

			// Fit is the default, so the initial drawing scales to the control while keeping its
			// aspect ratio.
			this.resizeType = ResizeType.Fit;

			// Runs once after all defaults are applied, so the first paint reflects the whole
			// configuration.
			UpdateChartInternal();
			
			hScrollBar = null;
			vScrollBar = null;
		}

		/// <summary>
		/// Gets or sets the format of numbers drawn at the inner axis segments.
		/// </summary>
		[DescriptionAttribute("Gets or sets the format of numbers drawn at the inner axis segments.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute(typeof(NumberFormat), "Fixed_point")]
		public NumberFormat InnerLabelFormat
		{
			get { return chart.InnerLabelFormat; }
			set 
			{ 
				// The comparison skips the rebuild and repaint when the value is unchanged. Every
				// setter calls UpdateChartInternal before Invalidate, so the repaint uses the
				// rebuilt chart.
				if (chart.InnerLabelFormat != value)
				{
					chart.InnerLabelFormat = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the format of numbers drawn at the outer axis segments.
		/// </summary>
		[DescriptionAttribute("Gets or sets the format of numbers drawn at the outer axis segments.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute(typeof(NumberFormat), "Fixed_point_0Digits")]
		public NumberFormat OuterLabelFormat
		{
			get { return chart.OuterLabelFormat; }
			set 
			{ 
				if (chart.OuterLabelFormat != value)
				{
					chart.OuterLabelFormat = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the prefix for the labels.
		/// </summary>
		[DescriptionAttribute("Gets or sets the prefix for the labels.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute("")]
		public string LabelPrefix
		{
			get { return chart.LabelPrefix; }
			set 
			{ 
				if (chart.LabelPrefix != value)
				{
					chart.LabelPrefix = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the suffix for the labels.
		/// </summary>
		[DescriptionAttribute("Gets or sets the suffix for the labels.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute("")]
		public string LabelSuffix
		{
			get { return chart.LabelSuffix; }
			set 
			{ 
				if (chart.LabelSuffix != value)
				{
					chart.LabelSuffix = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the type of labels drawn at the outer axis.
		/// </summary>
		[Description("Gets or sets the type of labels drawn at the outer axis.")]
		[Category("Labels")]
		[DefaultValueAttribute(AxisLabelType.CustomText)]
		public AxisLabelType OuterAxisLabelType
		{
			get { return chart.OuterAxisLabelType; }
			set 
			{ 
				if (chart.OuterAxisLabelType != value)
				{
					chart.OuterAxisLabelType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the type of labels drawn at the inner axis segments.
		/// </summary>
		[DescriptionAttribute("Gets or sets the type of labels drawn at the inner axis segments.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute(AxisLabelType.AutoScale)]
		public AxisLabelType InnerAxisLabelType
		{
			get { return chart.InnerAxisLabelType; }
			set 
			{ 
				if (chart.InnerAxisLabelType != value)
				{
					chart.InnerAxisLabelType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the position of the inner axis.
		/// </summary>
		[DescriptionAttribute("Gets or sets the position of the inner axis.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(Position.Bottom)]
		public Position InnerAxisPosition
		{
			get { return chart.InnerAxisPosition; }
			set 
			{ 
				if (chart.InnerAxisPosition != value)
				{
					chart.InnerAxisPosition = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the pen for drawing the inner axis.
		/// </summary>
		[DescriptionAttribute("Gets or sets the pen for drawing the inner axis.")]
		[CategoryAttribute("Graphics")]
		public Pen InnerAxisPen
		{
			get { return chart.InnerAxisPen; }
			set 
			{ 
				if (chart.InnerAxisPen != value)
				{
					chart.InnerAxisPen = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetInnerAxisPen()
		{
			chart.InnerAxisPen = DefaultInnerAxisPen;
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeInnerAxisPen()
		{
			// The pen is written to designer code only when it is not equal to the shared default.
			// After ResetInnerAxisPen this returns false.
			return !chart.InnerAxisPen.Equals(DefaultInnerAxisPen);
		}

		/// <summary>
		/// Gets or sets the pen used for drawing the outer axis.
		/// </summary>
		[DescriptionAttribute("Gets or sets the pen used for drawing the outer axis.")]
		[CategoryAttribute("Graphics")]
		public Pen OuterAxisPen
		{
			get { return chart.OuterAxisPen; }
			set 
			{ 
				if (chart.OuterAxisPen != value)
				{
					chart.OuterAxisPen = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetOuterAxisPen()
		{
			chart.OuterAxisPen = DefaultOuterAxisPen;
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeOuterAxisPen()
		{
			// The pen is serialized only when it differs from the shared default that
			// ResetOuterAxisPen assigns.
			return !chart.OuterAxisPen.Equals(DefaultOuterAxisPen);
		}

		/// <summary>
		/// Gets or sets the pens used for drawing the alternative outer axes.
		/// </summary>
		[DescriptionAttribute("Gets or sets the pens used for drawing the alternative outer axes.")]
		[CategoryAttribute("Graphics")]
		public PenCollection AltAxesPens
		{
			get { return chart.AltAxesPens; }
			set 
			{ 
				if (chart.AltAxesPens != value)
				{
					chart.AltAxesPens = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeAltAxesPens()
		{
			// Pen and brush collections are serialized only when non-empty. Their Reset methods
			// install a new empty collection, which this then reports as nothing to write.
			return chart.AltAxesPens.Count > 0;
		}
	   
		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetAltAxesPens()
		{
			chart.AltAxesPens = new PenCollection();
		}

		/// <summary>
		/// Gets or sets the count of alternative outer axes.
		/// </summary>
		[DescriptionAttribute("Gets or sets the count of alternative outer axes.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(-1)]
		public int AltAxesCount
		{
			get { return chart.AltAxesCount; }
			set 
			{ 
				if (chart.AltAxesCount != value)
				{
					chart.AltAxesCount = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the brushes for filling the radar segments.
		/// </summary>
		[DescriptionAttribute("Gets or sets the brushes for filling the radar segments.")]
		[CategoryAttribute("Graphics")]
		public BrushCollection SegmentBrushes
		{
			get { return chart.SegmentBrushes; }
			set 
			{ 
				if (chart.SegmentBrushes != value)
				{
					chart.SegmentBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetSegmentBrushes()
		{
			chart.SegmentBrushes = new BrushCollection();
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeSegmentBrushes()
		{
			return chart.SegmentBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes for drawing the chartbackground sections.
		/// </summary>
		[DescriptionAttribute("Gets or sets the brushes for drawing the chartbackground sections.")]
		[CategoryAttribute("Graphics")]
		public BrushCollection SectionBrushes
		{
			get { return chart.SectionBrushes; }
			set 
			{ 
				if (chart.SectionBrushes != value)
				{
					chart.SectionBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetSectionBrushes()
		{
			chart.SectionBrushes = new BrushCollection();
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeSectionBrushes()
		{
			return chart.SectionBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the sections which mark the circles drawn as chart background.
		/// </summary>
		[DescriptionAttribute("Gets or sets the sections which mark the circles drawn as chart background. Separate the values with commas (,).")]
		[CategoryAttribute("Graphics")]
		[Editor(typeof(Charting.Design.NoEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(Charting.Design.DoubleCollectionConverter))]
		public IList SectionPoints
		{
			get 
			{
				// In design mode the getter returns a new DoubleCollection built from the chart's
				// list, giving the designer's converter its expected type. Changes to that copy
				// reach the chart only when assigned back through the setter.
				if (DesignMode)
				{
					return new DoubleCollection(chart.SectionPoints);
				}

				return chart.SectionPoints;
			}
			// There is no equality check, so every assignment rebuilds and repaints, even with the
			// same list.
			set { chart.SectionPoints = value; UpdateChartInternal(); Invalidate(); }
		}
		
		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetSectionPoints()
		{
			chart.SectionPoints = new DoubleCollection();
		}
	   
		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeSectionPoints()
		{
			return chart.SectionPoints.Count > 0;
		}

		/// <summary>
		/// Specifies the min value for the inner axis.
		/// </summary>
		[DescriptionAttribute("Specifies the min value for the inner axis.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(0d)]
		public double MinValue
		{
			get {return chart.MinValue;}
			set 
			{
				if (chart.MinValue != value)
				{
					chart.MinValue = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Specifies the max value for the inner axis.
		/// </summary>
		[DescriptionAttribute("Specifies the max value for the inner axis.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(100d)]
		public double MaxValue
		{
			get {return chart.MaxValue;}
			set 
			{
				if (chart.MaxValue != value)
				{
					chart.MaxValue = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets / Sets the distance between two divisions of the inner axis.
		/// </summary>
		[DescriptionAttribute("Gets / Sets the distance between two divisions of the inner axis.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(20d)]
		public double Span
		{
			get {return chart.Span;}
			set 
			{
				if (chart.Span != value)
				{
					chart.Span = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets / Sets whether the chart will be drawn as a spider or circle.
		/// </summary>
		[DescriptionAttribute("Gets / Sets whether the chart will be drawn as a spider or circle.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(false)]
		public bool SpiderWeb
		{
			get {return chart.SpiderWeb;}
			set 
			{
				if (chart.SpiderWeb != value)
				{
					chart.SpiderWeb = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets / Sets the color for the background of 3D charts.
		/// </summary>
		[DescriptionAttribute("Gets / Sets the color for the background of 3D charts.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(typeof(Color), "Gray")]
		public Color Background3D
		{
			get {return chart.Background3D;}
			set 
			{
				if (chart.Background3D != value)
				{
					chart.Background3D = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets / Sets the length of the chart radius.
		/// </summary>
		[DescriptionAttribute("Gets / Sets the length of the chart radius.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(120f)]
		public float RadiusLength
		{
			get {return chart.RadiusLength;}
			set 
			{
				if (chart.RadiusLength != value)
				{
					chart.RadiusLength = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the type of the chart.
		/// </summary>
		[DescriptionAttribute("Gets or sets the type of the chart.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(RadarType.Radar2D)]
		public RadarType RadarType
		{
			get { return chart.RadarType; }
			set 
			{ 
				if (chart.RadarType != value)
				{
					chart.RadarType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the style of the chart. Allows bitwise combining.
		/// </summary>
		[DescriptionAttribute("Gets or sets the style of the chart. Allows bitwise combining.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(RadarStyle.Lines)]
		public RadarStyle RadarStyle
		{
			get { return chart.RadarStyle; }
			set 
			{ 
				if (chart.RadarStyle != value)
				{
					chart.RadarStyle = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the pens that outline the point shapes.
		/// </summary>
		[DescriptionAttribute("Gets or sets the pens that outline the point shapes.")]
		[CategoryAttribute("Graphics")]
		public PenCollection ShapePens
		{
			get { return chart.ShapePens; }
			set 
			{ 
				if (chart.ShapePens != value)
				{
					chart.ShapePens = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetShapePens()
		{
			chart.ShapePens = new PenCollection();
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeShapePens()
		{
			return chart.ShapePens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes used for filling the point shapes.
		/// </summary>
		[DescriptionAttribute("Gets or sets the brushes used for filling the point shapes.")]
		[CategoryAttribute("Graphics")]
		public BrushCollection ShapeBrushes
		{
			get { return chart.ShapeBrushes; }
			set 
			{ 
				if (chart.ShapeBrushes != value)
				{
					chart.ShapeBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetShapeBrushes()
		{
			chart.ShapeBrushes = new BrushCollection();
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeShapeBrushes()
		{
			return chart.ShapeBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the list of angles in polar charts. Separate the numbers with commas (,).
		/// </summary>
		[DescriptionAttribute("Gets or sets the list of angles in polar charts. Separate the numbers with commas (,).")]
		[CategoryAttribute("Data")]
		[Editor(typeof(Charting.Design.SeriesCollectionEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(Charting.Design.SeriesCollectionConverter))]
		public IList Angles
		{
			get 
			{
				if (DesignMode)
				{
					// In design mode the designer edits a SeriesCollection copy of the angles
					// rather than the chart's own list.
					return new SeriesCollection(chart.Angles);
				}
				return chart.Angles; 
			}
			set 
			{ 
				// The rebuild runs even when the same list is assigned again, so reassigning a
				// list edited in place still refreshes the drawing.
				if (chart.Angles != value)
				{
					chart.Angles = value;
				}
				UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Reast method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetAngles()
		{
			chart.Angles = new SeriesCollection();
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeAngles()
		{
			// Data and Angles use IsEmptyList rather than Count to decide whether to serialize.
			return !IsEmptyList(chart.Angles);
		}

		/// <summary>
		/// Gets or sets the chart data.
		/// </summary>
		[DescriptionAttribute("Gets or sets the chart data.")]
		[CategoryAttribute("Data")]
		[Editor(typeof(Charting.Design.SeriesCollectionEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(Charting.Design.SeriesCollectionConverter))]
		public IList Data
		{
			get 
			{
				if (DesignMode)
				{
					// In design mode the getter returns a SeriesCollection copy for the collection
					// editor. Run-time callers get the chart's own list.
					return new SeriesCollection(chart.Data);
				}
				else
				{
					return chart.Data; 
				}
			}
			set 
			{
				// Assignment always rebuilds and repaints. Data binding relies on this to refresh
				// after each reload.
				chart.Data = value;
				UpdateChartInternal();
				Invalidate();
			}
		}
		
		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeData()
		{
			return !IsEmptyList(chart.Data);
		}

		/// <summary>
		/// Gets or sets the size of shapes. Separate the numbers with commas (,).
		/// </summary>
		[DescriptionAttribute("Gets or sets the size of shapes. Separate the numbers with commas (,).")]
		[CategoryAttribute("Shapes")]
		[Editor(typeof(Charting.Design.NoEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(Charting.Design.DoubleCollectionConverter))]
		public IList ShapeSizes
		{
			get 
			{
				if (DesignMode)
				{
					return new DoubleCollection(chart.ShapeSizes);
				}

				return chart.ShapeSizes;
			}
			set { chart.ShapeSizes = value; UpdateChartInternal(); Invalidate(); }
		}
		
		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetShapeSizes()
		{
			chart.ShapeSizes = new DoubleCollection();
		}
	   
		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeShapeSizes()
		{
			return chart.ShapeSizes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the shapes drawn at data points.
		/// </summary>
		[DescriptionAttribute("Gets or sets the shapes drawn at data points.")]
		[CategoryAttribute("Shapes")]
		[Editor(typeof(Charting.Design.ShapeCollectionEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(Charting.Design.ShapeCollectionConverter))]
		public IList Shapes
		{
			get 
			{
				if (DesignMode)
				{
					// In design mode a ShapeCollection copy is handed to the shape editor.
					return new ShapeCollection(chart.Shapes);
				}
				return chart.Shapes; 
			}
			set 
			{ 
				if (chart.Shapes != value)
				{
					chart.Shapes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetShapes()
		{
			chart.Shapes = new ShapeCollection();
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeShapes()
		{
			return chart.Shapes.Count > 0;
		}

		/// <summary>
		/// Gets or sets custom labels drawn at the outer axis. Separate them with commas (,).
		/// </summary>
		[DescriptionAttribute("Gets or sets custom labels drawn at the outer axis. Separate them with commas (,).")]
		[CategoryAttribute("Labels")]
		[Editor(typeof(Charting.Design.NoEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(Charting.Design.StringCollectionConverter))]
		public IList OuterAxisLabels
		{
			get 
			{
				if (DesignMode)
				{
					// The designer gets a StringCollection copy so the comma-separated converter
					// can edit it.
					return new StringCollection(chart.OuterAxisLabels);
				}

				return chart.OuterAxisLabels;
			}
			set { chart.OuterAxisLabels = value; UpdateChartInternal(); Invalidate(); }
		}
		
		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetOuterAxisLabels()
		{
			chart.OuterAxisLabels = new StringCollection();
		}
	   
		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeOuterAxisLabels()
		{
			return chart.OuterAxisLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets custom labels drawn at the inner axis. Separate them with commas (,).
		/// </summary>
		[DescriptionAttribute("Gets or sets custom labels drawn at the inner axis. Separate them with commas (,).")]
		[CategoryAttribute("Labels")]
		[Editor(typeof(Charting.Design.NoEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(Charting.Design.StringCollectionConverter))]
		public IList InnerAxisLabels
		{
			get 
			{
				if (DesignMode)
				{
					return new StringCollection(chart.InnerAxisLabels);
				}

				return chart.InnerAxisLabels;
			}
			set { chart.InnerAxisLabels = value; UpdateChartInternal(); Invalidate(); }
		}
		
		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetInnerAxisLabels()
		{
			chart.InnerAxisLabels = new StringCollection();
		}
	   
		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeInnerAxisLabels()
		{
			return chart.InnerAxisLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets custom labels drawn at chart segments. Separate them with commas (,).
		/// </summary>
		[DescriptionAttribute("Gets or sets custom labels drawn at chart segments. Separate them with commas (,).")]
		[CategoryAttribute("Labels")]
		[Editor(typeof(Charting.Design.NoEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(Charting.Design.StringCollectionConverter))]
		public IList OuterLabels
		{
			get 
			{
				if (DesignMode)
				{
					return new StringCollection(chart.OuterLabels);
				}

				return chart.OuterLabels;
			}
			set { chart.OuterLabels = value; UpdateChartInternal(); Invalidate(); }
		}
		
		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetOuterLabels()
		{
			chart.OuterLabels = new StringCollection();
		}
	   
		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeOuterLabels()
		{
			return chart.OuterLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets the type of border drawn around outer labels.
		/// </summary>
		[DescriptionAttribute("Gets or sets the type of border drawn around outer labels.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute(Charting.Border.None)]
		public Border OuterLabelBorder
		{
			get { return chart.OuterLabelBorder; }
			set 
			{ 
				if (chart.OuterLabelBorder != value)
				{
					chart.OuterLabelBorder = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the brush that fills the background of the border box drawn around outer labels.
		/// </summary>
		[DescriptionAttribute("Gets or sets the brush that fills the background of the border box drawn around outer labels.")]
		[CategoryAttribute("Labels")]
		public Brush OuterLabelBackground
		{
			get { return chart.OuterLabelBackground; }
			set 
			{ 
				if (chart.OuterLabelBackground != value)
				{
					chart.OuterLabelBackground = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetOuterLabelBackground()
		{
			chart.OuterLabelBackground = DefaultOuterLabelBackground;
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeOuterLabelBackground()
		{
			// The background brush is written only when it differs from this instance's default
			// brush.
			return !chart.OuterLabelBackground.Equals(DefaultOuterLabelBackground);
		}

		/// <summary>
		/// Gets or sets the pen that outlines the border box drawn around outer labels.
		/// </summary>
		[DescriptionAttribute("Gets or sets the pen that outlines the border box drawn around outer labels.")]
		[CategoryAttribute("Labels")]
		public Pen OuterLabelOutline
		{
			get { return chart.OuterLabelOutline; }
			set 
			{ 
				if (chart.OuterLabelOutline != value)
				{
					chart.OuterLabelOutline = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetOuterLabelOutline()
		{
			chart.OuterLabelOutline = DefaultOuterLabelOutline;
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeOuterLabelOutline()
		{
			// The outline pen is written only when it differs from this instance's default pen.
			return !chart.OuterLabelOutline.Equals(DefaultOuterLabelOutline);
		}

		/// <summary>
		/// Gets or sets the margin between the outer label and its border.
		/// </summary>
		[DescriptionAttribute("Gets or sets the margin between the outer label and its border.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(3.0f)]
		public float OuterLabelMargin
		{
			get { return chart.OuterLabelMargin; }
			set 
			{ 
				if (chart.OuterLabelMargin != value)
				{
					chart.OuterLabelMargin = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the type of border drawn around outer axis labels.
		/// </summary>
		[DescriptionAttribute("Gets or sets the type of border drawn around outer axis labels.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute(Border.None)]
		public Border OuterAxisLabelBorder
		{
			get { return chart.OuterAxisLabelBorder; }
			set 
			{ 
				if (chart.OuterAxisLabelBorder != value)
				{
					chart.OuterAxisLabelBorder = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the brush that fills the background of the border box drawn around outer axis labels.
		/// </summary>
		[DescriptionAttribute("Gets or sets the brush that fills the background of the border box drawn around outer axis labels.")]
		[CategoryAttribute("Labels")]
		public Brush OuterAxisLabelBackground
		{
			get { return chart.OuterAxisLabelBackground; }
			set 
			{ 
				if (chart.OuterAxisLabelBackground != value)
				{
					chart.OuterAxisLabelBackground = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
		private void ResetOuterAxisLabelBackground()
		{
			chart.OuterAxisLabelBackground = DefaultOuterAxisLabelBackground;
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
		private bool ShouldSerializeOuterAxisLabelBackground()
		{
			// The axis-label background is serialized only when it differs from its per-instance
			// default.
			return !chart.OuterAxisLabelBackground.Equals(DefaultOuterAxisLabelBackground);
		}

		/// <summary>
		/// Gets or sets the pen that outlines the label border for outer axis labels.
		/// </summary>
		[DescriptionAttribute("Gets or sets the pen that outlines the label border for outer axis labels.")]
		[CategoryAttribute("Labels")]
		public Pen OuterAxisLabelOutline
		{
			get { return chart.OuterAxisLabelOutline; }
			set 
			{ 
				if (chart.OuterAxisLabelOutline != value)
				{
					chart.OuterAxisLabelOutline = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset method that serves the Visual Designer's purpose. 
		/// </summary>
        private void ResetOuterAxisLabelOutline()
		{
			chart.OuterAxisLabelOutline = DefaultOuterAxisLabelOutline;
		}

		/// <summary>
		/// ShouldSerialize method that serves the Visual Designer's purpose. 
		/// </summary>
        private bool ShouldSerializeOuterAxisLabelOutline()
		{
			// The axis-label outline is serialized only when it differs from its per-instance
			// default.
			return !chart.OuterAxisLabelOutline.Equals(DefaultOuterAxisLabelOutline);
		}

		/// <summary>
		/// Gets or sets the margin between the outer axis label and its border.
		/// </summary>
		[DescriptionAttribute("Gets or sets the margin between the outer axis label and its border.")]
		[CategoryAttribute("Appearance")]
		[DefaultValueAttribute(3.0f)]
		public float OuterAxisLabelMargin
		{
			get { return chart.OuterAxisLabelMargin; }
			set 
			{ 
				if (chart.OuterAxisLabelMargin != value)
				{
					chart.OuterAxisLabelMargin = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private string dataFields;
		/// <summary>
		/// Gets or sets the field in the data source used to populate the Data list.
		/// </summary>
		[Description("Gets or sets the field in the data source used to populate the Data list.")]
		[CategoryAttribute("Data")]
		[DefaultValueAttribute("")]
		[TypeConverter(typeof(ChartTypeConverter))]
		public string DataFields
		{
			get { return this.dataFields; }
			set 
			{ 
				// The name is stored even when null or empty. Only a non-empty name reloads Data.
				// Clearing the name leaves the previously loaded data in place.
				this.dataFields = value;
				if (this.dataFields != null && this.dataFields != "")
				{
					Data = ArrayListArrayFromData(this.dataFields); 
				}
			}
		}

		private string outerLabelsField;
		/// <summary>
		/// Gets or sets the field in the data source used to populate the OuterLabels list.
		/// </summary>
		[Description("Gets or sets the field in the data source used to populate the OuterLabels list.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute("")]
		[TypeConverter(typeof(ChartTypeConverter))]
		public string OuterLabelsField
		{
			get { return this.outerLabelsField; }
			set 
			{ 
				// Same rule as DataFields: only a non-empty field name replaces OuterLabels.
				this.outerLabelsField = value;
				if (this.outerLabelsField != null && this.outerLabelsField != "") 
				{
					OuterLabels = ArrayListFromData(this.outerLabelsField); 
				}
			}
		}

		private string outerAxisLabelsField;
		/// <summary>
		/// Gets or sets the field in the data source used to populate the OuterAxisLabels list.
		/// </summary>
		[Description("Gets or sets the field in the data source used to populate the OuterAxisLabels list.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute("")]
		[TypeConverter(typeof(ChartTypeConverter))]
		public string OuterAxisLabelsField
		{
			get { return this.outerAxisLabelsField; }
			set 
			{ 
				// Only a non-empty field name replaces OuterAxisLabels. An empty name leaves the
				// current labels.
				this.outerAxisLabelsField = value;
				if (this.outerAxisLabelsField != null && this.outerAxisLabelsField != "") 
				{
					OuterAxisLabels = ArrayListFromData(this.outerAxisLabelsField); 
				}
			}
		}

		private string innerAxisLabelsField;
		/// <summary>
		/// Gets or sets the field in the data source used to populate the InnerAxisLabels list.
		/// </summary>
		[Description("Gets or sets the field in the data source used to populate the InnerAxisLabels list.")]
		[CategoryAttribute("Labels")]
		[DefaultValueAttribute("")]
		[TypeConverter(typeof(ChartTypeConverter))]
		public string InnerAxisLabelsField
		{
			get { return this.innerAxisLabelsField; }
			set 
			{ 
				// Only a non-empty field name replaces InnerAxisLabels. An empty name leaves the
				// current labels.
				this.innerAxisLabelsField = value;
				if (this.innerAxisLabelsField != null && this.innerAxisLabelsField !="")  
				{
					InnerAxisLabels = ArrayListFromData(this.innerAxisLabelsField); 
				}
			}
		}

		#region ISupportInitialize Members
		/// <summary>
		/// Not used at run-time.
		/// </summary>
		public void BeginInit()
		{
		}

		/// <summary>
		/// Not used at run-time.
		/// </summary>
		public void EndInit()
		{
		}

		#endregion

		/// <summary>
		/// The chart model that every property on this control reads and writes. The constructor
		/// creates it once.
		/// </summary>
		private MindFusion.Charting.RadarChart chart;

		/// <summary>
		/// Maps the chart's metafile rectangle (metaRect, placed at the origin) into client
		/// coordinates according to ResizeType. Any ResizeType not listed falls through the switch
		/// and returns r unchanged.
		/// </summary>
		internal override RectangleF CalcChartImageRect()
		{
			RectangleF rect = new RectangleF(0, 0, metaRect.Width, metaRect.Height);
			RectangleF r = rect;

			switch(ResizeType) 
			{
				case ResizeType.Stretch:
				{
					// Stretch scales each axis on its own, so the drawing's aspect ratio follows
					// the control's shape. Example: client 600x300 and metaRect 300x300 give dx =
					// 2 and dy = 1.
					float dx = ClientRectangle.Width / metaRect.Width;
					float dy = ClientRectangle.Height / metaRect.Height;
					
					r.X *= dx;
					r.Y *= dy;
					
					r.Width *= dx;
					r.Height *= dy;
				}
					break;
				
				case ResizeType.Scrollable:
					// Scrollable shifts the image by the current scroll positions and reads
					// hScrollBar and vScrollBar directly.
					r.X -= this.hScrollBar.Value;
					r.Y -= this.vScrollBar.Value;
					
					break;

				case ResizeType.Fit:
				{
					// A zero metaRect height would make metaAspect a division by zero. In that
					// case r is returned without scaling.
					if (metaRect.Height != 0)
					{
						// These are float divisions, so a zero client height gives infinity or NaN
						// rather than throwing.
						float aspect = (float)ClientRectangle.Width / (float)ClientRectangle.Height;
						float metaAspect = (float)metaRect.Width / (float)metaRect.Height;
						RectangleF bounds = RectangleF.Empty;

						// When the client is relatively narrower than the metafile, width is the
						// limiting side. Otherwise height is. Example: client 400x200 and metaRect
						// 300x300 give aspect 2 and metaAspect 1, so bounds becomes 200x200.
						if (aspect < metaAspect) 
						{
							// A zero client width leaves bounds empty, so both scale factors come
							// out as 0.
							if (aspect != 0)
								bounds = new RectangleF(0, 0, ClientRectangle.Width, ClientRectangle.Width / metaAspect);
						}
						else 
						{
							if (aspect != 0)
								bounds = new RectangleF(0, 0, ClientRectangle.Height * metaAspect, ClientRectangle.Height);
						}
						
						// Centers the fitted bounds in the client area, leaving equal margins. In
						// the 400x200 example, bounds.X = (400 - 200) / 2 = 100 and bounds.Y = 0.
						bounds.X = (ClientRectangle.Width - bounds.Width) / 2;
						bounds.Y = (ClientRectangle.Height - bounds.Height) / 2;
	
						// Both scales come out equal here because bounds keeps metaAspect. In the
						// example each is 200 / 300, about 0.667.
						float scaleX = bounds.Width / metaRect.Width;
						float scaleY = bounds.Height / metaRect.Height;
					
						r.X = bounds.X + rect.X * scaleX;
						r.Y = bounds.Y + rect.Y * scaleY;
					
						r.Width *= scaleX;
						r.Height *= scaleY;

					}
				}
					break;

				case ResizeType.Center:
				{
					// Center keeps the metafile's own size. When the client is smaller than
					// metaRect, the offsets go negative and the image overhangs both edges
					// equally.
					float x = (ClientRectangle.Width - metaRect.Width) / 2;
					float y = (ClientRectangle.Height - metaRect.Height) / 2;
				
					r.X += x;
					r.Y += y;
				}
					break;
			}

			return r;
		}

		/// <summary>
		/// Reloads every list that has a non-empty field name from the current DataSource. It does
		/// nothing when DataSource is null. A list whose field name is null or empty keeps its
		/// current contents.
		/// </summary>
		internal override void DataBindInternal()
		{
			if (DataSource == null)
				return;

			// Each assignment goes through the public property, so every bound list triggers its
			// own UpdateChartInternal and Invalidate.
			if (dataFields != null && dataFields != "")
				Data = ArrayListArrayFromData(dataFields);

			if (outerLabelsField != null && outerLabelsField != "")
				OuterLabels = ArrayListFromData(outerLabelsField);
	
			if (outerAxisLabelsField != null && outerAxisLabelsField != "")
				OuterAxisLabels = ArrayListFromData(outerAxisLabelsField);
	
			if (innerAxisLabelsField != null && innerAxisLabelsField != "")
				InnerAxisLabels = ArrayListFromData(innerAxisLabelsField);
		}
	}	
}
