Imports System.Drawing
Imports System.IO
Imports Crisis
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions
Imports WELTEZO.FileTypes
Imports Crisis.Attenuation.Attenuation
Imports Crisis.Geometry.ChaosModule
Imports Crisis.Graph2


''' <summary>
''' AME (Hazard Map) consisting of scenarios delivered as the implicit summary statistics of their spatial intensity distribution
''' </summary>
Public Class AMEParametrico
    Inherits AMEGeneral
    Implements IAME


    ''' <summary>
    ''' Creates an empty parametric AME file
    ''' </summary>
    ''' <param name="newMetadatos">Metadata for the file</param>
    ''' <param name="Atmod">Attenuation models used, one for the \a Periodos requested as an input parameter</param>
    ''' <param name="Periodos">An array of periods. Spectral ordinates wil be computed for the periods included in this array.</param>
    Public Sub New(ByVal newMetadatos As WELTEZO.MetadatosCAPRA.MetaDatosCAPRA, ByVal Atmod() As ModeloAtenuacion, ByVal Periodos() As Double)
        Atenua = New DatosExtraParametrico
        mvarMetaDatos = newMetadatos.SuperClon



        ' Arrays are 1-based with index 0 unused, so UBound gives the number of periods.
        mvarNumIntensities = UBound(Periodos)
        mvarCurrentScenarioNumber = 0

        Dim numModelos As Integer = UBound(Atmod)

        ReDim Atenua.mvarAtMod(numModelos)

        For i As Integer = 1 To numModelos
            Atenua.mvarAtMod(i) = New ModeloAtenuacion
            Atenua.mvarAtMod(i).Initialize()
            Atenua.mvarAtMod(i) = Atmod(i)
        Next

        ReDim Atenua.mvarPeriodo(UBound(Periodos))


        For i As Integer = 1 To UBound(Periodos)
            Atenua.mvarPeriodo(i) = Periodos(i)
        Next

        mvarEscPar = New EscenarioParametrico(Atenua)
        mvarRandomType = TipoDistribucion.Lognormal
    End Sub

    ''' <summary>
    ''' Creates an empty parametric scenario with no associated intensities or models at all
    ''' </summary>
    Public Sub New()
        Atenua = New DatosExtraParametrico
        mvarEscPar = New EscenarioParametrico(Atenua)
        mvarRandomType = TipoDistribucion.Lognormal
    End Sub


    ''' <summary>
    ''' Retrieves the current scenario at the AME file.
    ''' </summary>
    ''' <returns>The current scenario</returns>
    Public ReadOnly Property CurrentScenario As Object Implements IAME.CurrentScenario
        Get
            Return mvarEscPar
        End Get
    End Property

    ''' <summary>
    ''' Adds a parametric scenario to the AME file
    ''' </summary>
    ''' <param name="Esc">Scenario to be added</param>
    Public Overloads Sub AddScenario(Esc As EscenarioParametrico)
        ' Any failure, including an I/O error in Write, is reported as InvalidCastException
        ' and the original exception is lost. The count is raised only after Write succeeds.
        Try
            Esc.Write(mvarFs)
            mvarNumScenarios += 1
            ' The metadata bounds only grow, taken from the first intensity and first moment
            ' header of the scenario, so they end up enclosing every grid added.
            mvarMetaDatos.WestBound = Math.Min(mvarMetaDatos.WestBound, Esc.CurrentScenarioHeader(1, 1).Xlo)
            mvarMetaDatos.EastBound = Math.Max(mvarMetaDatos.EastBound, Esc.CurrentScenarioHeader(1, 1).Xhi)
            mvarMetaDatos.NorthBound = Math.Max(mvarMetaDatos.NorthBound, Esc.CurrentScenarioHeader(1, 1).Yhi)
            mvarMetaDatos.SouthBound = Math.Min(mvarMetaDatos.SouthBound, Esc.CurrentScenarioHeader(1, 1).Ylo)
        Catch ex As Exception
            Throw New InvalidCastException("Trying to add a parametric scenario of the wrong type")
        End Try


    End Sub

    ''' <summary>
    ''' Retrieves the list of periods associated to the \c Atenua object associated to the AME file
    ''' </summary>
    Public ReadOnly Property Periodos As Double()
        Get
            Return Atenua.mvarPeriodo
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the list of attenuation models associated to the \c Atenua object associated to the AME file
    ''' </summary>
    Public ReadOnly Property ModelosAtenuacion As ModeloAtenuacion()
        Get
            Return Atenua.mvarAtMod
        End Get
    End Property

    ''' <summary>
    ''' Gets the length (in bytes) of the next scenario in the scenario stream
    ''' </summary>
    ''' <returns></returns>
    Private Function GetLenghtNextScenario() As Int64
        ' Expects the stream at the start of a scenario: a grid header followed by a 32-bit
        ' length.
        Dim br As New BinaryReader(mvarFs)
        Call GridHeader.Read(mvarFs)
        Return br.ReadInt32
    End Function

    ''' <summary>
    ''' Writes the head of the AME file
    ''' </summary>
    ''' <param name="bw">The binary writer used to write the head of the AME file</param>
    Public Sub WriteHead(ByVal bw As BinaryWriter) Implements IAME.WriteHead
        ' The field order here must match ReadHead exactly: class name, metadata, number of
        ' intensities, number of scenarios.
        bw.Write(MyClassName)
        mvarMetaDatos.escribirBinario(bw)
        bw.Write(mvarNumIntensities)
        bw.Write(mvarNumScenarios)
    End Sub

    ''' <summary>
    ''' Reads the head of the AME file
    ''' </summary>
    ''' <param name="br">The binary reader used to read the head of the AMEfile</param>
    Public Sub ReadHead(br As BinaryReader) Implements IAME.ReadHead
        Dim Nombre As String = br.ReadString
        If Nombre <> MyClassName Then Throw New InvalidCastException("Trying to read an AME of the wrong type: " & Nombre)
        If Not mvarMetaDatos.leerBinario(br) Then Throw New InvalidCastException("Errors reading metadata: " & Nombre)
        mvarNumIntensities = br.ReadInt32
        mvarNumScenarios = br.ReadInt32
        ' A parametric scenario always carries two moments: 1 is the central value and 2 the
        ' dispersion.
        mvarNumMoments = 2

        mvarHazardType = TipoAmenaza.Sismo
    End Sub

    ''' <summary>
    ''' Opens the file for writing. AddScenario functionality is at the user's disposition
    ''' </summary>
    ''' <param name="Archivo">Name of the AME file to be written on </param>
    Public Overloads Sub OpenWrite(Archivo As String)
        mvarFileName = Archivo
        mvarCurrentScenarioNumber = 0

        ' FileMode.Create truncates any existing file of that name.
        mvarFs = New FileStream(Archivo, FileMode.Create, FileAccess.Write)
        Dim bw As New BinaryWriter(mvarFs)

        Call WriteHead(bw)
        ' Atenua is written right after the head, which is the order OpenRead reads them back
        ' in.
        Call Atenua.Write(bw)


    End Sub

    ''' <summary>
    ''' Gets an interpolated intensity from current scenario for any period T, not necessarily present in the \c Periodos
    ''' </summary>
    ''' <param name="NumScenario">The number of the scenario from which the intensity will be computed</param>
    ''' <param name="T">The period of interest</param>
    ''' <param name="Posicion">The location of interest</param>
    ''' <returns>The random variate whose central value and dispersion are interpolated linearly in T</returns>
    Public Function GetIntensidadInterpolada(NumScenario As Integer, T As Double, Posicion As Geometry.PointType) As VariableAleatoria
        ' Unlike GetIntensidad, an invalid scenario number here throws instead of returning a
        ' sentinel.
        If NumScenario <= 0 Or NumScenario > NumScenarios Then Throw New Exception("Se ha intentado calcular una intensidad interpolada en T para un escenario inexistente")
        If NumScenario <> mvarCurrentScenarioNumber Then ReadScenario(NumScenario)

        Dim R As New VariableAleatoria(RandomVariableType)
        ' Only the header of intensity 1, moment 1 is used to test the position. Outside it,
        ' both statistics are NaN.
        If Not Me(1, 1).InsideGrid(Posicion) Then
            R.Central = Double.NaN
            R.Dispersion = Double.NaN
            Return R
        End If

        Dim Ilo As Integer = 0
        Dim Ihi As Integer = 0

        Dim Nint As Integer = UBound(Periodos)
        ' Periodos is assumed ascending and 1-based. T at or below the first period, or at or
        ' above the last, is clamped to that end period rather than extrapolated. Ascending
        ' order also keeps deltalog above zero.
        Select Case T
            Case Is <= Periodos(1)
                Ilo = 1
                Ihi = 1
            Case Is >= Periodos(Nint)
                Ilo = Nint
                Ihi = Nint
            Case Else
                For i As Integer = 2 To Nint
                    If Periodos(i) >= T Then
                        Ihi = i
                        Ilo = i - 1
                        Exit For
                    End If
                Next

        End Select

        If Ilo = Ihi Then
            R.Central = mvarEscPar.GetIntensity(Posicion, Ilo, 1)
            R.Dispersion = mvarEscPar.GetIntensity(Posicion, Ilo, 2)
        Else
            ' Interpolation is linear in T itself. Example: periods 0.1 and 0.5 with T = 0.3
            ' give xhi = 0.2 / 0.4 = 0.5 and xlo = 0.5, so both central value and dispersion
            ' are the plain average of the two bracketing periods.
            Dim deltalog As Double = Periodos(Ihi) - Periodos(Ilo)
            Dim xhi As Double = (T - Periodos(Ilo)) / deltalog
            Dim xlo As Double = 1.0 - xhi

            Dim Rlo As New VariableAleatoria(RandomVariableType)
            Rlo.Central = mvarEscPar.GetIntensity(Posicion, Ilo, 1)
            Rlo.Dispersion = mvarEscPar.GetIntensity(Posicion, Ilo, 2)

            Dim RHi As New VariableAleatoria(RandomVariableType)
            RHi.Central = mvarEscPar.GetIntensity(Posicion, Ihi, 1)
            RHi.Dispersion = mvarEscPar.GetIntensity(Posicion, Ihi, 2)

            R.Central = xlo * Rlo.Central + xhi * RHi.Central
            R.Dispersion = xlo * Rlo.Dispersion + xhi * RHi.Dispersion
        End If

        Return R
    End Function

    ''' <summary>
    ''' Closes the file, dissociating it from the current object
    ''' </summary>
    Public Overloads Sub Close() Implements IAME.Close

        If mvarFs IsNot Nothing AndAlso mvarFs.CanWrite Then
            'Escribimos cabecera
            mvarFs.Position = 0

            Dim bw As New BinaryWriter(mvarFs)
            WriteHead(bw)

            mvarFs.Close()
        ElseIf mvarFs IsNot Nothing Then
            mvarFs.Close()
        End If

        mvarFileName = ""

        ' Counts and lookup arrays are reset so the object can be opened again for another
        ' file.
        mvarEscPar.Close()
        mvarPointers = {}
        mvarNumScenarios = 0
        mvarNumIntensities = 0

        ReDim mvarNombreEscenarios(0)
        ReDim mvarFrecuencias(0)
    End Sub

    ''' <summary>
    ''' Opens the file for reading. GetHaz functionality is available upon calling this overridable.
    ''' </summary>
    ''' <param name="Archivo">Name of the AME to be read</param>
    ''' <returns>True if the file is read correctly, false otherwise.</returns>
    Public Overloads Function OpenRead(Archivo As String) As Boolean Implements IAME.OpenRead
        'Abre el archivo
        If Not IO.File.Exists(Archivo) Then Return False

        mvarFileName = Archivo

        mvarFs = New FileStream(Archivo, FileMode.Open, FileAccess.Read)
        Dim br As New BinaryReader(mvarFs)

        Call ReadHead(br)

        ' The built-in attenuation models are initialized before Atenua is read from the file.
        For i = 1 To ModeloAtenuacion.NUM_MODBI
            ModeloAtenuacion.MODBI(i).Initialize(i)
        Next

        Atenua.Read(br, mvarNumIntensities)

        mvarEscPar = New EscenarioParametrico(Atenua)

        ReDim mvarPointers(mvarNumScenarios + 1)
        ReDim mvarFrecuencias(mvarNumScenarios)
        ReDim mvarNombreEscenarios(mvarNumScenarios)

        ' Offsets are stored one above the real stream position and reduced by one before
        ' every seek. mvarPointers has NumScenarios + 1 entries so that entry i + 1 marks
        ' where scenario i ends.
        mvarPointers(1) = mvarFs.Position + 1
        For i = 1 To mvarNumScenarios

            mvarFs.Position = mvarPointers(i) - 1
            ' Name and Frequency are read from mvarEscPar right after this call, so the call
            ' is relied on to leave them set for scenario i.
            Dim LongEscenario As Int64 = mvarEscPar.GetLengthNextScenario(mvarFs)

            'Garra nueva para leer o copiar tremendos escenarios.  
            mvarPointers(i + 1) = mvarPointers(i) + LongEscenario
            mvarNombreEscenarios(i) = mvarEscPar.Name
            mvarFrecuencias(i) = mvarEscPar.Frequency
        Next

        ' Loads scenario 1 so that the default header property Me(i, j) has a scenario to
        ' refer to right after opening.
        mvarCurrentScenarioNumber = 0
        ReadScenario(1)

        mvarRandomType = TipoDistribucion.Lognormal

        Return True
    End Function


    ''' <summary>
    ''' Gets the grid header corresponding to the current scenario for a given \a Intensity and a given \a Moment
    ''' </summary>
    ''' <remarks>Exists essentially for compliancy with the parent class</remarks>
    ''' <param name="NumIntensity">The intensity for which the header is gotten</param>
    ''' <param name="NumMoment">The moment for which the header is gotten</param>
    Default Public Overrides ReadOnly Property CurrentScenarioGridHeader(NumIntensity As Integer, NumMoment As Integer) As GridHeader
        Get
            Return mvarEscPar.CurrentScenarioHeader(NumIntensity, NumMoment)
        End Get
    End Property

    ''' <summary>
    ''' Gets the intensity for a given scenario, \a Intensity, \a Moment and \a Position given as arguments.
    ''' </summary>
    ''' <param name="NumScenario">The number of the scenario for which the intensity is calculated</param>
    ''' <param name="NumInt">The number of the intensity for which the value is calculated</param>
    ''' <param name="NumMoment">The number of the moment for which the value is calculated (mean or standard deviation)</param>
    ''' <param name="Posicion">The location for which the intensity is calculated</param>
    ''' <param name="Argumentos">Additional arguments for the calculation of intensities.  For the particular case of parametric scenarios, NumArgs=1, being the additional parameter X at the definition of the period \a Periodos</param>
    ''' <returns>The value of the desired statistic for the intensity realization intensity. If the point is out of bounds, -10000.</returns>
    Public Overrides Function GetIntensidad(ByVal NumScenario As Integer, NumInt As Integer, NumMoment As Integer, Posicion As Geometry.PointType, ByVal Argumentos() As Double) As Double
        ' Invalid scenario, intensity or moment numbers return -10000, but a position outside
        ' the grid returns NaN, so callers must test for both.
        If NumScenario <= 0 Or NumScenario > NumScenarios Then Return -10000
        If NumInt <= 0 Or NumInt > NumIntensities Then Return -10000
        If NumMoment <= 0 Or NumMoment > NumMoments Then Return -10000

        If NumScenario <> mvarCurrentScenarioNumber Then ReadScenario(NumScenario)

        If Not Me(NumInt, NumMoment).InsideGrid(Posicion) Then Return Double.NaN

        ' When Argumentos is given, Argumentos(0) is the period T and NumInt only takes part
        ' in the validation and grid test above.
        If Argumentos Is Nothing Then

            Return mvarEscPar.GetIntensity(Posicion, NumInt, NumMoment)
        Else
            Dim Vari As VariableAleatoria = GetIntensidadInterpolada(NumScenario, Argumentos(0), Posicion)

            Select Case NumMoment
                Case 1
                    Return Vari.Central
                Case 2
                    Return Vari.Dispersion
                Case Else
                    Throw New InvalidCastException("A higher-order moment has been requested to a parametric AME, which is able to furnish only up two the second moment")

            End Select
        End If
    End Function

    ''' <summary>
    ''' Reads a scenario from the corresponding stream
    ''' </summary>
    ''' <param name="NumScenario">The number of scenario to be read. The file-stream at the \a i th scenario is moved to the \a i +1 th scenario after calling.</param>
    Public Overrides Sub ReadScenario(ByVal NumScenario As Integer)
        ' Requests for the scenario already loaded, or for numbers outside 1..NumScenarios,
        ' return silently without changing the current scenario.
        If NumScenario = mvarCurrentScenarioNumber OrElse (NumScenario <= 0 Or NumScenario > NumScenarios) Then
            Exit Sub
        End If

        ' A fresh scenario object is built for each read, so no values from the previous
        ' scenario carry over.
        mvarEscPar = New EscenarioParametrico(Atenua)

        mvarFs.Position = mvarPointers(NumScenario) - 1
        mvarEscPar.Read(mvarFs, NumIntensities)
        mvarCurrentScenarioNumber = NumScenario
    End Sub

    Public Overrides Function GetOnlyScenarioGridHeader(numScenario As Integer) As GridHeader
        If mvarCurrentScenarioNumber = numScenario Then
            Return CurrentScenarioGridHeader(1, 1)
        Else
            mvarFs.Position = mvarPointers(numScenario) - 1

            ' Reading name and frequency of parametric scenario
            Dim br As New BinaryReader(mvarFs)
            br.ReadString()
            br.ReadDouble()
            Return GridHeader.Read(mvarFs)
        End If
    End Function


    ''' <summary>
    ''' Draws a bitmap in pure map (without text and axis) style
    ''' </summary>
    ''' <param name="width">Width of the bitmap</param>
    ''' <param name="height">Height of the bitmap</param>
    ''' <param name="zoom">Zoom to be drawn</param>
    ''' <param name="numEscenario">Number of scenario to be drawn</param>
    ''' <param name="numIntensity">Number of intensity to be drawn</param>
    ''' <param name="numMoment">Number of moment to be drawn</param>
    ''' <returns></returns>
    Public Overrides Function DrawPureBitMap(width As Integer, height As Integer, zoom As Geometry.BoundingBox, numEscenario As Integer, numIntensity As Integer, numMoment As Integer, ce As ColorStructure) As Drawing.Bitmap
        ' Drawing loads the requested scenario as the current one, replacing any scenario
        ' loaded before.
        If numEscenario <> mvarCurrentScenarioNumber Then ReadScenario(numEscenario)

        Dim gra As GraficaWELTEZO
        gra = New GraficaWELTEZO(zoom, width, height, Drawing.Color.White, New Drawing.Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular, GraphicsUnit.Point))

        mvarEscPar.DrawBitMap(gra, numIntensity, numMoment, ce)

        Return gra.BM
    End Function

End Class
