Module modKKT

    'Measured impedance and admittance and their Kramers-Kronig transforms, as the Nyquist
    'windows plot them: real parts and negated imaginary parts
    Public DataZRe(), DataMinus_ZIm(), KKTZRe(), KKTMinus_ZIm() As Double
    Public DataYRe(), DataMinus_YIm(), KKTYRe(), KKTMinus_YIm() As Double

    'Window sizes, stored by the Nyquist windows when they are resized
    Public nyquistZsize, nyquistYsize As Size

    'Start: reads the data file named on the command line, then shows the admittance window and
    'runs the impedance window, so that closing the latter ends the program
    Sub Main(ByVal args() As String)
        Dim problem As String = If(args.Length = 0, "Name a data file: KKT <data file>", LoadData(args(0)))
        If problem IsNot Nothing Then
            MessageBox.Show(problem, "KKT", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim nyquistY As New Nyquist_Y
        nyquistY.Show()
        Application.Run(New Nyquist_Z)
    End Sub

    'Reads measured impedance from a text file, a measurement a line: frequency (Hz), Z' and Z''
    '(ohm), separated by commas, semicolons, tabs or spaces. Fills the plotted arrays with it, its
    'admittance and their Kramers-Kronig transforms, in the file's order. Returns Nothing when it
    'worked, else what is wrong, and then fills nothing.
    Public Function LoadData(ByVal fileName As String) As String
        Dim lines() As String
        Try
            lines = File.ReadAllLines(fileName)
        Catch ex As Exception
            Return "Cannot read " & fileName & ": " & ex.Message
        End Try
        Dim f As New List(Of Double), z As New List(Of Complex)
        For n As Integer = 0 To lines.Length - 1
            Dim fields() As String = lines(n).Split(New Char() {","c, ";"c, ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries)
            If fields.Length = 0 Then Continue For
            Dim v(2) As Double
            Dim ok As Boolean = fields.Length = 3
            For k As Integer = 0 To 2
                ok = ok AndAlso Double.TryParse(fields(k), NumberStyles.Float, CultureInfo.InvariantCulture, v(k))
            Next
            If Not ok Then Return "Line " & (n + 1) & " of " & fileName & " is not three numbers (Hz, Z', Z''): " & lines(n)
            f.Add(v(0))
            z.Add(toComplex(v(1), v(2)))
        Next
        If f.Count = 0 Then Return "No measurement in " & fileName
        SetPlotted(z.ToArray, DataZRe, DataMinus_ZIm, DataYRe, DataMinus_YIm)
        SetPlotted(KKTransform(f.ToArray, z.ToArray), KKTZRe, KKTMinus_ZIm, KKTYRe, KKTMinus_YIm)
        Return Nothing
    End Function

    'Splits impedances and their admittances Y = 1/Z into the real parts and negated imaginary
    'parts that the windows plot
    Private Sub SetPlotted(ByVal z() As Complex, ByRef zRe() As Double, ByRef minusZIm() As Double, ByRef yRe() As Double, ByRef minusYIm() As Double)
        Dim n As Integer = z.Length
        ReDim zRe(n - 1), minusZIm(n - 1), yRe(n - 1), minusYIm(n - 1)
        For k As Integer = 0 To n - 1
            Dim y As Complex = Inv(z(k))
            zRe(k) = Re(z(k))
            minusZIm(k) = -Im(z(k))
            yRe(k) = Re(y)
            minusYIm(k) = -Im(y)
        Next
    End Sub

    'Kramers-Kronig transform of impedances z measured at frequencies f (Hz, any order), over the
    'measured range, with w = 2 pi f:
    '  Z'kk(w) = Z'(w_max) + (2/pi) * integral of [x Z''(x) - w Z''(w)] / (w^2 - x^2) dx
    '  Z''kk(w) = (2w/pi) * integral of [Z'(x) - Z'(w)] / (x^2 - w^2) dx
    'by the trapezoid rule in ln x. The result keeps the order of f.
    Private Function KKTransform(ByVal f() As Double, ByVal z() As Complex) As Complex()
        Dim n As Integer = f.Length
        Dim order() As Integer = Enumerable.Range(0, n).OrderBy(Function(k) f(k)).ToArray
        Dim w(n - 1), zRe(n - 1), zIm(n - 1) As Double
        For k As Integer = 0 To n - 1
            w(k) = 2 * Math.PI * f(order(k))
            zRe(k) = Re(z(order(k)))
            zIm(k) = Im(z(order(k)))
        Next
        Dim zkk(n - 1) As Complex
        For k As Integer = 0 To n - 1
            'Integrands times x, as dx = x d(ln x)
            Dim hRe(n - 1), hIm(n - 1) As Double
            For j As Integer = 0 To n - 1
                If j <> k Then
                    hRe(j) = w(j) * (w(j) * zIm(j) - w(k) * zIm(k)) / (w(k) ^ 2 - w(j) ^ 2)
                    hIm(j) = w(j) * (zRe(j) - zRe(k)) / (w(j) ^ 2 - w(k) ^ 2)
                End If
            Next
            'At x = w the integrands are 0/0: the mean of their neighbours stands in
            If n > 1 Then
                Dim lo As Integer = If(k > 0, k - 1, 1), hi As Integer = If(k < n - 1, k + 1, n - 2)
                hRe(k) = (hRe(lo) + hRe(hi)) / 2
                hIm(k) = (hIm(lo) + hIm(hi)) / 2
            End If
            Dim sumRe As Double = 0, sumIm As Double = 0
            For j As Integer = 0 To n - 2
                Dim halfStep As Double = Math.Log(w(j + 1) / w(j)) / 2
                sumRe += (hRe(j) + hRe(j + 1)) * halfStep
                sumIm += (hIm(j) + hIm(j + 1)) * halfStep
            Next
            zkk(order(k)) = toComplex(zRe(n - 1) + 2 / Math.PI * sumRe, 2 * w(k) / Math.PI * sumIm)
        Next
        Return zkk
    End Function

End Module
