''' <summary>
''' A complex number Re + Im i, with the arithmetic that modComplexFunctions writes.
''' </summary>
Public Class Complex
    Public ReadOnly Property Re As Double
    Public ReadOnly Property Im As Double

    Public Sub New(ByVal re As Double, ByVal im As Double)
        Me.Re = re
        Me.Im = im
    End Sub

    'A real number is a complex one with no imaginary part; this also lets the late binder
    'find the operators below when one side is a Double or Integer.
    Public Shared Widening Operator CType(ByVal x As Double) As Complex
        Return New Complex(x, 0)
    End Operator

    Public Shared Operator +(ByVal z1 As Complex, ByVal z2 As Complex) As Complex
        Return New Complex(z1.Re + z2.Re, z1.Im + z2.Im)
    End Operator
    Public Shared Operator -(ByVal z1 As Complex, ByVal z2 As Complex) As Complex
        Return New Complex(z1.Re - z2.Re, z1.Im - z2.Im)
    End Operator
    Public Shared Operator -(ByVal z As Complex) As Complex
        Return New Complex(-z.Re, -z.Im)
    End Operator
    Public Shared Operator *(ByVal z1 As Complex, ByVal z2 As Complex) As Complex
        Return New Complex(z1.Re * z2.Re - z1.Im * z2.Im, z1.Re * z2.Im + z1.Im * z2.Re)
    End Operator
    Public Shared Operator /(ByVal z1 As Complex, ByVal z2 As Complex) As Complex
        Dim d As Double = z2.Re ^ 2 + z2.Im ^ 2
        Return New Complex((z1.Re * z2.Re + z1.Im * z2.Im) / d, (z1.Im * z2.Re - z1.Re * z2.Im) / d)
    End Operator
    'Powers and roots share Power's principal branch
    Public Shared Operator ^(ByVal z1 As Complex, ByVal z2 As Complex) As Complex
        Return Power(z1, z2)
    End Operator
End Class
