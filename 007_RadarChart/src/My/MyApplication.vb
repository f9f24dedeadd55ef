Namespace My
    Partial Friend Class MyApplication

        ' The application model shows Form1 as the main form; closing it ends the program.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RadarChart.Form1
        End Sub

    End Class
End Namespace
