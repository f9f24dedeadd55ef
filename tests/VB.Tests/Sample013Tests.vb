Imports MindFusion.Charting.WinForms

Public Class Sample013Tests

	<Fact>
	Public Sub StartFormDrawsTheTurnoverPie()
		' Main runs the default MainForm instance, which New creates; its icon comes from the resources.
		Dim form As New MindFusion.Charting.WinForms.Samples.VB.AnnualTurnover.MainForm()
		Dim chart As PieChart = CType(form.Controls(0), PieChart)
		form.CreateControl()

		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			' The Jul - Aug piece is a translucent blue over the light background.
			Dim blue As Integer = 0
			For x As Integer = 0 To bm.Width - 1
				For y As Integer = 0 To bm.Height - 1
					Dim c As Color = bm.GetPixel(x, y)
					If c.B > c.R + 40 AndAlso c.B > c.G + 40 Then blue += 1
				Next
			Next
			Assert.True(blue > 500, "blue pixels: " & blue)
		End Using
		form.Dispose()
	End Sub

End Class
