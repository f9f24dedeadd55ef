namespace MindFusion.Charting {

using System;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;

using MindFusion.Drawing;


/// <summary>
/// Provides access to display settings for one of the chart axes.
/// </summary>
[TypeConverter(typeof(ExpandableObjectConverter))]
public class AxisSettings: ICloneable
{	
	/// <summary>
	/// Gets or sets default value for DrawZero property. Can be used
	/// from designer classes to reset the value of this property.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public bool DefaultDrawZero;
	/// <summary>
	/// Gets or sets default value for LabelType property. Can be used
	/// from designer classes to reset the value of this property.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public AxisLabelType DefaultAxisLabelType;
	
	/// <summary>
	/// Triggers a chart update when one of the Settings properties changes.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public event EventHandler InnerValueChanged;

	private bool drawZero;
	private DateTime startDateTime;
	private DateTime endDateTime;
	private TimeSpan timeSpan;

	/// <summary>
	/// Set to 1.0 and 0.0 in the constructor and not changed within this class. Clone does not copy
	/// them, so a copy always starts with these values.
	/// </summary>
	internal double decDateTimeCoeff;
	internal  double dateTimeCoeff;

	private double axisDelta;
	private string axisLabel;
	private float axisLength;
	private float axisLabelOffset;
	private float labelsOffset;
	private float rotationAngle;
	private string labelSuffix;
	private string labelPrefix;
	private float labelSpan;
	private double maxValue;
	private double minValue;
	private string customDateTimeFormat;
	private DateTimeFormat dateTimeFormat;
	private DataFormat dataFormat;
	private NumberFormat numFormat;
	private AxisLabelType axisLabelType;
	private double divisionCoef;
	private string divisionLabel;
	private System.Drawing.Font labelFont;
	private Position axisLabelPosition;
	private Alignment axisLabelAlignment;
	private LabelOrientation axisLabelOrientation;
	private StringAlignment labelsAlignment;
	private bool labelsAtTheAxis;
	private float divMarkerLength;
	private StringAlignment divMarkerAlignment;
	private MindFusion.Drawing.Brush labelBrush;
	private MindFusion.Drawing.Brush axisLabelBrush;
	private System.Drawing.Font axisLabelFont;

	/// <summary>
	/// Default instances kept so that Reset* can restore them and ShouldSerialize* can compare
	/// against them. The constructor gives the live fields separate, equal-looking instances, so
	/// ShouldSerialize* relies on Equals of those types, not on reference identity.
	/// </summary>
	private MindFusion.Drawing.Brush _defaultLabelBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
	private MindFusion.Drawing.Brush _defaultAxisLabelBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
	private System.Drawing.Font _defaultAxisLabelFont = new System.Drawing.Font("Times New Roman", 12f);
	private System.Drawing.Font _defaultLabelFont = new System.Drawing.Font("Times New Roman", 10f);

	public AxisSettings():base()
	{
		this.startDateTime = DateTime.MinValue;
		this.endDateTime = DateTime.MinValue;
		this.timeSpan = TimeSpan.Zero;
		// NaN marks the delta, min, max and division coefficient as unset, and it matches the
		// [DefaultValue(double.NaN)] attributes. Because NaN != NaN, assigning NaN to one of these
		// properties while it is already NaN still passes the setter check and raises a redraw.
		this.axisDelta = double.NaN;
		this.axisLabel = "";
		this.axisLength = 0f;
		this.labelSuffix = "";
		this.labelPrefix = "";
		this.labelSpan = 5f;
		this.maxValue = double.NaN;
		this.minValue = double.NaN;
		this.rotationAngle = 0f;
		this.customDateTimeFormat = "";
		this.divisionCoef = double.NaN;
		this.divisionLabel = "";

		this.numFormat = NumberFormat.Fixed_point;
		this.dataFormat = DataFormat.Auto;
		this.dateTimeFormat = DateTimeFormat.FullDateTime;

		this.labelsAlignment = StringAlignment.Far;
		this.axisLabelType = AxisLabelType.AutoScale;
		this.axisLabelPosition = Position.Bottom;
		this.axisLabelAlignment = Alignment.Center;
		this.axisLabelOrientation = LabelOrientation.InRow;
		this.labelsAtTheAxis = true;
		this.divMarkerLength = 0f;
		this.divMarkerAlignment = StringAlignment.Far;

		this.axisLabelFont = new System.Drawing.Font("Times New Roman", 12f);
		this.labelFont = new System.Drawing.Font("Times New Roman", 10f);

		this.labelBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
		this.axisLabelBrush = new MindFusion.Drawing.SolidBrush(Color.Black);

		// Must match the initial axisLabelType, or ShouldSerializeLabelType would report a change
		// on a new instance.
		DefaultAxisLabelType = AxisLabelType.AutoScale;

		this.axisLabelOffset = 5;
		this.labelsOffset = 5;

		decDateTimeCoeff = 1.0;
		dateTimeCoeff = 0.0;
		drawZero = false;
		DefaultDrawZero = false;
	}
	
	/// <summary>
	/// Every property setter calls this only when the value actually changes, so setting the same
	/// value does not trigger a redraw. Reset* methods assign fields directly and raise no event.
	/// </summary>
	private void UpdateChart()
	{
		OnInnerValueChanged(EventArgs.Empty);
	}

	private void OnInnerValueChanged(EventArgs e)
	{
		// Checks for no subscribers, because raising a null event would throw.
		if (InnerValueChanged != null)
			InnerValueChanged(this, e);
	}

	/// <summary>Gets or sets whether the zero label is drawn.</summary>
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	[Description("Gets or sets whether the zero label is drawn.")]
	public bool DrawZero
	{
		get { return drawZero; }
		set
		{
			if (drawZero != value)
			{
				drawZero = value;
				UpdateChart();
			}
		}
	}

    /// <summary>
    /// Designer hooks found by name through reflection; they must stay private, with exactly these
    /// names.
    /// </summary>
    private bool ShouldSerializeDrawZero()
	{
		return drawZero != DefaultDrawZero;
	}

	private void ResetDrawZero()
	{
		drawZero = DefaultDrawZero;
	}

	/// <summary>Gets or sets whether labels are drawn at the chart axis or outside the plot area.</summary>
	[DefaultValue(true)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[Description("Gets or sets whether labels are drawn at the chart axis or outside the plot area.")]
	[NotifyParentProperty(true)]
	public bool LabelAtTheAxis
	{
		get { return labelsAtTheAxis; }
		set
		{
			if (labelsAtTheAxis != value)
			{
				labelsAtTheAxis = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Specifies the rotation angle of labels.</summary>
	[RefreshProperties(RefreshProperties.Repaint)]
	[DefaultValue(0f)]
	[Description("Specifies the rotation angle of labels.")]
	[NotifyParentProperty(true)]
	public float RotationAngle
	{
		get { return rotationAngle; }
		set
		{
			if (rotationAngle != value)
			{
				rotationAngle = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the offset of the axis label.</summary>
	[Description("Gets or sets the offset of the axis label.")]
	[DefaultValue(5f)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public float TitleLabelOffset
	{
		get { return axisLabelOffset; }
		set
		{
			if (axisLabelOffset != value)
			{
				axisLabelOffset = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the offset of the labels to the axis.</summary>
	[Description("Gets or sets the offset of the labels to the axis.")]
	[DefaultValue(5f)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public float LabelOffset
	{
		get { return labelsOffset; }
		set
		{
			if (labelsOffset != value) 
			{
				labelsOffset = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the length of scale division markers.</summary>
	[Description("Gets or sets the length of scale division markers.")]
	[DefaultValue(0f)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public float DivMarkerLength
	{
		get { return divMarkerLength; }
		set
		{
			if (divMarkerLength != value)
			{
				divMarkerLength = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the alignment of scale division markers.</summary>
	[Description("Gets or sets the alignment of scale division markers.")]
	[DefaultValue(StringAlignment.Far)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public StringAlignment DivMarkerAlignment
	{
		get { return divMarkerAlignment; }
		set
		{
			if (divMarkerAlignment != value)
			{
				divMarkerAlignment = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the alignment of the axis label.</summary>
	[Description("Gets or sets the alignment of the axis label.")]
	[DefaultValue(typeof(MindFusion.Charting.Alignment), "Center")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public MindFusion.Charting.Alignment TitleLabelAlignment
	{
		get { return axisLabelAlignment; }
		set
		{
			if (axisLabelAlignment != value) 
			{
				axisLabelAlignment = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the position of the axis label.</summary>
	[Description("Gets or sets the position of the axis label.")]
	[DefaultValue(typeof(MindFusion.Charting.Position), "Bottom")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public MindFusion.Charting.Position TitleLabelPosition
	{
		get { return axisLabelPosition; }
		set
		{
			if (axisLabelPosition != value)
			{
				axisLabelPosition = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the alignment of the labels.</summary>
	[Description("Gets or sets the alignment of the labels.")]
	[DefaultValue(StringAlignment.Far)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public StringAlignment LabelAlignment
	{
		get { return labelsAlignment; }
		set
		{
			if (labelsAlignment != value)
			{
				labelsAlignment = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the orientation of the axis label.</summary>
	[Description("Gets or sets the orientation of the axis label.")]
	[DefaultValue(typeof(LabelOrientation), "InRow")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public LabelOrientation TitleLabelOrientation
	{
		get { return axisLabelOrientation; }
		set
		{
			if (axisLabelOrientation != value)
			{
				axisLabelOrientation = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the type of labels drawn at the axis.</summary>
	[Description("Gets or sets the type of labels drawn at the axis.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public AxisLabelType LabelType
	{
		get { return axisLabelType; }
		set
		{
			if (axisLabelType != value)
			{
				axisLabelType = value;
				UpdateChart();
			}
		}
	}

	/// <summary>
	/// Returns true if the value of LabelType property is different than the 
	/// default value. Can be used from the designer.
	/// </summary>
	private bool ShouldSerializeLabelType()
	{
		return (axisLabelType != DefaultAxisLabelType);
	}

	/// <summary>
	/// Resets the value of LabelType property to the default value. 
	/// Can be used from the designer.
	/// </summary>
	private void ResetLabelType()
	{
		axisLabelType = DefaultAxisLabelType;
	}


	/// <summary>Gets or sets the distance between rows / columns of 
	/// labels in multi-series charts.</summary>
	[Description("Gets or sets the distance between rows / columns of labels in multi-series charts.")]
	[DefaultValue(5f)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public float LabelSpan
	{
		get { return labelSpan; }
		set 
		{
			if (labelSpan != value)
			{
				labelSpan = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the length of the axis in pixels.</summary>
	[Description("Gets or sets the length of the axis in pixels.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	[DefaultValue(0f)]
	public float AxisLength
	{
		get { return axisLength; }
		set
		{
			if (axisLength != value)
			{
				axisLength = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the numerical difference between adjacent axis intervals.</summary>
	[Description("Gets or sets the numerical difference between adjacent axis intervals.")]
	[NotifyParentProperty(true)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[DefaultValue(double.NaN)]
	public double AxisDelta
	{
		get { return axisDelta; }
		set
		{
			if (axisDelta != value)
			{
				axisDelta = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the division coefficient applied to numbers drawn as labels.</summary>
	[Description("Gets or sets the division coefficient applied to numbers drawn as labels.")]
	[DefaultValue(double.NaN)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public double DivisionCoef
	{
		get { return divisionCoef; }
		set
		{
			if (divisionCoef != value)
			{
				divisionCoef = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the label that indicates the unit of measure for chart data.</summary>
	[Description("Gets or sets the label that indicates the unit of measure for chart data.")]
	[DefaultValue("")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public string DivisionLabel
	{
		get { return divisionLabel; }
		set
		{
			if (divisionLabel != value)
			{
				divisionLabel = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the start value of the axis scale.</summary>
	[Description("Gets or sets the start value of the axis scale.")]
	[DefaultValue(double.NaN)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public double MinValue
	{
		get { return minValue; }
		set
		{
			if (minValue != value)
			{
				minValue = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the end value of the axis scale.</summary>
	[Description("Gets or sets the end value of the axis scale.")]
	[DefaultValue(double.NaN)]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public double MaxValue
	{
		get { return maxValue; }
		set
		{
			if (maxValue != value)
			{
				maxValue = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the title label for the axis.</summary>
	[Description("Gets or sets the title label for the axis.")]
	[DefaultValue("")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public string TitleLabel
	{
		get { return axisLabel; }
		set
		{
			if (axisLabel != value)
			{
				axisLabel = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets a string prefix drawn before each label.</summary>
	[Description("Gets or sets a string prefix drawn before each label.")]
	[DefaultValue("")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public string LabelPrefix
	{
		get { return labelPrefix; }
		set
		{
			if (labelPrefix != value)
			{
				labelPrefix = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets a string suffix drawn after each label.</summary>
	[Description("Gets or sets a string suffix drawn after each label.")]
	[DefaultValue("")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public string LabelSuffix
	{
		get { return labelSuffix; }
		set
		{
			if (labelSuffix != value)
			{
				labelSuffix = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the format of numbers.</summary>
	[Description("Gets or sets the format of numbers.")]
	[DefaultValue(typeof(MindFusion.Charting.NumberFormat), "Fixed_point")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public MindFusion.Charting.NumberFormat NumberFormat
	{
		get { return numFormat; }
		set
		{
			if (numFormat != value) 
			{
				numFormat = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the format of DateTime data.</summary>
	[Description("Gets or sets the format of DateTime data.")]
	[DefaultValue(typeof(DateTimeFormat), "FullDateTime")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public DateTimeFormat DateTimeFormat
	{
		get { return dateTimeFormat; }
		set
		{
			if (dateTimeFormat != value)
			{
				dateTimeFormat = value; UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets custom DateTime format.</summary>
	[Description("Gets or sets custom DateTime format.")]
	[DefaultValue("")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public string CustomDateTimeFormat
	{
		get { return customDateTimeFormat; }
		set
		{
			if (customDateTimeFormat != value)
			{
				customDateTimeFormat = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the format of data.</summary>
	[Description("Gets or sets the format of data.")]
	[DefaultValue(typeof(MindFusion.Charting.DataFormat), "Auto")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public DataFormat DataFormat
	{
		get { return dataFormat; }
		set
		{
			if (dataFormat != value) 
			{
				dataFormat = value;
				UpdateChart();
			}
		}
	}

	/// <summary>Gets or sets the brush for drawing the axis labels.</summary>
	[Description("Gets or sets the brush for drawing the axis labels.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public MindFusion.Drawing.Brush LabelBrush
	{
		get { return labelBrush; }
		set
		{
			// Compares references, so assigning an equal but distinct brush still raises a redraw.
			if (labelBrush != value)
			{
				labelBrush = value;
				UpdateChart();
			}
		}
	}

	private void ResetLabelBrush()
	{
		labelBrush = _defaultLabelBrush;
	}

	private bool ShouldSerializeLabelBrush()
	{
		// Throws if the brush has been set to null; the same applies to the other brush and font
		// ShouldSerialize methods.
		return !labelBrush.Equals(_defaultLabelBrush);
	}

	/// <summary>Gets or sets the brush for drawing the title label.</summary>
	[Description("Gets or sets the brush for drawing the title label.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public MindFusion.Drawing.Brush TitleLabelBrush
	{
		get { return axisLabelBrush; }
		set
		{
			if (axisLabelBrush != value)
			{
				axisLabelBrush = value;
				UpdateChart();
			}
		}
	}

	private void ResetTitleLabelBrush()
	{
		axisLabelBrush = _defaultAxisLabelBrush;
	}

	private bool ShouldSerializeTitleLabelBrush()
	{
		return !axisLabelBrush.Equals(_defaultAxisLabelBrush);
	}

	/// <summary>Gets or sets the font for the title label.</summary>
	[Description("Gets or sets the font for the title label.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public System.Drawing.Font TitleLabelFont
	{
		get { return axisLabelFont; }
		set
		{
			if (axisLabelFont != value)
			{
				axisLabelFont = value;
				UpdateChart();
			}
		}
	}

	private void ResetTitleLabelFont()
	{
		axisLabelFont = _defaultAxisLabelFont;
	}

	private bool ShouldSerializeTitleLabelFont()
	{
		return !axisLabelFont.Equals(_defaultAxisLabelFont);
	}

	/// <summary>Gets or sets the font for the axis labels.</summary>
	[Description("Gets or sets the font for the axis labels.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public System.Drawing.Font LabelFont
	{
		get { return labelFont; }
		set
		{
			if (labelFont != value)
			{
				labelFont = value;
				UpdateChart();
			}
		}
	}

	private void ResetLabelFont()
	{
		labelFont = _defaultLabelFont;
	}

	private bool ShouldSerializeLabelFont()
	{
		return !labelFont.Equals(_defaultLabelFont);
	}

	/// <summary>Gets or sets the start DateTime value for the axis scale.</summary>
	[Description("Gets or sets the start DateTime value for the axis scale.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public DateTime StartDateTime
	{
		get { return startDateTime; }
		set
		{
			if (startDateTime != value)
			{
				startDateTime = value;
				UpdateChart();
			}
		}
	}

	/// <summary>
	/// DateTime.MinValue means no explicit start date; the constructor sets the same value.
	/// </summary>
	private void ResetStartDateTime()
	{
		startDateTime = DateTime.MinValue;
	}

	private bool ShouldSerializeStartDateTime()
	{
		return startDateTime != DateTime.MinValue;
	}

	/// <summary>Gets or sets the last DateTime value for the axis scale.</summary>
	[Description("Gets or sets the last DateTime value for the axis scale.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public DateTime EndDateTime
	{
		get { return endDateTime; }
		set
		{
			if (endDateTime != value) 
			{
				endDateTime = value;
				UpdateChart();
			}
		}
	}

	private void ResetEndDateTime()
	{
		endDateTime = DateTime.MinValue;
	}

	private bool ShouldSerializeEndDateTime()
	{
		return endDateTime != DateTime.MinValue;
	}

	/// <summary>Gets or sets the time span between adjacent DateTime intervals.</summary>
	[Description("Gets or sets the time span between adjacent DateTime intervals.")]
	[RefreshProperties(RefreshProperties.Repaint)]
	[NotifyParentProperty(true)]
	public TimeSpan TimeSpan
	{
		get { return timeSpan; }
		set
		{
			if (timeSpan != value)
			{
				timeSpan = value;
				UpdateChart();
			}
		}
	}
	
	private void ResetTimeSpan()
	{
		timeSpan = TimeSpan.Zero;
	}

	private bool ShouldSerializeTimeSpan()
	{
		return timeSpan != TimeSpan.Zero;
	}
	
	/// <summary>
	/// Brushes are deep-copied through GraphicObject.Clone. Fonts and strings are shared with the
	/// source. Subscribers to InnerValueChanged and the Default* fields are not copied.
	/// </summary>
	public object Clone()
	{
		AxisSettings copy = new AxisSettings();
		copy.axisDelta = this.axisDelta;
		copy.axisLabel = this.axisLabel;
		copy.axisLabelAlignment = this.axisLabelAlignment;
		// The as-cast yields null if Clone returns something that is not a Brush.
		copy.axisLabelBrush = ((MindFusion.Drawing.GraphicObject)this.axisLabelBrush).Clone() as MindFusion.Drawing.Brush;
		copy.axisLabelFont = this.axisLabelFont;
		copy.axisLabelOffset = this.axisLabelOffset;
		copy.axisLabelOrientation = this.axisLabelOrientation;
		copy.axisLabelPosition = this.axisLabelPosition;
		copy.axisLabelType = this.axisLabelType;
		copy.axisLength = this.axisLength;
		copy.numFormat = this.numFormat;
		copy.dateTimeFormat = this.dateTimeFormat;
		copy.customDateTimeFormat = this.customDateTimeFormat;
		copy.dataFormat = this.dataFormat;
		copy.divisionCoef = this.divisionCoef;
		copy.divisionLabel = this.divisionLabel;
		copy.divMarkerAlignment = this.divMarkerAlignment;
		copy.divMarkerLength = this.divMarkerLength;
		copy.drawZero = this.drawZero;
		copy.endDateTime = this.endDateTime;
		copy.labelBrush = ((MindFusion.Drawing.GraphicObject)this.labelBrush).Clone() as MindFusion.Drawing.Brush;
		copy.labelFont = this.labelFont;
		copy.labelPrefix = this.labelPrefix;
		copy.labelsAlignment = this.labelsAlignment;
		copy.labelsAtTheAxis = this.labelsAtTheAxis;
		copy.labelsOffset = this.labelsOffset;
		copy.labelSpan = this.labelSpan;
		copy.labelSuffix = this.labelSuffix;
		copy.maxValue = this.maxValue;
		copy.minValue = this.minValue;
		copy.rotationAngle = this.rotationAngle;
		copy.startDateTime = this.startDateTime;
		copy.timeSpan = this.timeSpan;
		return copy;
	}

}
}
