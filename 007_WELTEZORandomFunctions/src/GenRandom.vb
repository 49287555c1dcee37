''' <summary>
''' A random variable: its general part (class name, mean, standard deviation) and its particular part
''' (bounds, moments, distribution and its inverse).
''' </summary>
<CLSCompliant(True)>
Public Interface IRandom
    Inherits IRandomGeneral, IRandomParticular
End Interface

''' <summary>
''' Base of the random variables: derives the general part from the particular one that each variable implements.
''' </summary>
<CLSCompliant(True)>
Public MustInherit Class GenRandom
    Implements IRandomGeneral

    Public ReadOnly Property MiClase() As String Implements IRandomGeneral.MiClase
        Get
            Return Me.GetType.Name
        End Get
    End Property

    Public ReadOnly Property Media() As Double Implements IRandomGeneral.Media
        Get
            Return DirectCast(Me, IRandomParticular).Momento1
        End Get
    End Property

    Public ReadOnly Property DesviacionEstandar() As Double Implements IRandomGeneral.DesviacionEstandar
        Get
            Dim p As IRandomParticular = DirectCast(Me, IRandomParticular)
            Return Math.Sqrt(p.Momento2 - p.Momento1 ^ 2)
        End Get
    End Property

End Class
