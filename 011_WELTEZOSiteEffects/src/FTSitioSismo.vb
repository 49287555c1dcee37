''' <summary>
''' Clase que almacena las FT para un determinado sitio
''' </summary>
<CLSCompliant(True)>
Public Class FTSitioSismo
    Implements IREfectosSitio

    ''' <summary>
    ''' Leaves every array Nothing, so the count properties return 0 until the arrays are set
    ''' through the XML properties or Iguala.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each count becomes an upper bound, so slot 0 of every dimension is spare and indexes 1 to
    ''' the count are the usable ones; new elements start at zero.
    ''' </summary>
    Public Sub New(ByVal newNumTipos As Integer, ByVal newNumNiveles As Integer, ByVal newNumPeriodos As Integer)
        mvarTs = 0
        mvarSuelo = 0
        ReDim mvarFT(newNumTipos, newNumNiveles, newNumPeriodos)
        ReDim mvarPeriodos(newNumPeriodos)
        ReDim mvarAcel(newNumNiveles)
    End Sub

    Public Sub New(newNumTipos As Integer, newAcel() As Double, newPeriods() As Double)
        mvarTs = 0
        mvarSuelo = 0

        ' The counts come from the upper bounds of the passed arrays, so an acceleration array
        ' with bounds 0..2 yields two levels; slot 0 is copied as well.
        Dim numNiveles As Integer = UBound(newAcel)
        Dim numPeriodos As Integer = UBound(newPeriods)

        ReDim mvarFT(newNumTipos, numNiveles, numPeriodos)
        ReDim mvarPeriodos(numPeriodos)
        ReDim mvarAcel(numNiveles)
        For i As Integer = 0 To numPeriodos
            mvarPeriodos(i) = newPeriods(i)
        Next

        For i As Integer = 0 To numNiveles
            mvarAcel(i) = newAcel(i)
        Next
        HazNula()
    End Sub
    Private mvarTs As Double = 0
    ''' <summary>
    ''' Periodo del sitio
    ''' </summary>
    Public Property PeriodoDeSitio As Double
        Get
            Return mvarTs
        End Get
        Set(value As Double)
            mvarTs = value
        End Set
    End Property

    Private mvarSuelo As Byte = 0
    Public Property TipoDeSuelo As Byte
        Get
            Return mvarSuelo
        End Get
        Set(value As Byte)
            mvarSuelo = value
        End Set
    End Property

    ''' <summary>
    ''' Transfer function values are indexed (tipo de sismo, nivel, periodo) and stored in single
    ''' precision; mvarPeriodos and mvarAcel hold the period and acceleration for each index along
    ''' the third and second dimensions.
    ''' </summary>
    Private mvarFT(,,) As Single
    Private mvarPeriodos() As Double
    Private mvarAcel() As Double

    ''' <summary>
    ''' The counts come from mvarFT's upper bounds, not from the period or level arrays, so the two
    ''' can disagree after PeriodosXml or NivelesXml is set on its own.
    ''' </summary>
    Public ReadOnly Property NumPeriodos As Integer
        Get
            If mvarFT Is Nothing Then
                Return 0
            Else
                Return UBound(mvarFT, 3)
            End If
        End Get
    End Property

    Public ReadOnly Property NumNiveles As Integer
        Get
            If mvarFT Is Nothing Then
                Return 0
            Else
                Return UBound(mvarFT, 2)
            End If
        End Get
    End Property

    Public ReadOnly Property NumTiposSismo As Integer
        Get
            If mvarFT Is Nothing Then
                Return 0
            Else
                Return UBound(mvarFT, 1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Get the i-th period
    ''' </summary>
    Default Public ReadOnly Property Periodo(index As Integer) As Double
        Get
            ' The bound comes from the transfer function's third dimension, and index 0 is
            ' rejected even though the array has that slot.
            If index > 0 And index <= NumPeriodos Then
                Return mvarPeriodos(index)
            Else
                Throw New IndexOutOfRangeException("From Periodo")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Asigna un valor a la Funci칩n de transferencia
    ''' </summary>
    Public Sub SetFTValue(ByVal iTipo As Integer, ByVal iNivel As Integer, ByVal iPeriodo As Integer, ByVal z As Double)
        ' Indexes must run from 1 to the matching count; the Double is narrowed to Single when
        ' stored.
        If iTipo < 1 Or iTipo > NumTiposSismo Then Throw New IndexOutOfRangeException()
        If iNivel < 1 Or iNivel > NumNiveles Then Throw New IndexOutOfRangeException()
        If iPeriodo < 1 Or iPeriodo > NumPeriodos Then Throw New IndexOutOfRangeException()
        mvarFT(iTipo, iNivel, iPeriodo) = z
    End Sub

    ''' <summary>
    ''' Devuelve un valor de la funcion de transferencia
    ''' </summary>
    Public Function GetFTValue(ByVal iTipo As Integer, ByVal iNivel As Integer, ByVal iPeriodo As Integer) As Single
        If iTipo < 1 Or iTipo > NumTiposSismo Then Throw New IndexOutOfRangeException()
        If iNivel < 1 Or iNivel > NumNiveles Then Throw New IndexOutOfRangeException()
        If iPeriodo < 1 Or iPeriodo > NumPeriodos Then Throw New IndexOutOfRangeException()
        Return mvarFT(iTipo, iNivel, iPeriodo)
    End Function

    ''' <summary>
    ''' Make the transfer function = 1
    ''' </summary>
    Public Sub HazUnitaria()
        ' Runs from 0 so the spare slots are set as well; mvarFT must already be allocated.
        For jPeriodo As Integer = 0 To NumPeriodos
            For jNivel As Integer = 0 To NumNiveles
                For jTipo As Integer = 0 To NumTiposSismo
                    mvarFT(jTipo, jNivel, jPeriodo) = 1.0
                Next
            Next
        Next
    End Sub


    ''' <summary>
    ''' Hace nula la amplificacion
    ''' </summary>
    Public Sub HazNula()
        For jPeriodo As Integer = 0 To NumPeriodos
            For jNivel As Integer = 0 To NumNiveles
                For jTipo As Integer = 0 To NumTiposSismo
                    mvarFT(jTipo, jNivel, jPeriodo) = 0
                Next
            Next
        Next
    End Sub


    ''' <summary>
    ''' Copia los valores de la funcion de transferencia del objeto pasado
    ''' </summary>
    ''' <param name="ES"></param>
    Public Sub Iguala(ByVal ES As FTSitioSismo)
        ' Reallocates and copies every array, so no arrays are shared with ES afterwards;
        ' TipoDeSuelo is not copied and keeps its value. ES.mvarAcel and ES.mvarPeriodos must be
        ' at least as long as ES's level and period dimensions.
        mvarTs = ES.mvarTs
        ReDim mvarFT(ES.NumTiposSismo, ES.NumNiveles, ES.NumPeriodos)
        For jPeriodo As Integer = 0 To ES.NumPeriodos
            For jNivel As Integer = 0 To ES.NumNiveles
                For jTipo As Integer = 0 To ES.NumTiposSismo
                    mvarFT(jTipo, jNivel, jPeriodo) = ES.mvarFT(jTipo, jNivel, jPeriodo)
                Next
            Next
        Next
        ReDim mvarAcel(ES.NumNiveles)
        For jNivel As Integer = 0 To ES.NumNiveles
            mvarAcel(jNivel) = ES.mvarAcel(jNivel)
        Next
        ReDim mvarPeriodos(ES.NumPeriodos)
        For jPeriodo As Integer = 0 To ES.NumPeriodos
            mvarPeriodos(jPeriodo) = ES.mvarPeriodos(jPeriodo)
        Next
    End Sub

    ''' <summary> Get the transfer function value
    ''' </summary> 
    ''' <param name="TipoSismo">0: Promedio de todos los tipos de sismo; otro: Un tipo de sismo especifico</param>
    ''' <remarks>
    ''' Asumo tre 1 y NumTiposSismo
    ''' </remarks>
    Public Function GetAmplitude(Optional JPeriodo As Integer = 1, Optional nivelAceleracion As Double = 0, Optional TipoSismo As Integer = 0) As Double Implements IREfectosSitio.GetAmplitude
        Dim A As Double
        Dim Ta As Double
        Dim i1 As Integer, i2 As Integer, i As Integer
        Dim v1 As Double, v2 As Double
        Dim Ratio1 As Double, Ratio2 As Double, Peso As Double
        Dim iini As Integer, iend As Integer
        ' TipoSismo 0 averages over types 1 to NumTiposSismo; any other value selects that single
        ' type, with no range check on it or on JPeriodo.
        If TipoSismo = 0 Then
            iini = 1
            iend = NumTiposSismo
        Else
            iini = TipoSismo
            iend = TipoSismo
        End If
        'Averiguo los dos niveles que engloban la aceleraci칩n deseada
        If NumNiveles = 1 Then
            i1 = 1
            i2 = 1
        Else
            ' Accelerations at or below the first level clamp to level 1, and those at or above
            ' the last clamp to the last level; in between, the loop finds i with mvarAcel(i) <
            ' value <= mvarAcel(i+1), which needs levels 1..N in ascending order.
            Select Case nivelAceleracion
                Case Is <= mvarAcel(1)
                    i1 = 1
                    i2 = 1
                Case Is >= mvarAcel(NumNiveles)
                    i1 = NumNiveles
                    i2 = NumNiveles
                Case Else
                    For i = 1 To NumNiveles - 1
                        If nivelAceleracion > mvarAcel(i) And nivelAceleracion <= mvarAcel(i + 1) Then
                            i1 = i
                            i2 = i1 + 1
                            Exit For
                        End If
                    Next
            End Select
        End If
        ' With i1 = i2 the cells at that level are averaged over the chosen types, e.g. values
        ' 1.2, 1.5 and 1.8 for three types give 4.5 / 3 = 1.5.
        If i1 = i2 Then
            'No hay interpolacion en niveles de aceleraci칩n
            Ta = 0
            For i = iini To iend
                Ta += mvarFT(i, i2, JPeriodo)
            Next
            A = Ta / (iend - iini + 1)
        Else
            'Hay que interpolar
            Ratio2 = (nivelAceleracion - mvarAcel(i1)) / (mvarAcel(i2) - mvarAcel(i1))
            ' Ratio2 is the fraction of the way from level i1 to i2; with levels 0.1 and 0.3 and
            ' an acceleration of 0.2 it is 0.5, so each type contributes the mean of its two level
            ' values before the average over types.
            Ratio1 = 1 - Ratio2
            Ta = 0
            For i = iini To iend
                v1 = mvarFT(i, i1, JPeriodo)
                v2 = mvarFT(i, i2, JPeriodo)
                Peso = Ratio1 * v1 + Ratio2 * v2
                Ta += Peso
            Next
            A = Ta / (iend - iini + 1)
        End If
        Return A
    End Function


    ''' <summary>
    ''' Builds a one-type, one-level transfer function (the acceleration array has bounds 0..1) over
    ''' the periods in Testr, fills it from a closed-form curve of period chosen by Suelo, then
    ''' raises every value below 1 to 1.
    ''' </summary>
    Public Shared Function FTFuera(ByVal Suelo As Byte, ByVal Testr() As Double) As FTSitioSismo
        Dim F As FTSitioSismo

        Dim Acel(1) As Double
        Acel(0) = 0.0
        Acel(1) = 1.0
        F = New FTSitioSismo(1, Acel, Testr)
        ' su tipo es A
        Select Case Suelo
            ' Soil 1 gives a unit function; soil 2 uses one curve; soils 0, 3 and 4 share another
            ' and are recorded as 3. Any other value leaves the cells at zero, so the floor below
            ' makes them 1 while TipoDeSuelo stays 0.
            Case 1
                F.HazUnitaria()
                F.mvarSuelo = 1
            Case 2
                For jPeriodo As Integer = 1 To F.NumPeriodos
                    For jNivel As Integer = 1 To F.NumNiveles
                        For jTipo As Integer = 1 To F.NumTiposSismo
                            ' As the period tends to zero both quotients tend to 1, so the value
                            ' tends to 1.
                            F.mvarFT(jTipo, jNivel, jPeriodo) = (1 + 23 * F.mvarPeriodos(jPeriodo) ^ 1.8) / (1 + 22 * F.mvarPeriodos(jPeriodo) ^ 3.35) / ((1 + 25 * F.mvarPeriodos(jPeriodo) ^ 1.5) / (1 + 35 * F.mvarPeriodos(jPeriodo) ^ 2.94))
                        Next
                    Next
                Next
                F.mvarSuelo = 2
            Case 0, 3, 4
                For jPeriodo As Integer = 1 To F.NumPeriodos
                    For jNivel As Integer = 1 To F.NumNiveles
                        For jTipo As Integer = 1 To F.NumTiposSismo
                            ' As the period tends to zero this tends to 0.9, which the floor below
                            ' raises to 1.
                            F.mvarFT(jTipo, jNivel, jPeriodo) = (0.9 + 8.6 * F.mvarPeriodos(jPeriodo) ^ 1.2) / (1 + 5 * F.mvarPeriodos(jPeriodo) ^ 2.8) / ((1 + 25 * F.mvarPeriodos(jPeriodo) ^ 1.5) / (1 + 35 * F.mvarPeriodos(jPeriodo) ^ 2.94))
                        Next
                    Next
                    F.mvarSuelo = 3
                Next
        End Select
        ' The floor starts at index 1, so slot 0 stays at zero for every soil except 1.
        For jPeriodo As Integer = 1 To F.NumPeriodos
            For jNivel As Integer = 1 To F.NumNiveles
                For jTipo As Integer = 1 To F.NumTiposSismo
                    If F.mvarFT(jTipo, jNivel, jPeriodo) < 1 Then F.mvarFT(jTipo, jNivel, jPeriodo) = 1
                Next
            Next
        Next

        Return F
    End Function

    ''' <summary>
    ''' The getter hands out the internal array itself, so writing into it changes this object; the
    ''' setter copies the given array element by element, slot 0 included.
    ''' </summary>
    Public Property PeriodosXml As Double()
        Get
            Return mvarPeriodos
        End Get
        Set(value As Double())
            ReDim mvarPeriodos(UBound(value))
            For i As Integer = 0 To UBound(value)
                mvarPeriodos(i) = value(i)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Same shared-on-get and copy-on-set behaviour as PeriodosXml, applied to the acceleration
    ''' levels.
    ''' </summary>
    Public Property NivelesXml As Double()
        Get
            Return mvarAcel
        End Get
        Set(value As Double())
            ReDim mvarAcel(UBound(value))
            For i As Integer = 0 To UBound(value)
                mvarAcel(i) = value(i)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Para pasar a XML las curvas de amplificaci칩n
    ''' </summary>
    Public Property CurvasAmplificacion As List(Of FTSimple)
        Get
            ' Produces one FTSimple per type and level pair, with types outermost, e.g. 2 types
            ' and 3 levels give 6 entries; each Amplificacion has bounds 0..NumPeriodos with slot
            ' 0 left at zero.
            Dim s As New List(Of FTSimple)()
            For a As Integer = 1 To NumTiposSismo
                For b As Integer = 1 To NumNiveles
                    Dim c As New FTSimple()
                    c.IDTipoSismo = a
                    c.IDNivelAceleracion = b
                    c.Amplificacion = New Double(NumPeriodos) {}
                    For d As Integer = 1 To NumPeriodos
                        c.Amplificacion(d) = mvarFT(a, b, d)
                    Next
                    s.Add(c)
                Next
            Next
            Return s
        End Get
        Set(value As List(Of FTSimple))
            ' The type count is the largest IDTipoSismo in the list, so an empty list leaves 0
            ' types, no checks run and no exception is thrown.
            Dim NT As Integer = 0
            For Each c1q As FTSimple In value
                NT = Math.Max(NT, c1q.IDTipoSismo)
            Next
            ' Level and period counts are read from the level and period arrays, so those must
            ' already have their final sizes.
            Dim NN As Integer = If(mvarAcel Is Nothing, 0, UBound(mvarAcel))
            Dim NP As Integer = If(mvarPeriodos Is Nothing, 0, UBound(mvarPeriodos))
            ReDim mvarFT(NT, NN, NP)
            ' bHay marks which (type, level, period) cells were supplied, so that gaps can be
            ' found after all entries are applied.
            Dim bHay(NT, NN, NP) As Boolean
            For a As Integer = 1 To NumTiposSismo
                For b As Integer = 1 To NumNiveles
                    For c As Integer = 1 To NumPeriodos
                        bHay(a, b, c) = False
                    Next
                Next
            Next
            ' Entries whose level or type is above the current counts, and periods beyond
            ' NumPeriodos, are ignored; when two entries share a type and level, the later one
            ' wins.
            For Each c1q As FTSimple In value
                If c1q.IDNivelAceleracion <= NumNiveles And c1q.IDTipoSismo <= NumTiposSismo Then
                    For c As Integer = 1 To c1q.NumPeriodos
                        If c <= NumPeriodos Then
                            mvarFT(c1q.IDTipoSismo, c1q.IDNivelAceleracion, c) = c1q.Amplificacion(c)
                            bHay(c1q.IDTipoSismo, c1q.IDNivelAceleracion, c) = True
                        End If
                    Next
                End If
            Next
            ' Every cell with indexes from 1 up must have been supplied, otherwise the assignment
            ' throws, and mvarFT has by then already been replaced by the partly filled array.
            For a As Integer = 1 To NumTiposSismo
                For b As Integer = 1 To NumNiveles
                    For c As Integer = 1 To NumPeriodos
                        If Not bHay(a, b, c) Then Throw New Exception("No se han dado todos los elementos en una FT por puntos")
                    Next
                Next
            Next
        End Set
    End Property
End Class
