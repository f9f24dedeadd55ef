/*
 * A Windows Forms bar chart control that wraps a MindFusion.Charting.BarChart instance and exposes
 * its settings as designer-friendly properties. Most setters write through to the inner chart and
 * then call UpdateChartInternal and Invalidate so the control recalculates and repaints. In design
 * mode the collection getters return wrapper collections built from the inner lists, so the
 * designer's converters and editors receive the types they expect. The field-name properties load
 * columns from the bound data source into Data, TopLabels, InnerLabels and ClusterLabels, both
 * when they are set and again each time DataBindInternal runs. The Reset and ShouldSerialize pairs
 * tell the designer which values differ from their defaults.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Drawing;
using MindFusion.Drawing;
using MindFusion.Charting;

namespace MindFusion.Charting.WinForms
{ 
	[LicenseProvider(typeof(RegistryLicenseProvider))]
	public class BarChart : AxesChart, ISupportInitialize
	{
		/// <summary>
		/// Inner chart that holds the values behind nearly every public property; the only state
		/// this wrapper keeps itself is the four field-name strings.
		/// </summary>
		private MindFusion.Charting.BarChart chart;

		/// <summary>
		/// Names of data-source fields used for binding; an empty string means unbound, and the
		/// setters store null as "".
		/// </summary>
		private string dataFields;
		private string topLabelsFields;
		private string innerLabelsFields;
		private string clusterLabelsField;

		private MindFusion.Drawing.Pen _defaultAxisPen = new MindFusion.Drawing.Pen(Color.Black);
		private MindFusion.Drawing.Brush _defaultAxisShadowBrush = 
			new MindFusion.Drawing.SolidBrush(Color.FromArgb(100, Color.Black));

		/// <summary>
		/// Reference values for the Reset and ShouldSerialize methods of the label brushes and
		/// pens. Reset assigns these same instances, and ShouldSerialize compares with Equals, so a
		/// reset value counts as default.
		/// </summary>
		private MindFusion.Drawing.Brush DefaultInnerLabelBackground =
			new MindFusion.Drawing.SolidBrush(Color.LightBlue);
		private MindFusion.Drawing.Brush DefaultTopLabelBackground =
			new MindFusion.Drawing.SolidBrush(Color.LightBlue);
		private MindFusion.Drawing.Pen DefaultInnerLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
		private MindFusion.Drawing.Pen DefaultTopLabelOutline = new MindFusion.Drawing.Pen(Color.Black);

		public BarChart()
			: base()
		{
			this.dataFields = "";
			this.topLabelsFields = "";
			this.innerLabelsFields = "";
			this.clusterLabelsField = "";

			// Single3D must stay in step with the DefaultValue attribute on BarType, or the
			// designer would serialize or omit the property incorrectly.
			this.chart = new MindFusion.Charting.BarChart(BarType.Single3D);

			// make these work
			axesChart = chart;
			// Both base-class references are set to the same inner chart before any update is
			// requested below.
			theChart = chart;

			// Default palette of four fill brushes used together with MultiColored.
			chart.MultiColored = true;
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(12, 176, 12)));
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(255, 64, 64)));
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(255, 255, 64)));
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(17, 17, 255)));

			// These numbers match the DefaultValue attributes on DistBtwBars (20f) and BarWidth
			// (30f); change them together.
			chart.DistBtwBars = 20f;
			chart.BarWidth = 30f;
			chart.Depth3D = 20;

			// The X axis shows the custom text in XLabels, while the Y axis scales itself to the
			// data and includes zero.
			chart.XAxisSettings.LabelType = AxisLabelType.CustomText;
			chart.XAxisSettings.DefaultAxisLabelType = MindFusion.Charting.AxisLabelType.CustomText;

			chart.YAxisSettings.LabelType = AxisLabelType.AutoScale;
			chart.YAxisSettings.DrawZero = true;
			chart.YAxisSettings.DefaultDrawZero = true;

			// Sample content: one series of four values, paired with four category labels, shown
			// until Data is replaced.
			chart.Data.Add(new ArrayList(new double[4] { 100, 60, 90.5, 73.33 }));
			chart.XLabels.Add(new ArrayList(new string[] { "March", "April", "May", "June" }));

			this.resizeType = ResizeType.Fit;
			UpdateChartInternal();

			// charts' scrollbars should not interfere with auto scroll
			hScrollBar = null;
			vScrollBar = null;

			// Editing the axis settings objects directly raises InnerValueChanged, and the
			// handlers refresh the chart, so such edits show without passing through a wrapper
			// property.
			chart.Y2AxisSettings.InnerValueChanged += new EventHandler(y2SettingChanged);
			chart.YAxisSettings.InnerValueChanged += new EventHandler(ySettingChanged);
			chart.XAxisSettings.InnerValueChanged += new EventHandler(xSettingChanged);
		}

		#region Properties

		[DefaultValue(typeof(BarType), "Single3D")]
		[Description("Gets or sets the bar type.")]
		[Category("Appearance")]
		public BarType BarType
		{
			get { return this.chart.BarType; }
			set
			{
				// Write-through pattern shared by most properties: only a changed value triggers
				// UpdateChartInternal and Invalidate, so assigning the current value again does
				// nothing.
				if (this.chart.BarType != value)
				{
					this.chart.BarType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// The string collection converter and NoEditor let this list be edited as comma-separated
		/// text in the property grid.
		/// </summary>
		[TypeConverter(typeof(MindFusion.Charting.Design.StringCollectionConverter))]
		[Editor(typeof(MindFusion.Charting.Design.NoEditor),typeof(System.Drawing.Design.UITypeEditor))]
		[Category("Labels")]
		[Description("Gets or sets a single list of custom labels displayed at each bar group or cluster. Separate them with commas (,).")]
		public IList ClusterLabels
		{
			get 
			{
				// In the designer a StringCollection is built from the inner list for the
				// converter; at run time the inner list itself is returned.
				if (DesignMode)
				{
					return new StringCollection(chart.ClusterLabels);
				}
				
				return this.chart.ClusterLabels; 
			}
			set
			{
				// Unlike most setters, this one updates and repaints even when the same list is
				// assigned again, so reassigning a list after editing it in place refreshes the
				// chart.
				if(this.chart.ClusterLabels != value)
				{
					this.chart.ClusterLabels = value;
				}

				UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Designer reset to an empty collection; it does not call UpdateChartInternal or
		/// Invalidate.
		/// </summary>
		private void ResetClusterLabels()
		{
			this.chart.ClusterLabels = new StringCollection();
		}
		
		/// <summary>
		/// Serialized only when at least one cluster label exists.
		/// </summary>
		private bool ShouldSerializeClusterLabels()
		{
			return this.chart.ClusterLabels.Count>0;
		}

		[Editor(typeof(MindFusion.Charting.Design.SeriesCollectionEditor),typeof(System.Drawing.Design.UITypeEditor))]
		[Category("Data")]
		[Description("Gets or sets lists with data for the chart.")]
		[TypeConverter(typeof(MindFusion.Charting.Design.SeriesCollectionConverter))]
		public IList Data
		{
			get 
			{
				// In the designer a SeriesCollection wraps the data so the series collection
				// editor and converter can work with it.
				if (this.DesignMode)
				{
					return new SeriesCollection(this.chart.Data);
				}
				
				return this.chart.Data; 
			}
			set
			{
				// Refreshes only when a different list object is assigned; assigning the same list
				// after editing it in place does not trigger an update.
				if (this.chart.Data != value)
				{
					this.chart.Data = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private bool ShouldSerializeData()
		{
			return !IsEmptyList(this.chart.Data);
		}

		[DefaultValue(typeof(BarSeriesLayout), "InRow")]
		[Category("Appearance")]
		[Description("Gets or sets the layout of multi - series bars.")]
		public BarSeriesLayout BarSeriesLayout
		{
			get { return this.chart.BarSeriesLayout; }
			set
			{
				if (this.chart.BarSeriesLayout != value)
				{
					this.chart.BarSeriesLayout = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		[DefaultValue(typeof(StringAlignment), "Center")]
		[Category("Appearance")]
		[Description("Gets or sets the alignment of labels drawn inside chart bars.")]
		public StringAlignment InnerLabelAlignment
		{
			get { return this.chart.InnerLabelAlignment; }
			set
			{
				if (this.chart.InnerLabelAlignment != value)
				{
					this.chart.InnerLabelAlignment = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		[Description("Gets or sets lists with custom labels drwan inside chart bars.")]
		[TypeConverter(typeof(MindFusion.Charting.Design.LabelsCollectionConverter))]
		[Editor(typeof(MindFusion.Charting.Design.LabelsCollectionEditor),typeof(System.Drawing.Design.UITypeEditor))]
		[Category("Labels")]
		public IList InnerLabels
		{
			get 
			{
				if (this.DesignMode)
				{
					// In the designer a LabelsCollection wraps the inner lists for the labels
					// editor and converter.
					return new LabelsCollection(this.chart.InnerLabels);
				}

				return this.chart.InnerLabels; 
			}
			set
			{
				// Like ClusterLabels, this setter always updates and repaints, even when given the
				// same list.
				if (this.chart.InnerLabels != value)
				{
					this.chart.InnerLabels = value;
				}

				UpdateChartInternal();
				Invalidate();
			}
		}
		
		private void ResetInnerLabels()
		{
			// Designer reset to an empty LabelsCollection, without an update or repaint.
			this.chart.InnerLabels = new LabelsCollection();
		}

		private bool ShouldSerializeInnerLabels()
		{
			return !IsEmptyList(this.chart.InnerLabels);
		}

		[Category("Labels")]
		[Description("Gets or sets the border drawn around inner bar labels.")]
		[DefaultValue(typeof(Border), "None")]
		public Border InnerLabelBorder
		{
			get { return this.chart.InnerLabelBorder; }
			set
			{
				if (this.chart.InnerLabelBorder != value)
				{
					this.chart.InnerLabelBorder = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		[Category("Labels")]
		[Description("Gets or sets the brush for filling the background of inner labels when drawn with border.")]
		public MindFusion.Drawing.Brush InnerLabelBackground
		{
			get { return this.chart.InnerLabelBackground; }
			set
			{
				if (this.chart.InnerLabelBackground != value)
				{
					this.chart.InnerLabelBackground = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetInnerLabelBackground()
		{
			// Assigns the shared default instance, so ShouldSerializeInnerLabelBackground then
			// returns false.
			this.chart.InnerLabelBackground = this.DefaultInnerLabelBackground;
		}

		private bool ShouldSerializeInnerLabelBackground()
		{
			return !this.chart.InnerLabelBackground.Equals(this.DefaultInnerLabelBackground);
		}

		[Category("Labels")]
		[Description("Gets or sets the pen for drawing the outline of inner labels when drawn with border.")]
		public MindFusion.Drawing.Pen InnerLabelOutline
		{
			get { return this.chart.InnerLabelOutline; }
			set
			{
				if (this.chart.InnerLabelOutline != value)
				{
					this.chart.InnerLabelOutline = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		private void ResetInnerLabelOutline()
		{
			// Assigns the shared default pen, which ShouldSerializeInnerLabelOutline then treats
			// as the default.
			this.chart.InnerLabelOutline = this.DefaultInnerLabelOutline;
		}
		
		private bool ShouldSerializeInnerLabelOutline()
		{
			return !this.chart.InnerLabelOutline.Equals(this.DefaultInnerLabelOutline);
		}
		
		[Category("Appearance")]
		[Description("Gets or sets the margin between the inner label and its border.")]
		[DefaultValue(3f)]
		public float InnerLabelMargin
		{
			get { return this.chart.InnerLabelMargin; }
			set
			{
				if (this.chart.InnerLabelMargin != value)
				{
					this.chart.InnerLabelMargin = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		[Description("Gets or sets custom labels drawn at the top of bars.")]
		[Editor(typeof(MindFusion.Charting.Design.LabelsCollectionEditor),typeof(System.Drawing.Design.UITypeEditor))]
		[TypeConverter(typeof(MindFusion.Charting.Design.LabelsCollectionConverter))]
		[Category("Labels")]
		public IList TopLabels
		{
			get 
			{
				if (this.DesignMode)
				{
					return new LabelsCollection(this.chart.TopLabels);
				}
				
				return this.chart.TopLabels;
			}
			set
			{
				// Always updates and repaints, even when the same list is assigned again.
				if (this.chart.TopLabels != value)
				{
					this.chart.TopLabels = value;
				}
				
				UpdateChartInternal();
				Invalidate();
			}
		}
		
		private void ResetTopLabels()
		{
			// Designer reset to an empty LabelsCollection, without an update or repaint.
			this.chart.TopLabels = new LabelsCollection();
		}

		private bool ShouldSerializeTopLabels()
		{
			return !IsEmptyList(this.chart.TopLabels);
		}
		
		[Description("Gets or sets the border drawn around top bar labels.")]
		[DefaultValue(typeof(Border), "None")]
		[Category("Labels")]
		public Border TopLabelBorder
		{
			get { return this.chart.TopLabelBorder; }
			set
			{
				if (this.chart.TopLabelBorder != value)
				{
					this.chart.TopLabelBorder = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		[Description("Gets or sets the brush for filling the background of top labels when drawn with border.")]
		[Category("Labels")]
		public MindFusion.Drawing.Brush TopLabelBackground
		{
			get { return this.chart.TopLabelBackground; }
			set
			{
				if (this.chart.TopLabelBackground != value)
				{
					this.chart.TopLabelBackground = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetTopLabelBackground()
		{
			// Assigns the shared default brush, so the designer stops serializing this property.
			this.chart.TopLabelBackground = this.DefaultTopLabelBackground;
		}

		private bool ShouldSerializeTopLabelBackground()
		{
			return !this.chart.TopLabelBackground.Equals(this.DefaultTopLabelBackground);
		}
		
		[Category("Labels")]
		[Description("Gets or sets the pen for drawing the outline of top labels when drawn with border.")]
		public MindFusion.Drawing.Pen TopLabelOutline
		{
			get { return this.chart.TopLabelOutline; }
			set
			{
				if (this.chart.TopLabelOutline != value)
				{
					this.chart.TopLabelOutline = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		private void ResetTopLabelOutline()
		{
			// Assigns the shared default pen, so the designer stops serializing this property.
			this.chart.TopLabelOutline = this.DefaultTopLabelOutline;
		}
		
		private bool ShouldSerializeTopLabelOutline()
		{
			return !this.chart.TopLabelOutline.Equals(this.DefaultTopLabelOutline);
		}

		[DefaultValue(3f)]
		[Category("Appearance")]
		[Description("Gets or sets the margin between the top label and its border.")]
		public float TopLabelMargin
		{
			get { return this.chart.TopLabelMargin; }
			set
			{
				if (this.chart.TopLabelMargin != value)
				{
					this.chart.TopLabelMargin = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}


		[Description("Gets or sets the offset of the top label to the edge of the bar.")]
		[DefaultValue(5f)]
		[Category("Appearance")]
		public float TopLabelOffset
		{
			get { return this.chart.TopLabelOffset; }
			set
			{
				if (this.chart.TopLabelOffset != value)
				{
					this.chart.TopLabelOffset = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}


		[Category("Appearance")]
		[DefaultValue(0f)]
		[Description("Gets or sets the angle of rotation of bar's top label.")]
		public float TopLabelRotAngle
		{
			get { return this.chart.TopLabelRotAngle; }
			set
			{
				if (this.chart.TopLabelRotAngle != value)
				{
					this.chart.TopLabelRotAngle = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		[Description("Gets or sets the type of label drawn inside bars.")]
		[Category("Appearance")]
		[DefaultValue(typeof(LabelType), "Empty")]
		public LabelType InnerLabelType
		{
			get { return this.chart.InnerLabelType; }
			set
			{
				if (this.chart.InnerLabelType != value)
				{
					this.chart.InnerLabelType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		
		[Category("Appearance")]
		[DefaultValue(typeof(NumberFormat), "Fixed_point")]
		[Description("Gets or sets the format of number drawn as label inside the bar.")]
		public NumberFormat InnerLabelFormat
		{
			get { return this.chart.InnerLabelFormat; }
			set
			{
				if (this.chart.InnerLabelFormat != value)
				{
					this.chart.InnerLabelFormat = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		
		[Description("Gets or sets the type of the label drawn at the top of the bar.")]
		[DefaultValue(typeof(LabelType), "Empty")]
		[Category("Appearance")]
		public LabelType TopLabelType
		{
			get { return this.chart.TopLabelType; }
			set
			{
				if (this.chart.TopLabelType != value)
				{
					this.chart.TopLabelType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		
		[DefaultValue(typeof(NumberFormat), "Fixed_point")]
		[Category("Appearance")]
		[Description("Gets or sets the format of the number drawn as label at the top of the bar.")]
		public NumberFormat TopLabelFormat
		{
			get { return this.chart.TopLabelFormat; }
			set
			{
				if (this.chart.TopLabelFormat != value)
				{
					this.chart.TopLabelFormat = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		[Description("Gets or sets whether the bar is drwan as cylinder.")]
		[Category("Appearance")]
		[DefaultValue(false)]
		public bool Cylinder
		{
			get { return this.chart.Cylinder; }
			set
			{
				if (this.chart.Cylinder != value)
				{
					this.chart.Cylinder = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// DefaultValue 30 lets the designer omit this property when it is unchanged.
		/// </summary>
		[DefaultValue(30)]
		[Description("Gets or sets the tension of the cylinder.")]
		[Category("Appearance")]
		public int CylinderTension
		{
			get { return this.chart.CylinderTension; }
			set
			{
				if (this.chart.CylinderTension != value)
				{
					this.chart.CylinderTension = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		[Category("Appearance")]
		[DefaultValue(30f)]
		[Description("Gets or sets the width of the bar.")]
		public float BarWidth
		{
			get { return this.chart.BarWidth; }
			set
			{
				if (this.chart.BarWidth != value)
				{
					this.chart.BarWidth = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		[Category("Appearance")]
		[DefaultValue(20f)]
		[Description("Gets or sets the space between adjacent bars.")]
		public float DistBtwBars
		{
			get { return this.chart.DistBtwBars; }
			set
			{
				if (this.chart.DistBtwBars != value)
				{
					this.chart.DistBtwBars = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		
		/// <summary>
		/// Does nothing, and skips base binding, when no DataSource is set. Otherwise, after the
		/// base binding, it reloads each collection whose field name is non-empty. Because it
		/// assigns through the public properties, each reload also triggers an update and repaint.
		/// </summary>
		internal override void DataBindInternal()
		{
			if (this.DataSource == null)
			{
				return;
			}
			base.DataBindInternal();
			
			if (this.dataFields != null && this.dataFields != "")
			{
				// Data, TopLabels and InnerLabels take a list of lists from the field names, while
				// ClusterLabels, below, takes a single list from one field.
				this.Data = ArrayListArrayFromData(this.dataFields);
			}
			if (this.topLabelsFields != null && this.topLabelsFields != "")
			{
				this.TopLabels = ArrayListArrayFromData(this.topLabelsFields);
			}
			if (this.innerLabelsFields != null && this.innerLabelsFields != "")
			{
				this.InnerLabels = ArrayListArrayFromData(this.innerLabelsFields);
			}
			if (this.clusterLabelsField != null && this.clusterLabelsField != "")
			{
				this.ClusterLabels = ArrayListFromData(this.clusterLabelsField);
			}
		}
		
		[Description("Gets or sets the field of the data source used to populate the Data collection.")]
		[TypeConverter(typeof(ChartTypeConverter))]
		[Category("Data")]
		[DefaultValue("")]
		public string DataFields
		{
			get
			{
				return this.dataFields;
			}
			set
			{
				// A null value is stored as "", so the getter never returns null and matches
				// DefaultValue(""). A non-empty name loads data at once; setting "" leaves the
				// current Data as it is.
				this.dataFields = (value != null)? value: "";
				if (this.dataFields != null && this.dataFields != "")
				{
					Data = ArrayListArrayFromData(this.dataFields);
				}
			}
		}

		[DefaultValue("")]
		[TypeConverter(typeof(ChartTypeConverter))]
		[Category("Data")]
		[Description("Gets or sets the field of the data source used to populate the TopLabels collection.")]
		public string TopLabelsFields
		{
			get
			{
				return this.topLabelsFields;
			}
			set
			{
				// Same rule as DataFields: null becomes "", and only a non-empty name reloads
				// TopLabels.
				this.topLabelsFields = (value != null)? value: "";
				if (this.topLabelsFields != null && this.topLabelsFields != "")
				{
					this.TopLabels = ArrayListArrayFromData(this.topLabelsFields);
				}
			}
		}

		[TypeConverter(typeof(ChartTypeConverter))]
		[Description("Gets or sets the field of the data source used to populate the InnerLabels collection.")]
		[DefaultValue("")]
		[Category("Data")]
		public string InnerLabelsFields
		{
			get
			{
				return this.innerLabelsFields;
			}
			set
			{
				// Same rule as DataFields: null becomes "", and only a non-empty name reloads
				// InnerLabels.
				this.innerLabelsFields = (value != null)? value: "";
				if (this.innerLabelsFields != null && this.innerLabelsFields != "")
				{
					this.InnerLabels = ArrayListArrayFromData(this.innerLabelsFields);
				}
			}
		}

		[Category("Data")]
		[TypeConverter(typeof(ChartTypeConverter))]
		[DefaultValue("")]
		[Description("Gets or sets the field of the data source used to populate the ClusterLabels collection.")]
		public string ClusterLabelsField
		{
			get
			{
				return this.clusterLabelsField;
			}
			set
			{
				// Same rule as the other field-name setters, except that it loads a single list
				// into ClusterLabels.
				this.clusterLabelsField = (value != null)? value: "";
				if (this.clusterLabelsField != null && this.clusterLabelsField != "")
				{
					this.ClusterLabels = ArrayListFromData(this.clusterLabelsField);
				}
			}
		}
		
		#endregion

		#region Event handlers
		
		/// <summary>
		/// Each of the three axis handlers does the same work: recalculate the chart and then
		/// request a repaint.
		/// </summary>
		private void y2SettingChanged(object sender, System.EventArgs e)
		{
			this.UpdateChartInternal();
			this.Invalidate();
		}
		
		private void ySettingChanged(object sender, System.EventArgs e)
		{
			this.UpdateChartInternal();
			this.Invalidate();
		}
		
		private void xSettingChanged(object sender, System.EventArgs e)
		{
			this.UpdateChartInternal();
			this.Invalidate();
		}

		#endregion

		#region ISupportInitialize implementation
		
		/// <summary>
		/// Both methods are empty, so property setters keep updating and repainting immediately
		/// while designer-generated initialization code runs.
		/// </summary>
		public void BeginInit()
		{}

		public void EndInit()
		{}
		
		#endregion
	}
}
