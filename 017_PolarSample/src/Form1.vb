Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Windows Forms controls need a single-threaded COM apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Blocks until this window closes, then the program exits.
        Application.Run(My.Forms.Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

End Class
