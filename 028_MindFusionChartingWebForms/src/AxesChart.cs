using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using MindFusion.Charting.Design;
using MindFusion.Drawing;
using System.Web.UI.Design;

namespace MindFusion.Charting.WebForms
{
	/// <summary>
	/// The base class for charts drawn along axes.
	/// </summary>
	public abstract class AxesChart : Chart
	{
		internal MindFusion.Charting.AxesChart	axesChart;

		private string xLabelsFields;
		private string yLabelsFields;
		private string y2LabelsFields;
		private string y2DataFields;

		/// <summary>
		/// This one default is static and shared by all instances. ShouldSerializeGridBrush and
		/// ResetGridBrush compare against it and assign it, so changing it changes every chart's
		/// default grid fill.
		/// </summary>
		private static MindFusion.Drawing.Brush	DefaultGridBrush			= new MindFusion.Drawing.SolidBrush(Color.FromArgb(0xff, 0xff, 0xf0));
		/// <summary>
		/// Each chart gets its own default pens and shadow brush. ResetAxisPen, ResetGridOutlinePen
		/// and ResetAxisShadowBrush assign these instances, and the matching ShouldSerialize
		/// methods compare against them with Equals.
		/// </summary>
		private MindFusion.Drawing.Pen		DefaultAxisPen				= new MindFusion.Drawing.Pen(Color.Black);
		private MindFusion.Drawing.Pen		DefaultGridOutlinePen		= new MindFusion.Drawing.Pen(Color.Black);
		private MindFusion.Drawing.Brush	DefaultAxisShadowBrush		= new MindFusion.Drawing.SolidBrush( Color.FromArgb(100, Color.Black) );

		/// <summary>
		/// Initializes a new instance of AxesChart class.
		/// </summary>
		public AxesChart()
		{
			y2DataFields	= "";
			xLabelsFields	= "";
			yLabelsFields	= "";
			y2LabelsFields	= "";

			// This is the same object as the base chart, cast to the axes type. If the base chart
			// is not a MindFusion.Charting.AxesChart the cast yields null, and every property
			// below reads or writes through this field.
			this.axesChart	= this.chart as MindFusion.Charting.AxesChart;
		}
		
		/// <summary>
		/// Each list is rebuilt from the data source only when its field-name string is non-empty.
		/// A null or empty string leaves the current list as it is, so lists set in code or in the
		/// designer survive data binding. Y2Data is filled first, then the X, Y and Y2 label lists.
		/// </summary>
		internal override void DataBindInternal(IEnumerable retrievedData) 
		{
			if ((y2DataFields != null) && (y2DataFields != ""))
			{
				this.Y2Data = 
					this.ArrayListArrayFromData(y2DataFields, retrievedData);
			}
			
			if ((xLabelsFields != null) && (xLabelsFields != ""))
			{
				this.XLabels = this.ArrayListArrayFromData(xLabelsFields, retrievedData);
			}

			if ((yLabelsFields != null) && (yLabelsFields != ""))
			{
				this.YLabels = this.ArrayListArrayFromData(yLabelsFields, retrievedData);
			}

			if ((y2LabelsFields != null) && (y2LabelsFields != ""))
			{
				this.Y2Labels = this.ArrayListArrayFromData( y2LabelsFields, retrievedData );
			}
		}
	
		#region Appearance

		/// <summary>
		/// Gets or sets the brush for filling the plot area.
		/// </summary>
		[Category("Appearance"),
		Description("Gets or sets the brush for filling the plot area.")]
		public MindFusion.Drawing.Brush ChartBackgroundBrush 
		{
			get 
			{
				return axesChart.ChartBackgroundBrush;
			}

			set 
			{
				// The assignment is skipped when the != operator reports the values as equal, so
				// the inner chart sees no write for an unchanged value.
				if (axesChart.ChartBackgroundBrush != value)
					axesChart.ChartBackgroundBrush = value;
			}
		}

		/// <summary>
		/// The designer finds the Reset and ShouldSerialize methods by name through reflection, so
		/// they stay private. Renaming the property without renaming them silently loses reset and
		/// persistence support.
		/// </summary>
		private void ResetChartBackgroundBrush() 
		{
			// Null is the reset state for the plot background brush, and only a non-null brush is
			// persisted.
			axesChart.ChartBackgroundBrush = null;
		}

		private bool ShouldSerializeChartBackgroundBrush() 
		{
			return axesChart.ChartBackgroundBrush != null;
		}

		/// <summary>
		/// Gets or sets the margins of the plot area.
		/// </summary>
		[Category("Appearance"),
		Description("Gets or sets the margins of the plot area.")]
		public Margins PlotAreaMargins
		{
			get 
			{
				return axesChart.PlotAreaMargins;
			}

			set 
			{
				if (axesChart.PlotAreaMargins != value)
					axesChart.PlotAreaMargins = value;
			}
		}

		private void ResetPlotAreaMargins() 
		{
			// Reset writes Margins(-1). ShouldSerializePlotAreaMargins persists the margins only
			// when IsEmpty reports false.
			axesChart.PlotAreaMargins = new Margins(-1);
		}

		private bool ShouldSerializePlotAreaMargins() 
		{
			return !axesChart.PlotAreaMargins.IsEmpty();
		}

		/// <summary>
		/// Gets or sets the brush for filling the 3D shadow of the axes.
		/// </summary>
		[Category("Appearance"),
		Description("Gets or sets the brush for filling the 3D shadow of the axes.")]
		public MindFusion.Drawing.Brush AxisShadowBrush
		{
			get 
			{
				return axesChart.AxisShadowBrush;
			}

			set 
			{
				if(axesChart.AxisShadowBrush == null)
				{
					axesChart.AxisShadowBrush = DefaultAxisShadowBrush;
					return;
				}

				if (axesChart.AxisShadowBrush != value)
					axesChart.AxisShadowBrush = value;
			}
		}

		private void ResetAxisShadowBrush() 
		{
			axesChart.AxisShadowBrush = DefaultAxisShadowBrush;
		}

		private bool ShouldSerializeAxisShadowBrush() 
		{
			// This expects a non-null AxisShadowBrush, because Equals is called on it. A brush
			// equal to the per-instance default is not persisted.
			return !axesChart.AxisShadowBrush.Equals(DefaultAxisShadowBrush);
		}
		#endregion

		#region Grid
		/// <summary>
		/// Gets or sets the brush for filling odd grid stripes.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the brush for filling odd grid stripes.")]
		public MindFusion.Drawing.Brush AltGridBrush
		{
			get 
			{
				return axesChart.AltGridBrush;
			}

			set 
			{
				if (axesChart.AltGridBrush != value)
					axesChart.AltGridBrush = value;
			}
		}

		private void ResetAltGridBrush() 
		{
			// Null is the reset state for the alternate grid brush, and only a non-null brush is
			// persisted.
			axesChart.AltGridBrush = null;
		}

		private bool ShouldSerializeAltGridBrush() 
		{
			return axesChart.AltGridBrush != null;
		}


		/// <summary>
		/// Gets or sets a value that determines whether custom grid labels are drawn at
		/// grid lines or in the middle between each two adjacent grid lines.
		/// </summary>
		[Category("Grid"), DefaultValue(false),
		Description("Gets or sets a value that indicates whether custom grid labels are drawn" +
			" at grid lines or in the middle between each two adjacent grid lines.")]
		public bool GridLabelsAtLines
		{
			get 
			{
				return axesChart.GridLabelsAtLines;
			}

			set 
			{
				if (axesChart.GridLabelsAtLines != value)
					axesChart.GridLabelsAtLines = value;
			}
		}

		/// <summary>
		/// Gets or sets the brushes for drawing custom grid labels at the X-axis.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the brushes for drawing custom grid labels at the X-axis.")]
		public MindFusion.Drawing.BrushCollection XGridLabelBrushes
		{
			get 
			{
				return axesChart.XGridLabelBrushes;
			}

			set 
			{
				if (axesChart.XGridLabelBrushes != value)
					axesChart.XGridLabelBrushes = value;
			}
		}

		/// <summary>
		/// Reset installs a fresh empty collection rather than null, so the Count check in
		/// ShouldSerialize can always run. A collection with no items is not persisted.
		/// </summary>
		private void ResetXGridLabelBrushes() 
		{
			axesChart.XGridLabelBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeXGridLabelBrushes() 
		{
			return axesChart.XGridLabelBrushes.Count > 0;
		}
		
		/// <summary>
		/// Gets or sets the brushes for drawing custom grid labels at the Y2-axis.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the brushes for drawing custom grid labels at the Y2-axis.")]
		public MindFusion.Drawing.BrushCollection Y2GridLabelBrushes
		{
			get 
			{
				return axesChart.Y2GridLabelBrushes;
			}

			set 
			{
				if (axesChart.Y2GridLabelBrushes != value)
					axesChart.Y2GridLabelBrushes = value;
			}
		}

		private void ResetY2GridLabelBrushes() 
		{
			axesChart.Y2GridLabelBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeY2GridLabelBrushes() 
		{
			return axesChart.Y2GridLabelBrushes.Count > 0;
		}
		
		/// <summary>
		/// Gets or sets the brushes for drawing custom grid labels at the Y-axis.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the brushes for drawing custom grid labels at the Y-axis.")]
		public MindFusion.Drawing.BrushCollection YGridLabelBrushes
		{
			get
			{
				return axesChart.YGridLabelBrushes;
			}

			set 
			{
				if (axesChart.YGridLabelBrushes != value)
					axesChart.YGridLabelBrushes = value;
			}
		}

		private void ResetYGridLabelBrushes() 
		{
			axesChart.YGridLabelBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeYGridLabelBrushes() 
		{
			return axesChart.YGridLabelBrushes.Count > 0;
		}
		#endregion

		#region Labels
		/// <summary>
		/// Gets or sets the custom labels drawn at the X-axis.
		/// </summary>
		[Category("Labels"),
		TypeConverter(typeof(LabelsCollectionConverter)),
		Editor(typeof(LabelsCollectionEditor), typeof(UITypeEditor)),
		Description("Gets or sets the custom labels drawn at the X-axis.")]
		public IList XLabels 
		{
			get 
			{
				// In the designer a new LabelsCollection built from the list is returned, so the
				// property grid gets the type its converter and editor expect. At run time the
				// underlying list itself is returned, so changes made through it reach the chart.
				if ( this.InDesignMode )
					return new LabelsCollection(axesChart.XLabels);
				else
					return axesChart.XLabels;
			}

			set 
			{
				axesChart.XLabels = value;
			}
		}
		
		private void ResetXLabels() 
		{
			axesChart.XLabels = new LabelsCollection();
		}

		private bool ShouldSerializeXLabels() 
		{
			// IsEmptyList decides persistence, so an empty label list leaves no markup behind.
			return !this.IsEmptyList(axesChart.XLabels);
		}

		/// <summary>
		/// Gets or sets the custom labels drawn at the Y2-axis.
		/// </summary>
		[Category("Labels"),
		TypeConverter(typeof(LabelsCollectionConverter)),
		Editor(typeof(LabelsCollectionEditor), typeof(UITypeEditor)),
		Description("Gets or sets the custom labels drawn at the Y2-axis.")]
		public IList Y2Labels 
		{
			get 
			{
				if ( this.InDesignMode )
					return new LabelsCollection(axesChart.Y2Labels);
				else
					return axesChart.Y2Labels;
			}

			set 
			{
				if (axesChart.Y2Labels != value)
					axesChart.Y2Labels = value;
			}
		}

		private void ResetY2Labels() 
		{
			axesChart.Y2Labels = new LabelsCollection();
		}

		private bool ShouldSerializeY2Labels() 
		{
			return !this.IsEmptyList(axesChart.Y2Labels);
		}

		/// <summary>
		/// Gets or sets the custom labels drawn at the Y-axis.
		/// </summary>
		[Category("Labels"),
		TypeConverter(typeof(LabelsCollectionConverter)),
		Editor(typeof(LabelsCollectionEditor), typeof(UITypeEditor)),
		Description("Gets or sets the custom labels drawn at the Y-axis.")]
		public IList YLabels 
		{
			get 
			{
				if ( this.InDesignMode )
					return new LabelsCollection(axesChart.YLabels);
				else
					return axesChart.YLabels;
			}

			set 
			{
				if (axesChart.YLabels != value)
					axesChart.YLabels = value;
			}
		}
		
		private void ResetYLabels() 
		{
			axesChart.YLabels = new LabelsCollection();
		}

		private bool ShouldSerializeYLabels() 
		{
			return !this.IsEmptyList(axesChart.YLabels);
		}	
		#endregion

		#region Data

		/// <summary>
		/// Gets or sets the data for the Y2-axis.
		/// </summary>
		[Category("Data"),
		TypeConverter(typeof(SeriesCollectionConverter)),
		Editor(typeof(SeriesCollectionEditor), typeof(UITypeEditor)),
		Description("Gets or sets the data for the Y2-axis.")]
		public IList Y2Data 
		{
			get 
			{
				// Series data follows the same rule as the label lists. It is wrapped in a
				// SeriesCollection in the designer and handed out directly at run time.
				if ( this.InDesignMode )
					return new SeriesCollection(axesChart.Y2Data);
				else
					return axesChart.Y2Data;
			}

			set 
			{
				if (axesChart.Y2Data != value)
					axesChart.Y2Data = value;
			}
		}
		
		private void ResetY2Data() 
		{
			axesChart.Y2Data = new SeriesCollection();
		}

		private bool ShouldSerializeY2Data() 
		{
			return !this.IsEmptyList(axesChart.Y2Data);
		}
		
		/// <summary>
		/// Gets or sets the name of fields of the data source used for populating the XLabels list.
		/// </summary>
		[Category("Data"),
		DefaultValue(""),
		Description("Gets or sets the name of fields of the data source used for populating the XLabels list."),
		TypeConverter(typeof(DataFieldConverter))]
		public string XLabelsFields 
		{
			get 
			{
				return xLabelsFields;
			}

			set 
			{
				// While the control is not yet initialized, such as during page parsing, only the
				// field is stored. After initialization every assignment raises
				// OnDataPropertyChanged, even when the value is unchanged.
				xLabelsFields = value;
				if (this.Initialized)
					this.OnDataPropertyChanged();
			}
		}

		/// <summary>
		/// Gets or sets the name of field of the data source used for populating the YLabels list.
		/// </summary>
		[Category("Data"),
		DefaultValue(""),
		Description("Gets or sets the name of field of the data source used for populating the YLabels list."),
		TypeConverter(typeof(DataFieldConverter))]
		public string YLabelsFields 
		{
			get 
			{
				return yLabelsFields;
			}

			set 
			{
				yLabelsFields = value;
				if (this.Initialized)
					this.OnDataPropertyChanged();
			}
		}

		/// <summary>
		/// Gets or sets the name of fields of the data source used for populating the Y2Labels list.
		/// </summary>
		[Category("Data"),
		DefaultValue(""),
		Description("Gets or sets the name of fields of the data source used for populating the Y2Labels list."),
		TypeConverter(typeof(DataFieldConverter))]
		public string Y2LabelsFields 
		{
			get 
			{
				return y2LabelsFields;
			}

			set 
			{
				y2LabelsFields = value;
				if (this.Initialized)
					this.OnDataPropertyChanged();
			}
		}

		/// <summary>
		/// Gets or sets the name of fields in the data source used for populating the Y2Data list.
		/// </summary>
		[Category("Data"),
		DefaultValue(""),
		Description("Gets or sets the name of fields in the data source used for populating the Y2Data list."),
		TypeConverter(typeof(DataFieldConverter))]
		public string Y2DataFields 
		{
			get 
			{
				return y2DataFields;
			}

			set 
			{
				y2DataFields = value;
				if (this.Initialized)
					this.OnDataPropertyChanged();
			}
		}
		#endregion

		#region Appearance2

		/// <summary>
		/// Gets or sets the pen for drawing the axes.
		/// </summary>
		[Category("Appearance"),
		Description("Gets or sets the pen for drawing the axes.")]
		public MindFusion.Drawing.Pen AxisPen 
		{
			get
			{
				return axesChart.AxisPen;
			}

			set
			{
				if (axesChart.AxisPen != value)
					axesChart.AxisPen = value;
			}
		}

		private void ResetAxisPen() 
		{
			axesChart.AxisPen = DefaultAxisPen;
		}

		private bool ShouldSerializeAxisPen() 
		{
			return !axesChart.AxisPen.Equals(DefaultAxisPen);
		}
		#endregion

		#region Grid2
		/// <summary>
		/// Gets or sets the pen for drawing the grid oulining.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the pen for drawing the grid oulining.")]
		public MindFusion.Drawing.Pen GridOutlinePen 
		{
			get
			{
				return axesChart.GridOutlinePen;
			}

			set
			{
				if (axesChart.GridOutlinePen != value)
					axesChart.GridOutlinePen = value;
			}
		}

		private void ResetGridOutlinePen() 
		{
			axesChart.GridOutlinePen = DefaultGridOutlinePen;
		}

		private bool ShouldSerializeGridOutlinePen() 
		{
			return !axesChart.GridOutlinePen.Equals(DefaultGridOutlinePen);
		}

		/// <summary>
		/// Gets / sets the offset of custom grid labels.
		/// </summary>
		[Category("Grid"), DefaultValue(5f),
		Description("Gets / sets the offset of custom grid labels.")]
		public float GridLabelOffset
		{
			get 
			{
				return axesChart.GridLabelOffset;
			}

			set 
			{
				if (axesChart.GridLabelOffset != value)
					axesChart.GridLabelOffset = value;
			}
		}

		/// <summary>
		/// Gets or sets the brushes for filling horizontal stripes in custom grids.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the brushes for filling horizontal stripes in custom grids.")]
		public MindFusion.Drawing.BrushCollection HorGridBrushes 
		{
			get 
			{
				return axesChart.HorGridBrushes;
			}

			set 
			{
				if (axesChart.HorGridBrushes != value)
					axesChart.HorGridBrushes = value;
			}
		}

		private void ResetHorGridBrushes() 
		{
			axesChart.HorGridBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeHorGridBrushes() 
		{
			return axesChart.HorGridBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes for filling vertical stripes in custom grids.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the brushes for filling vertical stripes in custom grids.")]
		public MindFusion.Drawing.BrushCollection VertGridBrushes 
		{
			get 
			{
				return axesChart.VertGridBrushes;
			}

			set 
			{
				if (axesChart.VertGridBrushes != value)
					axesChart.VertGridBrushes = value;
			}
		}

		private void ResetVertGridBrushes() 
		{
			axesChart.VertGridBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeVertGridBrushes() 
		{
			return axesChart.VertGridBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the pens for drawing vertical lines in custom grids.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the pens for drawing vertical lines in custom grids.")]
		public MindFusion.Drawing.PenCollection VertGridPens 
		{
			get 
			{
				return axesChart.VertGridPens;
			}

			set 
			{
				if (axesChart.VertGridPens != value)
					axesChart.VertGridPens = value;
			}
		}

		private void ResetVertGridPens() 
		{
			axesChart.VertGridPens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeVertGridPens() 
		{
			return axesChart.VertGridPens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the pens for drawing horizontal lines in custom grids.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the pens for drawing horizontal lines in custom grids.")]
		public MindFusion.Drawing.PenCollection HorGridPens 
		{
			get 
			{
				return axesChart.HorGridPens;
			}

			set 
			{
				if (axesChart.HorGridPens != value)
					axesChart.HorGridPens = value;
			}
		}

		private void ResetHorGridPens() 
		{
			axesChart.HorGridPens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeHorGridPens() 
		{
			return axesChart.HorGridPens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the position of vertical grid lines in custom grids.
		/// </summary>
		[Category("Grid"),
		TypeConverter(typeof(DoubleCollectionConverter)),
		Editor(typeof(NoEditor), typeof(UITypeEditor)),
		Description("Gets or sets the position of vertical grid lines in custom grids.")]
		public IList VertGridPoints 
		{
			get 
			{
				// The designer sees a DoubleCollection for the editing support of
				// DoubleCollectionConverter. At run time the chart's own list is returned.
				if ( this.InDesignMode )
					return new DoubleCollection(axesChart.VertGridPoints);
				else
					return axesChart.VertGridPoints;
			}

			set 
			{
				if (axesChart.VertGridPoints == null)
				{
					axesChart.VertGridPoints = new DoubleCollection();
					return;
				}

				if (axesChart.VertGridPoints != value)
					axesChart.VertGridPoints = value;
			}
		}

		private void ResetVertGridPoints() 
		{
			axesChart.VertGridPoints = new DoubleCollection();
		}

		private bool ShouldSerializeVertGridPoints() 
		{
			// This expects VertGridPoints to be non-null. Reset and the setter's null branch both
			// install an empty DoubleCollection.
			return axesChart.VertGridPoints.Count > 0;
		}

		/// <summary>
		/// Gets or sets the labels drawn at the X-axis in custom grids.
		/// </summary>
		[Category("Grid"),
		TypeConverter(typeof(StringCollectionConverter)),
		Editor(typeof(NoEditor), typeof(UITypeEditor)),
		Description("Gets or sets the labels drawn at the X-axis in custom grids.")]
		public IList XGridLabels 
		{
			get 
			{
				// The designer sees a StringCollection for the editing support of
				// StringCollectionConverter. At run time the chart's own list is returned.
				if ( this.InDesignMode )
					return new StringCollection(axesChart.XGridLabels);
				else
					return axesChart.XGridLabels;
			}

			set 
			{
				if (axesChart.XGridLabels == null)
				{
					axesChart.XGridLabels = new StringCollection();
					return;
				}

				if (axesChart.XGridLabels != value)
					axesChart.XGridLabels = value;
			}
		}

		private void ResetXGridLabels() 
		{
			axesChart.XGridLabels = new StringCollection();
		}

		private bool ShouldSerializeXGridLabels() 
		{
			return axesChart.XGridLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets the orientation of grid labels drawn at the X - axis.
		/// </summary>
		[Category("Grid"),
		DefaultValue(LabelOrientation.InRow),
		Description("Gets or sets the orientation of grid labels drawn at the X - axis.")]
		public LabelOrientation XGridLabelsOrientation 
		{
			get 
			{
				return axesChart.XGridLabelsOrientation;
			}

			set 
			{
				if (axesChart.XGridLabelsOrientation != value)
					axesChart.XGridLabelsOrientation = value;
			}
		}

		/// <summary>
		/// Gets or sets the orientation of grid labels drawn at the Y-axis.
		/// </summary>
		[Category("Grid"),
		DefaultValue(LabelOrientation.InRow),
		Description("Gets or sets the orientation of grid labels drawn at the Y-axis.")]
		public LabelOrientation YGridLabelsOrientation 
		{
			get 
			{
				return axesChart.YGridLabelsOrientation;
			}

			set 
			{
				if (axesChart.YGridLabelsOrientation != value)
					axesChart.YGridLabelsOrientation = value;
			}
		}
		#endregion

		#region Ordering
		/// <summary>
		/// Gets the settings for the X-axis.
		/// </summary>
		[Category("Appearance"),
		Description("Gets the settings for the X-axis.")]		
		[TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		RefreshProperties(RefreshProperties.Repaint),
		NotifyParentProperty(true)]
		public AxisSettings XAxisSettings 
		{
			// Axis settings are read-only here. Content serialization persists the nested settings
			// object's own properties instead of replacing the object, and Repaint refreshes the
			// grid when a sub-property changes.
			get 
			{
				return axesChart.XAxisSettings;
			}
		}
	
		/// <summary>
		/// Gets the settings for the second Y-axis.
		/// </summary>
		[Category("Appearance"),
		Description("Gets the settings for the second Y-axis.")]
		[TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		RefreshProperties(RefreshProperties.Repaint),
		NotifyParentProperty(true)]
		public AxisSettings Y2AxisSettings 
		{
			get 
			{
				return axesChart.Y2AxisSettings;
			}
		}

		/// <summary>
		/// Gets or sets the settings for the Y-axis.
		/// </summary>
		[Category("Appearance"),
		Description("Gets or sets the settings for the Y-axis.")]
		[TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		RefreshProperties(RefreshProperties.Repaint),
		NotifyParentProperty(true)]
		public AxisSettings YAxisSettings 
		{
			get 
			{
				return axesChart.YAxisSettings;
			}
		}

		/// <summary>
		/// Gets or sets the position of horizontal lines in custom grids.
		/// </summary>
		[Category("Grid"),
		TypeConverter(typeof(DoubleCollectionConverter)),
		Editor(typeof(NoEditor), typeof(UITypeEditor)),
		Description("Gets or sets the position of horizontal lines in custom grids.")]
		public IList HorGridPoints 
		{
			get 
			{
				if ( this.InDesignMode )
					return new DoubleCollection(axesChart.HorGridPoints);
				else
					return axesChart.HorGridPoints;
			}

			set 
			{
				if (axesChart.HorGridPoints == null)
				{
					axesChart.HorGridPoints = new DoubleCollection();
					return;
				}

				if (axesChart.HorGridPoints != value)
					axesChart.HorGridPoints = value;
			}
		}

		private void ResetHorGridPoints() 
		{
			axesChart.HorGridPoints = new DoubleCollection();
		}

		private bool ShouldSerializeHorGridPoints() 
		{
			return axesChart.HorGridPoints.Count > 0;
		}
		#endregion

		#region Appearance3

		/// <summary>
		/// Gets or sts the orientation of the chart.
		/// </summary>
		[Category("Appearance"), DefaultValue(false),
		Description("Gets or sts the orientation of the chart.")]
		public bool Horizontal 
		{
			get 
			{
				return axesChart.Horizontal;
			}

			set 
			{
				if (axesChart.Horizontal != value)
					axesChart.Horizontal = value;
			}
		}
		#endregion

		#region Graphics
		
		/// <summary>
		/// Gets or sets the brushes for filling Y2-bound series graphics.
		/// </summary>
		[Category("Graphics"),
		Description("Gets or sets the brushes for filling Y2-bound series graphics.")]
		public MindFusion.Drawing.BrushCollection Y2ChartBrushes 
		{
			get 
			{
				return axesChart.Y2ChartBrushes;
			}

			set 
			{
				if (axesChart.Y2ChartBrushes != value)
					axesChart.Y2ChartBrushes = value;
			}
		}

		private void ResetY2ChartBrushes() 
		{
			axesChart.Y2ChartBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeY2ChartBrushes() 
		{
			return axesChart.Y2ChartBrushes.Count > 0;
		}
		#endregion
	
		#region Appearance4
		/// <summary>
		/// Gets or sets the space between the series graphics and the axis.
		/// </summary>
		[Category("Appearance"), DefaultValue(0f),
		Description("Gets or sets the space between the series graphics and the axis.")]
		public float Offset
		{
			get 
			{
				return axesChart.Offset;
			}

			set 
			{
				if (axesChart.Offset != value)
					axesChart.Offset = value;
			}
		}

		/// <summary>
		/// Gets or sets the depth of 3D charts.
		/// </summary>
		[Category("Appearance"), DefaultValue(20f),
		Description("Gets or sets the depth of 3D charts.")]
		public float Depth3D
		{
			get 
			{
				return axesChart.Depth3D;
			}

			set 
			{
				if (axesChart.Depth3D != value)
					axesChart.Depth3D = value;
			}
		}

		/// <summary>
		/// Gets or sets the length of the pointer to custom grid labels.
		/// </summary>
		[Category("Appearance"), DefaultValue(5f),
		Description("Gets or sets the length of the pointer to custom grid labels.")]
		public float GridLabelPointer
		{
			get 
			{
				return axesChart.GridLabelPointer;
			}

			set 
			{
				if (axesChart.GridLabelPointer != value)
					axesChart.GridLabelPointer = value;
			}
		}
		#endregion

		#region Grid3
		/// <summary>
		/// Gets or sets the type of the grid.
		/// </summary>
		[Category("Grid"),
		DefaultValue(GridType.None),
		Description("Gets or sets the type of the grid.")]
		public GridType GridType 
		{
			get 
			{
				return axesChart.GridType;
			}

			set 
			{
				if (axesChart.GridType != value)
					axesChart.GridType = value;
			}
		}

		/// <summary>
		/// Gets or sets the density of chess grids.
		/// </summary>
		[Category("Grid"), DefaultValue(0f),
		Description("Gets or sets the density of chess grids.")]
		public float GridWidth
		{
			get 
			{
				return axesChart.GridWidth;
			}

			set 
			{
				if (axesChart.GridWidth != value)
					axesChart.GridWidth = value;
			}
		}

		/// <summary>
		/// Gets or sets the brush for filling even grid stripes.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the brush for filling even grid stripes.")]
		public MindFusion.Drawing.Brush GridBrush 
		{
			get 
			{
				return axesChart.GridBrush;
			}

			set 
			{
				if (axesChart.GridBrush == null)
					axesChart.GridBrush = DefaultGridBrush;

				if (axesChart.GridBrush != value)
					axesChart.GridBrush = value;
			}
		}

		private void ResetGridBrush() 
		{
			axesChart.GridBrush = DefaultGridBrush;
		}

		private bool ShouldSerializeGridBrush() 
		{
			// This compares against the shared static default. It expects GridBrush to be
			// non-null.
			return !axesChart.GridBrush.Equals( DefaultGridBrush );
		}
		#endregion	

		#region Graphics2

		/// <summary>
		/// Gets or sets the pens for drawing summary graphics.
		/// </summary>
		[Category("Graphics"),
		Description("Gets or sets the pens for drawing summary graphics.")]
		public MindFusion.Drawing.PenCollection SummaryPens 
		{
			get 
			{
				return axesChart.SummaryPens;
			}

			set 
			{
				if (axesChart.SummaryPens != value)
					axesChart.SummaryPens = value;
			}
		}

		private void ResetSummaryPens() 
		{
			axesChart.SummaryPens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeSummaryPens() 
		{
			return axesChart.SummaryPens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes for filling summary graphics.
		/// </summary>
		[Category("Graphics"),
		Description("Gets or sets the brushes for filling summary graphics.")]
		public MindFusion.Drawing.BrushCollection SummaryBrushes 
		{
			get 
			{
				return axesChart.SummaryBrushes;
			}

			set 
			{
				if (axesChart.SummaryBrushes != value)
					axesChart.SummaryBrushes = value;
			}
		}

		private void ResetSummaryBrushes() 
		{
			axesChart.SummaryBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeSummaryBrushes() 
		{
			return axesChart.SummaryBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the summary values of the graphics.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Browsable(false)]
		public IList SummaryValues 
		{
			// Summary values are hidden from the property grid and never persisted. They exist
			// only for code set at run time.
			get 
			{
				return axesChart.SummaryValues;
			}

			set 
			{
				axesChart.SummaryValues = value;
			}
		}
		#endregion

		#region Grid2
		/// <summary>
		/// Gets or sets the pen for drawing grid lines.
		/// </summary>
		[Category("Grid"),
		Description("Gets or sets the pen for drawing grid lines.")]
		public MindFusion.Drawing.Pen GridPen 
		{
			get 
			{
				return axesChart.GridPen;
			}

			set 
			{
				if (axesChart.GridPen != value)
					axesChart.GridPen = value;
			}
		}

		private void ResetGridPen() 
		{
			// Null is the reset state for the grid pen, and only a non-null pen is persisted.
			axesChart.GridPen = null;
		}

		private bool ShouldSerializeGridPen() 
		{
			return axesChart.GridPen != null;
		}
		#endregion

		#region Graphics3

		/// <summary>
		/// Gets or sets the pens for drawing Y2-bound chart series.
		/// </summary>
		[Category("Graphics"),
		Description("Gets or sets the pens for drawing Y2-bound chart series.")]
		public MindFusion.Drawing.PenCollection Y2ChartPens 
		{
			get 
			{
				return axesChart.Y2ChartPens;
			}

			set 
			{
				if (axesChart.Y2ChartPens != value)
					axesChart.Y2ChartPens = value;
			}
		}

		private void ResetY2ChartPens() 
		{
			axesChart.Y2ChartPens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeY2ChartPens() 
		{
			return axesChart.Y2ChartPens.Count > 0;
		}
		#endregion

		#region Grid4
		/// <summary>
		/// Gets or sets the labels drawn at the Y2-axis in custom grids.
		/// </summary>
		[Category("Grid"),
		TypeConverter(typeof(StringCollectionConverter)),
		Editor(typeof(NoEditor), typeof(UITypeEditor)),
		Description("Gets or sets the labels drawn at the Y2-axis in custom grids.")]
		public IList Y2GridLabels 
		{
			get 
			{
				if ( this.InDesignMode )
					return new StringCollection(axesChart.Y2GridLabels);
				else
					return axesChart.Y2GridLabels;
			}

			set 
			{
				if (axesChart.Y2GridLabels == null)
				{
					axesChart.Y2GridLabels = new StringCollection();
					return;
				}

				if (axesChart.Y2GridLabels != value)
					axesChart.Y2GridLabels = value;
			}
		}

		private void ResetY2GridLabels() 
		{
			axesChart.Y2GridLabels = new StringCollection();
		}

		private bool ShouldSerializeY2GridLabels() 
		{
			return axesChart.Y2GridLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets the labels drawn at the Y-axis in custom grids.
		/// </summary>
		[Category("Grid"),
		TypeConverter(typeof(StringCollectionConverter)),
		Editor(typeof(NoEditor), typeof(UITypeEditor)),
		Description("Gets or sets the labels drawn at the Y-axis in custom grids.")]
		public IList YGridLabels 
		{
			get 
			{
				if ( this.InDesignMode )
					return new StringCollection(axesChart.YGridLabels);
				else
					return axesChart.YGridLabels;
			}

			set 
			{
				if (axesChart.YGridLabels == null)
				{
					axesChart.YGridLabels = new StringCollection();
					return;
				}

				if (axesChart.YGridLabels != value)
					axesChart.YGridLabels = value;
			}
		}

		private void ResetYGridLabels() 
		{
			axesChart.YGridLabels = new StringCollection();
		}

		private bool ShouldSerializeYGridLabels() 
		{
			return axesChart.YGridLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets the orientation of the grid labels drawn at the Y2-axis.
		/// </summary>
		[Category("Grid"),
		DefaultValue(typeof(LabelOrientation), "InRow"),
		Description("Gets or sets the orientation of the grid labels drawn at the Y2-axis.")]
		public LabelOrientation Y2GridLabelsOrientation 
		{
			get 
			{
				return axesChart.Y2GridLabelsOrientation;
			}

			set 
			{
				if (axesChart.Y2GridLabelsOrientation != value)
					axesChart.Y2GridLabelsOrientation = value;
			}
		}
		#endregion

		#region Appearance5

		/// <summary>
		/// Gets or sets the space between 3D chart graphcis.
		/// </summary>
		[Category("Appearance"), DefaultValue(10f),
		Description("Gets or sets the space between 3D chart graphcis.")]
		public float DistBtwSeries 
		{
			get 
			{
				return axesChart.DistBtwSeries;
			}

			set {
				if (axesChart.DistBtwSeries != value)
					axesChart.DistBtwSeries = value;
			}
		}
		#endregion

		/// <summary>
		/// Adds custom summary graphics with specified summary value.
		/// </summary>
		/// <param name="summaryValue">The value of the added custrom summary.</param>
		/// <param name="summaryLabel">The label of the added custom summary.</param>
		public void AddCustomSummary(int summaryValue, string summaryLabel) 
		{
			// Each overload forwards its numeric type unchanged, so the caller's argument type
			// selects the matching overload on the inner chart.
			axesChart.AddCustomSummary(summaryValue, summaryLabel);
		}

		/// <summary>
		/// Adds custom summary graphics with specified summary value.
		/// </summary>
		/// <param name="summaryValue">The value of the added custrom summary.</param>
		/// <param name="summaryLabel">The label of the added custom summary.</param>
		public void AddCustomSummary(double summaryValue, string summaryLabel) 
		{
			axesChart.AddCustomSummary(summaryValue, summaryLabel);
		}

		/// <summary>
		/// Adds custom summary graphics with specified summary value.
		/// </summary>
		/// <param name="summaryValue">The value of the added custrom summary.</param>
		/// <param name="summaryLabel">The label of the added custom summary.</param>
		public void AddCustomSummary(long summaryValue, string summaryLabel) 
		{
			axesChart.AddCustomSummary(summaryValue, summaryLabel);
		}

		/// <summary>
		/// Adds custom summary graphics with specified summary value.
		/// </summary>
		/// <param name="summaryValue">The value of the added custrom summary.</param>
		/// <param name="summaryLabel">The label of the added custom summary.</param>
		public void AddCustomSummary(float summaryValue, string summaryLabel) 
		{
			axesChart.AddCustomSummary(summaryValue, summaryLabel);
		}
	}
}
