' Turns gridded site data into site-effect objects for a point. The wind effect class keeps one
' amplification factor. The wind grid pairs a raster file (.ft, read through ModTopo) with a
' polygon shape whose ID_RUG attribute picks a settlement class, and multiplies an exposure factor
' by one tenth of the raster value. The seismic grid reads a site-period grid (.grd) and keeps a
' binary .ft file of transfer-function values open, seeking into it for each query. For that
' reason OpenRead or OpenCreate must run before any query, and Close releases the stream.
Imports WELTEZO.FileTypes
Imports Crisis.Geometry

''' <summary>
''' Constant site effect: the value given to the constructor, or copied from another instance by
''' Iguala, is returned by GetAmplitude whatever period index, acceleration level or base type is
''' passed.
''' </summary>
<CLSCompliant(True)> Public Class EfectosDeSitioViento
    Implements IREfectosSitio

    Private mvarAmplificacion As Double

    Public Sub Iguala(ByVal EH As EfectosDeSitioViento)
        mvarAmplificacion = EH.mvarAmplificacion
    End Sub


    Public Sub New(ByVal amplificacion As Double)
        mvarAmplificacion = amplificacion
    End Sub

    Public Function GetAmplitude(Optional ByVal JPeriodo As Integer = 1, Optional ByVal nivelAceleracion As Double = 0, _
                                 Optional ByVal TipoBase As Integer = 0) As Double Implements IREfectosSitio.GetAmplitude
        Return mvarAmplificacion
    End Function
End Class

''' <summary>
''' Wind site-effect grid. OpenRead must succeed before GetSiteEffectsFromGrid or MyGridHeader are
''' used, since Close sets both data members to Nothing and runs on any OpenRead error.
''' </summary>
<CLSCompliant(True)> Public Class MallaESHidro
    Implements IMallaEfectosSitio

    Private mvarFactoresExposicion As New ModTopo
    Private mvarAreasUrbanas As New claseRegion
    Private ID_RUGIndex As Integer

    ''' <summary>
    ''' Abre una malla desde disco duro
    ''' </summary>
    ''' <param name="fileBaseName">Nombre del archivo (sin la extensión)</param>
    ''' <returns>Un arreglo con los mensajes creados por el objeto</returns>
    ''' <remarks>Los archivos tienen la ventaja de que se pueden Dar tamaños de grilla muy 
    ''' grandes, y resolucion muy fina, sin que ocupe mucha memoria del computador</remarks>
    Public Function OpenRead(ByVal fileBaseName As String) As ArrayList Implements IMallaEfectosSitio.OpenRead
        Dim Mensaje As New ArrayList
        ' The raster and the shape share one base name: the raster gets the .ft extension, while
        ' the shape is opened from the bare base name.
        Dim fileName As String = fileBaseName & ".ft"
        mvarFactoresExposicion = New ModTopo
        Dim Mensaje2 As ArrayList = mvarFactoresExposicion.IniciaTopo(fileName)
        If Mensaje2.Count > 0 Then
            Mensaje.Add("Error desde creación de MallaESHidro " & fileName)
            Mensaje.AddRange(Mensaje2)
        End If

        Dim ShpAreasUrbanas As New Shape()
        If Not ShpAreasUrbanas.OpenRead(fileBaseName) Then
            Mensaje.Add("Error abriendo el shape de MallaESHidro " & fileBaseName)
        Else
            Dim idIndex As Integer = ShpAreasUrbanas.GetFieldIndex("ID_RUG")
            ' Only an index greater than zero counts as found; otherwise the regions are not
            ' rebuilt and an error message is added.
            If idIndex > 0 Then
                ID_RUGIndex = idIndex
                Dim mens As New ArrayList
                ' Regions are keyed by the ID_RUG attribute, which GetSiteEffectsFromGrid later
                ' converts to a settlement type from 1 to 4.
                mvarAreasUrbanas = claseRegion.CreaDeShape(ShpAreasUrbanas, 1000, "ID_RUG", mens)
                Mensaje.AddRange(mens)
            Else
                Mensaje.Add("El shape de áreas urbanas no contiene el campo ID_RUG")
            End If
        End If

        ' Any message counts as failure, including those passed back by CreaDeShape. Both loaded
        ' objects are then dropped, so callers must check for an empty list before querying.
        If Mensaje.Count > 0 Then Close()
        Return Mensaje
    End Function

    Public Sub Close() Implements IMallaEfectosSitio.Close
        If mvarAreasUrbanas IsNot Nothing Then
            mvarAreasUrbanas = Nothing
        End If
        If mvarFactoresExposicion IsNot Nothing Then
            mvarFactoresExposicion = Nothing
        End If
    End Sub

    Public Function GetSiteEffectsFromGrid(ByVal punto As PointType, ByVal Parametros() As Double) As IREfectosSitio Implements IMallaEfectosSitio.GetSiteEffectsFromGrid
        ' The nearest-neighbour raster value, divided by ten, becomes the multiplier z applied to
        ' the exposure factor at the end.
        Dim z As Double = mvarFactoresExposicion.SacaAltitud(punto, TipoInterpolacion.VecinoMasCercano)
        z = z / 10
        Dim valor = mvarAreasUrbanas.SacaAtributoPreferido(punto)
        Dim Tipo As Byte
        ' Points outside every region get type 3, the same class as small towns and outskirts.
        If valor Is Nothing Then
            Tipo = 3
        Else
            Tipo = CByte(valor)
        End If
        Dim alfazona As Double, Zo As Double
        ' Each settlement type sets the power-law exponent alfazona and the height Zo above which
        ' exposure stops growing. Type 1 has the smallest values (0.099, 245), rising to 0.17 and
        ' 455 for open country.
        Select Case Tipo '' Tipo de Asentamiento
            Case 1 ''Centros mayores
                alfazona = 0.099
                Zo = 245
            Case 2 ''Centros medios
                alfazona = 0.128
                Zo = 315
            Case 3 ''Z peq y periferias
                alfazona = 0.156
                Zo = 390
            Case 4 ''Campo abierto
                alfazona = 0.17
                Zo = 455
        End Select

        Dim Exposicion As Double
        Dim ZG As Single
        ' ZG is two thirds of the entry at index 1 of Parametros; no other entry is read here.
        ZG = 2 / 3 * Parametros(1)
        ' Power-law profile 1.56 * (height / Zo) ^ alfazona. Height is held at 10 when ZG is at or
        ' below 10, and the factor is fixed at 1.56 from Zo up, so the branches agree at both
        ' bounds. Example: type 3 with Parametros(1) = 30 gives ZG = 20 and 1.56 * (20 / 390) ^
        ' 0.156 ≈ 0.981, rounded to Single by CSng.
        Select Case ZG '' Es Alfa Constante o el vecino (esta causa discontinuidades)
            Case Is <= 10
                Exposicion = CSng(1.56 * (10 / Zo) ^ alfazona)
            Case Is < Zo
                Exposicion = CSng(1.56 * (ZG / Zo) ^ alfazona)
            Case Else
                Exposicion = 1.56
        End Select
        ' The returned amplitude is exposure times the scaled raster value; for example, 0.981 *
        ' 2.5 ≈ 2.45 when the raster holds 25.
        Return New WELTEZO.SiteEffects.EfectosDeSitioViento(Exposicion * z)
    End Function
    Public ReadOnly Property MyGridHeader() As WELTEZO.FileTypes.GridHeader Implements IMallaEfectosSitio.MyGridHeader
        Get
            Return mvarFactoresExposicion.GeneralHeader
        End Get
    End Property

    ''' <summary>
    ''' Always 0, whatever the position.
    ''' </summary>
    Public ReadOnly Property PeriodoDeSitio(ByVal posicion As PointType) As Double
        Get
            Return 0
        End Get
    End Property


End Class

<CLSCompliant(True)> Partial Public Class MallaEfectosSitioSismo
    Implements IMallaEfectosSitio

    ''' <summary>
    ''' Grid of site periods. A cell value above zero marks the point as amplified, and the grid
    ''' header defines the cell indices used to locate data in the .ft file.
    ''' </summary>
    Private mvarPeriodoFundamental As New ModGRN(Enumeraciones.TipoVariable.Periodo)
    Private mvarArchivoBase As String
    ''' <summary>
    ''' Stream kept open from OpenRead or OpenCreate until Close. Every read seeks it, so its
    ''' Position is state shared between calls.
    ''' </summary>
    Private mvarFs As IO.FileStream
    Private mvarNumTiposSismo As Integer
    ''' <summary>
    ''' Levels and periods are 1-based: element 0 is never filled, so UBound gives the count.
    ''' </summary>
    Private mvarNivelAcel() As Double
    Private mvarPeriodos() As Double

    Public Delegate Sub AvanceEventHandler(ByVal porcentaje As Double)
    Public Event Avance As AvanceEventHandler

    ''' <summary>
    ''' Starts a new .ft file. It writes the header (three Int32 counts, then the level and period
    ''' Doubles) and leaves the stream open so AddEfectosPunto can append one block per grid cell.
    ''' The input arrays are read from index 1, so their element 0 is ignored.
    ''' </summary>
    Public Sub OpenCreate(ByVal newArchivoBase As String, _
                          ByVal newTipos As Integer, ByVal newAcel() As Double, _
                          ByVal newPeriods() As Double)
        mvarArchivoBase = newArchivoBase
        mvarFs = New IO.FileStream(newArchivoBase + ".ft", IO.FileMode.Create, IO.FileAccess.Write)
        mvarNumTiposSismo = newTipos
        Dim NumAceleraciones As Integer = UBound(newAcel)
        Dim NumPeriodos As Integer = UBound(newPeriods)
        Dim bw As New IO.BinaryWriter(mvarFs)
        bw.Write(mvarNumTiposSismo)
        bw.Write(NumAceleraciones)
        bw.Write(NumPeriodos)
        ReDim mvarNivelAcel(NumAceleraciones)
        ReDim mvarPeriodos(NumPeriodos)
        For i As Integer = 1 To NumAceleraciones
            mvarNivelAcel(i) = newAcel(i)
            bw.Write(newAcel(i))
        Next
        For i As Integer = 1 To NumPeriodos
            mvarPeriodos(i) = newPeriods(i)
            bw.Write(newPeriods(i))
        Next
    End Sub

    ''' <summary>
    ''' Missing files are reported as messages without touching state. When both files exist, it
    ''' loads the period grid, opens the .ft stream for reading and loads the header, leaving the
    ''' stream at the first data block.
    ''' </summary>
    Public Function OpenRead(ByVal ArchivoBase As String) As ArrayList Implements IMallaEfectosSitio.OpenRead
        Dim Mensaje As New ArrayList
        If Not IO.File.Exists(ArchivoBase & ".grd") Then Mensaje.Add("No existe el archivo " & ArchivoBase & ".grd")
        If Not IO.File.Exists(ArchivoBase & ".ft") Then Mensaje.Add("No existe el archivo " & ArchivoBase & ".ft")
        If Mensaje.Count > 0 Then Return Mensaje

        mvarPeriodoFundamental.ReadGRNFromFile(ArchivoBase + ".grd")
        mvarArchivoBase = ArchivoBase
        mvarFs = New IO.FileStream(ArchivoBase + ".ft", IO.FileMode.Open, IO.FileAccess.Read)
        Dim br As New IO.BinaryReader(mvarFs)
        mvarNumTiposSismo = br.ReadInt32
        Dim NumAceleraciones As Integer = br.ReadInt32
        Dim NumPeriodos As Integer = br.ReadInt32
        Dim i As Integer
        ReDim mvarNivelAcel(NumAceleraciones)
        For i = 1 To NumAceleraciones
            mvarNivelAcel(i) = br.ReadDouble
        Next
        ReDim mvarPeriodos(NumPeriodos)
        For i = 1 To NumPeriodos
            mvarPeriodos(i) = br.ReadDouble
        Next
        Return Mensaje
    End Function

    Public Shared Function Validate(ByVal fileBaseName As String) As ArrayList
        Dim malla As New MallaEfectosSitioSismo
        Dim Mensaje As ArrayList = malla.OpenRead(fileBaseName)
        ' Close is called only when OpenRead got as far as opening the stream, because Close calls
        ' mvarFs.Close directly.
        If Not IsNothing(malla.mvarFs) Then malla.Close()
        Return Mensaje
    End Function

    ''' <summary>
    ''' Arrays are cut back to one unused slot, so NumPeriodos and NumNiveles report 0 afterwards.
    ''' </summary>
    Public Sub Close() Implements IMallaEfectosSitio.Close
        mvarPeriodoFundamental.Clear()
        mvarArchivoBase = ""
        mvarFs.Close()
        mvarNumTiposSismo = Nothing
        ReDim mvarNivelAcel(0)
        ReDim mvarPeriodos(0)
    End Sub

    ''' <summary>
    ''' Appends one cell's block in type, level, period order, with period varying fastest, which is
    ''' the order GetPosicionEnBytes assumes. Cells must be added row by row, with Ix varying inside
    ''' each Jy, for later reads to land on the right cell.
    ''' </summary>
    Public Sub AddEfectosPunto(ByVal Es As FTSitioSismo)
        Dim bw As New IO.BinaryWriter(mvarFs)
        For iTipo As Integer = 1 To mvarNumTiposSismo
            For iNivel As Integer = 1 To NumNiveles
                For iPeriodo As Integer = 1 To NumPeriodos
                    bw.Write(Es.GetFTValue(iTipo, iNivel, iPeriodo))
                Next
            Next
        Next
    End Sub

    Public Function ContainsSite(ByVal Site As PointType) As Boolean
        Return mvarPeriodoFundamental.MyGridHeader.InsideGrid(Site)
    End Function

    Public ReadOnly Property PeriodoFundamental() As ModGRN
        Get
            Return mvarPeriodoFundamental
        End Get
    End Property

    Public ReadOnly Property HeaderLengthInBytes() As Integer
        Get
            ' 12 bytes cover the three Int32 counts, plus 8 for each Double level and period,
            ' matching what OpenCreate writes. For example, 3 levels and 4 periods give 68.
            Return 12 + (NumPeriodos + NumNiveles) * 8
        End Get
    End Property
    Public ReadOnly Property NumPeriodos() As Integer
        Get
            If mvarPeriodos Is Nothing Then
                Return 0
            Else
                Return UBound(mvarPeriodos)
            End If
        End Get
    End Property
    Public ReadOnly Property NumNiveles() As Integer
        Get
            If mvarNivelAcel Is Nothing Then
                Return 0
            Else
                Return UBound(mvarNivelAcel)
            End If
        End Get
    End Property
    Public ReadOnly Property NumTipos() As Integer
        Get
            Return mvarNumTiposSismo
        End Get
    End Property

    ''' <summary>
    ''' 1-based accessor: index 0 and anything above NumPeriodos throw.
    ''' </summary>
    Default Public ReadOnly Property Periodo(ByVal index As Integer) As Double
        Get
            If index > 0 And index <= NumPeriodos Then
                Return mvarPeriodos(index)
            Else
                Throw New IndexOutOfRangeException("El periodo solicitado no existe")
            End If
        End Get
    End Property

    Public ReadOnly Property NivelAcel(ByVal index As Integer) As Double
        Get
            If index > 0 And index <= NumNiveles Then
                Return mvarNivelAcel(index)
            Else
                Throw New IndexOutOfRangeException("El nivel de aceleración solicitado no existe")
            End If
        End Get
    End Property

    Public ReadOnly Property ArchivoBase() As String
        Get
            Return mvarArchivoBase
        End Get
    End Property

    Public ReadOnly Property MyGridHeader() As WELTEZO.FileTypes.GridHeader Implements IMallaEfectosSitio.MyGridHeader
        Get
            Return mvarPeriodoFundamental.MyGridHeader
        End Get
    End Property

    ''' <summary>
    ''' Bilinear site period, or 0 outside the grid, which GetSiteEffectsFromGrid treats as no
    ''' amplification.
    ''' </summary>
    Public Function GetTs(P As PointType) As Double
        If Not mvarPeriodoFundamental.InsideGrid(P) Then
            Return 0
        Else
            Return mvarPeriodoFundamental.GetZValue(P, TipoInterpolacion.Bilineal)
        End If
    End Function

    ''' <summary>
    ''' PeriodosDeseados is 1-based like the internal arrays. Inside the grid with a positive
    ''' period, the nearest cell's whole block is read in one pass. Each requested period is then
    ''' blended between two stored periods, separately for every type and level; otherwise the
    ''' result is made unitary.
    ''' </summary>
    Public Function GetSiteEffectsFromGrid(ByVal P As PointType, ByVal PeriodosDeseados() As Double) As IREfectosSitio Implements IMallaEfectosSitio.GetSiteEffectsFromGrid
        Dim NumPeriodosDeseados As Integer = UBound(PeriodosDeseados)
        Dim FT_tipo_nivel_periodo(mvarNumTiposSismo, NumNiveles, NumPeriodos) As Single
        Dim es As New FTSitioSismo(mvarNumTiposSismo, mvarNivelAcel, PeriodosDeseados)
        es.PeriodoDeSitio = Me.GetTs(P)
        Dim f1, f2, valorInterpolado As Double
        If es.PeriodoDeSitio <= 0 Then
            es.HazUnitaria()
            es.TipoDeSuelo = 1
        Else
            ' Soil class comes from the site period: up to 0.5 is type 1, 1 or more is type 3, and
            ' anything between is type 2 (0.7 gives 2).
            Select Case es.PeriodoDeSitio
                Case Is <= 0.5
                    es.TipoDeSuelo = 1
                Case Is >= 1
                    es.TipoDeSuelo = 3
                Case Else
                    es.TipoDeSuelo = 2
            End Select

            Dim IndicesEnLaMalla As Drawing.Point = mvarPeriodoFundamental.SacaIndices(P, TipoInterpolacion.VecinoMasCercano)
            ' Points at type 1, level 1, period 1 of the cell; GetPosicionEnBytes is 1-based,
            ' hence the minus one. A cell's values are contiguous, so the nested loops below read
            ' them in stored order without further seeks.
            mvarFs.Position = GetPosicionEnBytes(IndicesEnLaMalla.X, IndicesEnLaMalla.Y, 1, 1, 1) - 1L
            Dim bReader As New IO.BinaryReader(mvarFs)
            For iTipo As Integer = 1 To mvarNumTiposSismo
                For iNivel As Integer = 1 To NumNiveles
                    For iPeriodo As Integer = 1 To NumPeriodos
                        FT_tipo_nivel_periodo(iTipo, iNivel, iPeriodo) = bReader.ReadSingle
                    Next
                Next
            Next

            '' Interpolo el valor deseado
            For iTipo As Integer = 1 To mvarNumTiposSismo
                For iNivel As Integer = 1 To NumNiveles
                    For ip As Integer = 1 To NumPeriodosDeseados
                        ' The weights depend only on the requested period; the two stored values
                        ' at I1 and I2 are blended as W1 and W2.
                        Dim wf As IndexesAndWeights = PeriodIndexesAndWeights(PeriodosDeseados(ip))
                        f1 = FT_tipo_nivel_periodo(iTipo, iNivel, wf.I1)
                        f2 = FT_tipo_nivel_periodo(iTipo, iNivel, wf.I2)
                        valorInterpolado = f1 * wf.W1 + f2 * wf.W2
                        es.SetFTValue(iTipo, iNivel, ip, valorInterpolado)
                    Next
                Next
            Next
        End If
        Return es
    End Function


    ''' <summary>
    ''' Lee el valor de la Función de transferencia en un punto de la malla.
    ''' </summary>
    ''' <param name="Ix">Índice en X de la malla </param>
    ''' <param name="Jy">Índice en Y de la malla</param>
    ''' <param name="iTipo">Índice del tipo de sismo (subducción lej, cer, tierra, etc.)</param>
    ''' <param name="iNivel">Índice de la aceleración máxima esperada</param>
    ''' <param name="iPeriodo">Índice del periodo</param>
    ''' <remarks>El valor retornado es la divisón del valor de la función de transferencia máximo para un periodo en el espectro normalizado,
    ''' bien sea elástico o para edificios. Por ejemplo para el cerro de la Popa, el azul de la figura 16 del documento de microzonificación es el de la funcion de transferencia,
    ''' el negro es el espectro normalizado sin las amplificaciones locales.</remarks>
    Public Function GetFT(ByVal Ix As Integer, ByVal Jy As Integer, ByVal iTipo As Integer, ByVal iNivel As Integer, ByVal iPeriodo As Integer) As Single
        ' A site period of zero or less in the cell means no amplification, so 1 is returned
        ' without reading the file.
        If CDbl(mvarPeriodoFundamental.GetZ(Ix, Jy)) <= 0 Then
            Return 1
        Else
            Return LeeMallaFTSinRevisar(Ix, Jy, iTipo, iNivel, iPeriodo)
        End If
    End Function

    Public Function GetFTValue(ByVal Site As PointType, ByVal iTipo As Integer, ByVal iNivel As Integer, ByVal iPeriodo As Integer) As Single
        Dim Ix_Jy As Drawing.Point = mvarPeriodoFundamental.SacaIndices(Site, TipoInterpolacion.VecinoMasCercano)
        Return GetFT(Ix_Jy.X, Ix_Jy.Y, iTipo, iNivel, iPeriodo)
    End Function

    ''' <summary>
    ''' Returns a NumPeriodos + 1 array with index 0 left at 0. An unamplified cell gives 1.0 for
    ''' every period.
    ''' </summary>
    Public Function GetSpectrum(ByVal Site As PointType, ByVal iTipo As Integer, ByVal iNivel As Integer) As Double()
        Dim spectrum(NumPeriodos) As Double
        Dim Ix_Jy As Drawing.Point = mvarPeriodoFundamental.SacaIndices(Site, TipoInterpolacion.VecinoMasCercano)
        If CDbl(mvarPeriodoFundamental.GetZ(Ix_Jy.X, Ix_Jy.Y)) <= 0 Then
            For iPeriodo As Integer = 1 To NumPeriodos
                spectrum(iPeriodo) = 1.0
            Next
        Else
            For iPeriodo As Integer = 1 To NumPeriodos
                spectrum(iPeriodo) = LeeMallaFTSinRevisar(Ix_Jy.X, Ix_Jy.Y, iTipo, iNivel, iPeriodo)
            Next
        End If
        Return spectrum
    End Function

    ''' <summary>
    ''' Retorna el valor de la función de transferencia, para un nivel de aceleraciones y Periodo determinados.
    ''' </summary>
    ''' <param name="Site">Punto</param>
    ''' <remarks>Está única definida en la clase de mallas (no en las singles)</remarks>
    Public Function GetFTInterLevelAndPeriod(ByVal Site As PointType, ByVal iTipo As Integer, ByVal Amax As Double, ByVal Periodo As Double) As Single
        ' Outside the grid the factor is 1. Inside, four stored values at the nearest cell are
        ' blended bilinearly over the two bracketing levels and periods; the product weights sum
        ' to one when each pair does.
        If Not ContainsSite(Site) Then
            Return 1
        Else
            Dim wf As IndexesAndWeights = PeriodIndexesAndWeights(Periodo)
            Dim wa As IndexesAndWeights = AccelerationIndexesAndWeights(Amax)
            Dim ft11 As Double = GetFTValue(Site, iTipo, wa.I1, wf.I1) * wa.W1 * wf.W1
            Dim ft12 As Double = GetFTValue(Site, iTipo, wa.I1, wf.I2) * wa.W1 * wf.W2
            Dim ft21 As Double = GetFTValue(Site, iTipo, wa.I2, wf.I1) * wa.W2 * wf.W1
            Dim ft22 As Double = GetFTValue(Site, iTipo, wa.I2, wf.I2) * wa.W2 * wf.W2
            Return CSng(ft11 + ft12 + ft21 + ft22)
        End If
    End Function

    ''' <summary>
    ''' Same lookup as above, but at a fixed stored period index, blending only across acceleration
    ''' levels.
    ''' </summary>
    Public Function getFTInterLevel(ByVal Site As PointType, ByVal iTipo As Integer, ByVal Amax As Double, ByVal iPeriod As Integer) As Single
        If Not ContainsSite(Site) Then
            Return 1
        Else
            Dim wa As IndexesAndWeights = AccelerationIndexesAndWeights(Amax)
            Dim ft1 As Double = GetFTValue(Site, iTipo, wa.I1, iPeriod) * wa.W1
            Dim ft2 As Double = GetFTValue(Site, iTipo, wa.I2, iPeriod) * wa.W2
            Return CSng(ft1 + ft2)
        End If
    End Function

    ''' <summary>
    ''' Skips the period-grid test made by GetFT and checks no bounds. It builds a reader over the
    ''' shared stream, so the seek and the read must stay together.
    ''' </summary>
    Private Function LeeMallaFTSinRevisar(ByVal Ix As Integer, ByVal Jy As Integer, ByVal iTipo As Integer, ByVal iNivel As Integer, ByVal iPeriodo As Integer) As Single
        Dim PosEnBytes As Long = GetPosicionEnBytes(Ix, Jy, iTipo, iNivel, iPeriodo)
        Dim bReader As New IO.BinaryReader(mvarFs)
        mvarFs.Position = PosEnBytes - 1L
        Return bReader.ReadSingle
    End Function

    ''' <summary>
    ''' Levels must be ascending. Returns the first level at or above Amax, clamped to the range 1
    ''' to NumNiveles; with levels 0.1, 0.2, 0.4 and Amax 0.3 the answer is 3. A NaN Amax fails
    ''' every test and reaches the throw.
    ''' </summary>
    Private Function GetIndiceNivel(ByVal Amax As Double) As Integer
        If Amax <= mvarNivelAcel(1) Then Return 1
        If Amax >= mvarNivelAcel(NumNiveles) Then Return NumNiveles
        For i As Integer = 2 To NumNiveles
            If mvarNivelAcel(i) >= Amax Then
                Return i
            End If
        Next
        Throw New IndexOutOfRangeException
    End Function

    ''' <summary>
    ''' Same search over periods, except that a T at or below the first period returns 2. With
    ''' periods 0.1, 0.5, 1.0, both T = 0.05 and T = 0.3 return 2.
    ''' </summary>
    Private Function GetIndicePeriodo(ByVal T As Double) As Integer
        If T <= mvarPeriodos(1) Then Return 2
        If T >= mvarPeriodos(NumPeriodos) Then Return NumPeriodos
        For i As Integer = 2 To NumPeriodos
            If mvarPeriodos(i) >= T Then
                Return i
            End If
        Next
        Throw New IndexOutOfRangeException
    End Function

    Private Function AccelerationIndexesAndWeights(ByVal Amax As Double) As IndexesAndWeights
        Dim iw As New IndexesAndWeights
        ' With a single level both indices are 1, and the two halves add back to that level's
        ' value.
        If NumNiveles = 1 Then
            iw.I1 = 1
            iw.I2 = 1
            iw.W2 = 0.5
            iw.W1 = 0.5
        Else
            iw.I2 = GetIndiceNivel(Amax)
            iw.I1 = Math.Max(iw.I2 - 1, 1)
            ' When Amax is at or below the first level, I2 is 1 and I1 is clamped to 1; the equal
            ' halves again reproduce level 1's value.
            If iw.I1 = iw.I2 Then
                iw.W1 = 0.5
                iw.W2 = 0.5
            Else
                ' Linear weight toward the lower level. Levels 0.1, 0.2, 0.4 with Amax = 0.3
                ' give I2 = 3, I1 = 2 and W1 = (0.4 - 0.3) / (0.4 - 0.2) = 0.5. Above the top
                ' level W1 is 0, so the top level's value is kept.
                iw.W1 = Math.Max(0, (Me.NivelAcel(iw.I2) - Amax) / (Me.NivelAcel(iw.I2) - Me.NivelAcel(iw.I1)))
                iw.W2 = 1 - iw.W1
            End If
        End If
        Return iw
    End Function

    ''' <summary>
    ''' Gives the 1-based byte position of one Single. Cells are stored row by row with Ix fastest,
    ''' each holding NumTipos * NumNiveles * NumPeriodos values of 4 bytes, after the header.
    ''' Example with 2 types, 3 levels, 4 periods and Nx = 10: cell (2,1), type 2, level 1, period 3
    ''' gives (24 + 12 + 0 + 2) * 4 + 68 + 1 = 221, read at stream position 220.
    ''' </summary>
    Public Function GetPosicionEnBytes(ByVal Ix As Integer, ByVal Jy As Integer, ByVal iTipo As Integer, ByVal iNivel As Integer, ByVal iPeriodo As Integer) As Long
        Dim conjuntoTipoNivelPeriodo As Long = NumTipos * NumNiveles * NumPeriodos
        Return ((((Jy - 1) * mvarPeriodoFundamental.Nx + (Ix - 1)) * conjuntoTipoNivelPeriodo) +
                ((iTipo - 1) * NumNiveles * NumPeriodos) + ((iNivel - 1) * NumPeriodos) + (iPeriodo - 1)) * 4L + HeaderLengthInBytes + 1L
    End Function

    ''' <summary>
    ''' Unlike GetTs, this uses GetZValue without naming an interpolation; outside the grid it
    ''' returns 0.
    ''' </summary>
    Public ReadOnly Property PeriodoDeSitio(ByVal posicion As PointType) As Double
        Get
            If Me.mvarPeriodoFundamental.InsideGrid(posicion) Then
                Return mvarPeriodoFundamental.GetZValue(posicion)
            Else
                Return 0
            End If
        End Get
    End Property

End Class
