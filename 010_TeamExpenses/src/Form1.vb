''' <summary>
''' Main window whose shared entry point runs the application on its default instance until the form
''' closes.
''' </summary>
Public Class Form1

    Public Sub New()
        InitializeComponent()
    End Sub

    <STAThread()> Public Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub

End Class
