''' <summary>
''' Runs the default MainForm instance on an STA thread as the application's message loop.
''' </summary>
Public Class MainForm

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(My.Forms.MainForm)
    End Sub

End Class
