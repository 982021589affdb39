''' <summary>
''' Provides complex arithmetic on a Complex value with Re and Im fields, which it combines through
''' that type's operators. Exp and Ln are computed directly from Math. Almost every trig, hyperbolic
''' and inverse function is then written as an Exp or Ln identity. Power is Exp(z2*Ln(z1)), so the
''' roots, and Sqrt of a Double, all take the principal branch of Ln. Double overloads either
''' promote through toComplexReal or mix the Double with the shared i, pi and e values. Format,
''' Rect2Polar and Polar2Rect turn results into display strings or coordinates.
''' </summary>
Module modComplexFunctions

    'define imaginary number, pi and e for easy use
    Public i As Object = New Complex(0, 1)
    ''' <summary>
    ''' i, pi and e are typed As Object, so every expression that uses them is resolved late-bound
    ''' at run time.
    ''' </summary>
    Public pi As Object = New Complex(Math.PI, 0)
    Public e As Object = New Complex(Math.E, 0)
#Region "trig functions"
    'Trig Functions: Complex
    'Sine
    Public Function Sin(ByVal z As Complex) As Complex
        ' Euler form: (e^(iz) - e^(-iz)) / (2i); at z = 0 this is (1 - 1)/(2i) = 0.
        Return ((Exp(z * i) - Exp(-z * i)) / (2 * i))
    End Function
    Public Function Sin(ByVal z As Double) As Complex
        Return ((Exp(z * i) - Exp(-z * i)) / (2 * i))
    End Function
    'Cosine
    Public Function Cos(ByVal z As Complex) As Complex
        ' At z = 0 both exponentials are 1, giving (1 + 1)/2 = 1.
        Return (Exp(z * i) + Exp(-z * i)) / 2
    End Function
    Public Function Cos(ByVal z As Double) As Complex
        Return (Exp(z * i) + Exp(-z * i)) / 2
    End Function
    'Tangent
    Public Function Tan(ByVal z As Complex) As Complex
        ' Tan(0) is Sin(0)/Cos(0) = 0/1 = 0.
        Return Sin(z) / Cos(z)
    End Function
    Public Function Tan(ByVal z As Double) As Complex
        Return Sin(z) / Cos(z)
    End Function
    'Cotangent
    Public Function Cot(ByVal z As Complex) As Complex
        Return Cos(z) / Sin(z)
    End Function
    Public Function Cot(ByVal z As Double) As Complex
        Return Cos(z) / Sin(z)
    End Function
    'Secant
    Public Function Sec(ByVal z As Complex) As Complex
        Return 1 / Cos(z)
    End Function

    Public Function Sec(ByVal z As Double) As Complex
        Return 1 / Cos(z)
    End Function
    'Cosecant
    Public Function Csc(ByVal z As Complex) As Complex
        Return 1 / Sin(z)
    End Function
    Public Function Csc(ByVal z As Double) As Complex
        Return 1 / Sin(z)
    End Function
    'CIS (Cosine + j*Sine)
    Public Function Cis(ByVal z As Complex) As Complex
        ' Equals Exp(i*z); for z = pi/2 it gives about 0 + 1i.
        Return Cos(z) + i * Sin(z)
    End Function
    Public Function Cis(ByVal z As Double) As Complex
        Return Cos(toComplexReal(z)) + i * Sin(toComplexReal(z))
    End Function

    'Trig Functions: Inverse
    'Inverses Sine, Cosine, Tangent (and Cot, Sec and Csc)
    'arcSine
    Public Function arcSin(ByVal z As Complex) As Complex
        ' Uses -i*Ln(iz + Sqrt(1 - z^2)). For the Double z = 1, Sqrt(0.0) goes through Power's
        ' zero case to 0, Ln(i) = (0, pi/2), and -i times that gives pi/2.
        Return (-i * (Ln((i * z) + Sqrt(1 - (z ^ 2)))))
    End Function
    Public Function arcSin(ByVal z As Double) As Complex
        Return (-i * (Ln((i * z) + Sqrt(1 - (z ^ 2)))))
    End Function
    'arcCosine
    Public Function arcCos(ByVal z As Complex) As Complex
        ' For the Double z = 1, Sqrt(0.0) is 0 and Ln(1) is 0, so arcCos(1) = 0.
        Return -i * Ln(z + Sqrt((z ^ 2) - 1))
    End Function
    Public Function arcCos(ByVal z As Double) As Complex
        Return -i * Ln(z + Sqrt((z ^ 2) - 1))
    End Function
    'arcTangent
    Public Function arcTan(ByVal z As Complex) As Complex
        ' For z = 1, Ln(1 - i) = (ln√2, -pi/4) and Ln(1 + i) = (ln√2, pi/4). Their difference is
        ' -i*pi/2, and times i/2 it becomes pi/4.
        Return (i / 2) * (Ln(1 - (z * i)) - Ln(1 + (z * i)))
    End Function
    Public Function arcTan(ByVal z As Double) As Complex
        Return (i / 2) * (Ln(1 - (z * i)) - Ln(1 + (z * i)))
    End Function
    'arcCotangent
    Public Function arcCot(ByVal z As Complex) As Complex
        ' Same form as arcTan with i/z in place of z*i, so arcCot(z) follows arcTan(1/z); z = 0
        ' divides by zero.
        Return (i / 2) * (Ln(1 - (i / z)) - Ln(1 + (i / z)))
    End Function
    Public Function arcCot(ByVal z As Double) As Complex
        Return (i / 2) * (Ln(1 - (i / z)) - Ln(1 + (i / z)))
    End Function
    'arcSecant
    Public Function arcSec(ByVal z As Complex) As Complex
        ' The Ln term is the one arcCsc negates, so arcSec(z) comes out as pi/2 - arcCsc(z).
        Return (pi / 2) + i * (Ln((i / z) + Sqrt(1 - 1 / (z ^ 2))))
    End Function
    Public Function arcSec(ByVal z As Double) As Complex
        Return (pi / 2) + i * (Ln((i / z) + Sqrt(1 - 1 / (z ^ 2))))
    End Function

    'arcCosecant
    Public Function arcCsc(ByVal z As Complex) As Complex
        Return -i * (Ln((i / z) + Sqrt(1 - 1 / (z ^ 2))))
    End Function
    Public Function arcCsc(ByVal z As Double) As Complex
        Return -i * (Ln((i / z) + Sqrt(1 - 1 / (z ^ 2))))
    End Function
#End Region

#Region "hyperbolic functions"

    'Hyperbolic Trig Functions

    'Sinh
    Public Function Sinh(ByVal z As Complex) As Complex
        Return ((Exp(z) - Exp(-z)) / 2)
    End Function
    Public Function Sinh(ByVal z As Double) As Complex
        ' The Double is negated before promotion, so Exp always receives a Complex.
        Return ((Exp(toComplexReal(z)) - Exp(toComplexReal(-z))) / 2)
    End Function
    'Cosh
    Public Function Cosh(ByVal z As Complex) As Complex
        ' Cosh(0) = (1 + 1)/2 = 1.
        Return (Exp(z) + Exp(-z)) / 2
    End Function
    Public Function Cosh(ByVal z As Double) As Complex
        Return (Exp(toComplexReal(z)) + Exp(toComplexReal(-z))) / 2
    End Function
    'Tanh
    Public Function Tanh(ByVal z As Complex) As Complex
        Return Sinh(z) / Cosh(z)
    End Function
    Public Function Tanh(ByVal z As Double) As Complex
        Return Sinh(z) / Cosh(z)
    End Function
    'Coth
    Public Function Coth(ByVal z As Complex) As Complex
        Return Cosh(z) / Sinh(z)
    End Function
    Public Function Coth(ByVal z As Double) As Complex
        Return Cosh(z) / Sinh(z)
    End Function
    'Sech
    Public Function Sech(ByVal z As Complex) As Complex
        Return 1 / Cosh(z)
    End Function
    Public Function Sech(ByVal z As Double) As Complex
        Return 1 / Cosh(z)
    End Function
    'Csch
    Public Function Csch(ByVal z As Complex) As Complex
        Return 1 / Sinh(z)
    End Function
    Public Function Csch(ByVal z As Double) As Complex
        Return 1 / Sinh(z)
    End Function
#End Region

#Region "inverse hyperbolic functions"
    'Inverse Hyperbolic Trig

    'ArcSinh
    Public Function arcSinh(ByVal z As Complex) As Complex
        ' arcSinh(0) = Ln(0 + Sqrt(1)) = Ln(1) = 0.
        Return Ln(z + Sqrt(z * z + 1))
    End Function
    Public Function arcSinh(ByVal z As Double) As Complex
        Return Ln(z + Sqrt(z * z + 1))
    End Function
    'ArcCosh
    Public Function arcCosh(ByVal z As Complex) As Complex
        ' Multiplying two separate roots is not the same as Sqrt(z*z - 1). For z = -2,
        ' Sqrt(-3)*Sqrt(-1) ≈ i√3*i = -√3 where Sqrt(3) would be +√3, so the result is Ln(-2 - √3)
        ' = (ln(2 + √3), pi).
        Return Ln(z + Sqrt(z - 1) * Sqrt(z + 1))
    End Function
    Public Function arcCosh(ByVal z As Double) As Complex
        Return Ln(z + Sqrt(z - 1) * Sqrt(z + 1))
    End Function
    'ArcTanh
    Public Function arcTanh(ByVal z As Complex) As Complex
        ' In VB, / is floating division, so 1 / 2 is 0.5, not 0. At z = 1, Ln(0) has a real part
        ' of negative infinity.
        Return 1 / 2 * (Ln(1 + z) - Ln(1 - z))
    End Function
    Public Function arcTanh(ByVal z As Double) As Complex
        Return 1 / 2 * (Ln(1 + z) - Ln(1 - z))
    End Function
    'ArcCoth
    Public Function arcCoth(ByVal z As Complex) As Complex
        ' The 1/z form is the arcTanh formula applied to 1/z; z = 0 divides by zero.
        Return 1 / 2 * (Ln(1 + 1 / z) - Ln(1 - 1 / z))
    End Function
    Public Function arcCoth(ByVal z As Double) As Complex
        Return 1 / 2 * (Ln(1 + 1 / z) - Ln(1 - 1 / z))
    End Function
    'ArcSech
    Public Function arcSech(ByVal z As Complex) As Complex
        Return Ln(Sqrt(1 / z - 1) * Sqrt(1 + 1 / z) + 1 / z)
    End Function
    Public Function arcSech(ByVal z As Double) As Complex
        Return Ln(Sqrt(1 / z - 1) * Sqrt(1 + 1 / z) + 1 / z)
    End Function
    'ArcCsch
    Public Function arcCsch(ByVal z As Complex) As Complex
        Return Ln(Sqrt(1 + 1 / (z ^ 2)) + 1 / z)
    End Function
    Public Function arcCsch(ByVal z As Double) As Complex
        Return Ln(Sqrt(1 + 1 / (z ^ 2)) + 1 / z)
    End Function
#End Region

#Region "exponentials and logarithms"
    'Exponents and Logarithms (Complex)
    'Natural log (base e)
    Public Function Ln(ByVal z As Complex) As Complex
        ' Real part is ln|z|; imaginary part is Atan2(Im, Re), which lies in -pi..pi. Ln(0) has
        ' Math.Log(0) = negative infinity as its real part.
        Return New Complex(Math.Log((z.Re ^ 2 + z.Im ^ 2) ^ 0.5), Math.Atan2(z.Im, z.Re))
    End Function
    Public Function Ln(ByVal z As Double) As Complex
        ' A negative Double lands on the cut: Ln(-1) = (0, pi).
        Return New Complex(Math.Log((z ^ 2 + 0 ^ 2) ^ 0.5), Math.Atan2(0, z))
    End Function
    'Exponential function (base e to the power x)
    Public Function Exp(ByVal z As Complex) As Complex
        ' e^Re*(cos Im + i sin Im); Exp(i*pi) gives about -1 plus a rounding-sized imaginary part.
        Return New Complex(Math.Exp(z.Re) * Math.Cos(z.Im), Math.Exp(z.Re) * Math.Sin(z.Im))
    End Function
    'Square root
    Public Function Sqrt(ByVal z As Complex) As Complex
        ' The Complex overload uses the ^ operator of Complex, while the Double overload below
        ' goes through Power.
        Return z ^ 0.5
    End Function
    Public Function Sqrt(ByVal z As Double) As Complex
        ' Sqrt(-4.0) gives Exp(0.5*(ln 4, pi)) = 2*(cos(pi/2), sin(pi/2)), about 2i.
        Return Power(z, 0.5)
    End Function
    'Cubed Root
    Public Function Cubt(ByVal z As Complex) As Complex
        Return z ^ (1 / 3)
    End Function
    Public Function Cubt(ByVal z As Double) As Complex
        ' Returns the principal cube root: Cubt(-8.0) is Exp((ln 8, pi)/3) = 2*(cos 60°, sin 60°),
        ' about 1 + 1.732i, not -2.
        Return Power(z, 1 / 3)
    End Function
    'Any root
    Public Function Root(ByVal z1 As Complex, ByVal z2 As Complex) As Complex
        ' The index is inverted with Complex division, so z2 = 0 divides by zero before Power is
        ' reached.
        Return Power(z1, 1 / z2)
    End Function
    Public Function Root(ByVal z1 As Double, ByVal z2 As Complex) As Complex
        Return Power(toComplexReal(z1), 1 / z2)
    End Function
    Public Function Root(ByVal z1 As Complex, ByVal z2 As Double) As Complex
        Return Power(z1, 1 / toComplexReal(z2))
    End Function
    Public Function Root(ByVal z1 As Double, ByVal z2 As Double) As Complex
        Return Power(toComplexReal(z1), 1 / toComplexReal(z2))
    End Function
    'Power function (z1 to the power z2)
    Public Function Power(ByVal z1 As Complex, ByVal z2 As Complex) As Complex
        ' The principal value comes through Ln, so every power and root here shares its branch cut
        ' along the negative real axis. Ln(0) is negative infinity, so a zero base with a positive
        ' real exponent (Sqrt(0), arcSin(1)) is given zero here instead of NaN.
        If z1.Re = 0 And z1.Im = 0 And z2.Re > 0 Then Return New Complex(0, 0)
        ' Example: Power(2, 3) = Exp(3*ln 2) = 8, up to rounding. A zero base whose exponent's
        ' real part is not positive falls through to Ln(0).
        Return Exp(z2 * Ln(z1))
    End Function
    Public Function Power(ByVal z1 As Complex, ByVal z2 As Double) As Complex
        Return Power(z1, toComplexReal(z2))
    End Function
    Public Function Power(ByVal z1 As Double, ByVal z2 As Complex) As Complex
        Return Power(toComplexReal(z1), z2)
    End Function
    Public Function Power(ByVal z1 As Double, ByVal z2 As Double) As Complex
        Return Power(toComplexReal(z1), toComplexReal(z2))
    End Function
    'Log, base 10
    Public Function Log(ByVal z As Complex) As Complex
        ' The Integer 10 picks the Double overload of Ln, giving (ln 10, 0); Log(100) = 2.
        Return Ln(z) / Ln(10)
    End Function
    Public Function Log(ByVal z As Double) As Complex
        Return Ln(toComplexReal(z)) / Ln(toComplexReal(10))
    End Function
    'log base z2
    Public Function Logb(ByVal z1 As Complex, ByVal z2 As Complex) As Complex
        ' A base of 1 makes Ln(z2) zero, so the division has a zero divisor.
        Return Ln(z1) / Ln(z2)
    End Function
    Public Function Logb(ByVal z1 As Double, ByVal z2 As Complex) As Complex
        Return Ln(toComplexReal(z1)) / Ln(z2)
    End Function
    Public Function Logb(ByVal z1 As Complex, ByVal z2 As Double) As Complex
        Return Ln(z1) / Ln(toComplexReal(z2))
    End Function

#End Region

#Region "others"
    'Sign of number (Complex)
    Public Function Sgn(ByVal z As Complex) As Complex
        ' Divides by the modulus to give a unit-length result; z = 0 divides 0 by 0.
        Return z / Mag(z)
    End Function
    'Modulus of number (complex)
    Public Function Mag(ByVal z As Complex) As Double
        Return Math.Sqrt(z.Re ^ 2 + z.Im ^ 2)
    End Function
    'Complex Conjugate (Complex)
    Public Function Conj(ByVal z As Complex) As Complex
        Return New Complex(z.Re, -z.Im)
    End Function
    'Reciprocal of number (Complex)
    Public Function Inv(ByVal z As Complex) As Complex
        ' Conjugate over squared modulus: 3 + 4i gives (3 - 4i)/25 = 0.12 - 0.16i.
        Return (z.Re - i * z.Im) / (z.Re ^ 2 + z.Im ^ 2)
    End Function
    ''' <summary>
    ''' Same computation as Mag.
    ''' </summary>
    Public Function Abs(ByVal z As Complex) As Double
        Return Math.Sqrt(z.Re ^ 2 + z.Im ^ 2)
    End Function
#End Region

#Region "data type conversions for data managment"

    Public Function toComplex(ByVal x As Double, ByVal y As Double) As Complex
        Return New Complex(x, y)
    End Function
    Public Function toComplexReal(ByVal x As Double) As Complex
        Return New Complex(x, 0)
    End Function
    Public Function Re(ByVal z As Complex) As Double
        Return z.Re
    End Function
    Public Function Im(ByVal z As Complex) As Double
        Return z.Im
    End Function


#End Region

#Region "Display Modifiers"
    'String Formatting of imaginary number
    Public Function Format(ByVal z As Complex, Optional ByVal Decimals As Integer = 5, Optional ByVal Type As Integer = 1) As String
        'Takes complex argument and returns string display in desire format
        Dim Dstring As String
        Dim SignString As String
        ' The sign is read from the text of Im, because a negative value already prints its own
        ' minus sign. Only non-negative values need a "+" added.
        If Not (z.Im.ToString.StartsWith("-")) Then
            SignString = "+"
        Else
            SignString = ""
        End If
        ' Decimals is clamped to 0..14. With 0, the pattern becomes "0.", which shows no decimals.
        If Decimals >= 14 Then Decimals = 14
        If Decimals < 0 Then Decimals = 0
        Select Case Type
            Case 1
                ' Type 1 gives "a+bi": 3 - 4i with 2 decimals gives "3.00-4.00i". Type 2 gives
                ' "(3.00,-4.00)". Any other Type returns Nothing. The separator follows the
                ' current culture.
                Dstring = String.Format("{0:0." + StrDup(Decimals, "0") + "}{1}{2:0." + StrDup(Decimals, "0") + "}i", z.Re, SignString, z.Im)
            Case 2
                Dstring = String.Format("({0:0." + StrDup(Decimals, "0") + "},{1:0." + StrDup(Decimals, "0") + "})", z.Re, z.Im)
            Case Else
                Dstring = Nothing
        End Select
        Return Dstring
    End Function
#End Region

#Region "Polar to Rectangular Conversions"
    ''' <summary>
    ''' Convert complex number from rectangular cordinate to polar
    ''' </summary>
    ''' <returns>String</returns>
    Public Function Rect2Polar(ByVal z As Complex) As String
        ' The angle is in radians from Atan2(Im, Re), within -pi..pi. 3+4i gives "5|0.927...".
        Return Math.Sqrt(Math.Pow(z.Re, 2) + Math.Pow(z.Im, 2)) & "|" & Math.Atan2(z.Im, z.Re)
    End Function
    ''' <summary>
    ''' Convert complex number from polar cordinate to rectangular
    ''' </summary>
    ''' <returns>Complex</returns>
    Public Function Polar2Rect(ByVal z As Complex) As Complex
        ' Reads Re as the modulus and Im as the angle in radians, the inverse of Rect2Polar's
        ' numbers: (5, 0.9273) gives about (3, 4).
        Return New Complex(z.Re * Math.Cos(z.Im), z.Re * Math.Sin(z.Im))
    End Function
#End Region

End Module
