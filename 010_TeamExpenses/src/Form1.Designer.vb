Partial Class Form1
	Inherits System.Windows.Forms.Form

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

#Region " Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
	Friend WithEvents RadarChart1 As MindFusion.Charting.WinForms.RadarChart
    <Global.System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.RadarChart1 = New MindFusion.Charting.WinForms.RadarChart
        CType(Me.RadarChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadarChart1
        '
        Me.RadarChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
        Me.RadarChart1.AltAxesPens = New MindFusion.Drawing.PenCollection("n:2/#FF895823/1.2/0/0//0/0/10/")
        Me.RadarChart1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RadarChart1.Background3D = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.RadarChart1.BackgroundBrush = New MindFusion.Drawing.LinearGradientBrush("86.45129;#FFFFFFFF;#FFFFFFC0;0;0;0;0;")
        Me.RadarChart1.ChartBrushes = New MindFusion.Drawing.BrushCollection("s:#FFFBFD45,s:#FFF69124")
        Me.RadarChart1.ChartMargins = New MindFusion.Charting.Margins("10,10,10,10")
        Me.RadarChart1.ChartPens = New MindFusion.Drawing.PenCollection("n:0/#96EAEA03/2/0/0//0/0/10/,n:0/#96DA7100/2/0/0//0/0/10/")
        Me.RadarChart1.Data = New MindFusion.Charting.SeriesCollection("90,60.5,73.33,22.18,52.8;45,68,39,20.19,87.67")
        Me.RadarChart1.InnerAxisPen = New MindFusion.Drawing.Pen("0/#FF7C460C/0/0/0//0/0/10/")
        Me.RadarChart1.LabelBrush = New MindFusion.Drawing.SolidBrush("#FF5E3810")
        Me.RadarChart1.LabelFont = New System.Drawing.Font("Tahoma", 10.0!)
        Me.RadarChart1.LegendAlignment = MindFusion.Charting.Alignment.End
        Me.RadarChart1.LegendBrush = New MindFusion.Drawing.SolidBrush("#FF5E3810")
        Me.RadarChart1.LegendColumns = 2
        Me.RadarChart1.LegendFont = New System.Drawing.Font("Tahoma", 10.0!)
        Me.RadarChart1.LegendLabels = New MindFusion.Charting.StringCollection("Data Warehouse Ltd. ,Diamond CD Plc.")
        Me.RadarChart1.LegendPen = New MindFusion.Drawing.Pen("0/#FF5E3810/0/0/0//0/0/10/")
        Me.RadarChart1.LegendPosition = MindFusion.Charting.Position.Right
        Me.RadarChart1.Location = New System.Drawing.Point(0, 0)
        Me.RadarChart1.Name = "RadarChart1"
        Me.RadarChart1.OuterAxisLabels = New MindFusion.Charting.StringCollection("IT,Logistics,Finance,Marketing,Sales")
        Me.RadarChart1.OuterAxisPen = New MindFusion.Drawing.Pen("0/#FF895823/0/0/0//0/0/10/")
        Me.RadarChart1.OuterLabels = New MindFusion.Charting.StringCollection("")
        Me.RadarChart1.RadarType = MindFusion.Charting.RadarType.Radar2D
        Me.RadarChart1.Size = New System.Drawing.Size(500, 384)
        Me.RadarChart1.SpiderWeb = True
        Me.RadarChart1.SubTitleFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadarChart1.TabIndex = 0
        Me.RadarChart1.TitleBrush = New MindFusion.Drawing.SolidBrush("#FF5E3810")
        Me.RadarChart1.TitleFont = New System.Drawing.Font("Tahoma", 16.0!)
        Me.RadarChart1.TitleOffset = 20.0!
        Me.RadarChart1.TitleText = "Expenses"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 381)
        Me.Controls.Add(Me.RadarChart1)
        Me.Name = "Form1"
        Me.Text = "Team Expenses"
        CType(Me.RadarChart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
