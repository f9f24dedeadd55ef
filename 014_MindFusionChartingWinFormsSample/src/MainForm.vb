Imports MindFusion.Drawing
Imports MindFusion.Charting
Imports MindFusion.Charting.WinForms

Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for COM-based features such as
    ''' drag-and-drop.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(My.Forms.MainForm)
    End Sub

End Class
