Public Class Nyquist_Y

    'Resize and reload forms
    Private Sub Nyquist_Y_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'initialize graph
        CreateGraph(Me.ZGC_Nyquist_Y)
        'Set the size of the graphs
        SetSize()
    End Sub
    'Create Graph
    Private Sub CreateGraph(ByVal zgc As ZedGraph.ZedGraphControl)
        'Loads appropriate Zedgraph control with appropriate values
        Dim myPane As ZedGraph.GraphPane = zgc.GraphPane
        myPane.Title.Text = "Complex Plane Plot - Admittance"
        myPane.XAxis.Title.Text = "Y-Real (mho)"
        ' The y axis shows the negated imaginary part, matching the Minus arrays plotted below.
        myPane.YAxis.Title.Text = "-Y-Imaginary (mho)"

        'Sets colors
        myPane.Chart.Fill = New ZedGraph.Fill(System.Drawing.Color.White, System.Drawing.Color.Yellow, 45.0F)
        myPane.Fill = New ZedGraph.Fill(System.Drawing.Color.White, System.Drawing.Color.Yellow, 45.0F)

        'Add Curves for data
        Dim myCurve As ZedGraph.LineItem
        ' Both curves read the module-level arrays. AxisChange at the end rescales the axes to
        ' them, so curves must be added before it.
        myCurve = myPane.AddCurve("KKT", KKTYRe, KKTMinus_YIm, Color.BlueViolet, ZedGraph.SymbolType.Square)
        myCurve.Symbol.Fill = New ZedGraph.Fill(Color.BlueViolet)
        myCurve = myPane.AddCurve("Experimental", DataYRe, DataMinus_YIm, Color.Crimson, ZedGraph.SymbolType.XCross)
        myCurve.Symbol.Fill = New ZedGraph.Fill(Color.Crimson)

        'Draw plots
        zgc.AxisChange()
    End Sub
    'Set the size of the graphs
    Private Sub SetSize()
        ' Places the control 10 px in; the -20 leaves the same margin on the right and bottom.
        ZGC_Nyquist_Y.Location = New Point(10, 10)
        ' Leave a small margin around the outside of the control
        ZGC_Nyquist_Y.Size = New Size(Me.ClientRectangle.Width - 20, Me.ClientRectangle.Height - 20)
    End Sub
    'Resize the graph and save the form size
    Private Sub Nyquist_Y_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SetSize()
        ' Stores the outer form size, border and title bar included, not the client size.
        nyquistYsize = Me.Size
    End Sub
End Class
