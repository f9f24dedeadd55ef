Partial Class MainForm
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

    Friend WithEvents BarChart1 As MindFusion.Charting.WinForms.BarChart

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.BarChart1 = New MindFusion.Charting.WinForms.BarChart()
        CType(Me.BarChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarChart1
        '
        Me.BarChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
        Me.BarChart1.AltGridBrush = CType(New MindFusion.Drawing.SolidBrush("#FFFFA1D4"), MindFusion.Drawing.Brush)
        Me.BarChart1.AxisPen = New MindFusion.Drawing.Pen("0/#FFC600F0/0/0/0//0/0/10/")
        Me.BarChart1.AxisShadowBrush = CType(New MindFusion.Drawing.SolidBrush("#64716F64"), MindFusion.Drawing.Brush)
        Me.BarChart1.BackgroundBrush = CType(New MindFusion.Drawing.LinearGradientBrush("88.37885;#FFFFB6C1;#FFFFFFF0;0;0;0;0;"), MindFusion.Drawing.Brush)
        Me.BarChart1.ChartBackgroundBrush = CType(New MindFusion.Drawing.LinearGradientBrush("266.8096;#FFEE82EE;#FFFFFFFF;0;0;0;0;"), MindFusion.Drawing.Brush)
        Me.BarChart1.ChartBrushes = New MindFusion.Drawing.BrushCollection("l:90;#FFC000C0;#FFFFC0FF;0;0;0;0;")
        Me.BarChart1.ChartMargins = New MindFusion.Charting.Margins("10,10,10,10")
        Me.BarChart1.Cylinder = True
        Me.BarChart1.Data = New MindFusion.Charting.SeriesCollection("112,84,28,92,37")
        Me.BarChart1.Depth3D = 20!
        Me.BarChart1.DistBtwBars = 10!
        Me.BarChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BarChart1.GridBrush = CType(New MindFusion.Drawing.SolidBrush("#FFFFC1E3"), MindFusion.Drawing.Brush)
        Me.BarChart1.GridOutlinePen = New MindFusion.Drawing.Pen("0/#FFC600F0/0/0/0//0/0/10/")
        Me.BarChart1.GridPen = New MindFusion.Drawing.Pen("2/#FFC600F0/0/0/0//0/0/10/")
        Me.BarChart1.GridType = MindFusion.Charting.GridType.Crossed
        Me.BarChart1.Horizontal = True
        Me.BarChart1.InnerLabelAlignment = System.Drawing.StringAlignment.Far
        Me.BarChart1.InnerLabelType = MindFusion.Charting.LabelType.Data
        Me.BarChart1.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BarChart1.Location = New System.Drawing.Point(0, 0)
        Me.BarChart1.Name = "BarChart1"
        Me.BarChart1.Offset = 10!
        Me.BarChart1.PlotAreaMargins = New MindFusion.Charting.Margins("-1,-1,-1,-1")
        Me.BarChart1.Size = New System.Drawing.Size(616, 405)
        Me.BarChart1.SubTitleFont = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BarChart1.SubTitleOffset = 20!
        Me.BarChart1.SubTitleText = "Sales & Marketing Team"
        Me.BarChart1.TabIndex = 0
        Me.BarChart1.XAxisSettings.AxisDelta = 20.0R
        Me.BarChart1.XAxisSettings.AxisLength = 270!
        Me.BarChart1.XAxisSettings.DrawZero = True
        Me.BarChart1.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale
        Me.BarChart1.XAxisSettings.MaxValue = 120.0R
        Me.BarChart1.XAxisSettings.MinValue = 0.0R
        Me.BarChart1.XAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Currency
        Me.BarChart1.XAxisSettings.TitleLabel = "Hours Spent Working on the Project"
        Me.BarChart1.XAxisSettings.TitleLabelBrush = CType(New MindFusion.Drawing.SolidBrush("#FF000000"), MindFusion.Drawing.Brush)
        Me.BarChart1.XAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BarChart1.XLabels = New MindFusion.Charting.LabelsCollection("March,April,May,June")
        Me.BarChart1.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale
        Me.BarChart1.Y2AxisSettings.TitleLabelBrush = CType(New MindFusion.Drawing.SolidBrush("#FF000000"), MindFusion.Drawing.Brush)
        Me.BarChart1.Y2AxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.BarChart1.YAxisSettings.DrawZero = False
        Me.BarChart1.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.CustomText
        Me.BarChart1.YAxisSettings.TitleLabel = "Employee Name"
        Me.BarChart1.YAxisSettings.TitleLabelBrush = CType(New MindFusion.Drawing.SolidBrush("#FF000000"), MindFusion.Drawing.Brush)
        Me.BarChart1.YAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BarChart1.YAxisSettings.TitleLabelOrientation = MindFusion.Charting.LabelOrientation.InRow
        Me.BarChart1.YLabels = New MindFusion.Charting.LabelsCollection("Mary, John, Melissa, David,Will")
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(616, 405)
        Me.Controls.Add(Me.BarChart1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.Text = "Working Hours"
        CType(Me.BarChart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
