using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

using MindFusion.Charting.Design;

namespace MindFusion.Charting.WinForms
{
	/// <summary>
	/// Encapsulates common functionality for axes charts.
	/// </summary>
	public abstract class AxesChart : Chart
	{		
		/// <summary>
		/// Every public property reads or writes through this inner chart. It must be assigned
		/// before any property is used, or every accessor fails.
		/// </summary>
		internal MindFusion.Charting.AxesChart axesChart;

		/// <summary>
		/// Initializes a new instance of the AxesChart class.
		/// </summary>
		public AxesChart() : base()
		{
			// Binding field names start as "" rather than null. This keeps the getters non-null,
			// and DataBindInternal skips all of them until one is set.
			y2DataFields = "";
			xLabelsFields = "";
			yLabelsFields = "";
			y2LabelsFields = "";
		}

		/// <summary>
		/// Gets / sets the orientation of the chart.
		/// </summary>
		[Category("Appearance"),
		DefaultValueAttribute(false),
		Description("Gets or sets the orientation of the chart.")]
		public bool Horizontal 
		{ 
			get 
			{
				return this.axesChart.Horizontal;
			}
			set 
			{				
				// The layout is recalculated and repainted only when the value actually changes.
				// Setting the current value again does nothing.
				if (this.axesChart.Horizontal != value)
				{
					this.axesChart.Horizontal = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		///  Gets or sets the space between the series graphics and the axis against which they are plotted.
		/// </summary>
		[Category("Appearance"),
		DefaultValue(0f),
		Description("Gets or sets the space between the series graphics and the axis against which they are plotted.")]
		public float Offset		
		{
			get 
			{
				return this.axesChart.Offset;
			}
			set 
			{
				if (this.axesChart.Offset != value)
				{
					this.axesChart.Offset = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the brushes used for the painting of summary chart parts.
		/// </summary>
        [
        Category("Graphics"),
        Description("Gets or sets the brushes used for the painting of summary chart parts.")
        ]
        public MindFusion.Drawing.BrushCollection SummaryBrushes 
		{
			get 
			{
				return this.axesChart.SummaryBrushes;
			}
			set 
			{
				// The comparison is by reference, so assigning the same collection object after
				// editing it does not trigger an update.
				if (this.axesChart.SummaryBrushes != value)
				{
					this.axesChart.SummaryBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset installs a new empty collection. ShouldSerialize writes the property only when it
		/// holds at least one brush, so an empty collection is treated as the default.
		/// </summary>
		private void ResetSummaryBrushes()
		{
            this.axesChart.SummaryBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeSummaryBrushes()
		{
			return this.axesChart.SummaryBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the pens used for the drawing of summary chart parts.
		/// </summary>
        [
        Category("Graphics"),
        Description("Gets or sets the pens used for the drawing of summary chart parts.")
        ]
        public MindFusion.Drawing.PenCollection SummaryPens 
		{
			get 
			{
				return this.axesChart.SummaryPens;
			}
			set 
			{
				if (this.axesChart.SummaryPens != value)
				{
					this.axesChart.SummaryPens = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset installs a new empty PenCollection. The property is serialized only when it holds
		/// at least one pen.
		/// </summary>
		private void ResetSummaryPens()
		{
            this.axesChart.SummaryPens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeSummaryPens()
		{
			return this.axesChart.SummaryPens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the summary points of the chart.
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public IList SummaryValues
		{
			get
			{
				return this.axesChart.SummaryValues;
			}
			// Unlike the other setters, this one always recalculates and repaints, even when the
			// same list is assigned again.
			set
			{
				this.axesChart.SummaryValues = value;
				UpdateChartInternal();
				Invalidate();
			}
		}
		
		/// <summary>
		/// Gets the settings for the X axis.
		/// </summary>		
		[Category("Appearance"),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),		
		Description("Gets the settings for the X axis.")]
		public AxisSettings XAxisSettings
		{
			get 
			{
				return this.axesChart.XAxisSettings;
			}
		}

		/// <summary>
		/// Gets the settings for the Y axis.
		/// </summary>
		[Category("Appearance"),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),		
		Description("Gets the settings for the Y axis.")]
		public AxisSettings YAxisSettings
		{
			get 
			{
				return this.axesChart.YAxisSettings;
			}
		}

		/// <summary>
		/// Gets the settings for the second Y axis.
		/// </summary>		
		[Category("Appearance"),
		TypeConverter( typeof( ExpandableObjectConverter ) ),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),		
		Description("Gets the settings for the second Y axis.")]
		public AxisSettings Y2AxisSettings
		{
			get 
			{
				return this.axesChart.Y2AxisSettings;
			}
		}

		/// <summary>
		/// Gets or sets the space among graphics for each data series.
		/// </summary>
		[Category("Appearance"),
		DefaultValue(10f),
		Description("Gets or sets the space among graphics for each data series.")]		
		public float DistBtwSeries
		{
			get 
			{
				return this.axesChart.DistBtwSeries;
			}
			set 
			{
				if (this.axesChart.DistBtwSeries != value)
				{
					this.axesChart.DistBtwSeries = value;					
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the depth of 3D charts.
		/// </summary>
		[Category("Appearance"),
		DefaultValue(20f),
		Description("Gets or sets the depth of 3D charts.")]
		public float Depth3D
		{
			get 
			{
				return this.axesChart.Depth3D;
			}
			set
			{
				if (this.axesChart.Depth3D != value)
				{
					this.axesChart.Depth3D = value;					
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		#region Grid

		/// <summary>
		/// This is the value Reset restores, and ShouldSerialize compares against it with Equals. A
		/// pen equal to black is therefore not written by the designer.
		/// </summary>
		private MindFusion.Drawing.Pen DefaultGridOutlinePen = new MindFusion.Drawing.Pen( Color.Black );

		/// <summary>
		/// Gets or sets the pen for drawing the grid outline.
		/// </summary>
        [
        Category("Grid"),
        Description("Gets or sets the pen for drawing the grid outline.")
        ]
        public MindFusion.Drawing.Pen GridOutlinePen 
		{
			get 
			{
				return this.axesChart.GridOutlinePen;
			}
			set 
			{
				if (this.axesChart.GridOutlinePen == null)
					this.axesChart.GridOutlinePen = this.DefaultGridOutlinePen;
				else if (this.axesChart.GridOutlinePen != value)
					this.axesChart.GridOutlinePen = value;

				// The layout update and repaint run on every assignment, whichever branch was
				// taken.
				UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Reset assigns the shared default pen instance, so after a reset the chart holds the same
		/// object as DefaultGridOutlinePen.
		/// </summary>
		private void ResetGridOutlinePen()
		{
			this.axesChart.GridOutlinePen = this.DefaultGridOutlinePen;
		}

		/// <summary>
		/// The pen is written only when it differs from the default by Equals, not by reference.
		/// </summary>
		private bool ShouldSerializeGridOutlinePen()
		{
			return !this.axesChart.GridOutlinePen.Equals( this.DefaultGridOutlinePen );
		}

		/// <summary>
		/// Gets or sets the length of the pointer to custom grid labels.
		/// </summary>
		[Category("Grid"),
		DefaultValue(5f),
		Description("Gets or sets the length of the pointer to custom grid labels.")]
		public float GridLabelPointer
		{
			get 
			{
				return this.axesChart.GridLabelPointer;
			}
			set 
			{
				if (this.axesChart.GridLabelPointer != value)
				{
					this.axesChart.GridLabelPointer = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the brushes used for filling horizontal stripes in custom grids.
		/// </summary>
		[Category("Grid"),
        Description("Gets or sets the brushes used for filling horizontal stripes in custom grids.")
        ]
        public MindFusion.Drawing.BrushCollection HorGridBrushes 
		{
			get 
			{
				return this.axesChart.HorGridBrushes;
			}
			set 
			{
				if (this.axesChart.HorGridBrushes != value)
				{
					this.axesChart.HorGridBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetHorGridBrushes()
		{
            this.axesChart.HorGridBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeHorGridBrushes()
		{
			return this.axesChart.HorGridBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes used for filling vertical stripes in custom grids.
		/// </summary>
		[Category("Grid"),
        Description("Gets or sets the brushes used for filling vertical stripes in custom grids.")
        ]
        public MindFusion.Drawing.BrushCollection VertGridBrushes 
		{
			get 
			{
				return this.axesChart.VertGridBrushes;
			}
			set 
			{
				if (this.axesChart.VertGridBrushes != value)
				{
					this.axesChart.VertGridBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetVertGridBrushes()
		{
            this.axesChart.VertGridBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeVertGridBrushes()
		{
			return this.axesChart.VertGridBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets a value that indicates if custom grid labels are drawn at grid lines or in the middle between each two adjacent grid lines.
		/// </summary>
		[Category("Grid"),
		DefaultValue(false),
		Description("Gets or sets a value that indicates if custom grid labels are drawn at grid lines or in the middle between each two adjacent grid lines.")]
		public bool GridLabelsAtLines
		{
			get 
			{
				return this.axesChart.GridLabelsAtLines;
			}
			set 
			{
				if (this.axesChart.GridLabelsAtLines != value)
				{
					this.axesChart.GridLabelsAtLines = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the brushes for drawing custom grid labels at the X-axis.
		/// </summary>
		[Category("Grid"),
        Description("Gets or sets the brushes for drawing custom grid labels at the X-axis.")
        ]
        public MindFusion.Drawing.BrushCollection XGridLabelBrushes 
		{
			get 
			{
				return this.axesChart.XGridLabelBrushes;
			}
			set 
			{
				if (this.axesChart.XGridLabelBrushes != value)
				{
					this.axesChart.XGridLabelBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetXGridLabelBrushes()
		{
            this.axesChart.XGridLabelBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeXGridLabelBrushes()
		{
			return this.axesChart.XGridLabelBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes for drawing custom grid labels at the Y2-axis.
		/// </summary>
		[Category("Grid"),
        Description("Gets or sets the brushes for drawing custom grid labels at the Y2-axis.")
        ]
        public MindFusion.Drawing.BrushCollection Y2GridLabelBrushes 
		{
			get 
			{
				return this.axesChart.Y2GridLabelBrushes;
			}
			set 
			{
				if (this.axesChart.Y2GridLabelBrushes != value)
				{
					this.axesChart.Y2GridLabelBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetY2GridLabelBrushes()
		{
            this.axesChart.Y2GridLabelBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeY2GridLabelBrushes()
		{
			return this.axesChart.Y2GridLabelBrushes.Count > 0;
		}

		/// <summary>
		/// Gets or sets the brushes for drawing custom grid labels at the Y-axis.
		/// </summary>
		[Category("Grid"),
        Description("Gets or sets the brushes for drawing custom grid labels at the Y-axis.")
        ]
        public MindFusion.Drawing.BrushCollection YGridLabelBrushes 
		{
			get 
			{
				return this.axesChart.YGridLabelBrushes;
			}
			set 
			{
				if (this.axesChart.YGridLabelBrushes != value)
				{
					this.axesChart.YGridLabelBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetYGridLabelBrushes()
		{
            this.axesChart.YGridLabelBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeYGridLabelBrushes()
		{
			return this.axesChart.YGridLabelBrushes.Count > 0;
		}
		
		/// <summary>
		/// Gets or sets the pens for drawing vertical lines in custom grids.
		/// </summary>
		[Category("Grid"),
        Description("Gets or sets the pens for drwaing vertical lines in custom grids.")
        ]
        public MindFusion.Drawing.PenCollection VertGridPens 
		{
			get 
			{
				return this.axesChart.VertGridPens;
			}
			set 
			{
				if (this.axesChart.VertGridPens != value)
				{
					this.axesChart.VertGridPens = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetVertGridPens()
		{
            this.axesChart.VertGridPens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeVertGridPens()
		{
			return this.axesChart.VertGridPens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the pens used for drawing horizontal stripes in custom grids.
		/// </summary>
		[Category("Grid"),
        Description("Gets or sets the pens used for drawing horizontal stripes in custom grids.")
        ]
        public MindFusion.Drawing.PenCollection HorGridPens 
		{
			get 
			{
				return this.axesChart.HorGridPens;
			}
			set 
			{
				if (this.axesChart.HorGridPens != value)
				{
					this.axesChart.HorGridPens = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetHorGridPens()
		{
            this.axesChart.HorGridPens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeHorGridPens()
		{
			return this.axesChart.HorGridPens.Count > 0;
		}

		/// <summary>
		/// Gets or sets the labels drawn at the X - axis in custom grids.
		/// </summary>
		[Category("Grid"),
		Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.StringCollectionConverter)),
		Description("Gets or sets the labels drawn at the X - axis in custom grids.")]
		public IList XGridLabels
		{
			// In design mode a StringCollection copy is returned, so the designer works on a
			// separate list. Outside design mode the chart's own list is returned.
			get 
			{
				if (this.DesignMode)
					return new StringCollection(this.axesChart.XGridLabels);
				return this.axesChart.XGridLabels; 
			}
			set 
			{ 
				if (this.axesChart.XGridLabels == null)
					this.axesChart.XGridLabels = new StringCollection();
				else if (this.axesChart.XGridLabels != value)
					this.axesChart.XGridLabels = value;

				// The layout update and repaint run on every assignment, even when nothing was
				// replaced.
				UpdateChartInternal();
				Invalidate();					
			}
		}

		/// <summary>
		/// Reset installs an empty StringCollection, and the list is serialized only when Count is
		/// above zero.
		/// </summary>
		private void ResetXGridLabels()
		{
			this.axesChart.XGridLabels = new StringCollection();
		}

		private bool ShouldSerializeXGridLabels()
		{
			return this.axesChart.XGridLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets the labels drawn at the Y2 - axis in custom grids.
		/// </summary>
		[Category("Grid"),
		Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.StringCollectionConverter)),
		Description("Gets or sets the labels drawn at the Y2 - axis in custom grids.")]
		public IList Y2GridLabels
		{
			// In design mode a StringCollection copy is returned. Outside design mode the chart's
			// own list is returned.
			get 
			{
				if (this.DesignMode)
					return new StringCollection(this.axesChart.Y2GridLabels);
				return this.axesChart.Y2GridLabels; 
			}
			set 
			{ 
				if (this.axesChart.Y2GridLabels == null)
					this.axesChart.Y2GridLabels = new StringCollection();
				else if (this.axesChart.Y2GridLabels != value)
					this.axesChart.Y2GridLabels = value;

				UpdateChartInternal();
				Invalidate();					
			}
		}

		private void ResetY2GridLabels()
		{
			this.axesChart.Y2GridLabels = new StringCollection();
		}

		private bool ShouldSerializeY2GridLabels()
		{
			return this.axesChart.Y2GridLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets the labels drawn at the Y - axis in custom grids.
		/// </summary>
		[Category("Grid"),
		Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.StringCollectionConverter)),
		Description("Gets or sets the labels drawn at the Y - axis in custom grids.")]
		public IList YGridLabels
		{
			// In design mode a StringCollection copy is returned. Outside design mode the chart's
			// own list is returned.
			get 
			{
				if (this.DesignMode)
					return new StringCollection(this.axesChart.YGridLabels);
				return this.axesChart.YGridLabels; 
			}
			set 
			{ 
				if (this.axesChart.YGridLabels == null)
					this.axesChart.YGridLabels = new StringCollection();
				else if (this.axesChart.YGridLabels != value)
					this.axesChart.YGridLabels = value;

				UpdateChartInternal();
				Invalidate();					
			}
		}

		private void ResetYGridLabels()
		{
			this.axesChart.YGridLabels = new StringCollection();
		}

		private bool ShouldSerializeYGridLabels()
		{
			return this.axesChart.YGridLabels.Count > 0;
		}

		/// <summary>
		/// Gets or sets the position of horizontal lines in custom grids.
		/// </summary>
		[Category("Grid"),
		Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.DoubleCollectionConverter)),
		Description("Gets or sets the position of horizontal lines in custom grids.")]
		public IList HorGridPoints
		{
			// In design mode a DoubleCollection copy is returned. Outside design mode the chart's
			// own list is returned.
			get 
			{
				if (this.DesignMode)
					return new DoubleCollection(this.axesChart.HorGridPoints);
				return this.axesChart.HorGridPoints; 
			}
			set 
			{ 
				if (this.axesChart.HorGridPoints == null)
					this.axesChart.HorGridPoints = new DoubleCollection();
				else if (this.axesChart.HorGridPoints != value)
					this.axesChart.HorGridPoints = value;

				UpdateChartInternal();
				Invalidate();					
			}
		}

		/// <summary>
		/// Reset installs an empty DoubleCollection, and the points are serialized only when Count
		/// is above zero.
		/// </summary>
		private void ResetHorGridPoints()
		{
			this.axesChart.HorGridPoints = new DoubleCollection();
		}

		private bool ShouldSerializeHorGridPoints()
		{
			return this.axesChart.HorGridPoints.Count > 0;
		}

		/// <summary>
		/// Gets or sets the position of vertical lines in custom grids.
		/// </summary>
		[Category("Grid"),
		Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor)),
		TypeConverter(typeof(MindFusion.Charting.Design.DoubleCollectionConverter)),
		Description("Gets or sets the position of vertical lines in custom grids.")]
		public IList VertGridPoints
		{
			// In design mode a DoubleCollection copy is returned. Outside design mode the chart's
			// own list is returned.
			get 
			{
				if (this.DesignMode)
					return new DoubleCollection(this.axesChart.VertGridPoints);
				return this.axesChart.VertGridPoints; 
			}
			set 
			{ 
				if (this.axesChart.VertGridPoints == null)
					this.axesChart.VertGridPoints = new DoubleCollection();
				else if (this.axesChart.VertGridPoints != value)
					this.axesChart.VertGridPoints = value;

				UpdateChartInternal();
				Invalidate();					
			}
		}

		private void ResetVertGridPoints()
		{
			this.axesChart.VertGridPoints = new DoubleCollection();
		}

		private bool ShouldSerializeVertGridPoints()
		{
			return this.axesChart.VertGridPoints.Count > 0;
		}

		/// <summary>
		/// Gets or sets the orientation of grid labels at the X - axis.
		/// </summary>
		[Category("Grid"),
		DefaultValue(typeof(LabelOrientation), "InRow"),
		Description("Gets or sets the orientation of grid labels at the X - axis.")]
		public LabelOrientation XGridLabelsOrientation
		{
			get 
			{
				return this.axesChart.XGridLabelsOrientation;
			}
			set
			{
				if (this.axesChart.XGridLabelsOrientation != value)
				{
					this.axesChart.XGridLabelsOrientation = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the orientation of grid labels at the Y - axis.
		/// </summary>
		[Category("Grid"),
		DefaultValue(typeof(LabelOrientation), "InRow"),
		Description("Gets or sets the orientation of grid labels at the Y - axis.")]
		public LabelOrientation YGridLabelsOrientation
		{
			get 
			{
				return this.axesChart.YGridLabelsOrientation;
			}
			set
			{
				if (this.axesChart.YGridLabelsOrientation != value)
				{
					this.axesChart.YGridLabelsOrientation = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the orientation of grid labels at the Y2 - axis.
		/// </summary>
		[Category("Grid"),
		DefaultValue(typeof(LabelOrientation), "InRow"),
		Description("Gets or sets the orientation of grid labels at the Y2 - axis.")]
		public LabelOrientation Y2GridLabelsOrientation
		{
			get 
			{
				return this.axesChart.Y2GridLabelsOrientation;
			}
			set
			{
				if (this.axesChart.Y2GridLabelsOrientation != value)
				{
					this.axesChart.Y2GridLabelsOrientation = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the brushes used for filling Y2-bound chart graphics.
		/// </summary>
		[Category("Graphics"),
        Description("Gets or sets the brushes used for filling Y2-bound chart graphics.")
        ]
        public MindFusion.Drawing.BrushCollection Y2ChartBrushes 
		{
			get 
			{
				return this.axesChart.Y2ChartBrushes;
			}
			set 
			{
				if (this.axesChart.Y2ChartBrushes != value)
				{
					this.axesChart.Y2ChartBrushes = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetY2ChartBrushes()
		{
            this.axesChart.Y2ChartBrushes = new MindFusion.Drawing.BrushCollection();
		}

		private bool ShouldSerializeY2ChartBrushes()
		{
			return this.axesChart.Y2ChartBrushes.Count > 0;
		}

        /// <summary>
        /// Gets or sets the brush for filling even grid stripes.
        /// </summary>		
        [
        Category("Grid"),
        Description("Gets or sets the brush for filling even grid stripes.")
        ]
        public MindFusion.Drawing.Brush GridBrush
        {
            get
            {
                return this.axesChart.GridBrush;
            }
            set
            {
                if (this.axesChart.GridBrush != value)
                {
                    this.axesChart.GridBrush = value;
                    UpdateChartInternal();
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// null means the grid brush is unset. Only a non-null brush is serialized.
        /// </summary>
        private void ResetGridBrush()
        {
            this.axesChart.GridBrush = null;
        }

        private bool ShouldSerializeGridBrush()
        {
            return this.axesChart.GridBrush != null;
        }

        /// <summary>
        /// Gets or sets brush for filling odd grid stripes.
        /// </summary>		
        [
        Category("Grid"),
        Description("Gets or sets brush for filling odd grid stripes.")
        ]
        public MindFusion.Drawing.Brush AltGridBrush
        {
            get
            {
                return this.axesChart.AltGridBrush;
            }
            set
            {
                if (this.axesChart.AltGridBrush != value)
                {
                    this.axesChart.AltGridBrush = value;
                    UpdateChartInternal();
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// null means the alternate brush is unset. Only a non-null brush is serialized.
        /// </summary>
        private void ResetAltGridBrush()
        {
            this.axesChart.AltGridBrush = null;
        }

        private bool ShouldSerializeAltGridBrush()
        {
            return this.axesChart.AltGridBrush != null;
        }

		/// <summary>
		/// Gets or sets the pen for drawing grid lines.
		/// </summary>
		[
		Category("Grid"),
		Description("Gets or sets the pen for drawing grid lines.")
		]
        public MindFusion.Drawing.Pen GridPen
		{
			get
			{
				return this.axesChart.GridPen;
			}
			set 
			{
				if (this.axesChart.GridPen != value)
				{						
					this.axesChart.GridPen = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// null means the grid pen is unset. Only a non-null pen is serialized.
		/// </summary>
		private void ResetGridPen()
		{
			this.axesChart.GridPen = null;
		}

		private bool ShouldSerializeGridPen()
		{
			return this.axesChart.GridPen != null;
		}

		/// <summary>
		/// Gets or sets the type of the grid.
		/// </summary>
		[Category("Grid"),
		DefaultValue(typeof(GridType), "None"),
		Description("Gets or sets the type of the grid.")]		
		public GridType GridType
		{
			get 
			{ 
				return this.axesChart.GridType;
			}
			set 
			{
				if (this.axesChart.GridType != value)
				{
					this.axesChart.GridType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the density of chess grids.
		/// </summary>
		[Category("Grid"),
		DefaultValue(0f),
		Description("Gets or sets the density of chess grids.")]
		public float GridWidth
		{
			get
			{
				return this.axesChart.GridWidth;
			}
			set
			{
				if (this.axesChart.GridWidth != value)
				{
					this.axesChart.GridWidth = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets / sets the offset of custom grid labels.
		/// </summary>
		[Category("Grid"),
		DefaultValue(5f),
		Description("Gets / sets the offset of custom grid labels.")]
		public float GridLabelOffset 
		{ 
			get 
			{
				return this.axesChart.GridLabelOffset;
			}
			set 
			{				
				if (this.axesChart.GridLabelOffset != value)
				{
					this.axesChart.GridLabelOffset = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		#endregion

		/// <summary>
		/// Method for custom values specification.
		/// </summary>
		/// <param name="summaryValue">custom value added to summary chart.</param>
		/// <param name="summaryLabel">label the added custom value.</param>
        public void AddCustomSummary(int summaryValue, string summaryLabel) 
		{	
			// Each overload forwards its value unchanged, and the call triggers no update or
			// repaint here.
			this.axesChart.AddCustomSummary(summaryValue, summaryLabel);			
		}

		/// <summary>
		/// Method for custom values specification.
		/// </summary>
		/// <param name="summaryValue">custom value added to summary chart.</param>
		/// <param name="summaryLabel">label the added custom value.</param>
		public void AddCustomSummary(double summaryValue, string summaryLabel) 
		{			
			this.axesChart.AddCustomSummary(summaryValue, summaryLabel);			
		}

		/// <summary>
		/// Method for custom values specification.
		/// </summary>
		/// <param name="summaryValue">custom value added to summary chart.</param>
		/// <param name="summaryLabel">label the added custom value.</param>
		public void AddCustomSummary(float summaryValue, string summaryLabel) 
		{						
			this.axesChart.AddCustomSummary(summaryValue, summaryLabel);			
		}

		/// <summary>
		/// Method for custom values specification.
		/// </summary>
		/// <param name="summaryValue">custom value added to summary chart.</param>
		/// <param name="summaryLabel">label the added custom value.</param>
        public void AddCustomSummary(long summaryValue, string summaryLabel) 
		{		
			this.axesChart.AddCustomSummary(summaryValue, summaryLabel);			
		}

		/// <summary>
		/// Gets or sets the pens for drawing the graphics of Y2-bound series.
		/// </summary>
		[Category("Graphics"),
        Description("Gets or sets the pens for drawing the graphics of Y2-bound series.")
        ]
        public MindFusion.Drawing.PenCollection Y2ChartPens 
		{
			get 
			{
				return this.axesChart.Y2ChartPens;
			}
			set 
			{
				if (this.axesChart.Y2ChartPens != value)
				{
					this.axesChart.Y2ChartPens = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetY2ChartPens()
		{
            this.axesChart.Y2ChartPens = new MindFusion.Drawing.PenCollection();
		}

		private bool ShouldSerializeY2ChartPens()
		{
			return this.axesChart.Y2ChartPens.Count > 0;
		}
		
		/// <summary>
		/// Gets or sets the brush for filling the 3D shadow of chart axes.
		/// </summary>
        [
        Category("Appearance"),
        Description("Gets or sets the brush for filling the 3D shadow of chart axes.")
        ]
        public MindFusion.Drawing.Brush AxisShadowBrush 
		{
			set 
			{
				if (this.axesChart.AxisShadowBrush == null)
					this.axesChart.AxisShadowBrush = this.DefaultAxisShadowBrush;
				else if (this.axesChart.AxisShadowBrush != value)
					this.axesChart.AxisShadowBrush = value;
				
				// The update and repaint run on every assignment, whichever branch was taken.
				UpdateChartInternal();
				Invalidate();
			}
			get 
			{
				return this.axesChart.AxisShadowBrush;
			}
		}

		/// <summary>
		/// The default shadow is black with alpha 0x64 (100 of 255), so it is partly transparent.
		/// Reset restores this instance, and ShouldSerialize compares against it with Equals.
		/// </summary>
		private MindFusion.Drawing.Brush DefaultAxisShadowBrush = 
            new MindFusion.Drawing.SolidBrush(Color.FromArgb(0x64, Color.Black));
		private void ResetAxisShadowBrush()
		{
			this.axesChart.AxisShadowBrush = this.DefaultAxisShadowBrush;
		}

		private bool ShouldSerializeAxisShadowBrush()
		{
			return !this.axesChart.AxisShadowBrush.Equals( this.DefaultAxisShadowBrush );
		}

		/// <summary>
		/// Gets or sets custom labels drawn at the Y axis.
		/// </summary>
		[Category("Labels"),
		Description("Gets or sets custom labels drawn at the Y axis."),
		Editor( typeof(LabelsCollectionEditor), typeof(System.Drawing.Design.UITypeEditor) ),
		TypeConverter(typeof(LabelsCollectionConverter))]
		public IList YLabels
		{
			// In design mode the getter returns a fresh LabelsCollection built from the current
			// list. Edits made to the returned object do not reach the chart until it is assigned
			// back through the setter.
			get 
			{
				if (this.DesignMode)
					return new LabelsCollection(this.axesChart.YLabels);
				return this.axesChart.YLabels; 
			}
			set 
			{
				if (this.axesChart.YLabels != value)
				{
					this.axesChart.YLabels = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetYLabels()
		{
			this.axesChart.YLabels = new LabelsCollection();
		}

		/// <summary>
		/// The list is written only when IsEmptyList reports it as non-empty. Reset gives an empty
		/// LabelsCollection.
		/// </summary>
		private bool ShouldSerializeYLabels()
		{
			return !IsEmptyList(this.axesChart.YLabels);
		}

		/// <summary>
		/// Gets or sets custom labels drawn at the X axis.
		/// </summary>
		[Category("Labels"),
		Description("Gets or sets custom labels drawn at the X axis."),
		Editor( typeof(LabelsCollectionEditor), typeof(System.Drawing.Design.UITypeEditor) ),
		TypeConverter(typeof(LabelsCollectionConverter))
		]
		public IList XLabels
		{
			// In design mode a copy is returned, as for YLabels. At run time the live list is
			// returned, so changing it does not trigger a redraw by itself.
			get 
			{
				if (this.DesignMode)
					return new LabelsCollection(this.axesChart.XLabels);
				return this.axesChart.XLabels; 
			}
			set 
			{
				if (this.axesChart.XLabels != value)
				{
					this.axesChart.XLabels = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetXLabels()
		{
			this.axesChart.XLabels = new LabelsCollection();
		}

		private bool ShouldSerializeXLabels()
		{
			return !IsEmptyList(this.axesChart.XLabels);
		}

		/// <summary>
		/// Gets or sets custom labels drawn at the Y2 axis.
		/// </summary>
		[Category("Labels"),
		Editor( typeof(LabelsCollectionEditor), typeof(System.Drawing.Design.UITypeEditor) ),
		TypeConverter(typeof(LabelsCollectionConverter)),
		Description("Gets or sets custom labels drawn at the Y2 axis.")]
		public IList Y2Labels
		{
			// In design mode a copy is returned, as for YLabels. At run time the live list is
			// returned and changes to it do not repaint.
			get 
			{
				if (this.DesignMode)
					return new LabelsCollection(this.axesChart.Y2Labels);
				return this.axesChart.Y2Labels; 
			}
			set 
			{
				if (this.axesChart.Y2Labels != value)
				{
					this.axesChart.Y2Labels = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetY2Labels()
		{
			this.axesChart.Y2Labels = new LabelsCollection();
		}

		private bool ShouldSerializeY2Labels()
		{
			return !IsEmptyList(this.axesChart.Y2Labels);
		}

		private string y2LabelsFields;
		/// <summary>
		/// Gets or sets the names of fields in the data source used for populating the Y2Labels list.
		/// </summary>
		[Category("Labels"),
		Description("Gets or sets the names of fields in the data source used for populating the Y2Labels list."),
		DefaultValue(""), TypeConverter(typeof(ChartTypeConverter))]
		public string Y2LabelsFields 
		{
			get
			{
				return this.y2LabelsFields;
			}
			// Null is stored as "", so the getter never returns null. A non-empty value binds at
			// once by replacing Y2Labels with data read from the named fields. Setting "" leaves
			// the current Y2Labels in place.
			set
			{
				this.y2LabelsFields = (value == null) ? "" : value;
				if (this.y2LabelsFields != null && this.y2LabelsFields != "") 
				{
					this.Y2Labels = ArrayListArrayFromData(this.y2LabelsFields);
				}
			}
		}

		/// <summary>
		/// Gets or sets the data for the Y2 - axis.
		/// </summary>
		[Category("Data"),
		Description("Gets or sets the data for the Y2 - axis."),
		Editor( typeof(SeriesCollectionEditor), typeof(System.Drawing.Design.UITypeEditor) ),
		TypeConverter(typeof(MindFusion.Charting.Design.SeriesCollectionConverter))]
		public IList Y2Data
		{
			// In design mode a copy in a SeriesCollection is returned. At run time the live list
			// is returned, and changing it in place skips UpdateChartInternal and Invalidate.
			get 
			{
				if (this.DesignMode)
					return new SeriesCollection(this.axesChart.Y2Data);
				return this.axesChart.Y2Data; 
			}
			set 
			{
				if (this.axesChart.Y2Data != value)
				{
					this.axesChart.Y2Data = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		private void ResetY2Data()
		{
			this.axesChart.Y2Data = new SeriesCollection();
		}

		/// <summary>
		/// Y2Data is written only when IsEmptyList reports it as non-empty. Reset gives an empty
		/// SeriesCollection.
		/// </summary>
		private bool ShouldSerializeY2Data()
		{
			return !IsEmptyList(this.axesChart.Y2Data);
		}

		private string xLabelsFields;
		/// <summary>
		/// Gets or sets the fields of the data source used for populating the XLabels list.
		/// </summary>
		[Category("Labels"),
		Description("Gets or sets the fields of the data source used for populating the XLabels list."),
		DefaultValue(""), TypeConverter(typeof(ChartTypeConverter))]
		public string XLabelsFields 
		{ 
			get 
			{
				return this.xLabelsFields;
			}
			// Same rule as Y2LabelsFields: null becomes "", and only a non-empty value replaces
			// XLabels right away.
			set 
			{
				this.xLabelsFields = (value == null) ? "" : value;
				if (this.xLabelsFields != null && this.xLabelsFields != "") 
				{
					this.XLabels = ArrayListArrayFromData( this.xLabelsFields );
				}
			}
		}

		private string yLabelsFields;
		/// <summary>
		/// Gets or sets the fields of the data source used for populating the YLabels list.
		/// </summary>
		[Category("Labels"),
		Description("Gets or sets the fields of the data source used for populating the YLabels list."),
		DefaultValue(""), TypeConverter(typeof(ChartTypeConverter))]
		public string YLabelsFields 
		{ 
			get 
			{
				return this.yLabelsFields;
			}
			// Same rule as Y2LabelsFields: null becomes "", and only a non-empty value replaces
			// YLabels right away.
			set 
			{
				this.yLabelsFields = (value == null) ? "" : value;
				if (this.yLabelsFields != null && this.yLabelsFields != "") 
				{
					this.YLabels = ArrayListArrayFromData( this.yLabelsFields );
				}
			}
		}

		private string y2DataFields;
		/// <summary>
		/// Gets or sets the name of fields in the data source used for populating the Y2Data list.
		/// </summary>
		[Category("Data"),
		Description("Gets or sets the name of fields in the data source used for populating the Y2Data list."),
		DefaultValue(""), TypeConverter(typeof(ChartTypeConverter))]
		public string Y2DataFields
		{
			get
			{
				return this.y2DataFields;
			}
			// Same rule as Y2LabelsFields: null becomes "", and only a non-empty value replaces
			// Y2Data right away.
			set
			{
				this.y2DataFields = (value == null) ? "" : value;
				if (this.y2DataFields != null && this.y2DataFields != "") 
				{
					this.Y2Data = ArrayListArrayFromData(this.y2DataFields);
				}
			}
		}

		/// <summary>
		/// Re-reads every non-empty field binding from the data source, in this order: Y2Data, then
		/// XLabels, YLabels and Y2Labels. A binding left as "" is skipped, so a list set directly
		/// stays as it is.
		/// </summary>
		internal override void DataBindInternal()
		{
			// Each assignment goes through the public setter, which triggers a layout update and a
			// repaint when the list reference changes.
			if (this.y2DataFields != null && this.y2DataFields != "") 
			{
				this.Y2Data = this.ArrayListArrayFromData(this.y2DataFields);
			}
			if (this.xLabelsFields != null && this.xLabelsFields != "") 
			{
				this.XLabels = this.ArrayListArrayFromData( this.xLabelsFields );
			}
			if (this.yLabelsFields != null && this.yLabelsFields != "") 
			{
				this.YLabels = this.ArrayListArrayFromData( this.yLabelsFields );
			}
			if (this.y2LabelsFields != null && this.y2LabelsFields != "") 
			{
				this.Y2Labels = this.ArrayListArrayFromData( this.y2LabelsFields );
			}
		}

		/// <summary>
		/// Gets or sets the margins of the chart plot area.
		/// </summary>
        [
        Category("Appearance"),
        Description("Gets or sets the margins of the chart plot area.")
        ]
        public Margins PlotAreaMargins 
		{
			get 
			{
				return this.axesChart.PlotAreaMargins;
			}
			set 
			{
				if (this.axesChart.PlotAreaMargins != value)
				{
					this.axesChart.PlotAreaMargins = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Reset installs Margins(-1). The margins are serialized only when Margins.IsEmpty reports
		/// false.
		/// </summary>
		private void ResetPlotAreaMargins()
		{
			this.axesChart.PlotAreaMargins = new Margins( -1 );
		}

		private bool ShouldSerializePlotAreaMargins()
		{
			return !this.axesChart.PlotAreaMargins.IsEmpty();
		}

        /// <summary>
        /// This is the value Reset restores and ShouldSerialize compares against with Equals. An
        /// axis pen equal to black is not written.
        /// </summary>
        private MindFusion.Drawing.Pen DefaultAxisPen = new 
            MindFusion.Drawing.Pen(Color.Black);

		private Font DefaultZeroFont = new Font("Times New Roman", 10f);

		/// <summary>
		/// Gets or sets the pen for drawing the chart axes.
		/// </summary>
		[Category("Appearance"),
		Description("Gets or sets the pen for drawing the chart axes.")]
		public MindFusion.Drawing.Pen AxisPen
		{
			set
			{
				if (this.axesChart.AxisPen == null)
					this.axesChart.AxisPen = this.DefaultAxisPen;
				else if (this.axesChart.AxisPen != value)
					this.axesChart.AxisPen = value;

				// The update and repaint run on every assignment, whichever branch was taken.
				UpdateChartInternal();
				Invalidate();
			}
			get
			{
				return this.axesChart.AxisPen;
			}
		}

		private void ResetAxisPen()
		{
			this.axesChart.AxisPen = this.DefaultAxisPen;
		}

		private bool ShouldSerializeAxisPen()
		{
			return !this.axesChart.AxisPen.Equals( this.DefaultAxisPen );
		}

		/// <summary>
		/// Gets or sets the brush for filling the plot area
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the brush for filling the plot area")
		]
        public MindFusion.Drawing.Brush ChartBackgroundBrush 
		{
			get 
			{
				return this.axesChart.ChartBackgroundBrush;
			}
			set 
			{
				if (this.axesChart.ChartBackgroundBrush != value)
				{
					this.axesChart.ChartBackgroundBrush = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// null means no plot-area fill is set. Only a non-null brush is serialized.
		/// </summary>
		private void ResetChartBackgroundBrush()
		{
			this.axesChart.ChartBackgroundBrush = null;
		}

		private bool ShouldSerializeChartBackgroundBrush()
		{
			return this.axesChart.ChartBackgroundBrush != null;
		}

		/// <summary>
		/// Maps the axes' plot rectangle into control client coordinates for the current
		/// ResizeType. The rectangle starts at the X axis start X and the Y axis start Y, with the
		/// computed axis lengths as its size. Any ResizeType not handled below returns the
		/// rectangle unchanged.
		/// </summary>
		internal override RectangleF CalcChartImageRect()
		{
			RectangleF result = RectangleF.Empty;
			result.X = this.axesChart.XAxis_StartCoord.X;
			result.Y = this.axesChart.YAxis_StartCoord.Y;
			result.Width = this.axesChart.xAxisLengthCalc;
			result.Height = this.axesChart.yAxisLengthCalc;
			// In 3D the plot face is pushed right by the full depth and up by depth times sin 45°.
			// For example, depth 20 moves X by +20 and Y by about -14.14, so the rectangle follows
			// the front face of the 3D projection.
			if (this.axesChart.depth3DSpace > 0)
			{
				float sinVal = (float)Math.Sin(Math.PI/4);  // Math.Sin(45 degree);
				result.X += this.axesChart.depth3DSpace;
				result.Y -= this.axesChart.depth3DSpace * sinVal;
			}
			// result keeps the unscaled values because the Fit branch reads its X and Y again
			// after resultRect has been copied.
			RectangleF resultRect = result;

			// compensate for resizing settings
			switch(this.ResizeType) 
			{
				// Stretch scales each axis on its own, so the aspect ratio is not kept. For
				// example, a 400-wide metaRect in an 800-wide client gives xScale 2, so X 50
				// becomes 100.
				case ResizeType.Stretch:
					float xScale = (float)this.ClientRectangle.Width / metaRect.Width;
					float yScale = (float)this.ClientRectangle.Height / metaRect.Height;
					resultRect.X *= xScale;
					resultRect.Y *= yScale;
					resultRect.Width *= xScale;
					resultRect.Height *= yScale;
					break;
				// Scrollable moves the rectangle by the scroll positions, so a point scrolled off
				// to the left or top ends up with a negative coordinate.
				case ResizeType.Scrollable:
					resultRect.X -= this.hScrollBar.Value; 
					resultRect.Y -= this.vScrollBar.Value;
					break;
				case ResizeType.Fit:
					// A zero-height metaRect would make graphAspectratio infinite. The rectangle
					// is returned unscaled instead.
					if (this.metaRect.Height == 0) 
						return resultRect;
					float origAspectratio = (float)ClientRectangle.Width / (float)ClientRectangle.Height;
					float graphAspectratio = (float)metaRect.Width / (float)metaRect.Height;
					RectangleF viewRect = RectangleF.Empty;
					// Fit scales uniformly into the largest box with metaRect's aspect ratio. When
					// the client is relatively narrower, the width is the limit; otherwise the
					// height is.
					if (origAspectratio < graphAspectratio) 
					{
						// A zero-width client gives origAspectratio 0. viewRect then stays empty,
						// the fit factors become 0 and the rectangle collapses to the centre
						// point.
						if (origAspectratio != 0)
							viewRect = new RectangleF(0, 0, ClientRectangle.Width, ClientRectangle.Width / graphAspectratio);
					}
					else 
					{
						if (origAspectratio != 0)
							viewRect = new RectangleF(0, 0, ClientRectangle.Height * graphAspectratio, ClientRectangle.Height);
					}
					// The fitted box is centred, so the unused space is split evenly. For example,
					// an 800x400 client with a 400x400 metaRect gives a 400x400 view at X 200, Y
					// 0, and xFit and yFit are 1.
					viewRect.X = (this.ClientRectangle.Width - viewRect.Width) / 2;
					viewRect.Y = (this.ClientRectangle.Height - viewRect.Height) / 2;
					float xFit = viewRect.Width / metaRect.Width;
					float yFit = viewRect.Height / metaRect.Height;
					resultRect.X = viewRect.X + result.X * xFit;
					resultRect.Y = viewRect.Y + result.Y * yFit;
					resultRect.Width *= xFit;
					resultRect.Height *= yFit;
					break;
				case ResizeType.Center:
					// Center keeps the unscaled size and only moves it. When the client is smaller
					// than metaRect the offset is negative and the rectangle extends past the left
					// or top edge.
					float viewX = (this.ClientRectangle.Width - metaRect.Width) / 2;
					float viewY = (this.ClientRectangle.Height - metaRect.Height) / 2;
					resultRect.X += viewX;
					resultRect.Y += viewY;
					break;
			}                        

            return resultRect;
		}
	}
}
