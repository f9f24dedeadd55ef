' Shows the bar chart sample's main form, so its Load handler runs, then inspects the chart's
' rendered bitmap. One test requires more than 1000 pixels in each of four bar colours. The other
' drags the y-axis length slider down and expects the bitmap height to drop by the same amount.
' Each test makes its own form through StartForm and disposes it afterwards.
Imports System.Reflection
Imports MindFusion.Charting.WinForms

Public Class Sample019Tests

	' Main runs the default MainForm instance; showing it runs its Load handler, as Application.Run does.
	Private Shared Function StartForm() As Form
		Dim form As New MindFusion.Charting.WinForms.Samples.VB.BarChart.MainForm()
		form.Show()
		Return form
	End Function

	<Fact>
	Public Sub StartFormDrawsGreenRedYellowAndBlueBars()
		Dim form As Form = StartForm()
		Dim chart As BarChart = CType(form.Controls("barChart"), BarChart)

		Dim green As Integer = 0, red As Integer = 0, yellow As Integer = 0, blue As Integer = 0
		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			For x As Integer = 0 To bm.Width - 1
				For y As Integer = 0 To bm.Height - 1
					Dim c As Color = bm.GetPixel(x, y)
					If c.G > c.R + 60 AndAlso c.G > c.B + 60 Then green += 1
					If c.R > 200 AndAlso c.G < 100 AndAlso c.B < 100 Then red += 1
					If c.R > 200 AndAlso c.G > 200 AndAlso c.B < 120 Then yellow += 1
					' Blue is matched to one exact colour, (0x11, 0x11, 0xFF); the other three
					' colours use channel thresholds.
					If c.ToArgb() = Color.FromArgb(&H11, &H11, &HFF).ToArgb() Then blue += 1
				Next
			Next
		End Using
		Assert.True(green > 1000 AndAlso red > 1000 AndAlso yellow > 1000 AndAlso blue > 1000,
			String.Format("green {0}, red {1}, yellow {2}, blue {3}", green, red, yellow, blue))
		form.Dispose()
	End Sub

	<Fact>
	Public Sub DraggingTheYAxisLengthSliderShortensTheChart()
		Dim form As Form = StartForm()
		Dim chart As BarChart = CType(form.Controls("barChart"), BarChart)
		Dim before As Integer = chart.CreateBitmap().Height

		' The slider moves from 200 to 100 and raises Scroll, which its handler answers.
		Dim slider As TrackBar = CType(form.Controls("yaxLength"), TrackBar)
		slider.Value = 100
		' Setting Value does not raise Scroll, so reflection invokes the protected OnScroll to
		' reach the form's handler.
		GetType(TrackBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(slider, New Object() {EventArgs.Empty})

		' The slider moves from 200 to 100, so the height is expected to drop by exactly 100
		' pixels.
		Assert.Equal(before - 100, chart.CreateBitmap().Height)
		form.Dispose()
	End Sub

End Class
