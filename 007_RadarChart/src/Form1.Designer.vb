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
    Friend WithEvents RadarChart1 As MindFusion.Charting.WinForms.RadarChart
    Friend WithEvents radiusLengthLabel As System.Windows.Forms.Label
    Friend WithEvents radiusLengthTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents spanLabel As System.Windows.Forms.Label
    Friend WithEvents spanTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents minValueTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents minValueLabel As System.Windows.Forms.Label
    Friend WithEvents MaxValueLabel As System.Windows.Forms.Label
    Friend WithEvents maxValueTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents sectionsLabel As System.Windows.Forms.Label
    Friend WithEvents sectionsTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents altAxesLabel As System.Windows.Forms.Label
    Friend WithEvents altAxesCountTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents radarStyleLabel As System.Windows.Forms.Label
    Friend WithEvents radarStyleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents innerAxisPositionLabel As System.Windows.Forms.Label
    Friend WithEvents InnerAxisPosComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents spiderWebLabel As System.Windows.Forms.Label
    Friend WithEvents spiderWebCheckBox As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.RadarChart1 = New MindFusion.Charting.WinForms.RadarChart
        Me.radiusLengthLabel = New System.Windows.Forms.Label
        Me.radiusLengthTrackBar = New System.Windows.Forms.TrackBar
        Me.spanLabel = New System.Windows.Forms.Label
        Me.spanTrackBar = New System.Windows.Forms.TrackBar
        Me.minValueTrackBar = New System.Windows.Forms.TrackBar
        Me.minValueLabel = New System.Windows.Forms.Label
        Me.MaxValueLabel = New System.Windows.Forms.Label
        Me.maxValueTrackBar = New System.Windows.Forms.TrackBar
        Me.sectionsLabel = New System.Windows.Forms.Label
        Me.sectionsTrackBar = New System.Windows.Forms.TrackBar
        Me.altAxesLabel = New System.Windows.Forms.Label
        Me.altAxesCountTrackBar = New System.Windows.Forms.TrackBar
        Me.radarStyleLabel = New System.Windows.Forms.Label
        Me.radarStyleComboBox = New System.Windows.Forms.ComboBox
        Me.innerAxisPositionLabel = New System.Windows.Forms.Label
        Me.InnerAxisPosComboBox = New System.Windows.Forms.ComboBox
        Me.spiderWebLabel = New System.Windows.Forms.Label
        Me.spiderWebCheckBox = New System.Windows.Forms.CheckBox
        CType(Me.RadarChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.radiusLengthTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spanTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.minValueTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.maxValueTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sectionsTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.altAxesCountTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadarChart1
        '
        Me.RadarChart1.AccessibleRole = System.Windows.Forms.AccessibleRole.Chart
        Me.RadarChart1.AltAxesPens = New MindFusion.Drawing.PenCollection("n:2/#FF000000/1.2/0/0//0/0/10/")
        CType(Me.RadarChart1, MindFusion.Charting.WinForms.Chart).BackColor = System.Drawing.Color.Azure
        CType(Me.RadarChart1, MindFusion.Charting.WinForms.Chart).BackgroundBrush = New MindFusion.Drawing.SolidBrush("#FFF0FFFF")
        CType(Me.RadarChart1, MindFusion.Charting.WinForms.Chart).ChartBrushes = New MindFusion.Drawing.BrushCollection("s:#FF8FB1FD")
        CType(Me.RadarChart1, MindFusion.Charting.WinForms.Chart).ChartPens = New MindFusion.Drawing.PenCollection("n:0/#964C80F6/2/0/0//0/0/10/")
        Me.RadarChart1.Data = New MindFusion.Charting.SeriesCollection("90,60.5,73.33,22.18,52.8")
        Me.RadarChart1.InnerLabelFormat = MindFusion.Charting.NumberFormat.Number
        Me.RadarChart1.Location = New System.Drawing.Point(48, 8)
        Me.RadarChart1.Name = "RadarChart1"
        Me.RadarChart1.OuterLabelFormat = MindFusion.Charting.NumberFormat.Number
        Me.RadarChart1.OuterLabels = New MindFusion.Charting.StringCollection("Team 1,Team 2,Team 3,Team 4,Team 5")
        Me.RadarChart1.SectionBrushes = New MindFusion.Drawing.BrushCollection("s:#FFF2ECEC,s:#FFE0DADA")
        Me.RadarChart1.Size = New System.Drawing.Size(336, 248)
        Me.RadarChart1.TabIndex = 0
        '
        'radiusLengthLabel
        '
        Me.radiusLengthLabel.Location = New System.Drawing.Point(16, 282)
        Me.radiusLengthLabel.Name = "radiusLengthLabel"
        Me.radiusLengthLabel.Size = New System.Drawing.Size(80, 24)
        Me.radiusLengthLabel.TabIndex = 1
        Me.radiusLengthLabel.Text = "Radius Length:"
        '
        'radiusLengthTrackBar
        '
        Me.radiusLengthTrackBar.LargeChange = 3
        Me.radiusLengthTrackBar.Location = New System.Drawing.Point(104, 272)
        Me.radiusLengthTrackBar.Minimum = 1
        Me.radiusLengthTrackBar.Name = "radiusLengthTrackBar"
        Me.radiusLengthTrackBar.Size = New System.Drawing.Size(104, 45)
        Me.radiusLengthTrackBar.TabIndex = 2
        Me.radiusLengthTrackBar.Value = 5
        '
        'spanLabel
        '
        Me.spanLabel.Location = New System.Drawing.Point(208, 283)
        Me.spanLabel.Name = "spanLabel"
        Me.spanLabel.Size = New System.Drawing.Size(40, 23)
        Me.spanLabel.TabIndex = 3
        Me.spanLabel.Text = "Span:"
        '
        'spanTrackBar
        '
        Me.spanTrackBar.LargeChange = 3
        Me.spanTrackBar.Location = New System.Drawing.Point(304, 272)
        Me.spanTrackBar.Minimum = 1
        Me.spanTrackBar.Name = "spanTrackBar"
        Me.spanTrackBar.Size = New System.Drawing.Size(104, 45)
        Me.spanTrackBar.TabIndex = 4
        Me.spanTrackBar.Value = 5
        '
        'minValueTrackBar
        '
        Me.minValueTrackBar.LargeChange = 6
        Me.minValueTrackBar.Location = New System.Drawing.Point(104, 320)
        Me.minValueTrackBar.Maximum = 20
        Me.minValueTrackBar.Name = "minValueTrackBar"
        Me.minValueTrackBar.Size = New System.Drawing.Size(104, 45)
        Me.minValueTrackBar.SmallChange = 2
        Me.minValueTrackBar.TabIndex = 5
        '
        'minValueLabel
        '
        Me.minValueLabel.Location = New System.Drawing.Point(16, 331)
        Me.minValueLabel.Name = "minValueLabel"
        Me.minValueLabel.Size = New System.Drawing.Size(64, 23)
        Me.minValueLabel.TabIndex = 6
        Me.minValueLabel.Text = "Min Value:"
        '
        'MaxValueLabel
        '
        Me.MaxValueLabel.Location = New System.Drawing.Point(208, 331)
        Me.MaxValueLabel.Name = "MaxValueLabel"
        Me.MaxValueLabel.Size = New System.Drawing.Size(64, 23)
        Me.MaxValueLabel.TabIndex = 7
        Me.MaxValueLabel.Text = "Max Value:"
        '
        'maxValueTrackBar
        '
        Me.maxValueTrackBar.Location = New System.Drawing.Point(304, 320)
        Me.maxValueTrackBar.Maximum = 120
        Me.maxValueTrackBar.Minimum = 90
        Me.maxValueTrackBar.Name = "maxValueTrackBar"
        Me.maxValueTrackBar.Size = New System.Drawing.Size(104, 45)
        Me.maxValueTrackBar.SmallChange = 2
        Me.maxValueTrackBar.TabIndex = 8
        Me.maxValueTrackBar.TickFrequency = 2
        Me.maxValueTrackBar.Value = 90
        '
        'sectionsLabel
        '
        Me.sectionsLabel.Location = New System.Drawing.Point(16, 387)
        Me.sectionsLabel.Name = "sectionsLabel"
        Me.sectionsLabel.Size = New System.Drawing.Size(56, 23)
        Me.sectionsLabel.TabIndex = 9
        Me.sectionsLabel.Text = "Sections:"
        '
        'sectionsTrackBar
        '
        Me.sectionsTrackBar.Location = New System.Drawing.Point(104, 376)
        Me.sectionsTrackBar.Name = "sectionsTrackBar"
        Me.sectionsTrackBar.Size = New System.Drawing.Size(104, 45)
        Me.sectionsTrackBar.TabIndex = 10
        '
        'altAxesLabel
        '
        Me.altAxesLabel.Location = New System.Drawing.Point(208, 387)
        Me.altAxesLabel.Name = "altAxesLabel"
        Me.altAxesLabel.Size = New System.Drawing.Size(104, 23)
        Me.altAxesLabel.TabIndex = 11
        Me.altAxesLabel.Text = "Alt Axes Count:"
        '
        'altAxesCountTrackBar
        '
        Me.altAxesCountTrackBar.LargeChange = 4
        Me.altAxesCountTrackBar.Location = New System.Drawing.Point(304, 376)
        Me.altAxesCountTrackBar.Minimum = 1
        Me.altAxesCountTrackBar.Name = "altAxesCountTrackBar"
        Me.altAxesCountTrackBar.Size = New System.Drawing.Size(104, 45)
        Me.altAxesCountTrackBar.TabIndex = 12
        Me.altAxesCountTrackBar.Value = 4
        '
        'radarStyleLabel
        '
        Me.radarStyleLabel.Location = New System.Drawing.Point(16, 432)
        Me.radarStyleLabel.Name = "radarStyleLabel"
        Me.radarStyleLabel.Size = New System.Drawing.Size(72, 24)
        Me.radarStyleLabel.TabIndex = 13
        Me.radarStyleLabel.Text = "Radar Style:"
        '
        'radarStyleComboBox
        '
        Me.radarStyleComboBox.Items.AddRange(New Object() {"Area", "Arcs", "Lines", "Points"})
        Me.radarStyleComboBox.Location = New System.Drawing.Point(104, 432)
        Me.radarStyleComboBox.Name = "radarStyleComboBox"
        Me.radarStyleComboBox.Size = New System.Drawing.Size(88, 21)
        Me.radarStyleComboBox.TabIndex = 14
        Me.radarStyleComboBox.Text = "Area"
        '
        'innerAxisPositionLabel
        '
        Me.innerAxisPositionLabel.Location = New System.Drawing.Point(208, 432)
        Me.innerAxisPositionLabel.Name = "innerAxisPositionLabel"
        Me.innerAxisPositionLabel.Size = New System.Drawing.Size(104, 23)
        Me.innerAxisPositionLabel.TabIndex = 15
        Me.innerAxisPositionLabel.Text = "Inner Axis Position:"
        '
        'InnerAxisPosComboBox
        '
        Me.InnerAxisPosComboBox.Items.AddRange(New Object() {"Bottom", "Left", "Right", "Top"})
        Me.InnerAxisPosComboBox.Location = New System.Drawing.Point(304, 432)
        Me.InnerAxisPosComboBox.Name = "InnerAxisPosComboBox"
        Me.InnerAxisPosComboBox.Size = New System.Drawing.Size(88, 21)
        Me.InnerAxisPosComboBox.TabIndex = 16
        Me.InnerAxisPosComboBox.Text = "Bottom"
        '
        'spiderWebLabel
        '
        Me.spiderWebLabel.Location = New System.Drawing.Point(16, 472)
        Me.spiderWebLabel.Name = "spiderWebLabel"
        Me.spiderWebLabel.Size = New System.Drawing.Size(80, 24)
        Me.spiderWebLabel.TabIndex = 17
        Me.spiderWebLabel.Text = "Spider Web:"
        '
        'spiderWebCheckBox
        '
        Me.spiderWebCheckBox.Location = New System.Drawing.Point(104, 472)
        Me.spiderWebCheckBox.Name = "spiderWebCheckBox"
        Me.spiderWebCheckBox.Size = New System.Drawing.Size(24, 24)
        Me.spiderWebCheckBox.TabIndex = 18
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(440, 499)
        Me.Controls.Add(Me.spiderWebCheckBox)
        Me.Controls.Add(Me.spiderWebLabel)
        Me.Controls.Add(Me.InnerAxisPosComboBox)
        Me.Controls.Add(Me.innerAxisPositionLabel)
        Me.Controls.Add(Me.radarStyleComboBox)
        Me.Controls.Add(Me.radarStyleLabel)
        Me.Controls.Add(Me.altAxesCountTrackBar)
        Me.Controls.Add(Me.altAxesLabel)
        Me.Controls.Add(Me.sectionsTrackBar)
        Me.Controls.Add(Me.sectionsLabel)
        Me.Controls.Add(Me.maxValueTrackBar)
        Me.Controls.Add(Me.MaxValueLabel)
        Me.Controls.Add(Me.minValueLabel)
        Me.Controls.Add(Me.minValueTrackBar)
        Me.Controls.Add(Me.spanTrackBar)
        Me.Controls.Add(Me.spanLabel)
        Me.Controls.Add(Me.radiusLengthTrackBar)
        Me.Controls.Add(Me.radiusLengthLabel)
        Me.Controls.Add(Me.RadarChart1)
        Me.Name = "Form1"
        Me.Text = "RadarChart"
        CType(Me.RadarChart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.radiusLengthTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spanTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.minValueTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.maxValueTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sectionsTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.altAxesCountTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
