Imports MindFusion.Charting.WinForms

Public Class Sample020Tests

	<Fact>
	Public Sub StartFormDrawsTheConsumptionLineAndItsLegend()
		' Main runs the default MainForm instance, which New creates; its icon comes from the resources.
		Dim form As New MindFusion.Charting.WinForms.Samples.VB.BeerStatistics.MainForm()
		form.CreateControl()
		Dim chart As LineChart = CType(form.Controls("LineChart2"), LineChart)

		' The line is drawn with a light pink pen left of the legend; the legend on the right, below
		' the title, holds five labels of dark text.
		Dim pink As Integer = 0, text As Integer = 0
		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			For x As Integer = 0 To bm.Width - 1
				For y As Integer = 0 To bm.Height - 1
					Dim c As Color = bm.GetPixel(x, y)
					If x < bm.Width * 7 \ 10 AndAlso c.R > 240 AndAlso c.B > 240 AndAlso c.G < 215 Then pink += 1
					If x >= bm.Width * 7 \ 10 AndAlso y >= bm.Height \ 5 AndAlso c.R < 100 AndAlso c.G < 100 AndAlso c.B < 100 Then text += 1
				Next
			Next
		End Using
		Assert.True(pink > 100 AndAlso text > 1000, "line pixels " & pink & ", legend pixels " & text)
		form.Dispose()
	End Sub

End Class
