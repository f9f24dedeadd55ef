using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Drawing.Design;

using MindFusion.Charting;
using MindFusion.Charting.Design;
using MindFusion.Drawing;

namespace MindFusion.Charting.WebForms
{
    /// <summary>
    /// Represents a radar chart ASP.NET server control.
    /// </summary>
    [DefaultProperty("Text")]
    [ToolboxData("<{0}:RadarChart runat=server></{0}:RadarChart>")]
    [LicenseProvider(typeof(RegistryLicenseProvider))]
    public class RadarChart : Chart, ISupportInitialize
    {
        /// <summary>
        /// Initializes a new instance of the RadarChart class.
        /// </summary>
        public RadarChart()
            : base()
        {
            // The base constructor may already have created the wrapped chart, so the typed
            // reference is taken here. It stays null if the base holds no radar chart, and
            // InitInternal then fills it in.
            rchart = chart as MindFusion.Charting.RadarChart;

            // The field names start as empty strings rather than null. This matches
            // DefaultValue("") in the property grid, and DataBindInternal skips every empty field,
            // so a fresh control binds nothing.
            dataFields = "";
            outerLabelsField = "";
            outerAxisLabelsField = "";
            innerAxisLabelsField = "";
        }

        /// <summary>
        /// Sets up the wrapped chart only when none exists yet. Otherwise it just refreshes the
        /// typed reference. Every wrapped property below reads and writes through rchart, so it
        /// must not be null once this has run.
        /// </summary>
        internal override void InitInternal()
        {
            if (chart == null)
            {
                // Both fields are assigned together so that chart and rchart always point at the
                // same object.
                chart = rchart = new MindFusion.Charting.RadarChart(MindFusion.Charting.RadarType.Radar2D);
                chart.BackgroundBrush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(255, 255, 240));

                // The sample chart gets one dotted alternative-axis pen, one red series pen and
                // one tomato brush. That is one entry per collection, matching the single sample
                // data series.
                MindFusion.Drawing.Pen p = new MindFusion.Drawing.Pen(Color.Black, 1.2f);
                p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
                rchart.AltAxesPens.Add(p);
                chart.ChartPens.Add(new MindFusion.Drawing.Pen(Color.Red, 2));
                chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.Tomato));

                // The sample data has one series of five values and five outer labels, so every
                // segment gets a label. To keep them lined up, add or remove a value and a label
                // together.
                rchart.Data.Add(new ArrayList(new double[] { 90.0, 60.5, 73.33, 22.18, 52.8 }));
                rchart.OuterLabels = new string[] { "Team 1", "Team 2", "Team 3", "Team 4", "Team 5" };
                // OuterAxisLabelType is set to its declared default, CustomText. The other
                // settings here differ from the declared defaults, so the designer treats them as
                // changed.
                rchart.OuterAxisLabelType = MindFusion.Charting.AxisLabelType.CustomText;
                rchart.OuterLabelFormat = MindFusion.Charting.NumberFormat.Fixed_point;
                rchart.InnerAxisLabelType = MindFusion.Charting.AxisLabelType.AutoScale;
                // With MinValue 0, MaxValue 100 and Span 20, the inner axis scale has ticks at 0,
                // 20, 40, 60, 80 and 100, which is six ticks. Every sample value (22.18 to 90.0)
                // falls inside this range.
                rchart.RadiusLength = 120;
                rchart.MinValue = 0;
                rchart.MaxValue = 100;
                rchart.Span = 20;
            }
            else
                rchart = chart as MindFusion.Charting.RadarChart;
        }

        /// <summary>
        /// Fills the chart lists from the retrieved rows. Each list is replaced only when its field
        /// name is set. A null or empty field name leaves the list that is already there untouched,
        /// including the design-time sample data. The four steps are independent, so their order
        /// does not matter.
        /// </summary>
        internal override void DataBindInternal(IEnumerable retrievedData)
        {
            // bind list data
            if ((dataFields != null) && (dataFields != ""))
            {
                // DataFields can name several fields. The result is a list of series, one per
                // field, while the label fields below each give a single flat list.
                this.Data = ArrayListArrayFromData(dataFields, retrievedData);
            }

            // bind outer labels
            if ((outerLabelsField != null) && (outerLabelsField != ""))
            {
                // Outer labels are matched to segments by position, so the label field should give
                // the same number of rows as each data series.
                this.OuterLabels = ArrayListFromData(outerLabelsField, retrievedData);
            }

            // bind outer axis labels
            if ((outerAxisLabelsField != null) && (outerAxisLabelsField != ""))
            {
                this.OuterAxisLabels = ArrayListFromData(outerAxisLabelsField, retrievedData);
            }

            // bind inner axis labels
            if ((innerAxisLabelsField != null) && (innerAxisLabelsField != ""))
            {
                this.InnerAxisLabels = ArrayListFromData(innerAxisLabelsField, retrievedData);
            }
        }

        /// <summary>
        /// These default pens are static and shared by every instance. The Reset methods assign
        /// this same shared object, and ShouldSerialize compares against it with Equals, so after a
        /// reset the pen is not written to markup. Changing the shared pen in place would change
        /// the default for every chart.
        /// </summary>
        static MindFusion.Drawing.Pen DefaultInnerAxisPen = new MindFusion.Drawing.Pen(Color.Black);
        static MindFusion.Drawing.Pen DefaultOuterAxisPen = new MindFusion.Drawing.Pen(Color.Black);

        #region Public Properties

        /// <summary>
        /// Gets or sets the format of numbers drawn as labels at the inner axis.
        /// </summary>
        [Category("Labels"), DefaultValue(typeof(NumberFormat), "Fixed_point"),
        Description("Gets or sets the format of numbers drawn as labels at the inner axis.")]
        public NumberFormat InnerLabelFormat
        {
            // Passes straight through to the wrapped chart. The setter assigns only when the value
            // differs, which is the same pattern every wrapped property below follows.
            get { return rchart.InnerLabelFormat; }
            set
            {
                if (rchart.InnerLabelFormat != value)
                {
                    rchart.InnerLabelFormat = value;
                }
            }
        }

        /// <summary>
        /// Backing field for DataFields. It is declared here, ahead of the label field properties.
        /// </summary>
        private string dataFields;
        /// <summary>
        /// Gets or sets the name of the field in the data source that populates the OuterLabels list.
        /// </summary>
        [TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
        [Category("Labels"),
        DefaultValue(""),
        Description("Gets or sets the name of the field in the data source that populates the OuterLabels list.")]
        public string OuterLabelsField
        {
            get
            {
                return outerLabelsField;
            }
            set
            {
                outerLabelsField = value;
                // Initialized guards against rebinding while markup attributes are still being
                // applied. Without it, each field attribute would set off its own bind pass.
                if (this.Initialized)
                {
                    this.OnDataPropertyChanged();
                }
            }
        }

        private string outerLabelsField;

        /// <summary>
        /// Gets or sets the name of the field in the data source that populates the OuterAxisLabels list.
        /// </summary>
        /// <remarks>
        /// <note type="caution">
        /// Setting this property will have no effect if the <see cref="P:MindFusion.Charting.WebForms.Chart.DataSource">DataSource</see>
        /// property is not set. Data binding will be performed after this property has been set if a data source is already assigned.
        /// </note>
        /// </remarks>
        [TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
        [Category("Labels"),
        DefaultValue(""),
        Description("Gets or sets the name of the field in the data source that populates the OuterAxisLabels list.")]
        public string OuterAxisLabelsField
        {
            get
            {
                return outerAxisLabelsField;
            }
            set
            {
                outerAxisLabelsField = value;
                if (this.Initialized)
                {
                    this.OnDataPropertyChanged();
                }
            }
        }

        private string outerAxisLabelsField;

        /// <summary>
        /// Gets or sets the name of the field in the data source that populates the InnerAxisLabels list.
        /// </summary>
        /// <remarks>
        /// <note type="caution">
        /// Setting this property will have no effect if the <see cref="P:MindFusion.Charting.WebForms.Chart.DataSource">DataSource</see>
        /// property is not set. Data binding will be performed after this property has been set if a data source is already assigned.
        /// </note>
        /// </remarks>
        [TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
        [Category("Labels"),
        DefaultValue(""),
        Description("Gets or sets the name of the field in the data source that populates the InnerAxisLabels list.")]
        public string InnerAxisLabelsField
        {
            get
            {
                return innerAxisLabelsField;
            }
            set
            {
                innerAxisLabelsField = value;
                if (this.Initialized)
                {
                    this.OnDataPropertyChanged();
                }
            }
        }

        private string innerAxisLabelsField;


		/// <summary>
		/// Gets or sets the names of the fields in the data source that populate the Data list.
		/// </summary>
		/// <remarks>
		/// <note type="caution">
        /// Setting this property will have no effect if the <see cref="P:MindFusion.Charting.WebForms.Chart.DataSource">DataSource</see>
		/// property is not set. Data binding will be performed after this property has been set.
		/// </note>
		/// </remarks>
        [TypeConverter(typeof(System.Web.UI.Design.DataFieldConverter))]
        [Category("Data"),
        DefaultValue(""),
        Description("Gets or sets the names of the fields in the data source that populate the Data list.")]
        public string DataFields
        {
            get
            {
                return dataFields;
            }
            set
            {
                dataFields = value;
                // Rebinding replaces the whole Data list, including any series entered by hand in
                // the designer.
                if (this.Initialized)
                {
                    this.OnDataPropertyChanged();
                }
            }
        }

        #endregion Public Properties



        #region ISupportIntialize implementation

        /// <summary>
        /// Signals the object that initialization is starting.
        /// </summary>
        public void BeginInit()
        {
        }

        /// <summary>
        /// Signals the object that initialization is complete.
        /// </summary>
        public void EndInit()
        {
        }

        #endregion ISupportIntialize implementation


        #region wrapped chart properties
        /// <summary>
        /// Gets or sets the format of numbers drawn as labels at radar segments.
        /// </summary>
        [Category("Labels"), DefaultValue(typeof(NumberFormat), "Fixed_point"),
        Description("Gets or sets the format of numbers drawn as labels at radar segments.")]
        public NumberFormat OuterLabelFormat
        {
            get { return rchart.OuterLabelFormat; }
            set
            {
                if (rchart.OuterLabelFormat != value)
                {
                    rchart.OuterLabelFormat = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the type of labels drawn at the outer axis.
        /// </summary>
        [Category("Labels"), DefaultValue(typeof(AxisLabelType), "CustomText"),
        Description("Gets or sets the type of labels drawn at the outer axis.")]
        public AxisLabelType OuterAxisLabelType
        {
            get { return rchart.OuterAxisLabelType; }
            set
            {
                if (rchart.OuterAxisLabelType != value)
                {
                    rchart.OuterAxisLabelType = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the type of labels drawn at the inner axis.
        /// </summary>
        [Category("Labels"), DefaultValue(typeof(AxisLabelType), "CustomText"),
        Description("Gets or sets the type of labels drawn at the inner axis.")]
        public AxisLabelType InnerAxisLabelType
        {
            get { return rchart.InnerAxisLabelType; }
            set
            {
                if (rchart.InnerAxisLabelType != value)
                {
                    rchart.InnerAxisLabelType = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the position of the inner axis.
        /// </summary>
        [Category("Appearance"), DefaultValue(typeof(Position), "Bottom"),
        Description("Gets or sets the position of the inner axis.")]
        public Position InnerAxisPosition
        {
            get { return rchart.InnerAxisPosition; }
            set
            {
                if (rchart.InnerAxisPosition != value)
                {
                    rchart.InnerAxisPosition = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the count of the alternative outer axes.
        /// </summary>
        [Category("Appearance"), DefaultValue(-1),
        Description("Gets or sets the count of the alternative outer axes.")]
        public int AltAxesCount
        {
            get { return rchart.AltAxesCount; }
            set
            {
                if (rchart.AltAxesCount != value)
                {
                    rchart.AltAxesCount = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the pen for drawing the inner axis.
        /// </summary>
        [Category("Graphics"),
        Description("Gets or sets the pen for drawing the inner axis.")]
        public MindFusion.Drawing.Pen InnerAxisPen
        {
            // The getter returns the chart's own pen object, so changes made to it in the property
            // grid apply to the chart directly.
            get { return rchart.InnerAxisPen; }
            set
            {
                if (rchart.InnerAxisPen != value)
                {
                    rchart.InnerAxisPen = value;
                }
            }
        }
        /// <summary>
        /// Resets the InnerAxisPen property.
        /// </summary>
        private void ResetInnerAxisPen()
        {
            // Assigns the shared static instance, so ShouldSerializeInnerAxisPen returns false
            // right after a reset.
            rchart.InnerAxisPen = DefaultInnerAxisPen;
        }
        /// <summary>
        /// The pen is persisted only when it differs from the default by Equals, not by reference.
        /// </summary>
        private bool ShouldSerializeInnerAxisPen()
        {
            return !rchart.InnerAxisPen.Equals(DefaultInnerAxisPen);
        }
        /// <summary>
        /// Gets or sets the pen for drawing the outer axis.
        /// </summary>
        [Category("Graphics"),
        Description("Gets or sets the pen for drawing the outer axis.")]
        public MindFusion.Drawing.Pen OuterAxisPen
        {
            get { return rchart.OuterAxisPen; }
            set
            {
                if (rchart.OuterAxisPen != value)
                {
                    rchart.OuterAxisPen = value;
                }
            }
        }
        /// <summary>
        /// Resets the OuterAxisPen property.
        /// </summary>
        private void ResetOuterAxisPen()
        {
            rchart.OuterAxisPen = DefaultOuterAxisPen;
        }
        private bool ShouldSerializeOuterAxisPen()
        {
            return !rchart.OuterAxisPen.Equals(DefaultOuterAxisPen);
        }
        /// <summary>
        /// Gets or sets the pens for drawing the alternative axes.
        /// </summary>
        [Category("Graphics"),
        Description("Gets or sets the pens for drawing the alternative axes.")]
        public PenCollection AltAxesPens
        {
            // Begins holding the one dotted pen from InitInternal, so ShouldSerializeAltAxesPens
            // is true for the sample chart.
            get { return rchart.AltAxesPens; }
            set
            {
                if (rchart.AltAxesPens != value)
                {
                    rchart.AltAxesPens = value;
                }
            }
        }
        /// <summary>
        /// Indicates whether the AltAxesPens property should be persisted.
        /// </summary>
        private bool ShouldSerializeAltAxesPens()
        {
            // An empty collection is not persisted. Resetting to an empty collection therefore
            // removes the property from markup, and this includes the dotted sample pen.
            return rchart.AltAxesPens.Count > 0;
        }
        /// <summary>
        /// Resets the AltAxesPens property.
        /// </summary>
        private void ResetAltAxesPens()
        {
            // Reset replaces the collection with a new empty one rather than clearing it. Code
            // still holding the old collection keeps its items.
            rchart.AltAxesPens = new PenCollection();
        }
        /// <summary>
        /// Gets or sets the brushes for filling radar segments.
        /// </summary>
        [Category("Graphics"),
        Description("Gets or sets the brushes for filling radar segments.")]
        public BrushCollection SegmentBrushes
        {
            get { return rchart.SegmentBrushes; }
            set
            {
                if (rchart.SegmentBrushes != value)
                {
                    rchart.SegmentBrushes = value;
                }
            }
        }
        /// <summary>
        /// Resets the SegmentBrushes property.
        /// </summary>
        private void ResetSegmentBrushes()
        {
            rchart.SegmentBrushes = new BrushCollection();
        }
        /// <summary>
        /// Indicates whether the SegmentBrushes property should be persisted.
        /// </summary>
        private bool ShouldSerializeSegmentBrushes()
        {
            // Persisted only when non-empty. An empty collection and the reset value look the same
            // to the designer.
            return rchart.SegmentBrushes.Count > 0;
        }
        /// <summary>
        /// Gets or sets the brushes for filling radar sections.
        /// </summary>
        [Category("Graphics"),
        Description("Gets or sets the brushes for filling radar sections.")]
        public BrushCollection SectionBrushes
        {
            get { return rchart.SectionBrushes; }
            set
            {
                if (rchart.SectionBrushes != value)
                {
                    rchart.SectionBrushes = value;
                }
            }
        }
        /// <summary>
        /// Resets the SectionBrushes property.
        /// </summary>
        private void ResetSectionBrushes()
        {
            rchart.SectionBrushes = new BrushCollection();
        }
        /// <summary>
        /// Indicates whether the SectionBrushes property should be persisted.
        /// </summary>
        private bool ShouldSerializeSectionBrushes()
        {
            return rchart.SectionBrushes.Count > 0;
        }
        /// <summary>
        /// Gets or sets the position of radar sections. Values range from 0 to 100. Separate them with commas (,).
        /// </summary>
        /// <remarks>
        /// <note type="caution">
        /// Setting this property will lead to undefined component behavior if the value is not a comma separated
        /// list of double numbers.
        /// </note>
        /// </remarks>
        [TypeConverter(typeof(DoubleCollectionConverter)),
        Editor(typeof(Design.NoEditor), typeof(UITypeEditor)),
        Category("Graphics"),
        Description("Gets or sets the position of radar sections. Values range from 0 to 100. Separate them with commas (,).")]
        public System.Collections.IList SectionPoints
        {
            // In design mode the getter wraps the list in a DoubleCollection, so the
            // DoubleCollectionConverter can show it as comma-separated text. At run time the
            // chart's own list is returned.
            get
            {
                if (InDesignMode)
                    return new DoubleCollection(rchart.SectionPoints);

                return rchart.SectionPoints;
            }
            // The value is assigned with no check and no equality test. Each number should lie
            // between 0 and 100, and any value that is not a list of doubles gives undefined
            // behaviour, as noted above.
            set
            {
                rchart.SectionPoints = value;
            }
        }
        /// <summary>
        /// Resets the SectionPoints property.
        /// </summary>
        private void ResetSectionPoints()
        {
            // An empty DoubleCollection means no section points, and ShouldSerializeSectionPoints
            // then returns false.
            rchart.SectionPoints = new DoubleCollection();
        }
        /// <summary>
        /// Indicates whether the SectionPoints property should be persisted.
        /// </summary>
        private bool ShouldSerializeSectionPoints()
        {
            return rchart.SectionPoints.Count > 0;
        }
        /// <summary>
        /// Gets or sets the first value at the inner axis scale.
        /// </summary>
        [Category("Appearance"), DefaultValue(Double.NaN),
        Description("Gets or sets the first value at the inner axis scale.")]
        public double MinValue
        {
            get { return rchart.MinValue; }
            set
            {
                // The != test on doubles is always true when either side is NaN. Setting NaN over
                // NaN therefore still assigns.
                if (rchart.MinValue != value)
                {
                    rchart.MinValue = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the last value at the inner axis scale.
        /// </summary>
        [Category("Appearance"), DefaultValue(Double.NaN),
        Description("Gets or sets the last value at the inner axis scale.")]
        public double MaxValue
        {
            get { return rchart.MaxValue; }
            set
            {
                if (rchart.MaxValue != value)
                {
                    rchart.MaxValue = value;
                }
            }
        }
        /// <summary>
        /// Gets ot sets the distance between adjacent intervals at the inner axis scale.
        /// </summary>
        [Category("Appearance"), DefaultValue(Double.NaN),
        Description("Gets ot sets the distance between adjacent intervals at the inner axis scale.")]
        public double Span
        {
            get { return rchart.Span; }
            set
            {
                if (rchart.Span != value)
                {
                    rchart.Span = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets whether the chart background is drawn as a spider.
        /// </summary>
        [Category("Appearance"), DefaultValue(false),
        Description("Gets or sets whether the chart background is drawn as a spider.")]
        public bool SpiderWeb
        {
            get { return rchart.SpiderWeb; }
            set
            {
                if (rchart.SpiderWeb != value)
                {
                    rchart.SpiderWeb = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the color for the background for 3D charts.
        /// </summary>
        [Category("Appearance"), DefaultValue(typeof(Color), "Gray"),
        Description("Gets or sets the color for the background for 3D charts.")]
        public Color Background3D
        {
            get { return rchart.Background3D; }
            set
            {
                if (rchart.Background3D != value)
                {
                    rchart.Background3D = value;
                }
            }
        }
        /// <summary>
        /// Gets or Sets the length of the radar radius.
        /// </summary>
        [Category("Appearance"), DefaultValue(120.0f),
        Description("Gets or Sets the length of the radar radius.")]
        public float RadiusLength
        {
            get { return rchart.RadiusLength; }
            set
            {
                if (rchart.RadiusLength != value)
                {
                    rchart.RadiusLength = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the type of the chart.
        /// </summary>
        [Category("Appearance"), DefaultValue(typeof(RadarType), "Radar2D"),
        Description("Gets or sets the type of the chart.")]
        public RadarType RadarType
        {
            get { return rchart.RadarType; }
            set
            {
                if (rchart.RadarType != value)
                {
                    rchart.RadarType = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the style of the chart. Allows bitwise combining.
        /// </summary>
        [Category("Appearance"), DefaultValue(typeof(RadarStyle), "Lines"),
        Description("Gets or sets the style of the chart. Allows bitwise combining.")]
        public RadarStyle RadarStyle
        {
            get { return rchart.RadarStyle; }
            set
            {
                if (rchart.RadarStyle != value)
                {
                    rchart.RadarStyle = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets a string prefix drawn with radar labels.
        /// </summary>
        [Category("Labels"), DefaultValue(""),
        Description("Gets or sets a string prefix drawn with radar labels.")]
        public string LabelPrefix
        {
            get { return rchart.LabelPrefix; }
            set
            {
                if (rchart.LabelPrefix != value)
                {
                    rchart.LabelPrefix = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets a string suffix drawn with radar labels.
        /// </summary>
        [Category("Labels"), DefaultValue(""),
        Description("Gets or sets a string suffix drawn with radar labels.")]
        public string LabelSuffix
        {
            get { return rchart.LabelSuffix; }
            set
            {
                if (rchart.LabelSuffix != value)
                {
                    rchart.LabelSuffix = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the pens for drawing the outline of point shapes.
        /// </summary>
        [Category("Scatter"),
        Description("Gets or sets the pens for drawing the outline of point shapes.")]
        public PenCollection ShapePens
        {
            get { return rchart.ShapePens; }
            set
            {
                if (rchart.ShapePens != value)
                {
                    rchart.ShapePens = value;
                }
            }
        }
        /// <summary>
        /// Resets the ShapePens property.
        /// </summary>
        private void ResetShapePens()
        {
            rchart.ShapePens = new PenCollection();
        }
        /// <summary>
        /// Indicates whether the ShapePens property should be persisted.
        /// </summary>
        private bool ShouldSerializeShapePens()
        {
            return rchart.ShapePens.Count > 0;
        }
        /// <summary>
        /// Gets or sets the brushes for filling point shapes.
        /// </summary>
        [Category("Scatter"),
        Description("Gets or sets the brushes for filling point shapes.")]
        public BrushCollection ShapeBrushes
        {
            get { return rchart.ShapeBrushes; }
            set
            {
                if (rchart.ShapeBrushes != value)
                {
                    rchart.ShapeBrushes = value;
                }
            }
        }
        /// <summary>
        /// Resets the ShapeBrushes property.
        /// </summary>
        private void ResetShapeBrushes()
        {
            rchart.ShapeBrushes = new BrushCollection();
        }
        /// <summary>
        /// Indicates whether the ShapeBrushes property should be persisted.
        /// </summary>
        private bool ShouldSerializeShapeBrushes()
        {
            return rchart.ShapeBrushes.Count > 0;
        }
        /// <summary>
        /// Gets or sets the angles in radar charts.
        /// </summary>
        [TypeConverter(typeof(SeriesCollectionConverter)),
        Editor(typeof(SeriesCollectionEditor), typeof(UITypeEditor)),
        Category("Data"),
        Description("Gets or sets the angles in radar charts.")]
        public System.Collections.IList Angles
        {
            // In design mode the getter wraps the list in a SeriesCollection, so the series
            // converter and editor can work on it. At run time the chart's own list is returned.
            get
            {
                if (InDesignMode)
                    return new SeriesCollection(rchart.Angles);

                return rchart.Angles;
            }
            set
            {
                rchart.Angles = value;
            }
        }
        /// <summary>
        /// Resets the Angles property.
        /// </summary>
        private void ResetAngles()
        {
            rchart.Angles = new SeriesCollection();
        }
        /// <summary>
        /// Indicates whether the Angles property should be persisted.
        /// </summary>
        private bool ShouldSerializeAngles()
        {
            // Persistence uses IsEmptyList rather than Count. Angles is a list of series, so the
            // test depends on how the base class treats nested lists.
            return !(this.IsEmptyList(rchart.Angles));
        }
        /// <summary>
        /// Gets or sets the chart data.
        /// </summary>
        [TypeConverter(typeof(SeriesCollectionConverter)),
        Editor(typeof(SeriesCollectionEditor), typeof(UITypeEditor)),
        Category("Data"),
        Description("Gets or sets the chart data.")]
        public System.Collections.IList Data
        {
            // Same design-time wrapping as Angles. There is no Reset or ShouldSerialize pair for
            // Data, so persistence follows the designer's default rules.
            get
            {
                if (InDesignMode)
                    return new SeriesCollection(rchart.Data);

                return rchart.Data;
            }
            // Assigned without a check. Data binding also replaces this list through the same
            // setter.
            set
            {
                rchart.Data = value;
            }
        }
        /// <summary>
        /// Gets or sets the size of the shapes for each data series. Separate the numbers with commas (,).
        /// </summary>
        /// <remarks>
        /// <note type="caution">
        /// Setting this property will lead to undefined component behavior if the value is not a comma separated
        /// list of double numbers.
        /// </note>
        /// </remarks>
        [TypeConverter(typeof(DoubleCollectionConverter)),
        Editor(typeof(Design.NoEditor), typeof(UITypeEditor)),
        Category("Scatter"),
        Description("Gets or sets the size of the shapes for each data series. Separate the numbers with commas (,).")]
        public System.Collections.IList ShapeSizes
        {
            // In design mode the getter wraps the sizes in a DoubleCollection for comma-separated
            // editing. There is one number per data series.
            get
            {
                if (InDesignMode)
                    return new DoubleCollection(rchart.ShapeSizes);

                return rchart.ShapeSizes;
            }
            set
            {
                rchart.ShapeSizes = value;
            }
        }
        /// <summary>
        /// Resets the ShapeSizes property.
        /// </summary>
        private void ResetShapeSizes()
        {
            rchart.ShapeSizes = new DoubleCollection();
        }
        /// <summary>
        /// Indicates whether the ShapeSizes property should be persisted.
        /// </summary>
        private bool ShouldSerializeShapeSizes()
        {
            return rchart.ShapeSizes.Count > 0;
        }
        /// <summary>
        /// Gets or sets the shapes drawn at radar lines.
        /// </summary>
        [Editor(typeof(ShapeCollectionEditor), typeof(UITypeEditor)),
        Category("Scatter"),
        Description("Gets or sets the shapes drawn at radar lines."),
        TypeConverter(typeof(ShapeCollectionConverter))]
        public System.Collections.IList Shapes
        {
            // In design mode the getter wraps the shapes in a ShapeCollection, so the shape editor
            // and converter can handle them.
            get
            {
                if (InDesignMode)
                    return new ShapeCollection(rchart.Shapes);

                return rchart.Shapes;
            }
            // Unlike the other list setters, this one assigns only when the value differs from the
            // current list.
            set
            {
                if (rchart.Shapes != value)
                    rchart.Shapes = value;
            }
        }
        /// <summary>
        /// Resets the Shapes property.
        /// </summary>
        private void ResetShapes()
        {
            rchart.Shapes = new ShapeCollection();
        }
        /// <summary>
        /// Indicates whether the Shapes property should be persisted.
        /// </summary>
        private bool ShouldSerializeShapes()
        {
            return rchart.Shapes.Count > 0;
        }
        /// <summary>
        /// Gets or sets the labels drawn at the outer axis. Separate them with commas (,).
        /// </summary>
        [TypeConverter(typeof(StringCollectionConverter)),
        Editor(typeof(Design.NoEditor), typeof(UITypeEditor)),
        Category("Labels"),
        Description("Gets or sets the labels drawn at the outer axis. Separate them with commas (,).")]
        public System.Collections.IList OuterAxisLabels
        {
            // In design mode the getter wraps the labels in a StringCollection, so they can be
            // edited as comma-separated text.
            get
            {
                if (InDesignMode)
                    return new StringCollection(rchart.OuterAxisLabels);

                return rchart.OuterAxisLabels;
            }
            set
            {
                rchart.OuterAxisLabels = value;
            }
        }
        /// <summary>
        /// Resets the OuterAxisLabels property.
        /// </summary>
        private void ResetOuterAxisLabels()
        {
            rchart.OuterAxisLabels = new StringCollection();
        }
        /// <summary>
        /// Indicates whether the OuterAxisLabels property should be persisted.
        /// </summary>
        private bool ShouldSerializeOuterAxisLabels()
        {
            return rchart.OuterAxisLabels.Count > 0;
        }
        /// <summary>
        /// Gets or sets the type of border drawn around outer labels.
        /// </summary>
        [Category("Labels"), DefaultValue(typeof(Border), "None"),
        Description("Gets or sets the type of border drawn around outer labels.")]
        public Border OuterLabelBorder
        {
            get { return rchart.OuterLabelBorder; }
            set
            {
                if (rchart.OuterLabelBorder != value)
                {
                    rchart.OuterLabelBorder = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the brush for filling the background of the border for outer labels.
        /// </summary>
        [Category("Labels"),
        Description("Gets or sets the brush for filling the background of the border for outer labels.")]
        public MindFusion.Drawing.Brush OuterLabelBackground
        {
            get { return rchart.OuterLabelBackground; }
            set
            {
                if (rchart.OuterLabelBackground != value)
                {
                    rchart.OuterLabelBackground = value;
                }
            }
        }
        /// <summary>
        /// This default brush is created per instance and is not static, so each chart compares
        /// against its own default. Reset and ShouldSerialize use this same object.
        /// </summary>
        MindFusion.Drawing.Brush DefaultOuterLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
        /// <summary>
        /// Resets the OuterLabelBackground property.
        /// </summary>
        private void ResetOuterLabelBackground()
        {
            rchart.OuterLabelBackground = DefaultOuterLabelBackground;
        }
        private bool ShouldSerializeOuterLabelBackground()
        {
            // Persisted only when the current background does not Equal the light blue default.
            return !rchart.OuterLabelBackground.Equals(DefaultOuterLabelBackground);
        }
        /// <summary>
        /// Gets or sets the pen for drawing the outline of the label border for outer labels.
        /// </summary>
        [Category("Labels"),
        Description("Gets or sets the pen for drawing the outline of the label border for outer labels.")]
        public MindFusion.Drawing.Pen OuterLabelOutline
        {
            get { return rchart.OuterLabelOutline; }
            set
            {
                if (rchart.OuterLabelOutline != value)
                {
                    rchart.OuterLabelOutline = value;
                }
            }
        }
        /// <summary>
        /// A per-instance default outline. Reset assigns this same pen, so ShouldSerialize is false
        /// right after a reset.
        /// </summary>
        MindFusion.Drawing.Pen DefaultOuterLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
        /// <summary>
        /// Resets the OuterLabelOutline property.
        /// </summary>
        private void ResetOuterLabelOutline()
        {
            rchart.OuterLabelOutline = DefaultOuterLabelOutline;
        }
        private bool ShouldSerializeOuterLabelOutline()
        {
            return !rchart.OuterLabelOutline.Equals(DefaultOuterLabelOutline);
        }
        /// <summary>
        /// Gets or sets the margin between the outer label and its border.
        /// </summary>
        [Category("Appearance"), DefaultValue(3.0f),
        Description("Gets or sets the margin between the outer label and its border.")]
        public float OuterLabelMargin
        {
            get { return rchart.OuterLabelMargin; }
            set
            {
                if (rchart.OuterLabelMargin != value)
                {
                    rchart.OuterLabelMargin = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the type of border drawn around outer axis labels.
        /// </summary>
        [Category("Labels"), DefaultValue(typeof(Border), "None"),
        Description("Gets or sets the type of border drawn around outer axis labels.")]
        public Border OuterAxisLabelBorder
        {
            get { return rchart.OuterAxisLabelBorder; }
            set
            {
                if (rchart.OuterAxisLabelBorder != value)
                {
                    rchart.OuterAxisLabelBorder = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets the brush for filling the background of outer axis labels when drawn with border.
        /// </summary>
        [Category("Labels"),
        Description("Gets or sets the brush for filling the background of outer axis labels when drawn with border.")]
        public MindFusion.Drawing.Brush OuterAxisLabelBackground
        {
            get { return rchart.OuterAxisLabelBackground; }
            set
            {
                if (rchart.OuterAxisLabelBackground != value)
                {
                    rchart.OuterAxisLabelBackground = value;
                }
            }
        }
        /// <summary>
        /// A per-instance light blue default, used by both Reset and ShouldSerialize.
        /// </summary>
        MindFusion.Drawing.Brush DefaultOuterAxisLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
        /// <summary>
        /// Resets the OuterAxisLabelBackground property.
        /// </summary>
        private void ResetOuterAxisLabelBackground()
        {
            rchart.OuterAxisLabelBackground = DefaultOuterAxisLabelBackground;
        }
        private bool ShouldSerializeOuterAxisLabelBackground()
        {
            return !rchart.OuterAxisLabelBackground.Equals(DefaultOuterAxisLabelBackground);
        }
        /// <summary>
        /// Gets or sets the pen for drawing the outline of the label border for outer axis labels.
        /// </summary>
        [Category("Labels"),
        Description("Gets or sets the pen for drawing the outline of the label border for outer axis labels.")]
        public MindFusion.Drawing.Pen OuterAxisLabelOutline
        {
            get { return rchart.OuterAxisLabelOutline; }
            set
            {
                if (rchart.OuterAxisLabelOutline != value)
                {
                    rchart.OuterAxisLabelOutline = value;
                }
            }
        }
        /// <summary>
        /// A per-instance black default outline, used by both Reset and ShouldSerialize.
        /// </summary>
        MindFusion.Drawing.Pen DefaultOuterAxisLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
        /// <summary>
        /// Resets the OuterAxisLabelOutline property.
        /// </summary>
        private void ResetOuterAxisLabelOutline()
        {
            rchart.OuterAxisLabelOutline = DefaultOuterAxisLabelOutline;
        }
        private bool ShouldSerializeOuterAxisLabelOutline()
        {
            return !rchart.OuterAxisLabelOutline.Equals(DefaultOuterAxisLabelOutline);
        }
        /// <summary>
        /// Gets or sets the margin between the outer axis label and its border.
        /// </summary>
        [Category("Appearance"), DefaultValue(3.0f),
        Description("Gets or sets the margin between the outer axis label and its border.")]
        public float OuterAxisLabelMargin
        {
            get { return rchart.OuterAxisLabelMargin; }
            set
            {
                if (rchart.OuterAxisLabelMargin != value)
                {
                    rchart.OuterAxisLabelMargin = value;
                }
            }
        }
        /// <summary>
        /// Gets or sets custom labels drawn at the inner axis. Separate them with commas (,).
        /// </summary>
        [TypeConverter(typeof(StringCollectionConverter)),
        Editor(typeof(Design.NoEditor), typeof(UITypeEditor)),
        Category("Labels"),
        Description("Gets or sets custom labels drawn at the inner axis. Separate them with commas (,).")]
        public System.Collections.IList InnerAxisLabels
        {
            // Same design-time wrapping as OuterAxisLabels. Data binding replaces this list
            // through the setter.
            get
            {
                if (InDesignMode)
                    return new StringCollection(rchart.InnerAxisLabels);

                return rchart.InnerAxisLabels;
            }
            set
            {
                rchart.InnerAxisLabels = value;
            }
        }
        /// <summary>
        /// Resets the InnerAxisLabels property.
        /// </summary>
        private void ResetInnerAxisLabels()
        {
            rchart.InnerAxisLabels = new StringCollection();
        }
        /// <summary>
        /// Indicates whether the InnerAxisLabels property should be persisted.
        /// </summary>
        private bool ShouldSerializeInnerAxisLabels()
        {
            return rchart.InnerAxisLabels.Count > 0;
        }
        /// <summary>
        /// Gets or sets custom labels drawn at radar segments. Separate them with commas (,).
        /// </summary>
        [TypeConverter(typeof(StringCollectionConverter)),
        Editor(typeof(Design.NoEditor), typeof(UITypeEditor)),
        Category("Labels"),
        Description("Gets or sets custom labels drawn at radar segments. Separate them with commas (,).")]
        public System.Collections.IList OuterLabels
        {
            // Same design-time wrapping. InitInternal fills this with the five sample team labels,
            // so it is persisted until it is reset or rebound.
            get
            {
                if (InDesignMode)
                    return new StringCollection(rchart.OuterLabels);

                return rchart.OuterLabels;
            }
            set
            {
                rchart.OuterLabels = value;
            }
        }
        /// <summary>
        /// Resets the OuterLabels property.
        /// </summary>
        private void ResetOuterLabels()
        {
            rchart.OuterLabels = new StringCollection();
        }
        /// <summary>
        /// Indicates whether the OuterLabels property should be persisted.
        /// </summary>
        private bool ShouldSerializeOuterLabels()
        {
            return rchart.OuterLabels.Count > 0;
        }
        #endregion wrapped chart properties


        /// <summary>
        /// The typed view of the base chart field. Every wrapped property uses it, and InitInternal
        /// keeps it pointing at the same object as chart.
        /// </summary>
        private MindFusion.Charting.RadarChart rchart;
    }

    
}
