/*
 * Wraps an inner line-and-scatter chart object in a Windows Forms control and exposes its settings
 * as designer-visible properties. Nearly every getter reads straight from the inner chart. Each
 * setter writes to it and then calls UpdateChartInternal followed by Invalidate, so the control
 * recomputes and repaints. Changes inside the axis-settings objects reach the same refresh path
 * through InnerValueChanged handlers attached in the constructor. Data can be assigned to the
 * collections directly, or built from named data-source fields by DataBindInternal and the Fields
 * setters through ArrayListArrayFromData. Private ShouldSerialize and Reset pairs tell the
 * designer which values to write into generated code and how to restore them.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Collections.Generic;

namespace MindFusion.Charting.WinForms
{
	/// <summary>
	/// The base-class fields axesChart and theChart are pointed at this control's inner chart, so
	/// base-class members and the properties declared here work on one shared object.
	/// </summary>
	[LicenseProvider(typeof(RegistryLicenseProvider))]
	public class LineChart : AxesChart, ISupportInitialize
	{
		/// <summary>
		/// Created once in the constructor and never reassigned in this class, so the axis event
		/// subscriptions made there stay attached to the chart actually in use.
		/// </summary>
		private MindFusion.Charting.LineChart chart;
		/// <summary>
		/// These four strings hold data-source field names for XData, YData, Y2ScatterLabels and
		/// Labels. The constructor and setters store an empty string in place of null, and an empty
		/// string means the matching list is not rebuilt from the data source.
		/// </summary>
		private string xDataFields;
		private string yDataFields;
		private string y2ScatterLabelsFields;
		private string labelsFields;
		private MindFusion.Drawing.Brush DefaultScatterLabelBrush = new MindFusion.Drawing.SolidBrush (Color.Black);
		/// <summary>
		/// Shared default instances. ResetLabelBorderBackground and ResetLabelBorderOutline assign
		/// these very objects, and the matching ShouldSerialize methods compare against them, so
		/// after a reset the designer writes nothing for these properties.
		/// </summary>
		private MindFusion.Drawing.Brush DefaultLabelBorderBackground = new MindFusion.Drawing.SolidBrush (Color.LightBlue);
		private MindFusion.Drawing.Pen DefaultLabelBorderOutline = new MindFusion.Drawing.Pen (Color.Black);
		private static Font DefaultBubbleLabelFont = new Font ("Times New Roman", 8f);

		public LineChart ()
		{
			// Starting at an empty string matches the DefaultValue("") attributes on the four
			// Fields properties, so the designer treats an untouched control as unchanged.
			xDataFields = "";
			yDataFields = "";
			y2ScatterLabelsFields = "";
			labelsFields = "";

			// Line | Scatter is also the value ShouldSerializeLineType treats as default and
			// ResetLineType restores. Changing it here means changing those two methods as well.
			chart = new MindFusion.Charting.LineChart (LineTypes.Line | LineTypes.Scatter);
			// Both base-class references must point at this object; otherwise base-class code
			// would operate on a chart this class never configures.
			axesChart = chart;
			theChart = chart;

			// The 3-pixel line pen uses the same colour, RGB 12,176,12, as the 2-pixel shape pen
			// added below, so the sample series appears in one colour.
			chart.MultiColored = true;
			chart.ChartPens.Add (new MindFusion.Drawing.Pen (Color.FromArgb (12, 176, 12), 3f));

			// X labels come from custom text at zero rotation, while Y labels scale automatically
			// and include zero. Together they form the starting layout for the sample data.
			chart.XAxisSettings.LabelType = AxisLabelType.CustomText;
			chart.XAxisSettings.DefaultAxisLabelType = AxisLabelType.CustomText;
			chart.XAxisSettings.LabelType = AxisLabelType.CustomText;
			chart.XAxisSettings.RotationAngle = 0f;
			chart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.YAxisSettings.DrawZero = true;
			chart.YAxisSettings.DefaultDrawZero = true;

			// Sample content shown before real data arrives: one X list and one Y list of four
			// doubles each, with a single circle shape. It survives data binding whenever
			// XDataFields or YDataFields is left empty, because DataBindInternal only replaces
			// lists whose field names are set.
			chart.XData.Add (new ArrayList (new double[] { 100d, 20d, 80.5, 53.33 }));
			chart.YData.Add (new ArrayList (new double[] { 45d, 64d, 18.2, 33.03 }));
			chart.Shapes.Add (Shape.Circle);
			chart.ShapePens.Add (new MindFusion.Drawing.Pen (Color.FromArgb (12, 176, 12), 2f));

			// The chart is computed once here, before the axis handlers are attached, so this
			// initial update cannot re-enter through OnXSettingChanged and the other handlers.
			resizeType = ResizeType.Fit;
			UpdateChartInternal ();

			hScrollBar = null;
			vScrollBar = null;

			// From here on, any change inside one of the three axis-settings objects triggers a
			// full recompute and repaint through the handlers below.
			chart.Y2AxisSettings.InnerValueChanged += new EventHandler (OnY2SettingChanged);
			chart.YAxisSettings.InnerValueChanged += new EventHandler (OnYSettingChanged);
			chart.XAxisSettings.InnerValueChanged += new EventHandler (OnXSettingChanged);
		}

		#region InternalMethods

		/// <summary>
		/// Rebuilds the bound lists from the data source. With no DataSource it returns before the
		/// base class binds anything. Otherwise the base binding runs first, then each list with
		/// non-empty field names is replaced through its public setter. Each replacement is a new
		/// list, so every one triggers its own UpdateChartInternal and Invalidate; with all four
		/// field strings set, that is four refreshes. Lists whose field names are empty keep their
		/// current contents.
		/// </summary>
		internal override void DataBindInternal ()
		{
			if (DataSource == null)
				return;

			base.DataBindInternal ();

			if (this.xDataFields != null && this.xDataFields != "")
				this.XData = ArrayListArrayFromData (this.xDataFields);

			if (this.yDataFields != null && this.yDataFields != "")
				this.YData = ArrayListArrayFromData (this.yDataFields);

			if (this.labelsFields != null && this.labelsFields != "")
				this.Labels = ArrayListArrayFromData (this.labelsFields);

			if (this.y2ScatterLabelsFields != null && this.y2ScatterLabelsFields != "")
				this.Y2ScatterLabels = ArrayListArrayFromData (this.y2ScatterLabelsFields);
		}

		#endregion

		#region ISupportInitialize Members

		/// <summary>
		/// Both members are empty, so designer-generated code between BeginInit and EndInit defers
		/// nothing. Each property assignment in that block still refreshes the chart immediately.
		/// </summary>
		public void BeginInit ()
		{
		}

		public void EndInit ()
		{
		}

		#endregion

		/// <summary>
		/// The three axis handlers do identical work: they bring the computed chart back in step
		/// with the changed axis settings before asking Windows Forms to repaint.
		/// </summary>
		private void OnY2SettingChanged (object sender, EventArgs e)
		{
			UpdateChartInternal ();
			Invalidate ();
		}

		private void OnYSettingChanged (object sender, EventArgs e)
		{
			UpdateChartInternal ();
			Invalidate ();
		}

		private void OnXSettingChanged (object sender, EventArgs e)
		{
			UpdateChartInternal ();
			Invalidate ();
		}

		/// <summary>
		/// Hidden from the Properties window. Assigning a value equal under != to the current one
		/// is a no-op, so no refresh happens.
		/// </summary>
		[DefaultValue ((string)null)]
		[Browsable (false)]
		public FunctionArgs FunctionArguments
		{
			get { return chart.FunctionArguments; }
			set
			{
				if (chart.FunctionArguments != value)
				{
					chart.FunctionArguments = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		/// <summary>
		/// The delegate is neither shown nor written into designer code, so it can only be assigned
		/// at run time. Every assignment refreshes, even when the same delegate is assigned again.
		/// </summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Hidden)]
		[Browsable (false)]
		public CalculateFunctionDelegate CalculateFunction
		{
			get { return chart.CalculateFunction; }
			set
			{
				chart.CalculateFunction = value;
				UpdateChartInternal ();
				Invalidate ();
			}
		}

		/// <summary>
		/// In design mode the getter gives the designer a new LabelsCollection built from the inner
		/// list; at run time it returns the inner list itself. Editing that returned list directly
		/// bypasses the setter, so no UpdateChartInternal or Invalidate follows. The setter
		/// compares IList references, so reassigning the same list object does not refresh.
		/// </summary>
		[Category ("Labels")]
		[TypeConverter (typeof (MindFusion.Charting.Design.LabelsCollectionConverter))]
		[Description ("Gets or sets custom labels drawn at chart data points.")]
		[Editor (typeof (MindFusion.Charting.Design.LabelsCollectionEditor), typeof (UITypeEditor))]
		public IList Labels
		{
			get
			{
				if (this.DesignMode)
					return new LabelsCollection (chart.Labels);
				return chart.Labels;
			}
			set
			{
				if (chart.Labels != value)
				{
					chart.Labels = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		/// <summary>
		/// ResetLabels and ShouldSerializeLabels follow the Windows Forms naming convention the
		/// designer finds by reflection. Labels are written only while the inner list is non-empty.
		/// Reset installs a fresh empty LabelsCollection directly on the inner chart, skipping the
		/// setter's refresh.
		/// </summary>
		private void ResetLabels ()
		{
			chart.Labels = new LabelsCollection ();
		}

		private bool ShouldSerializeLabels ()
		{
			return !IsEmptyList (chart.Labels);
		}

		[DefaultValue (typeof (Border), "None")]
		[Category ("Labels")]
		[Description ("Gets or sets the type of border drawn around the data label.")]
		public Border LabelBorder
		{
			get { return chart.LabelBorder; }
			set
			{
				if (chart.LabelBorder != value)
				{
					chart.LabelBorder = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		[Category ("Labels")]
		[Description ("Gets or sets the brush for filling the background of the label border.")]
		public MindFusion.Drawing.Brush LabelBorderBackground
		{
			get { return chart.LabelBorderBackground; }
			set
			{
				// Reference comparison: assigning a different brush object with identical
				// appearance still counts as a change and refreshes the chart.
				if (!ReferenceEquals (chart.LabelBorderBackground, value))
				{
					chart.LabelBorderBackground = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetLabelBorderBackground ()
		{
			chart.LabelBorderBackground = DefaultLabelBorderBackground;
		}

		/// <summary>
		/// After ResetLabelBorderBackground the stored brush is the default instance itself, so
		/// this comparison finds it equal and the designer omits the property.
		/// </summary>
		private bool ShouldSerializeLabelBorderBackground ()
		{
			return !chart.LabelBorderBackground.Equals (DefaultLabelBorderBackground);
		}

		[Category ("Labels")]
		[Description ("Gets or sets the pen for drawing the outline of the label border.")]
		public MindFusion.Drawing.Pen LabelBorderOutline
		{
			get { return chart.LabelBorderOutline; }
			set
			{
				if (!ReferenceEquals (chart.LabelBorderOutline, value))
				{
					chart.LabelBorderOutline = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetLabelBorderOutline ()
		{
			chart.LabelBorderOutline = DefaultLabelBorderOutline;
		}

		/// <summary>
		/// Same scheme as the background brush: a reset stores the shared default pen, which this
		/// Equals check then treats as unchanged.
		/// </summary>
		private bool ShouldSerializeLabelBorderOutline ()
		{
			return !chart.LabelBorderOutline.Equals (DefaultLabelBorderOutline);
		}

		/// <summary>
		/// DefaultValue(3f) makes the designer omit the margin while it equals 3 and lets the
		/// property grid's Reset restore 3.
		/// </summary>
		[DefaultValue (3f)]
		[Description ("Gets or sets the margin between the label and its border.")]
		[Category ("Appearance")]
		public float LabelBorderMargin
		{
			get { return chart.LabelBorderMargin; }
			set
			{
				if (chart.LabelBorderMargin != value)
				{
					chart.LabelBorderMargin = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		[Description ("Gets or sets the alignment of the data point label.")]
		[Category ("Labels")]
		[DefaultValue (typeof (StringAlignment), "Far")]
		public StringAlignment LabelAlignment
		{
			get { return chart.LabelAlignment; }
			set
			{
				if (chart.LabelAlignment != value)
				{
					chart.LabelAlignment = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		/// <summary>
		/// Empty is the declared default. The designer writes LabelType only after another label
		/// type is chosen.
		/// </summary>
		[Category ("Labels")]
		[Description ("Gets or sets the type of labels drawn at data points.")]
		[DefaultValue (typeof (LabelType), "Empty")]
		public LabelType LabelType
		{
			get { return chart.LabelType; }
			set
			{
				if (chart.LabelType != value)
				{
					chart.LabelType = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		/// <summary>
		/// MinBubbleRadius and MaxBubbleRadius carry defaults of 10 and 30, so the designer writes
		/// each one only after it differs from that number.
		/// </summary>
		[DefaultValue (10f)]
		[Category ("Bubble Chart")]
		[Description ("Gets or sets the radius of the smallest bubble.")]
		public float MinBubbleRadius
		{
			get { return chart.MinBubbleRadius; }
			set
			{
				if (chart.MinBubbleRadius != value)
				{
					chart.MinBubbleRadius = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		[Description ("Gets or sets the radius of the biggest bubble.")]
		[DefaultValue (30f)]
		[Category ("Bubble Chart")]
		public float MaxBubbleRadius
		{
			get { return chart.MaxBubbleRadius; }
			set
			{
				if (chart.MaxBubbleRadius != value)
				{
					chart.MaxBubbleRadius = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		/// <summary>
		/// Same getter, setter, Reset and ShouldSerialize pattern as Labels, applied to labels for
		/// scatter points on the Y2 axis.
		/// </summary>
		[Category ("Scatter Chart")]
		[Description ("Gets or sets custom labels drawn at scatters bound to Y2.")]
		[TypeConverter (typeof (MindFusion.Charting.Design.LabelsCollectionConverter))]
		[Editor (typeof (MindFusion.Charting.Design.LabelsCollectionEditor), typeof (UITypeEditor))]
		public IList Y2ScatterLabels
		{
			get
			{
				if (this.DesignMode)
					return new LabelsCollection (chart.Y2ScatterLabels);
				return chart.Y2ScatterLabels;
			}
			set
			{
				if (chart.Y2ScatterLabels != value)
				{
					chart.Y2ScatterLabels = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetY2ScatterLabels ()
		{
			chart.Y2ScatterLabels = new LabelsCollection ();
		}

		private bool ShouldSerializeY2ScatterLabels ()
		{
			return !IsEmptyList (chart.Y2ScatterLabels);
		}

		/// <summary>
		/// XData holds one inner list per series, as the constructor's single ArrayList of doubles
		/// shows. The design-mode getter wraps it as a SeriesCollection for the series editor, and
		/// XDataFields also assigns through this setter.
		/// </summary>
		[TypeConverter (typeof (MindFusion.Charting.Design.SeriesCollectionConverter))]
		[Editor (typeof (MindFusion.Charting.Design.SeriesCollectionEditor), typeof (UITypeEditor))]
		[Description ("Gets or sets data for the X-axis.")]
		[Category ("Data")]
		public IList XData
		{
			get
			{
				if (this.DesignMode)
					return new SeriesCollection (chart.XData);
				return chart.XData;
			}
			set
			{
				if (chart.XData != value)
				{
					chart.XData = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		/// <summary>
		/// The constructor's sample series makes this list non-empty. As a result, an untouched
		/// control placed on a form has that sample data written into the generated code.
		/// </summary>
		private bool ShouldSerializeXData ()
		{
			return !IsEmptyList (chart.XData);
		}

		[Editor (typeof (MindFusion.Charting.Design.SeriesCollectionEditor), typeof (UITypeEditor))]
		[Category ("Data")]
		[Description ("Gets or sets data for the Y-axis.")]
		[TypeConverter (typeof (MindFusion.Charting.Design.SeriesCollectionConverter))]
		public IList YData
		{
			get
			{
				if (this.DesignMode)
					return new SeriesCollection (chart.YData);
				return chart.YData;
			}
			set
			{
				if (chart.YData != value)
				{
					chart.YData = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private bool ShouldSerializeYData ()
		{
			return !IsEmptyList (chart.YData);
		}

		/// <summary>
		/// Shape, size, brush and pen collections come in three parallel sets: ordinary series, Y2
		/// series and summary series. Each set repeats the getter, setter, Reset and
		/// ShouldSerialize pattern seen here.
		/// </summary>
		[Description ("Gets or sets the shapes drawn at data points in each series in scatter charts.")]
		[Category ("Scatter Chart")]
		[TypeConverter (typeof (MindFusion.Charting.Design.ShapeCollectionConverter))]
		[Editor (typeof (MindFusion.Charting.Design.ShapeCollectionEditor), typeof (UITypeEditor))]
		public IList Shapes
		{
			get
			{
				if (this.DesignMode)
					return new ShapeCollection (chart.Shapes);
				return chart.Shapes;
			}
			set
			{
				if (chart.Shapes != value)
				{
					chart.Shapes = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetShapes ()
		{
			chart.Shapes = new ShapeCollection ();
		}

		/// <summary>
		/// Uses Count rather than IsEmptyList. The constructor's single Circle makes this true for
		/// a freshly created control.
		/// </summary>
		private bool ShouldSerializeShapes ()
		{
			return chart.Shapes.Count > 0;
		}

		[TypeConverter (typeof (MindFusion.Charting.Design.ShapeCollectionConverter))]
		[Editor (typeof (MindFusion.Charting.Design.ShapeCollectionEditor), typeof (UITypeEditor))]
		[Category ("Scatter Chart")]
		[Description ("Gets or sets the shapes drawn at data points in Y2 series in scatter charts.")]
		public IList Y2Shapes
		{
			get
			{
				if (this.DesignMode)
					return new ShapeCollection (chart.Y2Shapes);
				return chart.Y2Shapes;
			}
			set
			{
				if (chart.Y2Shapes != value)
				{
					chart.Y2Shapes = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetY2Shapes ()
		{
			chart.Y2Shapes = new ShapeCollection ();
		}

		private bool ShouldSerializeY2Shapes ()
		{
			return chart.Y2Shapes.Count > 0;
		}

		[Category ("Scatter Chart")]
		[TypeConverter (typeof (MindFusion.Charting.Design.ShapeCollectionConverter))]
		[Editor (typeof (MindFusion.Charting.Design.ShapeCollectionEditor), typeof (UITypeEditor))]
		[Description ("Gets or sets the shapes drawn at data points for summary series in scatter charts.")]
		public IList SummaryShapes
		{
			get
			{
				if (this.DesignMode)
					return new ShapeCollection (chart.SummaryShapes);
				return chart.SummaryShapes;
			}
			set
			{
				if (chart.SummaryShapes != value)
				{
					chart.SummaryShapes = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetSummaryShapes ()
		{
			chart.SummaryShapes = new ShapeCollection ();
		}

		private bool ShouldSerializeSummaryShapes ()
		{
			return chart.SummaryShapes.Count > 0;
		}

		/// <summary>
		/// NoEditor leaves only text entry through DoubleCollectionConverter, which is where the
		/// comma-separated numbers in the description are typed. Unlike most collection setters
		/// here, this one has no equality check, so every assignment refreshes, including
		/// reassigning the same list.
		/// </summary>
		[Editor (typeof (MindFusion.Charting.Design.NoEditor), typeof (UITypeEditor))]
		[Description ("Gets or sets the size of shapes drawn in scatter charts. Separate the numbers with commas (,).")]
		[Category ("Scatter Chart")]
		[TypeConverter (typeof (MindFusion.Charting.Design.DoubleCollectionConverter))]
		public IList ShapeSizes
		{
			get
			{
				if (this.DesignMode)
					return new DoubleCollection (chart.ShapeSizes);
				return chart.ShapeSizes;
			}
			set
			{
				chart.ShapeSizes = value;
				UpdateChartInternal ();
				Invalidate ();
			}
		}

		private void ResetShapeSizes ()
		{
			chart.ShapeSizes = new DoubleCollection ();
		}

		private bool ShouldSerializeShapeSizes ()
		{
			return chart.ShapeSizes.Count > 0;
		}

		/// <summary>
		/// Same unchecked setter as ShapeSizes. Each assignment recomputes and repaints the chart.
		/// </summary>
		[TypeConverter (typeof (MindFusion.Charting.Design.DoubleCollectionConverter))]
		[Description ("Gets or sets the size of shapes drawn at Y2 series in scatter charts. Separate the numbers with commas (,).")]
		[Category ("Scatter Chart")]
		[Editor (typeof (MindFusion.Charting.Design.NoEditor), typeof (UITypeEditor))]
		public IList Y2ShapeSizes
		{
			get
			{
				if (this.DesignMode)
					return new DoubleCollection (chart.Y2ShapeSizes);
				return chart.Y2ShapeSizes;
			}
			set
			{
				chart.Y2ShapeSizes = value;
				UpdateChartInternal ();
				Invalidate ();
			}
		}

		private void ResetY2ShapeSizes ()
		{
			chart.Y2ShapeSizes = new DoubleCollection ();
		}

		private bool ShouldSerializeY2ShapeSizes ()
		{
			return chart.Y2ShapeSizes.Count > 0;
		}

		[Description ("Gets or sets the size of shapes drawn at summary series in scatter charts. Separate the numbers with commas (,).")]
		[TypeConverter (typeof (MindFusion.Charting.Design.DoubleCollectionConverter))]
		[Editor (typeof (MindFusion.Charting.Design.NoEditor), typeof (UITypeEditor))]
		[Category ("Scatter Chart")]
		public IList SummaryShapeSizes
		{
			get
			{
				if (this.DesignMode)
					return new DoubleCollection (chart.SummaryShapeSizes);
				return chart.SummaryShapeSizes;
			}
			set
			{
				chart.SummaryShapeSizes = value;
				UpdateChartInternal ();
				Invalidate ();
			}
		}

		private void ResetSummaryShapeSizes ()
		{
			chart.SummaryShapeSizes = new DoubleCollection ();
		}

		private bool ShouldSerializeSummaryShapeSizes ()
		{
			return chart.SummaryShapeSizes.Count > 0;
		}

		/// <summary>
		/// There is no DefaultValue attribute, so ShouldSerializeShapeBrushes alone decides
		/// serialization: the collection is written whenever it holds at least one brush.
		/// </summary>
		[Description ("Gets or sets the brushes used for filling the shapes in scatter charts.")]
		[Category ("Graphics")]
		public MindFusion.Drawing.BrushCollection ShapeBrushes
		{
			get { return chart.ShapeBrushes; }
			set
			{
				if (!ReferenceEquals (chart.ShapeBrushes, value))
				{
					chart.ShapeBrushes = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetShapeBrushes ()
		{
			chart.ShapeBrushes = new MindFusion.Drawing.BrushCollection ();
		}

		private bool ShouldSerializeShapeBrushes ()
		{
			return chart.ShapeBrushes.Count > 0;
		}

		[Description ("Gets or sets the brushes used for filling the shapes drawn at Y2-series in scatter charts.")]
		[Category ("Graphics")]
		public MindFusion.Drawing.BrushCollection Y2ShapeBrushes
		{
			get { return chart.Y2ShapeBrushes; }
			set
			{
				if (!ReferenceEquals (chart.Y2ShapeBrushes, value))
				{
					chart.Y2ShapeBrushes = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetY2ShapeBrushes ()
		{
			chart.Y2ShapeBrushes = new MindFusion.Drawing.BrushCollection ();
		}

		private bool ShouldSerializeY2ShapeBrushes ()
		{
			return chart.Y2ShapeBrushes.Count > 0;
		}

		[Description ("Gets or sets the brushes for drawing shapes in summary scatter charts.")]
		[Category ("Graphics")]
		public MindFusion.Drawing.BrushCollection SummaryShapeBrushes
		{
			get { return chart.SummaryShapeBrushes; }
			set
			{
				if (!ReferenceEquals (chart.SummaryShapeBrushes, value))
				{
					chart.SummaryShapeBrushes = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetSummaryShapeBrushes ()
		{
			chart.SummaryShapeBrushes = new MindFusion.Drawing.BrushCollection ();
		}

		private bool ShouldSerializeSummaryShapeBrushes ()
		{
			return chart.SummaryShapeBrushes.Count > 0;
		}

		/// <summary>
		/// The constructor adds one 2-pixel pen here, so ShouldSerializeShapePens returns true for
		/// a newly created control.
		/// </summary>
		[Category ("Graphics")]
		[Description ("Gets or sets the pens used for drawing shapes in scatter charts.")]
		public MindFusion.Drawing.PenCollection ShapePens
		{
			get { return chart.ShapePens; }
			set
			{
				if (!ReferenceEquals (chart.ShapePens, value))
				{
					chart.ShapePens = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetShapePens ()
		{
			chart.ShapePens = new MindFusion.Drawing.PenCollection ();
		}

		private bool ShouldSerializeShapePens ()
		{
			return chart.ShapePens.Count > 0;
		}

		[Category ("Graphics")]
		[Description ("Gets or sets the pens used for drawing shapes for Y2- series in scatter charts.")]
		public MindFusion.Drawing.PenCollection Y2ShapePens
		{
			get { return chart.Y2ShapePens; }
			set
			{
				if (!ReferenceEquals (chart.Y2ShapePens, value))
				{
					chart.Y2ShapePens = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetY2ShapePens ()
		{
			chart.Y2ShapePens = new MindFusion.Drawing.PenCollection ();
		}

		private bool ShouldSerializeY2ShapePens ()
		{
			return chart.Y2ShapePens.Count > 0;
		}

		[Description ("Gets or sets the pens used for outlining shapes drawn at summary series in scatter charts.")]
		[Category ("Graphics")]
		public MindFusion.Drawing.PenCollection SummaryShapePens
		{
			get { return chart.SummaryShapePens; }
			set
			{
				if (!ReferenceEquals (chart.SummaryShapePens, value))
				{
					chart.SummaryShapePens = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private void ResetSummaryShapePens ()
		{
			chart.SummaryShapePens = new MindFusion.Drawing.PenCollection ();
		}

		private bool ShouldSerializeSummaryShapePens ()
		{
			return chart.SummaryShapePens.Count > 0;
		}

		[Category ("Appearance")]
		[DefaultValue (false)]
		[Description ("Gets or sets whether shapes for a single series in scatter charts are drawn in one color.")]
		public bool MultiColoredShapes
		{
			get { return chart.MultiColoredShapes; }
			set
			{
				if (chart.MultiColoredShapes != value)
				{
					chart.MultiColoredShapes = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		/// <summary>
		/// No DefaultValue attribute here. ShouldSerializeLineType compares against Line | Scatter,
		/// the flag combination the constructor creates the chart with.
		/// </summary>
		[Category ("Appearance")]
		[Description ("Gets or sets the type of the chart.")]
		public LineTypes LineType
		{
			get { return chart.LineType; }
			set
			{
				if (chart.LineType != value)
				{
					chart.LineType = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		private bool ShouldSerializeLineType ()
		{
			return chart.LineType != (LineTypes.Line | LineTypes.Scatter);
		}

		/// <summary>
		/// Unlike the collection Reset methods, this one recomputes and repaints after restoring
		/// Line | Scatter.
		/// </summary>
		private void ResetLineType ()
		{
			chart.LineType = LineTypes.Line | LineTypes.Scatter;
			UpdateChartInternal ();
			Invalidate ();
		}

		[Description ("Gets or sets whether 3D charts are drawn stacked.")]
		[Category ("Appearance")]
		[DefaultValue (false)]
		public bool Stacked
		{
			get { return chart.Stacked; }
			set
			{
				if (chart.Stacked != value)
				{
					chart.Stacked = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		[Category ("Appearance")]
		[Description ("Gets or sets whether lines are shaped as curves.")]
		[DefaultValue (false)]
		public bool Curve
		{
			get { return chart.Curve; }
			set
			{
				if (chart.Curve != value)
				{
					chart.Curve = value;
					UpdateChartInternal ();
					Invalidate ();
				}
			}
		}

		/// <summary>
		/// A null value is stored as an empty string before anything is built. A non-empty value
		/// immediately builds lists from the current data source and assigns them through XData,
		/// which refreshes. An empty value only clears the stored names and leaves XData as it was,
		/// for example keeping the constructor's sample series.
		/// </summary>
		[Category ("Data")]
		[TypeConverter (typeof (ChartTypeConverter))]
		[Description ("Gets or sets the names of fields in the data source used to populate the XData list.")]
		[DefaultValue ("")]
		public string XDataFields
		{
			get { return xDataFields; }
			set
			{
				xDataFields = value != null ? value : "";
				if (xDataFields != null && xDataFields != "")
					XData = ArrayListArrayFromData (xDataFields);
			}
		}

		/// <summary>
		/// Same store-then-build sequence as XDataFields, targeting YData. Setting it again
		/// rebuilds from whatever the data source holds at that moment.
		/// </summary>
		[DefaultValue ("")]
		[Description ("Gets or sets the name of fields in the data source used to populate the YData list.")]
		[Category ("Data")]
		[TypeConverter (typeof (ChartTypeConverter))]
		public string YDataFields
		{
			get { return yDataFields; }
			set
			{
				yDataFields = value != null ? value : "";
				if (yDataFields != null && yDataFields != "")
					YData = ArrayListArrayFromData (yDataFields);
			}
		}

		/// <summary>
		/// Builds Labels the same way. The new list always differs by reference from the current
		/// one, so the Labels setter always refreshes here.
		/// </summary>
		[Description ("Gets or sets the names of fields in the data source used to populate the Labels list.")]
		[TypeConverter (typeof (ChartTypeConverter))]
		[DefaultValue ("")]
		[Category ("Data")]
		public string LabelsFields
		{
			get { return labelsFields; }
			set
			{
				labelsFields = value != null ? value : "";
				if (labelsFields != null && labelsFields != "")
					Labels = ArrayListArrayFromData (labelsFields);
			}
		}

		/// <summary>
		/// Same sequence, targeting Y2ScatterLabels. DataBindInternal repeats this build on the
		/// next binding pass as long as the names stay non-empty.
		/// </summary>
		[Category ("Data")]
		[TypeConverter (typeof (ChartTypeConverter))]
		[DefaultValue ("")]
		[Description ("Gets or sets the names of fields in the data source used to populate the Y2ScatterLabels list.")]
		public string Y2ScatterLabelsFields
		{
			get { return y2ScatterLabelsFields; }
			set
			{
				y2ScatterLabelsFields = value != null ? value : "";
				if (y2ScatterLabelsFields != null && y2ScatterLabelsFields != "")
					Y2ScatterLabels = ArrayListArrayFromData (y2ScatterLabelsFields);
			}
		}
	}
}
