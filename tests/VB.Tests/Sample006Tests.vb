Imports MindFusion.Charting.WinForms

Public Class Sample006Tests

	<Fact>
	Public Sub StartFormDrawsProfitAndLossLines()
		' Main runs the default Form1 instance, which New creates.
		Dim form As New ProfitLoss.Form1()
		Dim chart As LineChart = CType(form.Controls(0), LineChart)
		form.CreateControl()

		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			' Profit is drawn in greens, loss in reds, over a pale background.
			Dim green As Integer = 0
			Dim red As Integer = 0
			For x As Integer = 0 To bm.Width - 1
				For y As Integer = 0 To bm.Height - 1
					Dim c As Color = bm.GetPixel(x, y)
					If c.G > c.R + 60 AndAlso c.G > c.B + 60 Then green += 1
					If c.R > c.G + 60 AndAlso c.R > c.B + 60 Then red += 1
				Next
			Next
			Assert.True(green > 300, "green pixels: " & green)
			Assert.True(red > 300, "red pixels: " & red)
		End Using

		' The window already shows the markers that New set (none on the loss line): updating the
		' chart again changes nothing on screen.
		Dim shown As New Bitmap(chart.Width, chart.Height)
		chart.DrawToBitmap(shown, chart.ClientRectangle)
		chart.UpdateChart()
		Dim updated As New Bitmap(chart.Width, chart.Height)
		chart.DrawToBitmap(updated, chart.ClientRectangle)
		For x As Integer = 0 To shown.Width - 1
			For y As Integer = 0 To shown.Height - 1
				Assert.Equal(updated.GetPixel(x, y), shown.GetPixel(x, y))
			Next
		Next
		form.Dispose()
	End Sub

End Class
