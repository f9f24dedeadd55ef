Imports MindFusion.Charting.WinForms

Public Class Sample004Tests

	<Fact>
	Public Sub StartFormDrawsTheCarSalesLines()
		' Main runs the default Form1 instance, which New creates.
		Dim form As New NewCars.Form1()
		Dim chart As LineChart = CType(form.Controls(0), LineChart)
		form.CreateControl()

		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			' The first series (January) is drawn with a light coral pen of width 3.
			Dim coral As Integer = 0
			For x As Integer = 0 To bm.Width - 1
				For y As Integer = 0 To bm.Height - 1
					If bm.GetPixel(x, y).ToArgb() = Color.LightCoral.ToArgb() Then coral += 1
				Next
			Next
			Assert.True(coral > 100, "coral pixels: " & coral)
		End Using
		form.Dispose()
	End Sub

End Class
