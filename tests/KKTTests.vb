Imports System.Globalization
Imports System.IO
Imports System.Threading

'All tests that load data share the module's arrays, so they stay in this one class, which xunit
'runs one test at a time.
Public Class KKTTests

    ''' <summary>
    ''' LoadData is handed a fresh temporary file holding the given lines, one per line.
    ''' </summary>
    Private Shared Function WriteData(ByVal ParamArray lines() As String) As String
        Dim fileName As String = Path.GetTempFileName()
        File.WriteAllLines(fileName, lines)
        Return fileName
    End Function

    'R0 = 10 ohm in series with R = 100 ohm parallel to C = 10 uF, 10 points a decade from 100 kHz
    'down to 0.01 Hz, with lowDecadeShift added to Z' from 0.1 Hz down
    Private Shared Function RcCircuit(ByVal lowDecadeShift As Double) As String
        ' k runs from 70 down to 0, so f = 10^(k/10 - 2) falls from 100 kHz to 0.01 Hz over 71
        ' points. The descending order exercises KKTransform's sorting.
        Dim lines As New List(Of String)
        For k As Integer = 70 To 0 Step -1
            Dim f As Double = 10 ^ (k / 10 - 2)
            ' RC = 100 ohm × 10 uF = 0.001 s. At f = 1/(2 pi 0.001), about 159 Hz, z = 10 + 50 -
            ' 50i.
            Dim z As Complex = 10 + 100 / (1 + New Complex(0, 2 * Math.PI * f * 0.001))
            ' The R format writes doubles so they read back exactly. k <= 10 covers the 11 points
            ' at 0.1 Hz and below.
            lines.Add(String.Format(CultureInfo.InvariantCulture, "{0:R}, {1:R}, {2:R}", f, z.Re + If(k <= 10, lowDecadeShift, 0), z.Im))
        Next
        Return WriteData(lines.ToArray)
    End Function

    'Distance of each KKT point from the measured point, relative to |Z|, in file order
    Private Shared Function Deviations() As Double()
        ' The plotted arrays hold -Im, a sign that vanishes in the squared differences.
        Return Enumerable.Range(0, DataZRe.Length).Select(Function(k) Math.Sqrt((KKTZRe(k) - DataZRe(k)) ^ 2 + (KKTMinus_ZIm(k) - DataMinus_ZIm(k)) ^ 2) / Math.Sqrt(DataZRe(k) ^ 2 + DataMinus_ZIm(k) ^ 2)).ToArray
    End Function

    <Fact>
    Public Sub LoadFillsAllArraysInFileOrderAndRefusesABadLine()
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' Under German culture "0.5" would not parse as one half if LoadData followed the thread
        ' culture. The Finally block restores the culture for the tests after this one.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            ' The file mixes the separators and has an empty line, which is skipped. 1/(3-4i) =
            ' 0.12+0.16i, so -Im is -0.16, and 1/0.5 = 2.
            Assert.Null(LoadData(WriteData("1000, 3, -4", "", "100;6" & vbTab & "-8", "10 0.5 0")))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal({3.0, 6.0, 0.5}, DataZRe)
        Assert.Equal({4.0, 8.0, 0.0}, DataMinus_ZIm)
        Assert.Equal({0.12, 0.06, 2.0}, DataYRe)
        Assert.Equal({-0.16, -0.08, 0.0}, DataMinus_YIm)
        ' Instead of fixed values, the KKT admittance must equal the reciprocal of the KKT
        ' impedance.
        For k As Integer = 0 To 2
            Dim ykk As Complex = 1 / New Complex(KKTZRe(k), -KKTMinus_ZIm(k))
            Assert.Equal(ykk.Re, KKTYRe(k), 12)
            Assert.Equal(-ykk.Im, KKTMinus_YIm(k), 12)
        Next

        Dim loaded() As Double = DataZRe
        Assert.StartsWith("Line 2 of", LoadData(WriteData("1 2 3", "4 5", "7 8 9")))
        Assert.Same(loaded, DataZRe)
    End Sub

    <Fact>
    Public Sub LoadReportsAnUnreadableOrEmptyFile()
        ' The missing directory makes reading fail. The second file holds no fields.
        Assert.StartsWith("Cannot read", LoadData(Path.Combine(Path.GetTempPath(), "no such dir", "data.txt")))
        Assert.StartsWith("No measurement in", LoadData(WriteData("", "  ")))
    End Sub

    <Fact>
    Public Sub TransformOfCausalDataLiesOnIt()
        ' Causal data from an RC circuit puts each KKT point within 1% of |Z|.
        Assert.Null(LoadData(RcCircuit(0)))
        Assert.All(Deviations(), Sub(d) Assert.InRange(d, 0, 0.01))
    End Sub

    <Fact>
    Public Sub TransformLeavesNonCausalData()
        Assert.Null(LoadData(RcCircuit(20)))
        ' Skipping 60 of the 71 points leaves the 11 shifted ones, f <= 0.1 Hz, where 20 ohm added
        ' to Z' breaks consistency by over 10%.
        Assert.All(Deviations().Skip(60), Sub(d) Assert.True(d > 0.1, d.ToString))
    End Sub

    ''' <summary>
    ''' curves holds the KKT x and y followed by the data x and y. After a resize, the graph must
    ''' fill the client area within a 10-pixel margin, and the window must store its size in the
    ''' module.
    ''' </summary>
    Private Shared Sub CheckWindow(ByVal form As Form, ByVal zgc As ZedGraph.ZedGraphControl, ByVal titles() As String, ByVal curves()() As Double, ByVal storedSize As Func(Of Size))
        form.Show()
        Dim pane As ZedGraph.GraphPane = zgc.GraphPane
        Assert.Equal(titles, {pane.Title.Text, pane.XAxis.Title.Text, pane.YAxis.Title.Text})
        For Each label As String In {"KKT", "Experimental"}
            Dim points As ZedGraph.IPointList = pane.CurveList(label).Points
            Dim xs() As Double = curves(If(label = "KKT", 0, 2)), ys() As Double = curves(If(label = "KKT", 1, 3))
            Assert.Equal(xs, Enumerable.Range(0, points.Count).Select(Function(k) points(k).X))
            Assert.Equal(ys, Enumerable.Range(0, points.Count).Select(Function(k) points(k).Y))
        Next
        form.Size = New Size(640, 480)
        Assert.Equal(New Rectangle(10, 10, form.ClientSize.Width - 20, form.ClientSize.Height - 20), zgc.Bounds)
        Assert.Equal(form.Size, storedSize())
        form.Close()
    End Sub

    <Fact>
    Public Sub ImpedanceWindowPlotsTheLoadedCurves()
        ' Loading fills the module arrays that the window's curves are compared with.
        Assert.Null(LoadData(RcCircuit(0)))
        Dim form As New Nyquist_Z
        CheckWindow(form, form.ZGC_Nyquist_Z, {"Complex Plane Plot - Impedance", "Z-Real (ohm)", "-Z-Imaginary (ohm)"},
                    {KKTZRe, KKTMinus_ZIm, DataZRe, DataMinus_ZIm}, Function() nyquistZsize)
    End Sub

    <Fact>
    Public Sub AdmittanceWindowPlotsTheLoadedCurves()
        Assert.Null(LoadData(RcCircuit(0)))
        ' This repeats the impedance check with the admittance arrays and nyquistYsize.
        Dim form As New Nyquist_Y
        CheckWindow(form, form.ZGC_Nyquist_Y, {"Complex Plane Plot - Admittance", "Y-Real (mho)", "-Y-Imaginary (mho)"},
                    {KKTYRe, KKTMinus_YIm, DataYRe, DataMinus_YIm}, Function() nyquistYsize)
    End Sub

End Class
