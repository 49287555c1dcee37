' Collects the results of a loss calculation at two levels: ResultadosEscenario holds the loss,
' frequency and per-building premiums of one scenario, and ResultadosAmenaza gathers every
' scenario of a set into premium totals, maximum exposures, per-building and per-layer sums and
' the scenario with the largest contribution. A scenario is filled through AgregaPerdidaDePoliza,
' AgregaPerdidaIndividual, SetEPEdificio and AgregaPrimasPorCapa, and it can be adjusted with
' AjustaIntegrabilidadPerdida. It is then passed to AgregaEscenario, which ends by emptying the
' scenario's per-building array. For reporting, GetMayoresEscenarios wraps each stored scenario in
' a ResultadosEscenarioParciales and ranks them with ComparadorEscenariosParciales. Both result
' classes write and read themselves with BinaryWriter and BinaryReader in a fixed field order, and
' their per-item arrays are filled from index 1, leaving slot 0 empty.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.IO
Imports WELTEZO.Seguro

''' <summary>
''' Resultados de un escenario en particular
''' </summary>
<CLSCompliant(True)> _
Public Class ResultadosEscenario

    ''' <summary>
    ''' Sum of all losses added to the scenario; LeeBinario replaces the whole object with the one
    ''' it reads.
    ''' </summary>
    Private mvarPerdida As New PerdidaColectivaMultiple
    Private mvarFrecuencia As Double = 0.0#
    Private mvarNombre As String = ""

    ''' <summary>
    ''' Friend so ResultadosAmenaza.AgregaEscenario can add these totals without a public property;
    ''' SetEPEdificio adds to them for each building.
    ''' </summary>
    Friend mvarPrimaDevengada As PrimaMultiple = Nothing
    Friend mvarPrimaNoDevengada As PrimaMultiple = Nothing

    ''' <summary>
    ''' Per-building premium, sized numEdificios+1 by ReDim and used from index 1; NumEdificios
    ''' reports its upper bound.
    ''' </summary>
    Private mvarEPEdificio() As PrimaMultiple
    ''' <summary>
    ''' Maps a policy key to a Double array of per-layer expected values already multiplied by
    ''' frequency, indexed from 1.
    ''' </summary>
    Private mvarPrimasPorCapa As New Hashtable

    ''' <summary>
    ''' Both constructors leave every building slot Nothing; slot 0 exists but no loop touches it.
    ''' </summary>
    Public Sub New(ByVal newFrec As Double, ByVal newName As String, ByVal numEdificios As Integer)
        mvarFrecuencia = newFrec
        mvarNombre = newName

        mvarPerdida = New PerdidaColectivaMultiple

        ' ReDim x(n) creates n+1 elements, so numEdificios = 3 gives indices 0..3 and NumEdificios
        ' returns 3.
        ReDim mvarEPEdificio(numEdificios)
        For i As Integer = 1 To numEdificios
            mvarEPEdificio(i) = Nothing
        Next

        mvarPrimaDevengada = Nothing
        mvarPrimaNoDevengada = Nothing
    End Sub
    ''' <summary>
    ''' Used by LeeBinario, which then overwrites loss, frequency, name and premiums from the
    ''' stream.
    ''' </summary>
    Public Sub New(ByVal numEdificios As Integer)
        mvarFrecuencia = 0.0#
        mvarNombre = ""
        mvarPerdida = New PerdidaColectivaMultiple
        ReDim mvarEPEdificio(numEdificios)
        For i As Integer = 1 To numEdificios
            mvarEPEdificio(i) = Nothing
        Next

        mvarPrimaDevengada = Nothing
        mvarPrimaNoDevengada = Nothing
    End Sub
    ''' <summary>
    ''' ReDim to -1 leaves an empty array, so UBound and NumEdificios return -1 and every
    ''' 1-to-NumEdificios loop, including the one in GuardarBinario, runs zero times.
    ''' </summary>
    Public Sub EliminarEPEdificio()
        ReDim mvarEPEdificio(-1)
    End Sub
    ''' <summary>
    ''' Field order here must match LeeBinario exactly: building count, loss, frequency, name,
    ''' earned and unearned premium, then one premium per building. PrimasPorCapa is not written.
    ''' </summary>
    Public Sub GuardarBinario(ByVal bw As BinaryWriter)
        bw.Write(NumEdificios)
        mvarPerdida.GuardarBinario(bw)
        bw.Write(mvarFrecuencia)
        bw.Write(mvarNombre)
        mvarPrimaDevengada.GuardarBinario(bw)
        mvarPrimaNoDevengada.GuardarBinario(bw)
        For i As Integer = 1 To NumEdificios
            mvarEPEdificio(i).GuardarBinario(bw)
        Next
    End Sub
    ''' <summary>
    ''' Reads the building count first because the constructor needs it to size the array before the
    ''' per-building premiums are read at the end.
    ''' </summary>
    Public Shared Function LeeBinario(ByVal br As BinaryReader) As ResultadosEscenario
        Dim NumEd As Integer = br.ReadInt32
        Dim S As New ResultadosEscenario(NumEd)
        S.mvarPerdida = PerdidaColectivaMultiple.LeerBinario(br)
        S.mvarFrecuencia = br.ReadDouble
        S.mvarNombre = br.ReadString
        S.mvarPrimaDevengada = PrimaMultiple.LeerBinario(br)
        S.mvarPrimaNoDevengada = PrimaMultiple.LeerBinario(br)

        For i As Integer = 1 To NumEd
            S.mvarEPEdificio(i) = PrimaMultiple.LeerBinario(br)
        Next

        Return S
    End Function
    ''' <summary>
    ''' Expected loss of each class (total, retained, human) times the scenario frequency; an
    ''' expected total loss of 1000 at frequency 0.002 gives a total component of 2.
    ''' </summary>
    ReadOnly Property ContribucionAPrima() As PrimaMultiple
        Get
            Return New PrimaMultiple(mvarPerdida.Total.Esperanza * mvarFrecuencia, _
                mvarPerdida.Retenida.Esperanza * mvarFrecuencia, mvarPerdida.Humana.Esperanza * mvarFrecuencia)
        End Get
    End Property
    ''' <summary>
    ''' Default property, so an instance can be indexed directly, as res(3); index 0 holds nothing.
    ''' </summary>
    Default ReadOnly Property EPEdificio(ByVal index As Integer) As PrimaMultiple
        Get
            Return mvarEPEdificio(index)
        End Get
    End Property
    ''' <summary>
    ''' Upper bound, not length: an array from ReDim(5) has six elements and reports 5.
    ''' </summary>
    ReadOnly Property NumEdificios() As Integer
        Get
            If mvarEPEdificio Is Nothing Then
                Return 0
            Else
                Return UBound(mvarEPEdificio)
            End If
        End Get
    End Property

    ReadOnly Property Perdida() As PerdidaColectivaMultiple
        Get
            Return mvarPerdida
        End Get
    End Property
    ReadOnly Property Frecuencia() As Double
        Get
            Return mvarFrecuencia
        End Get
    End Property
    ReadOnly Property Nombre() As String
        Get
            Return mvarNombre
        End Get
    End Property
    ''' <summary>
    ''' Returns the live table, so callers that change it change this scenario's data.
    ''' </summary>
    ReadOnly Property PrimasPorCapa() As Hashtable
        Get
            Return mvarPrimasPorCapa
        End Get
    End Property
    ''' <summary>
    ''' Rebuilds the building array at the source's size and fills each slot with a new
    ''' PrimaMultiple built from the source's slot; PrimasPorCapa is left as it was.
    ''' </summary>
    Public Sub IgualaCon(newResEscenario As ResultadosEscenario)
        mvarPerdida.IgualaCon(newResEscenario.mvarPerdida)
        mvarFrecuencia = newResEscenario.mvarFrecuencia
        mvarNombre = newResEscenario.mvarNombre
        ReDim mvarEPEdificio(newResEscenario.NumEdificios)
        For i As Integer = 1 To newResEscenario.NumEdificios
            mvarEPEdificio(i) = New PrimaMultiple(newResEscenario.mvarEPEdificio(i))
        Next
        mvarPrimaDevengada.IgualaCon(newResEscenario.mvarPrimaDevengada)
        mvarPrimaNoDevengada.IgualaCon(newResEscenario.mvarPrimaNoDevengada)
    End Sub

    ''' <summary>
    ''' Asigna la prima de un edificio y acumula las primas devengada y no devengada del escenario
    ''' </summary>
    ''' <param name="index">Building (poliza) number</param>
    ''' <param name="EP">The new prima for this poliza</param>
    Public Sub SetEPEdificio(ByVal index As Integer, ByVal EP As PrimaMultiple, _
        ByVal facDev As Double, ByVal facNoDev As Double)
        ' Copies EP into the existing slot object through IgualaCon rather than storing the
        ' reference passed in.
        mvarEPEdificio(index).IgualaCon(EP)

        ' Weights the building premium by the scenario frequency before splitting it: EP 200 at
        ' frequency 0.01 gives 2, and facDev 0.75 with facNoDev 0.25 adds 1.5 to earned and 0.5 to
        ' unearned.
        Dim PrimaTemp As PrimaMultiple = EP * Me.Frecuencia
        mvarPrimaDevengada += (PrimaTemp * facDev)
        mvarPrimaNoDevengada += (PrimaTemp * facNoDev)
    End Sub

    Public Sub AgregaPerdidaDePoliza(ByVal newloss As PerdidaColectivaMultiple)
        mvarPerdida.AgregaColectivaMultiple(newloss)
    End Sub
    Public Sub AgregaPerdidaIndividual(ByVal newloss As PerdidaIndividualMultiple)
        mvarPerdida.AgregaIndividualMultiple(newloss)
    End Sub

    ''' <summary>
    ''' Accumulates per-layer expected values times frequency for one policy key; a first call fills
    ''' a fresh array, later calls add element-wise to the stored one.
    ''' </summary>
    Public Sub AgregaPrimasPorCapa(ByVal clavePoliza As String, ByVal EspCapas() As Double, ByVal frec As Double)
        If mvarPrimasPorCapa.ContainsKey(clavePoliza) Then
            Dim a() As Double = DirectCast(mvarPrimasPorCapa.Item(clavePoliza), Double())
            ' The stored array's bound drives the loop, so EspCapas needs at least as many layers
            ' as the array first stored for this key.
            For i As Integer = 1 To UBound(a)
                a(i) = a(i) + EspCapas(i) * frec
            Next
        Else
            ' Sized from EspCapas; for example {_,100,50} with frec 0.01 stores {_,1,0.5}, and a
            ' repeat call makes it {_,2,1}.
            Dim newa(UBound(EspCapas)) As Double
            For i As Integer = 1 To UBound(newa)
                newa(i) = newa(i) + EspCapas(i) * frec
            Next
            mvarPrimasPorCapa.Add(clavePoliza, newa)
        End If
    End Sub

    ''' <summary>
    ''' Ajusta los VA Retenidos para que sean siempre menores a los totales con probabilidad dada
    ''' </summary>
    Public Function AjustaIntegrabilidadPerdida(ByVal rho As Double) As String
        ' Three early exits return an empty message without the grid search: no total loss, no
        ' retained loss, or a retained mean within 1% of the total, in which case the retained
        ' loss is set equal to the total (total 100, retained 99.5 gives 0.005).
        If Perdida.Total.Esperanza <= 0.0# Then
            Return ""
        ElseIf Perdida.Retenida.Esperanza <= 0.0# Then
            ' No hay nada que reducir, es muy "célula"
            Return ""
        ElseIf (Perdida.Total.Esperanza - Perdida.Retenida.Esperanza) / (Perdida.Total.Esperanza + 1.0E-30) < 0.01 Then
            ' Si el factor es menor a 1 por 100, ni siquiera se deben bajar ya que el ajuste
            ' ocasiona mucho error.
            mvarPerdida.mvarRetenida.IgualaCon(mvarPerdida.mvarTotal)
            Return ""
        End If

        ' Both collective losses are turned into individual distributions with the same rho so
        ' their exceedance probabilities can be compared point by point.
        Dim px As PerdidaIndividual = Perdida.Total.ConvierteEnIndividual(rho)
        Dim pxRet As PerdidaIndividual = Perdida.Retenida.ConvierteEnIndividual(rho)

        ' Si hay demasiados cambios a la prima (10%), se exige que el ajuste sea muy fino! de 
        ' lo contrario, se permite menos precisión.
        ' El 0.01 es porque así funciona mejor el algoritmo
        Dim factor As Double
        ' The step direction depends on which distribution has the larger coefficient of
        ' variation: a smaller retained one scales the retained sigma by 1.01 at each step,
        ' otherwise by 0.99.
        If pxRet.CoeficienteDeVariacion < px.CoeficienteDeVariacion Then
            factor = 1.01#
        Else
            factor = 0.99#
        End If

        ' No se hace para I y J negativas por dos razones:
        ' a) Si X-x <= 0 entonces la d.a. asociada es cero y no podemos sacar logaritmos
        ' b) Para discreteness, se explicará en la función IntegrabilidadIsOk
        ' El I global es el I que resulta de limitar los errores a 0 en todos los puntos
        Dim tempI As Double = 0.0#

        ' Can't have PMax be more than 0.99 X
        Dim S1 As Double = 0.99 * Perdida.Retenida.Expuesto

        ' To improve convergence, also limit the difference of x - PMax to 5 sigmas
        Dim S2 As Double = Perdida.Retenida.Esperanza + 5 * Perdida.Retenida(rho)

        ' Upper end of the grid is the smaller of 99% of the retained exposure and the retained
        ' mean plus five times Perdida.Retenida(rho).
        Dim Pmax As Double = Math.Min(S1, S2)

        ' Dar 20 anchos distintos al VA
        Dim ancho As Integer = 20
        ' Twenty evenly spaced points from tempI (0) to Pmax: with Pmax 190, dX is 10 and the
        ' points are 0, 10, ..., 190.
        Dim dX As Double = (Pmax - tempI) / (ancho - 1)
        Dim cves(ancho) As Double
        ' La cv es monótona decreciente con X, con lo que queremos saber qué valor de X da la CV que 
        ' deseamos. Empezamos iterando sobre X, calculamos CVs y vemos cuál es el primer y el último dX 
        ' donde la cv es mayor que la de X
        For i As Integer = 1 To ancho
            Dim X As Double = (tempI) + (i - 1) * dX
            ' Exceedance probabilities of the total loss on the grid, rounded to 10 decimals;
            ' computed once because the loop below never changes the total loss.
            cves(i) = Math.Round(px.ProbExcedencia(X), 10)
        Next

        ' Permitir un máximo de iteraciones (que el factor sea muy pequeño)
        Dim Max_iter As Integer = 20
        ' Counts passes of the outer loop; the search stops after Max_iter passes even when the
        ' condition still fails.
        Dim iter As Integer = 0

        Dim found As Boolean = True

        Dim ii As Integer = 0

        ' Buscamos el valor de X tal que la CV sea factor veces mayor que la pedida
        ' Max_iter es necesario porque a veces por discreteness no se puede lograr un factor casi 1.
        Do
            iter += 1
            found = True
            Dim cvRet(ancho) As Double
            ' Scans the grid from the largest X down; the first point where the retained
            ' exceedance is above the total's by more than 0.004 (e.g. 0.105 against 0.100)
            ' triggers one scaling of the retained sigma, a rebuilt pxRet and a fresh pass.
            For i As Integer = ancho To 1 Step -1
                ii = i
                Dim X As Double = (tempI) + (i - 1) * dX
                cvRet(i) = Math.Round(pxRet.ProbExcedencia(X), 10)
                ' Si no se cumple con la prob límite, se salen las dos iteraciones
                If (cves(i) - cvRet(i)) < -0.004 Then
                    ' Escalar sigma, no la media
                    mvarPerdida.mvarRetenida.EscalaSigmaPorFactor(factor)
                    ' The retained loss inside mvarPerdida is changed in place, so the adjustment
                    ' stays in this scenario even when the search runs out of iterations.
                    pxRet = mvarPerdida.mvarRetenida.ConvierteEnIndividual(rho)
                    found = False
                    Exit For
                End If
            Next
        Loop While Not found And iter < Max_iter

        ' When the limit is hit, ii holds the grid index of the last failing point; on success the
        ' message is empty.
        If Not found Then
            Return "Se excedió el número de iteraciones en AjustaIntegrabilidad, con I=" & ii
        Else
            Return ""
        End If
    End Function
End Class


''' <summary>
''' Resultados parciales de un escenario, donde se incluye el número de tempo para que se puedan
''' hacer estadísticas que requieran el número de tempo
''' </summary>
<Serializable(), CLSCompliant(True)> _
Public Class ResultadosEscenarioParciales

    ''' <summary>
    ''' Own instance, filled from the caller's loss through IgualaCon instead of keeping the
    ''' caller's reference.
    ''' </summary>
    Private mvarPerdida As New PerdidaColectivaMultiple
    Private mvarFrecuencia As Double = 0.0#
    Private mvarNombre As String = ""

    ''' <summary>
    ''' Tempo number and scenario index are kept so statistics can be grouped by tempo and traced
    ''' back to the scenario slot in ResultadosAmenaza.
    ''' </summary>
    Private mvarNumTempo As Integer = 0
    Private mvarNumEscenario As Integer = 0

    Public Sub New(ByVal perdida As PerdidaColectivaMultiple, ByVal frec As Double, ByVal nombre As String, ByVal numEscenario As Integer, ByVal numTempo As Integer)
        mvarFrecuencia = frec
        mvarNombre = nombre
        mvarPerdida.IgualaCon(perdida)
        mvarNumTempo = numTempo
        mvarNumEscenario = numEscenario
    End Sub

    ReadOnly Property Perdida() As PerdidaColectivaMultiple
        Get
            Return mvarPerdida
        End Get
    End Property
    ReadOnly Property Frecuencia() As Double
        Get
            Return mvarFrecuencia
        End Get
    End Property
    ReadOnly Property Nombre() As String
        Get
            Return mvarNombre
        End Get
    End Property

    ReadOnly Property Tempo() As Integer
        Get
            Return mvarNumTempo
        End Get
    End Property
    ReadOnly Property Escenario() As Integer
        Get
            Return mvarNumEscenario
        End Get
    End Property
End Class

''' <summary>
''' Ranks by expected loss alone or by expected loss times frequency.
''' </summary>
<CLSCompliant(True)> _
Public Enum Criterio
    MayorPerdida = 1
    MayorPerdidaFrecuencia = 2
End Enum
''' <summary>
''' Selects which loss component PorClase returns for ranking.
''' </summary>
<CLSCompliant(True)> _
Public Enum ClaseDePerdida
    Total = 1
    Retenida = 2
    Humana = 3
End Enum
''' <summary>
''' Sorts ResultadosEscenarioParciales in descending order of the selected value; any other object
''' type fails in DirectCast.
''' </summary>
Public Class ComparadorEscenariosParciales
    Implements IComparer

    Private mvarCriterio As Criterio
    Private mvarClase As ClaseDePerdida
    Public Sub New(ByVal crit As Criterio, ByVal clase As ClaseDePerdida)
        mvarCriterio = crit
        mvarClase = clase
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim er1 As ResultadosEscenarioParciales = DirectCast(x, ResultadosEscenarioParciales)
        Dim er2 As ResultadosEscenarioParciales = DirectCast(y, ResultadosEscenarioParciales)

        Dim d1 As Double = er1.Perdida.PorClase(mvarClase).Esperanza
        Dim d2 As Double = er2.Perdida.PorClase(mvarClase).Esperanza

        ' With this criterion a loss of 1000 at frequency 0.01 (10) ranks below a loss of 500 at
        ' frequency 0.05 (25).
        If mvarCriterio = Criterio.MayorPerdidaFrecuencia Then
            d1 = d1 * er1.Frecuencia
            d2 = d2 * er2.Frecuencia
        End If

        ' A negative difference returns 1 so the larger value goes first; if res is NaN no branch
        ' matches and the function returns its default 0.
        Dim res As Double = d1 - d2
        If res < 0.0# Then
            ' x es posterior a y
            Compare = 1
        ElseIf res = 0 Then
            ' Son iguales
            Compare = 0
        ElseIf res > 0 Then
            ' x es anterior a y
            Compare = -1
        End If
    End Function

End Class


''' <summary>
''' Aggregate over all scenarios of one set: premium totals, maximum exposures, the scenario with
''' the largest contribution, and per-building and per-layer sums.
''' </summary>
<Serializable(), CLSCompliant(True)> _
Public Class ResultadosAmenaza
    Private mvarActiva As Boolean
    Private mvarPrima As PrimaMultiple = Nothing
    Private mvarPrimaDevengada As PrimaMultiple = Nothing
    Private mvarPrimaNoDevengada As PrimaMultiple = Nothing
    ''' <summary>
    ''' Per class, the largest exposed value seen among the scenarios passed to AgregaEscenario.
    ''' </summary>
    Private mvarMaxExpuesto As PrimaMultiple = Nothing

    ''' <summary>
    ''' Largest total mvarSumaEP times frequency seen so far, and the scenario index that produced
    ''' it.
    ''' </summary>
    Private mvarEPMax As Double
    Private mvarEscPmax As Integer

    ''' <summary>
    ''' Per-scenario arrays sized by the constructor and filled by AgregaEscenario at the given
    ''' index, from 1.
    ''' </summary>
    Private mvarPerdida() As PerdidaColectivaMultiple
    Private mvarFrecuencia() As Double
    Private mvarNombre() As String

    Private mvarPrimaEdificio() As PrimaMultiple

    Private mvarPrimasPorCapa As New Hashtable

    ''' <summary>
    ''' Scenario arrays get a fresh loss, zero frequency and empty name in each slot; building slots
    ''' start as Nothing.
    ''' </summary>
    Public Sub New(ByVal newNumEscenarios As Integer, ByVal numEdificios As Integer)
        mvarActiva = True

        mvarPrima.Clear()
        mvarPrimaDevengada.Clear()
        mvarPrimaNoDevengada.Clear()

        ReDim mvarPerdida(newNumEscenarios)
        ReDim mvarFrecuencia(newNumEscenarios)
        ReDim mvarNombre(newNumEscenarios)
        For i As Integer = 1 To newNumEscenarios
            mvarPerdida(i) = New PerdidaColectivaMultiple
            mvarFrecuencia(i) = 0.0#
            mvarNombre(i) = ""
        Next

        ReDim mvarPrimaEdificio(numEdificios)
        For i As Integer = 1 To numEdificios
            mvarPrimaEdificio(i) = Nothing
        Next

        mvarEscPmax = 0
        ' A very negative start, so the first scenario added replaces it unless its value is below
        ' -1E+20.
        mvarEPMax = -1.0E+20#
    End Sub

    ''' <summary>
    ''' Deep copy delegated to the CopiaProfunda helper.
    ''' </summary>
    Public Function SuperClon() As ResultadosAmenaza
        Return WELTEZO.CopiaProfunda.CopiaProfunda.SuperClon(Me)
    End Function

    ''' <summary>
    ''' Obsolete with the error flag set to True, so any call to it fails to compile; SuperClon
    ''' replaces it.
    ''' </summary>
    <Obsolete("Reemplazar este método con SuperClon", True)>
    Public Sub IgualaCon(newR As ResultadosAmenaza)
        mvarActiva = newR.mvarActiva
        mvarPrima.IgualaCon(newR.mvarPrima)
        mvarPrimaDevengada.IgualaCon(newR.mvarPrimaDevengada)
        mvarPrimaNoDevengada.IgualaCon(newR.mvarPrimaNoDevengada)

        ReDim mvarPerdida(newR.NumEscenarios)
        ReDim mvarFrecuencia(newR.NumEscenarios)
        ReDim mvarNombre(newR.NumEscenarios)
        For i As Integer = 1 To newR.NumEscenarios
            mvarPerdida(i) = New PerdidaColectivaMultiple
            mvarPerdida(i).IgualaCon(newR.mvarPerdida(i))
            mvarFrecuencia(i) = newR.mvarFrecuencia(i)
            mvarNombre(i) = newR.mvarNombre(i)
        Next

        ReDim mvarPrimaEdificio(newR.NumEdificios)
        For i As Integer = 1 To newR.NumEdificios
            mvarPrimaEdificio(i) = New PrimaMultiple(newR.mvarPrimaEdificio(i))
        Next

        mvarEPMax = newR.mvarEPMax
        mvarEscPmax = newR.mvarEscPmax
    End Sub

    ReadOnly Property PrimasPorCapa() As Hashtable
        Get
            Return mvarPrimasPorCapa
        End Get
    End Property
    ReadOnly Property MaximoValorExpuesto() As PrimaMultiple
        Get
            Return mvarMaxExpuesto
        End Get
    End Property
    ''' <summary>
    ''' Stays at -1E+20, and NumEscenarioCrítico at 0, until AgregaEscenario runs.
    ''' </summary>
    ReadOnly Property ContribucionMaximaPrima() As Double
        Get
            Return mvarEPMax
        End Get
    End Property
    ReadOnly Property NumEscenarioCrítico() As Integer
        Get
            Return mvarEscPmax
        End Get
    End Property
    Default ReadOnly Property PrimaEdificio(ByVal index As Integer) As PrimaMultiple
        Get
            Return mvarPrimaEdificio(index)
        End Get
    End Property
    ReadOnly Property Prima() As PrimaMultiple
        Get
            Return mvarPrima
        End Get
    End Property
    ReadOnly Property PrimaNoDevengada() As PrimaMultiple
        Get
            Return mvarPrimaNoDevengada
        End Get
    End Property
    ReadOnly Property PrimaDevengada() As PrimaMultiple
        Get
            Return mvarPrimaDevengada
        End Get
    End Property
    ReadOnly Property Perdida(ByVal numEscenario As Integer) As PerdidaColectivaMultiple
        Get
            Return mvarPerdida(numEscenario)
        End Get
    End Property
    Property Activa() As Boolean
        Get
            Return mvarActiva
        End Get
        Set(ByVal Value As Boolean)
            mvarActiva = Value
        End Set
    End Property
    ReadOnly Property Frecuencia(ByVal index As Integer) As Double
        Get
            Return mvarFrecuencia(index)
        End Get
    End Property
    ReadOnly Property NombreEscenario(ByVal numEscenario As Integer) As String
        Get
            Return mvarNombre(numEscenario)
        End Get
    End Property
    ''' <summary>
    ''' As in ResultadosEscenario, the upper bound of an array used from 1, not its length.
    ''' </summary>
    ReadOnly Property NumEscenarios() As Integer
        Get
            If mvarPerdida Is Nothing Then
                Return 0
            Else
                Return UBound(mvarPerdida)
            End If
        End Get
    End Property

    ReadOnly Property NumEdificios() As Integer
        Get
            If mvarPrimaEdificio Is Nothing Then
                Return 0
            Else
                Return UBound(mvarPrimaEdificio)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Call once per scenario after all its SetEPEdificio and AgregaPrimasPorCapa calls, since it
    ''' ends by emptying the scenario's building array.
    ''' </summary>
    Public Sub AgregaEscenario(ByVal index As Integer, ByRef newEsc As ResultadosEscenario)
        mvarPrima += newEsc.ContribucionAPrima
        mvarPrimaDevengada += newEsc.mvarPrimaDevengada
        mvarPrimaNoDevengada += newEsc.mvarPrimaNoDevengada

        ' Maximums are tracked per class independently, so the three maxima may come from
        ' different scenarios.
        If newEsc.Perdida.Total.Expuesto > mvarMaxExpuesto.Total Then
            mvarMaxExpuesto.mvarTotal = newEsc.Perdida.Total.Expuesto
        End If
        If newEsc.Perdida.Retenida.Expuesto > mvarMaxExpuesto.Retenida Then
            mvarMaxExpuesto.mvarRetenida = newEsc.Perdida.Retenida.Expuesto
        End If
        If newEsc.Perdida.Humana.Expuesto > mvarMaxExpuesto.Humana Then
            mvarMaxExpuesto.mvarHumana = newEsc.Perdida.mvarHumana.Expuesto
        End If


        ' Copies the loss into the slot object created by the constructor; index must lie between
        ' 1 and NumEscenarios.
        mvarPerdida(index).IgualaCon(newEsc.Perdida)
        mvarFrecuencia(index) = newEsc.Frecuencia
        mvarNombre(index) = newEsc.Nombre

        ' The critical scenario is chosen by mvarSumaEP of the total loss weighted by frequency,
        ' e.g. 5000 at 0.001 (5) beats 2000 at 0.002 (4); ties keep the earlier scenario because
        ' the test is strict.
        Dim tempEP As Double = newEsc.Perdida.mvarTotal.mvarSumaEP * newEsc.Frecuencia
        If tempEP > mvarEPMax Then
            mvarEPMax = tempEP
            mvarEscPmax = index
        End If

        ' Adds frequency-weighted building premiums, so each slot ends as the sum over scenarios
        ' of EP times frequency for that building.
        For i As Integer = 1 To newEsc.NumEdificios
            mvarPrimaEdificio(i) += (newEsc.EPEdificio(i) * newEsc.Frecuencia)
        Next

        Dim it As IDictionaryEnumerator = newEsc.PrimasPorCapa.GetEnumerator
        Do While it.MoveNext
            Dim de As DictionaryEntry = DirectCast(it.Current, DictionaryEntry)
            ' Keys already present are added element-wise, with the stored array's bound driving
            ' the loop.
            If mvarPrimasPorCapa.ContainsKey(de.Key) Then
                Dim arry As Double() = DirectCast(mvarPrimasPorCapa.Item(de.Key), Double())
                Dim arrys As Double() = DirectCast(de.Value, Double())

                For i As Integer = 1 To UBound(arry)
                    arry(i) = arry(i) + arrys(i)
                Next

            Else
                ' A new key stores the scenario's own array object, so later merges here also
                ' change that scenario's PrimasPorCapa entry.
                mvarPrimasPorCapa.Add(de.Key, de.Value)
            End If
        Loop

        ' Make room for a lotta data
        newEsc.EliminarEPEdificio()
    End Sub


    ''' <summary>
    ''' ReDim to 0 leaves only the unused slot, so NumEdificios becomes 0 and GuardarDatos writes no
    ''' building premiums.
    ''' </summary>
    Public Sub EliminaPrimasPorEdificio()
        ReDim mvarPrimaEdificio(0)
    End Sub

    ''' <summary>
    ''' Returns Nothing for an inactive set; otherwise the NumMayores largest scenarios under the
    ''' chosen class and criterion, each tagged with NumTempo.
    ''' </summary>
    Public Function GetMayoresEscenarios(ByVal Tipo As ClaseDePerdida, ByVal NumMayores As Integer, _
    ByVal NumTempo As Integer, ByVal MiCriterio As Criterio) As ArrayList
        ' Igual se va a necesitar el función general GetScenarios(), ahí se suman las frecuencias independientes,
        ' en una nueva clase que podría ser ResultadosEscenarioParciales porque permitiría iterar después, si lo 
        ' consideramos necesario.
        ' Usan el criterio ComparadorImportanciadePerdida pero con el valor aplicado a Escenarios Parciales (que 
        ' es el Component)
        If Not Activa Then Return Nothing

        Dim ms As New ArrayList

        For i As Integer = 1 To NumEscenarios
            Dim er As New ResultadosEscenarioParciales _
             (mvarPerdida(i), mvarFrecuencia(i), mvarNombre(i), i, NumTempo)
            ms.Add(er)
        Next

        ' Ordenar por pérdida esperada
        Dim cerc As New ComparadorEscenariosParciales(MiCriterio, Tipo)

        ' ArrayList.Sort is not stable, so scenarios with equal values may come out in any order.
        ms.Sort(cerc)

        ' Takes the first NumMayores after sorting: 50 scenarios and NumMayores 10 give 10,
        ' NumMayores 80 gives all 50, and a negative NumMayores makes GetRange throw.
        Return ms.GetRange(0, Math.Min(NumMayores, ms.Count))

    End Function

    ''' <summary>
    ''' Written order must match CargarDatos: two counts, active flag, four premium objects, the
    ''' critical value and index, then loss, frequency and name per scenario, then building
    ''' premiums. PrimasPorCapa is not saved.
    ''' </summary>
    Public Sub GuardarDatos(ByRef bw As BinaryWriter)
        Try
            bw.Write(NumEscenarios)
            bw.Write(NumEdificios)
            bw.Write(mvarActiva)
            mvarPrima.GuardarBinario(bw)
            mvarPrimaDevengada.GuardarBinario(bw)
            mvarPrimaNoDevengada.GuardarBinario(bw)
            mvarMaxExpuesto.GuardarBinario(bw)
            bw.Write(mvarEPMax)
            bw.Write(mvarEscPmax)
            For i As Integer = 1 To NumEscenarios
                mvarPerdida(i).GuardarBinario(bw)
                bw.Write(mvarFrecuencia(i))
                bw.Write(mvarNombre(i))
            Next
            For i As Integer = 1 To NumEdificios
                mvarPrimaEdificio(i).GuardarBinario(bw)
            Next

        Catch ex As Exception
            ' Any failure is rethrown as a Win32Exception whose message carries the original text
            ' with a prefix; the original exception type is not kept.
            Throw New Win32Exception("(SaveData) " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The two counts are read before the Try, so a failure there is not wrapped; they size the
    ''' arrays the loops fill.
    ''' </summary>
    Public Shared Function CargarDatos(ByRef br As BinaryReader) As ResultadosAmenaza
        Dim numEscenarios As Integer = br.ReadInt32
        Dim numEdificios As Integer = br.ReadInt32
        Dim Rf As ResultadosAmenaza

        Try
            ' The constructor creates slot objects that the loops below replace with the ones read
            ' from the stream.
            Rf = New ResultadosAmenaza(numEscenarios, numEdificios)
            Rf.mvarActiva = br.ReadBoolean
            Rf.mvarPrima = PrimaMultiple.LeerBinario(br)
            Rf.mvarPrimaDevengada = PrimaMultiple.LeerBinario(br)
            Rf.mvarPrimaNoDevengada = PrimaMultiple.LeerBinario(br)
            Rf.mvarMaxExpuesto = PrimaMultiple.LeerBinario(br)
            Rf.mvarEPMax = br.ReadDouble
            Rf.mvarEscPmax = br.ReadInt32
            For i As Integer = 1 To numEscenarios
                Rf.mvarPerdida(i) = PerdidaColectivaMultiple.LeerBinario(br)
                Rf.mvarFrecuencia(i) = br.ReadDouble
                Rf.mvarNombre(i) = br.ReadString
            Next

            For i As Integer = 1 To numEdificios
                Rf.mvarPrimaEdificio(i) = PrimaMultiple.LeerBinario(br)
            Next
        Catch ex As Exception
            Throw New Win32Exception("(LoadData) " & ex.Message)
        End Try
        Return Rf
    End Function
End Class
