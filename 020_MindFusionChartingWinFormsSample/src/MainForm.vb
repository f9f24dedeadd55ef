''' <summary>
''' Main window; the shared Main runs it on the WinForms message loop.
''' </summary>
Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
	  MyBase.New()

	  InitializeComponent()
    End Sub

    ''' <summary>
    ''' WinForms needs a single-threaded apartment on its UI thread.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(MainForm)
    End Sub

End Class
