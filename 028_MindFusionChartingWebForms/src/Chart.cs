/*
 * Wraps a charting engine object as an ASP.NET data-bound server control that renders as an img
 * element. The engine chart lives in the field chart and is kept in session state under the
 * control's UniqueID during OnInit. Most public properties pass straight through to it, with null
 * brushes, fonts and pens replaced by shared static defaults. Data binding runs PerformSelect,
 * then the select callback, then PerformDataBinding, and ends in DataBindInternal, which derived
 * controls override. Output is a metafile sized by CalcRect: at design time it is scaled into a
 * JPEG temp file, otherwise src points to a generator page.
 */
using System;
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Imaging;
using System.Drawing.Design;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.UI;
using System.Web.UI.WebControls;
using MindFusion.Charting;
using MindFusion.Charting.Design;

namespace MindFusion.Charting.WebForms
{
	[DefaultProperty("DataSource"), ToolboxData("<{0}:WebForms runat=server></{0}:WebForms>"), ParseChildren(true), PersistChildren(false)]
	public abstract class Chart : DataBoundControl
	{
		/// <summary>
		/// Engine chart that every pass-through property reads and writes. It stays null until
		/// InitInternal or the session restore in OnInit supplies it, so touching a property before
		/// then dereferences null.
		/// </summary>
		internal MindFusion.Charting.Chart chart;
		/// <summary>
		/// Set from outside through InDesignMode; it only changes what the LegendLabels getter
		/// returns.
		/// </summary>
		private bool inDesignMode;

		/// <summary>
		/// These defaults are static, so every control instance shares the same Font and brush
		/// objects. The setters fall back to them on null, the Reset methods restore them, and the
		/// ShouldSerialize methods compare against them.
		/// </summary>
		private static Font DefaultTitleFont = new Font("Times New Roman", (float)16.0);
		private static Font DefaultSubTitleFont = new Font("Times New Roman", (float)14.0);
		private static Font DefaultLabelFont = new Font("Times New Roman", (float)12.0);
		private static Font DefaultLegendFont = new Font("Times New Roman", (float)10.0);

        private static MindFusion.Drawing.Brush DefaultTitleBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
        private static MindFusion.Drawing.Brush DefaultSubTitleBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
        private static MindFusion.Drawing.Brush DefaultLabelBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
        private static MindFusion.Drawing.Brush DefaultLegendBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
        private static MindFusion.Drawing.Brush DefaultBackgroundBrush = new MindFusion.Drawing.SolidBrush(Color.White);

        private static MindFusion.Drawing.Pen DefaultLegendPen = new MindFusion.Drawing.Pen(Color.Black);

		/// <summary>
		/// Obtained in the constructor and disposed in the finalizer; LicenseManager.Validate
		/// throws a LicenseException when no valid license is found, so construction fails in that
		/// case.
		/// </summary>
		private System.ComponentModel.License license = null;

        internal abstract void InitInternal();
		
		protected Chart()
		{
			inDesignMode = false;

			// Validation comes first, so a license failure aborts construction before any chart
			// state is set up.
			license = LicenseManager.Validate(this.GetType(), this);

			// chart is cleared before InitInternal runs, so the derived implementation always
			// starts from a null engine chart here.
			chart = null;

			// Default size is 64 by 64 pixels until the page sets Width and Height; GetTempURL and
			// ImageUrl both read these values.
			Width = new Unit(64);
			Height = new Unit(64);

            InitInternal();
		}

		/// <summary>
		/// Path of the design-time JPEG. The empty string means no file has been created yet, and
		/// GetTempURL creates one on first use and reuses it afterwards.
		/// </summary>
		private string tempURL = "";
		~Chart()
		{
			// The finalizer deletes the temp image only if GetTempURL ever created one, then
			// releases the license.
			if (!string.IsNullOrEmpty(tempURL))
				System.IO.File.Delete(tempURL);

			if (license != null)
				license.Dispose();
		}

		/// <summary>
		/// Hook for derived charts to turn the selected rows into series; this base version ignores
		/// the data.
		/// </summary>
		internal virtual void DataBindInternal(IEnumerable retrievedData)
		{			
		}

		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);

            // recreate chart from session
			if (Context != null)
			{
                // On postback the engine chart from the previous request is reused, so settings
                // changed in code survive across requests. InitInternal then runs with either that
                // restored chart or the current field value.
                if (Context.Session[UniqueID] != null)
                    chart = Context.Session[UniqueID] as MindFusion.Charting.Chart;

                InitInternal();

				// Storing the result back under UniqueID makes the current chart available to
				// GenerateMetafile(session, id) with the same key.
				Context.Session[UniqueID] = chart;
			}
		}

        /// <summary>
        /// Looks up a chart stored in session under id. It returns null when the entry is missing
        /// or holds some other type, and otherwise renders it through the chart overload.
        /// </summary>
        public static System.Drawing.Imaging.Metafile GenerateMetafile(System.Web.SessionState.HttpSessionState session, string id)
        {
            if ((session[id] != null) && (session[id] is MindFusion.Charting.Chart))
            {
                MindFusion.Charting.Chart fchart = session[id] as MindFusion.Charting.Chart;

                return Chart.GenerateMetafile(fchart);
            }

            return null;
        }

        public static System.Drawing.Imaging.Metafile GenerateMetafile(MindFusion.Charting.Chart chart)
        {
            // create metafile
            Rectangle bounds = CalcRect(chart);
            // The small bitmap only supplies a reference device context for the metafile. The
            // recorded frame comes from bounds, not from this 64 by 64 size.
            Bitmap bmp = new Bitmap(64, 64);
            Graphics gfx = Graphics.FromImage(bmp);
            IntPtr hDC = gfx.GetHdc();
            Metafile metafile = new Metafile(hDC, bounds, System.Drawing.Imaging.MetafileFrameUnit.Pixel);
            Graphics metaGraphics = Graphics.FromImage(metafile);

            metaGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

            // The engine draws through ChartGraphics, so it is pointed at the metafile's Graphics
            // only for the duration of DrawChart and cleared afterwards.
            chart.ChartGraphics = new MindFusion.Drawing.GdiGraphics(metaGraphics);

            chart.DrawChart();

            chart.ChartGraphics = null;
            // The metafile Graphics is disposed first so recording is complete before the
            // reference context is released and the returned metafile is used.
            metaGraphics.Dispose();
            gfx.ReleaseHdc(hDC);
            gfx.Dispose();
            bmp.Dispose();

            return metafile;
        }

		/// <summary>
		/// Measures the chart's natural drawing size against a throwaway 100 by 100 bitmap in pixel
		/// units. The size is truncated, not rounded: 250.7 by 180.2 gives a 250 by 180 rectangle
		/// at origin 0,0.
		/// </summary>
		public static Rectangle CalcRect(MindFusion.Charting.Chart chart)
		{
            // temporary graphics for measuring
            Bitmap bmp = new Bitmap(100, 100);
            Graphics tempGraphics = Graphics.FromImage(bmp);
            tempGraphics.PageUnit = GraphicsUnit.Pixel;

            // CalculateSize needs a Graphics to measure text, so one is attached only while
            // measuring and detached again so the chart holds no disposed object.
            chart.ChartGraphics = new MindFusion.Drawing.GdiGraphics(tempGraphics);

            // calculate image size
            System.Drawing.SizeF size = chart.CalculateSize();

            chart.ChartGraphics = null;
            tempGraphics.Dispose();
            bmp.Dispose();

            return new Rectangle(0, 0, (int)size.Width, (int)size.Height);
		}
        
		/// <summary>
		/// Design-time rendering: draws the chart to a metafile at its natural size, then scales it
		/// into a bitmap of the control's Width by Height and saves it as a JPEG. For example, a
		/// 400 by 300 metafile in a 200 by 150 control is drawn at half size, so the image may
		/// stretch when aspect ratios differ. It returns the file path even when nothing was
		/// written.
		/// </summary>
		private string GetTempURL()
		{
			if(tempURL == "")
				tempURL = System.IO.Path.GetTempFileName();

			Metafile metafile = Chart.GenerateMetafile(chart);

			if (metafile != null)
			{
				Rectangle bounds = new Rectangle(0, 0, (int)Width.Value, (int)Height.Value);

				Bitmap bmp = new Bitmap(bounds.Width, bounds.Height);

				Graphics bmpGraphics = Graphics.FromImage(bmp);
				bmpGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
				// The source rectangle covers the whole metafile and the destination covers the
				// whole bitmap, which produces the scaling.
				bmpGraphics.DrawImage(metafile, bounds, new Rectangle(new Point(0, 0), metafile.Size), GraphicsUnit.Pixel);
				bmpGraphics.Dispose();

				// JPEG quality is fixed at 90 on the 0 to 100 scale.
				EncoderParameter qualityParam = new EncoderParameter(Encoder.Quality, 90L);
				EncoderParameters encoderParams = new EncoderParameters(1);
				encoderParams.Param[0] = qualityParam;

				ImageCodecInfo jpgInfo = GetEncoderInfo("image/jpeg");

				bmp.Save(tempURL, jpgInfo, encoderParams);
				
				bmp.Dispose();
				metafile.Dispose();
			}

			return tempURL;
		}

		/// <summary>
		/// Linear search over the installed GDI+ encoders. It returns the first one whose MIME type
		/// matches exactly, or null if none does.
		/// </summary>
		private static ImageCodecInfo GetEncoderInfo(String mimeType)
		{
			int j;
			ImageCodecInfo[] encoders;
			encoders = ImageCodecInfo.GetImageEncoders();
			for(j = 0; j < encoders.Length; ++j)
			{
				if(encoders[j].MimeType == mimeType)
					return encoders[j];
			}
			return null;
		}

		public void ClearData()
		{
			this.chart.ClearData();
		}

		/// <summary>
		/// Follows the DataBoundControl pattern. When binding through the DataSource property,
		/// DataBinding is raised here; when binding through DataSourceID, it is raised in the
		/// callback instead, so it fires once either way.
		/// </summary>
		protected override void PerformSelect()
		{
			if (!IsBoundUsingDataSourceID)
				OnDataBinding(EventArgs.Empty);
			// Select may call back synchronously, so PerformDataBinding can already have run by
			// the time the control is marked as bound below.
			GetData().Select(CreateDataSourceSelectArguments(), new DataSourceViewSelectCallback(OnDataSourceViewSelectCallback));
			this.RequiresDataBinding = false;
			this.MarkAsDataBound();
			OnDataBound(EventArgs.Empty);
		}

		private void OnDataSourceViewSelectCallback(IEnumerable retrievedData)
		{
			if (this.IsBoundUsingDataSourceID)
				this.OnDataBinding(EventArgs.Empty);

			this.PerformDataBinding(retrievedData);
		}

		protected override void PerformDataBinding(IEnumerable retrievedData)
		{
			base.PerformDataBinding(retrievedData);

            // Existing series are cleared only when GetDataSource returns a data source; otherwise
            // DataBindInternal receives the new rows with the old data still in place.
            if (this.GetDataSource() != null)
            {
                ClearData();
            }

            DataBindInternal(retrievedData);
		}

		/// <summary>
		/// Extracts one field from each row in enumeration order through
		/// DataBinder.GetPropertyValue, keeping nulls. An empty sequence gives an empty list.
		/// </summary>
		internal ArrayList ArrayListFromData(string fieldName, IEnumerable retrievedData)
		{
			ArrayList result = new System.Collections.ArrayList();

			object val;

			foreach(object item in retrievedData)
			{
				val = DataBinder.GetPropertyValue(item, fieldName);

				result.Add(val);
			}

			return result;
		}

		/// <summary>
		/// Splits a comma-separated field list with no trimming. "Price,Qty" yields two lists, one
		/// per field, while "Price, Qty" asks for a field named " Qty". retrievedData is enumerated
		/// once per name, so it must be re-enumerable.
		/// </summary>
		internal ArrayList ArrayListArrayFromData(string fieldNames, IEnumerable retrievedData)
		{
			string[] names = fieldNames.Split(new char[]{','});

			ArrayList result = new ArrayList();

			foreach(string name in names)
				result.Add(ArrayListFromData(name, retrievedData));

			return result;
		}

		internal MindFusion.Charting.Chart TheChart
		{
			get
			{
				return chart;
			}
		}

        #region Properties

		/// <summary>
		/// Changing the color also replaces BackgroundBrush with a new solid brush of that color.
		/// Setting the same color leaves any custom brush in place.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(typeof(System.Drawing.Color), "White")]
		[Description("Gets or sets the color of the chart's background.")]
		public override System.Drawing.Color BackColor
		{
			get
			{
				return base.BackColor;
			}
			set
			{
				if (base.BackColor != value)
				{
					base.BackColor = value;
					this.BackgroundBrush = new MindFusion.Drawing.SolidBrush(value);
				}
			}
		}

		[Category("Appearance"), Description("Gets or sets the brush for filling the chart's background.")]
        public MindFusion.Drawing.Brush BackgroundBrush
		{
			get
			{
				return this.chart.BackgroundBrush;
			}
			set
			{
				// Null is not stored; it resets the brush to the shared white default, so the
				// getter never returns null after a set.
				if (null == value)
					this.chart.BackgroundBrush = DefaultBackgroundBrush;
				else
					this.chart.BackgroundBrush = value;	
			}
		}

		/// <summary>
		/// Reset and ShouldSerialize methods are found by name through designer reflection.
		/// ShouldSerialize returns false while the value still equals the static default.
		/// </summary>
		private void ResetBackgroundBrush()
		{
			this.chart.BackgroundBrush = DefaultBackgroundBrush;	
		}

		private bool ShouldSerializeBackgroundBrush()
		{
			return !this.chart.BackgroundBrush.Equals(DefaultBackgroundBrush);
		}

		[Category("Graphics"), Description("Gets or sets the brushes for the chart.")]
        public MindFusion.Drawing.BrushCollection ChartBrushes
		{
			get
			{
				return this.chart.ChartBrushes;
			}
			set
			{
				if (this.chart.ChartBrushes != value)
					this.chart.ChartBrushes = value;
			}
		}

		/// <summary>
		/// Collections are persisted only when they contain at least one item.
		/// </summary>
		private bool ShouldSerializeChartBrushes()
		{
			return this.chart.ChartBrushes.Count > 0;
		}

		[Category("Graphics"), Description("Gets or sets the pens for the chart.")]
        public MindFusion.Drawing.PenCollection ChartPens
		{
			get
			{
				return this.chart.ChartPens;
			}
			set
			{
				if (this.chart.ChartPens != value)
					this.chart.ChartPens = value;
			}
		}

		private bool ShouldSerializeChartPens()
		{
			return this.chart.ChartPens.Count > 0;
		}

		[Category("Labels"), Description("Gets or sets the brush for drawing the chart labels.")]
        public MindFusion.Drawing.Brush LabelBrush
		{
			get
			{
				return this.chart.LabelBrush;
			}
			set
			{
				if (null == value)
					this.chart.LabelBrush = DefaultLabelBrush;
				else
					this.chart.LabelBrush = value;	
			}
		}

		private void ResetLabelBrush()
		{
			this.chart.LabelBrush = DefaultLabelBrush;	
		}

		private bool ShouldSerializeLabelBrush()
		{
			return !this.chart.LabelBrush.Equals(DefaultLabelBrush);
		}

		[Category("Labels"), Description("Gets or sets the font for the chart labels.")]
		public Font LabelFont
		{
			get
			{
				return this.chart.LabelFont;
			}
			set
			{
				if (null == value)
					this.chart.LabelFont = DefaultLabelFont;
				else
					this.chart.LabelFont = value;	
			}
		}

		private void ResetLabelFont()
		{
			this.chart.LabelFont = DefaultLabelFont;	
		}

		private bool ShouldSerializeLabelFont()
		{
			return !this.chart.LabelFont.Equals(DefaultLabelFont);
		}

		[Category("Legend"), Description("Gets or sets the brush for the legend labels.")]
        public MindFusion.Drawing.Brush LegendBrush
		{
			get
			{
				return this.chart.LegendBrush;
			}
			set
			{
				if (null == value)
					this.chart.LegendBrush = DefaultLegendBrush;
				else
					this.chart.LegendBrush = value;	
			}
		}

		private void ResetLegendBrush()
		{
			this.chart.LegendBrush = DefaultLegendBrush;	
		}

		private bool ShouldSerializeLegendBrush()
		{
			return !this.chart.LegendBrush.Equals(DefaultLegendBrush);
		}

		[Category("Legend"), Description("Gets or sets the font for the legend labels.")]
		public Font LegendFont
		{
			get
			{
				return this.chart.LegendFont;
			}
			set
			{
				if (null == value)
					this.chart.LegendFont = DefaultLegendFont;
				else
					this.chart.LegendFont = value;	
			}
		}

		private void ResetLegendFont()
		{
			this.chart.LegendFont = DefaultLegendFont;	
		}

		private bool ShouldSerializeLegendFont()
		{
			return !this.chart.LegendFont.Equals(DefaultLegendFont);
		}

		[Category("Legend"), Description("Gets or sets the brush for filling the legend's background.")]
        public MindFusion.Drawing.Brush LegendBackgroundBrush
		{
			get
			{
				return this.chart.LegendBackgroundBrush;
			}
			set
			{
				// Unlike the other brushes, null is a valid value here, and reset restores null
				// rather than a default brush.
				if (this.chart.LegendBackgroundBrush != value)
					this.chart.LegendBackgroundBrush = value;	
			}
		}

		private void ResetLegendBackgroundBrush()
		{
			this.chart.LegendBackgroundBrush = null;	
		}

		private bool ShouldSerializeLegendBackgroundBrush()
		{
			return null != this.chart.LegendBackgroundBrush;
		}

		[Category("Legend"), Description("Gets or sets the pen for drawing the legend outline.")]
        public MindFusion.Drawing.Pen LegendPen
		{
			get
			{
				return this.chart.LegendPen;
			}
			set
			{
				// Null falls back to the shared default pen; any other pen is stored only when it
				// differs by reference.
				if (null == value)
					this.chart.LegendPen = DefaultLegendPen;
				else if (this.chart.LegendPen != value)
					this.chart.LegendPen = value;	
			}
		}

		private void ResetLegendPen()
		{
			this.chart.LegendPen = DefaultLegendPen;	
		}


		private bool ShouldSerializeLegendPen()
		{
			return !this.chart.LegendPen.Equals(DefaultLegendPen);
		}

		[Category("Legend"), Description("Gets or sets the grid type for the chart legend."),
        DefaultValue(typeof(GridType), "None")]
		public GridType LegendGridType
		{
			get
			{
				return this.chart.LegendGridType;
			}
			set
			{
				if (this.chart.LegendGridType != value)
					this.chart.LegendGridType = value;
			}
		}

		[Category("Legend"),
        DefaultValue(typeof(Border), "Rectangle"), 
        Description("Gets or sets the type of the legend border.")]
		public Border LegendBorder
		{
			get
			{
				return this.chart.LegendBorder;
			}
			set
			{
				if (this.chart.LegendBorder != value)
					this.chart.LegendBorder = value;
			}
		}

		[Category("Legend"),
        DefaultValue(3.0f), 
        Description("Gets or sets the margin between the legend border and the legend labels.")]
		public float LegendBorderMargin
		{
			get
			{
				return this.chart.LegendBorderMargin;
			}
			set
			{
				if (this.chart.LegendBorderMargin != value)
					this.chart.LegendBorderMargin = value;
			}
		}

        [Category("Appearance"),
        DefaultValue(typeof(SortSeriesBy), "Nothing"),
        Description("Gets or sets how areas are sorted in Z order.")]
        public SortSeriesBy SortSeriesBy
        {
            get
            {
                return this.chart.SortSeriesBy;
            }
            set
            {
                if (this.chart.SortSeriesBy != value)
                    this.chart.SortSeriesBy = value;
            }
        }

		[NotifyParentProperty(true), Category("Data"),
        DefaultValue(typeof(SortOrder), "None"), 
        Description("Gets or sets the sort order for numbers in each data series."),
        RefreshProperties(RefreshProperties.Repaint)]
		public SortOrder SortOrder
		{
			get
			{
				return this.chart.SortOrder;
			}
			set
			{
				if (this.chart.SortOrder != value)
					this.chart.SortOrder = value;
			}
		}

		[Category("Appearance"),
        DefaultValue(true), 
        Description("Gets or sets whether chart elements are painted in one color.")]
		public bool MultiColored
		{
			get
			{
				return chart.MultiColored;
			}
			set
			{
				if (chart.MultiColored != value)
					chart.MultiColored = value;
			}
		}

		[Category("Labels"),
        DefaultValue(false), 
        Description("Gets or sets whether labels are painted in different colors.")]
		public bool MultiColoredLabels
		{
			get
			{
				return this.chart.MultiColoredLabels;
			}
			set
			{
				if (this.chart.MultiColoredLabels != value)
					this.chart.MultiColoredLabels = value;
			}
		}
		
		[Category("Appearance"),
        Description("Gets or sets the margins around the chart.")]
		public Margins ChartMargins
		{
			get
			{
				return this.chart.ChartMargins;
			}
			set
			{
				if (this.chart.ChartMargins != value)
					this.chart.ChartMargins = value;
			}
		}

		/// <summary>
		/// The default margin of 10 appears in both reset and the serialize check, so the two must
		/// be changed together.
		/// </summary>
		private void ResetChartMargins()
		{
			chart.ChartMargins = new Margins(10.0f);
		}

		private bool ShouldSerializeChartMargins()
		{
			return !chart.ChartMargins.Equals(new Margins(10.0f));
		}

		[Category("Appearance"), Description("Gets or sets the brush for drawing the subtitle label.")]
		public MindFusion.Drawing.Brush SubTitleBrush
		{
			get
			{
				return chart.SubTitleBrush;
			}
			set
			{
				if (null == value)
					this.chart.SubTitleBrush = DefaultSubTitleBrush;
				else
					this.chart.SubTitleBrush = value;	
			}
		}

		private void ResetSubTitleBrush()
		{
			this.chart.SubTitleBrush = DefaultSubTitleBrush;	
		}

		private bool ShouldSerializeSubTitleBrush()
		{
			return !this.chart.SubTitleBrush.Equals(DefaultSubTitleBrush);
		}

		[Category("Appearance"), Description("Gets or sets the font for drawing the subtitle label.")]
		public Font SubTitleFont
		{
			get
			{
				return this.chart.SubTitleFont;
			}
			set
			{
				if (null == value)
					this.chart.SubTitleFont = DefaultSubTitleFont;
				else
					this.chart.SubTitleFont = value;	
			}
		}

		private void ResetSubTitleFont()
		{
			this.chart.SubTitleFont = DefaultSubTitleFont;	
		}
		
		private bool ShouldSerializeSubTitleFont()
		{
			return !this.chart.SubTitleFont.Equals(DefaultSubTitleFont);
		}

		[Category("Appearance"),
        DefaultValue(""), 
        Description("Gets or sets the text for the chart subtitle.")]
		public string SubTitleText
		{
			get
			{
				return this.chart.SubTitleText;
			}
			set
			{
				if (this.chart.SubTitleText != value)
					this.chart.SubTitleText = value;
			}
		}

		[Category("Appearance"),
        DefaultValue(15f), 
        Description("Gets or sets the offset of the subtitle.")]
		public float SubTitleOffset
		{
			get
			{
				return this.chart.SubTitleOffset;
			}
			set
			{
				if (this.chart.SubTitleOffset != value)
					this.chart.SubTitleOffset = value;
			}
		}

		[Category("Appearance"),
        DefaultValue(""), 
        Description("Gets or sets the title label for the chart.")]
		public string TitleText
		{
			get
			{
				return this.chart.TitleText;
			}
			set
			{
				if (this.chart.TitleText != value)
					this.chart.TitleText = value;
			}
		}

		[Category("Appearance"), Description("Gets or sets the brush for drawing the title label.")]
		public MindFusion.Drawing.Brush TitleBrush
		{
			get
			{
				return this.chart.TitleBrush;
			}
			set
			{
				if (null == value)
					this.chart.TitleBrush = DefaultTitleBrush;
				else
					this.chart.TitleBrush = value;	
			}
		}

		private void ResetTitleBrush()
		{
			this.chart.TitleBrush = DefaultTitleBrush;	
		}

		private bool ShouldSerializeTitleBrush()
		{
			return !this.chart.TitleBrush.Equals(DefaultTitleBrush);
		}

		[Category("Appearance"), Description("Gets or sets the font for the title label.")]
		public Font TitleFont
		{
			get
			{
				return this.chart.TitleFont;
			}
			set
			{
				if (null == value)
					this.chart.TitleFont = DefaultTitleFont;
				else
					this.chart.TitleFont = value;	
			}
		}

		private void ResetTitleFont()
		{
			this.chart.TitleFont = DefaultTitleFont;	
		}

		private bool ShouldSerializeTitleFont()
		{
			return !this.chart.TitleFont.Equals(DefaultTitleFont);
		}

		[Category("Appearance"),
        DefaultValue(5f), 
        Description("Gets or sets the offset of the title.")]
		public float TitleOffset
		{
			get
			{
				return this.chart.TitleOffset;
			}
			set
			{
				if (this.chart.TitleOffset != value)
					this.chart.TitleOffset = value;
			}
		}

        
        [Category("Legend"), DefaultValue(float.NaN),
        Description("Gets or sets the maximum width of the legend box.")]
        public float LegendWidth
        {
            get
            {
                return this.chart.LegendWidth;
            }
            set
            {
                if (this.chart.LegendWidth != value)
                    this.chart.LegendWidth = value;
            }
        }

		[Category("Legend"),
        DefaultValue(typeof(Position), "Right"), 
        Description("Gets or sets the position of the legend.")]
		public Position LegendPosition
		{
			get
			{
				return this.chart.LegendPosition;
			}
			set
			{
				if (this.chart.LegendPosition != value)
					this.chart.LegendPosition = value;
			}
		}

		[Category("Legend"),
        DefaultValue(false), 
        Description("Gets or sets whether the text of legend labels is wrapped.")]
		public bool LegendWordWrap
		{
			get
			{
				return this.chart.LegendWordWrap;
			}
			set
			{
				if (this.chart.LegendWordWrap != value)
					this.chart.LegendWordWrap = value;
			}
		}
	
		[Category("Legend"), 
        DefaultValue(typeof(Alignment), "Begin"), 
        Description("Gets or sets the alignment of the legend.")]
		public Alignment LegendAlignment
		{
			get
			{
				return this.chart.LegendAlignment;
			}
			set
			{
				// The comparison reads through this control's own getter, which returns
				// chart.LegendAlignment, so it behaves like the other setters.
				if (this.LegendAlignment != value)
					this.chart.LegendAlignment = value;
			}
		}

		[Category("Legend"),
        DefaultValue(1), 
        Description("Gets or sets the count of columns in the legend.")]
		public int LegendColumns
		{
			get
			{
				return this.chart.LegendColumns;
			}
			set
			{
				if (this.chart.LegendColumns != value)
					this.chart.LegendColumns = value;
			}
		}

		[Category("Legend"),
        DefaultValue(15f), 
        Description("Gets or sets the offset of the legend to the chart's plot area.")]
		public float LegendOffset
		{
			get
			{
				return this.chart.LegendOffset;
			}
			set
			{
				if (this.chart.LegendOffset != value)
					this.chart.LegendOffset = value;
			}
		}

		[Category("Legend"),
        Editor(typeof(NoEditor), typeof(UITypeEditor)), 
        TypeConverter(typeof(StringCollectionConverter)), 
        Description("Gets or sets the labels for the legend. Seperate them with commas (,).")]
        public IList LegendLabels
		{
			get
			{
				// needed for proper serialization at design time
				if (this.inDesignMode)
				{
					return new StringCollection(chart.LegendLabels);
				}

				return chart.LegendLabels;
			}
			set
			{
				this.chart.LegendLabels = value;
			}
		}

		private void ResetLegendLabels()
		{
			this.chart.LegendLabels = new StringCollection();
		}

		/// <summary>
		/// Labels are persisted only when at least one exists; the reset method replaces them with
		/// an empty collection.
		/// </summary>
		private bool ShouldSerializeLegendLabels()
		{
			return this.chart.LegendLabels.Count > 0;
		}

		[Browsable(false), Description("Gets the size of the chart.")]
		public SizeF ChartSize
		{
			get
			{
                return chart.ChartSize;
			}
		}

        [Browsable(false)]
		internal string ImageUrl
		{
			// In the designer the src is a local JPEG path produced by GetTempURL. At run time it
			// is a query to the generator page; for UniqueID Chart1 at 300 by 200 it yields
			// "MindFusion.WebForms.ChartGen.aspx?id=Chart1&wth=300&hth=200". Width and Height are
			// truncated to whole numbers.
			get
			{
				int wth = (int)this.Width.Value;
				int hth = (int)this.Height.Value;
				if (null != Site && Site.DesignMode)
					return GetTempURL();

				return "MindFusion.WebForms.ChartGen.aspx?id=" + this.UniqueID + "&wth=" + wth.ToString() + "&hth=" + hth.ToString();
			}
		}

		[Category("Appearance"),
        DefaultValue(""), 
        Description("Gets or sets the alternate text displayed when the browser cannot display images.")]
		public string AlternateText
		{
			get
			{
				// Kept in ViewState rather than on the engine chart; an unset value reads as
				// empty, so no alt attribute is written.
				string s = (string)ViewState["AlternateText"];
				return ((s == null) ? String.Empty : s);
			}

			set
			{
				ViewState["AlternateText"] = value;
			}
		}

		[Category("Layout"),
        DefaultValue(typeof(ImageAlign), "NotSet"), 
        Description("Gets or sets the alignment of the Chart control in relation to other elements on the page.")]
        public ImageAlign ImageAlign
		{
			get
			{
				// A missing ViewState entry reads as NotSet, which suppresses the align attribute
				// entirely.
				object o = ViewState["ImageAlign"];
				if (o != null)
				{
					return ((ImageAlign)(o));
				}
				return ImageAlign.NotSet;
			}
			set
			{
				ViewState["ImageAlign"] = value;
			}
		}

        [Category("Appearance"),
        DefaultValue(typeof(TextRenderingHint), "SystemDefault"), 
        Description("Gets or sets the quality of text rendering.")]
        public TextRenderingHint TextRenderingHint
        {
            get
            {
                return chart.TextRenderingHint;
            }
            set
            {
                if (chart.TextRenderingHint != value)
                    chart.TextRenderingHint = value;
            }
        }

        #endregion

		#region Internal properties

		internal bool InDesignMode
		{
			get
			{
				return inDesignMode;
			}
			set
			{
				inDesignMode = value;
			}
		}

		/// <summary>
		/// Rendering as img means the control has no inner content; AddAttributesToRender supplies
		/// the src, alt and align attributes.
		/// </summary>
		protected override System.Web.UI.HtmlTextWriterTag TagKey
		{
			get
			{
				return HtmlTextWriterTag.Img;
			}
		}
		#endregion

		#region Overrides

		protected override void AddAttributesToRender(HtmlTextWriter writer)
		{
			// Base attributes come first, then src, alt and align. Each of these is skipped when
			// empty or NotSet.
			base.AddAttributesToRender(writer);
			string src = ImageUrl;
			if (src.Length != 0)
			{
				writer.AddAttribute(HtmlTextWriterAttribute.Src, src);
			}

			string altText = AlternateText;
			if (altText.Length != 0)
			{
				writer.AddAttribute(HtmlTextWriterAttribute.Alt, altText);
			}

			ImageAlign align = ImageAlign;
			if (align != ImageAlign.NotSet)
			{
				string strAlign;
				switch (align)
				{
					case ImageAlign.Left:
						strAlign = "left";
						break;
					
					case ImageAlign.Right:
						strAlign = "right";
						break;
					
					case ImageAlign.Baseline:
						strAlign = "baseline";
						break;
					
					case ImageAlign.Top:
						strAlign = "top";
						break;
					
					case ImageAlign.Middle:
						strAlign = "middle";
						break;
					
					case ImageAlign.Bottom:
						strAlign = "bottom";
						break;

					case ImageAlign.AbsBottom:
						strAlign = "absbottom";
						break;
					
					case ImageAlign.AbsMiddle:
						strAlign = "absmiddle";
						break;

					// Every ImageAlign value not listed above, which is TextTop since NotSet never
					// reaches this switch, maps to "texttop".
					default:
						strAlign = "texttop";
						break;
				}

				writer.AddAttribute(HtmlTextWriterAttribute.Align, strAlign);
			}
		}
		#endregion

		#region Helper methods

		/// <summary>
		/// Checks only the first series. The list counts as empty when it is null or has no items,
		/// when its first element is not itself an IList, or when that first inner list has no
		/// items. A list holding an empty list is empty, a list whose first element is 5 is empty,
		/// and one holding [1,2] followed by an empty list is not.
		/// </summary>
		protected bool IsEmptyList(IList list)
		{
			if (null == list)
				return true;

			if (0 == list.Count)
				return true;

			IList first = list[0] as IList;

			if (null == first)
				return true;

			if (0 == first.Count)
				return true;

			return false;
		}
		#endregion
	}
}
