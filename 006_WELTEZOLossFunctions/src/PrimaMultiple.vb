''' <summary>
''' Keeps three amounts, one each for total, retained and human loss. It accumulates the expected
''' losses of individual or collective multiple losses. Addition and scaling work component by
''' component, and as a structure it is copied on assignment. MultiplicaPorFactores expects factors
''' at indices 1..3, the layout returned by PerdidaColectivaMultiple.CocientesDeEsperanzas, and
''' persistence uses three doubles in a fixed order.
''' </summary>
<CLSCompliant(True), Serializable()>
Public Structure PrimaMultiple
#Region " Responsabilidades y atributos"
    Friend mvarTotal, mvarRetenida, mvarHumana As Double

#End Region

#Region " Persistencia "
    Public Sub GuardarBinario(bw As IO.BinaryWriter)
        bw.Write(mvarTotal)
        bw.Write(mvarRetenida)
        bw.Write(mvarHumana)
    End Sub
    ''' <summary>
    ''' Reads in the same order GuardarBinario writes: total, retained, human.
    ''' </summary>
    Public Shared Function LeerBinario(br As IO.BinaryReader) As PrimaMultiple
        Return New PrimaMultiple With
        {.mvarTotal = br.ReadDouble,
         .mvarRetenida = br.ReadDouble,
         .mvarHumana = br.ReadDouble
         }
    End Function

#End Region


#Region " Constructores "
    Sub New(prima As PrimaMultiple)
        mvarTotal = prima.mvarTotal
        mvarRetenida = prima.mvarRetenida
        mvarHumana = prima.mvarHumana
    End Sub

    Sub New(total As Double, retenida As Double, humana As Double)
        mvarTotal = total
        mvarRetenida = retenida
        mvarHumana = humana
    End Sub
#End Region

#Region " Acceso a atributos"
    ''' <summary>
    ''' A class outside the three cases falls out of the Select and returns the Double default, 0.
    ''' </summary>
    Default ReadOnly Property PorClase(clase As ClaseDePerdida) As Double
        Get
            Select Case clase
                Case ClaseDePerdida.Total
                    Return mvarTotal
                Case ClaseDePerdida.Retenida
                    Return mvarRetenida
                Case ClaseDePerdida.Humana
                    Return mvarHumana
            End Select
        End Get
    End Property

    ReadOnly Property Total As Double
        Get
            Return mvarTotal
        End Get
    End Property
    ReadOnly Property Retenida As Double
        Get
            Return mvarRetenida
        End Get
    End Property
    ReadOnly Property Humana As Double
        Get
            Return mvarHumana
        End Get
    End Property
#End Region

    Public Sub Clear()
        mvarTotal = 0
        mvarRetenida = 0
        mvarHumana = 0
    End Sub

    Public Shared Operator +(P1 As PrimaMultiple, P2 As PrimaMultiple) As PrimaMultiple
        ' A structure local starts with all fields at 0, and each field is then assigned.
        Dim Rdo As PrimaMultiple
        Rdo.mvarTotal = P1.mvarTotal + P2.mvarTotal
        Rdo.mvarRetenida = P1.mvarRetenida + P2.mvarRetenida
        Rdo.mvarHumana = P1.mvarHumana + P2.mvarHumana
        Return Rdo
    End Operator


    ''' <summary>
    ''' Adds the Esperanza of each individual component to the matching amount.
    ''' </summary>
    Public Sub AgregaIndividualMultiple(p1 As PerdidaIndividualMultiple)
        mvarTotal = mvarTotal + p1.mvarTotal.Esperanza
        mvarRetenida = mvarRetenida + p1.mvarRetenida.Esperanza
        mvarHumana = mvarHumana + p1.mvarHumana.Esperanza
    End Sub

    ''' <summary>
    ''' Adds the summed expected loss of each class, read directly from the collective sums.
    ''' </summary>
    Public Sub AgregaColectivaMultiple(p As PerdidaColectivaMultiple)
        mvarTotal = mvarTotal + p.Total.mvarSumaEP
        mvarRetenida = mvarRetenida + p.Retenida.mvarSumaEP
        mvarHumana = mvarHumana + p.Humana.mvarSumaEP
    End Sub

    ''' <summary>
    ''' Uses indices 1..3 and ignores index 0, so the array needs at least four elements.
    ''' </summary>
    Public Sub MultiplicaPorFactores(factRetencion As Double())
        mvarTotal *= factRetencion(1)
        mvarRetenida *= factRetencion(2)
        mvarHumana *= factRetencion(3)
    End Sub

    ''' <summary>
    ''' Returns a scaled copy; P itself is unchanged because it is passed by value.
    ''' </summary>
    Public Shared Operator *(P As PrimaMultiple, constante As Double) As PrimaMultiple
        Dim Rdo As PrimaMultiple
        Rdo.mvarTotal = P.mvarTotal * constante
        Rdo.mvarRetenida = P.mvarRetenida * constante
        Rdo.mvarHumana = P.mvarHumana * constante
        Return Rdo
    End Operator

    Public Sub IgualaCon(newPrimaMultiple As PrimaMultiple)
        mvarTotal = newPrimaMultiple.mvarTotal
        mvarRetenida = newPrimaMultiple.mvarRetenida
        mvarHumana = newPrimaMultiple.mvarHumana
    End Sub
End Structure
