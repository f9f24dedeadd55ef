' Hosts a line chart whose look the user tunes live. Each Scroll handler copies its control's
' current Value straight into one chart setting. The Load handler adds a legend label and a blue
' gradient brush, then redraws the chart.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Public Class MainForm
	Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    ' The main entry point for the application.
    <STAThread()> _
    Public Shared Sub Main()
        ' Runs the project's default MainForm instance, so no explicit New is needed here.
        Application.Run(My.Forms.MainForm)
    End Sub 'Main


    Private Sub xaxLength_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xaxLength.Scroll
        lineChart.XAxisSettings.AxisLength = xaxLength.Value
    End Sub

    Private Sub grid_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grid.Scroll
        lineChart.GridWidth = grid.Value
    End Sub

    Private Sub depth_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles depth.Scroll
        lineChart.Depth3D = depth.Value
    End Sub

    Private Sub xaxMax_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xaxMax.Scroll
        lineChart.XAxisSettings.MaxValue = xaxMax.Value
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to yaxLength through the Handles clause.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yaxLength.Scroll
        lineChart.YAxisSettings.AxisLength = yaxLength.Value
    End Sub

    Private Sub yaxMax_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yaxMax.Scroll
        lineChart.YAxisSettings.MaxValue = yaxMax.Value
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lineChart.LegendLabels.Add("Legend label")
        lineChart.ChartBrushes.Add(New MindFusion.Drawing.LinearGradientBrush(Color.Blue, Color.LightBlue, 60))
        ' Called after both additions so the chart redraws with the new label and brush.
        lineChart.UpdateChart()
    End Sub

    Private Sub maxLegWidth_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maxLegWidth.Scroll
        ' The control value is converted explicitly because LegendWidth is set as a Single.
        lineChart.LegendWidth = CType(maxLegWidth.Value, Single)
    End Sub

    Private Sub offset_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles offset.Scroll
        lineChart.Offset = offset.Value
    End Sub

End Class
