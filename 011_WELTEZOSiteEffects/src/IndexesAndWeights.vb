''' <summary>
''' Holds two integer indexes and two double weights as public fields, with no logic.
''' </summary>
Public Class IndexesAndWeights
    Public I1 As Integer
    Public I2 As Integer
    Public W1 As Double
    Public W2 As Double
End Class
