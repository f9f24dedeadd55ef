Partial Class Form1
Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents LineChart1 As MindFusion.Charting.WinForms.LineChart

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.LineChart1 = New MindFusion.Charting.WinForms.LineChart
    CType(Me.LineChart1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'LineChart1
    '
    Me.LineChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
    Me.LineChart1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LineChart1.BackgroundBrush = CType(New MindFusion.Drawing.SolidBrush("#FFFFFFF0"), MindFusion.Drawing.Brush)
    Me.LineChart1.ChartBackgroundBrush = CType(New MindFusion.Drawing.PathGradientBrush("#FFF5FFFA;#FFF5F5F5;0;0;0;0;"), MindFusion.Drawing.Brush)
    Me.LineChart1.ChartBrushes = New MindFusion.Drawing.BrushCollection("p:#FFEE82EE;#FFF4A460;0;0;0;0;,p:#FF5F9EA0;#FF8FBC8B;0;0;0;0;,p:#FFFFFF00;#FFEEE8AA;0" & _
            ";0;0;0;")
    Me.LineChart1.ChartMargins = New MindFusion.Charting.Margins("10,10,10,15")
    Me.LineChart1.ChartPens = New MindFusion.Drawing.PenCollection("n:0/#FFF08080/3/0/0//0/0/10/,n:0/#FF228B22/0/0/0//0/0/10/,n:0/#FFFFFF00/0/0/0//0/0/10" & _
            "/")
    Me.LineChart1.Curve = True
    Me.LineChart1.DistBtwSeries = 0
    Me.LineChart1.GridType = MindFusion.Charting.GridType.Custom
    Me.LineChart1.HorGridBrushes = New MindFusion.Drawing.BrushCollection("")
    Me.LineChart1.HorGridPens = New MindFusion.Drawing.PenCollection("n:2/#FFF08080/3/0/0//0/0/10/,n:2/#FF228B22/3/0/0//0/0/10/,n:2/#FFFFFF00/3/0/0//0/0/10" & _
            "/")
    Me.LineChart1.HorGridPoints = New MindFusion.Charting.DoubleCollection("21,37.5,55")
    Me.LineChart1.LabelFont = New System.Drawing.Font("Verdana", 11.25!)
    Me.LineChart1.LegendBackgroundBrush = CType(New MindFusion.Drawing.PathGradientBrush("#FFF5FFFA;#FFF5F5F5;0;0;0;0;"), MindFusion.Drawing.Brush)
    Me.LineChart1.LegendFont = New System.Drawing.Font("Verdana", 11.0!)
    Me.LineChart1.LegendLabels = New MindFusion.Charting.StringCollection("January,February,March")
    Me.LineChart1.LineType = MindFusion.Charting.LineTypes.Line Or MindFusion.Charting.LineTypes.Scatter
    Me.LineChart1.Location = New System.Drawing.Point(0, 0)
    Me.LineChart1.Name = "LineChart1"
    Me.LineChart1.Offset = 20
    Me.LineChart1.ShapePens = New MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/")
    Me.LineChart1.Shapes = New MindFusion.Charting.ShapeCollection("Rhombus")
    Me.LineChart1.Size = New System.Drawing.Size(520, 424)
    Me.LineChart1.SortSeriesBy = MindFusion.Charting.SortSeriesBy.Nothing
    Me.LineChart1.TabIndex = 0
    Me.LineChart1.TitleFont = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Bold)
    Me.LineChart1.TitleText = "Car Sales for ""Perfectto"" Dealers"
    Me.LineChart1.XAxisSettings.AxisLength = 450
    Me.LineChart1.XAxisSettings.LabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
    Me.LineChart1.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText
    Me.LineChart1.XAxisSettings.MaxValue = 10
    Me.LineChart1.XAxisSettings.MinValue = 0
    Me.LineChart1.XAxisSettings.RotationAngle = 30
    Me.LineChart1.XAxisSettings.TitleLabel = "Day of the Week"
    Me.LineChart1.XAxisSettings.TitleLabelFont = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
    Me.LineChart1.XAxisSettings.TitleLabelOffset = 10
    Me.LineChart1.XData = New MindFusion.Charting.SeriesCollection("2,3,4,5,6,7,8,0,1;2,3,4,5,6,7,8;2,3,4,5,6,7,8")
    Me.LineChart1.XLabels = New MindFusion.Charting.LabelsCollection("Monday,Tuesday,Wednesday,Thursday,Friday,Saturday,Sunday;,,,,,,;,,,,,,")
    Me.LineChart1.Y2AxisSettings.AxisDelta = 5
    Me.LineChart1.Y2AxisSettings.MaxValue = 80
    Me.LineChart1.Y2AxisSettings.MinValue = 0
    Me.LineChart1.Y2AxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.General
    Me.LineChart1.Y2Data = New MindFusion.Charting.SeriesCollection("0")
    Me.LineChart1.Y2GridLabels = New MindFusion.Charting.StringCollection("21,37.5,55")
    Me.LineChart1.YAxisSettings.AxisDelta = 5
    Me.LineChart1.YAxisSettings.LabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
    Me.LineChart1.YAxisSettings.MaxValue = 80
    Me.LineChart1.YAxisSettings.MinValue = 0
    Me.LineChart1.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.General
    Me.LineChart1.YData = New MindFusion.Charting.SeriesCollection("17,23,36,42,48,32,27;30,31,47,59,64,53,42;44,54,59,60,75,60,48")
    Me.LineChart1.YGridLabels = New MindFusion.Charting.StringCollection("  Rolce Roys,Bently,Cadillac")
    '
    'Form1
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(520, 429)
    Me.Controls.Add(Me.LineChart1)
    Me.Name = "Form1"
    Me.Text = "New Cars"
		CType(Me.LineChart1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
