<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PieChart1 As PieChart

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.PieChart1 = New MindFusion.Charting.WinForms.PieChart
        CType(Me.PieChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PieChart1
        '
        Me.PieChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
        Me.PieChart1.BackgroundBrush = New MindFusion.Drawing.LinearGradientBrush("90.75385;#FFFAFAD2;#FFF0E68C;0;0;0;0;")
        Me.PieChart1.ChartBrushes = New MindFusion.Drawing.BrushCollection("s:#6480FF80,s:#64FF4040,s:#64FFD700,s:#641111FF,s:#648A2BE2,s:#648B4513")
        Me.PieChart1.ChartMargins = New MindFusion.Charting.Margins("10,10,10,10")
        Me.PieChart1.Data = New MindFusion.Charting.DoubleCollection("100,60,90.5,73.33,12.8,39.21")
        Me.PieChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PieChart1.InnerLabelPosition = 75
        Me.PieChart1.InnerLabels = New MindFusion.Charting.StringCollection("")
        Me.PieChart1.InnerLabelType = MindFusion.Charting.LabelType.Percents
        Me.PieChart1.LabelFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PieChart1.LegendAlignment = MindFusion.Charting.Alignment.End
        Me.PieChart1.LegendBackgroundBrush = New MindFusion.Drawing.LinearGradientBrush("360;#FFD8BFD8;#FFF5DEB3;0;0;0;0;")
        Me.PieChart1.LegendColumns = 2
        Me.PieChart1.LegendFont = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Bold)
        Me.PieChart1.LegendGridType = MindFusion.Charting.GridType.Crossed
        Me.PieChart1.LegendLabels = New MindFusion.Charting.StringCollection("Jan - Feb, Mar - Apr, May - Jun, Jul - Aug, Sept - Oct, Nov - Dec")
        Me.PieChart1.LegendPosition = MindFusion.Charting.Position.Right
        Me.PieChart1.LegendWidth = 200.0!
        Me.PieChart1.Location = New System.Drawing.Point(0, 0)
        Me.PieChart1.Name = "PieChart1"
        Me.PieChart1.OuterLabels = New MindFusion.Charting.StringCollection("")
        Me.PieChart1.OuterLabelType = MindFusion.Charting.LabelType.CustomText
        Me.PieChart1.Pie3DThickness = 10.0!
        Me.PieChart1.PieceOutIndex = 6
        Me.PieChart1.PieType = MindFusion.Charting.PieType.Pie3D
        Me.PieChart1.Size = New System.Drawing.Size(512, 421)
        Me.PieChart1.SubTitleFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.PieChart1.SubTitleText = "annual turnover: 213 mln. dollars"
        Me.PieChart1.TabIndex = 0
        Me.PieChart1.TitleFont = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.PieChart1.TitleText = "BM&L Leasing"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(512, 421)
        Me.Controls.Add(Me.PieChart1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.Text = "Annual Turnover"
        CType(Me.PieChart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
