<CLSCompliant(True)>
Public Interface IREfectosSitio
    ''' <summary>
    ''' Get the transfer function value
    ''' </summary>
    Function GetAmplitude(Optional JPeriodo As Integer = 1, Optional nivelAceleracion As Double = 0, Optional TipoBase As Integer = 0) As Double
End Interface
