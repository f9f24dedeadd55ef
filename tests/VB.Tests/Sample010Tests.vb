Public Class Sample010Tests

	<Fact>
	Public Sub StartFormDrawsBothCompaniesExpenses()
		' Main runs the default Form1 instance, which New creates.
		Dim form As New TeamExpenses.Form1()
		Dim chart As MindFusion.Charting.WinForms.RadarChart = CType(form.Controls(0), MindFusion.Charting.WinForms.RadarChart)
		form.CreateControl()

		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			' The two series are filled in translucent yellow and orange over a pale yellow background.
			Dim yellow As Integer = 0
			Dim orange As Integer = 0
			For x As Integer = 0 To bm.Width - 1
				For y As Integer = 0 To bm.Height - 1
					Dim c As Color = bm.GetPixel(x, y)
					If c.R > 240 AndAlso c.G > 240 AndAlso c.B < 160 Then yellow += 1
					If c.R > 240 AndAlso c.G < 210 AndAlso c.B < 150 Then orange += 1
				Next
			Next
			Assert.True(yellow > 500, "yellow pixels: " & yellow)
			Assert.True(orange > 500, "orange pixels: " & orange)
		End Using
		form.Dispose()
	End Sub

End Class
