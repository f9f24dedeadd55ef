<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents depth As System.Windows.Forms.TrackBar
	Friend WithEvents barChart As MindFusion.Charting.WinForms.BarChart
	Friend WithEvents grid As System.Windows.Forms.TrackBar
	Friend WithEvents gridSlider As System.Windows.Forms.Label
	Friend WithEvents barWidth As System.Windows.Forms.TrackBar
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents distBtwBars As System.Windows.Forms.TrackBar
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.barChart = New MindFusion.Charting.WinForms.BarChart
		Me.Label1 = New System.Windows.Forms.Label
		Me.depth = New System.Windows.Forms.TrackBar
		Me.grid = New System.Windows.Forms.TrackBar
		Me.gridSlider = New System.Windows.Forms.Label
		Me.barWidth = New System.Windows.Forms.TrackBar
		Me.Label2 = New System.Windows.Forms.Label
		Me.distBtwBars = New System.Windows.Forms.TrackBar
		Me.Label3 = New System.Windows.Forms.Label
		Me.yaxLength = New System.Windows.Forms.TrackBar
		Me.Label4 = New System.Windows.Forms.Label
		Me.yaxMax = New System.Windows.Forms.TrackBar
		Me.Label5 = New System.Windows.Forms.Label
		Me.maxLegWidth = New System.Windows.Forms.TrackBar
		Me.Label6 = New System.Windows.Forms.Label
		Me.offset = New System.Windows.Forms.TrackBar
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		CType(Me.barChart, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.depth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grid, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.barWidth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.distBtwBars, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.yaxLength, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.yaxMax, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.maxLegWidth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.offset, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'barChart
		'
		Me.barChart.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
		Me.barChart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.barChart.BackColor = System.Drawing.Color.LightCyan
		Me.barChart.BackgroundBrush = CType(New MindFusion.Drawing.SolidBrush("#FFE0FFFF"), MindFusion.Drawing.Brush)
		Me.barChart.ChartBrushes = New MindFusion.Drawing.BrushCollection("s:#FF0CB00C,s:#FFFF4040,s:#FFFFFF40,s:#FF1111FF")
		Me.barChart.ChartMargins = New MindFusion.Charting.Margins("10,10,10,10")
		Me.barChart.Data = New MindFusion.Charting.SeriesCollection("100,60,90.5,73.33")
		Me.barChart.Depth3D = 15.0!
		Me.barChart.DistBtwSeries = 0.0!
		Me.barChart.GridPen = New MindFusion.Drawing.Pen("0/#FF000000/1/0/0//0/0/10/")
		Me.barChart.GridType = MindFusion.Charting.GridType.None
		Me.barChart.GridWidth = 10.0!
		Me.barChart.Location = New System.Drawing.Point(0, 0)
		Me.barChart.Name = "barChart"
		Me.barChart.Offset = 20.0!
		Me.barChart.PlotAreaMargins = New MindFusion.Charting.Margins("-1,-1,-1,-1")
		Me.barChart.ResizeType = MindFusion.Charting.WinForms.ResizeType.Stretch
		Me.barChart.Size = New System.Drawing.Size(704, 344)
		Me.barChart.SubTitleFont = New System.Drawing.Font("Times New Roman", 12.0!)
		Me.barChart.SubTitleText = "Subtitle"
		Me.barChart.TabIndex = 0
		Me.barChart.TitleText = "Title"
		Me.barChart.XAxisSettings.LabelSpan = 0.0!
		Me.barChart.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText
		Me.barChart.XAxisSettings.TitleLabelBrush = CType(New MindFusion.Drawing.SolidBrush("#FF000000"), MindFusion.Drawing.Brush)
		Me.barChart.XAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
		Me.barChart.XAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow
		Me.barChart.XLabels = New MindFusion.Charting.LabelsCollection("March,April,May,June")
		Me.barChart.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale
		Me.barChart.Y2AxisSettings.TitleLabelBrush = CType(New MindFusion.Drawing.SolidBrush("#FF000000"), MindFusion.Drawing.Brush)
		Me.barChart.Y2AxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
		Me.barChart.Y2AxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow
		Me.barChart.YAxisSettings.AxisLength = 200.0!
		Me.barChart.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale
		Me.barChart.YAxisSettings.MaxValue = CType(100.0!, Double)
		Me.barChart.YAxisSettings.TitleLabelBrush = CType(New MindFusion.Drawing.SolidBrush("#FF000000"), MindFusion.Drawing.Brush)
		Me.barChart.YAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
		Me.barChart.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 360)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(72, 16)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "Depth3D:"
		'
		'depth
		'
		Me.depth.AutoSize = False
		Me.depth.Location = New System.Drawing.Point(80, 352)
		Me.depth.Maximum = 80
		Me.depth.Minimum = 2
		Me.depth.Name = "depth"
		Me.depth.Size = New System.Drawing.Size(144, 45)
		Me.depth.TabIndex = 2
		Me.depth.TickFrequency = 10
		Me.depth.Value = 15
		'
		'grid
		'
		Me.grid.AutoSize = False
		Me.grid.Location = New System.Drawing.Point(80, 400)
		Me.grid.Maximum = 40
		Me.grid.Name = "grid"
		Me.grid.Size = New System.Drawing.Size(144, 45)
		Me.grid.TabIndex = 4
		Me.grid.TickFrequency = 10
		Me.grid.Value = 10
		'
		'gridSlider
		'
		Me.gridSlider.Location = New System.Drawing.Point(8, 408)
		Me.gridSlider.Name = "gridSlider"
		Me.gridSlider.Size = New System.Drawing.Size(72, 16)
		Me.gridSlider.TabIndex = 3
		Me.gridSlider.Text = "GridWidth:"
		'
		'barWidth
		'
		Me.barWidth.AutoSize = False
		Me.barWidth.Location = New System.Drawing.Point(80, 448)
		Me.barWidth.Maximum = 100
		Me.barWidth.Minimum = 5
		Me.barWidth.Name = "barWidth"
		Me.barWidth.Size = New System.Drawing.Size(144, 45)
		Me.barWidth.TabIndex = 6
		Me.barWidth.TickFrequency = 10
		Me.barWidth.Value = 30
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 456)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(72, 16)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "BarWidth:"
		'
		'distBtwBars
		'
		Me.distBtwBars.AutoSize = False
		Me.distBtwBars.Location = New System.Drawing.Point(80, 496)
		Me.distBtwBars.Maximum = 40
		Me.distBtwBars.Minimum = 1
		Me.distBtwBars.Name = "distBtwBars"
		Me.distBtwBars.Size = New System.Drawing.Size(144, 45)
		Me.distBtwBars.TabIndex = 8
		Me.distBtwBars.TickFrequency = 10
		Me.distBtwBars.Value = 20
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(8, 504)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(72, 16)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "DistBtwBars:"
		'
		'yaxLength
		'
		Me.yaxLength.AutoSize = False
		Me.yaxLength.Location = New System.Drawing.Point(344, 352)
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
		Me.Label4.Location = New System.Drawing.Point(240, 360)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(84, 16)
		Me.Label4.TabIndex = 9
		Me.Label4.Text = "YAxis - Length:"
		'
		'yaxMax
		'
		Me.yaxMax.AutoSize = False
		Me.yaxMax.Location = New System.Drawing.Point(344, 400)
		Me.yaxMax.Maximum = 300
		Me.yaxMax.Minimum = 100
		Me.yaxMax.Name = "yaxMax"
		Me.yaxMax.Size = New System.Drawing.Size(144, 45)
		Me.yaxMax.TabIndex = 12
		Me.yaxMax.TickFrequency = 10
		Me.yaxMax.Value = 100
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(240, 408)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(104, 16)
		Me.Label5.TabIndex = 11
		Me.Label5.Text = "YAxis - MaxValue:"
		'
		'maxLegWidth
		'
		Me.maxLegWidth.AutoSize = False
		Me.maxLegWidth.Location = New System.Drawing.Point(344, 448)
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
		Me.Label6.Location = New System.Drawing.Point(240, 456)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(96, 16)
		Me.Label6.TabIndex = 13
		Me.Label6.Text = "LegendWidth:"
		'
		'offset
		'
		Me.offset.AutoSize = False
		Me.offset.Location = New System.Drawing.Point(344, 496)
		Me.offset.Maximum = 60
		Me.offset.Name = "offset"
		Me.offset.Size = New System.Drawing.Size(144, 45)
		Me.offset.TabIndex = 16
		Me.offset.TickFrequency = 10
		Me.offset.Value = 20
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(256, 504)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(56, 16)
		Me.Label7.TabIndex = 15
		Me.Label7.Text = "Offset:"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.White
		Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Label8.Location = New System.Drawing.Point(504, 352)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(192, 184)
		Me.Label8.TabIndex = 17
		Me.Label8.Text = "This sample demonstrates the effect of various numerical properties upon the char" & _
			"t appearance. Drag a slider to see how the respective property value changes the" & _
			" chart above."
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(704, 542)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.offset)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.maxLegWidth)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.yaxMax)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.yaxLength)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.distBtwBars)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.barWidth)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.grid)
		Me.Controls.Add(Me.gridSlider)
		Me.Controls.Add(Me.depth)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.barChart)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "MainForm"
		Me.Text = "BarChart"
		CType(Me.barChart, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.depth, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grid, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.barWidth, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.distBtwBars, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.yaxLength, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.yaxMax, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.maxLegWidth, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.offset, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
