Public Class Form1

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.LineChart1.Shapes.Clear()
        ' Rhombus markers for the first series (profit); the loss series gets none.
        Me.LineChart1.Shapes.Add(MindFusion.Charting.Shape.Rhombus)
        Me.LineChart1.Shapes.Add(MindFusion.Charting.Shape.None)
        Me.LineChart1.UpdateChart()
    End Sub
End Class
