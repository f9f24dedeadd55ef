Partial Public Class Form1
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents LineChart1 As MindFusion.Charting.WinForms.LineChart
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LineChart1 = New MindFusion.Charting.WinForms.LineChart()
        CType(Me.LineChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LineChart1
        '
        Me.LineChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
        Me.LineChart1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineChart1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LineChart1.BackgroundBrush = New MindFusion.Drawing.SolidBrush("#FFF5F5F5")
        Me.LineChart1.ChartBackgroundBrush = New MindFusion.Drawing.PathGradientBrush("#FFFFFFFF;#FFECE9D8;0;0;0;0;")
        Me.LineChart1.ChartBrushes = New MindFusion.Drawing.BrushCollection("p:#FFADFF2F;#FF008000;0;0;0;0;,p:#FFFF6347;#FFFF0000;0;0;0;0;")
        Me.LineChart1.ChartMargins = New MindFusion.Charting.Margins("10,10,10,10")
        Me.LineChart1.ChartPens = New MindFusion.Drawing.PenCollection("n:0/#FF008000/1/0/0//0/0/10/,n:0/#FFFF0000/1/0/0//0/0/10/")
        Me.LineChart1.DistBtwSeries = 0.0!
        Me.LineChart1.LabelAlignment = System.Drawing.StringAlignment.Far
        Me.LineChart1.LabelFont = New System.Drawing.Font("Verdana", 7.25!)
        Me.LineChart1.LegendAlignment = MindFusion.Charting.Alignment.End
        Me.LineChart1.LegendBackgroundBrush = New MindFusion.Drawing.PathGradientBrush("#FFFFFFFF;#FFECE9D8;0;0;0;0;")
        Me.LineChart1.LegendColumns = 2
        Me.LineChart1.LegendFont = New System.Drawing.Font("Verdana", 7.25!)
        Me.LineChart1.LegendLabels = New MindFusion.Charting.StringCollection("profit,loss")
        Me.LineChart1.LegendOffset = 5.0!
        Me.LineChart1.LegendPosition = MindFusion.Charting.Position.Right
        Me.LineChart1.LineType = MindFusion.Charting.LineTypes.Line Or MindFusion.Charting.LineTypes.Scatter
        Me.LineChart1.Location = New System.Drawing.Point(0, 0)
        Me.LineChart1.Name = "LineChart1"
        Me.LineChart1.PlotAreaMargins = New MindFusion.Charting.Margins("-1,-1,-1,-1")
        Me.LineChart1.ShapeBrushes = New MindFusion.Drawing.BrushCollection("p:#FFADFF2F;#FF008000;0;0;0;0;,p:#FFFF6347;#FFFF0000;0;0;0;0;")
        Me.LineChart1.ShapePens = New MindFusion.Drawing.PenCollection("n:0/#FF008000/1/0/0//0/0/10/,n:0/#FFFF0000/1/0/0//0/0/10/")
        Me.LineChart1.Shapes = New MindFusion.Charting.ShapeCollection("Rhombus")
        Me.LineChart1.ShapeSizes = New MindFusion.Charting.DoubleCollection("15")
        Me.LineChart1.Size = New System.Drawing.Size(432, 400)
        Me.LineChart1.TabIndex = 0
        Me.LineChart1.TitleFont = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LineChart1.TitleText = "Bayside Goods Co."
        Me.LineChart1.XAxisSettings.AxisLength = 200.0!
        Me.LineChart1.XAxisSettings.DivMarkerLength = 5.0!
        Me.LineChart1.XAxisSettings.LabelFont = New System.Drawing.Font("Verdana", 9.0!)
        Me.LineChart1.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.ChartData
        Me.LineChart1.XAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Fixed_point_0Digits
        Me.LineChart1.XAxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
        Me.LineChart1.XAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.LineChart1.XData = New MindFusion.Charting.SeriesCollection("1,2,3,4,5,6,7,8,9,10,10.2")
        Me.LineChart1.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale
        Me.LineChart1.Y2AxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
        Me.LineChart1.Y2AxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.LineChart1.YAxisSettings.DivMarkerLength = 5.0!
        Me.LineChart1.YAxisSettings.LabelFont = New System.Drawing.Font("Verdana", 9.0!)
        Me.LineChart1.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.AutoScale
        Me.LineChart1.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Fixed_point_0Digits
        Me.LineChart1.YAxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
        Me.LineChart1.YAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.LineChart1.YData = New MindFusion.Charting.SeriesCollection("12,5,7.29,4.18,9,5.09,17.32,10.12,14.21,3.03;-3.12,-5.18,-2.98,-6.43,-7.04,-7.29" & _
            ",-8.04,-6.77,-8.21,-9.02")
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(432, 405)
        Me.Controls.Add(Me.LineChart1)
        Me.Name = "Form1"
        Me.Text = "ProfitLoss"
        CType(Me.LineChart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
