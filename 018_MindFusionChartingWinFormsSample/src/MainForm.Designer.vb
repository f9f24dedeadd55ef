Partial Class MainForm
	''' <summary>
	''' Required designer variable.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Clean up any resources being used.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

#Region " Windows Form Designer generated code "

	''' <summary>
	''' Required method for Designer support - do not modify
	''' the contents of this method with the code editor.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.Label1 = New System.Windows.Forms.Label()
		Me.xaxLength = New System.Windows.Forms.TrackBar()
		Me.grid = New System.Windows.Forms.TrackBar()
		Me.gridSlider = New System.Windows.Forms.Label()
		Me.depth = New System.Windows.Forms.TrackBar()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.xaxMax = New System.Windows.Forms.TrackBar()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.yaxLength = New System.Windows.Forms.TrackBar()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.yaxMax = New System.Windows.Forms.TrackBar()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.maxLegWidth = New System.Windows.Forms.TrackBar()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.offset = New System.Windows.Forms.TrackBar()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.lineChart = New MindFusion.Charting.WinForms.LineChart()
		CType(xaxLength, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(grid, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(depth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(xaxMax, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(yaxLength, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(yaxMax, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(maxLegWidth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(offset, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(lineChart, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 360)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(88, 16)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "XAxis - Length:"
		'
		'xaxLength
		'
		Me.xaxLength.AutoSize = False
		Me.xaxLength.Location = New System.Drawing.Point(104, 352)
		Me.xaxLength.Maximum = 400
		Me.xaxLength.Minimum = 200
		Me.xaxLength.Name = "xaxLength"
		Me.xaxLength.Size = New System.Drawing.Size(144, 45)
		Me.xaxLength.TabIndex = 2
		Me.xaxLength.TickFrequency = 25
		Me.xaxLength.Value = 300
		'
		'grid
		'
		Me.grid.AutoSize = False
		Me.grid.Location = New System.Drawing.Point(104, 496)
		Me.grid.Maximum = 40
		Me.grid.Name = "grid"
		Me.grid.Size = New System.Drawing.Size(144, 45)
		Me.grid.TabIndex = 4
		Me.grid.TickFrequency = 10
		Me.grid.Value = 10
		'
		'gridSlider
		'
		Me.gridSlider.Location = New System.Drawing.Point(24, 504)
		Me.gridSlider.Name = "gridSlider"
		Me.gridSlider.Size = New System.Drawing.Size(56, 16)
		Me.gridSlider.TabIndex = 3
		Me.gridSlider.Text = "GridWidth:"
		'
		'depth
		'
		Me.depth.AutoSize = False
		Me.depth.Location = New System.Drawing.Point(104, 448)
		Me.depth.Maximum = 40
		Me.depth.Minimum = 5
		Me.depth.Name = "depth"
		Me.depth.Size = New System.Drawing.Size(144, 45)
		Me.depth.TabIndex = 6
		Me.depth.TickFrequency = 10
		Me.depth.Value = 15
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(24, 456)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(56, 16)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Depth3D:"
		'
		'xaxMax
		'
		Me.xaxMax.AutoSize = False
		Me.xaxMax.Location = New System.Drawing.Point(104, 400)
		Me.xaxMax.Maximum = 200
		Me.xaxMax.Minimum = 100
		Me.xaxMax.Name = "xaxMax"
		Me.xaxMax.Size = New System.Drawing.Size(144, 45)
		Me.xaxMax.TabIndex = 8
		Me.xaxMax.TickFrequency = 10
		Me.xaxMax.Value = 100
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(0, 408)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(104, 16)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "XAxis - MaxValue:"
		'
		'yaxLength
		'
		Me.yaxLength.AutoSize = False
		Me.yaxLength.Location = New System.Drawing.Point(368, 352)
		Me.yaxLength.Maximum = 250
		Me.yaxLength.Minimum = 100
		Me.yaxLength.Name = "yaxLength"
		Me.yaxLength.Size = New System.Drawing.Size(144, 45)
		Me.yaxLength.TabIndex = 10
		Me.yaxLength.TickFrequency = 10
		Me.yaxLength.Value = 200
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(264, 360)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(88, 16)
		Me.Label4.TabIndex = 9
		Me.Label4.Text = "YAxis - Length:"
		'
		'yaxMax
		'
		Me.yaxMax.AutoSize = False
		Me.yaxMax.Location = New System.Drawing.Point(368, 400)
		Me.yaxMax.Maximum = 300
		Me.yaxMax.Minimum = 80
		Me.yaxMax.Name = "yaxMax"
		Me.yaxMax.Size = New System.Drawing.Size(144, 45)
		Me.yaxMax.TabIndex = 12
		Me.yaxMax.TickFrequency = 10
		Me.yaxMax.Value = 80
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(256, 408)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(104, 16)
		Me.Label5.TabIndex = 11
		Me.Label5.Text = "YAxis - MaxValue:"
		'
		'maxLegWidth
		'
		Me.maxLegWidth.AutoSize = False
		Me.maxLegWidth.Location = New System.Drawing.Point(368, 448)
		Me.maxLegWidth.Maximum = 200
		Me.maxLegWidth.Minimum = 50
		Me.maxLegWidth.Name = "maxLegWidth"
		Me.maxLegWidth.Size = New System.Drawing.Size(144, 45)
		Me.maxLegWidth.TabIndex = 14
		Me.maxLegWidth.TickFrequency = 10
		Me.maxLegWidth.Value = 100
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(256, 456)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(96, 16)
		Me.Label6.TabIndex = 13
		Me.Label6.Text = "LegendWidth:"
		'
		'offset
		'
		Me.offset.AutoSize = False
		Me.offset.Location = New System.Drawing.Point(368, 496)
		Me.offset.Maximum = 30
		Me.offset.Name = "offset"
		Me.offset.Size = New System.Drawing.Size(144, 45)
		Me.offset.TabIndex = 16
		Me.offset.TickFrequency = 10
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(288, 504)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(40, 16)
		Me.Label7.TabIndex = 15
		Me.Label7.Text = "Offset:"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.White
		Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Label8.Location = New System.Drawing.Point(520, 352)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(192, 184)
		Me.Label8.TabIndex = 17
		Me.Label8.Text = "This sample demonstrates the effect of various numerical properties upon the char" &
	"t appearance. Drag a slider to see how the respective property value changes the " &
	"chart above."
		'
		'lineChart
		'
		Me.lineChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
		Me.lineChart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lineChart.BackgroundBrush = New MindFusion.Drawing.SolidBrush("#FFFFFFF0")
		Me.lineChart.ChartBrushes = New MindFusion.Drawing.BrushCollection("l:90;#FF0000FF;#FFADD8E6;0;0;0;0;")
		Me.lineChart.ChartMargins = New MindFusion.Charting.Margins("10,10,10,10")
		Me.lineChart.ChartPens = New MindFusion.Drawing.PenCollection("n:0/#FF0000FF/1/0/0//0/0/10/")
		Me.lineChart.Depth3D = 15.0!
		Me.lineChart.DistBtwSeries = 0.0!
		Me.lineChart.GridPen = New MindFusion.Drawing.Pen("0/#FF000000/1/0/0//0/0/10/")
		Me.lineChart.GridType = MindFusion.Charting.GridType.HorScale
		Me.lineChart.GridWidth = 10.0!
		Me.lineChart.LabelAlignment = System.Drawing.StringAlignment.Far
		Me.lineChart.LineType = MindFusion.Charting.LineTypes.Line
		Me.lineChart.Location = New System.Drawing.Point(0, 0)
		Me.lineChart.Name = "lineChart"
		Me.lineChart.PlotAreaMargins = New MindFusion.Charting.Margins("-1,-1,-1,-1")
		Me.lineChart.ResizeType = CType(2, MindFusion.Charting.WinForms.ResizeType)
		Me.lineChart.ShapePens = New MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/")
		Me.lineChart.Shapes = New MindFusion.Charting.ShapeCollection("Rhombus")
		Me.lineChart.Size = New System.Drawing.Size(728, 344)
		Me.lineChart.SubTitleFont = New System.Drawing.Font("Times New Roman", 13.0!)
		Me.lineChart.SubTitleText = "Subtitle"
		Me.lineChart.TabIndex = 18
		Me.lineChart.TitleText = "Title"
		Me.lineChart.XAxisSettings.AxisLength = 300.0!
		Me.lineChart.XAxisSettings.DataFormat = MindFusion.Charting.DataFormat.Number
		Me.lineChart.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.ChartData
		Me.lineChart.XAxisSettings.MaxValue = 100.0R
		Me.lineChart.XAxisSettings.MinValue = 0.0R
		Me.lineChart.XAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Currency
		Me.lineChart.XAxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
		Me.lineChart.XAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
		Me.lineChart.XAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow
		Me.lineChart.XData = New MindFusion.Charting.SeriesCollection("100,20,80.5,53.33")
		Me.lineChart.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.Empty
		Me.lineChart.Y2AxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
		Me.lineChart.Y2AxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
		Me.lineChart.Y2AxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow
		Me.lineChart.YAxisSettings.AxisLength = 200.0!
		Me.lineChart.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.Empty
		Me.lineChart.YAxisSettings.MaxValue = 80.0R
		Me.lineChart.YAxisSettings.MinValue = 0.0R
		Me.lineChart.YAxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
		Me.lineChart.YAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
		Me.lineChart.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow
		Me.lineChart.YData = New MindFusion.Charting.SeriesCollection("45,64,18.2,33.03")
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(728, 542)
		Me.Controls.Add(Me.lineChart)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.offset)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.maxLegWidth)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.yaxMax)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.yaxLength)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.xaxMax)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.depth)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.grid)
		Me.Controls.Add(Me.gridSlider)
		Me.Controls.Add(Me.xaxLength)
		Me.Controls.Add(Me.Label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "MainForm"
		Me.Text = "LineChart"
		CType(xaxLength, System.ComponentModel.ISupportInitialize).EndInit()
		CType(grid, System.ComponentModel.ISupportInitialize).EndInit()
		CType(depth, System.ComponentModel.ISupportInitialize).EndInit()
		CType(xaxMax, System.ComponentModel.ISupportInitialize).EndInit()
		CType(yaxLength, System.ComponentModel.ISupportInitialize).EndInit()
		CType(yaxMax, System.ComponentModel.ISupportInitialize).EndInit()
		CType(maxLegWidth, System.ComponentModel.ISupportInitialize).EndInit()
		CType(offset, System.ComponentModel.ISupportInitialize).EndInit()
		CType(lineChart, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents grid As System.Windows.Forms.TrackBar
	Friend WithEvents gridSlider As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents yaxLength As System.Windows.Forms.TrackBar
	Friend WithEvents yaxMax As System.Windows.Forms.TrackBar
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents maxLegWidth As System.Windows.Forms.TrackBar
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents offset As System.Windows.Forms.TrackBar
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents xaxLength As System.Windows.Forms.TrackBar
	Friend WithEvents lineChart As MindFusion.Charting.WinForms.LineChart
	Friend WithEvents depth As System.Windows.Forms.TrackBar
	Friend WithEvents xaxMax As System.Windows.Forms.TrackBar

#End Region

End Class
