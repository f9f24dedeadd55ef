Imports MindFusion.Drawing

Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LineChart1 As LineChart
    Friend WithEvents LineChart2 As LineChart

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.LineChart2 = New LineChart()
        CType(Me.LineChart2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LineChart2
        '
        Me.LineChart2.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
        Me.LineChart2.AxisPen = New MindFusion.Drawing.Pen("0/#FFE40645/0/0/0//0/0/10/")
        Me.LineChart2.AxisShadowBrush = New MindFusion.Drawing.SolidBrush("#64A03A57")
        Me.LineChart2.BackgroundBrush = New MindFusion.Drawing.PathGradientBrush("#FFFFFAF0;#FFFFE4E1;0;0;0;0;")
        Me.LineChart2.ChartBrushes = New MindFusion.Drawing.BrushCollection("l:90;#9BFFFFFF;#9BDC143C;0;0;0;0;")
        Me.LineChart2.ChartPens = New MindFusion.Drawing.PenCollection("n:0/#FFFFC0FF/1/0/0//0/0/10/")
        Me.LineChart2.Depth3D = 15.0!
        Me.LineChart2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LineChart2.LabelAlignment = System.Drawing.StringAlignment.Far
        Me.LineChart2.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LineChart2.LegendAlignment = MindFusion.Charting.Alignment.End
        Me.LineChart2.LegendFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LineChart2.LegendLabels = New MindFusion.Charting.StringCollection("45 thousand litres,64 thousand litres,18.02 thousand litres,33.03 thousand lit" & _
        "res,50.21 thousand litres")
        Me.LineChart2.LegendPen = Nothing
        Me.LineChart2.LegendPosition = MindFusion.Charting.Position.Right
        Me.LineChart2.LegendWidth = 120.0!
        Me.LineChart2.LineType = MindFusion.Charting.LineTypes.Line
        Me.LineChart2.Location = New System.Drawing.Point(0, 0)
        Me.LineChart2.MaxBubbleRadius = 40.0!
        Me.LineChart2.MinBubbleRadius = 20.0!
        Me.LineChart2.Name = "LineChart2"
        Me.LineChart2.Offset = 25.0!
        Me.LineChart2.ShapePens = New MindFusion.Drawing.PenCollection("n:0/#FF0CB00C/2/0/0//0/0/10/")
        Me.LineChart2.Size = New System.Drawing.Size(496, 437)
        Me.LineChart2.SubTitleOffset = 5.0!
        Me.LineChart2.TabIndex = 0
        Me.LineChart2.TitleFont = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LineChart2.TitleOffset = 5.0!
        Me.LineChart2.TitleText = "Beer Consumption"
        Me.LineChart2.XAxisSettings.AxisLength = 200.0!
        Me.LineChart2.XAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.ChartData
        Me.LineChart2.XAxisSettings.TitleLabel = "Years"
        Me.LineChart2.XAxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
        Me.LineChart2.XAxisSettings.TitleLabelFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LineChart2.Y2AxisSettings.LabelType = MindFusion.Charting.AxisLabelType.Empty
        Me.LineChart2.Y2AxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
        Me.LineChart2.Y2AxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.LineChart2.YAxisSettings.LabelType = MindFusion.Charting.AxisLabelType.Empty
        Me.LineChart2.YAxisSettings.NumberFormat = MindFusion.Charting.NumberFormat.Number
        Me.LineChart2.YAxisSettings.TitleLabelBrush = New MindFusion.Drawing.SolidBrush("#FF000000")
        Me.LineChart2.YAxisSettings.TitleLabelFont = New System.Drawing.Font("Times New Roman", 12.0!)
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(496, 437)
        Me.Controls.Add(Me.LineChart2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.Text = "Beer Consumption"
        CType(Me.LineChart2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
