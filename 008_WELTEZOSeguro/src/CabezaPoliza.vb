''' <summary>CABEZA POLIZA
''' Cabecera de la póliza: su tipo y las capas (de 1 a NumCapas) que se aplican a la pérdida.
''' </summary>
<Serializable()> _
<CLSCompliant(True)> _
Public Class CabezaPoliza

    ''' <summary>El tipo de la póliza (Retenida, Bruta o Neta).</summary>
    Public Tipo As TiposPoliza
    ''' <summary>Las capas, de 1 a NumCapas; la posición 0 no se usa.</summary>
    Public Capas() As Capa

    Public Sub New(ByVal newTipo As TiposPoliza, ByVal newNumCapas As Integer)
        Tipo = newTipo
        ReDim Capas(newNumCapas)
    End Sub

    ''' <summary>El número de capas de la póliza.</summary>
    Public ReadOnly Property NumCapas() As Integer
        Get
            Return UBound(Capas)
        End Get
    End Property

End Class
