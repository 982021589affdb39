Public Class Nyquist_Z

    'Resize and reload forms
    Private Sub Nyquist_Z_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'initialize graph
        CreateGraph(Me.ZGC_Nyquist_Z)
        'Set the size of the graphs
        SetSize()
    End Sub
    'Create Graph
    Private Sub CreateGraph(ByVal zgc As ZedGraph.ZedGraphControl)
        'Loads appropriate Zedgraph control with appropriate values
        Dim myPane As ZedGraph.GraphPane = zgc.GraphPane
        myPane.Title.Text = "Complex Plane Plot - Impedance"
        myPane.XAxis.Title.Text = "Z-Real (ohm)"
        ' The y axis shows the negated imaginary part, matching the Minus arrays plotted below.
        myPane.YAxis.Title.Text = "-Z-Imaginary (ohm)"

        'Sets colors
        myPane.Chart.Fill = New ZedGraph.Fill(System.Drawing.Color.White, System.Drawing.Color.Turquoise, 45.0F)
        myPane.Fill = New ZedGraph.Fill(System.Drawing.Color.White, System.Drawing.Color.Turquoise, 45.0F)

        'Add Curves for data
        Dim myCurve As ZedGraph.LineItem
        ' Both curves read the module-level arrays. AxisChange at the end rescales the axes to
        ' them, so curves must be added before it.
        myCurve = myPane.AddCurve("KKT", KKTZRe, KKTMinus_ZIm, Color.BlueViolet, ZedGraph.SymbolType.Square)
        myCurve.Symbol.Fill = New ZedGraph.Fill(Color.BlueViolet)
        myCurve = myPane.AddCurve("Experimental", DataZRe, DataMinus_ZIm, Color.Crimson, ZedGraph.SymbolType.XCross)
        myCurve.Symbol.Fill = New ZedGraph.Fill(Color.Crimson)

        'Draw plots
        zgc.AxisChange()
    End Sub
    'Set the size of the graphs
    Private Sub SetSize()
        ' Places the control 10 px in; the -20 leaves the same margin on the right and bottom.
        ZGC_Nyquist_Z.Location = New Point(10, 10)
        ' Leave a small margin around the outside of the control
        ZGC_Nyquist_Z.Size = New Size(Me.ClientRectangle.Width - 20, Me.ClientRectangle.Height - 20)
    End Sub
    'Resize the graph and save the form size
    Private Sub Nyquist_Z_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SetSize()
        ' Stores the outer form size, border and title bar included, not the client size.
        nyquistZsize = Me.Size
    End Sub
End Class
