Imports System.Globalization
Imports System.Threading

''' <summary>
''' The complex functions are checked against values known in closed form, with both Double and
''' Complex arguments. The real and complex results of the inverse and multivalued functions also
''' pin down which branch the library returns.
''' </summary>
Public Class ComplexFunctionsTests

    ''' <summary>
    ''' xunit's precision argument rounds both values to 6 decimals before comparing, so constants
    ''' written with 7 decimals, such as 1.3169579, are precise enough.
    ''' </summary>
    Private Shared Sub Near(ByVal re As Double, ByVal im As Double, ByVal z As Complex)
        Assert.Equal(re, z.Re, 6)
        Assert.Equal(im, z.Im, 6)
    End Sub

    ''' <summary>
    ''' iz is i. z34 = 3+4i has modulus 5, so its sign 0.6+0.8i and its reciprocal (3-4i)/25 =
    ''' 0.12-0.16i are exact.
    ''' </summary>
    Private Shared ReadOnly iz As New Complex(0, 1)
    Private Shared ReadOnly z34 As New Complex(3, 4)

    <Fact>
    Public Sub TrigFunctions()
        ' On i the circular functions turn hyperbolic: sin(i) = i sinh 1 and cos(i) = cosh 1, so
        ' cot(i) = cosh 1 / (i sinh 1) = -i coth 1 and csc(i) = -i / sinh 1. Cis(i) = e^(i·i) =
        ' e^-1.
        Near(0, Math.Sinh(1), Sin(iz))
        Near(1, 0, Sin(Math.PI / 2))
        Near(Math.Cosh(1), 0, Cos(iz))
        Near(-1, 0, Cos(Math.PI))
        Near(0, Math.Tanh(1), Tan(iz))
        Near(1, 0, Tan(Math.PI / 4))
        Near(0, -1 / Math.Tanh(1), Cot(iz))
        Near(1, 0, Cot(Math.PI / 4))
        Near(1 / Math.Cosh(1), 0, Sec(iz))
        Near(2, 0, Sec(Math.PI / 3))
        Near(0, -1 / Math.Sinh(1), Csc(iz))
        Near(2, 0, Csc(Math.PI / 6))
        Near(Math.Exp(-1), 0, Cis(iz))
        Near(0, 1, Cis(Math.PI / 2))
    End Sub

    <Fact>
    Public Sub InverseTrigFunctions()
        ' arcSin(2) lies off the real interval. Expecting pi/2 - 1.3169579i, where 1.3169579 =
        ' ln(2 + sqrt 3), and arcCos(2) = -1.3169579i fixes the sign of the imaginary part.
        Near(Math.PI / 2, -1.3169579, arcSin(2.0))
        Near(Math.PI / 6, 0, arcSin(New Complex(0.5, 0)))
        Near(Math.PI / 2, 0, arcSin(1.0))
        Near(0, -1.3169579, arcCos(2.0))
        Near(Math.PI / 3, 0, arcCos(New Complex(0.5, 0)))
        Near(0, 0, arcCos(1.0))
        Near(Math.PI / 4, 0, arcTan(1.0))
        ' arcTan(0.5i) = i artanh(0.5) = i ln(3)/2.
        Near(0, Math.Log(3) / 2, arcTan(New Complex(0, 0.5)))
        Near(Math.PI / 4, 0, arcCot(1.0))
        Near(Math.Atan(0.5), 0, arcCot(New Complex(2, 0)))
        Near(Math.PI / 3, 0, arcSec(2.0))
        Near(Math.PI / 3, 0, arcSec(New Complex(2, 0)))
        Near(Math.PI / 6, 0, arcCsc(2.0))
        Near(Math.PI / 6, 0, arcCsc(New Complex(2, 0)))
    End Sub

    <Fact>
    Public Sub HyperbolicFunctions()
        ' On i the hyperbolic functions turn circular: cosh(i) = cos 1, tanh(i) = i tan 1, coth(i)
        ' = -i cot 1 and csch(i) = -i / sin 1.
        Near(Math.Sinh(1), 0, Sinh(1.0))
        Near(0, 1, Sinh(New Complex(0, Math.PI / 2)))
        Near(Math.Cosh(1), 0, Cosh(1.0))
        Near(Math.Cos(1), 0, Cosh(iz))
        Near(Math.Tanh(1), 0, Tanh(1.0))
        Near(0, Math.Tan(1), Tanh(iz))
        Near(1 / Math.Tanh(1), 0, Coth(1.0))
        Near(0, -1 / Math.Tan(1), Coth(iz))
        Near(1 / Math.Cosh(1), 0, Sech(1.0))
        Near(1 / Math.Cos(1), 0, Sech(iz))
        Near(1 / Math.Sinh(1), 0, Csch(1.0))
        Near(0, -1 / Math.Sin(1), Csch(iz))
    End Sub

    <Fact>
    Public Sub InverseHyperbolicFunctions()
        ' The constants are 0.8813736 = ln(1 + sqrt 2) = arsinh 1 and 0.5493061 = ln(3)/2 = artanh
        ' 0.5. arcCosh(-2) = ln(2 + sqrt 3) + pi i checks the branch taken below -1.
        Near(0.8813736, 0, arcSinh(1.0))
        Near(0, Math.PI / 6, arcSinh(New Complex(0, 0.5)))
        Near(1.3169579, Math.PI, arcCosh(-2.0))
        Near(1.3169579, 0, arcCosh(New Complex(2, 0)))
        Near(0.5493061, 0, arcTanh(0.5))
        Near(0, Math.PI / 4, arcTanh(iz))
        Near(0.5493061, 0, arcCoth(2.0))
        Near(0, -Math.PI / 4, arcCoth(iz))
        Near(1.3169579, 0, arcSech(0.5))
        Near(1.3169579, 0, arcSech(New Complex(0.5, 0)))
        Near(0.8813736, 0, arcCsch(1.0))
        Near(0.8813736, 0, arcCsch(New Complex(1, 0)))
    End Sub

    <Fact>
    Public Sub ExponentialsLogarithmsPowersAndRoots()
        ' Ln(-1) = pi i fixes the principal argument at +pi. Sqrt(0) must give 0. Cubt(-8) must
        ' give the principal root 1 + sqrt(3) i rather than -2.
        Near(0, Math.PI, Ln(-1.0))
        Near(Math.Log(5), Math.Atan2(4, 3), Ln(z34))
        Near(-1, 0, Exp(New Complex(0, Math.PI)))
        Near(0, 2, Sqrt(-4.0))
        Near(2, 1, Sqrt(z34))
        Near(0, 0, Sqrt(0.0))
        Near(1, Math.Sqrt(3), Cubt(-8.0))
        Near(2, 0, Cubt(New Complex(8, 0)))
        Near(2, 0, Root(16.0, 4.0))
        Near(2, 0, Root(16.0, New Complex(4, 0)))
        Near(2, 1, Root(z34, 2.0))
        Near(2, 1, Root(z34, New Complex(2, 0)))
        Near(8, 0, Power(2.0, 3.0))
        ' The exponent is i pi/(2 ln 2), so 2 to that power is e^(i pi/2) = i.
        Near(0, 1, Power(2.0, New Complex(0, Math.PI / (2 * Math.Log(2)))))
        Near(-7, 24, Power(z34, 2.0))
        Near(-7, 24, Power(z34, New Complex(2, 0)))
        ' The Integer 2 reaches Complex's ^ operator through the widening conversion from Double.
        Near(-7, 24, z34 ^ 2)
        Near(2, 0, Log(100.0))
        Near(3, 0, Log(New Complex(1000, 0)))
        ' Logb takes the value first and the base second: log base 2 of 8 is 3. Because (3+4i)^2 =
        ' -7+24i, z34 is the base-(-7+24i) logarithm's power 0.5.
        Near(3, 0, Logb(8.0, New Complex(2, 0)))
        Near(3, 0, Logb(New Complex(8, 0), 2.0))
        Near(0.5, 0, Logb(z34, New Complex(-7, 24)))
    End Sub

    <Fact>
    Public Sub SignModulusConjugateAndReciprocal()
        ' Both Mag and Abs return the modulus |3+4i| = 5 as a Double.
        Near(0.6, 0.8, Sgn(z34))
        Assert.Equal(5, Mag(z34), 12)
        Near(3, -4, Conj(z34))
        Near(0.12, -0.16, Inv(z34))
        Assert.Equal(5, Abs(z34), 12)
    End Sub

    <Fact>
    Public Sub Conversions()
        Near(1, 2, toComplex(1, 2))
        Near(3, 0, toComplexReal(3))
        Assert.Equal(3.0, Re(z34))
        Assert.Equal(4.0, Im(z34))
    End Sub

    <Fact>
    Public Sub FormatTypesAndDecimals()
        ' The invariant culture makes "." the decimal separator in the expected strings. Type 1
        ' writes a+bi, type 2 writes (a,b), and type 3 yields Nothing. Asking for 20 decimals
        ' yields 14.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Dim z As New Complex(1.5, -2)
        Assert.Equal("1.50-2.00i", Format(z, 2, 1))
        Assert.Equal("(1.50,-2.00)", Format(z, 2, 2))
        Assert.Null(Format(z, 2, 3))
        Assert.Equal("3.00000+4.00000i", Format(z34))
        Assert.Equal("3+4i", Format(z34, -3))
        Assert.Equal("(3." & New String("0"c, 14) & ",4." & New String("0"c, 14) & ")", Format(z34, 20, 2))
    End Sub

    <Fact>
    Public Sub PolarAndRectangular()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        ' Rect2Polar writes modulus|angle. The angle of -3-4i is atan2(-4, -3) = -2.214, not
        ' +4.069. Polar2Rect reads the modulus from Re and the angle from Im.
        Assert.StartsWith("5|0.927", Rect2Polar(z34))
        Assert.StartsWith("5|-2.214", Rect2Polar(-z34))
        Near(0, 2, Polar2Rect(New Complex(2, Math.PI / 2)))
    End Sub

End Class
