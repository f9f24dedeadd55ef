Imports MindFusion.Charting.WinForms

Public Class Sample014Tests

	<Fact>
	Public Sub StartFormDrawsOneCylinderPerEmployeeAsLongAsTheHours()
		' Main runs the default MainForm instance, which New creates; its icon comes from the resources.
		Dim form As New MindFusion.Charting.WinForms.Samples.VB.WorkingHours.MainForm()
		form.CreateControl()
		Dim chart As BarChart = CType(form.Controls("BarChart1"), BarChart)

		' The right end of each band of at least 10 rows that a magenta cylinder crosses, from top to bottom.
		Dim ends As New List(Of Integer)
		Using bm As Bitmap = CType(chart.CreateBitmap(), Bitmap)
			Dim rows As Integer = 0, bandEnd As Integer = -1
			For y As Integer = 0 To bm.Height
				Dim right As Integer = -1, count As Integer = 0
				For x As Integer = 0 To If(y < bm.Height, bm.Width - 1, -1)
					Dim c As Color = bm.GetPixel(x, y)
					If Math.Abs(CInt(c.R) - c.B) <= 3 AndAlso c.R - c.G >= 100 Then right = x : count += 1
				Next
				If count >= 20 Then
					rows += 1 : bandEnd = Math.Max(bandEnd, right)
				Else
					If rows >= 10 Then ends.Add(bandEnd)
					rows = 0 : bandEnd = -1
				End If
			Next
		End Using

		' Will 37, David 92, Melissa 28, John 84, Mary 112 hours.
		Assert.Equal(5, ends.Count)
		Assert.True(ends(4) > ends(1) AndAlso ends(1) > ends(3) AndAlso ends(3) > ends(0) AndAlso ends(0) > ends(2), String.Join(",", ends))
		form.Dispose()
	End Sub

End Class
