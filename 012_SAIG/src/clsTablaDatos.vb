Imports System.Data
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Threading
Imports System.Windows.Forms

Public Class clsTablaDatos
    Private ColsName As String() = {}
    Private NumColGeo As Integer = -1

    Private IDFILE As IO.FileStream
    Private Lector As IO.BinaryReader
    Private NomArc As String = ""
    Private FilSEL As String = ""        'Es el filtro aplicado
    Private DirNomDBF As String = ""    'Directorio completo de donde proviene
    Private NomDBF As String = ""        'Nombre del archivo de datos asociados
    Private EsCopia As Boolean = False   'Si la tabla ha sido copiada en el temp se hace cierto
    Private LongARC As Integer = 0       'Es la longitud del archivo shape
    Private Tipo_GLOBAL As TipoShape = TipoShape.Null_Shape     'Indica el tipo de archivo
    Private ShapMAX(3) As Double  'Es el limite rectangular del Shape Global
    Private ShapMIN(3) As Double  'Es el limite rectangular del Shape Global
    Private PosShape(,) As Double
    Private IndMaxMinShape() As Integer = {}  'Almacena la posicion de la tabla LimShapes, para saber si tiene los valores
    Private LimShapes() As LimShape = {}      'Almacena el maximo y el minimo de un shape, para no tener que leer'lo
    Private NumLimShap As Integer = -1      'Es el número de elementos de LimShapes
    Public Tags() As Integer                  'Almacena el indice de los shapes a leer, los organiza por conveniencia
    Private NumShape As Integer = -1     'Es el numero de Shapes en el archivo

    '********************     Variables para la base de datos relacionada
    Private BaseCon As OleDbConnection
    Private SQLComan As OleDbCommand
    Private AdaDATOS As OleDbDataAdapter
    Private SetDATOS As DataSet
    Private NumCam As Integer     'Es el número de Columnas
    Private TablaDatos As Boolean     'Indica si el archivo tiene base de datos relacionada

    Private DBFChange As Boolean = False
    Private NomIdCOL As String = "IDSHA314"    'Nombre de la columna de IDENTIFICADORES
    Private NomIdVIS As String = "VISHA314"    'Nombre de la columna de PUNTOS VISIBLES

    '***************************    EVENTOS Y DELEGADOS
    Public Event Avance(Porc As Single)
    Public Event FinOpen()
    'Este evento se usa cuando los origenes de datos cambian, asi mismo las variables conexion, adaptadores, comandos, etc
    Public Event CambioOrigen()

    '*************************     PROPIEDADES
    Public ReadOnly Property DatosAsociados As Boolean
        Get
            ' Linked data counts as available only when a DBF was found and its command and
            ' connection exist.
            Return TablaDatos And Not IsNothing(SQLComan) And Not IsNothing(BaseCon)
        End Get
    End Property
    Public ReadOnly Property LongArchivo As Integer  'Indica la longitud en bytes del archivo
        Get
            Return LongARC
        End Get
    End Property
    Public ReadOnly Property TipoGlobal As TipoShape
        Get
            Return Tipo_GLOBAL
        End Get
    End Property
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
    ''' <summary>
    ''' Line, polygon and multipatch types all count as True, while point types count as False.
    ''' </summary>
    Public ReadOnly Property TipoPoligono As Boolean  'Indica si los shape de la capa son poligonos
        Get
            Select Case Tipo_GLOBAL
                Case TipoShape.Null_Shape : Return False
                Case TipoShape.Point : Return False
                Case TipoShape.PolyLine : Return True
                Case TipoShape.Polygon : Return True
                Case TipoShape.MultiPoint : Return False
                Case TipoShape.PointZ : Return False
                Case TipoShape.PolyLineZ : Return True
                Case TipoShape.PolygonZ : Return True
                Case TipoShape.MultiPointZ : Return False
                Case TipoShape.PointM : Return False
                Case TipoShape.PolyLineM : Return True
                Case TipoShape.PolygonM : Return True
                Case TipoShape.MultiPointM : Return False
                Case TipoShape.MultiPatch : Return True
                Case Else : Return False
            End Select
        End Get
    End Property
    '******************************
    ''' <summary>Calcula el centroide geometrico de un elemento</summary>
    ''' <param name="Indice">Indica la posición del elemento Shape, inicia en 0 y no puede pasar el limite establecido</param>
    Public ReadOnly Property Centroide(Indice As Integer) As PointF
        Get
            Centroide = New PointF(0, 0)
            Dim PN, PX As PointF, Tot As Integer = -1
            ' MaxMinSHAPE takes the maximum first, so PN receives the maximum and PX the
            ' minimum. The midpoint does not depend on the order. An invalid index leaves both
            ' points at (0,0).
            MaxMinSHAPE(Indice, PN, PX, Tot)

            Centroide.X = (PN.X + PX.X) / 2
            Centroide.Y = (PN.Y + PX.Y) / 2
        End Get
    End Property
    Public ReadOnly Property Archivo As String
        Get
            Return NomArc
        End Get
    End Property
    ' Property para leer el  numero de Shapes que tiene este archivo
    Public ReadOnly Property TotalShapes() As Integer
        Get
            Return NumShape
        End Get
    End Property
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
    Public ReadOnly Property BaseCOPIA() As Boolean
        Get
            Return EsCopia
        End Get
    End Property
    'Property de lectura y escritura del filtro de SELECCION
    Public Property Filtro() As String
        Set(value As String)
            ' FilSEL changes only after the filter was applied to the view.
            If AplicarFILTRO(value) Then
                FilSEL = value
            End If
        End Set
        Get
            Return FilSEL
        End Get
    End Property
    Public ReadOnly Property DBFDataSET() As DataSet 'Property que retorna el DataSet
        Get
            Return SetDATOS
        End Get
    End Property
    Public ReadOnly Property DBFTabla() As DataTable 'Property que retorna la tabla del DataSet
        Get
            If SetDATOS.Tables.Count = 0 Then Return Nothing
            Return SetDATOS.Tables(0)
        End Get
    End Property
    Public Property CambiosDBF() As Boolean
        Get
            Return DBFChange
        End Get
        Set(value As Boolean)
            DBFChange = value
        End Set
    End Property
    Public ReadOnly Property TablaNom() As String
        Get
            Return NomDBF
        End Get
    End Property
    Public ReadOnly Property ShapeMAX() As PointF  'Retorna el limite maximo de la Cobertura
        Get
            Return New PointF(ShapMAX(0), ShapMAX(1))
        End Get
    End Property
    Public ReadOnly Property ShapeMIN() As PointF  'Retorna el limite minimo de la Cobertura
        Get
            Return New PointF(ShapMIN(0), ShapMIN(1))
        End Get
    End Property
    '*********************************************************
    '                    Metodos Publicos
    ''' <summary>Determina si el punto esta dentro del shape determinado</summary>
    ''' <param name="Indice">Es un valor entero que indica el shape a analizar 0 Based</param>
    ''' <param name="PCen">Punto que se quiere conocer su estado de pertenencia</param>
    ''' <returns>Retorna True si esta dentro, False si no esta, en el evento que no sea un poligono siempre retorna cIerto</returns>
    Public Function PuntoDentro(Indice As Integer, PCen As PointF) As Boolean
        'd almacena los indices de las partes de los poligonos, si un poligono tiene 5 partes 5 polylines, uno por parte
        'f almacena los puntos que conforman el poligono,el 
        Static d() As Integer, f() As Double, g As Integer = -1
        Static MaxS As PointF, MinS As PointF, TotP As Integer
        Dim px As Single = PCen.X, py As Single = PCen.Y
        Dim Punto As New PointF(px, py)

        If IsNothing(f) Or IsNothing(d) Then g = -1

        If g <> Indice Then PointsSHAPE(Indice, f, d)
        If g <> Indice Then MaxMinSHAPE(Indice, MaxS, MinS, TotP)

        If d.Length < 1 Then Return False
        If f.Length < 2 Then Return False
        'Para evitar puntos muy cercanos se calcula un delta X y DeltaY con base en el 1% de la extencion del shape le sumo la longitud de una diagonal
        'Y el punto debe caber dentro de este radio
        Dim Rad2 As Double = ((MaxS.X - MinS.X) / 250) ^ 2 + ((MaxS.Y - MinS.Y) / 250) ^ 2

        ' A sentinel equal to the point count is appended to d so that each part ends at the
        ' next start minus one. For example, 10 points with parts {0, 5} give the runs 0..4
        ' and 5..9.
        Dim NumTot As Integer = f.Length / 2 - 1    'Es el total de indices del arreglo
        'Redimenciono el arreglo d para agregar el limite superior como un punto para el siclado
        ReDim Preserve d(d.Length)
        d(d.Length - 1) = NumTot + 1

        Dim ip As Integer, i As Integer, Num As Integer
        Dim ii1 As Integer, ii2 As Integer
        Dim puntos() As PointF, Pb As PointF
        Dim cx As Double, Ind() As Integer, AngBar() As Double
        Dim EsVer As Boolean, Archi As Boolean
        Dim Angulo As Double
        'ya las posiciones de partes se ubicaron en el arreglo d
        For ip = 0 To d.Length - 2  'Siclado para cada parte del poligono
            ' Each part is tested on its own, and the first part that contains the point ends
            ' the search with True.
            ii1 = d(ip)  'bloquea el punto de inicio
            ii2 = d(ip + 1) - 1  'bloquea el punto final
            TotP = ii2 - ii1

            ReDim puntos(TotP) 'Almacena los puntos en un arreglo PointF para mejor manejo, marca el total de elementos del poligono
            ReDim Ind(TotP), AngBar(TotP) 'Redimensiono el arreglo que almacena los ángulos y el arreglo de indices

            Num = 0
            i = 0
            For j = ii1 To ii2  'Siclado de los puntos para ubicar en el arreglo puntos y hallar el centroide
                puntos(i).X = f(2 * j) : puntos(i).Y = f(2 * j + 1)
                ' A vertex closer than the square root of Rad2 to the previous kept vertex is
                ' dropped, but the first and last vertex of a part are always kept. For
                ' example, a 500 by 250 extent gives Rad2 = 2² + 1² = 5.
                If Not (j < ii2 And i > 0 AndAlso (puntos(i).X - puntos(i - 1).X) ^ 2 + (puntos(i).Y - puntos(i - 1).Y) ^ 2 < Rad2) Then
                    Ind(i) = i : AngBar(i) = CalAngulo(PCen, puntos(i))
                    If j = ii1 Then
                        Pb = puntos(i)
                    Else   'Dado que este bloque realiza la prueba entre los puntos b y p, debe seguir el siclado j
                        'for que se esta realizando, entonces se estan en el punto 3 puntos[1] y puntos[2] ya tienen valor
                        If PCen.Y > Math.Min(Pb.Y, puntos(i).Y) Then
                            If PCen.Y <= Math.Max(Pb.Y, puntos(i).Y) Then
                                If PCen.X <= Math.Max(Pb.X, puntos(i).X) Then
                                    'ya se determina si es un punto por encima y a la derecha, lo normal es que lo pase
                                    If Pb.Y <> puntos(i).Y Then  'Pc almacena el punto donde se intersecta la recta
                                        cx = (PCen.Y - Pb.Y) * (puntos(i).X - Pb.X) / (puntos(i).Y - Pb.Y) + Pb.X
                                        If Pb.X = puntos(i).X Or PCen.X <= cx Then Num += 1
                                    End If
                                End If  'ok decide si esta o no enclosure del mismo lado
                            End If  'ok decide si esta o no enclosure
                        End If
                        Pb = puntos(i)   'asigna punto b a punto i donde 
                    End If
                    ' Escape is polled only when Intervalo(2) is true, not at every vertex,
                    ' and a cancel returns False as if the point were outside.
                    If Intervalo(2) Then 'De aqui en adelante es lenta la cosa así que acepta cancelación
                        If KeyStatus(Keys.Escape) Then Return False
                    End If
                    i += 1
                Else 'No existe el punto
                End If
            Next
            i -= 1  'Retorna una unidad por que se incremento adicionalmente
            ReDim Preserve puntos(i), Ind(i), AngBar(i)
            'ordeno la variable Ind() de manera que quede el mismo orden de los puntos, en excel
            For ii1 = 0 To puntos.Length - 1
                ' The kept vertices are sorted by their polar angle around PCen. AngBar and
                ' Ind are swapped together, so Ind(k) keeps pointing at the vertex whose angle
                ' is in AngBar(k).
                For ii2 = ii1 + 1 To puntos.Length - 1
                    If AngBar(ii1) > AngBar(ii2) Then
                        Angulo = AngBar(ii2) : AngBar(ii2) = AngBar(ii1) : AngBar(ii1) = Angulo
                        Angulo = Ind(ii2) : Ind(ii2) = Ind(ii1) : Ind(ii1) = Angulo
                    End If
                Next
                If Intervalo(2) Then 'De aqui en adelante es lenta la cosa así que acepta cancelación
                    If KeyStatus(Keys.Escape) Then Return False
                End If
            Next
            'ok el arreglo AngBar esta ordenado de forma creciente
            Angulo = 0
            ' This sums the angle at PCen between vertices that are neighbours in angle order,
            ' wrapping from the last to the first. The sum is 2π when the vertices surround
            ' the point.
            For i = 0 To puntos.Length - 1
                If i = puntos.Length - 1 Then
                    Angulo += CalAngTriangulo(PCen, puntos(Ind(i)), puntos(Ind(0)))
                Else
                    Angulo += CalAngTriangulo(PCen, puntos(Ind(i)), puntos(Ind(i + 1)))
                End If
            Next
            Angulo = Math.Abs(2 * Math.PI - Angulo)
            ' The sum is accepted when it is within 0.0001 of 2π after rounding to 5 decimals.
            EsVer = CSng(Math.Round(Angulo, 5)) < 0.0001
            ' An odd crossing count also counts as inside, so either test alone returns True.
            Archi = Num Mod 2 <> 0
            If EsVer And NumTot <= 5 Then Return True
            'si el punto esta en las aristas se toma como inms
            If EsVer Or Archi Then Return True
        Next
        Return False
    End Function
    Public Sub Suspender()
        If Not IsNothing(Lector) Then
            Lector.Close()
            Lector = Nothing
        End If
        If Not IsNothing(IDFILE) Then
            IDFILE.Close() : IDFILE.Dispose()
            IDFILE = Nothing
        End If
    End Sub
    Public Sub Reactivar()
        ' Reopening uses the saved NomArc, so the cached record offsets are valid only while
        ' the file on disk is unchanged.
        IDFILE = New IO.FileStream(NomArc, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Lector = New IO.BinaryReader(IDFILE)
    End Sub
    ' Creador de la clase, inicializa las variables
    Public Sub New()
        ' Close checks every field for Nothing, so it can run on a new instance to set the
        ' empty state, with NumShape at -1.
        Close()
    End Sub
    Public Function OrigenDatos(BaseDatos As String) As Boolean
        Dim NomBAK As String, NomOrg As String = BaseDatos
        If Not ArchivoExiste(BaseDatos) Then Return False
        'Cerrar recurso de tablas
        If Not IsNothing(SQLComan) Then SQLComan.Dispose()
        If Not IsNothing(BaseCon) Then BaseCon.Dispose()
        If Not IsNothing(SetDATOS) Then SetDATOS.Dispose()
        If Not IsNothing(AdaDATOS) Then AdaDATOS.Dispose()
        '3.- Crea una copia local de la tabla
        DirNomDBF = NomSeguroDBF(BaseDatos, False)
        ' A different path back from NomSeguroDBF means the table is read from another
        ' location, which BaseCOPIA reports.
        If LCase(DirNomDBF) <> LCase(BaseDatos) Then
            EsCopia = True
        Else
            EsCopia = False
        End If
        BaseDatos = DirNomDBF
        ' The dBASE provider takes the folder as its data source and each file in it as a
        ' table, so the path is split into a folder and a name without its 4-character
        ' extension.
        DirNomDBF = Mid(BaseDatos, 1, InStrRev(BaseDatos, "\") - 1)
        NomDBF = Mid(BaseDatos, InStrRev(BaseDatos, "\") + 1)
        NomDBF = Mid(NomDBF, 1, Len(NomDBF) - 4)
        Try
            SQLComan = New OleDbCommand
            BaseCon = New OleDbConnection
            BaseDatos = """" & DirNomDBF & """"
            BaseDatos = "Provider=" & BaseMotor & ";Data Source=" & BaseDatos & _
                        ";Extended Properties=dBASE IV;User ID=Admin;Password= "
            BaseCon.Close() : BaseCon.ConnectionString = BaseDatos : BaseCon.Open()
            SQLComan.Connection = BaseCon
            AdaDATOS = New OleDbDataAdapter("SELECT * FROM [" & NomDBF & "]", BaseCon)
            SetDATOS = New DataSet
            AplicarFILTRO()
        Catch
            ' If the connection fails, the DBF beside the shape file is tried instead.
            NomBAK = Mid(NomArc, 1, Len(NomArc) - 3) & "dbf"
            If UCase(NomBAK) <> UCase(NomOrg) Then OrigenDatos(NomBAK)
            Return False
        End Try
        RaiseEvent CambioOrigen()
        Return True
    End Function
    ''' <summary>Une la tabla de datos con una que se le pasa, evita que se repitan las columnas de datos en sentido contrario</summary>
    ''' <param name="BaseDatos">Es el directorio de los datos por pegar</param>
    ''' <param name="Sufijo">Es una cadena de hasta 6 caracteres que evita que se repita el nombre de la columna con una ya existente en
    ''' la Base de datos. Ej "_Cant"</param>
    ''' <returns>Retorna True si se logro unir la tabla con la capa.</returns>
    Public Function UnirTabla(BaseDatos As String, Sufijo As String, Optional ColIni As Integer = 0) As Boolean
        Dim Col1 As DataColumn, Col2 As DataColumn, RowA As DataRow
        Dim ColNom As Integer = -1, NomArch As String, NomBase As String, Conex As String
        Dim ConOle As OleDbConnection, Adaptad As OleDbDataAdapter
        Dim BaseSEC As DataSet, i As Integer, j As Integer

        If Not ArchivoExiste(BaseDatos) Then Return False  'No existe no se puede unir
        LlenarTabla()
        If SetDATOS.Tables.Count = 0 Then Return False  'Ya existe el motor de datos?
        'Obten la ruta corta Short Name
        BaseDatos = NomSeguroDBF(BaseDatos, False) : NomBase = NombreDIR(BaseDatos)
        NomArch = NombreRAIZ(NombreFILE(BaseDatos))   'Obten el nombre del archivo.dbf origen 

        ConOle = New OleDbConnection
        Try
            Conex = """" & NomBase & """"
            Conex = "Provider=" & BaseMotor & ";Data Source=" & Conex & ";Extended Properties=dBASE IV;User ID=Admin;Password= "
            ConOle.Close() : ConOle.ConnectionString = Conex : ConOle.Open()
            Adaptad = New OleDbDataAdapter("SELECT * FROM [" & NomArch & "]", ConOle)

            BaseSEC = New DataSet
            BaseSEC.Clear()
            Adaptad.Fill(BaseSEC, NomArch)
        Catch
            ConOle.Close() : ConOle.Dispose()
            Throw
        End Try

        ' ColNom marks the first column that the join appends.
        ColNom = SetDATOS.Tables(0).Columns.Count
        '**********************************************************************************************************
        'Ok esta abierta la conexión con la tabla por unir se procede a ver que no existan los nombres de los campos
        '**********************************************************************************************************
        If BaseSEC.Tables(0).Columns.Count > 0 Then
            For i = ColIni To BaseSEC.Tables(0).Columns.Count - 1
                Col2 = BaseSEC.Tables(0).Columns(i)
                Col1 = New DataColumn(Col2.ColumnName & Sufijo, Col2.DataType)
                For j = 0 To SetDATOS.Tables(0).Columns.Count - 1
                    If UCase(SetDATOS.Tables(0).Columns(j).ColumnName) = UCase(Col1.ColumnName) Then Exit For
                Next
                ' A column whose suffixed name already exists, ignoring case, is not added
                ' again.
                If j > SetDATOS.Tables(0).Columns.Count - 1 Then SetDATOS.Tables(0).Columns.Add(Col1)
                Col1 = Nothing : Col2 = Nothing
            Next
            '*****************************************************************************************
            'OK para cada registro agregale los datos con el fill no les pasa nada igual ya se hizo el MERGED
            SetDATOS.Tables(0).BeginLoadData()
            i = 0
            ' Rows are paired by position, not by key: row i of the joined table fills row i
            ' of the layer table. Surplus rows in either table are left as they are.
            For Each RowA In SetDATOS.Tables(0).Rows
                If i > BaseSEC.Tables(0).Rows.Count - 1 Then Exit For
                RowA.BeginEdit()
                For j = ColNom To SetDATOS.Tables(0).Columns.Count - 1
                    RowA(j) = BaseSEC.Tables(0).Rows(i)(Mid(SetDATOS.Tables(0).Columns(j).ColumnName, 1, Len(SetDATOS.Tables(0).Columns(j).ColumnName) - Len(Sufijo)))
                Next
                RowA.EndEdit()
                i += 1
            Next
            SetDATOS.Tables(0).EndLoadData()
            AceptarCambios() 'Funciona como un commit asi que se incia una nueva transacción
        End If
        BaseSEC.Clear() : BaseSEC.Dispose() : BaseSEC = Nothing
        Adaptad.Dispose() : Adaptad = Nothing
        ConOle.Close() : ConOle.Dispose() : ConOle = Nothing

        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try
        RaiseEvent CambioOrigen()
        Return True
    End Function

    ''' <summary>Abre un archivo SHAPE, inicializa todas las variables necesarias para el manejo de los polígonos</summary>
    ''' <param name="FileShape">Es el Directorio del archivo que se pretende abrir</param>
    ''' <returns>Retorna True si se logra abrir el archivo sin ningún error, False en el evento de que haya error</returns>
    Public Function Open(FileShape As String) As Boolean
        Dim ValID(3) As Byte, NomBAK As String, num As Integer
        Dim PP As Single, ipp As Single
        Dim TamMap As Integer = 100000
        Dim Thre As Thread = Thread.CurrentThread
        Thre.Priority = ThreadPriority.Normal

        If Not ArchivoExiste(FileShape) Then Return False
        RaiseEvent Avance(0)    'Indica el inicio del proceso de carga

        'El archivo esta cargado, antiguo o con cambios
        ' Cierra un archivo cargado
        Close()
        'Se abre para verificar quela longitud de NumShape
        NomBAK = NombreRAIZ(FileShape) & ".shx"
        If ArchivoExiste(NomBAK) Then
            ' The .shx index has a 100-byte header and 8 bytes per record, so this gives the
            ' last record index. For example, a 180-byte index holds 10 records, so TamMap is
            ' 9. Without an index the scan starts with 1000 slots and grows.
            TamMap = FileLen(NomBAK) - 100
            TamMap = TamMap / 8 - 1
        Else
            TamMap = 1000
        End If
        'Ok estamos listos ya paso los filrts necesarios vamos a leer el archivo
        IDFILE = New IO.FileStream(FileShape, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Lector = New IO.BinaryReader(IDFILE)
        ValID = Lector.ReadBytes(4)

        ' The shapefile header stores its file code big-endian, so 9994 is read as the bytes
        ' 00 00 27 0A; any other value means the file is not a shape file and everything
        ' opened so far is released.
        If IntBIG2IntLIT(ValID) <> 9994 Then
            'No es un tipo de archivo de SHAPE
            Close()
            Return False
        End If
        ' Five unused big-endian integers follow the file code, so the length word that comes
        ' next always starts at byte 24.
        For num = 1 To 5 : Lector.ReadInt32() : Next     'Bloque datos sin uso
        ' The header gives this length in 16-bit words, not bytes, and big-endian like the
        ' file code.
        ValID = Lector.ReadBytes(4) : LongARC = IntBIG2IntLIT(ValID)
        ' The version is the first little-endian field, which BinaryReader.ReadInt32 reads
        ' directly, and it must be 1000.
        If Lector.ReadInt32() <> 1000 Then
            Close()
            Return False
        End If
        Tipo_GLOBAL = Lector.ReadInt32()
        ShapMIN(0) = Lector.ReadDouble() : ShapMIN(1) = Lector.ReadDouble()
        ShapMAX(0) = Lector.ReadDouble() : ShapMAX(1) = Lector.ReadDouble()
        ' Slot 2 holds the Z range and slot 3 the M range; only slots 0 and 1 (X and Y) are
        ' exposed by ShapeMIN and ShapeMAX.
        ShapMIN(2) = Lector.ReadDouble() : ShapMAX(2) = Lector.ReadDouble()
        ShapMIN(3) = Lector.ReadDouble() : ShapMAX(3) = Lector.ReadDouble()

        ' Toca verificar el tamaño de PosShape 
        ReDim PosShape(1, TamMap), IndMaxMinShape(TamMap)
        'Arranca el siclado de verificación de los shapes
        For num = 0 To TamMap : IndMaxMinShape(num) = -1 : Next
        ' The 100-byte header has now been consumed, so the first record header starts here.
        num = IDFILE.Position   'Ubica la posición actual
        While num < IDFILE.Length
            IDFILE.Position = num 'Posiciona el fichero en la posición donde se encuentra el Record CabeceraShape
            NumShape += 1
            If NumShape > TamMap Then 'retomar cuando sea necesario
                ' Only PosShape grows here. IndMaxMinShape keeps its first size until the trim
                ' below. For example, TamMap 1000 and NumShape 1001 give 2201 slots.
                TamMap = 1.2 * NumShape + TamMap
                ReDim Preserve PosShape(1, TamMap)
            End If
            ValID = Lector.ReadBytes(4)
            PosShape(0, NumShape) = IntBIG2IntLIT(ValID)
            'Ok ahora guardo la posición (Debe ser num porque la lectura de unsigned int es antes
            PosShape(0, NumShape) = num + 8
            ValID = Lector.ReadBytes(4)
            ' The content length is in 16-bit words, so the next record starts at num + (4 +
            ' length) * 2. For example, a content length of 10 words gives 8 header bytes plus
            ' 20 content bytes, so the next record is 28 bytes further on.
            PosShape(1, NumShape) = IntBIG2IntLIT(ValID)
            ' Muestra de avance
            ipp = NumShape / TamMap
            ' Progress is reported only after a change of more than 5%, and it is scaled to
            ' 0.95 so that the final Avance(1) is always a separate step.
            If Math.Abs(PP - ipp) > 0.05 Then PP = ipp : RaiseEvent Avance(PP * 0.95)
            ' balancea el parametro al siguiente record
            num = num + (4 + PosShape(1, NumShape)) * 2
        End While
        ' After the scan NumShape is the last zero-based record index. Both arrays are cut or
        ' extended to it, and only slots that did not exist before are set to -1, meaning no
        ' bounds are cached yet.
        If TamMap <> NumShape Then
            TamMap = NumShape   'Ajusta el parametro TamMap al real
            Dim IniInd As Integer = IndMaxMinShape.Length
            'Redimenciono los arreglos para que consuman solo el espacio necesario
            ReDim Preserve PosShape(1, NumShape), IndMaxMinShape(TamMap)
            ' When the arrays were shrunk, IniInd is already past TamMap, so this loop does
            ' nothing.
            For num = IniInd To TamMap : IndMaxMinShape(num) = -1 : Next
        End If
        'Cierra las conexiones de la base de datos
        If Not IsNothing(SQLComan) Then SQLComan.Dispose()
        If Not IsNothing(BaseCon) Then BaseCon.Dispose()
        '*****************************************************************************
        'Ok ahora abra la conexión del motor con la DBF asociada para futuras consultas
        '*****************************************************************************
        NomBAK = NombreRAIZ(FileShape) & ".dbf"
        TablaDatos = False
        ' The layer has linked data only when a DBF with the same root name exists beside the
        ' shape file.
        If ArchivoExiste(NomBAK) Then
            TablaDatos = True
            DirNomDBF = NomSeguroDBF(NomBAK, False)
            If DirNomDBF <> NomBAK Then
                EsCopia = True
            Else
                EsCopia = False
            End If
            NomBAK = DirNomDBF
            DirNomDBF = NombreDIR(NomBAK)
            NomDBF = NombreRAIZ(NombreFILE(NomBAK))
            SQLComan = New OleDbCommand
            BaseCon = New OleDbConnection
            NomBAK = """" & DirNomDBF & """"
            NomBAK = "Provider=" & BaseMotor & ";Data Source=" & NomBAK & _
                        ";Extended Properties=dBASE IV;User ID=Admin;Password= "
            BaseCon.Close() : BaseCon.ConnectionString = NomBAK : BaseCon.Open()
            SQLComan.Connection = BaseCon

            If Not IsNothing(AdaDATOS) Then AdaDATOS.Dispose()
            If Not IsNothing(SetDATOS) Then
                Try
                    SetDATOS.Clear()
                Catch : End Try
                SetDATOS.Dispose()
            End If
            SetDATOS = Nothing
            AdaDATOS = Nothing
            Try
                GC.WaitForPendingFinalizers()
                GC.Collect()
            Catch : End Try

            ' The adapter and an empty DataSet are prepared here, and LlenarTabla fills them
            ' on first use.
            AdaDATOS = New OleDbDataAdapter("SELECT * FROM [" & NomDBF & "]", BaseCon)
            SetDATOS = New DataSet
        End If
        'Ok toca mostrarle al usuario que ya termino de cargar
        NomArc = FileShape
        RaiseEvent Avance(1)    'Da el aviso que termino la carga del archivo 
        RaiseEvent FinOpen()
        Thre.Priority = ThreadPriority.Normal
        Thre = Nothing
        Return True

    End Function
    Public Function Open(Data As DataTable, ByRef Capa As SAIGView.Capa) As Boolean
        Dim i As Integer, NumGeo() As String, Tot As Long, Pun() As String
        Dim PMin(1) As Single, PMax(1) As Single, ik As Integer
        Dim Prg As Single, Prg2 As Single

        If IsNothing(Data) Then Return False
        If Data.Columns.Count = 0 Then Return False
        If Data.Rows.Count = 0 Then Return False
        ReDim ColsName(Data.Columns.Count - 1)
        NumColGeo = -1
        For i = 0 To ColsName.Length - 1
            ColsName(i) = Data.Columns(i).ColumnName
            If UCase(ColsName(i)) = "GEOM" Then NumColGeo = i
        Next
        If NumColGeo < 0 Then Return False
        Tot = Data.Rows.Count - 1
        ' The geometry type is decided from the first row only. Str2Array returns 0 for a
        ' single "x,y" pair, which gives a point layer, and 1 or more for "x1,y1;x2,y2", which
        ' gives a polygon layer.
        If Str2Array(Data.Rows(0)(NumColGeo).ToString(), NumGeo) = 0 Then
            Capa.CapCirculos.Dimensionar(Tot)
            Tipo_GLOBAL = TipoShape.Point
        Else
            Capa.CapPoliLineas.Dimensionar(Tot)
            Tipo_GLOBAL = TipoShape.Polygon
        End If
        'Sobre barro los valores
        ShapMIN(0) = 10 ^ 20 : ShapMIN(1) = 10 ^ 20
        ' The bounds start at ±1e20 so that the first coordinate read replaces them.
        ShapMAX(0) = -10 ^ 20 : ShapMAX(1) = -10 ^ 20
        ShapMIN(2) = 10 ^ 20 : ShapMAX(2) = -10 ^ 20
        ShapMIN(3) = 10 ^ 20 : ShapMAX(3) = -10 ^ 20
        NumShape = -1
        For i = 0 To Data.Rows.Count - 1
            Dim Punto As String = Data.Rows(i)(NumColGeo).ToString
            ' NumGeo is cleared because Str2Array leaves its array untouched when the text is
            ' empty.
            ReDim NumGeo(-1)
            Str2Array(Punto, NumGeo)
            PMin(0) = 10 ^ 20 : PMin(1) = 10 ^ 20 : PMax(0) = -10 ^ 20 : PMax(1) = -10 ^ 20
            For ip = 0 To NumGeo.Length - 1
                Str2Array(NumGeo(ip), Pun, ",")
                For ik = 0 To 1
                    If PMin(ik) > ValNum(Pun(ik)) Then PMin(ik) = ValNum(Pun(ik))
                    If PMax(ik) < ValNum(Pun(ik)) Then PMax(ik) = ValNum(Pun(ik))
                Next
                For ik = 0 To 1
                    If ShapMIN(ik) > PMin(ik) Then ShapMIN(ik) = PMin(ik)
                    If ShapMAX(ik) < PMax(ik) Then ShapMAX(ik) = PMax(ik)
                Next
                If Tipo_GLOBAL = TipoShape.Point Or Tipo_GLOBAL = TipoShape.PointM Or Tipo_GLOBAL = TipoShape.PointZ Then
                    ' For a single point the minimum and the maximum are the same, so this is
                    ' the point itself, drawn with radius 0.001.
                    Capa.CapCirculos(i) = New SAIGView.Capa.Circulo(Capa, i, New PointF(PMin(0), PMax(1)), 0.001)
                    NumShape += 1
                Else
                    If ip = 0 Then Capa.CapPoliLineas(i) = New SAIGView.Capa.PoliLinea(Capa, i) : NumShape += 1
                    Capa.CapPoliLineas(i).Add(New PointF(ValNum(Pun(0)), ValNum(Pun(1))))
                End If
            Next
            ' A line is marked closed when its first and last vertices are within 0.0001 in
            ' both X and Y.
            If Tipo_GLOBAL = TipoShape.Polygon AndAlso Math.Abs(Capa.CapPoliLineas(i)(0).X - Capa.CapPoliLineas(i)(Capa.CapPoliLineas(i).TotalPuntos).X) < 0.0001 Then
                If Math.Abs(Capa.CapPoliLineas(i)(0).Y - Capa.CapPoliLineas(i)(Capa.CapPoliLineas(i).TotalPuntos).Y) < 0.0001 Then
                    Capa.CapPoliLineas(i).Cerrado = True
                End If
            End If

            Prg = i / Tot
            If Math.Abs(Prg2 - Prg) > 0.05 Then Prg2 = Prg : RaiseEvent Avance(Prg2 * 0.95)
        Next

        RaiseEvent Avance(1)    'Da el aviso que termino la carga del archivo
        RaiseEvent FinOpen()
        Return True

    End Function
    ''' <summary>Agrupa una cadena de datos y los une en un arreglo temporal DATOS, que es limpiado desde dentro, limpiando filas
    ''' vacias o con espacios AL EXTREMO</summary>
    ''' <param name="TXT">Es el dato que se desea unir</param>
    ''' <param name="DATOS">Es el arreglo donde se van agrupando los datos</param>
    ''' <param name="Sep">Es el Caracter separador, si no se indica por defecto se usa el punto y coma</param>
    ''' <returns>Retorna un valor positivo donde se indica el último dato de la matriz DATOS, si la cadena es vacia retorna -1</returns>
    Protected Shared Function Str2Array(TXT As String, ByRef DATOS As String(), Optional Sep As String = ";") As Integer
        ' An empty text returns -1 and does not change DATOS. Otherwise DATOS is resized to
        ' exactly the pieces found.
        If TXT = "" Then Return -1
        Str2Array = -1
        While InStr(TXT, Sep) > 0
            Str2Array += 1
            ReDim Preserve DATOS(Str2Array)
            DATOS(Str2Array) = Mid(TXT, 1, InStr(TXT, Sep) - 1)
            TXT = Mid(TXT, InStr(TXT, Sep) + 1)
        End While
        ' A trailing separator adds no empty element. For example, "1,2;3,4;" gives {"1,2",
        ' "3,4"} and returns 1, while empty fields before a separator are kept.
        If TXT <> "" Then
            Str2Array += 1 : ReDim Preserve DATOS(Str2Array) : DATOS(Str2Array) = TXT
        End If
    End Function

    Private Function WGS84toGoogleLon(Lon As Double) As Double
        Return 1
    End Function
    Public Sub Recargar()
        Dim NomBAK As String
        '******************************************************
        'Ok ahora abra la conexión del motor con la DBF asociada
        '******************************************************
        TablaDatos = False
        NomBAK = NombreRAIZ(NomArc) & ".dbf"
        If ArchivoExiste(NomBAK) Then
            If Not IsNothing(AdaDATOS) Then AdaDATOS.Dispose() : AdaDATOS = Nothing
            If Not IsNothing(SetDATOS) Then SetDATOS.Dispose() : SetDATOS = Nothing
            If Not IsNothing(SQLComan) Then SQLComan.Cancel() : SQLComan.Dispose() : SQLComan = Nothing
            If Not IsNothing(BaseCon) Then BaseCon.Close() : BaseCon.Dispose() : BaseCon = Nothing
            TablaDatos = True
            DirNomDBF = NomSeguroDBF(NomBAK, True)
            If DirNomDBF <> NomBAK Then
                EsCopia = True
            Else
                EsCopia = False
            End If
            NomBAK = DirNomDBF
            DirNomDBF = NombreDIR(NomBAK)
            NomDBF = NombreRAIZ(NombreFILE(NomBAK))
            SQLComan = New OleDbCommand
            BaseCon = New OleDbConnection
            NomBAK = """" & DirNomDBF & """"
            NomBAK = "Provider=" & BaseMotor & ";Data Source=" & NomBAK & _
                        ";Extended Properties=dBASE IV;User ID=Admin;Password= "
            BaseCon.Close() : BaseCon.ConnectionString = NomBAK : BaseCon.Open()
            SQLComan.Connection = BaseCon

            If Not IsNothing(AdaDATOS) Then AdaDATOS.Dispose()
            If Not IsNothing(SetDATOS) Then
                Try
                    SetDATOS.Clear()
                Catch : End Try
                SetDATOS.Dispose()
            End If
            SetDATOS = Nothing
            AdaDATOS = Nothing
            Try
                GC.WaitForPendingFinalizers()
                GC.Collect()
            Catch : End Try

            AdaDATOS = New OleDbDataAdapter("SELECT * FROM [" & NomDBF & "]", BaseCon)
            SetDATOS = New DataSet
        End If
    End Sub
    ''' <summary>Cierra el archivo de datos</summary>
    Public Sub Close()
        Suspender()
        If Not IsNothing(SQLComan) Then SQLComan.Dispose()
        If Not IsNothing(BaseCon) Then BaseCon.Dispose()
        If Not IsNothing(SetDATOS) Then SetDATOS.Clear() : SetDATOS.Dispose()
        If Not IsNothing(AdaDATOS) Then AdaDATOS.Dispose()

        NomArc = "" : NomDBF = "" : EsCopia = False
        SQLComan = Nothing : BaseCon = Nothing
        SetDATOS = Nothing : AdaDATOS = Nothing
        PosShape = Nothing : Tags = Nothing
        NumShape = -1
    End Sub
    ''' <summary>Elimina las variables inicializadas para el archivo de datos</summary>
    Public Sub Dispose()
        Close()
        Try
            GC.Collect()
        Catch
        End Try
    End Sub
    ''' <summary>Determina las coordenadas rectangulares minimas y maximas de un elemento</summary>
    ''' <param name="Ind">Indice del elemento De la capa que se va a evaluar</param>
    ''' <param name="PMax">Punto que retorna las coordenadas maximas del elemento, pero el ROW de datos debe ser de tipo ByRef</param>
    ''' <param name="PMin">Punto que retorna las coordenadas minimas del elemento, pero el ROW de datos debe ser de tipo ByRef</param>
    ''' <returns>Retorna el tipo de shape que se esta leyendo sino NullShape si hubo un error</returns>
    Public Function MaxMinSHAPE(Ind As Integer, ByRef PMax As PointF, ByRef PMin As PointF, Optional ByRef TotalPun As Integer = -1) As TipoShape
        ' Bounds are read from disk once and then served from LimShapes. An IndMaxMinShape
        ' entry of -1 means the shape has not been read yet.
        If Ind > NumShape Then Return TipoShape.Null_Shape
        If IsNothing(IndMaxMinShape) Then Return TipoShape.Null_Shape
        If Ind > IndMaxMinShape.Length - 1 Then Return TipoShape.Null_Shape
        '***********************************************************************************
        If IndMaxMinShape(Ind) <> -1 Then
            'Ok como ya se determino lo obtengo
            TotalPun = LimShapes(IndMaxMinShape(Ind)).TotPun
            PMax = LimShapes(IndMaxMinShape(Ind)).MaxShape
            PMin = LimShapes(IndMaxMinShape(Ind)).MinShape
            Return LimShapes(IndMaxMinShape(Ind)).Tipo
        End If
        'Ok no lo encontro toca leerlo de disco, pero verifca lo que lee
        If IDFILE.Position <> PosShape(0, Ind) Then IDFILE.Position = PosShape(0, Ind)

        ' A null record returns before anything is cached, so it is read from disk again on
        ' every call.
        MaxMinSHAPE = Lector.ReadInt32   'Lee la identidad del record
        If MaxMinSHAPE = 0 Then Return TipoShape.Null_Shape
        If MaxMinSHAPE = TipoShape.Point Or MaxMinSHAPE = TipoShape.PointZ Or MaxMinSHAPE = TipoShape.PointM Then
            PMax.X = Lector.ReadDouble : PMax.Y = Lector.ReadDouble
            PMin.X = PMax.X : PMin.Y = PMax.Y : TotalPun = 0
        Else
            PMin.X = Lector.ReadDouble : PMin.Y = Lector.ReadDouble
            PMax.X = Lector.ReadDouble : PMax.Y = Lector.ReadDouble
            ' The part count, when present, is skipped. TotalPun becomes the last zero-based
            ' point index, and points report 0.
            If MaxMinSHAPE = TipoShape.MultiPoint Or MaxMinSHAPE = TipoShape.MultiPointZ Or MaxMinSHAPE = TipoShape.MultiPointM Then
                TotalPun = Lector.ReadInt32()
            Else
                Lector.ReadInt32() : TotalPun = Lector.ReadInt32()
            End If
            TotalPun = TotalPun - 1
        End If
        '*****************************************************************************************
        'ok no era un punto tocaba organizar los datos para ubicar el rectangulo irregular
        '*****************************************************************************************
        NumLimShap += 1 'Incrementa el contador de Limites
        ' The cache grows 2500 entries at a time, so it is not reallocated on every new shape.
        If NumLimShap > LimShapes.Length - 1 Then ReDim Preserve LimShapes(LimShapes.Length + 2500)
        IndMaxMinShape(Ind) = NumLimShap
        LimShapes(IndMaxMinShape(Ind)).TotPun = TotalPun
        LimShapes(IndMaxMinShape(Ind)).MaxShape = PMax
        LimShapes(IndMaxMinShape(Ind)).MinShape = PMin
        LimShapes(IndMaxMinShape(Ind)).Tipo = MaxMinSHAPE
        Return LimShapes(IndMaxMinShape(Ind)).Tipo
    End Function
    ''' <summary>Lee los valores de M en un vertice de tipo 21 a 28</summary>
    ''' <param name="Ind">Es el indice del Shape que se requiere conocer sus valores de M</param>
    ''' <param name="ValMs">Retorna la matriz de valores de M, tiene tantas columnas como valores de M y tantas filas como vertices existan</param>
    ''' <returns>TipoShape</returns>
    ''' <remarks>Solo acepta los tipos de vertice 21 a 28, retorna nulShape si es otro tipo o hay
    ''' error, la variable ValMs siempre retorna Nothing</remarks>
    Public Function ValoresSHAPE(Ind As Integer, ByRef ValMs() As Single) As TipoShape
        ValMs = Nothing
        If Ind > NumShape Then Return TipoShape.Null_Shape
        'Posiciono el el Puntero de la memoria del record en el archivo
        If IDFILE.Position <> PosShape(0, Ind) Then IDFILE.Position = PosShape(0, Ind)
        ' Only the record type is read, so for an accepted type the stream stops inside the
        ' record, and the next read seeks through PosShape.
        ValoresSHAPE = Lector.ReadInt32   'Lee la identidad del record
        If Not (ValoresSHAPE = TipoShape.PointM Or ValoresSHAPE = TipoShape.PolygonM Or ValoresSHAPE = TipoShape.PolyLineM Or ValoresSHAPE = TipoShape.MultiPointM) Then Return TipoShape.Null_Shape
    End Function
    ''' <summary>Lee los valores de Z en un vertice de tipo 11 a 18</summary>
    ''' <param name="Ind">Es el indice del Shape que se requiere conocer sus valores de Z</param>
    ''' <param name="ValMs">Retorna la matriz de valores de Z, tiene tantas columnas como valores de Z y tantas filas como vertices existan</param>
    ''' <returns>TipoShape</returns>
    ''' <remarks>Solo acepta los tipos de vertice 11 a 18, retorna nulShape si es otro tipo o hay
    ''' error, la variable ValMs siempre retorna Nothing</remarks>
    Public Function AlturasSHAPE(Ind As Integer, ByRef ValMs() As Single) As TipoShape
        ValMs = Nothing
        If Ind > NumShape Then Return TipoShape.Null_Shape
        'Posiciono el el Puntero de la memoria del record en el archivo
        If IDFILE.Position <> PosShape(0, Ind) Then IDFILE.Position = PosShape(0, Ind)
        AlturasSHAPE = Lector.ReadInt32   'Lee la identidad del record
        If Not (AlturasSHAPE = TipoShape.PointZ Or AlturasSHAPE = TipoShape.PolygonZ Or AlturasSHAPE = TipoShape.PolyLineZ Or AlturasSHAPE = TipoShape.MultiPointZ) Then Return TipoShape.Null_Shape
    End Function
    ''' <summary> Pasa los puntos y definiciones de parte de un Shape al arreglo asi como envía el tipo de Shape </summary>
    ''' <param name="Ind">Indica el numero del Shape que se va a leer, deguin la numeracion del File</param>
    ''' <param name="Puntos">Retorna un arreglo de puntos usando la coordinada X y Y sucesivamente tantos elementos como coordenadas existan</param>
    ''' <param name="Partes">Retorna un arreglo de enteros indicador de las partes del polígono delimitadas por el indice del arreglo Puntos</param>
    ''' <returns>Retorna el tipo de Shape leido</returns>
    Public Function PointsSHAPE(Ind As Integer, ByRef Puntos() As Double, ByRef Partes() As Integer) As TipoShape
        Static Ant As Integer = -2
        Dim TipCab As Integer, cont As Integer, NumPuntos As Integer, NumPartes As Integer
        Partes = {} : Puntos = {}
        If Ind > NumShape Then Return TipoShape.Null_Shape
        If IDFILE.Position <> PosShape(0, Ind) Then IDFILE.Position = PosShape(0, Ind)
        Ant = Ind
        PointsSHAPE = Lector.ReadInt32   'Lee la identidad del record
        Select Case PointsSHAPE
            Case TipoShape.Null_Shape : Exit Function
            Case TipoShape.Point : TipCab = 0
            Case TipoShape.PolyLine : TipCab = 1
            Case TipoShape.Polygon : TipCab = 1
            Case TipoShape.MultiPoint : TipCab = 2
            Case TipoShape.PointZ : TipCab = 0
            Case TipoShape.PolyLineZ : TipCab = 1
            Case TipoShape.PolygonZ : TipCab = 1
            Case TipoShape.MultiPointZ : TipCab = 2
            Case TipoShape.PointM : TipCab = 0
            Case TipoShape.PolyLineM : TipCab = 1
            Case TipoShape.PolygonM : TipCab = 1
            Case TipoShape.MultiPointM : TipCab = 2
            Case TipoShape.MultiPatch : TipCab = 3
        End Select
        Select Case TipCab
            Case 0
                ' A single point is treated as one part starting at index 0.
                ReDim Puntos(1) : ReDim Partes(0)
                Puntos(0) = Lector.ReadDouble : Puntos(1) = Lector.ReadDouble
            Case 1
                ' These 32 bytes are the record's bounding box, which this method does not
                ' need.
                Lector.ReadBytes(32)
                'lee los limites
                Dim LeePartes As Integer = Lector.ReadInt32, LeePuntos As Integer = Lector.ReadInt32
                ' 44 bytes are the type, the 32-byte box and the two counts. Each part adds 4
                ' bytes and each point 16. For example, 1 part with 5 points needs 44 + 4 + 80
                ' = 128 bytes, which is 64 words.
                If Not ConteoValido(Ind, LeePartes, LeePuntos, 44) Then Return TipoShape.Null_Shape
                ' Parts are zero-based indices into the point list. Point k is stored at
                ' Puntos(2k) and Puntos(2k + 1), so 3 points give an array of 6 doubles.
                NumPartes = LeePartes - 1 : NumPuntos = LeePuntos - 1 '2*NP-1
                ReDim Puntos(2 * NumPuntos + 1), Partes(NumPartes)
                For cont = 0 To NumPartes : Partes(cont) = Lector.ReadInt32 : Next
                For cont = 0 To (NumPuntos * 2 + 1) : Puntos(cont) = Lector.ReadDouble : Next
                'esta parte hay un problema la ultima no sale bien # y su tercera coordenada
            Case 2
                ReDim Partes(0)
                For cont = 0 To 3 : Lector.ReadDouble() : Next 'lee los limites
                Dim LeeMulti As Integer = Lector.ReadInt32
                ' A multipoint record has no part list, so its fixed header is 40 bytes and
                ' the count of parts is passed as 0.
                If Not ConteoValido(Ind, 0, LeeMulti, 40) Then Return TipoShape.Null_Shape
                NumPuntos = LeeMulti - 1
                ReDim Puntos(2 * NumPuntos + 1)
                For cont = 0 To (2 * NumPuntos + 1) : Puntos(cont) = Lector.ReadDouble : Next
            Case 3
                'Lo deje estarcido porque no entiendo este tipo de shape 
        End Select

        ' The next record's 8-byte header is read here. When all of this record's content was
        ' read, that leaves the stream at PosShape(0, Ind + 1), so a sequential read skips the
        ' seek. Otherwise the position check at the start of the next call seeks.
        If Ind <> NumShape Then ' solo lee la posisicon prox. shac 
            Lector.ReadInt32() : Lector.ReadInt32()
        End If
    End Function
    'Verifica que el número de partes y puntos quepa en la longitud declarada del record
    Private Function ConteoValido(Ind As Integer, Partes As Integer, Puntos As Integer, Cabecera As Long) As Boolean
        ' Negative counts are rejected outright, since they would make ReDim of the point and
        ' part arrays fail.
        If Partes < 0 Or Puntos < 0 Then Return False
        Dim LongRecord As Long = CLng(PosShape(1, Ind)) * 2
        ' The arithmetic is done in Long so that large counts read from a damaged record
        ' cannot overflow before the comparison.
        Return Cabecera + 4L * Partes + 16L * Puntos <= LongRecord
    End Function
    'Aplica un filtro aplicando a cada elemento la función filtro
    Private Function AplicarFILTRO(Optional NewFilt As String = "") As Boolean
        If SetDATOS.Tables.Count = 0 Then LlenarTabla()     'Ok una para ATRAS
        ' RowFilter only hides rows in DefaultView. A bad expression throws here, before
        ' Filtro stores it, so the previous filter text is kept.
        SetDATOS.Tables(0).DefaultView.RowFilter = NewFilt    'Solo usa RowFilter la selección
        Return True
    End Function
    'Pasa los datos de la DBF al DBFDataSet
    Public Sub LlenarTabla()
        Dim Col As DataColumn, cont As Integer, x As Integer
        Dim Etiqueta As String

        Cursor.Current = Cursors.WaitCursor
        ' The table is filled only once. Later calls return at once, so the added ID and
        ' visibility columns are never added twice.
        If SetDATOS.Tables.Count > 0 Then Exit Sub
        SetDATOS.Clear()
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try

        ' The DBF rows are loaded on first use and not when the file is opened, since Open
        ' only builds the adapter.
        AdaDATOS.Fill(SetDATOS, NomDBF)
        '*****************************************************************************************************
        'Paso 4 Crear un nombre de las columnas de identificadores de manera que no coincida con uno existente
        '******************************************************************************************************
        cont = 0
        Etiqueta = NomIdCOL
        Do
            'Do para buscar la columna hasta que no exista la columna
            For x = 0 To SetDATOS.Tables(0).Columns.Count - 1
                If UCase(SetDATOS.Tables(0).Columns(x).ColumnName) = UCase(Etiqueta) Then Exit For
            Next
            ' The loop stops at the first label that matches no existing column, ignoring
            ' case, so the added column never clashes with a DBF field.
            If x > SetDATOS.Tables(0).Columns.Count - 1 Then Exit Do
            Etiqueta = NomIdCOL & CARADIVAL(cont) : cont += 1
            If cont > 50 Then cont = 0 : NomIdCOL = Etiqueta
        Loop : NomIdCOL = Etiqueta
        'Si el proceso $$$ llego aca $$ esque ya encontro una con el nombre $$$ crealo entonces 
        Col = New DataColumn(NomIdCOL)    'Cree un nuevo objeto pero no lo empiece a usar ''' 
        '(Crea un objeto columna tipo entero para el ID) 
        Col.DataType = System.Type.GetType("System.Int32")
        SetDATOS.Tables(0).Columns.Add(Col) '&&&creela en la tabla
        ' ok asignele el identificador
        For x = 0 To SetDATOS.Tables(0).Rows.Count - 1
            ' The ID is the zero-based row position, the same numbering the shape index uses.
            SetDATOS.Tables(0).Rows(x).Item(Col) = x
        Next
        '*****************************************************************************************************
        'Paso 4 Crear un nombre de las columnas de Visibles de manera que no coincida con uno existente
        '******************************************************************************************************
        cont = 0
        Etiqueta = NomIdVIS
        Do
            'Do para buscar la columna hasta que no exista la columna
            For x = 0 To SetDATOS.Tables(0).Columns.Count - 1
                If UCase(SetDATOS.Tables(0).Columns(x).ColumnName) = UCase(Etiqueta) Then Exit For
            Next
            If x > SetDATOS.Tables(0).Columns.Count - 1 Then Exit Do
            Etiqueta = NomIdVIS & CARADIVAL(cont) : cont += 1
            If cont > 50 Then cont = 0 : NomIdVIS = Etiqueta
        Loop : NomIdVIS = Etiqueta
        'Si el proceso $$$ llego aca $$ esque ya encontro una con el nombre $$$ crealo entonces 
        Col = New DataColumn(NomIdVIS)    'Cree un nuevo objeto pero no lo empiece a usar ''' 
        '(Crea un objeto columna tipo entero para el ID) 
        Col.DataType = System.Type.GetType("System.Int16")
        Col.DefaultValue = True '&&&Crear Objeto de COLumna de visibilidad por default Verdadero
        SetDATOS.Tables(0).Columns.Add(Col) '&&&y agregala a la tabla de datos

        AceptarCambios()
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
    ''' <summary>Calcula el área de un polígono definido por puntos PointF</summary>
    ''' <param name="Puntos">Es el arreglo de puntos del polígono, el último punto SIEMPRE debe ser igual al primero</param>
    ''' <returns>Retorna el valor del area serial para los puntos proporcionados</returns>
    Private Function CalAreaPoligono(Puntos() As PointF) As Double
        Dim ip As Integer
        'El arreglo de puntos se recibe SIN el ultimo punto 
        ip = Puntos.Length - 1
        If ip < 1 Then Return -1
        'Verifique que exista el ultimo punto
        If Puntos(0).X <> Puntos(ip).X Or Puntos(0).Y <> Puntos(ip).Y Then
            ' A ring that is not closed is closed on a new local array, so the caller's array
            ' is not changed.
            ip += 1
            ReDim Preserve Puntos(ip)
            Puntos(ip).X = Puntos(0).X : Puntos(ip).Y = Puntos(0).Y
        End If
        CalAreaPoligono = 0
        For i = 0 To ip - 1
            CalAreaPoligono += Puntos(i).X * Puntos(i + 1).Y
        Next
        For i = 0 To ip - 1
            CalAreaPoligono -= Puntos(i).Y * Puntos(i + 1).X
        Next
        ' This is the shoelace formula. For example, the unit square (0,0), (1,0), (1,1),
        ' (0,1) gives 1. Fewer than two points return -1.
        CalAreaPoligono = 0.5 * Math.Abs(CalAreaPoligono)
    End Function

    Private Function CalAngTriangulo(PC As PointF, P1 As PointF, P2 As PointF) As Double
        Dim a As Double, b As Double, c As Double
        c = ((P1.X - P2.X) ^ 2 + (P1.Y - P2.Y) ^ 2) ^ 0.5
        a = ((P1.X - PC.X) ^ 2 + (P1.Y - PC.Y) ^ 2) ^ 0.5
        b = ((P2.X - PC.X) ^ 2 + (P2.Y - PC.Y) ^ 2) ^ 0.5
        ' When PC coincides with P1 or P2, the angle is taken as 0 so that there is no
        ' division by zero.
        If a = 0 Or b = 0 Then Return 0
        ' This is the law of cosines for the angle at PC. For example, PC (0,0), P1 (1,0) and
        ' P2 (0,1) give a = b = 1 and c = √2, so the cosine is 0 and the angle is π/2.
        CalAngTriangulo = (a ^ 2 + b ^ 2 - c ^ 2) / (2 * a * b)
        CalAngTriangulo = Math.Acos(CalAngTriangulo)
    End Function

    ''' <summary>Calcula el angulo del punto P1 con respecto a P2 con origen referenciado a P1 en un plano Cartesiano X,Y</summary>
    ''' <returns>Retorna el angulo en radianes</returns>
    Protected Shared Function CalAngulo(P1 As PointF, P2 As PointF) As Double
        ' The offsets are rounded to 1e-7 so that almost-equal coordinates fall into the exact
        ' axis cases below.
        Dim dx As Double = Math.Round((P2.X - P1.X) * 10000000.0F, 0) / 10 ^ 7
        Dim dy As Double = Math.Round((P2.Y - P1.Y) * 10000000.0F, 0) / 10 ^ 7
        ' The result is always in [0, 2π). For example, from (0,0) to (-1,-1) Atan gives π/4
        ' and adding π gives 5π/4. The first quadrant returns the Atan value unchanged.
        CalAngulo = 0
        If dx <> 0 Then CalAngulo = Math.Atan(dy / dx)
        If dx = 0 And dy = 0 Then
            Return 0
        ElseIf dx < 0 And dy = 0 Then
            Return Math.PI
        ElseIf dx = 0 And dy > 0 Then
            Return Math.PI / 2
        ElseIf dx = 0 And dy < 0 Then
            Return 3 * Math.PI / 2
            'Y el cuadrante va de la mano con el Angulo
        ElseIf dx > 0 And dy > 0 Then
            'Primer Cuadrante
        ElseIf dx < 0 And dy > 0 Then
            'Segundo Cuadrante
            Return CalAngulo + Math.PI
        ElseIf dx < 0 And dy < 0 Then
            'Tercer Cuadrante
            Return CalAngulo + Math.PI
        ElseIf dx > 0 And dy < 0 Then
            'Cuarto Cuadrante
            Return CalAngulo + 2 * Math.PI
        End If
    End Function

    Protected Overloads Function ArchivoExiste(ArcBus As String) As Boolean
        Dim Path As Integer = -1
        Try
            If ArcBus = "" Then Return False
            ' The file is also opened for input, so this reports a file that exists and can be
            ' read. An empty path or any error returns False.
            If My.Computer.FileSystem.FileExists(ArcBus) Then
                Path = FreeFile()
                FileOpen(Path, ArcBus, OpenMode.Input) : FileClose(Path)
                Return True     'Retorna que encontro el archivo en el disco
            End If
        Catch ex As Exception
            If Path > 0 Then FileClose(Path)
        End Try
        Return False
    End Function
    Protected Function IntBIG2IntLIT(DatOrg() As Byte) As Integer
        Dim DatAct As Integer, PR As Integer

        ' The bytes are combined most significant first. For example, {0, 0, &H27, &H0A} gives
        ' 39 * 256 + 10 = 9994.
        For i = 0 To DatOrg.Length - 1
            DatAct = (DatOrg.Length - (i + 1)) * 8
            PR = 2 ^ DatAct
            IntBIG2IntLIT += DatOrg(i) * PR
        Next
    End Function
    Private Structure LimShape
        'Indica los valores maximos y minimos de una capa
        Public MaxShape As PointF
        Public MinShape As PointF
        Public Tipo As TipoShape
        Public TotPun As Integer
    End Structure
    ''' <summary>
    ''' The values are the shape type codes of the shapefile format, in which 10 added to a base
    ''' code gives its Z variant and 20 gives its M variant.
    ''' </summary>
    Public Enum TipoShape As Byte
        Null_Shape = 0
        [Point] = 1
        PolyLine = 3
        Polygon = 5
        MultiPoint = 8
        PointZ = 11
        PolyLineZ = 13
        PolygonZ = 15
        MultiPointZ = 18
        PointM = 21
        PolyLineM = 23
        PolygonM = 25
        MultiPointM = 28
        MultiPatch = 31
    End Enum
End Class
