<CLSCompliant(True)>
Public Class FTSimple
    Public IDTipoSismo As Integer = 1
    Public IDNivelAceleracion As Integer = 1

    ''' <summary>
    ''' Amplificaciones respecto de roca A
    ''' </summary>
    Public Amplificacion() As Double

    ''' <summary>
    ''' Numero de periodos definidos en la matriz de amplificaci칩n
    ''' </summary>
    Public ReadOnly Property NumPeriodos As Integer
        Get
            If Amplificacion Is Nothing Then
                Return 0
            Else
                ' Index 0 of Amplificacion is unused, so the upper bound equals the number of
                ' periods.
                Return UBound(Amplificacion)
            End If
        End Get
    End Property

End Class
