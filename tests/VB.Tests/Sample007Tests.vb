Public Class Sample007Tests

	' The radar draws its area with the designer's brush (143, 177, 253) at alpha 150 over the
	' azure background.
	Private Shared Function FillPixels(chart As MindFusion.Charting.WinForms.RadarChart) As Integer
		Dim count As Integer = 0
		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			For x As Integer = 0 To bm.Width - 1
				For y As Integer = 0 To bm.Height - 1
					Dim c As Color = bm.GetPixel(x, y)
					Dim r As Integer = c.R, g As Integer = c.G, b As Integer = c.B
					If Math.Abs(r - 183) + Math.Abs(g - 209) + Math.Abs(b - 254) <= 6 Then count += 1
				Next
			Next
		End Using
		Return count
	End Function

	<Fact>
	Public Sub StartFormDrawsTheFilledRadar()
		' The application model's OnCreateMainForm shows the default Form1 instance, which New creates.
		Dim form As New RadarChart.Form1()
		form.CreateControl()

		Dim chart As MindFusion.Charting.WinForms.RadarChart = CType(form.Controls("RadarChart1"), MindFusion.Charting.WinForms.RadarChart)
		Assert.True(FillPixels(chart) > 1000)
		form.Dispose()
	End Sub

	<Fact>
	Public Sub LinesStyleFromTheComboBoxDropsTheFill()
		Dim form As New RadarChart.Form1()
		form.CreateControl()
		Dim chart As MindFusion.Charting.WinForms.RadarChart = CType(form.Controls("RadarChart1"), MindFusion.Charting.WinForms.RadarChart)

		' Choosing "Lines" runs the combo box handler, which keeps only the outline pen.
		CType(form.Controls("radarStyleComboBox"), ComboBox).SelectedIndex = 2

		' Only a few anti-aliased pixels of the outline come near the fill colour.
		Assert.True(FillPixels(chart) < 100)
		form.Dispose()
	End Sub

End Class
