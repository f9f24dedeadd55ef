/*
 * Wraps a charting-library bar chart as a Web Forms control. Every appearance property reads and
 * writes the wrapped chart held in bchart, so the control keeps almost no state of its own. bchart
 * must be non-null before any property is used; the constructor and InitInternal both set it from
 * the base class's chart. DataBindInternal fills Data and the label lists from a data source by
 * the field-name strings. The Reset/ShouldSerialize pairs tell the designer which values to
 * persist.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.Web.UI.Design;
using System.Web.UI;
using MindFusion.Charting;
using MindFusion.Charting.Design;
using SolidBrush = MindFusion.Drawing.SolidBrush;

namespace MindFusion.Charting.WebForms
{
	/// <summary>
	/// ParseChildren(true) maps nested markup to properties rather than child controls.
	/// LicenseProvider routes license checks through RegistryLicenseProvider, which also sets
	/// InDesignMode on the instance at design time.
	/// </summary>
	[ToolboxData("<{0}:BarChart runat=server></{0}:BarChart>")]
    [LicenseProvider(typeof(RegistryLicenseProvider))]
    [ParseChildren(true)]
    [PersistChildren(false)]
    [DefaultProperty("Text")]
	public class BarChart : AxesChart, ISupportInitialize
	{
		public BarChart() : base()
		{
			// The 'as' cast yields null when chart is null or not a bar chart, so InitInternal
			// sets bchart again after creating or adopting the chart.
			bchart = chart as MindFusion.Charting.BarChart;

		    // Empty field-name strings make DataBindInternal skip the matching list, leaving any
		    // values set in markup or the designer in place.
		    dataFields = "";
			topLabelsFields = "";
			innerLabelsFields = "";
			clusterLabelsField = "";
		}

		internal override void InitInternal()
		{
			if(chart == null)
			{
				// Single3D, like the DistBtwBars 30 and BarWidth 20 below, matches the
				// DefaultValue attribute of its property. If one changes without the other, the
				// designer will persist or drop values incorrectly.
				chart = bchart = new MindFusion.Charting.BarChart(BarType.Single3D);
				bchart.BackgroundBrush = new SolidBrush(Color.FromArgb(255, 255, 240));

				// With MultiColored on, the four brushes act as a palette for bars rather than one
				// fill for the whole chart.
				bchart.MultiColored = true;
				bchart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(12, 176, 12)));
				bchart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(255, 64, 64)));
				bchart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(255, 255, 64)));
				bchart.ChartBrushes.Add(new SolidBrush(Color.FromArgb(17, 17, 255)));

				bchart.DistBtwBars = 30;
				bchart.BarWidth = 20;

				bchart.Depth3D = 20;
				bchart.Offset = 20;

				// CustomText makes the X axis draw the XLabels strings added below, not numbers.
				// The Default* settings keep the designer's default in line.
				bchart.XAxisSettings.LabelType = AxisLabelType.CustomText;
				bchart.XAxisSettings.DefaultAxisLabelType = AxisLabelType.CustomText;
				bchart.XAxisSettings.RotationAngle = 0;
				bchart.YAxisSettings.DrawZero = true;
				bchart.YAxisSettings.DefaultDrawZero = true;
				bchart.YAxisSettings.LabelType = AxisLabelType.AutoScale;

				// One sample series of four values lines up with the four X labels, one label per
				// bar.
				bchart.Data.Add(new ArrayList(new double[] {100, 60, 90.5, 73.33}));
				bchart.XLabels.Add(new ArrayList(new string[] 
					{ "March", "April", "May", "June" }));
				// This return skips the axesChart assignment below, so axesChart is set here as well.
				axesChart = bchart;
				return;
			}
			else
			{
				// An existing chart is adopted as-is, without the sample settings above.
				bchart = chart as MindFusion.Charting.BarChart;
			}

			axesChart = bchart;
		}

		internal override void DataBindInternal(IEnumerable retrievedData)
		{
			// The base binding runs first. Each non-empty field string then replaces its list
			// completely; empty ones leave the list unchanged.
			base.DataBindInternal(retrievedData);

			// The same helper fills Data, TopLabels and InnerLabels because each holds one list
			// per named field, the shape these properties use per series.
			if (dataFields != null && dataFields != "")
				Data = ArrayListArrayFromData(dataFields, retrievedData);

			if (topLabelsFields != null && topLabelsFields != "")
				TopLabels = ArrayListArrayFromData(topLabelsFields, retrievedData);

			if (innerLabelsFields != null && innerLabelsFields != "")
				InnerLabels = ArrayListArrayFromData(innerLabelsFields, retrievedData);

			// ClusterLabels is one flat list of labels, so a single field is read with the
			// single-list helper.
			if (clusterLabelsField != null && clusterLabelsField != "")
				ClusterLabels = ArrayListFromData(clusterLabelsField, retrievedData);
		}

		/// <summary>
		/// Both ISupportInitialize methods are empty, so nothing is deferred between BeginInit and
		/// EndInit.
		/// </summary>
		public void BeginInit()
		{
		}

		public void EndInit()
		{
		}

		[Category("Appearance")]
		[Description("Gets or sets the type of the bar chart.")]
		[DefaultValue(typeof(BarType), "Single3D")]
		public BarType BarType
		{
			get
			{
				return bchart.BarType;
			}

			set
			{
				// The setters in this class assign only on change. For enums and numbers this
				// compares values; for lists, brushes and pens it compares references.
				if (bchart.BarType != value)
				{
					bchart.BarType = value;
				}
			}
		}

		[Category("Appearance")]
		[Description("Gets or sets the layout of multi-series bars.")]
		[DefaultValue(typeof(BarSeriesLayout), "InRow")]
		public BarSeriesLayout BarSeriesLayout
		{
			get
			{
				return bchart.BarSeriesLayout;
			}

			set
			{
				if (bchart.BarSeriesLayout != value)
				{
					bchart.BarSeriesLayout = value;
				}
			}
		}

		[Category("Appearance")]
		[Description("Gets or sets whether bars are drawn as cylinders.")]
		[DefaultValue(false)]
		public bool Cylinder
		{
			get
			{
				return bchart.Cylinder;
			}

			set
			{
				if (bchart.Cylinder != value)
				{
					bchart.Cylinder = value;
				}
			}
		}

		[Category("Appearance")]
		[Description("Gets or sets the tension of cylinders.")]
		[DefaultValue(30)]
		public int CylinderTension
		{
			get
			{
				return bchart.CylinderTension;
			}

			set
			{
				if (bchart.CylinderTension != value)
				{
					bchart.CylinderTension = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets custom labels drawn at bar groups or clusters in multi-series charts. Separate the labels with commas (,).")]
		[Editor(typeof(NoEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(StringCollectionConverter))]
		public IList ClusterLabels
		{
			get
			{
				// The designer gets a StringCollection built over the chart's labels, matching the
				// StringCollectionConverter on this property. At run time the chart's own list is
				// returned.
				if (this.InDesignMode)
				{
					return new StringCollection(bchart.ClusterLabels);
				}
				else
				{
					return bchart.ClusterLabels;
				}
			}

			set
			{
				bchart.ClusterLabels = value;
			}
		}

	    /// <summary>
	    /// Designer reflection finds Reset&lt;Name&gt; and ShouldSerialize&lt;Name&gt; methods by
	    /// name, so renaming a property means renaming its pair too.
	    /// </summary>
	    private void ResetClusterLabels()
		{
			bchart.ClusterLabels = new StringCollection();
		}

		private bool ShouldSerializeClusterLabels()
		{
			// Cluster labels are persisted only when at least one label exists.
			return (bchart.ClusterLabels.Count > 0);
		}

		[Category("Labels")]
		[Description("Gets or sets the alignment of labels drawn inside bars.")]
		[DefaultValue(typeof(StringAlignment), "Center")]
		public StringAlignment InnerLabelAlignment
		{
			get
			{
				return bchart.InnerLabelAlignment;
			}

			set
			{
				if (bchart.InnerLabelAlignment != value)
				{
					bchart.InnerLabelAlignment = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the border drawn around inner bar labels.")]
		[DefaultValue(typeof(Border), "None")]
		public Border InnerLabelBorder
		{
			get
			{
				return bchart.InnerLabelBorder;
			}

			set
			{
				if (bchart.InnerLabelBorder != value)
				{
					bchart.InnerLabelBorder = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the brush for filling the background of inner labels when drawn with border.")]
		public MindFusion.Drawing.Brush InnerLabelBackground
		{
			get
			{
				return (bchart.InnerLabelBackground);
			}

			set
			{
				if (bchart.InnerLabelBackground != value)
				{
					bchart.InnerLabelBackground = value;
				}
			}
		}

		private void ResetInnerLabelBackground()
		{
			// After a reset the chart holds the very DefaultInnerLabelBackground object, so the
			// Equals test in ShouldSerializeInnerLabelBackground returns false and nothing is
			// written.
			bchart.InnerLabelBackground = DefaultInnerLabelBackground;
		}

		private bool ShouldSerializeInnerLabelBackground()
		{
			return !bchart.InnerLabelBackground.Equals(DefaultInnerLabelBackground);
		}

		[Category("Labels")]
		[Description("Gets or sets the pen for drawing the outline of inner labels when drawn with border.")]
		public MindFusion.Drawing.Pen InnerLabelOutline
		{
			get
			{
				return (bchart.InnerLabelOutline);
			}

			set
			{
				if (bchart.InnerLabelOutline != value)
				{
					bchart.InnerLabelOutline = value;
				}
			}
		}

		private void ResetInnerLabelOutline()
		{
			bchart.InnerLabelOutline = DefaultInnerLabelOutline;
		}

		private bool ShouldSerializeInnerLabelOutline()
		{
			return !bchart.InnerLabelOutline.Equals(DefaultInnerLabelOutline);
		}

		[Category("Appearance")]
		[Description("Gets or sets the margin between the inner label and its border.")]
		[DefaultValue(3f)]
		public float InnerLabelMargin
		{
			get
			{
				return bchart.InnerLabelMargin;
			}

			set
			{
				if (bchart.InnerLabelMargin != value)
				{
					bchart.InnerLabelMargin = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets custom labels drwan inside chart bars.")]
		[Editor(typeof(LabelsCollectionEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(LabelsCollectionConverter))]
		public IList InnerLabels
		{
			get
			{
				if (this.InDesignMode)
				{
					// In the designer a LabelsCollection is returned to suit the
					// LabelsCollectionEditor and converter. At run time the chart's own list is
					// returned.
					return new LabelsCollection(bchart.InnerLabels);
				}
				else
					return bchart.InnerLabels;
			}

			set
			{
				// IList comparison is by reference, so a different list with identical contents is
				// still assigned.
				if (bchart.InnerLabels != value)
				{
					bchart.InnerLabels = value;
				}
			}
		}

		private void ResetInnerLabels()
		{
			bchart.InnerLabels = new LabelsCollection();
		}

		private bool ShouldSerializeInnerLabels()
		{
			// Persisted unless IsEmptyList reports the list empty. This test differs from the
			// Count check used for ClusterLabels.
			return !IsEmptyList(bchart.InnerLabels);
		}

		[Category("Labels")]
		[Description("Gets or sets custom labels drwan at the top of the bars.")]
		[Editor(typeof(LabelsCollectionEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(LabelsCollectionConverter))]
		public IList TopLabels
		{
			get
			{
				if (this.InDesignMode)
				{
					return new LabelsCollection(bchart.TopLabels);
				}
				else
					return bchart.TopLabels;
			}

			set
			{
				if (bchart.TopLabels != value)
				{
					bchart.TopLabels = value;
				}
			}
		}

		private void ResetTopLabels()
		{
			bchart.TopLabels = new LabelsCollection();
		}

		private bool ShouldSerializeTopLabels()
		{
			// Same persistence rule as InnerLabels, applied to the top labels.
			return !IsEmptyList(bchart.TopLabels);
		}

		[Category("Labels")]
		[Description("Gets or sets the space between the top label and the edge of the bar.")]
		[DefaultValue(5f)]
		public float TopLabelOffset
		{
			get
			{
				return bchart.TopLabelOffset;
			}

			set
			{
				if (bchart.TopLabelOffset != value)
				{
					bchart.TopLabelOffset = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the angle of rotation for top labels.")]
		[DefaultValue(0f)]
		public float TopLabelRotAngle
		{
			get
			{
				return bchart.TopLabelRotAngle;
			}

			set
			{
				if (bchart.TopLabelRotAngle != value)
				{
					bchart.TopLabelRotAngle = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the border drawn around top labels.")]
		[DefaultValue(typeof(Border), "None")]
		public Border TopLabelBorder
		{
			get
			{
				return bchart.TopLabelBorder;
			}

			set
			{
				if (bchart.TopLabelBorder != value)
				{
					bchart.TopLabelBorder = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the brush for filling the background of top labels when drawn with border.")]
		public MindFusion.Drawing.Brush TopLabelBackground
		{
			get
			{
				return (bchart.TopLabelBackground);
			}

			set
			{
				if (bchart.TopLabelBackground != value)
				{
					bchart.TopLabelBackground = value;
				}
			}
		}

		private void ResetTopLabelBackground()
		{
			bchart.TopLabelBackground = DefaultTopLabelBackground;
		}

		private bool ShouldSerializeTopLabelBackground()
		{
			// Equality with the per-instance default brush decides persistence. A brush equal to
			// light blue is not written out.
			return !bchart.TopLabelBackground.Equals(DefaultTopLabelBackground);
		}

		[Category("Labels")]
		[Description("Gets or sets the pen for drawing the outline of top labels when drawn with border.")]
		public MindFusion.Drawing.Pen TopLabelOutline
		{
			get
			{
				return (bchart.TopLabelOutline);
			}

			set
			{
				if (bchart.TopLabelOutline != value)
				{
					bchart.TopLabelOutline = value;
				}
			}
		}

		private void ResetTopLabelOutline()
		{
			bchart.TopLabelOutline = DefaultTopLabelOutline;
		}

		private bool ShouldSerializeTopLabelOutline()
		{
			return !bchart.TopLabelOutline.Equals(DefaultTopLabelOutline);
		}

		[Category("Appearance")]
		[Description("Gets or sets the margin between the top label and its border.")]
		[DefaultValue(3f)]
		public float TopLabelMargin
		{
			get
			{
				return bchart.TopLabelMargin;
			}

			set
			{
				if (bchart.TopLabelMargin != value)
				{
					bchart.TopLabelMargin = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the type of labels drwan inside bars.")]
		[DefaultValue(typeof(LabelType), "Empty")]
		public LabelType InnerLabelType
		{
			get
			{
				return bchart.InnerLabelType;
			}

			set
			{
				if (bchart.InnerLabelType != value)
				{
					bchart.InnerLabelType = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the format of the numbers drawn as inner bar labels.")]
		[DefaultValue(typeof(NumberFormat), "Fixed_point")]
		public NumberFormat InnerLabelFormat
		{
			get
			{
				return bchart.InnerLabelFormat;
			}

			set
			{
				if (bchart.InnerLabelFormat != value)
				{
					bchart.InnerLabelFormat = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the type of the labels draw at the top of bars.")]
		[DefaultValue(typeof(LabelType), "Empty")]
		public LabelType TopLabelType
		{
			get
			{
				return bchart.TopLabelType;
			}

			set
			{
				if (bchart.TopLabelType != value)
				{
					bchart.TopLabelType = value;
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the format of the numbers drawn as top bar labels.")]
		[DefaultValue(typeof(NumberFormat), "Fixed_point")]
		public NumberFormat TopLabelFormat
		{
			get
			{
				return bchart.TopLabelFormat;
			}

			set
			{
				if (bchart.TopLabelFormat != value)
				{
					bchart.TopLabelFormat = value;
				}
			}
		}

		[Category("Data")]
		[Description("Gets or sets the data for the bar chart.")]
		[Editor(typeof(SeriesCollectionEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(SeriesCollectionConverter))]
		public IList Data
		{
			get
			{
				if (this.InDesignMode)
				{
					// The designer gets a SeriesCollection for the SeriesCollectionEditor. At run
					// time the chart's live data list is returned.
					return new SeriesCollection(bchart.Data);
				}
				else
				{
					return bchart.Data;
				}
			}

			set
			{
				if (bchart.Data != value)
				{
					bchart.Data = value;
				}
			}
		}

        /// <summary>
        /// 'new' hides the base class's ShouldSerializeData. Data is not persisted only when a data
        /// source exists and DataFields is non-empty. In that case DataBindInternal refills Data,
        /// so with a source bound and DataFields set the method returns false. With no source it
        /// returns true.
        /// </summary>
        private new bool ShouldSerializeData()
        {
            if (GetDataSource() != null && !String.IsNullOrEmpty(dataFields))
                return false;

            return true;
        }

		[Category("Appearance")]
		[Description("Gets or sets the width of the bar.")]
		[DefaultValue(20f)]
		public float BarWidth
		{
			get
			{
				return bchart.BarWidth;
			}

			set
			{
				if (bchart.BarWidth != value)
				{
					bchart.BarWidth = value;
				}
			}
		}

		[Category("Appearance")]
		[Description("Gets or sets the space between adjacent bars.")]
		[DefaultValue(30f)]
		public float DistBtwBars
		{
			get
			{
				return bchart.DistBtwBars;
			}

			set
			{
				if (bchart.DistBtwBars != value)
				{
					bchart.DistBtwBars = value;
				}
			}
		}

		[Category("Data")]
		[Description("Gets or sets the names of data source fields that populate the Data list.")]
		[DefaultValue("")]
		[TypeConverter(typeof(DataFieldConverter))]
		public string DataFields
		{
			get
			{
				return dataFields;
			}

			set
			{
				dataFields = value;
				// OnDataPropertyChanged fires only once Initialized is true, so field names
				// assigned before initialization do not trigger it.
				if (this.Initialized) OnDataPropertyChanged();
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the names of data source fields that populate the TopLabels list.")]
		[DefaultValue("")]
		[TypeConverter(typeof(DataFieldConverter))]
		public string TopLabelsFields
		{
			get
			{
				return topLabelsFields;
			}

			set
			{
				topLabelsFields = value;
				if (this.Initialized) OnDataPropertyChanged();
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the names of data source fields that populate the InnerLabels list.")]
		[DefaultValue("")]
		[TypeConverter(typeof(DataFieldConverter))]
		public string InnerLabelsFields
		{
			get
			{
				return innerLabelsFields;
			}

			set
			{
				innerLabelsFields = value;
				if (this.Initialized) OnDataPropertyChanged();
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the name of the data source field that populates the ClusterLabels list.")]
		[DefaultValue("")]
		[TypeConverter(typeof(DataFieldConverter))]
		public string ClusterLabelsField
		{
			get
			{
				return clusterLabelsField;
			}

			set
			{
				clusterLabelsField = value;
				// Unlike the other field strings, this names one field, matching the single-list
				// binding in DataBindInternal.
				if (this.Initialized) OnDataPropertyChanged();
			}
		}

        /// <summary>
        /// Field-name strings read by DataBindInternal. The constructor sets them to empty strings,
        /// and the setters accept any value, null included, which DataBindInternal then treats like
        /// empty.
        /// </summary>
        private string dataFields;
		private string topLabelsFields;
		private string innerLabelsFields;
		private string clusterLabelsField;
		/// <summary>
		/// A typed reference to the same object as the base class's chart, kept so properties can
		/// use bar-chart members without casting.
		/// </summary>
		private MindFusion.Charting.BarChart bchart;

		/// <summary>
		/// Per-instance defaults. The Reset methods assign these objects and the ShouldSerialize
		/// methods compare against them with Equals.
		/// </summary>
		private MindFusion.Drawing.Brush DefaultInnerLabelBackground =
			new MindFusion.Drawing.SolidBrush(Color.LightBlue);

		private MindFusion.Drawing.Brush DefaultTopLabelBackground =
			new MindFusion.Drawing.SolidBrush(Color.LightBlue);

		private MindFusion.Drawing.Pen DefaultInnerLabelOutline =
			new MindFusion.Drawing.Pen(Color.Black);

		private MindFusion.Drawing.Pen DefaultTopLabelOutline =
			new MindFusion.Drawing.Pen(Color.Black); 
	}
}
