Option Explicit On
Imports System.IO
Imports System.Windows.Forms
''' <summary>
''' Reads a shape file record by record through an index of record offsets built by Open, caches
''' each record's bounds on first use and binds the same-named DBF through OLE DB; the file stays
''' open, and every reader seeks by offset, so records can be read in any order.
''' </summary>
Public Class clsShapeFile
    Private IDFILE As FileStream
    Private Lector As BinaryReader
    Private NomArc As String = ""
    Private FilSEL As String = ""
    Private DirNomDBF As String = ""
    Private NomDBF As String = ""
    Private EsCopia As Boolean = False
    'Longitud total del archivo en bytes incluido los 100 bytes de cabecera
    Private LongARC As Integer = 0
    'Los 100 bytes de cabecera
    Private Tipo_GLOBAL As TipoShape = TipoShape.Null_Shape
    ''' <summary>
    ''' Slots 0 to 3 hold X, Y, Z and M from the file header.
    ''' </summary>
    Private ShapMAX(3) As Double
    Private ShapMIN(3) As Double
    'Indices de los Puntos Maximos y Minimos almacenados
    Private IndMaxMinShape() As Integer = {}
    Private LimShapes() As LimShape = {}
    'Total de puntos maximos y minimos almacenados
    Private NumLimShap As Integer = -1
    'Punteros a las posiciones de los Shapes
    Private PosShape(,) As Double

    'Cada pareja -> Puntero a la posicion del shape , Etiqueta del shape
    Public Tags() As Integer
    'Total de datos en la tabla DBF
    Private NumShape As Integer = -1

    Private BaseCon As OleDbConnection
    Private SQLComan As OleDbCommand
    Private AdaDATOS As OleDbDataAdapter
    Private SetDATOS As DataSet
    Private NumCam As Integer
    Private TablaDatos As Boolean
    Private DBFChange As Boolean = False

    ''' <summary>
    ''' LlenarTabla may rename these if the DBF already has such columns, so callers should read
    ''' IdField and VisField.
    ''' </summary>
    Private NomIdCOL As String = "IDSHA314"
    Private NomIdVIS As String = "VISHA314"

    Protected Friend ReadOnly Property IdField As String
        Get
            Return NomIdCOL
        End Get
    End Property

    Protected Friend ReadOnly Property VisField As String
        Get
            Return NomIdVIS
        End Get
    End Property

    Public Enum TipoShape As Byte
        Null_Shape = 0 '       Null shape
        Point = 1 '      Point
        PolyLine = 3 '      Arc (PolyLine if Numparts is 1)
        Polygon = 5 '      Polygon
        MultiPoint = 8 '      MultiPoint
        PointZ = 11 '      PointZ  (x, y, z, m)
        PolyLineZ = 13 '      ArcZ
        PolygonZ = 15 '      PolygonZ 
        MultiPointZ = 18 '      MultiPointZ
        PointM = 21 '      PointM
        PolyLineM = 23 '      ArcM
        PolygonM = 25 '      PolygonM
        MultiPointM = 28 '      MultiPointM
        MultiPatch = 31 '      MultiPatch
    End Enum

    ''' <summary>
    ''' Cached bounds of one record; point records store equal corners and a point count of 0.
    ''' </summary>
    Private Structure LimShape
        Dim MaxShape As PointF
        Dim MinShape As PointF
        Dim Tipo As TipoShape
        Dim TotPun As Integer
    End Structure

    ''' <summary>
    ''' Avance carries a fraction from 0 to 1; FinOpen follows a successful Open, and CambioOrigen
    ''' follows a change of DBF source.
    ''' </summary>
    Public Event Avance(ByVal Porc As Single)
    Public Event FinOpen()
    Public Event CambioOrigen()
    '************************************************************************
    'Descripción : Indica si el objeto es un DBF válido.
    '************************************************************************
    Public ReadOnly Property DatosAsociados() As Boolean
        Get
            ' False after Close, since both the command and the connection are then Nothing.
            Return TablaDatos And Not IsNothing(Me.SQLComan) And Not IsNothing(Me.BaseCon)
        End Get
    End Property

    '************************************************************************
    'Descripción : Longitud del archivo en BYTES.
    '************************************************************************
    Public ReadOnly Property LongArchivo() As Integer
        Get
            Return LongARC
        End Get
    End Property
    '************************************************************************
    'Descripción : Tipo de los Shapes.
    '************************************************************************
    Public ReadOnly Property TipoGlobal() As TipoShape
        Get
            Return Tipo_GLOBAL
        End Get
    End Property

    '************************************************************************
    'Descripción : Indica si se debe leer como polígono o polilinea al 
    '               dibujar el shapefile o para hacer intersecciones, etc
    '************************************************************************
    Public ReadOnly Property TipoPoligono() As Boolean
        Get
            ' Polyline variants and MultiPatch also return True: they are drawn as vertex chains,
            ' not as points.
            Select Case Tipo_GLOBAL
                Case TipoShape.Null_Shape
                    Return False
                Case TipoShape.Point
                    Return False
                Case TipoShape.PolyLine
                    Return True
                Case TipoShape.Polygon
                    Return True
                Case TipoShape.MultiPoint
                    Return False
                Case TipoShape.PointZ
                    Return False
                Case TipoShape.PolyLineZ
                    Return True
                Case TipoShape.PolygonZ
                    Return True
                Case TipoShape.MultiPointZ
                    Return False
                Case TipoShape.PointM
                    Return False
                Case TipoShape.PolyLineM
                    Return True
                Case TipoShape.PolygonM
                    Return True
                Case TipoShape.MultiPointM
                    Return False
                Case TipoShape.MultiPatch
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    '************************************************************************
    'Descripción : Devuelve el centroide del Shape indicado, 
    '************************************************************************
    Default Public ReadOnly Property Centroide(ByVal Indice As Integer) As PointF
        Get
            ' Center of the bounding box, not the area centroid; a box from (2,4) to (6,10) gives
            ' (4,7), and a record whose bounds are not read gives (0,0).
            Dim Retor As New PointF(0, 0)
            Dim PMax, PMin As PointF
            MaxMinSHAPE(Indice, PMax, PMin)
            Retor.X = (PMax.X + PMin.X) / 2
            Retor.Y = (PMax.Y + PMin.Y) / 2
            Return Retor
        End Get
    End Property

    '************************************************************************************
    'Devuelve el nombre FULL PATH del último archivo que se ha abierto o Nothing 
    'si no se ha abierto ningún archivo.
    '************************************************************************************
    Public ReadOnly Property Archivo() As String
        Get
            Return NomArc
        End Get
    End Property
    '**************************************************************************************
    'Devuelve el total de shapes que se han leido del SHX o Nothing si todavía no se 
    'ha leido el archivo SHX
    '**************************************************************************************
    Public ReadOnly Property TotalShapes() As Integer
        Get
            Return NumShape
        End Get
    End Property

    ''' <summary>
    ''' These objects belong to this instance; Close and Open dispose them, so references kept by
    ''' callers end up disposed.
    ''' </summary>
    Public ReadOnly Property ConectorBase() As OleDbConnection
        Get
            Return BaseCon
        End Get
    End Property

    Public ReadOnly Property RecordSQL() As OleDbCommand
        Get
            Return SQLComan
        End Get
    End Property

    Public ReadOnly Property AdapBase() As OleDbDataAdapter
        Get
            Return AdaDATOS
        End Get
    End Property

    ''' <summary>
    ''' True when NomSeguroDBF returned a path other than the file asked for.
    ''' </summary>
    Public ReadOnly Property BaseCOPIA() As Boolean
        Get
            Return EsCopia
        End Get
    End Property

    Public Property Filtro() As String
        Get
            Return FilSEL
        End Get
        Set(ByVal Value As String)
            ' FilSEL changes only after the filter has been applied, so an expression that throws
            ' leaves the previous value.
            If AplicarFILTRO(Value) Then FilSEL = Value
        End Set
    End Property

    Public ReadOnly Property DBFDataSET() As System.Data.DataSet
        Get
            Return SetDATOS
        End Get
    End Property

    Public ReadOnly Property DBFTabla() As System.Data.DataTable
        Get
            ' Nothing until LlenarTabla has filled the set; throws when no DBF is bound and
            ' SetDATOS is Nothing.
            If SetDATOS.Tables.Count = 0 Then Return Nothing
            Return SetDATOS.Tables(0)
        End Get
    End Property

    ''' <summary>
    ''' Only the setter changes this flag.
    ''' </summary>
    Public Property CambiosDBF() As Boolean
        Get
            Return DBFChange
        End Get
        Set(ByVal Valor As Boolean)
            DBFChange = Valor
        End Set
    End Property

    Public ReadOnly Property TablaNom() As String
        Get
            Return NomDBF
        End Get
    End Property

    '************************************************************************
    'Descripción : Esquina superior derecha de los limites del archivo.
    '************************************************************************
    Public ReadOnly Property ShapeMAX() As PointF
        Get
            Return New PointF(CSng(ShapMAX(0)), CSng(ShapMAX(1)))
        End Get
    End Property

    '************************************************************************
    'Descripción : Esquina inferior izquierda de los limites del archivo.
    '************************************************************************
    Public ReadOnly Property ShapeMIN() As PointF
        Get
            Return New PointF(CSng(ShapMIN(0)), CSng(ShapMIN(1)))
        End Get
    End Property
    '************************************************************************************
    ' Descripción : Indica si un punto está dentro del polígono
    ' Parámetros  :
    '   - Indice : Indice del shape que se quiere comprobar.
    '   - PCen   : Punto que se quiere comprobar.
    '************************************************************************************
    Public Function PuntoDentro(Indice As Integer, PCen As PointF) As Boolean
        Dim PXX, PYY As Single
        PXX = PCen.X : PYY = PCen.Y

        Dim In1, I, IN2 As Integer
        Dim Rx, Ry As Double
        Static IndCach As Integer = -1
        Static Puntos() As Double
        Static Partes() As Integer
        Dim P0 As PointF = New PointF(PXX, PYY)
        Static MAX As PointF
        Static MIN As PointF
        Static INDMAX As Integer

        Dim ptIni, ptFin, tot, NumCortes, ToPun As Integer

        'Estas lineas irian como datos propios de la clase
        Dim ArrP() As PointF
        Dim Ords() As Integer
        Dim Angs() As Double
        Dim Invert, IsMenor As Boolean 'se añaden para corregir errores de los asteroides (bug ver)

        Dim DfMetroCuad As Double


        If IsNothing(Puntos) Or IsNothing(Partes) Then IndCach = -1
        If IndCach <> Indice Then PointsSHAPE(Indice, Puntos, Partes)
        If IndCach <> Indice Then MaxMinSHAPE(Indice, MAX, MIN, INDMAX)

        ' Null shapes and shapes without parts are never inside.
        If Partes.Length < 1 Then Return False
        If Puntos.Length < 2 Then Return False

        ' ToPun is the last vertex index; 10 doubles give ToPun = 4.
        ToPun = (Puntos.Length / 2) - 1

        ' Squared skip distance built from 1/250 of the bounding box; a 500 by 250 box gives 2^2 +
        ' 1^2 = 5, so a vertex closer than about 2.24 units to the last kept one is dropped.
        DfMetroCuad = ((MAX.X - MIN.X) / 250) ^ 2 + ((MAX.Y - MIN.Y) / 250) ^ 2

        ' A sentinel equal to the point count is appended so part In1 runs from Partes(In1) to
        ' Partes(In1 + 1) - 1; Partes {0, 5} with 9 points becomes {0, 5, 9}, parts 0 to 4 and 5
        ' to 8.
        ReDim Preserve Partes(Partes.Length)
        Partes(Partes.Length - 1) = ToPun + 1
        For In1 = 0 To Partes.Length - 2 'Este for contabiliza las partes del shapeFile
            ptIni = Partes(In1)
            ptFin = Partes(In1 + 1) - 1
            INDMAX = ptFin - ptIni
            ReDim ArrP(INDMAX), Ords(INDMAX), Angs(INDMAX)
            NumCortes = 0
            tot = 0

            For I = ptIni To ptFin
                ArrP(tot).X = Puntos(2 * I)
                ArrP(tot).Y = Puntos(2 * I + 1)

                ' The first and last vertex of a part are never dropped, so the ring keeps its
                ' ends.
                If I < ptFin And tot > 0 Then
                    If (ArrP(tot).X - ArrP(tot - 1).X) ^ 2 + (ArrP(tot).Y - ArrP(tot - 1).Y) ^ 2 < DfMetroCuad Then
                        'Se eliminan los puntos que están demasiado seguidos.
                        GoTo SiguientePunto
                    End If
                End If

                Ords(tot) = tot
                Angs(tot) = CalAngulo(PCen, ArrP(tot))

                If I = ptIni Then
                    P0 = ArrP(tot)
                Else
                    '*********************************************************
                    '           Contamos los shape que cortan el radio
                    '*********************************************************
                    If PCen.Y > Math.Min(P0.Y, ArrP(tot).Y) Then
                        If PCen.Y <= Math.Max(P0.Y, ArrP(tot).Y) Then
                            If PCen.X <= Math.Max(P0.X, ArrP(tot).X) Then
                                If P0.Y <> ArrP(tot).Y Then
                                    Rx = (PCen.Y - P0.Y) * (ArrP(tot).X - P0.X) / (ArrP(tot).Y - P0.Y) + P0.X
                                    If P0.X = ArrP(tot).X Or PCen.X <= Rx Then
                                        NumCortes += 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                    P0 = ArrP(tot)
                End If
                ' When Intervalo(2) holds and Escape is down, the test stops and returns False,
                ' the same result as a point outside.
                If Intervalo(2) Then
                    If KeyStatus(Keys.Escape) Then
                        Return False
                    End If
                End If
                tot += 1
SiguientePunto:
            Next I
            ' tot was advanced past the last kept vertex; stepping back makes it the last index
            ' before the arrays are trimmed.
            tot -= 1

            ReDim Preserve ArrP(tot), Ords(tot), Angs(tot)
            ' Exchange sort of the vertex directions, quadratic in vertex count; Ords carries the
            ' original indices so the vertices can be visited in angular order.
            For I = 0 To ArrP.Length - 1
                For IN2 = I + 1 To ArrP.Length - 1
                    If Angs(I) > Angs(IN2) Then
                        Ry = Angs(IN2)
                        Angs(IN2) = Angs(I)
                        Angs(I) = Ry

                        Ry = Ords(IN2)
                        Ords(IN2) = Ords(I)
                        Ords(I) = Ry
                    End If
                Next IN2
                If Intervalo(2) Then
                    If KeyStatus(Keys.Escape) Then
                        Return False
                    End If
                End If
            Next I
            Ry = 0

            ' Sums the angles at PCen between angularly adjacent vertices, wrapping last to first;
            ' vertices at 45, 135, 225 and 315 degrees around the point give four gaps of pi/2, a
            ' total of 2 pi, while vertices inside a 90-degree wedge give twice the spread, pi.
            For I = 0 To ArrP.Length - 1
                If I = ArrP.Length - 1 Then
                    Ry += CalAngTriangulo(PCen, ArrP(Ords(I)), ArrP(Ords(0)))
                Else
                    Ry += CalAngTriangulo(PCen, ArrP(Ords(I)), ArrP(Ords(I + 1)))
                End If
            Next I

            Ry = Math.Abs(2 * Math.PI - Ry)
            ' Invert means the sum is within 0.0001 of 2 pi after rounding to 5 decimals, that is,
            ' no angular gap around the point exceeds pi.
            Invert = CSng(Math.Round(Ry, 5)) < 0.0001
            ' An odd number of crossings puts the point inside by the ray test.
            IsMenor = NumCortes Mod 2 <> 0
            If Invert And ToPun <= 5 Then Return True 'Esto se hace para los asteroides debido a que los trata como dos partes.
            'el limite de 5 es justo donde se ocltan las islas más pequeñas.
            If Invert Or IsMenor Then Return True


        Next In1

        ' False only after every part has failed both tests.
        Return False
    End Function

    '*********************************************************************************
    '*********************************************************************************
    Public Sub Suspender()
        ' Releases the file handle; reader methods throw until Reactivar reopens it.
        If Not IsNothing(Lector) Then
            Me.Lector.Close()
            Lector = Nothing
        End If
        If Not IsNothing(Me.IDFILE) Then
            Me.IDFILE.Close()
            IDFILE.Dispose()
            IDFILE = Nothing
        End If
    End Sub

    '*********************************************************************************
    '*********************************************************************************
    Public Sub Reactivar()
        ' Reopens read-only with shared read; the offsets in PosShape assume the file is
        ' unchanged, and an empty NomArc after Close makes this throw.
        IDFILE = New FileStream(Me.NomArc, FileMode.Open, FileAccess.Read, FileShare.Read)

        Me.Lector = New BinaryReader(Me.IDFILE)
    End Sub

    ''' <summary>
    ''' The instance stays empty until Open returns True.
    ''' </summary>
    Public Sub New()
        Me.Close()
    End Sub

    '************************************************************************************
    'Descripción: Indica el archivo DBF con los datos asociados a los Shapes cuando este 
    '    DBF no tiene el mismo nombre base que el SHP
    '    No se puede cambiar el origen de datos una vez leido en archivo shx
    '************************************************************************************
    Public Function OrigenDatos(ByVal BaseDatos As String) As Boolean
        ' Rebinds the attribute table to another DBF; the data folder becomes the provider's Data
        ' Source and the file's base name the table name.
        If Not ArchivoExiste(BaseDatos) Then Return False
        Dim ArcPedido As String = BaseDatos

        If Not IsNothing(SQLComan) Then SQLComan.Dispose()
        If Not IsNothing(BaseCon) Then BaseCon.Dispose()
        If Not IsNothing(SetDATOS) Then SetDATOS.Dispose()
        If Not IsNothing(AdaDATOS) Then AdaDATOS.Dispose()

        DirNomDBF = NomSeguroDBF(BaseDatos, False)
        If LCase(DirNomDBF) <> LCase(BaseDatos) Then
            EsCopia = True
        Else
            EsCopia = False
        End If
        BaseDatos = DirNomDBF

        ' A path such as C:\d\tabla.dbf splits into DirNomDBF C:\d and NomDBF tabla; the last four
        ' characters are taken as the extension.
        DirNomDBF = Mid(BaseDatos, 1, InStrRev(BaseDatos, "\") - 1)
        NomDBF = Mid(BaseDatos, InStrRev(BaseDatos, "\") + 1)
        NomDBF = Mid(NomDBF, 1, Len(NomDBF) - 4)

        Try
            SQLComan = New OleDbCommand
            BaseCon = New OleDbConnection

            ' The folder is quoted so paths with spaces survive in the connection string.
            BaseDatos = """" & DirNomDBF & """"
            BaseDatos = "Provider=" & BaseMotor & ";Data Source=" & BaseDatos & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

            BaseCon.Close()
            BaseCon.ConnectionString = BaseDatos
            BaseCon.Open()
            SQLComan.Connection = BaseCon
            AdaDATOS = New OleDbDataAdapter("SELECT * FROM [" & NomDBF & "]", BaseCon)
            SetDATOS = New DataSet

            ' Resets the row filter, which loads the table if it is not loaded yet; any exception
            ' falls to the Catch below.
            Call AplicarFILTRO()
        Catch
            ' On failure the DBF named after the shape file is tried instead, and False is still
            ' returned.
            Dim ID As String = Mid(NomArc, 1, Len(NomArc) - 3) & "dbf"
            If UCase(ID) <> UCase(ArcPedido) Then Call OrigenDatos(ID)
            Return False
        End Try

        RaiseEvent CambioOrigen()
        Return True
    End Function

    '************************************************************************************
    'Descripción : Une una tabla a la base DBF o bien crea una nueva base DBF en caso de
    '   no haber realizado ninguna carga previa e la tabla.
    'Parámetros:
    'BaseDatos: Archivo a añadir
    'Sufijo : Sufijo a añadir a las columnas del nuevo dbf
    'ColIni : Columna inicial del nuevo dbf a añadir como campos del dbf del shape
    'Retorna : Verdadero si todas ha ido bien
    '          Falso en otro caso
    '************************************************************************************
    Public Function UnirTabla(ByVal BaseDatos As String, ByVal Sufijo As String, Optional ByVal ColIni As Integer = 0) As Boolean
        ' Appends the columns of another DBF from ColIni onward, each name followed by Sufijo;
        ' rows are matched by position, and a suffixed name already present, compared
        ' case-insensitively, is not added again.
        If Not ArchivoExiste(BaseDatos) Then Return False

        Dim NUMERO As Integer = -1

        LlenarTabla()
        If SetDATOS.Tables.Count = 0 Then Return False

        Dim Col As DataColumn, ColN As DataColumn
        Dim FILA As DataRow

        Dim H As Integer
        Dim j As Integer

        BaseDatos = NomSeguroDBF(BaseDatos, False)
        Dim Dire As String = NombreDIR(BaseDatos)
        Dim Base As String = NombreRAIZ(NombreFILE(BaseDatos))
        Dim CONTA As OleDbConnection
        Dim ADAP As OleDbDataAdapter
        Dim SETDA As DataSet

        CONTA = New OleDbConnection
        Dim CadCon As String = """" & Dire & """"
        CadCon = "Provider=" & BaseMotor & ";Data Source=" & CadCon & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

        CONTA.Close()
        CONTA.ConnectionString = CadCon
        CONTA.Open()
        ADAP = New OleDbDataAdapter("SELECT * FROM [" & Base & "]", CONTA)

        SETDA = New DataSet
        SETDA.Clear()
        Try
            ADAP.Fill(SETDA, Base)
        Catch
            SETDA.Dispose()
            ADAP.Dispose()
            CONTA.Close()
            CONTA.Dispose()
            Throw
        End Try

        ' New columns start at the old column count, and column j takes the source column named as
        ' it is without Sufijo, so a column skipped as already present shifts no other.
        NUMERO = SetDATOS.Tables(0).Columns.Count

        If SETDA.Tables(0).Columns.Count > 0 Then
            For H = ColIni To SETDA.Tables(0).Columns.Count - 1
                Col = SETDA.Tables(0).Columns(H)
                ColN = New DataColumn(Col.ColumnName & Sufijo, Col.DataType)

                For j = 0 To SetDATOS.Tables(0).Columns.Count - 1
                    If UCase(SetDATOS.Tables(0).Columns(j).ColumnName) = UCase(ColN.ColumnName) Then
                        Exit For
                    End If
                Next j
                If j > SetDATOS.Tables(0).Columns.Count - 1 Then
                    SetDATOS.Tables(0).Columns.Add(ColN)
                End If
                ColN = Nothing
                Col = Nothing
            Next H

            SetDATOS.Tables(0).BeginLoadData()
            H = 0
            For Each FILA In SetDATOS.Tables(0).Rows
                ' Rows beyond the joined table's row count keep their new columns empty.
                If H > SETDA.Tables(0).Rows.Count - 1 Then Exit For
                FILA.BeginEdit()
                For j = NUMERO To SetDATOS.Tables(0).Columns.Count - 1
                    FILA(j) = SETDA.Tables(0).Rows(H)(Mid(SetDATOS.Tables(0).Columns(j).ColumnName, 1, Len(SetDATOS.Tables(0).Columns(j).ColumnName) - Len(Sufijo)))
                Next j
                FILA.EndEdit()
                H += 1
            Next FILA

            SetDATOS.Tables(0).EndLoadData()
            Call AceptarCambios()
        End If

        SETDA.Clear()
        SETDA.Dispose()
        SETDA = Nothing

        ADAP.Dispose()
        ADAP = Nothing

        CONTA.Close()
        CONTA.Dispose()
        CONTA = Nothing

        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch

        End Try
        RaiseEvent CambioOrigen()
        Return True
    End Function

    '************************************************************************************
    'Descripción : Abre el archivo (.shp) que se indica y lee su contenido. Si ocurre un 
    '   error o si el archivo no es un archivo de tipo Shape; el método devolvera Falso,
    '   de lo contrario devuelve Verdadero.
    'Parámetros :
    '   FileShape : Nombre (FULLPATH) del shape que se quiere leer.
    '************************************************************************************
    Public Function Open(ByVal FileShape As String) As Boolean
        ' Builds the record offset index by walking record headers from byte 100 to the end of the
        ' file; no geometry is read here, bounds are read later on demand.
        Dim lngCounter As Integer
        Dim Puntero(3) As Byte
        Dim varAlginedFile As String
        Dim Temp As Single, Porc As Single
        Dim HiloActual As Threading.Thread = Threading.Thread.CurrentThread
        Dim TotalShxShape As Integer = 100000
        HiloActual.Priority = Threading.ThreadPriority.Normal


        If Not ArchivoExiste(FileShape) Then Return False

        RaiseEvent Avance(0)

        Me.Close()

        varAlginedFile = NombreRAIZ(FileShape) & ".shx"
        If ArchivoExiste(varAlginedFile) Then
            ' The index file has a 100-byte header and 8 bytes per record, so 2100 bytes give 2000
            ' / 8 - 1 = 249, the last index for 250 records; without it, 1000 is assumed and the
            ' arrays grow as needed.
            TotalShxShape = FileLen(varAlginedFile) - 100
            TotalShxShape = TotalShxShape / 8 - 1
        Else
            TotalShxShape = 1000
        End If

        IDFILE = New FileStream(FileShape, FileMode.Open, FileAccess.Read, FileShare.Read)
        Me.Lector = New BinaryReader(IDFILE)

        '***********************************************
        'Bytes 1-4 del file Header and los leemos
        Puntero = Lector.ReadBytes(4)
        'Descartamos Tipo_GLOBAL de Archivo: Si es diferente de 9994, se sale
        If Me.IntBIG2IntLIT(Puntero) <> 9994 Then
            Me.Close()
            Return False
        End If

        'Leemos del Byte 5 al 24 y los descartamos

        For lngCounter = 1 To 5
            ' Skips the five unused Int32 values in header bytes 4 to 23.
            Lector.ReadInt32()
        Next lngCounter

        Puntero = Lector.ReadBytes(4)
        ' This header field is big-endian and, in the shapefile format, counts 16-bit words; it is
        ' stored unscaled.
        LongARC = Me.IntBIG2IntLIT(Puntero)
        'Leemos el integer shape file length del byte 25 al 28

        'Leemos dos next integers, shape version y the shape Tipo_GLOBAL.
        If Lector.ReadInt32 <> 1000 Then
            Me.Close()
            Return False
        End If
        ' The version and shape type are little-endian, unlike the big-endian fields before them,
        ' so they are read with ReadInt32 directly.
        Tipo_GLOBAL = Lector.ReadInt32


        Me.ShapMIN(0) = Lector.ReadDouble  'Min X 
        Me.ShapMIN(1) = Lector.ReadDouble  'Min Y
        Me.ShapMAX(0) = Lector.ReadDouble  'Max X
        Me.ShapMAX(1) = Lector.ReadDouble  'Max Y
        Me.ShapMIN(2) = Lector.ReadDouble  'Min Z
        Me.ShapMAX(2) = Lector.ReadDouble  'Max Z
        Me.ShapMIN(3) = Lector.ReadDouble  'Min m
        Me.ShapMAX(3) = Lector.ReadDouble  'Max m

        ' Row 0 of PosShape holds the byte offset of each record's content, row 1 its content
        ' length in 16-bit words.
        ReDim PosShape(1, TotalShxShape)
        ReDim IndMaxMinShape(TotalShxShape)
        For lngCounter = 0 To TotalShxShape
            IndMaxMinShape(lngCounter) = -1
        Next lngCounter
        'Ir recorriendo los shape en varShapeFileLen hasta llegar al final del arhivo
        'Cuando Position sea mayor que el tamaño del archivo entonces se acabó 
        'Cada vez que avancemos en shape, tenemos que determinar su tamaño y por tanto
        'en tamaño en bytes del registro que ocupa
        'El tamaño que se lee del registro (Lector.ReadInt32) es la longitud en Words (16bits)
        'la suma de todos los shapes en la longitud de su registro + sus cabeceras (8 bytes) da
        'el total de tamaño de archivo.


        lngCounter = Me.IDFILE.Position
        ' Each record is an 8-byte header plus a content length in 16-bit words, so the next
        ' record starts at current + (4 + length) * 2; a record at 100 with length 20 has content
        ' at 108 and the next record at 148.
        Do While lngCounter < IDFILE.Length
            Me.IDFILE.Position = lngCounter

            NumShape += 1
            ' When the estimate is exceeded, 1.2 times the current count is added; capacity 1000
            ' at NumShape 1001 grows to 2201.
            If (NumShape > TotalShxShape) Then
                TotalShxShape = TotalShxShape + 1.2 * NumShape
                ReDim Preserve PosShape(1, TotalShxShape)
                AmpliarIndMaxMin(TotalShxShape)
            End If

            Puntero = Lector.ReadBytes(4)
            'Coordenada inicial del indice
            PosShape(0, NumShape) = Me.IntBIG2IntLIT(Puntero)
            ' The record number read above only advances the reader to the length field; the
            ' stored value is the content offset, the header offset plus 8.
            PosShape(0, NumShape) = lngCounter + 8
            'Lee la longitud de registro en words de 16bits
            Puntero = Lector.ReadBytes(4)
            'Longitud en words del shape en el archivo SHP
            PosShape(1, NumShape) = Me.IntBIG2IntLIT(Puntero)

            ' Avance gets a fraction from 0 to 1, raised only when it moves by more than 0.05 and
            ' capped at 0.95 until the DBF is bound and 1 is sent.
            Temp = NumShape / TotalShxShape
            If Math.Abs(Porc - Temp) > 0.05 Then
                Porc = Temp
                'Actualizamos hasta un 95% del trabajo
                RaiseEvent Avance(Porc * 0.95)
            End If

            'Calculamos la posición del siguiente shape
            'Se suma 4 sino ocupa el doble
            lngCounter = lngCounter + (4 + PosShape(1, NumShape)) * 2
        Loop

        ' Arrays are trimmed so NumShape is the last valid index; a file with no records leaves
        ' NumShape at -1.
        If TotalShxShape <> NumShape Then
            TotalShxShape = NumShape
            ReDim Preserve PosShape(1, NumShape)
            ReDim Preserve IndMaxMinShape(TotalShxShape)
        End If
        If Not IsNothing(SQLComan) Then SQLComan.Dispose()
        If Not IsNothing(BaseCon) Then BaseCon.Dispose()

        ' The DBF is bound only when a same-named .dbf exists; otherwise TablaDatos is False and
        ' SetDATOS stays Nothing, so DBFTabla and LlenarTabla throw.
        varAlginedFile = NombreRAIZ(FileShape) & ".dbf"
        TablaDatos = False
        If ArchivoExiste(varAlginedFile) Then
            TablaDatos = True

            DirNomDBF = NomSeguroDBF(varAlginedFile, False)
            If DirNomDBF <> varAlginedFile Then
                EsCopia = True
            Else
                EsCopia = False
            End If
            varAlginedFile = DirNomDBF

            DirNomDBF = NombreDIR(varAlginedFile)
            NomDBF = NombreRAIZ(NombreFILE(varAlginedFile))

            SQLComan = New OleDbCommand
            BaseCon = New OleDbConnection

            varAlginedFile = """" & DirNomDBF & """"
            varAlginedFile = "Provider=" & BaseMotor & ";Data Source=" & varAlginedFile & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

            BaseCon.Close()
            BaseCon.ConnectionString = varAlginedFile
            BaseCon.Open()
            SQLComan.Connection = BaseCon

            If Not IsNothing(Me.AdaDATOS) Then AdaDATOS.Dispose()
            If Not IsNothing(Me.SetDATOS) Then
                Try
                    SetDATOS.Clear()
                Catch
                End Try
                SetDATOS.Dispose()
            End If
            SetDATOS = Nothing
            AdaDATOS = Nothing
            Try
                GC.WaitForPendingFinalizers()
                GC.Collect()
            Catch

            End Try
            ' The adapter is only prepared here; the table is filled on first use by LlenarTabla.
            AdaDATOS = New OleDbDataAdapter("SELECT * FROM [" & NomDBF & "]", BaseCon)
            SetDATOS = New DataSet
        End If

        NomArc = FileShape

        RaiseEvent Avance(1)
        RaiseEvent FinOpen()
        HiloActual.Priority = Threading.ThreadPriority.Normal
        HiloActual = Nothing

        Return True
    End Function

    '************************************************************************************
    'Descripción : Abre el archivo (.shp) que se indica y lee su contenido. Si ocurre un 
    '   error o si el archivo no es un archivo de tipo Shape; el método devolvera Falso,
    '   de lo contrario devuelve Verdadero.
    'Parámetros :
    '   FileShape : Nombre (FULLPATH) del shape que se quiere leer.
    '   Capa      : Capa en la que se crean los elementos de cada shape.
    '************************************************************************************
    Public Function Open(ByVal FileShape As String, ByRef Capa As SAIGView.Capa) As Boolean
        ' Same walk as the other Open, but every record's bounds are read right away and one
        ' figure per record is created in Capa: circles for point types, polylines for the rest.
        Dim lngCounter As Long
        Dim Puntero(3) As Byte
        Dim varAlginedFile As String
        Dim varShapeFileLen As Integer
        Dim Temp As Single, Porc As Single
        Dim PMAX, PMIN As PointF
        Dim TipoShape As TipoShape
        Dim IndCont As Integer = -1
        Dim HiloActual As Threading.Thread = Threading.Thread.CurrentThread
        HiloActual.Priority = Threading.ThreadPriority.AboveNormal

        If Not ArchivoExiste(FileShape) Then HiloActual.Priority = Threading.ThreadPriority.Normal : Return False

        RaiseEvent Avance(0)

        Me.Close()

        varAlginedFile = NombreRAIZ(FileShape) & ".shx"
        If ArchivoExiste(varAlginedFile) Then
            lngCounter = (FileLen(varAlginedFile) - 100)
            lngCounter = (lngCounter / 8) - 1
        Else
            lngCounter = 1000
        End If

        IDFILE = New FileStream(FileShape, FileMode.Open, FileAccess.Read, FileShare.Read)
        Me.Lector = New BinaryReader(IDFILE)

        '***********************************************
        'Bytes 1-4 del file Header and los leemos
        Puntero = Lector.ReadBytes(4)
        'Descartamos Tipo_GLOBAL de Archivo: Si es diferente de 9994, se sale
        If Me.IntBIG2IntLIT(Puntero) <> 9994 Then
            Me.Close()
            HiloActual.Priority = Threading.ThreadPriority.Normal
            Return False
        End If

        'Leemos del Byte 5 al 24 y los descartamos

        For varShapeFileLen = 1 To 5
            Lector.ReadInt32()
        Next varShapeFileLen

        Puntero = Lector.ReadBytes(4)
        LongARC = Me.IntBIG2IntLIT(Puntero)

        'Leemos dos next integers, shape version and the shape Tipo_GLOBAL.
        If Lector.ReadInt32 <> 1000 Then
            Me.Close()
            HiloActual.Priority = Threading.ThreadPriority.Normal
            Return False
        End If
        Tipo_GLOBAL = Lector.ReadInt32


        Me.ShapMIN(0) = Lector.ReadDouble  'Min X 
        Me.ShapMIN(1) = Lector.ReadDouble  'Min Y
        Me.ShapMAX(0) = Lector.ReadDouble  'Max X
        Me.ShapMAX(1) = Lector.ReadDouble  'Max Y
        Me.ShapMIN(2) = Lector.ReadDouble  'Min Z
        Me.ShapMAX(2) = Lector.ReadDouble  'Max Z
        Me.ShapMIN(3) = Lector.ReadDouble  'Min m
        Me.ShapMAX(3) = Lector.ReadDouble  'Max m

        ReDim PosShape(1, lngCounter)
        ReDim IndMaxMinShape(lngCounter)

        For varShapeFileLen = 0 To lngCounter
            IndMaxMinShape(varShapeFileLen) = -1
        Next varShapeFileLen

        With Capa
            If Tipo_GLOBAL = TipoShape.Point Or Tipo_GLOBAL = TipoShape.PointM Or Tipo_GLOBAL = TipoShape.PointZ Then
                ' Capa's figure collections are sized with the same capacity as PosShape and
                ' resized whenever it grows or is trimmed, so figure index and record index stay
                ' equal.
                .CapCirculos.Dimensionar(lngCounter)
            Else
                .CapPoliLineas.Dimensionar(lngCounter)
            End If
        End With

        'Ir recorriendo los shape en varShapeFileLen hasta llegar al final del arhivo
        'Cuando Position sea mayor que el tamaño del archivo entonces se acabó 
        'Cada vez que avancemos en shape, tenemos que determinar su tamaño y por tanto
        'en tamaño en bytes del registro que ocupa
        'El tamaño que se lee del registro (Lector.ReadInt32) es la longitud en Words (16bits)
        'la suma de todos los shapes en la longitud de su registro + sus cabeceras (8 bytes) da
        'el total de tamaño de archivo.

        varShapeFileLen = Me.IDFILE.Position
        Do While varShapeFileLen < IDFILE.Length
            ' MaxMinSHAPE moves the file position, so each pass seeks again from varShapeFileLen
            ' rather than trusting where the reader was left.
            Me.IDFILE.Position = varShapeFileLen

            NumShape += 1
            If (NumShape > lngCounter) Then
                lngCounter = lngCounter + 1.2 * NumShape
                ReDim Preserve PosShape(1, lngCounter)
                AmpliarIndMaxMin(lngCounter)
                With Capa
                    If Tipo_GLOBAL = TipoShape.Point Or Tipo_GLOBAL = TipoShape.PointM Or Tipo_GLOBAL = TipoShape.PointZ Then
                        .CapCirculos.Dimensionar(lngCounter)
                    Else
                        .CapPoliLineas.Dimensionar(lngCounter)
                    End If
                End With
            End If

            Puntero = Lector.ReadBytes(4)
            'Coordenada inicial del indice
            PosShape(0, NumShape) = Me.IntBIG2IntLIT(Puntero)
            PosShape(0, NumShape) = varShapeFileLen + 8
            'Lee la longitud de registro en words de 16bits
            Puntero = Lector.ReadBytes(4)
            'Longitud en words del shape en el archivo SHP
            PosShape(1, NumShape) = Me.IntBIG2IntLIT(Puntero)
            ' Arguments go in as (PMIN, PMAX), the reverse of the parameter order (PMax, PMin), so
            ' PMIN receives the record's maximum corner and PMAX its minimum, and they are passed
            ' on to Capa in that arrangement.
            TipoShape = Me.MaxMinSHAPE(NumShape, PMIN, PMAX, IndCont)
            With Capa
                If Tipo_GLOBAL = TipoShape.Point Or Tipo_GLOBAL = TipoShape.PointM Or Tipo_GLOBAL = TipoShape.PointZ Then
                    .CapCirculos(NumShape) = New SAIGView.Capa.Circulo(Capa, NumShape, PMAX, 0.001)
                Else
                    .CapPoliLineas(NumShape) = New SAIGView.Capa.PoliLinea(Capa, NumShape, PMAX.X, PMIN.X, PMAX.Y, PMIN.Y, TipoShape)
                    .CapPoliLineas(NumShape).ContPun = IndCont
                End If
            End With


            Temp = NumShape / lngCounter
            If Math.Abs(Porc - Temp) > 0.05 Then
                Porc = Temp
                'Actualizamos hasta un 95% del trabajo
                RaiseEvent Avance(Porc * 0.95)
            End If

            'Calculamos la posición del siguiente shape
            'Se suma 4 sino ocupa el doble
            varShapeFileLen = varShapeFileLen + (4 + PosShape(1, NumShape)) * 2
        Loop

        ' Drops the unused tail of the 2500-slot blocks in LimShapes.
        ReDim Preserve LimShapes(NumLimShap)
        If lngCounter <> NumShape Then
            lngCounter = NumShape
            ReDim Preserve PosShape(1, NumShape)
            With Capa
                If Tipo_GLOBAL = TipoShape.Point Or Tipo_GLOBAL = TipoShape.PointM Or Tipo_GLOBAL = TipoShape.PointZ Then
                    .CapCirculos.Dimensionar(NumShape)
                Else
                    .CapPoliLineas.Dimensionar(NumShape)
                End If
            End With
            ReDim Preserve IndMaxMinShape(lngCounter)
        End If
        If Not IsNothing(SQLComan) Then SQLComan.Dispose()
        If Not IsNothing(BaseCon) Then BaseCon.Dispose()

        varAlginedFile = NombreRAIZ(FileShape) & ".dbf"
        TablaDatos = False
        If ArchivoExiste(varAlginedFile) Then
            TablaDatos = True

            DirNomDBF = NomSeguroDBF(varAlginedFile, False)
            If DirNomDBF <> varAlginedFile Then
                EsCopia = True
            Else
                EsCopia = False
            End If
            varAlginedFile = DirNomDBF

            DirNomDBF = NombreDIR(varAlginedFile)
            NomDBF = NombreRAIZ(NombreFILE(varAlginedFile))

            SQLComan = New OleDbCommand
            BaseCon = New OleDbConnection

            varAlginedFile = """" & DirNomDBF & """"
            varAlginedFile = "Provider=" & BaseMotor & ";Data Source=" & varAlginedFile & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

            BaseCon.Close()
            BaseCon.ConnectionString = varAlginedFile
            BaseCon.Open()
            SQLComan.Connection = BaseCon

            If Not IsNothing(Me.AdaDATOS) Then AdaDATOS.Dispose()
            If Not IsNothing(Me.SetDATOS) Then
                Try
                    SetDATOS.Clear()
                Catch
                End Try
                SetDATOS.Dispose()
            End If
            SetDATOS = Nothing
            AdaDATOS = Nothing
            Try
                GC.WaitForPendingFinalizers()
                GC.Collect()
            Catch

            End Try
            AdaDATOS = New OleDbDataAdapter("SELECT * FROM [" & NomDBF & "]", BaseCon)
            SetDATOS = New DataSet
        End If

        NomArc = FileShape

        RaiseEvent Avance(1)
        RaiseEvent FinOpen()
        HiloActual.Priority = Threading.ThreadPriority.Normal
        HiloActual = Nothing

        Return True
    End Function

    Private Function WGS84toGoogleLon(Lon As Double) As Double
        Return 1
    End Function

    Private Sub AmpliarIndMaxMin(ByVal UltInd As Integer)
        Dim Ini As Integer = IndMaxMinShape.Length
        Dim K As Integer
        ReDim Preserve IndMaxMinShape(UltInd)
        For K = Ini To UltInd
            IndMaxMinShape(K) = -1
        Next K
    End Sub

    '************************************************************************************
    'Descripción: Instruye para que el objeto vuelva a recargar la tabla DBF asociada
    'si es que esta cambió por un agente ajeno al Framework
    '************************************************************************************
    Public Sub Recargar()
        ' Rebuilds connection, command, adapter and data set for the shape's own DBF; the data is
        ' read again on the next LlenarTabla, and if the file is gone TablaDatos becomes False and
        ' the existing objects are kept.
        Dim SQL As String

        TablaDatos = False
        SQL = NombreRAIZ(NomArc) & ".dbf"
        If ArchivoExiste(SQL) Then
            If Not IsNothing(AdaDATOS) Then
                AdaDATOS.Dispose()
                AdaDATOS = Nothing
            End If

            If Not IsNothing(SetDATOS) Then
                SetDATOS.Dispose()
                SetDATOS = Nothing
            End If

            If Not IsNothing(SQLComan) Then
                SQLComan.Cancel()
                SQLComan.Dispose()
                SQLComan = Nothing
            End If
            If Not IsNothing(BaseCon) Then
                BaseCon.Close()
                BaseCon.Dispose()
                BaseCon = Nothing
            End If

            TablaDatos = True

            DirNomDBF = NomSeguroDBF(SQL, True)
            If DirNomDBF <> SQL Then
                EsCopia = True
            Else
                EsCopia = False
            End If
            SQL = DirNomDBF

            DirNomDBF = NombreDIR(SQL)
            NomDBF = NombreRAIZ(NombreFILE(SQL))

            SQLComan = New OleDbCommand
            BaseCon = New OleDbConnection

            SQL = """" & DirNomDBF & """"
            SQL = "Provider=" & BaseMotor & ";Data Source=" & SQL & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

            BaseCon.Close()
            BaseCon.ConnectionString = SQL
            BaseCon.Open()
            SQLComan.Connection = BaseCon

            If Not IsNothing(Me.AdaDATOS) Then AdaDATOS.Dispose()
            If Not IsNothing(Me.SetDATOS) Then
                Try
                    SetDATOS.Clear()
                Catch
                End Try
                SetDATOS.Dispose()
            End If
            SetDATOS = Nothing
            AdaDATOS = Nothing
            Try
                GC.WaitForPendingFinalizers()
                GC.Collect()
            Catch

            End Try
            AdaDATOS = New OleDbDataAdapter("SELECT * FROM [" & NomDBF & "]", BaseCon)
            SetDATOS = New DataSet
        End If
    End Sub

    '************************************************************************************
    'Descripción : Cierra el archivo SHP abierto en el constructor o el ultimo que se 
    '   haya abierto llamando al método Open.
    'NOTA: Tras llamar al método Close, no podemos utilizar las demás
    '   funcionalidades hasta que llamemos al método Open y este 
    '   devuelva el valor Verdadero.
    '************************************************************************************
    Public Sub Close()
        ' The shape file is released before the database objects; NumShape = -1 makes every reader
        ' method return Null_Shape for any index from 0 up.
        Call Suspender()
        If Not IsNothing(SQLComan) Then SQLComan.Dispose()
        If Not IsNothing(BaseCon) Then BaseCon.Dispose()
        ' Both statements after Then belong to the single-line If, so neither runs when SetDATOS
        ' is Nothing.
        If Not IsNothing(SetDATOS) Then SetDATOS.Clear() : SetDATOS.Dispose()
        If Not IsNothing(AdaDATOS) Then AdaDATOS.Dispose()


        NomArc = ""
        NomDBF = ""
        EsCopia = False

        SQLComan = Nothing
        BaseCon = Nothing
        SetDATOS = Nothing
        AdaDATOS = Nothing
        PosShape = Nothing
        Tags = Nothing
        NumShape = -1
    End Sub

    '************************************************************************************
    'Destructor de la clase. cierra el recurso abierto.
    '************************************************************************************
    Public Sub Dispose()
        'Cerramos el archivo.
        Me.Close()
        ' The class does not implement IDisposable, so Using blocks cannot call this and callers
        ' must.
        Try
            GC.Collect()
        Catch

        End Try
    End Sub

    '************************************************************************************
    'Descripción : Devuelve los puntos máximos y mínimos del shape, es decir las esquinas 
    '   más alejadas del shape que lo encierran.
    'Parámetros  :
    '   Ind   : Indice del shape del que se quieren obtener sus limites graficos.
    '   PMax  : Punto superior derecho del shape devuelto.
    '   PMin  : Punto inferior izquierdo del shape.
    '************************************************************************************
    Public Function MaxMinSHAPE(ByVal Ind As Integer, ByRef PMax As PointF, ByRef PMin As PointF, Optional ByRef TotalPun As Integer = -1) As TipoShape
        ' The first call for a record reads its type and box from the file and caches them; later
        ' calls return the cache without touching the file, while null records are not cached and
        ' are reread each time.
        Dim lngCounter As TipoShape

        ' An index past NumShape returns Null_Shape and leaves PMax and PMin as the caller passed
        ' them.
        If Ind > Me.NumShape Then Return TipoShape.Null_Shape
        'Si tenemos indicado maximos y minimos para el Shape solicitado
        'Usamos este método caso contrario tendremos que leerlo
        If IsNothing(IndMaxMinShape) Then Return TipoShape.Null_Shape
        If Ind > IndMaxMinShape.Length - 1 Then Return TipoShape.Null_Shape
        If IndMaxMinShape(Ind) = -1 Then
            If IDFILE.Position <> PosShape(0, Ind) Then
                IDFILE.Position = PosShape(0, Ind)
            End If

            lngCounter = Lector.ReadInt32
            'Si el tipo es nulo nos vamos
            If CType(lngCounter, TipoShape) = TipoShape.Null_Shape Then Return TipoShape.Null_Shape

            'Si el shape es tipo punto leemos su posición y salimos
            If lngCounter = TipoShape.Point Or lngCounter = TipoShape.PointZ Or lngCounter = TipoShape.PointM Then
                PMax.X = Lector.ReadDouble
                PMax.Y = Lector.ReadDouble
                PMin.X = PMax.X
                PMin.Y = PMax.Y

                ' Point records have both corners equal to the point and a point count of 0; other
                ' types store the number of points minus one.
                TotalPun = 0
            Else
                '-----------------------------------------------------------
                'Shape incluye: minX, minY, maxX, maxY  y el total de partes
                'y el total de puntos del contorno
                PMin.X = CSng(Lector.ReadDouble)         'MinX: 8 bytes
                ' Box values are read as Double and narrowed to Single.
                PMin.Y = CSng(Lector.ReadDouble)         'MinY: 8 bytes
                PMax.X = CSng(Lector.ReadDouble)         'MaxX: 8 bytes
                PMax.Y = CSng(Lector.ReadDouble)         'MaxY: 8 bytes

                'Partes (contornos); un MultiPoint no las tiene
                If lngCounter <> TipoShape.MultiPoint And lngCounter <> TipoShape.MultiPointZ _
                   And lngCounter <> TipoShape.MultiPointM Then
                    Lector.ReadInt32()            'TotPartes: 4 bytes
                End If
                'Leemos el total de puntos del contorno
                TotalPun = Lector.ReadInt32 - 1 'TotPuntos: 4 bytes
            End If
            NumLimShap += 1
            If NumLimShap > LimShapes.Length - 1 Then
                ' The cache grows 2500 slots at a time; NumLimShap is the last used slot, so
                ' Length can exceed the count.
                ReDim Preserve LimShapes(LimShapes.Length + 2500)
            End If
            IndMaxMinShape(Ind) = NumLimShap
            LimShapes(IndMaxMinShape(Ind)).TotPun = TotalPun
            LimShapes(IndMaxMinShape(Ind)).MaxShape = PMax
            LimShapes(IndMaxMinShape(Ind)).MinShape = PMin
            LimShapes(IndMaxMinShape(Ind)).Tipo = lngCounter
            Return LimShapes(IndMaxMinShape(Ind)).Tipo
        Else
            TotalPun = LimShapes(IndMaxMinShape(Ind)).TotPun
            PMax = LimShapes(IndMaxMinShape(Ind)).MaxShape
            PMin = LimShapes(IndMaxMinShape(Ind)).MinShape
            Return LimShapes(IndMaxMinShape(Ind)).Tipo
        End If
    End Function

    '************************************************************************************
    'Descripción : Lee los shapes de tipo medida: Punto, Polilinea o polígono
    'Parámetros  :
    '   Ind   : Indice del shape del que se obtienen los valores.
    '   ValMs : Array donde se almacenan los valores de medida(es decir del tramo de medida)
    '************************************************************************************
    Public Function ValoresSHAPE(ByVal Ind As Integer, ByRef ValMs() As Single) As TipoShape
        ' Only the record type is read: it is returned for PointM, PolyLineM, PolygonM and
        ' MultiPointM, and Null_Shape for any other type or an index past NumShape.
        Dim RetVal As TipoShape
        ValMs = Nothing
        If Ind > Me.NumShape Then Return TipoShape.Null_Shape

        If IDFILE.Position <> PosShape(0, Ind) Then
            IDFILE.Position = PosShape(0, Ind)
        End If

        RetVal = Lector.ReadInt32

        If RetVal <> TipoShape.PointM And RetVal <> TipoShape.PolygonM _
           And RetVal <> TipoShape.PolyLineM And RetVal <> TipoShape.MultiPointM Then
            Return TipoShape.Null_Shape
        End If

        Return RetVal
    End Function

    '************************************************************************************
    'Descripción : Lee la altura de los shapes (Punto, Polilinea o polígono)
    'Parámetros  :
    '   Ind   : Indice del shape del que se obtienen los valores.
    '   ValMs : Array donde se almacenan los valores de la altura
    '************************************************************************************
    Public Function AlturasSHAPE(ByVal Ind As Integer, ByRef ValMs() As Single) As TipoShape
        ' Only the record type is read: it is returned for PointZ, PolyLineZ, PolygonZ and
        ' MultiPointZ, and Null_Shape for any other type or an index past NumShape.
        Dim RetVal As TipoShape
        ValMs = Nothing
        If Ind > Me.NumShape Then Return TipoShape.Null_Shape
        If IDFILE.Position <> PosShape(0, Ind) Then
            IDFILE.Position = PosShape(0, Ind)
        End If
        RetVal = Lector.ReadInt32
        If RetVal <> TipoShape.PointZ And RetVal <> TipoShape.PolygonZ _
            And RetVal <> TipoShape.PolyLineZ And RetVal <> TipoShape.MultiPointZ Then
            Return TipoShape.Null_Shape
        End If

        Return RetVal
    End Function

    '************************************************************************************
    'Descripción : Lee los puntos (vertices) de los shapes
    'Parámetros  :
    '   Ind       : Indice del shape del que se obtienen las partes.
    '   Puntos()  : Array de pares de puntos como X1,Y1,X2,Y2 … de donde leer todas las 
    '               coordenadas reales de los puntos de los vertices del shape.
    '   Partes()  : Indice del primer punto de cada contorno o parte del shape.
    'Devuelve : Tipo_GLOBAL del dato leido
    '************************************************************************************
    Public Function PointsSHAPE(ByVal Ind As Integer, ByRef Puntos() As Double, ByRef Partes() As Integer) As TipoShape
        ' Returns vertices as a flat X1,Y1,X2,Y2 array and the first point index of each part; a
        ' point gives one pair and Partes = {0}, a null or out-of-range record gives two empty
        ' arrays.
        Static IndAnt As Integer = -2
        Dim lngCounter, ntotP, ntotC, tipo As Integer
        Dim RetVal As TipoShape
        Partes = New Integer() {}
        Puntos = New Double() {}

        If Ind > Me.NumShape Then Return TipoShape.Null_Shape

        If IDFILE.Position <> Me.PosShape(0, Ind) Then
            IDFILE.Position = Me.PosShape(0, Ind)
        End If

        IndAnt = Ind

        RetVal = Me.Lector.ReadInt32

        Select Case RetVal
            Case TipoShape.Null_Shape
                Return RetVal
            Case TipoShape.Point, TipoShape.PointM, TipoShape.PointZ
                tipo = 0
            Case TipoShape.PolygonM, TipoShape.PolygonZ, TipoShape.PolyLineZ, TipoShape.PolyLineM, TipoShape.PolyLine, TipoShape.Polygon
                tipo = 1
            Case TipoShape.MultiPoint, TipoShape.MultiPointM, TipoShape.MultiPointZ
                tipo = 2
            Case TipoShape.MultiPatch
                tipo = 3
        End Select

        ' tipo starts at 0, so a record type not listed above is read as a single point.
        Select Case tipo
            Case 0 'Punto
                ReDim Puntos(1), Partes(0)
                Puntos(0) = Me.Lector.ReadDouble  'x
                Puntos(1) = Me.Lector.ReadDouble  'y
            Case 1
                '--------------------------------------

                'Minimo y maximo contenedor de las coordenadas de shape.
                'Leemos total de partes y total de puntos
                'Para cada parte
                '   Leemos el indice de coordenada donde empieza la parte
                'Para cada punto
                '   Leemos sus coordenadas X, Y
                Me.Lector.ReadBytes(32)
                ' ntotC and ntotP are last indices, that is counts minus one, so a count of 0
                ' gives -1 and empty arrays.
                ntotC = Me.Lector.ReadInt32 - 1
                ntotP = Me.Lector.ReadInt32 - 1

                'Las partes y los puntos tienen que caber en la longitud del registro
                If ntotC < -1 OrElse ntotP < -1 OrElse _
                   44L + 4L * (ntotC + 1) + 16L * (ntotP + 1) > Me.PosShape(1, Ind) * 2 Then
                    Return TipoShape.Null_Shape
                End If

                ' Puntos gets 2 * (ntotP + 1) slots holding X,Y pairs; ntotP = 4 gives indices 0
                ' to 9.
                ReDim Puntos((ntotP * 2) + 1), Partes(ntotC)
                For lngCounter = 0 To ntotC
                    Partes(lngCounter) = Me.Lector.ReadInt32    'Leemos el indice del punto
                Next lngCounter

                For lngCounter = 0 To ((ntotP * 2) + 1)
                    Puntos(lngCounter) = Me.Lector.ReadDouble  'x
                Next lngCounter
            Case 2 'Multi punto
                ReDim Partes(0)
                For lngCounter = 0 To 3
                    Me.Lector.ReadDouble()
                Next lngCounter

                ntotP = Me.Lector.ReadInt32 - 1

                'Los puntos tienen que caber en la longitud del registro
                If ntotP < -1 OrElse 40L + 16L * (ntotP + 1) > Me.PosShape(1, Ind) * 2 Then
                    Partes = New Integer() {}
                    Return TipoShape.Null_Shape
                End If

                ReDim Puntos((ntotP * 2) + 1)
                For lngCounter = 0 To ((ntotP * 2) + 1)
                    Puntos(lngCounter) = Me.Lector.ReadDouble  'x
                Next lngCounter
            ' MultiPatch records return their type with Puntos and Partes empty.
            Case 3
        End Select

        ' Reading the next record's 8-byte header here leaves the reader at the next record's
        ' content, so a call for Ind + 1 finds Position already equal to PosShape(0, Ind + 1) and
        ' skips the seek; the last record has nothing after it, so it is not read.
        If Ind <> Me.NumShape Then
            Lector.ReadInt32()
            Lector.ReadInt32()
        End If

        Return RetVal
    End Function


    ''' <summary>
    ''' Loads the table on first use; an empty string clears the filter, and an invalid expression
    ''' throws instead of returning False.
    ''' </summary>
    Private Function AplicarFILTRO(Optional ByVal NewFilt As String = "") As Boolean
        'Cargamos la tabla de datos si NO existe
        If SetDATOS.Tables.Count = 0 Then LlenarTabla()
        SetDATOS.Tables(0).DefaultView.RowFilter = NewFilt
        Return True
    End Function

    ''' <summary>
    ''' Does nothing once a table is loaded; Recargar is the way to rebuild it.
    ''' </summary>
    Public Sub LlenarTabla()
        Dim COLUM As DataColumn
        Dim I, J As Integer

        Cursor.Current = Cursors.WaitCursor

        If SetDATOS.Tables.Count <= 0 Then
            SetDATOS.Clear()
            Try
                GC.WaitForPendingFinalizers()
                GC.Collect()
            Catch

            End Try
            AdaDATOS.Fill(SetDATOS, NomDBF)

            J = 0
            Dim TEXT As String = NomIdCOL
' Retries while a column matches case-insensitively, appending CARADIVAL(J) to the base name;
' after 51 tries the last candidate becomes the new base and the count restarts.
SeguirBusque:
            For I = 0 To SetDATOS.Tables(0).Columns.Count - 1
                If UCase(SetDATOS.Tables(0).Columns(I).ColumnName) = UCase(TEXT) Then
                    Exit For
                End If
            Next
            If I <= SetDATOS.Tables(0).Columns.Count - 1 Then
                TEXT = NomIdCOL & CARADIVAL(J)
                J += 1
                If J > 50 Then
                    J = 0
                    NomIdCOL = TEXT
                End If
                GoTo SeguirBusque
            End If
            NomIdCOL = TEXT

            COLUM = New DataColumn(NomIdCOL)
            COLUM.DataType = System.Type.GetType("System.Int32")

            SetDATOS.Tables(0).Columns.Add(COLUM)
            For I = 0 To SetDATOS.Tables(0).Rows.Count - 1
                SetDATOS.Tables(0).Rows(I)(COLUM) = I
            Next

            J = 0
            TEXT = NomIdVIS
SeguirBusque2:
            For I = 0 To SetDATOS.Tables(0).Columns.Count - 1
                If UCase(SetDATOS.Tables(0).Columns(I).ColumnName) = UCase(TEXT) Then
                    Exit For
                End If
            Next
            If I <= SetDATOS.Tables(0).Columns.Count - 1 Then
                TEXT = NomIdVIS & CARADIVAL(J)
                J += 1
                If J > 50 Then
                    J = 0
                    NomIdVIS = TEXT
                End If
                GoTo SeguirBusque2
            End If
            NomIdVIS = TEXT

            COLUM = New DataColumn(NomIdVIS)
            COLUM.DataType = System.Type.GetType("System.Int16")
            COLUM.DefaultValue = True

            SetDATOS.Tables(0).Columns.Add(COLUM)

            Call AceptarCambios()
        End If
    End Sub


    Public Sub AceptarCambios()
        SetDATOS.Tables(0).AcceptChanges()
        SetDATOS.AcceptChanges()
        AdaDATOS.Update(SetDATOS, NomDBF)
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch

        End Try
    End Sub

    '************************************************************************************
    'Descripción: Calcula el área de un polígono limitado por el contorno de puntos
    '************************************************************************************
    Private Function CalAreaPoligono(ByVal Puntos() As PointF) As Double
        ' Shoelace formula; the unit square (0,0),(1,0),(1,1),(0,1) gives 0.5 * |2 - 0| = 1, and
        ' fewer than two points return -1.
        Dim I, cont As Integer

        cont = Puntos.Length - 1
        'Vérticies
        If cont < 1 Then Return -1

        If Puntos(0).X = Puntos(cont).X _
        And Puntos(0).Y = Puntos(cont).Y Then
            'Contorno cerrado.
        Else
            cont = cont + 1
            ' Puntos is passed ByVal, so closing the ring here builds a new array and the caller's
            ' points stay as they were.
            ReDim Preserve Puntos(cont)
            Puntos(cont).X = Puntos(0).X
            Puntos(cont).Y = Puntos(0).Y
        End If

        CalAreaPoligono = 0

        For I = 0 To cont - 1
            CalAreaPoligono = CalAreaPoligono + (Puntos(I).X * Puntos(I + 1).Y)
        Next I

        For I = 0 To cont - 1
            CalAreaPoligono = CalAreaPoligono - (Puntos(I).Y * Puntos(I + 1).X)
        Next I
        CalAreaPoligono = 0.5 * Math.Abs(CalAreaPoligono)
    End Function

    '************************************************************************************
    'Descripción: Calcula el Angulo del triángulo pasado por parámetro
    'y con su vertice en el punto PC, los otros dos lados del triángulo se 
    'forman con los puntos P1 y P2 de parámetros. El ángulo de vuelve en radianes
    '************************************************************************************
    Private Function CalAngTriangulo(ByVal PC As PointF, ByVal P1 As PointF, ByVal P2 As PointF) As Double
        ' Law of cosines for the angle at PC, from 0 to pi; PC at (0,0), P1 at (1,0) and P2 at
        ' (0,1) give C = sqrt 2, A = B = 1, D = 0 and pi/2.
        Dim A, B, C, D As Double

        C = ((P1.X - P2.X) ^ 2 + (P1.Y - P2.Y) ^ 2) ^ 0.5
        B = ((P1.X - PC.X) ^ 2 + (P1.Y - PC.Y) ^ 2) ^ 0.5
        A = ((P2.X - PC.X) ^ 2 + (P2.Y - PC.Y) ^ 2) ^ 0.5

        If B = 0 Or A = 0 Then
            'No puedo dividir por cero.
            Return 0
        End If

        D = ((B ^ 2) + (A ^ 2) - (C ^ 2)) / (2 * B * A)

        D = Math.Acos(D)

        Return D
    End Function

    '************************************************************************************
    'Descripción: Calcula el Angulo de la recta que pasan por los puntos P1 y P2
    '************************************************************************************
    Protected Shared Function CalAngulo(ByVal P1 As PointF, ByVal P2 As PointF) As Double
        ' Direction from P1 to P2 in the range 0 to 2 pi; differences are rounded to 7 decimals so
        ' tiny offsets count as axis-aligned, and P2 at (-1,-1) from the origin gives pi/4 + pi =
        ' 5 pi/4.
        Dim X, Y As Double

        X = Math.Round((P2.X - P1.X) * 10000000, 0) / 10000000
        Y = Math.Round((P2.Y - P1.Y) * 10000000, 0) / 10000000
        CalAngulo = 0

        If X <> 0 Then
            CalAngulo = Math.Atan(Y / X)
        End If

        If X = 0 And Y = 0 Then
            Return 0
        ElseIf X < 0 And Y = 0 Then
            'El punto esta a la izquierda del otro pero horizontalmente
            Return Math.PI
        ElseIf X = 0 And Y > 0 Then
            'El punto esta arriba del otro pero perpendicularmente
            Return Math.PI / 2    'Perpendicular hacia arriba
        ElseIf X = 0 And Y < 0 Then
            'El punto esta abajo del otro pero perpendicularmente
            Return (3 * Math.PI) / 2 'Perpendicular hacia abajo
        ElseIf X > 0 And Y > 0 Then
            'Cuidado el punto esta en el cuadrante superior derecho.P1 a la izquierda inferior de P1
            'El cálculo por defecto es el que debemos dejar.
        ElseIf X < 0 And Y > 0 Then
            'Cuidado el punto esta en el cuadrante superior izquierdo
            'P1 a la derecha inferior de P2
            CalAngulo = CalAngulo + Math.PI
        ElseIf X < 0 And Y < 0 Then
            'Cuidado el punto esta en el cuadrante inferior izquierda
            'P1 a la derecha superior de P2
            CalAngulo = CalAngulo + Math.PI
        ElseIf X > 0 And Y < 0 Then
            'Cuidado el punto esta en el cuadrante inferior derecha
            'P1 a la izquierda superior de P2
            CalAngulo = CalAngulo + 2 * Math.PI
        End If
    End Function

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Protected Function ArchivoExiste(ByVal ArcBus As String) As Boolean 'función que chequea la existencia de un archivo, ya sea si se pasa por parámetro  o no. 
        ' True only when the file exists and can be opened for input, so a file another process
        ' holds exclusively reports False; an empty path is False.
        Dim intFile As Integer = -1
        Try
            If ArcBus = "" Then Return False
            'Comprobamos si podemos o no abrir el archivo.
            If My.Computer.FileSystem.FileExists(ArcBus) Then
                intFile = FreeFile()
                FileOpen(intFile, ArcBus, OpenMode.Input, OpenAccess.Default)
                FileClose(intFile)
                Return True
            End If
            'En caso de error en la comprobación, cierra el archivo si se llegó a abrir. 
        Catch EX As Exception
            If intFile > 0 Then FileClose(intFile)
        End Try
        Return False
    End Function

    'Convierte Un byte array en un numero positivo (MSB Orden) indepedientemente de la plataforma Intel o Motorola
    Protected Function IntBIG2IntLIT(ByVal DatOrg() As Byte) As Integer
        ' Bytes are taken most significant first; {0, 0, 39, 10} gives 39 * 256 + 10 = 9994, and a
        ' leading byte of 128 or more overflows Integer and throws.
        Dim I, J As Integer
        For I = 0 To DatOrg.Length - 1
            ' J is the bit shift of each byte: 24, 16, 8 and 0 for four bytes.
            J = (DatOrg.Length - (I + 1)) * 8
            J = Math.Pow(2, J)
            IntBIG2IntLIT += DatOrg(I) * J
        Next I
    End Function
End Class
