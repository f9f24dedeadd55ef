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

    Friend WithEvents RadarChart1 As MindFusion.Charting.WinForms.RadarChart
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.RadarChart1 = New MindFusion.Charting.WinForms.RadarChart()
        CType(Me.RadarChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadarChart1
        '
        Me.RadarChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
        Me.RadarChart1.AltAxesPens = New MindFusion.Drawing.PenCollection("n:2/#FF9E9090/1.2/0/0//0/0/10/,n:2/#FF9E9090/1.2/0/0//0/0/10/,n:2/#FF9E90" & _
            "90/1.2/0/0//0/0/10/")
        Me.RadarChart1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.RadarChart1.Angles = New MindFusion.Charting.SeriesCollection("34,120,170")
        Me.RadarChart1.Background3D = System.Drawing.Color.Gainsboro
        Me.RadarChart1.BackgroundBrush = New MindFusion.Drawing.SolidBrush("#FFEBE9E9")
        Me.RadarChart1.ChartBrushes = New MindFusion.Drawing.BrushCollection("")
        Me.RadarChart1.ChartPens = New MindFusion.Drawing.PenCollection("n:0/#96CA1616/2/0/0//0/0/10/,n:0/#96096909/2/0/0//0/0/10/")
        Me.RadarChart1.Data = New MindFusion.Charting.SeriesCollection("2.27,3.15,8.21,6.27,7.19,5.09;6.27,8.02,4.15,3.82,5.74,2.12")
        Me.RadarChart1.InnerAxisPen = New MindFusion.Drawing.Pen("2/#FF9E9090/1.2/0/0//0/0/10/")
        Me.RadarChart1.InnerAxisPosition = MindFusion.Charting.Position.Right
        Me.RadarChart1.LabelFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadarChart1.Location = New System.Drawing.Point(0, 0)
        Me.RadarChart1.MaxValue = 10
        Me.RadarChart1.Name = "RadarChart1"
        Me.RadarChart1.OuterAxisPen = New MindFusion.Drawing.Pen("0/#FF9E9090/1.2/0/0//0/0/10/")
        Me.RadarChart1.OuterLabelFormat = MindFusion.Charting.NumberFormat.Fixed_point_0Digits
        Me.RadarChart1.OuterLabels = New MindFusion.Charting.StringCollection("Section 1, Section 2, Section 3, Section 4, Section 5, Section 6")
        Me.RadarChart1.RadarStyle = MindFusion.Charting.RadarStyle.Lines
        Me.RadarChart1.RadarType = MindFusion.Charting.RadarType.Polar2D
        Me.RadarChart1.ShapeBrushes = New MindFusion.Drawing.BrushCollection("s:#FFEF6D6D,s:#FF3BD33B")
        Me.RadarChart1.ShapePens = New MindFusion.Drawing.PenCollection("n:0/#96CA1616/1/0/0//0/0/10/,n:0/#96096909/1/0/0//0/0/10/")
        Me.RadarChart1.Shapes = New MindFusion.Charting.ShapeCollection("Rhombus,Rhombus")
        Me.RadarChart1.ShapeSizes = New MindFusion.Charting.DoubleCollection("13,13")
        Me.RadarChart1.Size = New System.Drawing.Size(424, 400)
        Me.RadarChart1.SortSeriesBy = MindFusion.Charting.SortSeriesBy.Sum
        Me.RadarChart1.Span = 2
        Me.RadarChart1.TabIndex = 0
        Me.RadarChart1.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.RadarChart1.TitleText = "Polar Sample"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 397)
        Me.Controls.Add(Me.RadarChart1)
        Me.Name = "Form1"
        Me.Text = "PolarSample"
        CType(Me.RadarChart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
