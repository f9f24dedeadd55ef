using System;
using System.ComponentModel;
using System.Collections;
using System.Drawing.Design;

namespace MindFusion.Charting.WebForms
{
	/// <summary>
	/// Represents a pie chart. 
	/// </summary>
	[System.ComponentModel.LicenseProvider(typeof(RegistryLicenseProvider))]
	[System.Web.UI.ToolboxData("<{0}:PieChart runat=server></{0}:PieChart>")]
	[DefaultProperty("Text")]
	public class PieChart : Chart, ISupportInitialize
	{
		/// <summary>
		/// Initializes a new instance of the PieChart class.
		/// </summary>
		public PieChart()
		{
			// The "as" cast gives null when chart is null or is not a
			// MindFusion.Charting.PieChart. InitInternal assigns pchart again in both of its
			// branches, so every property accessor below depends on InitInternal having run before
			// it.
			pchart = chart as MindFusion.Charting.PieChart;
			// Empty strings rather than null mark a field as unbound. DataBindInternal then skips
			// it, and the value matches the DefaultValue("") attribute, so the designer does not
			// persist it.
			dataField = "";
			outerLabelsField = "";
			innerLabelsField = "";
		}
		private MindFusion.Charting.PieChart pchart;

		#region Internal Members

		/// <summary>
		/// Creates the underlying chart only when none exists yet, so the sample chart appears only
		/// when nothing has been set. When a chart already exists, the typed reference is refreshed
		/// from it instead. This keeps pchart and chart pointing at the same object either way.
		/// </summary>
		internal override void InitInternal()
		{
			if (chart == null)
			{
				// The base chart and the typed reference must be the same object. Properties write
				// through pchart, while the base class works through chart. PieType.Pie3D here
				// matches the DefaultValue on the PieType property.
				chart = pchart = new MindFusion.Charting.PieChart(PieType.Pie3D);
				
				//init default specific properties
				pchart.BackgroundBrush = new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 240));
				// MultiColored makes the chart use one entry of ChartBrushes per slice rather than
				// a single colour for the whole pie.
				pchart.MultiColored = true;
				pchart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(12, 176, 12)));
				pchart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 64, 64)));
				pchart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 64)));
				pchart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(System.Drawing.Color.FromArgb(17, 17, 255)));
				pchart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(System.Drawing.Color.YellowGreen));

				// The sample chart shows the numbers inside the slices and draws no outer labels.
				// The OuterLabels set below are stored but not drawn until OuterLabelType is
				// changed.
				pchart.OuterLabelType = LabelType.Empty;
				pchart.InnerLabelType = LabelType.Data;

				// The sample chart has five values, five outer labels and five brushes, so each
				// slice gets its own colour when MultiColored is on. If you change the number of
				// values, keep the labels and brushes the same length to keep that one-to-one
				// match.
				pchart.Data = new double[] { 100, 60, 90.5, 73.33, 12.8 };
				pchart.OuterLabels = new string[] { "Set 1", "Set 2", "Set 3", "Set 4", "Set 5"	};
			}
			else 
				pchart = chart as MindFusion.Charting.PieChart;
		}
		
		/// <summary>
		/// Fills each list only when its field name is non-empty, so an unset field leaves the
		/// current list in place. That list may be the sample data or values set in markup. Each
		/// named field is read separately from the same retrievedData. With all three fields set,
		/// the source is enumerated three times, once for Data, once for OuterLabels and once for
		/// InnerLabels.
		/// </summary>
		internal override void DataBindInternal(IEnumerable retrievedData)
		{
			if (dataField != null && dataField != "")
				Data = ArrayListFromData(dataField, retrievedData);
			if (outerLabelsField != null && outerLabelsField != "")
				OuterLabels = ArrayListFromData(outerLabelsField, retrievedData);
			if (innerLabelsField != null && innerLabelsField != "")
				InnerLabels = ArrayListFromData(innerLabelsField, retrievedData);
		}

		/// <summary>
		/// Each control instance keeps its own default objects. The Reset methods assign these
		/// exact instances, and the ShouldSerialize methods compare against them with Equals. A
		/// property that has just been reset is therefore never written out by the designer.
		/// </summary>
		private MindFusion.Drawing.Pen DefaultOutlinePen = new MindFusion.Drawing.Pen(System.Drawing.Color.Black);

		private MindFusion.Drawing.Brush DefaultOuterLabelBackground = new MindFusion.Drawing.SolidBrush(System.Drawing.Color.LightBlue);

		private MindFusion.Drawing.Pen DefaultOuterLabelOutline = new MindFusion.Drawing.Pen(System.Drawing.Color.Black);

		private MindFusion.Drawing.Brush DefaultInnerLabelBackground = new MindFusion.Drawing.SolidBrush(System.Drawing.Color.LightBlue);

		private MindFusion.Drawing.Pen DefaultInnerLabelOutline = new MindFusion.Drawing.Pen(System.Drawing.Color.Black);

		#endregion

		#region ISupportInitialize interface

		/// <summary>
		/// Not applicable.
		/// </summary>
		public void BeginInit()
		{
			//do nothing
		}

		/// <summary>
		/// Not applicable.
		/// </summary>
		public void EndInit()
		{
			//do nothing
		}

		#endregion

		#region Chart specific properties and methods
		
		/// <summary>
		/// Gets or sets a string suffix drawn after the label.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets a string suffix drawn after the label.")]
		[System.ComponentModel.DefaultValue("")]
		public string LabelSuffix
		{
			get 
			{
				return pchart.LabelSuffix;
			}
			set
			{
				// Writes to the underlying chart only when the value actually changes. The same
				// compare-then-assign pattern is used by the scalar properties below, so
				// reassigning an equal value leaves the chart untouched.
				if(pchart.LabelSuffix != value)
				{
					pchart.LabelSuffix = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets a string prefix drawn before the label.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets a string prefix drawn before the label.")]
		[System.ComponentModel.DefaultValue("")]
		public string LabelPrefix
		{
			get 
			{
				return pchart.LabelPrefix;
			}
			set
			{
				if(pchart.LabelPrefix != value)
				{
					pchart.LabelPrefix = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the length of the pointer to the outer label.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the length of the pointer to the outer label.")]
		[System.ComponentModel.DefaultValue(10.0f)]
		public float PointerLength
		{
			get 
			{
				return pchart.PointerLength;
			}
			set
			{
				if(pchart.PointerLength != value)
				{
					pchart.PointerLength = value;
				}
			}
		}

		/// <summary>
		/// Gets or sets the format of numbers drawn as inner labels.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the format of numbers drawn as inner labels.")]
		[System.ComponentModel.DefaultValue(typeof(NumberFormat), "Fixed_point")]
		public NumberFormat InnerLabelFormat
		{
			get 
			{
				return pchart.InnerLabelFormat;
			}
			set
			{
				if(pchart.InnerLabelFormat != value)
				{
					pchart.InnerLabelFormat = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the format of numbers drawn as outer labels.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the format of numbers drawn as outer labels.")]
		[System.ComponentModel.DefaultValue(typeof(NumberFormat), "Fixed_point")]
		public NumberFormat OuterLabelFormat
		{
			get 
			{
				return pchart.OuterLabelFormat;
			}
			set
			{
				if(pchart.OuterLabelFormat != value)
				{
					pchart.OuterLabelFormat = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the division coefficient for data numbers.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the division coefficient for data numbers.")]
		[System.ComponentModel.DefaultValue(Double.NaN)]
		public double DivisionCoef
		{
			// NaN is the declared default, and NaN compares unequal to every value, including NaN
			// itself. The check in the setter therefore never skips an assignment of NaN.
			get 
			{
				return pchart.DivisionCoef;
			}
			set
			{
				// When both values are NaN this test is true, so assigning NaN again still writes
				// it through.
				if(pchart.DivisionCoef != value)
				{
					pchart.DivisionCoef = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets a label that indicates the unit of measure when data numbers are cancelled.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets a label that indicates the unit of measure when data numbers are cancelled.")]
		[System.ComponentModel.DefaultValue("")]
		public string DivisionLabel
		{
			get 
			{
				return pchart.DivisionLabel;
			}
			set
			{
				if(pchart.DivisionLabel != value)
				{
					pchart.DivisionLabel = value;
				}
			}
		}

		/// <summary>
		/// Gets or sets the pen for drawing the pie and pieces outlining.
		/// </summary>
		[System.ComponentModel.Category("Apperance")]
		[System.ComponentModel.Description("Gets or sets the pen for drawing the pie and pieces outlining.")]
		public MindFusion.Drawing.Pen OutlinePen
		{
			get 
			{
				return pchart.OutlinePen;
			}
			set
			{
				// The comparison uses the reference operator unless the pen type overloads it. A
				// different pen object with the same appearance is still assigned.
				if(pchart.OutlinePen != value)
				{
					pchart.OutlinePen = value;
				}
			}
		}
		/// <summary>
		/// Restores the per-instance default pen, which is the same object
		/// ShouldSerializeOutlinePen compares against.
		/// </summary>
		private void ResetOutlinePen()
		{
			pchart.OutlinePen = DefaultOutlinePen;
		}

		/// <summary>
		/// The designer writes OutlinePen into the page markup only when it differs from
		/// DefaultOutlinePen, and Equals decides that difference.
		/// </summary>
		private bool ShouldSerializeOutlinePen()
		{
			return !(pchart.OutlinePen.Equals(DefaultOutlinePen));
		}

		/// <summary>
		/// Gets or sets the chart data. Separate the numbers with commas (,).
		/// </summary>
		[System.ComponentModel.Category("Data")]
		[System.ComponentModel.Description("Gets or sets the chart data. Separate the numbers with commas (,).")]
		[System.ComponentModel.TypeConverter(typeof(MindFusion.Charting.Design.DoubleCollectionConverter))]
		[System.ComponentModel.Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(UITypeEditor))]
		public IList Data
		{
			get
			{
				// return a simple one-dimensional collection that won't be disposed		
				if (InDesignMode)
					return new DoubleCollection(pchart.Data);

				else
					return pchart.Data;
			}
			// Unlike the scalar properties, this setter assigns without comparing first. Assigning
			// the same list again still passes it to the underlying chart.
			set
			{
				pchart.Data = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the distance of the detached piece to the center of the pie as a percentage from the radius length.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the distance of the detached piece to the center of the pie as a percentage from the radius length.")]
		[System.ComponentModel.DefaultValue(20)]
		public float PieceOutPercent
		{
			// Given as a percentage of the radius. With RadiusLength 100 and the default 20, a
			// detached piece sits 20 units out from the centre.
			get 
			{
				return pchart.PieceOutPercent;
			}
			set
			{
				if(pchart.PieceOutPercent != value)
				{
					pchart.PieceOutPercent = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the start angle of the chart.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the start angle of the chart.")]
		[System.ComponentModel.DefaultValue(0)]
		public float StartAngle
		{
			get 
			{
				return pchart.StartAngle;
			}
			set
			{
				if(pchart.StartAngle != value)
				{
					pchart.StartAngle = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the 0-based index of the detached piece. Set to a value greater than the pieces count to detach them all.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the 0-based index of the detached piece. Set to a value greater than the pieces count to detach them all.")]
		[System.ComponentModel.DefaultValue(-1)]
		public int PieceOutIndex
		{
			// The default of -1 means no piece is detached. A value greater than the piece count
			// detaches every piece. For example, with the five sample values, an index of 5 or
			// more detaches them all.
			get 
			{
				return pchart.PieceOutIndex;
			}
			set
			{
				if(pchart.PieceOutIndex != value)
				{
					pchart.PieceOutIndex = value;
				}
			}
		}

		/// <summary>
		/// Gets or sets the thickness of 3D pies.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the thickness of 3D pies.")]
		[System.ComponentModel.DefaultValue(20.0f)]
		public float Pie3DThickness
		{
			get 
			{
				return pchart.Pie3DThickness;
			}
			set
			{
				if(pchart.Pie3DThickness != value)
				{
					pchart.Pie3DThickness = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the thickness of the doughut as a percentage from the radius length. Values should be in the interval [0, 100].
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the thickness of the doughut as a percentage from the radius length. Values should be in the interval [0, 100].")]
		[System.ComponentModel.DefaultValue(50)]
		public int DoughnutThickness
		{
			// Given as a percentage of the radius and expected to lie between 0 and 100. With
			// RadiusLength 100, the default of 50 gives a ring 50 units thick.
			get 
			{
				return pchart.DoughnutThickness;
			}
			set
			{
				if(pchart.DoughnutThickness != value)
				{
					pchart.DoughnutThickness = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the chart's perspective.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the chart's perspective.")]
		[System.ComponentModel.DefaultValue(30)]
		public int Pie3DTension
		{
			get 
			{
				return pchart.Pie3DTension;
			}
			set
			{
				if(pchart.Pie3DTension != value)
				{
					pchart.Pie3DTension = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the location of inner labels to the pie center as a percentage from the radius length.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the location of inner labels to the pie center as a percentage from the radius length.")]
		[System.ComponentModel.DefaultValue(50)]
		public int InnerLabelPosition
		{
			// Given as a percentage of the radius. With RadiusLength 100 and the default 50, inner
			// labels sit 50 units from the centre.
			get 
			{
				return pchart.InnerLabelPosition;
			}
			set
			{
				if(pchart.InnerLabelPosition != value)
				{
					pchart.InnerLabelPosition = value;
				}
			}
		}

		/// <summary>
		/// Gets or sets custom labels drawn outside pie pieces. Separate them with commas (,).
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets custom labels drawn outside pie pieces. Separate them with commas (,).")]
		[System.ComponentModel.TypeConverter(typeof(MindFusion.Charting.Design.StringCollectionConverter))]
		[System.ComponentModel.Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(UITypeEditor))]
		public IList OuterLabels
		{
			get
			{
				// return a simple one-dimensional collection that won't be disposed		
				if (InDesignMode)
					return new StringCollection(pchart.OuterLabels);

				else
					return pchart.OuterLabels;
			}
			// Assigns without comparing first, the same as the Data setter.
			set
			{
				pchart.OuterLabels = value;
			}
		}
		private void ResetOuterLabels()
		{
			pchart.OuterLabels = new StringCollection();
		}

		/// <summary>
		/// Labels are persisted only when at least one exists. ResetOuterLabels installs an empty
		/// collection, so after a reset nothing is written to the markup.
		/// </summary>
		private bool ShouldSerializeOuterLabels()
		{
			return (pchart.OuterLabels.Count > 0);
		}

		/// <summary>
		/// Gets or sets the type of labels drawn outside pie pieces.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the type of labels drawn outside pie pieces.")]
		[System.ComponentModel.DefaultValue(LabelType.Empty)]
		public LabelType OuterLabelType
		{
			get 
			{
				return pchart.OuterLabelType;
			}
			set
			{
				if(pchart.OuterLabelType != value)
				{
					pchart.OuterLabelType = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the type of border drawn around outer labels.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the type of border drawn around outer labels.")]
		[System.ComponentModel.DefaultValue(Border.None)]
		public Border OuterLabelBorder
		{
			get 
			{
				return pchart.OuterLabelBorder;
			}
			set
			{
				if(pchart.OuterLabelBorder != value)
				{
					pchart.OuterLabelBorder = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the brush for filling the background of outer labels when drawn with border.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the brush for filling the background of outer labels when drawn with border.")]
		public MindFusion.Drawing.Brush OuterLabelBackground
		{
			get 
			{
				return pchart.OuterLabelBackground;
			}
			set
			{
				if(pchart.OuterLabelBackground != value)
				{
					pchart.OuterLabelBackground = value;
				}
			}
		}
		/// <summary>
		/// Restores the per-instance default brush, which is the same object
		/// ShouldSerializeOuterLabelBackground compares against.
		/// </summary>
		private void ResetOuterLabelBackground()
		{
			pchart.OuterLabelBackground = DefaultOuterLabelBackground;
		}

		private bool ShouldSerializeOuterLabelBackground()
		{
			return !(pchart.OuterLabelBackground.Equals(DefaultOuterLabelBackground));
		}

		/// <summary>
		/// Gets or sets the pen for drawing the outline of the label border for outer labels.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the pen for drawing the outline of the label border for outer labels.")]
		public MindFusion.Drawing.Pen OuterLabelOutline
		{
			get 
			{
				return pchart.OuterLabelOutline;
			}
			set
			{
				if(pchart.OuterLabelOutline != value)
				{
					pchart.OuterLabelOutline = value;
				}
			}
		}
		/// <summary>
		/// Restores the per-instance default pen, which is the same object
		/// ShouldSerializeOuterLabelOutline compares against.
		/// </summary>
		private void ResetOuterLabelOutline()
		{
			pchart.OuterLabelOutline = DefaultOuterLabelOutline;
		}

		private bool ShouldSerializeOuterLabelOutline()
		{
			return !(pchart.OuterLabelOutline.Equals(DefaultOuterLabelOutline));
		}
		
		/// <summary>
		/// Gets or sets the margin between the outer label and its border.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the margin between the outer label and its border.")]
		[System.ComponentModel.DefaultValue(3.0f)]
		public float OuterLabelBorderMargin
		{
			get 
			{
				return pchart.OuterLabelBorderMargin;
			}
			set
			{
				if(pchart.OuterLabelBorderMargin != value)
				{
					pchart.OuterLabelBorderMargin = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the type of border drawn around inner labels.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the type of border drawn around inner labels.")]
		[System.ComponentModel.DefaultValue(Border.None)]
		public Border InnerLabelBorder
		{
			get 
			{
				return pchart.InnerLabelBorder;
			}
			set
			{
				if(pchart.InnerLabelBorder != value)
				{
					pchart.InnerLabelBorder = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the brush for filling the background of the border for inner labels.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the brush for filling the background of the border for inner labels.")]
		public MindFusion.Drawing.Brush InnerLabelBackground
		{
			get 
			{
				return pchart.InnerLabelBackground;
			}
			set
			{
				if(pchart.InnerLabelBackground != value)
				{
					pchart.InnerLabelBackground = value;
				}
			}
		}
		/// <summary>
		/// Restores the per-instance default brush, which is the same object
		/// ShouldSerializeInnerLabelBackground compares against.
		/// </summary>
		private void ResetInnerLabelBackground()
		{
			pchart.InnerLabelBackground = DefaultInnerLabelBackground;
		}

		private bool ShouldSerializeInnerLabelBackground()
		{
			return !(pchart.InnerLabelBackground.Equals(DefaultInnerLabelBackground));
		}

		/// <summary>
		/// Gets or sets the pen for drawing the outline of the label border for inner labels.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the pen for drawing the outline of the label border for inner labels.")]
		public MindFusion.Drawing.Pen InnerLabelOutline
		{
			get 
			{
				return pchart.InnerLabelOutline;
			}
			set
			{
				if(pchart.InnerLabelOutline != value)
				{
					pchart.InnerLabelOutline = value;
				}
			}
		}
		/// <summary>
		/// Restores the per-instance default pen, which is the same object
		/// ShouldSerializeInnerLabelOutline compares against.
		/// </summary>
		private void ResetInnerLabelOutline()
		{
			pchart.InnerLabelOutline = DefaultInnerLabelOutline;
		}

		private bool ShouldSerializeInnerLabelOutline()
		{
			return !(pchart.InnerLabelOutline.Equals(DefaultInnerLabelOutline));
		}
		
		/// <summary>
		/// Gets or sets the margin between the inner label and its border.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the margin between the inner label and its border.")]
		[System.ComponentModel.DefaultValue(3.0f)]
		public float InnerLabelBorderMargin
		{
			get 
			{
				return pchart.InnerLabelBorderMargin;
			}
			set
			{
				if(pchart.InnerLabelBorderMargin != value)
				{
					pchart.InnerLabelBorderMargin = value;
				}
			}
		}

		/// <summary>
		/// Gets or sets custom labels drwan inside pie pieces. Separate them with commas (,).
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets custom labels drwan inside pie pieces. Separate them with commas (,).")]
		[System.ComponentModel.TypeConverter(typeof(MindFusion.Charting.Design.StringCollectionConverter))]
		[System.ComponentModel.Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(UITypeEditor))]
		public IList InnerLabels
		{
			get
			{
				// return a simple one-dimensional collection that won't be disposed		
				if (InDesignMode)
					return new StringCollection(pchart.InnerLabels);

				else
					return pchart.InnerLabels;
			}
			set
			{
				pchart.InnerLabels = value;
			}
		}
		private void ResetInnerLabels()
		{
			pchart.InnerLabels = new StringCollection();
		}

		/// <summary>
		/// Labels are persisted only when at least one exists. ResetInnerLabels installs an empty
		/// collection, so after a reset nothing is written to the markup.
		/// </summary>
		private bool ShouldSerializeInnerLabels()
		{
			return (pchart.InnerLabels.Count > 0);
		}

		/// <summary>
		/// Gets or sets the type of labels drawn inside pie pieces.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the type of labels drawn inside pie pieces.")]
		[System.ComponentModel.DefaultValue(LabelType.Empty)]
		public LabelType InnerLabelType
		{
			get 
			{
				return pchart.InnerLabelType;
			}
			set
			{
				if(pchart.InnerLabelType != value)
				{
					pchart.InnerLabelType = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets pie margins.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets pie margins.")]
		[System.ComponentModel.DefaultValue(-1.0f)]
		public float PieMargins
		{
			get 
			{
				return pchart.PieMargins;
			}
			set
			{
				if(pchart.PieMargins != value)
				{
					pchart.PieMargins = value;
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the length of the pie radius.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the length of the pie radius.")]
		[System.ComponentModel.DefaultValue(100.0f)]
		public float RadiusLength
		{
			get 
			{
				return pchart.RadiusLength;
			}
			set
			{
				if(pchart.RadiusLength != value)
				{
					pchart.RadiusLength = value;
				}
			}
		}

		/// <summary>
		/// Gets or sets the type of the pie.
		/// </summary>
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Gets or sets the type of the pie.")]
		[System.ComponentModel.DefaultValue(PieType.Pie3D)]
		public PieType PieType
		{
			get 
			{
				return pchart.PieType;
			}
			set
			{
				if(pchart.PieType != value)
				{
					pchart.PieType = value;
				}
			}
		}

		/// <summary>
		/// Holds the name of the field bound to Data. An empty string leaves Data as it is during
		/// binding.
		/// </summary>
		private string dataField;

		/// <summary>
		/// Gets or sets the name of the data field that populates the Data list.
		/// </summary>
		[System.ComponentModel.Category("Data")]
		[System.ComponentModel.Description("Gets or sets the name of the data field that populates the Data list.")]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		public String DataField
		{
			get
			{
				return dataField;
			}
			set
			{
				// The field name is stored even before initialization. OnDataPropertyChanged is
				// raised only once Initialized is true. Names assigned while the page is still
				// applying declared attributes therefore do not trigger a rebind before the
				// control is ready.
				dataField = value;
				if (Initialized)
					OnDataPropertyChanged();
			}
		}
		
		/// <summary>
		/// Holds the name of the field bound to OuterLabels. An empty string leaves OuterLabels as
		/// it is during binding.
		/// </summary>
		private string outerLabelsField;

		/// <summary>
		/// Gets or sets the name of the field in the data source that populates the OuterLabels list.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the name of the field in the data source that populates the OuterLabels list.")]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		public String OuterLabelsField
		{
			get
			{
				return outerLabelsField;
			}
			set
			{
				// Follows the same rule as DataField. The name is stored at once, and the data
				// change is signalled only after initialization.
				outerLabelsField = value;
				if (Initialized)
					OnDataPropertyChanged();
			}
		}
		
		/// <summary>
		/// Holds the name of the field bound to InnerLabels. An empty string leaves InnerLabels as
		/// it is during binding.
		/// </summary>
		private string innerLabelsField;
		/// <summary>
		/// Gets or sets the name of the field in the data source that populates the InnerLabels list.
		/// </summary>
		[System.ComponentModel.Category("Labels")]
		[System.ComponentModel.Description("Gets or sets the name of the field in the data source that populates the InnerLabels list.")]
		[System.ComponentModel.DefaultValue("")]
		[System.ComponentModel.TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
		public String InnerLabelsField
		{
			get
			{
				return innerLabelsField;
			}
			set
			{
				// Follows the same rule as DataField. The name is stored at once, and the data
				// change is signalled only after initialization.
				innerLabelsField = value;
				if (Initialized)
					OnDataPropertyChanged();
			}
		}

		#endregion
	}
}
