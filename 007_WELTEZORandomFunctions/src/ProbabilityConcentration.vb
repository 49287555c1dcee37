''' <summary>
''' Pairs a value with its probability weight; MomentosDeConcentraciones sums weight times value
''' raised to Moment over an array of them, giving that raw moment.
''' </summary>
<Serializable(), CLSCompliant(True)> Public Structure ProbabilityConcentration
    Public Value As Double 'X
    Public Weight As Double 'p(x)

    Public Sub Fill(ByVal newValue As Double, ByVal newWeight As Double)
        Me.Value = newValue
        Me.Weight = newWeight

    End Sub

    Public Shared Function MomentosDeConcentraciones(C() As ProbabilityConcentration, Moment As Integer) As Double
        Dim Suma As Double = 0, ii As Integer
        ' Starts at index 1 and skips element 0, because the two-point arrays built elsewhere fill
        ' only indices 1 and 2.
        For ii = 1 To UBound(C)
            Suma += C(ii).Weight * C(ii).Value ^ Moment
        Next
        MomentosDeConcentraciones = Suma

    End Function

End Structure
