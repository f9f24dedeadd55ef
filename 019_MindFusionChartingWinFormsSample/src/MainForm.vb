' Drives a MindFusion bar chart from a WinForms form. On load it sets a legend label and replaces
' the chart's brushes, and each track bar's Scroll handler then copies that slider's value into
' one chart property.
Imports System.Drawing
Imports System.Windows.Forms

Imports MindFusion.Charting

Imports MindFusion.Charting.WinForms

Public Class MainForm

    ''' <summary>
    ''' WinForms requires the UI thread to run in a single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' My.Forms.MainForm is the project's default instance of this form.
        Application.Run(My.Forms.MainForm)
    End Sub

    Private Sub depth_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles depth.Scroll
        ' Values are copied unscaled, so each track bar's Minimum and Maximum bound the chart
        ' property it drives.
        barChart.Depth3D = depth.Value
    End Sub

    Private Sub grid_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grid.Scroll
        barChart.GridWidth = grid.Value
    End Sub

    Private Sub barWidth_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles barWidth.Scroll
        barChart.BarWidth = barWidth.Value
    End Sub

    Private Sub distBtwBars_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles distBtwBars.Scroll
        barChart.DistBtwBars = distBtwBars.Value
    End Sub

    ''' <summary>
    ''' Its Handles clause ties this handler to yaxLength, whatever its name says.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yaxLength.Scroll
        barChart.YAxisSettings.AxisLength = yaxLength.Value
    End Sub

    Private Sub yaxMax_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yaxMax.Scroll
        barChart.YAxisSettings.MaxValue = yaxMax.Value
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        barChart.LegendLabels.Add("Legend label")
        ' Clearing first makes the four brushes below replace the existing set instead of being
        ' appended to it.
        barChart.ChartBrushes.Clear()
        barChart.ChartBrushes.Add(New MindFusion.Drawing.LinearGradientBrush(Color.Green, Color.LightCyan, 60))
        barChart.ChartBrushes.Add(New MindFusion.Drawing.LinearGradientBrush(Color.Red, Color.Pink, 60))
        barChart.ChartBrushes.Add(New MindFusion.Drawing.LinearGradientBrush(Color.Yellow, Color.LightYellow, 60))
        barChart.ChartBrushes.Add(New MindFusion.Drawing.SolidBrush("#FF1111FF"))
        ' Called once, after the label and all brushes have been added.
        barChart.UpdateChart()
    End Sub

    Private Sub maxLegWidth_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maxLegWidth.Scroll
        barChart.LegendWidth = maxLegWidth.Value
    End Sub

    Private Sub offset_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles offset.Scroll
        barChart.Offset = offset.Value
    End Sub
End Class
