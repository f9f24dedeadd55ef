Public Class Sample017Tests

	<Fact>
	Public Sub StartFormDrawsBothPolarSeries()
		' Main runs the default Form1 instance, which New creates.
		Dim form As New PolarSample.Form1()
		form.CreateControl()
		Dim chart As MindFusion.Charting.WinForms.RadarChart = CType(form.Controls("RadarChart1"), MindFusion.Charting.WinForms.RadarChart)

		' The two series are outlined by a translucent red and a translucent green pen; the bottom
		' 20 rows, where the licence notice is written in red, are left out.
		Dim red As Integer = 0, green As Integer = 0
		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			For y As Integer = 0 To bm.Height - 21
				For x As Integer = 0 To bm.Width - 1
					Dim c As Color = bm.GetPixel(x, y)
					If c.R > c.G + 60 AndAlso c.R > c.B + 60 Then red += 1
					If c.G > c.R + 30 AndAlso c.G > c.B + 30 Then green += 1
				Next
			Next
		End Using
		Assert.True(red > 400 AndAlso green > 400, "red " & red & ", green " & green)
		form.Dispose()
	End Sub

End Class
