' Starts the line chart sample's main form and checks its rendered chart bitmap. One test counts
' strongly blue pixels. The other moves the x-axis length slider and expects the bitmap to widen
' by the same amount. Each test builds its own form through StartForm and disposes it at the end.
Imports System.Reflection
Imports MindFusion.Charting.WinForms

Public Class Sample018Tests

	' Main runs the default MainForm instance; showing it runs its Load handler, as Application.Run does.
	Private Shared Function StartForm() As Form
		Dim form As New MindFusion.Charting.WinForms.Samples.VB.LineChart.MainForm()
		form.Show()
		Return form
	End Function

	<Fact>
	Public Sub StartFormDrawsTheBlueLine()
		Dim form As Form = StartForm()
		Dim chart As LineChart = CType(form.Controls("lineChart"), LineChart)

		Dim blue As Integer = 0
		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			For x As Integer = 0 To bm.Width - 1
				For y As Integer = 0 To bm.Height - 1
					Dim c As Color = bm.GetPixel(x, y)
					If c.B > 200 AndAlso c.R < 80 AndAlso c.G < 80 Then blue += 1
				Next
			Next
		End Using
		Assert.True(blue > 120, "blue pixels: " & blue)
		form.Dispose()
	End Sub

	<Fact>
	Public Sub DraggingTheXAxisLengthSliderWidensTheChart()
		Dim form As Form = StartForm()
		Dim chart As LineChart = CType(form.Controls("lineChart"), LineChart)
		Dim before As Integer = chart.CreateBitmap().Width

		' The slider moves from 300 to 400 and raises Scroll, which its handler answers.
		Dim slider As TrackBar = CType(form.Controls("xaxLength"), TrackBar)
		slider.Value = 400
		' Setting Value does not raise Scroll, so the protected OnScroll is called through
		' reflection to run the form's Scroll handler.
		GetType(TrackBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(slider, New Object() {EventArgs.Empty})

		' The slider step of 300 to 400 is expected to add exactly 100 pixels to the bitmap width.
		Assert.Equal(before + 100, chart.CreateBitmap().Width)
		form.Dispose()
	End Sub

End Class
