''' <summary>
''' Esta clase incluye tres pérdidas colectivas, correspondientes a la pérdida total,
''' retenida y humana.
''' </summary>
<CLSCompliant(True), Serializable()>
Public Class PerdidaColectivaMultiple
    ''' <summary>
    ''' The three losses are created by these initializers as well as by the constructors. The
    ''' three-argument constructor relies on the initializers having run.
    ''' </summary>
    Friend mvarTotal As New PerdidaColectiva
    Friend mvarRetenida As New PerdidaColectiva
    Friend mvarHumana As New PerdidaColectiva
    Sub New()
        mvarTotal = New PerdidaColectiva
        mvarRetenida = New PerdidaColectiva
        mvarHumana = New PerdidaColectiva
    End Sub

    ''' <summary>
    ''' Values are copied into fresh objects, so the new instance shares no object with newLoss.
    ''' </summary>
    Sub New(newLoss As PerdidaColectivaMultiple)
        mvarTotal = New PerdidaColectiva
        mvarRetenida = New PerdidaColectiva
        mvarHumana = New PerdidaColectiva
        mvarTotal.IgualaCon(newLoss.mvarTotal)
        mvarRetenida.IgualaCon(newLoss.Retenida)
        mvarHumana.IgualaCon(newLoss.Humana)
    End Sub

    Sub New(newTotal As PerdidaColectiva, newRetenida As PerdidaColectiva, newHumana As PerdidaColectiva)
        mvarTotal.IgualaCon(newTotal) : mvarRetenida.IgualaCon(newRetenida) : mvarHumana.IgualaCon(newHumana)
    End Sub

    Public Sub GuardarBinario(bw As IO.BinaryWriter)
        mvarTotal.GuardaBinario(bw)
        mvarRetenida.GuardaBinario(bw)
        mvarHumana.GuardaBinario(bw)
    End Sub

    ''' <summary>
    ''' Reads total, retained and human in the order GuardarBinario wrote them.
    ''' </summary>
    Public Shared Function LeerBinario(br As IO.BinaryReader) As PerdidaColectivaMultiple
        LeerBinario = New PerdidaColectivaMultiple
        LeerBinario.mvarTotal.LeerBinario(br)
        LeerBinario.mvarRetenida.LeerBinario(br)
        LeerBinario.mvarHumana.LeerBinario(br)
    End Function

    Sub IgualaCon(newP As PerdidaColectivaMultiple)
        mvarTotal.IgualaCon(newP.mvarTotal)
        mvarRetenida.IgualaCon(newP.mvarRetenida)
        mvarHumana.IgualaCon(newP.mvarHumana)
    End Sub


    ''' <summary>
    ''' Returns the stored object itself, so changes made through it alter this instance. An unknown
    ''' class gives Nothing.
    ''' </summary>
    Default ReadOnly Property PorClase(clase As ClaseDePerdida) As PerdidaColectiva
        Get
            Select Case clase
                Case ClaseDePerdida.Total
                    Return mvarTotal
                Case ClaseDePerdida.Retenida
                    Return mvarRetenida
                Case ClaseDePerdida.Humana
                    Return mvarHumana
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ReadOnly Property Total As PerdidaColectiva
        Get
            Return mvarTotal
        End Get
    End Property
    ReadOnly Property Retenida As PerdidaColectiva
        Get
            Return mvarRetenida
        End Get
    End Property
    ReadOnly Property Humana As PerdidaColectiva
        Get
            Return mvarHumana
        End Get
    End Property
    Sub AgregaColectivaMultiple(p1 As PerdidaColectivaMultiple)
        mvarTotal.AgregaPerdidaPorPoliza(p1.mvarTotal)
        mvarRetenida.AgregaPerdidaPorPoliza(p1.mvarRetenida)
        mvarHumana.AgregaPerdidaPorPoliza(p1.mvarHumana)
    End Sub

    Sub AgregaIndividualMultiple(p1 As PerdidaIndividualMultiple)
        mvarTotal.AgregaIndividual(p1.mvarTotal)
        mvarRetenida.AgregaIndividual(p1.mvarRetenida)
        mvarHumana.AgregaIndividual(p1.mvarHumana)
    End Sub

    Sub Clear()
        mvarTotal.Clear()
        mvarRetenida.Clear()
        mvarHumana.Clear()
    End Sub
    ''' <summary>
    ''' Each class is scaled by PerdidaColectiva's operator and copied into a new instance; P is not
    ''' changed.
    ''' </summary>
    Public Shared Operator *(P As PerdidaColectivaMultiple, c As Double) As PerdidaColectivaMultiple
        Dim Rdo As New PerdidaColectivaMultiple
        Rdo.mvarTotal.IgualaCon(P.mvarTotal * c)
        Rdo.mvarRetenida.IgualaCon(P.mvarRetenida * c)
        Rdo.mvarHumana.IgualaCon(P.mvarHumana * c)
        Return Rdo
    End Operator

    Shared Function Nula() As PerdidaColectivaMultiple
        Return New PerdidaColectivaMultiple With {
                .mvarTotal = PerdidaColectiva.Nula,
                .mvarRetenida = PerdidaColectiva.Nula,
                .mvarHumana = PerdidaColectiva.Nula}
    End Function


    ''' <summary>
    ''' EspCapas is resized to indices 0..NumCapas. For the Retenida type, slot 1 gets the retained
    ''' expected loss and this same instance is returned, not a copy. For Bruta and Neta, the total
    ''' loss is turned into an individual loss, the layers are applied through it (passing
    ''' EspCapas), and the collective loss is corrected. Any other type throws.
    ''' </summary>
    Function AplicaLimitePoliza(Cabpol As Seguro.CabezaPoliza,
                                rho As Double,
                                ByRef EspCapas() As Double) As PerdidaColectivaMultiple
        ReDim EspCapas(Cabpol.NumCapas)
        Select Case Cabpol.Tipo
            Case Seguro.TiposPoliza.Retenida
                EspCapas(1) = Retenida.Esperanza
                Return Me
            Case Seguro.TiposPoliza.Bruta
                Dim perdidaTotalIndividual As PerdidaIndividual =
                    Me.mvarTotal.ConvierteEnIndividual(rho)
                Dim PerdidaDespuesPoliza As PerdidaIndividualMultiple =
                    perdidaTotalIndividual.AplicaCapasMultiple(Cabpol, EspCapas)
                Return CorrigePorPoliza(PerdidaDespuesPoliza, rho)
            Case Seguro.TiposPoliza.Neta
                Dim perdidaTotalIndividual As PerdidaIndividual =
                    Me.mvarTotal.ConvierteEnIndividual(rho)
                Dim PerdidaDespuesPoliza As PerdidaIndividualMultiple =
                    perdidaTotalIndividual.AplicaCapasMultiple(Cabpol, EspCapas)
                Return CorrigePorPoliza(PerdidaDespuesPoliza, rho)
            Case Else
                Throw New IndexOutOfRangeException("Desde Aplica Límite Póliza: tipo de póliza incorrecto")
        End Select
    End Function

    ''' <summary>
    ''' Total and retained are rebuilt from the post-policy losses. The human loss is copied
    ''' unchanged through the constructor.
    ''' </summary>
    Function CorrigePorPoliza(PerdidaDespuesPoliza As PerdidaIndividualMultiple,
                           rho As Double) As PerdidaColectivaMultiple
        Dim TotalCorregida As PerdidaColectiva
        Dim RetenidaCorregida As PerdidaColectiva
        TotalCorregida = Me.mvarTotal.CorrigePorPoliza(PerdidaDespuesPoliza.Total, rho)
        RetenidaCorregida = Me.mvarRetenida.CorrigePorPoliza(PerdidaDespuesPoliza.Retenida, rho)
        Return New PerdidaColectivaMultiple(TotalCorregida, RetenidaCorregida, mvarHumana)
    End Function

    ''' <summary>
    ''' Index 0 is unused and left at 0. Each of slots 1..3 holds the net-to-gross expected-loss
    ''' ratio for total, retained and human; for example, 150 net over 200 gross gives 0.75. A zero
    ''' gross value gives 1. PrimaMultiple.MultiplicaPorFactores reads the same indices.
    ''' </summary>
    Shared Function CocientesDeEsperanzas(pBruta As PerdidaColectivaMultiple, pNeta As PerdidaColectivaMultiple) As Double()
        Dim FactSev(3) As Double
        If pBruta.mvarTotal.mvarSumaEP = 0 Then
            FactSev(1) = 1
        Else
            FactSev(1) = pNeta.mvarTotal.mvarSumaEP / pBruta.mvarTotal.mvarSumaEP
        End If

        If pBruta.mvarRetenida.mvarSumaEP = 0 Then
            FactSev(2) = 1
        Else
            FactSev(2) = pNeta.mvarRetenida.mvarSumaEP / pBruta.mvarRetenida.mvarSumaEP
        End If

        If pBruta.mvarHumana.mvarSumaEP = 0 Then
            FactSev(3) = 1
        Else
            FactSev(3) = pNeta.mvarHumana.mvarSumaEP / pBruta.mvarHumana.mvarSumaEP
        End If

        Return FactSev
    End Function
End Class
