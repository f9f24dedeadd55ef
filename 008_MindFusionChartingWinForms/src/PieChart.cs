/*
 * Wraps a MindFusion.Charting.PieChart model in a WinForms control. The constructor builds a 3D
 * pie, hands it to the base class through theChart, and seeds it with five sample values, labels
 * and brushes. Nearly every public property forwards to that inner model, and most setters call
 * UpdateChartInternal and then Invalidate only when the value changes. Three field-name properties
 * pull columns from the bound data through ArrayListFromData, both when they are set and again in
 * DataBindInternal. CalcChartImageRect maps the chart's metaRect into client coordinates for the
 * current ResizeType, and Reset/ShouldSerialize pairs tell the designer which pens, brushes and
 * label lists to persist.
 */
namespace MindFusion.Charting.WinForms
{
    using System;
    using System.ComponentModel;
    using System.Collections;
    using System.Drawing;
    using MindFusion.Charting.Design;
    using MindFusion.Drawing;
    using MindFusion.Charting;

    /// <include file='..\xmldoc\PieChart.xml' path='doc/class[@name="PieChart"]/*'/>
	[LicenseProviderAttribute(typeof(MindFusion.Charting.WinForms.RegistryLicenseProvider))]
	public class PieChart : Chart, ISupportInitialize
	{
		/// <summary>
		/// The inner pie model that every property reads and writes. The constructor also stores
		/// this same object in the base-class field theChart, so base members that use theChart act
		/// on this pie.
		/// </summary>
		private MindFusion.Charting.PieChart chart;
		/// <summary>
		/// Names of data-source fields used for binding. The setters turn null into "", so an empty
		/// string means the list is not bound.
		/// </summary>
		private string dataField = "";
		private string outerLabelsField = "";
		private string innerLabelsField = "";

        private MindFusion.Drawing.Pen DefaultOutlinePen = new MindFusion.Drawing.Pen(Color.Black);
        private MindFusion.Drawing.Brush DefaultOuterLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
        private MindFusion.Drawing.Pen DefaultOuterLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
        private MindFusion.Drawing.Brush DefaultInnerLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
        private MindFusion.Drawing.Pen DefaultInnerLabelOutline = new MindFusion.Drawing.Pen(Color.Black);

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.PieChart"]/*'/>
		public PieChart()
		{
			// Pie3D here matches the [DefaultValue] declared on the PieType property, so a fresh
			// control does not serialize PieType.
			chart = new MindFusion.Charting.PieChart(MindFusion.Charting.PieType.Pie3D);
			theChart = chart;

			// MultiColored with five brushes gives one colour to each of the five sample slices
			// set below.
			chart.MultiColored = true;
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(12, 176, 12)));
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(255, 64, 64)));
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(255, 255, 64)));
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.FromArgb(17, 17, 255)));
			chart.ChartBrushes.Add(new MindFusion.Drawing.SolidBrush(Color.YellowGreen));

			// The [DefaultValue] attributes on OuterLabelType and InnerLabelType name Empty, so
			// these constructor values count as changed and the designer writes them out.
			chart.OuterLabelType = MindFusion.Charting.LabelType.Data;
			chart.InnerLabelType = MindFusion.Charting.LabelType.Percents;
			// Five sample values paired with five outer labels, so each slice has a label and a
			// brush.
			chart.Data = new double[]{100.0, 60.0, 90.500, 73.33, 12.8};
			chart.OuterLabels = new string[]{"Set 1", "Set 2", "Set 3", "Set 4", "Set 5"};

			// Set before UpdateChartInternal so the first build already sees Fit, which selects
			// the aspect-preserving branch of CalcChartImageRect.
			this.resizeType = ResizeType.Fit;
			UpdateChartInternal();

			hScrollBar = null;
			vScrollBar = null;
		}

        /// <summary>
        /// Re-reads each bound list from DataSource and assigns it through the public property, so
        /// each assignment runs that property's update and invalidate. A field name left empty
        /// keeps the current list. For example, with only DataField set, the sample outer labels
        /// stay in place.
        /// </summary>
        internal override void DataBindInternal()
        {
            // With no data source there is nothing to read, and all three lists keep their current
            // contents.
            if (this.DataSource == null)
                return;

            if (dataField != null && dataField != "")
                this.Data = ArrayListFromData(dataField);
            if (outerLabelsField != null && outerLabelsField != "")
                this.OuterLabels = ArrayListFromData(outerLabelsField);
            if (innerLabelsField != null && innerLabelsField != "")
                this.InnerLabels = ArrayListFromData(innerLabelsField);
        }

        /// <include file='..\xmldoc\ISupportInitialize.xml' path='doc/member[@name="M:System.ComponentModel.ISupportInitialize.BeginInit"]'/>
        public void BeginInit()
        {
        }

        /// <include file='..\xmldoc\ISupportInitialize.xml' path='doc/member[@name="M:System.ComponentModel.ISupportInitialize.EndInit"]'/>
        public void EndInit()
        {
        }

        /// <summary>
        /// This maps the chart rectangle from metafile space (metaRect) to client coordinates
        /// according to ResizeType. pieRect starts with metaRect's size at the origin, and each
        /// mode then offsets and scales it.
        /// </summary>
        internal override System.Drawing.RectangleF CalcChartImageRect()
        {
            // The rectangle starts at the origin with metaRect's size, so every mode below
            // expresses its offsets relative to the client area's top-left corner.
            RectangleF pieRect = new RectangleF(0, 0, metaRect.Width, metaRect.Height);
            RectangleF resultRect = pieRect;

            float scaleX, scaleY;

            RectangleF pageRect;
            float fitWidth, fitHeight;
            switch (ResizeType)
            {
                // Scales each axis on its own, so the aspect ratio can change. Example: metaRect
                // 200x100 and client 400x300 give scaleX 2 and scaleY 3, so the result is
                // (0,0,400,300). A zero metaRect side gives an infinite or NaN scale under float
                // division.
                case ResizeType.Stretch:
                    scaleX = ClientRectangle.Width / (float)metaRect.Width;
                    scaleY = ClientRectangle.Height / (float)metaRect.Height;

                    resultRect.X *= scaleX;
                    resultRect.Y *= scaleY;
                    resultRect.Width *= scaleX;
                    resultRect.Height *= scaleY;

                    break;

                // Shifts the rectangle by the scroll positions and keeps its size. Example: scroll
                // values 50 and 20 place it at (-50,-20).
                case ResizeType.Scrollable:
                    resultRect.X -= hScrollBar.Value;
                    resultRect.Y -= vScrollBar.Value;
                    break;

                // Scales uniformly so the whole chart fits the client area with its aspect ratio
                // kept, and centres it.
                case ResizeType.Fit:
                    // A zero metaRect height would make metaAspect divide by zero. In that case
                    // resultRect stays the unscaled rectangle at the origin.
                    if (metaRect.Height != 0)
                    {
                        // When the client is relatively narrower than the chart (aspect <
                        // metaAspect), width is the limit. Otherwise height is the limit.
                        float aspect = ClientRectangle.Width / (float)ClientRectangle.Height;
                        float metaAspect = metaRect.Width / (float)metaRect.Height;

                        // Starts empty so a zero aspect, which happens when the client width is 0,
                        // leaves a zero-size page. All fit factors then become 0.
                        pageRect = RectangleF.Empty;

                        // calculate size of the displayed area
                        if (aspect < metaAspect)
                        {
                            // Width-limited case. Example: client 400x400 (aspect 1) and metaRect
                            // 200x100 (metaAspect 2) give a 400x200 page.
                            if (aspect != 0)
                                pageRect = new RectangleF(
                                    0, 0, ClientRectangle.Width,
                                    ClientRectangle.Width / metaAspect);
                        }
                        else
                        {
                            // Height-limited case. Example: client 600x200 (aspect 3) and metaRect
                            // 200x100 give a 400x200 page.
                            if (aspect != 0)
                                pageRect = new RectangleF(0, 0,
                                    ClientRectangle.Height * metaAspect,
                                    ClientRectangle.Height);
                        }

                        // center the box in the client area
                        pageRect.X = (ClientRectangle.Width - pageRect.Width) / 2;
                        // Centres the page. In the width-limited example Y = (400-200)/2 = 100 and
                        // X = 0. In the height-limited example X = (600-400)/2 = 100 and Y = 0.
                        pageRect.Y = (ClientRectangle.Height - pageRect.Height) / 2;

                        // adjust input rect to output rect
                        fitWidth = pageRect.Width / metaRect.Width;
                        // Both factors come out equal, up to float rounding, because the page
                        // keeps metaAspect. In the 400x400 example both are 2.
                        fitHeight = pageRect.Height / metaRect.Height;

                        // pieRect.X and pieRect.Y are always 0, so the position reduces to the
                        // page offset. The 400x400 example ends as (0,100,400,200).
                        resultRect.X = pageRect.X + pieRect.X * fitWidth;
                        resultRect.Y = pageRect.Y + pieRect.Y * fitHeight;
                        resultRect.Width *= fitWidth;
                        resultRect.Height *= fitHeight;
                    }

                    break;
                // Centres the chart at its native size with no scaling. The offsets use integer
                // division, so an odd leftover drops half a pixel (toward zero). They turn
                // negative when the client is smaller, and the chart then overflows equally on
                // both sides. Example: client 300x200 and metaRect 200x100 give an offset of
                // (50,50).
                case ResizeType.Center:
                    int fitToClientWidth = (ClientRectangle.Width - metaRect.Width) / 2;
                    int fitToClientHeight = (ClientRectangle.Height - metaRect.Height) / 2;

                    resultRect.X += fitToClientWidth;
                    resultRect.Y += fitToClientHeight;
                    break;
            }

            return resultRect;
        }

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.PointerLength"]/*'/>
		[Category("Labels")]
		[DefaultValue(10f)]
		[Description("Gets or sets the length of the pointer from the piece to its outer label.")]
		public float PointerLength
		{
			get{ return chart.PointerLength; }
			// Like most setters here, this one acts only when the value differs, which avoids a
			// rebuild and a repaint for no-op assignments. UpdateChartInternal runs before
			// Invalidate, so the model is rebuilt before the repaint is requested.
			set
			{
				if(chart.PointerLength != value)
				{
					chart.PointerLength = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.LabelPrefix"]/*'/>
		[Category("Labels")]
		[DefaultValue("")]
		[Description("Gets or sets a string prefix drawn before the label.")]
		public string LabelPrefix
		{
			get{ return chart.LabelPrefix; }
			set
			{
				// String comparison with != is by value, so assigning an equal string does
				// nothing.
				if(chart.LabelPrefix != value)
				{
					chart.LabelPrefix = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.LabelSuffix"]/*'/>
		[Category("Labels")]
		[DefaultValue("")]
		[Description("Gets or sets a string suffix drawn after the label.")]
		public string LabelSuffix
		{
			get{ return chart.LabelSuffix; }
			set
			{
				if(chart.LabelSuffix != value)
				{
					chart.LabelSuffix = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabelFormat"]/*'/>
		[Category("Labels")]
		[DefaultValue(typeof(NumberFormat), "Fixed_point")]
		[Description("Gets or sets the format of numbers drawn inside pie segments.")]
		public NumberFormat InnerLabelFormat
		{
			get{ return chart.InnerLabelFormat; }
			set
			{
				if(chart.InnerLabelFormat != value)
				{
					chart.InnerLabelFormat = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}
		
		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OuterLabelFormat"]/*'/>
		[Category("Labels")]
		[DefaultValue(typeof(NumberFormat), "Fixed_point")]
		[Description("Gets or sets the format of numbers drawn outside pie segments.")]
		public NumberFormat OuterLabelFormat
		{
			get{ return chart.OuterLabelFormat; }
			set
			{
				if(chart.OuterLabelFormat != value)
				{
					chart.OuterLabelFormat = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.DivisionCoef"]/*'/>
		[Category("Labels")]
		[DefaultValue(double.NaN)]
		[Description("Gets or sets the coefficient of division for numbers drawn as pie labels.")]
		public double DivisionCoef
		{
			get{ return chart.DivisionCoef; }
			// NaN never compares equal to itself, so assigning NaN while the value is already NaN
			// (the declared default) still passes the check and triggers a rebuild.
			set
			{
				if(chart.DivisionCoef != value)
				{
					chart.DivisionCoef = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.DivisionLabel"]/*'/>
		[Category("Labels")]
		[DefaultValue("")]
		[Description("Gets or sets the label that indicates the unit of measure for pie data.")]
		public string DivisionLabel
		{
			get{ return chart.DivisionLabel; }
			set
			{
				if(chart.DivisionLabel != value)
				{
					chart.DivisionLabel = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		
		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.Data"]/*'/>
		[Category("Data")]
		[TypeConverter(typeof(MindFusion.Charting.Design.DoubleCollectionConverter))]
		[Description("Gets or sets the data for the pie chart. Separate the numbers with commas (,).")]
		[Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public IList Data
		{
			// In design mode this returns a new DoubleCollection built from chart.Data, the type
			// the DoubleCollectionConverter on this property works with. At run time it returns
			// the model's own list, so edits made through that list skip the setter's update and
			// invalidate.
			get
			{
				if(this.DesignMode)
					return new DoubleCollection(chart.Data);
				else
					return chart.Data;
			}
			// There is no change check here, so assigning the same list again still forces a
			// rebuild and a repaint.
			set
			{
				chart.Data = value;
				this.UpdateChartInternal();
				this.Invalidate();
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OuterLabels"]/*'/>
		[Category("Labels")]
		[TypeConverter(typeof(MindFusion.Charting.Design.StringCollectionConverter))]
		[Description("Gets or sets custom labels drawn outside pie pieces. Separate them with commas (,).")]
		[Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public IList OuterLabels
		{
			// Same design-time/run-time split as Data, using StringCollection for the string
			// converter.
			get
			{
				if(this.DesignMode)
					return new StringCollection(chart.OuterLabels);
				else
					return chart.OuterLabels;
			}
			// Like Data, this always rebuilds. Reassigning the current list is a way to refresh
			// after editing it in place.
			set
			{
				chart.OuterLabels = value;
				this.UpdateChartInternal();
				this.Invalidate();
			}
		}
		
		/// <summary>
		/// Found by the WinForms designer through the Reset&lt;Property&gt; naming pattern. It
		/// installs an empty list but, unlike the setter, calls neither UpdateChartInternal nor
		/// Invalidate.
		/// </summary>
		private void ResetOuterLabels()
		{
			chart.OuterLabels = new StringCollection();
		}

		/// <summary>
		/// Persists the labels only when at least one exists, so an empty list is left out of the
		/// designer code.
		/// </summary>
		private bool ShouldSerializeOuterLabels()
		{
			return chart.OuterLabels.Count > 0;
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OuterLabelType"]/*'/>
		[Category("Labels")]
		[DefaultValue(typeof(LabelType), "Empty")]
		[Description("Gets or sets the type of labels drawn outside pie pieces.")]
		public LabelType OuterLabelType
		{
			get{ return chart.OuterLabelType; }
			// Changing the label type changes what the model draws, so the chart is rebuilt and
			// repainted.
			set
			{
				if(chart.OuterLabelType != value)
				{
					chart.OuterLabelType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabels"]/*'/>
		[Category("Labels")]
		[TypeConverter(typeof(MindFusion.Charting.Design.StringCollectionConverter))]
		[Description("Gets or sets custom labels drawn inside pie pieces. Separate them with commas (,).")]
		[Editor(typeof(MindFusion.Charting.Design.NoEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public IList InnerLabels
		{
			get
			{
				if(this.DesignMode)
					return new StringCollection(chart.InnerLabels);
				else
					return chart.InnerLabels;
			}
			// Unlike Data and OuterLabels, this setter compares the lists. Operators are not
			// overloaded on interfaces, so != on IList compares references, and assigning the same
			// list instance is ignored even after its contents change.
			set
			{
				if(chart.InnerLabels != value)
				{
					chart.InnerLabels = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Same designer reset pattern as ResetOuterLabels, also without a rebuild.
		/// </summary>
		private void ResetInnerLabels()
		{
			chart.InnerLabels = new StringCollection();
		}

		/// <summary>
		/// Persists inner labels only when the list is non-empty.
		/// </summary>
		private bool ShouldSerializeInnerLabels()
		{
			return chart.InnerLabels.Count > 0;
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabelType"]/*'/>
		[Category("Labels")]
		[DefaultValue(typeof(LabelType), "Empty")]
		[Description("Gets or sets the type of labels drawn inside pie segments.")]
		public LabelType InnerLabelType
		{
			get{ return chart.InnerLabelType; }
			set
			{
				if(chart.InnerLabelType != value)
				{
					chart.InnerLabelType = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OuterLabelBorder"]/*'/>
		[Category("Labels")]
		[DefaultValue(typeof(MindFusion.Charting.Border), "None")]
		[Description("Gets or sets the type of border drawn around outer labels.")]
		public Border OuterLabelBorder
		{
			get{ return chart.OuterLabelBorder; }
			set
			{
				if(chart.OuterLabelBorder != value)
				{
					chart.OuterLabelBorder = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OuterLabelBackground"]/*'/>
		[Category("Labels")]
		[Description("Gets or sets the brush for filling the background of the border box drawn around outer labels.")]
		public MindFusion.Drawing.Brush OuterLabelBackground
		{
			get{ return chart.OuterLabelBackground; }
			set
			{
				if(chart.OuterLabelBackground != value)
				{
					chart.OuterLabelBackground = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Restores the default brush instance held in the field, without a rebuild or repaint.
		/// </summary>
		private void ResetOuterLabelBackground()
		{
			chart.OuterLabelBackground = this.DefaultOuterLabelBackground;
		}

		/// <summary>
		/// Replaces a [DefaultValue] attribute, which cannot express a brush. The value is
		/// serialized whenever it is not Equal to the default field.
		/// </summary>
		private bool ShouldSerializeOuterLabelBackground()
		{
			return (chart.OuterLabelBackground.Equals(this.DefaultOuterLabelBackground) == false);
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OuterLabelOutline"]/*'/>
		[Category("Labels")]
		[Description("Gets or sets the pen for outlining the border box for outer labels.")]
		public MindFusion.Drawing.Pen OuterLabelOutline
		{
			get{ return chart.OuterLabelOutline; }
			set
			{
				if(chart.OuterLabelOutline != value)
				{
					chart.OuterLabelOutline = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Restores the default outline pen instance, without a rebuild.
		/// </summary>
		private void ResetOuterLabelOutline()
		{
			chart.OuterLabelOutline = this.DefaultOuterLabelOutline;
		}

		/// <summary>
		/// Serializes the pen when it is not Equal to the default held in DefaultOuterLabelOutline.
		/// </summary>
		private bool ShouldSerializeOuterLabelOutline()
		{
			return (chart.OuterLabelOutline.Equals(this.DefaultOuterLabelOutline) == false);
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OuterLabelBorderMargin"]/*'/>
		[Category("Appearance")]
		[DefaultValue(3f)]
		[Description("Gets or sets the margin between the outer label and its border.")]
		public float OuterLabelBorderMargin
		{
			get{ return chart.OuterLabelBorderMargin; }
			set
			{
				if(chart.OuterLabelBorderMargin != value)
				{
					chart.OuterLabelBorderMargin = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabelBorder"]/*'/>
		[Category("Labels")]
		[DefaultValue(typeof(MindFusion.Charting.Border), "None")]
		[Description("Gets or sets the type of border drawn around inner labels.")]
		public Border InnerLabelBorder
		{
			get{ return chart.InnerLabelBorder; }
			set
			{
				if(chart.InnerLabelBorder != value)
				{
					chart.InnerLabelBorder = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabelBackground"]/*'/>
		[Category("Labels")]
		[Description("Gets or sets the brush for filling the background of the border box drawn around inner labels.")]
		public MindFusion.Drawing.Brush InnerLabelBackground
		{
			get{ return chart.InnerLabelBackground; }
			set
			{
				if(chart.InnerLabelBackground != value)
				{
					chart.InnerLabelBackground = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Restores the default inner-label brush instance, without a rebuild.
		/// </summary>
		private void ResetInnerLabelBackground()
		{
			chart.InnerLabelBackground = this.DefaultInnerLabelBackground;
		}

		/// <summary>
		/// Serializes the brush when it is not Equal to DefaultInnerLabelBackground.
		/// </summary>
		private bool ShouldSerializeInnerLabelBackground()
		{
			return (chart.InnerLabelBackground.Equals(this.DefaultInnerLabelBackground) == false);
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabelOutline"]/*'/>
		[Category("Labels")]
		[Description("Gets or sets the pen for outlining the border box drawn around inner labels.")]
		public MindFusion.Drawing.Pen InnerLabelOutline
		{
			get{ return chart.InnerLabelOutline; }
			set
			{
				if(chart.InnerLabelOutline != value)
				{
					chart.InnerLabelOutline = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Restores the default inner-label pen instance, without a rebuild.
		/// </summary>
		private void ResetInnerLabelOutline()
		{
			chart.InnerLabelOutline = this.DefaultInnerLabelOutline;
		}

		/// <summary>
		/// Serializes the pen when it is not Equal to DefaultInnerLabelOutline.
		/// </summary>
		private bool ShouldSerializeInnerLabelOutline()
		{
			return (chart.InnerLabelOutline.Equals(this.DefaultInnerLabelOutline) == false);
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabelBorderMargin"]/*'/>
		[Category("Appearance")]
		[DefaultValue(3f)]
		[Description("Gets or sets the margin between the inner label and its border.")]
		public float InnerLabelBorderMargin
		{
			get{ return chart.InnerLabelBorderMargin; }
			set
			{
				if(chart.InnerLabelBorderMargin != value)
				{
					chart.InnerLabelBorderMargin = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.PieMargins"]/*'/>
		[Category("Appearance")]
		[DefaultValue(-1f)]
		[Description("Gets or sets the space between the pie and the chart edges.")]
		public float PieMargins
		{
			get{ return chart.PieMargins; }
			set
			{
				if(chart.PieMargins != value)
				{
					chart.PieMargins = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.RadiusLength"]/*'/>
		[Category("Appearance")]
		[DefaultValue(100f)]
		[Description("Gets or sets the length of the pie radius.")]
		public float RadiusLength
		{
			get{ return chart.RadiusLength; }
			set
			{
				if(chart.RadiusLength != value)
				{
					chart.RadiusLength = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.PieType"]/*'/>
		[Category("Appearance")]
		[DefaultValue(typeof(PieType), "Pie3D")]
		[Description("Gets or sets the type of the pie chart.")]
		public PieType PieType
		{
			get{ return chart.PieType; }
			set
			{
				if(chart.PieType != value)
				{
					chart.PieType = value;
					this.UpdateChartInternal();
					this.Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.Pie3DThickness"]/*'/>
		[Category("Appearance")]
		[DefaultValue(20f)]
		[Description("Gets or sets the thickness of 3D pies.")]
		public float Pie3DThickness
		{
			get{ return chart.Pie3DThickness; }
			set
			{
				if(chart.Pie3DThickness != value)
				{
					chart.Pie3DThickness = value;
					this.UpdateChartInternal();
					this.Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.DoughnutThickness"]/*'/>
		[Category("Appearance")]
		[DefaultValue(50)]
		[Description("Gets or sets the thickness of the doughut as a percentage of the radius length. Values should be in the interval [0, 100].")]
		public int DoughnutThickness
		{
			get{ return chart.DoughnutThickness; }
			// The setter passes any int straight to the model. There is no clamping to the range
			// named in the description here.
			set
			{
				if(chart.DoughnutThickness != value)
				{
					chart.DoughnutThickness = value;
					this.UpdateChartInternal();
					this.Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.Pie3DTension"]/*'/>
		[Category("Appearance")]
		[DefaultValue(30)]
		[Description("Gets or sets the chart's perspective.")]
		public int Pie3DTension
		{
			get{ return chart.Pie3DTension; }
			set
			{
				if(chart.Pie3DTension != value)
				{
					chart.Pie3DTension = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.PieceOutPercent"]/*'/>
		[Category("Appearance")]
		[DefaultValue(30f)]
		[Description("Gets or sets the position of the detached pie piece as percent from the radius length.")]
		public float PieceOutPercent
		{
			get{ return chart.PieceOutPercent; }
			set
			{
				if(chart.PieceOutPercent != value)
				{
					chart.PieceOutPercent = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.StartAngle"]/*'/>
		[Category("Appearance")]
		[DefaultValue(0f)]
		[Description("Gets or sets the angle from which the drawing of the pie pieces starts.")]
		public float StartAngle
		{
			get{ return chart.StartAngle; }
			set
			{
				if(chart.StartAngle != value)
				{
					chart.StartAngle = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.PieceOutIndex"]/*'/>
		[Category("Appearance")]
		[DefaultValue(-1)]
		[Description("Gets or sets the 0 - based index of the detached pie piece.")]
		public int PieceOutIndex
		{
			get{ return chart.PieceOutIndex; }
			// The index goes to the model unchanged, with no check against the number of data
			// values.
			set
			{
				if(chart.PieceOutIndex != value)
				{
					chart.PieceOutIndex = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabelPosition"]/*'/>
		[Category("Labels")]
		[DefaultValue(50)]
		[Description("Gets or sets the position of the inner label as a percent of the pie's radius.")]
		public int InnerLabelPosition
		{
			get{ return chart.InnerLabelPosition; }
			set
			{
				if(chart.InnerLabelPosition != value)
				{
					chart.InnerLabelPosition = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}	
		
		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OutlinePen"]/*'/>
		[Category("Appearance")]
		[Description("Gets or sets the pen used for outlining the pie pieces.")]
		public MindFusion.Drawing.Pen OutlinePen
		{
			get{ return chart.OutlinePen; }
			set
			{
				if(chart.OutlinePen != value)
				{
					chart.OutlinePen = value;
					UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Restores the default outline pen instance, without a rebuild.
		/// </summary>
		private void ResetOutlinePen()
		{
			chart.OutlinePen = this.DefaultOutlinePen;
		}

		/// <summary>
		/// Serializes the pen when it is not Equal to DefaultOutlinePen.
		/// </summary>
		private bool ShouldSerializeOutlinePen()
		{
			return (chart.OutlinePen.Equals(this.DefaultOutlinePen) == false);
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.DataField"]/*'/>
		[Category("Data")]
		[DefaultValue("")]
		[TypeConverter(typeof(ChartTypeConverter))]
		[Description("Gets or sets the field of the data source used to populate the Data list.")]
		public string DataField
		{
			get{ return dataField; }
			// Stores the field name, with null turned into "". A non-empty name immediately loads
			// that column and assigns it through Data, which rebuilds the chart. Clearing the name
			// keeps the data already loaded. Unlike DataBindInternal, this setter does not test
			// DataSource first.
			set
			{
				dataField = (value != null) ? value : "";
				if(dataField != null && dataField != "")
					this.Data = ArrayListFromData(dataField);
			}
		}

		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.OuterLabelsField"]/*'/>
		[Category("Data")]
		[DefaultValue("")]
		[TypeConverter(typeof(ChartTypeConverter))]
		[Description("Gets or sets the field in the data source used to populate the OuterLabels list.")]
		public string OuterLabelsField
		{
			get{ return outerLabelsField; }
			set
			{
				// Same pattern as DataField. The loaded column goes through OuterLabels, whose
				// setter always rebuilds.
				outerLabelsField = (value != null) ? value : "";
				if(outerLabelsField != null && outerLabelsField != "")
					this.OuterLabels = ArrayListFromData(outerLabelsField);
			}
		}
	
		/// <include file='..\xmldoc\PieChart.xml' path='doc/member[@name="PieChart.InnerLabelsField"]/*'/>
		[Category("Data")]
		[DefaultValue("")]
		[TypeConverter(typeof(ChartTypeConverter))]
		[Description("Gets or sets the field in the data source used to populate the InnerLabels list.")]
		public string InnerLabelsField
		{
			get{ return innerLabelsField; }
			set
			{
				// Same pattern as DataField. The loaded column goes through InnerLabels, whose
				// setter rebuilds only when it receives a different list instance.
				innerLabelsField = (value != null) ? value : "";
				if(innerLabelsField != null && innerLabelsField != "")
					this.InnerLabels = ArrayListFromData(innerLabelsField);
			}
		}	
	}
}
