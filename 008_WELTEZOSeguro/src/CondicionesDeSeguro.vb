''' <summary>CONDICIONES DE SEGURO
''' Las condiciones de seguro de un rubro: su valor asegurable, quién paga el siniestro, las condiciones
''' pactadas (límite, retención y coaseguro, como en una capa) y el límite combinado al que pertenece.
''' </summary>
<Serializable()> _
<CLSCompliant(True)> _
Public Class CondicionesDeSeguro

    ''' <summary>El rubro al que se aplican estas condiciones.</summary>
    Public Rubro As TiposRubro
    ''' <summary>El valor asegurable del rubro.</summary>
    Public Asegurable As Double
    ''' <summary>Quién paga el siniestro; si es el cliente, el rubro no está asegurado.</summary>
    Public Paga As QuienPaga = QuienPaga.Cliente
    ''' <summary>Límite (suma asegurada), retención y coaseguro (en %) pactados para el rubro.</summary>
    Public Condiciones As Capa
    ''' <summary>Los rubros que comparten un límite único combinado (LUC).</summary>
    Public LimiteCombinado As TiposLimiteCombinado = TiposLimiteCombinado.LimitesIndependientes

    Public Sub New()

    End Sub

    Public Sub New(ByVal newSeg As CondicionesDeSeguro)
        IgualaCon(newSeg)
    End Sub

    ''' <summary>Sobreescribe estas condiciones con las pasadas como parámetro.</summary>
    Public Sub IgualaCon(ByVal newSeg As CondicionesDeSeguro)
        Rubro = newSeg.Rubro
        Asegurable = newSeg.Asegurable
        Paga = newSeg.Paga
        Condiciones = newSeg.Condiciones
        LimiteCombinado = newSeg.LimiteCombinado
    End Sub

    ''' <summary>Los mensajes de error de las condiciones; un rubro no asegurado no tiene condiciones que validar.</summary>
    Public Function ValidaCoherencia() As ArrayList
        If Paga = QuienPaga.Cliente Then Return New ArrayList
        Return Condiciones.ValidaCapa()
    End Function

    ''' <summary>La parte retenida del valor indemnizable: el valor asegurable, hasta el límite, por el factor retenido.</summary>
    Public ReadOnly Property ValorIndemnizableRetencion() As Double
        Get
            If Paga = QuienPaga.Cliente Then Return 0
            Return Math.Min(Asegurable, Condiciones.Limite) * Condiciones.FactorRetenido
        End Get
    End Property

    ''' <summary>Si el rubro está dentro del límite único combinado; los valores de TiposLimiteCombinado llevan las cifras de sus rubros.</summary>
    Public ReadOnly Property PerteneceLUC() As Boolean
        Get
            Select Case LimiteCombinado
                Case TiposLimiteCombinado.ValoresTotales : Return True
                Case TiposLimiteCombinado.LimitesIndependientes : Return False
                Case Else : Return CInt(LimiteCombinado).ToString.Contains(CInt(Rubro).ToString)
            End Select
        End Get
    End Property

End Class
