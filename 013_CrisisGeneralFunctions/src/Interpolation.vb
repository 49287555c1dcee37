''' <summary>
''' Interpolación inversa en curvas de tasas de excedencia.
''' </summary>
<CLSCompliant(True)>
Public Module Interpolation

    ''' <summary>
    ''' Busca, en la curva x(1..n) (logaritmos de intensidad, crecientes) contra y(1..n) (tasas de
    ''' excedencia, decrecientes), la abscisa en la que y vale yObj, interpolando linealmente x contra
    ''' ln y (contra y si alguna de las dos tasas es nula), y devuelve su antilogaritmo, la intensidad.
    ''' nd queda con el índice del tramo usado: 0 si yObj supera y(1) y n si es menor que y(n); en
    ''' esos casos se devuelve el extremo correspondiente de la curva.
    ''' </summary>
    Public Function AInterpola(ByVal x As Double(), ByVal y As Double(), ByVal n As Integer, ByVal yObj As Double, ByRef nd As Integer) As Double
        If yObj > y(1) Then
            nd = 0
            Return Math.Exp(x(1))
        End If
        For i As Integer = 1 To n - 1
            If yObj <= y(i) And yObj >= y(i + 1) Then
                nd = i
                Dim f As Double
                If y(i) = y(i + 1) Then
                    f = 0
                ElseIf y(i + 1) > 0 And yObj > 0 Then
                    f = (Math.Log(yObj) - Math.Log(y(i))) / (Math.Log(y(i + 1)) - Math.Log(y(i)))
                Else
                    f = (yObj - y(i)) / (y(i + 1) - y(i))
                End If
                Return Math.Exp(x(i) + f * (x(i + 1) - x(i)))
            End If
        Next
        nd = n
        Return Math.Exp(x(n))
    End Function

End Module
