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

	<Fact>
	Public Sub TheLegendColumnLineRunsAtTheEndOfTheFirstColumn()
		' The legend has a fixed width, two columns and a crossed grid.
		Dim form As New MindFusion.Charting.WinForms.Samples.VB.AnnualTurnover.MainForm()
		Dim chart As PieChart = CType(form.Controls(0), PieChart)
		form.CreateControl()

		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			Dim isBlue As Func(Of Integer, Integer, Boolean) = Function(px, py)
				Dim c As Color = bm.GetPixel(px, py)
				Return c.B > c.R + 40 AndAlso c.B > c.G + 40
			End Function
			' The Jul - Aug square, in the second column, is the rightmost blue.
			Dim x As Integer = bm.Width - 1, y As Integer = -1
			While y < 0
				x -= 1
				For row As Integer = 0 To bm.Height - 1
					If isBlue(x, row) Then y = row
				Next
			End While
			While isBlue(x - 1, y)
				x -= 1
			End While
			' Left of the square's outline, where the column line meets it, the gap is the legend's background.
			For gap As Integer = x - 7 To x - 3
				Dim c As Color = bm.GetPixel(gap, y)
				Assert.True(CInt(c.R) + c.G + c.B > 500, String.Format("line at {0}, square at {1}: {2}", gap, x, c))
			Next
		End Using
		form.Dispose()
	End Sub

End Class
