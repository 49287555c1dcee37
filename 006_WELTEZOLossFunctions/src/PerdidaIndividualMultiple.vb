''' <summary>
''' Esta clase almacena la pérdida individual total, retenida y humana
''' </summary>
<CLSCompliant(True), Serializable()>
Public Class PerdidaIndividualMultiple
#Region " Responsabilidades y atributos "
    ''' <summary>
    ''' Pérdida aleatoria, total y neta, en función de la representación instrumental.
    ''' Tendrá en cuenta si se cede a una nube, pero no tiene en cuenta, en principio, los límites de póliza.
    ''' </summary>
    ''' <remarks>Los límites_máximos de las pólizas deberán tenerse en cuenta en el proceso de agregación política</remarks>
    Friend mvarTotal As PerdidaIndividual

    ''' <summary>
    ''' Pérdida aleatoria, solo incluye la retenida por las empresas, en función de la representación instrumental.
    ''' Tendrá en cuenta la cesión a nube, pero no tiene en cuenta, en principio, los límites de póliza.
    ''' </summary>
    ''' <remarks>Los límites_máximos de las pólizas deberán tenerse en cuenta en el proceso de agregación política </remarks>
    Friend mvarRetenida As PerdidaIndividual

    ''' <summary>
    ''' Pérdida aleatoria, en función de la representación instrumental, correspondiente a la participación humana
    ''' </summary>
    Friend mvarHumana As PerdidaIndividual
#End Region


#Region " Constructores "
    Sub New()
        mvarTotal = New PerdidaIndividual
        mvarRetenida = New PerdidaIndividual
        mvarHumana = New PerdidaIndividual
    End Sub

    ''' <summary>
    ''' The arguments' values are copied into new instances, so later changes to the arguments do
    ''' not reach this object.
    ''' </summary>
    Sub New(pTotal As PerdidaIndividual, pRetenida As PerdidaIndividual, pHumana As PerdidaIndividual)
        mvarTotal = New PerdidaIndividual
        mvarRetenida = New PerdidaIndividual
        mvarHumana = New PerdidaIndividual
        mvarTotal.IgualaCon(pTotal)
        mvarRetenida.IgualaCon(pRetenida)
        mvarHumana.IgualaCon(pHumana)
    End Sub
#End Region

#Region " Acceso a Atributos "

    ''' <summary>
    ''' This returns the internal instance, not a copy.
    ''' </summary>
    ReadOnly Property Total As PerdidaIndividual
        Get
            Return mvarTotal
        End Get
    End Property
    ReadOnly Property Retenida As PerdidaIndividual
        Get
            Return mvarRetenida
        End Get
    End Property
    ReadOnly Property Humana As PerdidaIndividual
        Get
            Return mvarHumana
        End Get
    End Property
#End Region

    Shared Function Nula() As PerdidaIndividualMultiple
        Return New PerdidaIndividualMultiple(
            PerdidaIndividual.Nula,
            PerdidaIndividual.Nula,
            PerdidaIndividual.Nula)
    End Function

    Shared Operator +(P1 As PerdidaIndividualMultiple, P2 As PerdidaIndividualMultiple) _
        As PerdidaIndividualMultiple
        Dim Res As New PerdidaIndividualMultiple
        Res.mvarTotal.IgualaCon(P1.mvarTotal + P2.mvarTotal)
        Res.mvarRetenida.IgualaCon(P1.mvarRetenida + P2.mvarRetenida)
        Res.mvarHumana.IgualaCon(P1.mvarHumana + P2.mvarHumana)
        Return Res
    End Operator

    ''' <summary>
    ''' The initializer replaces the instances created by New() with each class's relative form.
    ''' </summary>
    Function ToRelative() As PerdidaIndividualMultiple
        Return New PerdidaIndividualMultiple With
        {
        .mvarTotal = Me.mvarTotal.ToRelative,
        .mvarHumana = Me.mvarHumana.ToRelative,
        .mvarRetenida = Me.mvarRetenida.ToRelative
        }
    End Function

    ''' <summary>
    ''' Hazards are read from slot 1 up, and slot 0 of PorAmenaza is never used. Each hazard's loss
    ''' is copied before combining, so the inputs are not shared with the result.
    ''' </summary>
    Shared Function CombinaVariasAmenazas(PorAmenaza As PerdidaIndividualMultiple()) As PerdidaIndividualMultiple
        Dim ncAmenazas As Integer = UBound(PorAmenaza)
        Dim auxT(ncAmenazas) As PerdidaIndividual
        Dim auxR(ncAmenazas) As PerdidaIndividual
        Dim auxH(ncAmenazas) As PerdidaIndividual
        Dim RdoT, RdoR, RdoH As PerdidaIndividual
        For i As Integer = 1 To ncAmenazas
            auxT(i) = New PerdidaIndividual
            auxR(i) = New PerdidaIndividual
            auxH(i) = New PerdidaIndividual

            auxT(i).IgualaCon(PorAmenaza(i).mvarTotal)
            auxR(i).IgualaCon(PorAmenaza(i).mvarRetenida)
            auxH(i).IgualaCon(PorAmenaza(i).mvarHumana)

        Next
        RdoT = PerdidaIndividual.CombinaAmenazas(auxT)
        RdoR = PerdidaIndividual.CombinaAmenazas(auxR)
        RdoH = PerdidaIndividual.CombinaAmenazas(auxH)

        Return New PerdidaIndividualMultiple(RdoT, RdoR, RdoH)
    End Function

End Class
