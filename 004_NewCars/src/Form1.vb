Public Class Form1

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	''' <summary>
	''' Windows Forms requires a single-threaded apartment.
	''' </summary>
	<STAThread()> Public Shared Sub Main()
		' Runs until the default Form1 instance closes.
		Application.Run(My.Forms.Form1)
	End Sub

End Class
