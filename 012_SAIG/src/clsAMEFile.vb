' Wraps a hazard grid object obtained from AMEFactory and exposes it through zero-based scenario,
' intensity and moment indices. Each index is shifted by one when calling the underlying object,
' which takes one-based numbers. Open reads the file on a worker thread while the calling thread
' waits and raises Avance, then scans scenario headers for the overall Zlo/Zhi range and selects
' the first sub-grid. The selection lives in EscACT, IntACT and MomACT, and LeerCabecera must run
' after it changes so that SubGrilla, NumFil and NumCol match. Matriz refreshes CelVal and the
' dimensions from the actual data.
Imports Crisis.Geometry
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Public Class clsAMEFile
    'Implementa la interfaz de lectura de objetos de grillas de riesgo

    'Generales
    Private ObjHaz As WELTEZO.HazardGrid.IAME  'Con esto se realiza toda la implementacion
    ''' <summary>
    ''' Zero-based current selection; Open and Close set all three to -1, meaning nothing is
    ''' selected yet.
    ''' </summary>
    Private IntACT As Integer
    Private MomACT As Integer
    Private EscACT As Integer
    ''' <summary>
    ''' Header of the selected sub-grid, supplying the X/Y bounds and Z range; the scan in Open
    ''' overwrites it until LeerCabecera runs at the end.
    ''' </summary>
    Private SubGrilla As GridHeader
    Private NomFile As String
    ''' <summary>
    ''' Written by Leyendo on the worker thread and polled by Open on the calling thread.
    ''' </summary>
    Private LecFin As Boolean
    Private LecOK As Boolean
    ''' <summary>
    ''' Upper bounds (count minus one), not counts: taken from Nx-1/Ny-1 in LeerCabecera or from
    ''' UBound in Matriz.
    ''' </summary>
    Private NumFil As Integer, NumCol As Integer
    Private MaxAME As Double
    Private MinAME As Double
    ''' <summary>
    ''' Number of non-NaN cells found by the last Matriz read; stays 0 until Matriz is read.
    ''' </summary>
    Private CelVal As Integer

    'Avance de la lectura del archivo (solo llamdo desde el hilo principal)
    Public Event Avance(ByVal Porc As Single)
    Public Event CambioVisual()


    Public Sub DisplayMetadata(Optional SoloLectura As Boolean = False)

        'Abre la caja de dialog principal de la grilla
        ObjHaz.DisplayMetadata()


    End Sub

    'Interface propietario -----------------------------------------------------------------------------------------------

    ReadOnly Property TipoObj As String
        Get
            Return "AME"
        End Get
    End Property

    ReadOnly Property Archivo As String
        Get
            Return ObjHaz.FileName
        End Get
    End Property

    'Interface colecciones ----------------------------------------------------------------------------------------------

    ReadOnly Property CeldasValidas As Integer
        Get
            Return CelVal
        End Get
    End Property


    ReadOnly Property Tipo As String
        Get
            Return ObjHaz.HazardType.ToString
        End Get
    End Property

    ''' <summary>
    ''' Highest valid zero-based index; 5 scenarios give 4, and 0 scenarios give -1, so every range
    ''' check then fails.
    ''' </summary>
    ReadOnly Property TotEscen As Integer
        Get
            Return ObjHaz.NumScenarios - 1
        End Get
    End Property

    ReadOnly Property TotInten As Integer
        Get
            Return ObjHaz.NumIntensities - 1
        End Get
    End Property

    ReadOnly Property TotMomen As Integer
        Get
            Return ObjHaz.NumMoments - 1
        End Get
    End Property

    ''' <summary>
    ''' An out-of-range index yields an empty string; otherwise index 0 reads ScenarioName(1) and
    ''' the result is trimmed.
    ''' </summary>
    Default ReadOnly Property NomEscenario(ByVal Escenario As Integer) As String
        Get
            Dim Val As String = ""
            If Escenario >= 0 And Escenario <= TotEscen Then
                Val = ObjHaz.ScenarioName(Escenario + 1)
                Val = Trim(Val)
            End If
            Return Val
        End Get
    End Property

    ''' <summary>
    ''' Uses the underlying object's current scenario number rather than EscACT, so it follows the
    ''' last ReadScenario call.
    ''' </summary>
    ReadOnly Property FrecEscenario As Double
        Get
            Return ObjHaz.Frequency(ObjHaz.CurrentScenarioNumber)
        End Get
    End Property

    'Interface de proceso ---------------------------------------------------------------------------------------------

    Property Escenario() As Integer
        Get
            Return EscACT
        End Get

        Set(ByVal Value As Integer)
            ' Out-of-range values are ignored. Reassigning Intensidad and Momento to their own
            ' values does nothing because those setters skip equal values. A failed header fetch
            ' is swallowed and keeps the previous SubGrilla; NumFil, NumCol and CambioVisual are
            ' not updated here.
            If Value >= 0 And Value <= TotEscen Then

                EscACT = Value
                ObjHaz.ReadScenario(EscACT + 1)
                Intensidad = IntACT
                Momento = MomACT
                Try
                    SubGrilla = ObjHaz.CurrentScenarioGridHeader(IntACT + 1, MomACT + 1)
                Catch
                End Try

            End If
        End Set
    End Property


    Property Intensidad() As Integer
        Get
            Return IntACT
        End Get

        Set(ByVal Value As Integer)
            ' Only stores the index; the header is not reloaded until LeerCabecera or AplicarConf
            ' runs.
            If (IntACT <> Value) Then
                If Value >= 0 AndAlso Value <= TotInten Then
                    IntACT = Value

                End If

            End If
        End Set
    End Property

    Property Momento() As Integer
        Get
            Return MomACT
        End Get

        Set(ByVal Value As Integer)
            If (MomACT <> Value) Then
                If Value >= 0 AndAlso Value <= TotMomen Then
                    MomACT = Value

                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns NumFil, which LeerCabecera derives from Nx.
    ''' </summary>
    ReadOnly Property ColsDat() As Integer
        Get

            Return NumFil

        End Get
    End Property

    ReadOnly Property FilsDat() As Integer
        Get

            Return NumCol
        End Get
    End Property

    ReadOnly Property IniX() As Double
        Get

            Return SubGrilla.Xlo

        End Get
    End Property

    ReadOnly Property IniY() As Double
        Get

            Return SubGrilla.Ylo

        End Get
    End Property

    ReadOnly Property FinX() As Double
        Get

            Return SubGrilla.Xhi

        End Get
    End Property

    ReadOnly Property FinY() As Double
        Get

            Return SubGrilla.Yhi

        End Get
    End Property

    ''' <summary>
    ''' Divides by an upper bound (count minus one), so it gives the node spacing: Xlo 0, Xhi 100,
    ''' Nx 11 gives 100/10 = 10. With Nx of 1 the divisor is 0 and Double division gives Infinity or
    ''' NaN.
    ''' </summary>
    ReadOnly Property PasoX() As Double
        Get

            Return (FinX - IniX) / ColsDat

        End Get
    End Property

    ReadOnly Property PasoY() As Double
        Get

            Return (FinY - IniY) / FilsDat

        End Get
    End Property

    ReadOnly Property MaxDat() As Double
        Get

            Return SubGrilla.Zhi

        End Get
    End Property

    ReadOnly Property MinDat() As Double
        Get

            Return SubGrilla.Zlo

        End Get
    End Property

    ''' <summary>
    ''' Treats the array from GetIntensityGrid as one-based, skipping row and column 0. For example,
    ''' MatI bounds (10,20) become Mat 0..9 by 0..19, and NumFil 9 and NumCol 19. Reading this
    ''' property also resets CelVal.
    ''' </summary>
    ReadOnly Property Matriz() As System.Array
        Get

            Dim MatI(0, 0) As Double
            Dim Mat(,) As Double
            Dim sCol As Integer, sFil As Integer

            If ArchivoExiste(Archivo) = False Then
                Return Nothing
            End If

            ObjHaz.GetIntensityGrid(MatI, Escenario + 1, Intensidad + 1, Momento + 1)

            ReDim Mat(UBound(MatI, 1) - 1, UBound(MatI, 2) - 1)
            CelVal = 0
            For sFil = 0 To UBound(MatI, 1) - 1
                For sCol = 0 To UBound(MatI, 2) - 1
                    Mat(sFil, sCol) = MatI(sFil + 1, sCol + 1)
                    ' NaN marks a cell without data, so only non-NaN cells are counted.
                    If Not Double.IsNaN(Mat(sFil, sCol)) Then CelVal += 1

                Next

            Next
            NumFil = UBound(Mat, 1)
            NumCol = UBound(Mat, 2)
            Return Mat


        End Get
    End Property

    ''' <summary>
    ''' Builds the point with Z 0 and queries the currently selected scenario, intensity and moment.
    ''' </summary>
    ReadOnly Property Valor(ByVal PunX As Double, ByVal PunY As Double) As Double
        Get
            Dim Punto As New PointType(PunX, PunY, 0)
            Return ObjHaz.GetIntensidad(Escenario + 1, Intensidad + 1, Momento + 1, Punto, Nothing)

        End Get
    End Property

    ''' <summary>
    ''' Takes explicit zero-based indices without range checks.
    ''' </summary>
    ReadOnly Property Valor(ByVal PunX As Double, ByVal PunY As Double, ByVal Esc As Integer, ByVal Int As Integer, ByVal Mom As Integer) As Double
        Get
            Dim Punto As New PointType(PunX, PunY, 0)
            Return ObjHaz.GetIntensidad(Esc + 1, Int + 1, Mom + 1, Punto, Nothing)

        End Get
    End Property

    ReadOnly Property MaximoAme() As Double
        Get

            Return MaxAME

        End Get
    End Property

    ReadOnly Property MinimoAme() As Double
        Get

            Return MinAME

        End Get
    End Property

    ''' <summary>
    ''' Reloads the header for the current selection and raises CambioVisual.
    ''' </summary>
    Public Sub AplicarConf()
        LeerCabecera()
    End Sub

    ''' <summary>
    ''' All three indices must be in range or nothing changes. Unlike the setters, this assigns them
    ''' together and reloads the header once.
    ''' </summary>
    Public Sub ApuntarDatos(ByVal Escenario As Integer, Intensidad As Integer, ByVal Momento As Integer)

        'Busca determinados recorridos de esenarios/ocurrencias
        If Momento >= 0 AndAlso Momento <= TotMomen Then
            If Intensidad >= 0 AndAlso Intensidad <= TotInten Then
                If Escenario >= 0 AndAlso Escenario <= TotEscen Then
                    EscACT = Escenario
                    IntACT = Intensidad
                    MomACT = Momento
                    LeerCabecera()

                End If

            End If
        End If

    End Sub


    Public Sub New()
        ' No grid object exists yet, so the close call inside Close fails and its Try swallows the
        ' error; only the indices are reset.
        Close()

    End Sub


    ''' <summary>
    ''' Runs on the worker thread and replaces any previous object with a new one from the factory.
    ''' On an exception it shows a message box from this thread and LecOK stays False. LecFin is set
    ''' in every case so Open's wait loop ends.
    ''' </summary>
    Private Sub Leyendo()
        LecFin = False
        LecOK = False
        Close()

        'Lee el archivo objeto
        Try
            ObjHaz = (AMEFactory.getAME(NomFile))
            LecOK = DirectCast(ObjHaz, IAMEParticular).OpenRead(NomFile)

        Catch ex As Exception
            MsgBox(FormatStr(ex.Message, 50), MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "WELTEZO.HazardGrid")

        End Try
        LecFin = True

    End Sub

    ''' <summary>
    ''' A missing file returns False without touching NomFile or the current object.
    ''' </summary>
    Public Function Open(ByVal Archivo As String) As Boolean
        Dim SubP As Single, LastT As Single, Porc As Single
        Dim sEsc As Integer, sInt As Integer, sMom As Integer

        'Apunta al equipo virutal para los valores de ocurrencias y momentos
        EscACT = -1
        IntACT = -1
        MomACT = -1


        'Esta funcion abre el archivo y lee la cabecera
        RaiseEvent Avance(0)
        Open = False

        If ArchivoExiste(Archivo) = False Then
            Open = False
            Exit Function
        End If

        NomFile = Archivo

        Dim th1 As New Threading.Thread(AddressOf Leyendo)

        th1.Priority = Threading.ThreadPriority.Normal
        LecFin = False
        th1.Start()

        LastT = Microsoft.VisualBasic.Timer
        ' Busy-waits on this thread without pumping messages. Every half second Porc grows by 0.1
        ' and wraps to 0 once it exceeds 1, giving a cycling progress value rather than a real
        ' fraction.
        While Not LecFin
            If Microsoft.VisualBasic.Timer - LastT > 0.5 Then
                Porc += 0.1
                If Porc > 1 Then Porc = 0
                LastT = Microsoft.VisualBasic.Timer
                RaiseEvent Avance(Porc)
            End If
        End While

        Open = LecOK


        If LecOK Then

            'Obtiene los valores maximos y minimos a mostrar directamente de la cabecera
            MinAME = 1.0E+100
            MaxAME = -1.0E+100

            If ArchivoExiste(Archivo) Then

                LastT = Microsoft.VisualBasic.Timer
                SubP = LastT
                For sEsc = 0 To ObjHaz.NumScenarios - 1

                    ' The scenario must be loaded before CurrentScenarioGridHeader can return its
                    ' intensity/moment headers.
                    ObjHaz.ReadScenario(sEsc + 1)

                    For sInt = 0 To ObjHaz.NumIntensities - 1


                        For sMom = 0 To ObjHaz.NumMoments - 1

                            SubGrilla = ObjHaz.CurrentScenarioGridHeader(sInt + 1, sMom + 1)


                            If (SubGrilla.Zlo < MinAME) Then MinAME = SubGrilla.Zlo

                            If (SubGrilla.Zhi > MaxAME) Then MaxAME = SubGrilla.Zhi

                        Next

                    Next

                    If (Microsoft.VisualBasic.Timer() - LastT > 0.5) Then

                        LastT = Microsoft.VisualBasic.Timer
                        System.Windows.Forms.Application.DoEvents()

                        ' Real fraction by scenario: scenario 30 of 120 reports 0.25.
                        Porc = sEsc / ObjHaz.NumScenarios
                        RaiseEvent Avance(Porc)

                    End If


                    If Microsoft.VisualBasic.Timer - SubP > 10.0 Then

                        ' Si esta realizando para un archivo grande y debe quedarse realizando muchas iteraciones, restablezco
                        'solo para asegurarme que el timer no se pase y de un resultado que no se ajusta a la realidad (que el mismo archivo tarde mas/menos segun como ande el pcdor)
                        ' Siempre si el archivo es grande va a estar realizando varios procesos y comparaciones, entonces como para cada uno demora, es necesario restablecer el timer cada cierto rato
                        sEsc += ((ObjHaz.NumScenarios - 1) / 8)
                        SubP = Microsoft.VisualBasic.Timer

                    End If


                Next

                ' The Escenario setter runs while IntACT and MomACT are still -1, so its header
                ' fetch may fail silently. Intensidad and Momento then change from -1 to 0, and
                ' LeerCabecera loads the header for (0,0,0).
                Escenario = 0
                Intensidad = 0
                Momento = 0
                LeerCabecera()

            End If
        End If

    End Function

    ''' <summary>
    ''' Leaves ObjHaz referenced; any exception from closing, including when no object exists, is
    ''' swallowed.
    ''' </summary>
    Public Sub Close()
        'Cierra el archivo
        EscACT = -1
        IntACT = -1
        MomACT = -1

        Try
            DirectCast(ObjHaz, IAMEParticular).Close()
        Catch ex As Exception

        End Try

    End Sub

    Public Sub Dispose()

        'Destruye el objeto limpiando los archivos intermedios
        Close()

        Try
            ' Only requests a collection; Close above does the actual release of the grid object.
            GC.Collect()
        Catch
        End Try
    End Sub

    Public Sub LeerCabecera()
        ' Does nothing when NomFile is missing or empty, so callers before a successful Open get
        ' no event.
        If ArchivoExiste(NomFile) Then
            ObjHaz.ReadScenario(EscACT + 1)
            SubGrilla = ObjHaz.CurrentScenarioGridHeader(IntACT + 1, MomACT + 1)
            ' Upper bounds again: Nx 50 gives NumFil 49.
            NumFil = SubGrilla.Nx - 1
            NumCol = SubGrilla.Ny - 1

            RaiseEvent CambioVisual()
        End If
    End Sub

    Protected Function ArchivoExiste(ByVal Archivo As String) As Boolean
        Try
            ' An empty name and any file-system exception both count as a missing file.
            If Archivo = "" Then Return False
            Return My.Computer.FileSystem.FileExists(Archivo)
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
