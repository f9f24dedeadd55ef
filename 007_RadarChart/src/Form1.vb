' Connects the form's controls to one radar chart control. Each trackbar, combo box and checkbox
' handler copies its control's current value onto a chart property, scaling it where needed.
' Handlers that edit the chart's collections (section points, pens, brushes, shapes) then call
' UpdateChart and Invalidate so the change is drawn. Handlers that only assign a single property
' make neither call. The form holds no state of its own beyond the chart.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub radiusLengthTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radiusLengthTrackBar.Scroll

        ' The trackbar value is scaled by 20, so a value of 5 gives a radius length of 100.
        RadarChart1.RadiusLength = radiusLengthTrackBar.Value * 20

    End Sub

    Private Sub spanTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spanTrackBar.Scroll

        ' AltAxesCount is set to -1 before the new span is applied. The span is the trackbar value
        ' times 4, so 10 gives 40.0.
        RadarChart1.AltAxesCount = -1
        RadarChart1.Span = spanTrackBar.Value * 4.0F

    End Sub

    Private Sub minValueTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles minValueTrackBar.Scroll

        RadarChart1.MinValue = minValueTrackBar.Value

    End Sub

    Private Sub maxValueTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maxValueTrackBar.Scroll

        RadarChart1.MaxValue = maxValueTrackBar.Value

    End Sub

    Private Sub sectionsTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sectionsTrackBar.Scroll

        ' The section points are rebuilt from scratch on every scroll; a value of 0 leaves the
        ' list empty.
        RadarChart1.SectionPoints.Clear()
        If sectionsTrackBar.Value > 0 Then
            ' CInt rounds 100 / value to the nearest integer. A value of 3 gives d = 33, so the
            ' points are 0, 33, 66 and 99. A value of 6 gives d = 17, so the last point is 102.
            Dim d As Integer = CInt(100 / sectionsTrackBar.Value)

            ' The loop bound is inclusive, so value + 1 points are added.
            For i As Integer = 0 To sectionsTrackBar.Value Step 1
                RadarChart1.SectionPoints.Add(i * d)
            Next
        End If

        ' The collection was edited directly, so the chart is recomputed and repainted explicitly.
        RadarChart1.UpdateChart()
        RadarChart1.Invalidate()

    End Sub

    Private Sub altAxesCountTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles altAxesCountTrackBar.Scroll

        RadarChart1.AltAxesCount = altAxesCountTrackBar.Value

    End Sub

    Private Sub radarStyleComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radarStyleComboBox.SelectedIndexChanged

        ' Area and Lines both use RadarStyle.Lines and differ only in that Area adds a fill brush.
        Select Case radarStyleComboBox.SelectedIndex
            Case 0 ' Area
                RadarChart1.ChartPens.Clear()
                RadarChart1.ChartBrushes.Clear()

                RadarChart1.ChartPens.Add( _
                    New MindFusion.Drawing.Pen(Color.FromArgb(76, 128, 246), 2))
                RadarChart1.ChartBrushes.Add(New MindFusion.Drawing.SolidBrush(Color.FromArgb(143, 177, 253)))

                RadarChart1.RadarStyle = MindFusion.Charting.RadarStyle.Lines
            Case 1 ' Arcs
                RadarChart1.ChartPens.Clear()
                RadarChart1.ChartBrushes.Clear()

                RadarChart1.ChartPens.Add( _
                    New MindFusion.Drawing.Pen(Color.FromArgb(76, 128, 246), 2))
                RadarChart1.ChartBrushes.Add(New MindFusion.Drawing.SolidBrush(Color.FromArgb(143, 177, 253)))

                RadarChart1.RadarStyle = MindFusion.Charting.RadarStyle.Arcs
            Case 2 ' Lines
                RadarChart1.ChartPens.Clear()
                RadarChart1.ChartBrushes.Clear()

                RadarChart1.ChartPens.Add( _
                    New MindFusion.Drawing.Pen(Color.FromArgb(76, 128, 246), 2))
                RadarChart1.RadarStyle = MindFusion.Charting.RadarStyle.Lines
            ' Any index above 2 selects points; each shape list is cleared and refilled with one
            ' entry: a circle of size 15.
            Case Else ' Points
                RadarChart1.ChartPens.Clear()
                RadarChart1.ChartBrushes.Clear()

                RadarChart1.Shapes.Clear()
                RadarChart1.ShapeBrushes.Clear()
                RadarChart1.ShapePens.Clear()
                RadarChart1.ShapeSizes.Clear()

                RadarChart1.ShapePens.Add(New MindFusion.Drawing.Pen(Color.FromArgb(76, 128, 246), 2))
                RadarChart1.ShapeBrushes.Add(New MindFusion.Drawing.SolidBrush(Color.FromArgb(143, 177, 253)))
                RadarChart1.Shapes.Add(MindFusion.Charting.Shape.Circle)
                RadarChart1.ShapeSizes.Add(15.0)

                RadarChart1.RadarStyle = MindFusion.Charting.RadarStyle.Points
        End Select

        RadarChart1.UpdateChart()
        RadarChart1.Invalidate()

    End Sub

    Private Sub InnerAxisPosComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InnerAxisPosComboBox.SelectedIndexChanged

        ' Indices 0, 1 and 2 map to bottom, left and right; any other index, including -1 when
        ' nothing is selected, gives top.
        Select Case InnerAxisPosComboBox.SelectedIndex
            Case 0
                RadarChart1.InnerAxisPosition = MindFusion.Charting.Position.Bottom
            Case 1
                RadarChart1.InnerAxisPosition = MindFusion.Charting.Position.Left
            Case 2
                RadarChart1.InnerAxisPosition = MindFusion.Charting.Position.Right
            Case Else
                RadarChart1.InnerAxisPosition = MindFusion.Charting.Position.Top
        End Select

    End Sub

    Private Sub spiderWebCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spiderWebCheckBox.CheckedChanged

        ' The checked state is copied straight onto SpiderWeb, with no UpdateChart or Invalidate
        ' call after it.
        RadarChart1.SpiderWeb = spiderWebCheckBox.Checked

    End Sub

End Class
