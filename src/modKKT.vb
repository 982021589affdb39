Module modKKT

    'Measured impedance and admittance and their Kramers-Kronig transforms, as the Nyquist
    'windows plot them: real parts and negated imaginary parts
    Public DataZRe(), DataMinus_ZIm(), KKTZRe(), KKTMinus_ZIm() As Double
    Public DataYRe(), DataMinus_YIm(), KKTYRe(), KKTMinus_YIm() As Double

    'Window sizes, stored by the Nyquist windows when they are resized
    Public nyquistZsize, nyquistYsize As Size

    'Start: shows the admittance window and runs the impedance window, so that closing the
    'latter ends the program
    Sub Main()
        Dim nyquistY As New Nyquist_Y
        nyquistY.Show()
        Application.Run(New Nyquist_Z)
    End Sub

End Module
