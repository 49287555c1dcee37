Partial Public Class MallaEfectosSitioSismo

    ''' <summary>
    ''' Pair of stored periods around T and their linear weights, as AccelerationIndexesAndWeights
    ''' does for levels. A period outside the stored range takes the value of the nearest end.
    ''' </summary>
    Private Function PeriodIndexesAndWeights(ByVal T As Double) As IndexesAndWeights
        Dim iw As New IndexesAndWeights
        If NumPeriodos = 1 Then
            iw.I1 = 1
            iw.I2 = 1
            iw.W1 = 0.5
            iw.W2 = 0.5
        Else
            iw.I2 = GetIndicePeriodo(T)
            iw.I1 = iw.I2 - 1
            Dim Tc As Double = Math.Min(Math.Max(T, Me.Periodo(1)), Me.Periodo(NumPeriodos))
            ' Periods 0.1, 0.5, 1.0 with T = 0.7 give I1 = 2, I2 = 3 and W1 = (1.0 - 0.7) / (1.0 - 0.5) = 0.6.
            iw.W1 = (Me.Periodo(iw.I2) - Tc) / (Me.Periodo(iw.I2) - Me.Periodo(iw.I1))
            iw.W2 = 1 - iw.W1
        End If
        Return iw
    End Function

End Class
