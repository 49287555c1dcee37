' Reads a binary grid file whose first four bytes must spell DSBB. The signature is followed by
' node counts, coordinate extents and the z-range, then one Single per node stored row by row.
' Open checks that the file exists and verifies the signature on a worker thread, raising Avance
' as a cyclic progress pulse while it waits; only then does it call LeerCabecera to fill the
' extents. Matriz and Valor depend on those header fields and reopen the file on every call
' instead of keeping data in memory. The scenario, intensity and moment members return fixed
' values, so the grid acts as a single layer.
Option Strict Off

Imports System.IO

Public Class clsGRDFile

    Dim NomFile As String
    ''' <summary>
    ''' LecFin is the flag Open polls until Leyendo finishes; LecOK carries Leyendo's verdict on the
    ''' signature back to Open.
    ''' </summary>
    Dim LecFin, LecOK As Boolean
    ''' <summary>
    ''' Hold the node count minus one, that is the number of intervals, so loops run 0 To NumCol and
    ''' arrays sized (NumCol, NumFil) cover every node.
    ''' </summary>
    Dim NumFil, NumCol As Integer
    Dim MaxGRDX, MinGRDX, MaxGRDY, MinGRDY, MaxGRD, MinGRD As Double
    ''' <summary>
    ''' Stays 0 until Matriz is read, then equals the nodes read, (NumCol+1)*(NumFil+1).
    ''' </summary>
    Dim CelVal As Integer

    Public Event Avance(ByVal Porc As Single)
    Public Event CambioVisual()

    Public ReadOnly Property TipoObj() As String
        Get
            TipoObj = "GRD"
        End Get
    End Property

    Public ReadOnly Property Archivo() As String
        Get
            Archivo = NomFile
        End Get
    End Property
    Public ReadOnly Property CeldasValidas() As Integer
        Get
            CeldasValidas = CelVal
        End Get
    End Property

    Public ReadOnly Property Tipo() As String
        Get
            Tipo = "Golden grid file"
        End Get
    End Property

    Public ReadOnly Property TotEscen() As Integer
        Get
            TotEscen = 0
        End Get
    End Property

    Public ReadOnly Property TotInten() As Integer
        Get
            TotInten = 0
        End Get
    End Property

    Public ReadOnly Property TotMomen() As Integer
        Get
            TotMomen = 0
        End Get
    End Property

    ''' <summary>
    ''' The index is ignored; every index returns the same name derived from the file path.
    ''' </summary>
    Default Public ReadOnly Property NomEscenario(ByVal Escenario As Integer) As String
        Get
            NomEscenario = NombreRAIZ(NombreFILE(NomFile))
        End Get
    End Property

    Public ReadOnly Property FrecEscenario() As Double
        Get
            FrecEscenario = -1.0#
        End Get
    End Property

    ''' <summary>
    ''' The setter discards the value and the getter always yields 0, as with Intensidad and
    ''' Momento.
    ''' </summary>
    Public Property Escenario() As Integer
        Get
            Escenario = 0
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    Public Property Intensidad() As Integer
        Get
            Intensidad = 0
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    Public Property Momento() As Integer
        Get
            Momento = 0
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    Public ReadOnly Property ColsDat() As Integer
        Get
            ColsDat = NumCol

        End Get
    End Property

    Public ReadOnly Property FilsDat() As Integer
        Get
            FilsDat = NumFil
        End Get
    End Property

    Public ReadOnly Property IniX() As Double
        Get
            IniX = MinGRDX
        End Get
    End Property

    Public ReadOnly Property IniY() As Double
        Get
            IniY = MinGRDY
        End Get
    End Property

    Public ReadOnly Property FinX() As Double
        Get
            FinX = MaxGRDX
        End Get
    End Property

    Public ReadOnly Property FinY() As Double
        Get
            FinY = MaxGRDY
        End Get
    End Property

    ''' <summary>
    ''' Dividing by the interval count gives the node spacing: extents 0 to 100 with 11 nodes per
    ''' row give NumCol 10 and PasoX 10.
    ''' </summary>
    Public ReadOnly Property PasoX() As Double
        Get
            PasoX = (FinX - IniX) / ColsDat
        End Get
    End Property

    Public ReadOnly Property PasoY() As Double
        Get
            PasoY = (FinY - IniY) / FilsDat
        End Get
    End Property

    Public ReadOnly Property MaxDat() As Double
        Get
            MaxDat = MaxGRD
        End Get
    End Property

    Public ReadOnly Property MinDat() As Double
        Get
            MinDat = MinGRD
        End Get
    End Property

    Public ReadOnly Property Matriz() As System.Array
        Get
            ' Indexed (column, row); the upper bounds are the interval counts, so an 11 by 6 node
            ' grid gives bounds (10, 5).
            Dim Mat(NumCol, NumFil) As Double
            Dim IdBin As Integer
            Dim I, J As Integer
            Dim Valor As Single

            Matriz = Nothing

            ' Returns Nothing when the path is missing, before any read that depends on the
            ' header.
            If Not ArchivoExiste(Archivo) Then Exit Property

            IdBin = FreeFile()
            FileOpen(IdBin, NomFile, OpenMode.Binary)
            ' Byte 57 holds the first data value, because 4 signature bytes, two 2-byte counts and
            ' six 8-byte doubles fill bytes 1 to 56.
            Seek(IdBin, 57)

            CelVal = 0

            ' The outer loop walks rows and the inner loop columns, matching the row-by-row order
            ' in the file.
            For J = 0 To NumFil
                For I = 0 To NumCol
                    FileGet(IdBin, Valor)
                    Mat(I, J) = Valor
                    CelVal += 1
                Next I
            Next J

            FileClose(IdBin)

            Matriz = Mat

        End Get
    End Property

    Public ReadOnly Property Valor(ByVal PunX As Double, ByVal PunY As Double) As Double
        Get
            Dim rpx, rpy As Double
            Dim IdBin, I As Integer
            Dim ValLeido As Single
            Dim VerdPos(1, 3) As Long
            Dim cx, cy As Long
            Dim DisMin, GenNuevo As Double

            ' Any point outside the header extents, or a missing file, yields NaN instead of a
            ' read.
            If PunX > MaxGRDX Then
                Valor = Double.NaN
            ElseIf PunX < MinGRDX Then
                Valor = Double.NaN
            ElseIf PunY > MaxGRDY Then
                Valor = Double.NaN
            ElseIf PunY < MinGRDY Then
                Valor = Double.NaN
            ElseIf Not ArchivoExiste(Archivo) Then
                Valor = Double.NaN
            Else
                ' Fractional node indices; with MinGRDX 0 and PasoX 10, PunX 36 gives rpx 3.6.
                rpx = (PunX - MinGRDX) / PasoX
                rpy = (PunY - MinGRDY) / PasoY

                ' Rounds down to the whole index below, and an exact index is kept.
                cx = Fix(rpx)
                cy = Fix(rpy)

                ' Clamping keeps cx+1 and cy+1 within the last node: at PunX equal to MaxGRDX, rpx
                ' equals NumCol, cx becomes NumCol-1 and the cx+1 corner lies at distance zero.
                If cy >= NumFil Then cy = NumFil - 1
                If cx >= NumCol Then cx = NumCol - 1

                ' The four corners of the cell holding the point, with x in the first index and y
                ' in the second.
                VerdPos(0, 0) = cx : VerdPos(1, 0) = cy
                VerdPos(0, 1) = cx + 1 : VerdPos(1, 1) = cy
                VerdPos(0, 2) = cx : VerdPos(1, 2) = cy + 1
                VerdPos(0, 3) = cx + 1 : VerdPos(1, 3) = cy + 1

                Dim cxb, cyb As Long
                DisMin = 10 ^ 25
                cxb = cx
                cyb = cy
                ' Picks the nearest corner without interpolating. For rpx 3.6 and rpy 1.2 the
                ' squared distances are 0.40, 0.20, 1.00 and 0.80, so node (4, 1) wins. The strict
                ' comparison keeps the earlier corner on ties, so rpx 3.5 stays at column 3.
                For I = 0 To 3
                    GenNuevo = (rpx - VerdPos(0, I)) ^ 2 + (rpy - VerdPos(1, I)) ^ 2
                    If GenNuevo < DisMin Then
                        DisMin = GenNuevo
                        cxb = VerdPos(0, I)
                        cyb = VerdPos(1, I)
                    End If
                Next I

                IdBin = FreeFile()
                FileOpen(IdBin, NomFile, OpenMode.Binary)
                ' Len of a Single gives the 4 bytes each value takes.
                I = Len(ValLeido)
                ' A Single is 4 bytes, so cxb=2, cyb=1, NumCol=9 seeks to 57+(2+10)*4=105.
                I = 57 + (cxb + cyb * (NumCol + 1)) * I

                Seek(IdBin, I)

                FileGet(IdBin, ValLeido)
                FileClose(IdBin)

                Valor = ValLeido
            End If

        End Get
    End Property

    Public ReadOnly Property Valor(ByVal PunX As Double, ByVal PunY As Double, ByVal Esc As Integer, ByVal Int As Integer, ByVal Mom As Integer) As Double
        Get
            ' Scenario, intensity and moment are ignored because the grid has a single layer.
            Return Me.Valor(PunX, PunY)
        End Get
    End Property

    Public ReadOnly Property MaximoAme() As Double
        Get
            MaximoAme = MaxGRD
        End Get
    End Property
    Public ReadOnly Property MinimoAme() As Double
        Get
            MinimoAme = MinGRD
        End Get
    End Property
    Sub AplicarConf()
    End Sub

    Sub ApuntarDatos(ByVal Escenario As Integer, ByVal Intensidad As Integer, ByVal Momento As Integer)
    End Sub

    Sub New()
        ' Close does nothing, so the header fields keep their defaults until Open runs.
        Me.Close()
    End Sub

    Private Sub Leyendo()
        Dim ID As Integer
        ' FileGet on a string reads as many bytes as its current length, so the four spaces make
        ' it read exactly the signature.
        Dim Flag As String = Space(4)
        LecFin = False
        ID = FreeFile()
        Try
            FileOpen(ID, NomFile, OpenMode.Binary)
            FileGet(ID, Flag)

            If Flag = "DSBB" Then
                LecOK = True
            Else
                ' A wrong signature is reported in a message box and leaves LecOK False, so Open
                ' returns False without reading the header.
                MsgBox(FormatStr("The file Golden grd with format not recognized", 50), MsgBoxStyle.Critical, "Grilla GRD")
                LecOK = False
            End If

        Catch Except As Exception
            MsgBox(FormatStr(Except.Message, 50), MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, "Grilla GRD")
            LecOK = False
        End Try

        ' The close after the Try runs on both paths; LecFin is set last, after LecOK, because
        ' Open reads LecOK once LecFin turns True.
        FileClose(ID)

        LecFin = True

    End Sub

    ''' <summary>
    ''' Returns True only when the file exists and carries the DSBB signature; the header is then
    ''' loaded into the extent fields.
    ''' </summary>
    Public Function Open(ByVal Archivo As String) As Boolean
        Dim Hilo As System.Threading.Thread
        Dim Duracion As Single
        Dim AvancePorc As Single

        AvancePorc = 0

        RaiseEvent Avance(0.0!)

        Open = False

        If Not ArchivoExiste(Archivo) Then
            Return False
        End If

        NomFile = Archivo

        ' Reset before the thread starts so the wait loop cannot exit on a value left by an
        ' earlier Open.
        LecFin = False
        Hilo = New System.Threading.Thread(AddressOf Leyendo)
        Hilo.Priority = System.Threading.ThreadPriority.Normal
        Hilo.Start()

        Duracion = DateAndTime.Timer
        ' Busy-waits on the calling thread. Every half second the progress rises by 0.1 and wraps
        ' to 0 after passing 1, so Avance shows activity rather than real progress.
        Do Until LecFin
            If DateAndTime.Timer - Duracion > 0.5 Then
                AvancePorc = AvancePorc + 0.1
                If AvancePorc > 1 Then AvancePorc = 0
                Duracion = DateAndTime.Timer
                RaiseEvent Avance(AvancePorc)
            End If
        Loop

        Open = LecOK

        If LecOK = False Then
            Return False
        End If

        LeerCabecera()

    End Function

    Public Sub Close()
    End Sub

    Public Sub Dispose()
        Me.Close()
        Try
            GC.Collect()
        Catch
        End Try
    End Sub

    Sub LeerCabecera()
        Dim IdBin As Integer
        Dim Dat As Short
        Dim Dato As Double

        If Not ArchivoExiste(Archivo) Then Exit Sub

        IdBin = FreeFile()
        FileOpen(IdBin, NomFile, OpenMode.Binary)
        ' Position 5 skips the four signature bytes.
        Seek(IdBin, 5)
        ' Number of nodes in a row
        FileGet(IdBin, Dat)
        ' The stored counts are node counts; subtracting 1 turns them into the interval counts
        ' used by PasoX and the loops.
        NumCol = Dat - 1
        ' Number of nodes at each colum
        FileGet(IdBin, Dat)
        NumFil = Dat - 1

        ' Min x-coordinate
        FileGet(IdBin, Dato)
        MinGRDX = Dato
        ' Max x-coordinate
        FileGet(IdBin, Dato)
        MaxGRDX = Dato
        ' Min y-coordinate
        FileGet(IdBin, Dato)
        MinGRDY = Dato
        ' Max y-coordinate
        FileGet(IdBin, Dato)
        MaxGRDY = Dato

        ' Min z-value
        FileGet(IdBin, Dato)
        MinGRD = Dato
        ' Max z-value
        FileGet(IdBin, Dato)
        MaxGRD = Dato

        FileClose(IdBin)

    End Sub

    Protected Function ArchivoExiste(ByVal Archivo As String) As Boolean
        Try
            ' An empty path, or any exception from the existence check, is treated as a missing
            ' file.
            If Archivo = "" Then Return False
            Return My.Computer.FileSystem.FileExists(Archivo)
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
