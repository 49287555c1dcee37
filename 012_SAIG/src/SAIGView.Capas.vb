Partial Public Class SAIGView
    Inherits UserControl

#Region " Clase Capa "

    Partial Public Class Capa

#Region "Eventos de la Capa"
        'Evento del avance de la exportación
        Public Event Avance As AvanceEventHandler
#End Region

#Region " Declaración de Variables Globales "

        'Variables locales para soportar las propiedades
        Private OrigenDatos As String = ""

        'Caracteristicas del objeto SHAPE (LECTURA DE DATOS)
        Private ArcFot As String = ""
        Private CapNam As String = My.Resources.ContRes.ContSAIGTxt27
        Private CapDes As String = ""

        'Identificador de la capa usado para no repetirla en el declaramiento de colores
        Protected Friend VarCapaId As Integer
        ''' <summary>
        ''' -1 until the constructor assigns the handle.
        ''' </summary>
        Protected Friend CapaHandle As Long = -1

        'Contador global de identificadores de capa
        Protected Shared IdCap As Integer

        'Para saber si esta seleccionada la capa
        Private Sel As Boolean = True

        'Para saber si es una capa con imagen aerea
        Private VerAerea As Boolean = True

        'Variables generales para visibilidad del texto y la capa
        Private EsVis As Boolean = True
        Private Ocul As Boolean = False

        'Puntero temporal para garantizar la eliminación de datos sin perder referencia
        Protected Friend SelPol As Object = Nothing

#Region " Colores y Diseño de Presentación Gráfico "

        'Limites de la Capa
        Private LimMinX As Single
        Private LimMinY As Single
        Private LimMaxX As Single
        Private LimMaxY As Single

        'Fuente usada para la presentación de texto de la capa
        Private CapFuente As Font

        'Colores y Brochazos de la Capa
        Private Broc As Brush

        'Va a contener el objeto responsable de dibujar las líneas de las POLILINEAS ó POLÍGONOS ó CIRCULOS (ROJO, AZUL, MADERAS, ETC.)
        Private CapLap As Pen

        'Color sólido de cada figura para
        Private ColRelleno As Color = Color.Transparent
        Private TransFondo As Single = 1

        'Vector para contener las figuras de la capa
        Public CapCirculos As New ColeccionCirculos(Me)
        Public CapPoliLineas As New ColeccionPoliLineas(Me)
        Public CapTextos As New ColeccionTextos(Me)

        'Para saber si me toca poner los TAG
        Public Tag As String = ""
        Private VerID As Boolean = False
        Private VerTag As Boolean = False
        Private ColTexto As Brush = New SolidBrush(Color.Black)

#End Region

#Region " Para Exportar en formato GRD "

        'Directorio del Archivo de datos usado para la lectura de datos Visuales
        Private DirUbi As String = ""
        ''' <summary>
        ''' -1 means no field is assigned.
        ''' </summary>
        Private IDCampoCenX As Integer = -1
        Private IDCampoCenY As Integer = -1
        Private IDCampoEsc As Integer = -1
        Private IDCampoTag As Integer = -1
        Private IDCampoColor As Integer = -1
        Private IDCampoBorde As Integer = -1

#End Region

        'Para visualizar la tabla de datos como tal
        Private TABLA_VIS As Boolean = True

        'Campos de los datos generales a mostrar
        Private DatCol(-1) As String, DatTip(-1) As System.Type, ConDatCol As Integer = -1, DatColTot(-1) As String

        'Escala de la Capa
        Private EscGlo As Single = 1.0F

        'Grados de Rotación de la CAPA
        Dim DegCAPA As Integer = 0

        'Para saber si trabaja con el Riesgo
        Private RiesgoSel As Boolean = False

        Private CapCar As Boolean = True

#End Region

#Region " Para manejar los radios de texto (ver en el netón) "

        'Para establecer radios de texto
        Private MinRAD As Single = Single.PositiveInfinity
        ''' <summary>
        ''' Infinities mean no radius has been measured yet.
        ''' </summary>
        Private MaxRAD As Single = Single.NegativeInfinity

        'Para las infraestructuras
        Private TipInfra As Byte = 255


#End Region

#Region " Base de Datos usada para asociar datos a las capas "

        Private BaseCon As OleDbConnection
        Private SQLComan As OleDbCommand
        Private SETDatos As System.Data.DataSet, NomTab As String

#End Region

#Region " INIT/END OBJETO CAPA "

        'Constructor Uno para el proyecto    
        Public Sub New(ByVal OrigenData As DataTable)

            'Creamos el conjunto de colores
            CapLap = New Pen(Color.Black)
            ' The pen, brush and font exist before Open, because Open receives this layer.
            Broc = New SolidBrush(Color.Transparent)
            CapFuente = New Font("Arial", 10)

            ShapeTable = New clsTablaDatos()

            'Definimos que la capa está cargada por defecto
            CapCar = True

            ' The table name replaces the default layer name.
            Me.CapNam = OrigenData.TableName

            If Me.ShapeTable.Open(OrigenData, Me) Then
                With Me.ShapeTable
                    Me.LimMinX = .ShapeMIN.X
                    Me.LimMinY = .ShapeMIN.Y
                    Me.LimMaxX = .ShapeMAX.X
                    Me.LimMaxY = .ShapeMAX.Y
                End With


                'Analizamos que campos contiene el proyecto para asociarlos con las opciones pertinentes.
                Call ActualizarCampos()

                'Veremos si la capa es correctamente lée los campos
                If (Math.Abs(Me.LimMaxX) > 180.0F) Or (Math.Abs(Me.LimMinX) > 180.0F) Or (Math.Abs(Me.LimMaxY) > 180.0F) Or (Math.Abs(Me.LimMinY) > 180.0F) Then

                    'Debemos avisar al usuarios que se trata de un shape con problemas de lectura de la proyección del mapa
                    'mensaje - Se ha detectado que el mapa no tiene carga de proyección y otros elementos:"%1"
                    If MsgBox(FormatStr(My.Resources.ContRes.ContSAIGTxt28, 50), MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                        ' Declining the prompt discards all shapes and the table and marks the
                        ' layer as not loaded. Accepting keeps the data despite bounds beyond ±180
                        ' on either axis.
                        Me.CapPoliLineas.Clear()
                        Me.CapCirculos.Clear()
                        Me.CapTextos.Clear()
                        Me.ShapeTable.Close()
                        Me.ShapeTable.Dispose()
                        Me.ShapeTable = Nothing
                        Me.CapCar = False
                    End If

                End If
            Else            'Livberamos la capa y destruimos la información cargada en la capa
                ' A failed open leaves the layer empty with ShapeTable set to Nothing.
                Me.CapPoliLineas.Clear()
                Me.CapCirculos.Clear()
                Me.CapTextos.Clear()
                Me.ShapeTable.Close()
                Me.ShapeTable.Dispose()
                Me.ShapeTable = Nothing
            End If

            'Hacemos operativos los inversos de los objetos
            Call ConfOBJETOS()

            'Legamos el valor de la identificación a esta variable de paso.
            Me.VarCapaId = Capa.IdCap
            ' Layers take consecutive ids from the shared counter, starting at 0.
            Capa.IdCap += 1

            'El handle de la capa lo define con la fecha actual y un valor aleatorio
            Me.CapaHandle = ((Now.ToOADate - 40177.5) + (10.0F * Rnd())) * 1000000000

        End Sub

        'Constructor de una capa sin datos (objetos adicionales, isolíneas)
        Public Sub New()
            CapLap = New Pen(Color.Black)
            Broc = New SolidBrush(Color.Transparent)
            CapFuente = New Font("Arial", 10)
            PalCOL.CapaAsociada = Me
            PalESC.CapaAsociada = Me
            Me.VarCapaId = Capa.IdCap
            Capa.IdCap += 1
            Me.CapaHandle = ((Now.ToOADate - 40177.5) + (10.0F * Rnd())) * 1000000000
        End Sub

        'Constructor de una capa leída de un archivo SHP (con su DBF si existe)
        Public Sub New(ByVal ArchivoShape As String)
            Me.New()
            CapNam = NombreRAIZ(NombreFILE(ArchivoShape))
            PalCOL.Nombre = CapNam
            If AbrirShape(ArchivoShape) Then OrigenDatos = ArchivoShape Else CapCar = False
            ConfOBJETOS()
        End Sub

        'Abre el SHP de la capa y toma su tabla y sus límites; si no abre, Shape queda en Nothing
        Private Function AbrirShape(ByVal ArchivoShape As String) As Boolean
            ' Shape is set before Open because each figure created by Open reads ShapeAsoc.
            Shape = New clsShapeFile
            If Not Shape.Open(ArchivoShape, Me) Then
                Shape.Close()
                Shape = Nothing
                Return False
            End If
            If Shape.TablaNom <> "" Then
                BaseCon = Shape.ConectorBase
                SQLComan = Shape.RecordSQL
                NomTab = Shape.TablaNom
                SETDatos = Shape.DBFDataSET
                ActualizarCampos()
            End If
            LimMinX = Shape.ShapeMIN.X
            LimMinY = Shape.ShapeMIN.Y
            LimMaxX = Shape.ShapeMAX.X
            LimMaxY = Shape.ShapeMAX.Y
            Return True
        End Function

#End Region

#Region " Propiedades de la CAPA "

        'Objetos de datos y dibujo que solo usa la capa
        Private WithEvents ShapeTable As clsTablaDatos
        Private NewIma As Image
        Private GrillaDatos As DataGrid
        Private AncDegradar As Single = 0
        Protected Friend ConObjs, ToTObjs As Integer

        Public Property Nombre() As String
            Get
                Return CapNam
            End Get
            Set(ByVal Valor As String)
                CapNam = Valor
                PalCOL.Nombre = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        Public Property Descripcion() As String
            Get
                Return CapDes
            End Get
            Set(ByVal Valor As String)
                CapDes = Valor
                CamCONF = True
            End Set
        End Property

        ' Nombre del campo de DatCol asociado (índice -1: sin campo)
        Private Function NomCampo(ByVal Indice As Integer, ByVal Campos() As String) As String
            If IsNothing(Campos) OrElse Indice < 0 OrElse Indice > Campos.Length - 1 Then Return ""
            Return Campos(Indice)
        End Function

        ' Asocia un campo por su nombre y vuelve a aplicar los datos a los objetos
        Private Sub AsociarCampo(ByRef Indice As Integer, ByVal Valor As String, ByVal Campos() As String)
            Indice = -1
            If Not IsNothing(Campos) AndAlso Valor <> "" Then
                For i As Integer = 0 To Campos.Length - 1
                    If UCase(Campos(i)) = UCase(Valor) Then Indice = i : Exit For
                Next
            End If
            CamCONF = True
            BoolSaveUndo = True
            AplicarDatos()
        End Sub

        Public Property FondoAsoc() As String
            Get
                Return NomCampo(IDCampoColor, DatCol)
            End Get
            Set(ByVal Valor As String)
                AsociarCampo(IDCampoColor, Valor, DatCol)
            End Set
        End Property

        Public Property BordeAsoc() As String
            Get
                Return NomCampo(IDCampoBorde, DatCol)
            End Get
            Set(ByVal Valor As String)
                AsociarCampo(IDCampoBorde, Valor, DatCol)
            End Set
        End Property

        Public Property EscalaAsoc() As String
            Get
                Return NomCampo(IDCampoEsc, DatCol)
            End Get
            Set(ByVal Valor As String)
                AsociarCampo(IDCampoEsc, Valor, DatCol)
            End Set
        End Property

        Public Property CenXAsoc() As String
            Get
                Return NomCampo(IDCampoCenX, DatCol)
            End Get
            Set(ByVal Valor As String)
                AsociarCampo(IDCampoCenX, Valor, DatCol)
            End Set
        End Property

        Public Property CenYAsoc() As String
            Get
                Return NomCampo(IDCampoCenY, DatCol)
            End Get
            Set(ByVal Valor As String)
                AsociarCampo(IDCampoCenY, Valor, DatCol)
            End Set
        End Property

        ' El campo de texto es un ordinal de la tabla completa (DatColTot), como lo lee ConfigurarTextosID
        Public Property TextoAsoc() As String
            Get
                Return NomCampo(IDCampoTag, DatColTot)
            End Get
            Set(ByVal Valor As String)
                AsociarCampo(IDCampoTag, Valor, DatColTot)
            End Set
        End Property

        Public ReadOnly Property NomDatos() As String()
            Get
                If IsNothing(DatCol) Then Return New String() {}
                Return DatCol
            End Get
        End Property

        Public ReadOnly Property FieldNamID() As String
            Get
                If IsNothing(Shape) Then Return ""
                Return Shape.IdField
            End Get
        End Property

        Public ReadOnly Property FieldNamVIS() As String
            Get
                If IsNothing(Shape) Then Return ""
                Return Shape.VisField
            End Get
        End Property

        'Imagen de fondo de la capa, ajustada a sus límites
        Public Property Fotos() As String
            Get
                Return ArcFot
            End Get
            Set(ByVal Valor As String)
                ArcFot = Valor
                If Not IsNothing(NewIma) Then NewIma.Dispose()
                NewIma = Nothing
                If ArcFot <> "" AndAlso IO.File.Exists(ArcFot) Then NewIma = Image.FromFile(ArcFot)
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        Public Property EscalaGlo() As Single
            Get
                Return EscGlo
            End Get
            Set(ByVal Valor As Single)
                EscGlo = Valor
                CalLimites()
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        'Ancho del halo que se dibuja alrededor de los polígonos (0: sin halo)
        Public Property Degradar() As Single
            Get
                Return AncDegradar
            End Get
            Set(ByVal Valor As Single)
                AncDegradar = Valor
                CamCONF = True
            End Set
        End Property

        'Opacidad del relleno y de la imagen de fondo (0 a 1)
        Public Property Transparencia() As Single
            Get
                Return TransFondo
            End Get
            Set(ByVal Valor As Single)
                TransFondo = Valor
                Dim Matriz As New Imaging.ColorMatrix
                Matriz.Matrix33 = TransFondo
                attr.SetColorMatrix(Matriz)
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        Public Property Ancho() As Single
            Get
                Return CapLap.Width
            End Get
            Set(ByVal Valor As Single)
                CapLap.Width = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        Public Property Ocultar() As Boolean
            Get
                Return Ocul
            End Get
            Set(ByVal Valor As Boolean)
                Ocul = Valor
                CamCONF = True
            End Set
        End Property

        Public Property Aerea() As Boolean
            Get
                Return VerAerea
            End Get
            Set(ByVal Valor As Boolean)
                VerAerea = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        Public Property Visible() As YesNo
            Get
                Return CType(CInt(EsVis), YesNo)
            End Get
            Set(ByVal Valor As YesNo)
                EsVis = CBool(Valor)
                ' Las paletas de una capa oculta se ocultan con ella
                If Not EsVis Then
                    PalCOL.Visible = YesNo.No
                    PalESC.Visible = YesNo.No
                End If
                CamCONF = True
                BoolSaveUndo = True
                CambioCapa(Me)
            End Set
        End Property

        Public ReadOnly Property Cargado() As Boolean
            Get
                Return CapCar
            End Get
        End Property

        Public ReadOnly Property DatosAsociados() As Boolean
            Get
                If IsNothing(Shape) Then Return False
                Return Shape.DatosAsociados
            End Get
        End Property

        Public ReadOnly Property LMinX() As Single
            Get
                Return LimMinX
            End Get
        End Property

        Public ReadOnly Property LMinY() As Single
            Get
                Return LimMinY
            End Get
        End Property

        Public ReadOnly Property LMaxX() As Single
            Get
                Return LimMaxX
            End Get
        End Property

        Public ReadOnly Property LMaxY() As Single
            Get
                Return LimMaxY
            End Get
        End Property

        Public Property Brocha() As Brush
            Get
                Return Broc
            End Get
            Set(ByVal Valor As Brush)
                Broc = Valor
                CamCONF = True
            End Set
        End Property

        Public Property Lapiz() As Pen
            Get
                Return CapLap
            End Get
            Set(ByVal Valor As Pen)
                CapLap = Valor
                CamCONF = True
            End Set
        End Property

        Public ReadOnly Property TextoBrocha() As Brush
            Get
                Return ColTexto
            End Get
        End Property

        Public Property TextoColor() As Color
            Get
                Return CType(ColTexto, SolidBrush).Color
            End Get
            Set(ByVal Valor As Color)
                CType(ColTexto, SolidBrush).Color = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        'Color de las líneas (el lápiz es compartido por los objetos de la capa)
        Public Property Color() As Color
            Get
                Return CapLap.Color
            End Get
            Set(ByVal Valor As Color)
                CapLap.Color = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        'Color de relleno (la brocha es compartida por los objetos de la capa)
        Public Property Relleno() As Color
            Get
                Return CType(Broc, SolidBrush).Color
            End Get
            Set(ByVal Valor As Color)
                ColRelleno = Valor
                CType(Broc, SolidBrush).Color = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        Public Property Fuente() As Font
            Get
                Return CapFuente
            End Get
            Set(ByVal Valor As Font)
                CapFuente = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        Public Property Dibujar_TAG() As YesNo
            Get
                Return CType(CInt(VerTag), YesNo)
            End Get
            Set(ByVal Valor As YesNo)
                VerTag = CBool(Valor)
                CamCONF = True
            End Set
        End Property

        Public Property Dibujar_ID() As YesNo
            Get
                Return CType(CInt(VerID), YesNo)
            End Get
            Set(ByVal Valor As YesNo)
                VerID = CBool(Valor)
                CamCONF = True
            End Set
        End Property

        Public Property BordeFondo() As YesNo
            Get
                Return CType(CInt(BorFon), YesNo)
            End Get
            Set(ByVal Valor As YesNo)
                BorFon = CBool(Valor)
                CamCONF = True
                BoolSaveUndo = True
                AplicarDatos(False)
            End Set
        End Property

        Public Property ShapeAsoc() As clsShapeFile
            Get
                Return Shape
            End Get
            Set(ByVal Valor As clsShapeFile)
                Shape = Valor
            End Set
        End Property

        Public ReadOnly Property TablaObjetos() As DataTable
            Get
                If IsNothing(SETDatos) OrElse SETDatos.Tables.Count = 0 Then Return Nothing
                Return SETDatos.Tables(0)
            End Get
        End Property

        'Control de la aplicación que muestra la tabla de la capa
        Public Property TablaAsociada() As DataGrid
            Get
                Return GrillaDatos
            End Get
            Set(ByVal Valor As DataGrid)
                GrillaDatos = Valor
            End Set
        End Property

        Public Property VerTabla() As Boolean
            Get
                Return TABLA_VIS
            End Get
            Set(ByVal Valor As Boolean)
                TABLA_VIS = Valor
                CamCONF = True
            End Set
        End Property

        Public Property Seleccionable() As Boolean
            Get
                Return Sel
            End Get
            Set(ByVal Valor As Boolean)
                Sel = Valor
                CamCONF = True
            End Set
        End Property

        Public Property SelRiesgo() As Boolean
            Get
                Return RiesgoSel
            End Get
            Set(ByVal Valor As Boolean)
                RiesgoSel = Valor
                CamCONF = True
            End Set
        End Property

        'Capa de infraestructura expuesta (TipInfra 255: sin asignar)
        Public Property Infraestructura() As Boolean
            Get
                Return TipInfra <> 255
            End Get
            Set(ByVal Valor As Boolean)
                TipInfra = If(Valor, 0, 255)
                CamCONF = True
            End Set
        End Property

        Public ReadOnly Property ID() As Integer
            Get
                Return VarCapaId
            End Get
        End Property

        Public ReadOnly Property Handle() As Long
            Get
                Return CapaHandle
            End Get
        End Property

        Protected Friend Property PosIniArc() As Long
            Get
                Return IniArch
            End Get
            Set(value As Long)
                IniArch = value
            End Set
        End Property

        Protected Friend Property PosFinArc() As Long
            Get
                Return FinArch
            End Get
            Set(value As Long)
                FinArch = value
            End Set
        End Property

        Public ReadOnly Property PalCOLOR() As Paleta
            Get
                Return PalCOL
            End Get
        End Property

        Public ReadOnly Property PalESCALA() As PaletaEscala
            Get
                Return PalESC
            End Get
        End Property


#Region " Métodos Propios de la capa "

        'Actualizar los campos que puede analizar el sifsteme para generar mapas
        Public Sub ActualizarCampos()

            'Variables internas que se utilizan para el reconocimiento de la capa
            Dim j As Integer

            ' The field lists are cleared first, so every early exit below leaves the layer with
            ' no classifiable fields.
            Me.ConDatCol = -1
            Me.DatCol = Nothing
            Me.DatTip = Nothing

            If IsNothing(Me.Shape) Then Exit Sub

            'Debemos cerrar cada uno de los datos, para garantizar que sólo tenemos una capa abierta.
            If Me.Shape.TablaNom <> "" Then

                '************************* Datos básicos ****************************************
                ' Resolvemos el problema de aperturas y cierres de elementos de base

                'Primero cerramos
                ' Debiamos garantizar la eliminacion perpetua de la base un vez cerrada
                If Not (Me.SQLComan Is Me.Shape.RecordSQL) Then
                    ' The previous command, connection and data set are disposed only when they
                    ' are not the same objects the shape now holds. This avoids releasing objects
                    ' that are still in use.
                    Me.SQLComan.Cancel()
                    Me.SQLComan.Dispose()
                    Me.SQLComan = Nothing
                End If
                Me.SQLComan = Me.Shape.RecordSQL

                If Not (Me.BaseCon Is Me.Shape.ConectorBase) Then
                    Me.BaseCon.Dispose()
                    Me.BaseCon = Nothing
                End If
                Me.BaseCon = Me.Shape.ConectorBase

                If Not (Me.SETDatos Is Me.Shape.DBFDataSET) Then
                    Me.SETDatos.Dispose()
                    Me.SETDatos = Nothing
                End If
                Me.SETDatos = Me.Shape.DBFDataSET

                Me.NomTab = Me.Shape.TablaNom

            End If

            ' Veriricamos si existen datos asociados a la capa, por que de lo contrario abortamos cualquier carga de datos
            If Not Me.DatosAsociados Then Exit Sub

            'Debemos cargarañ los datos Para empezar a manejar.
            If Me.SETDatos.Tables.Count = 0 Then
                ' The table is filled only when the data set is still empty. The count is checked
                ' again because filling may produce no table.
                Me.Shape.LlenarTabla()
            End If

            If Me.SETDatos.Tables.Count = 0 Then Exit Sub
            '********************************************************************************

            Dim Tabla As DataTable = Me.SETDatos.Tables(0)

            'Veremos si la tabla es o no nothing
            If Tabla.Columns.Count = 0 Then
                Tabla = Nothing
                Exit Sub
            End If

            'Redimensionamos la coleccion para la tabla
            ReDim Me.DatCol(Tabla.Columns.Count - 1)
            ReDim DatTip(Tabla.Columns.Count - 1)
            ReDim DatColTot(Tabla.Columns.Count - 1)
            Try
                'Vamos a buscar todos los campos que se pueden usar para clasificar la información del MAPA
                For j = 0 To Tabla.Columns.Count - 1
                    ' The identifier and visibility fields are never offered for classification
                    ' and stay Nothing in DatColTot.
                    If (Tabla.Columns(j).ColumnName <> Me.Shape.IdField) And (Tabla.Columns(j).ColumnName <> Me.Shape.VisField) Then
                        ' Any value type qualifies, not just numbers, so Boolean and DateTime
                        ' columns are listed too.
                        If Tabla.Columns(j).DataType.IsValueType Then
                            Me.ConDatCol += 1
                            Me.DatCol(ConDatCol) = Tabla.Columns(j).ColumnName
                            Me.DatTip(ConDatCol) = Tabla.Columns(j).DataType
                        End If
                        Me.DatColTot(j) = Tabla.Columns(j).ColumnName
                    End If
                Next
            Catch
                ' Any error leaves the layer with no classifiable fields, while DatColTot keeps
                ' the entries already filled.
                Me.ConDatCol = -1
                Me.DatCol = Nothing
                Me.DatTip = Nothing
            End Try


            ' This trims to the used entries. Five columns with three value-type fields give
            ' ConDatCol = 2 and arrays of length 3.
            If Me.ConDatCol >= 0 Then
                'Redimensionamos los terminales
                ReDim Preserve Me.DatCol(Me.ConDatCol), Me.DatTip(Me.ConDatCol)
            End If

            Tabla = Nothing

        End Sub

        'Exportar la información en formato Tipo GRD (Geotechnical Data Files)
        Public Function ExportGRD(ByVal NomFile As String, ByVal CampsEXP() As String, ByVal newDx As Double, ByVal newDy As Double) As Boolean

            'Declaración de Variables de Control
            Dim NFile(), i, j, k As Integer, Arch As String, valor As Object

            'Variables para lectura de los datos
            Dim Val As Single, maxVal As Double = -1.0E+25, minVal As Double = 1.0E+25

            'Variables de presentación de información
            '********************************************************************
            ' Definiciones de variables de trabajo y excepciones a manejar
            ' Se debe aclarar que solo trabaja con el exterior para accesar las funciones
            '********************************************************************

            'Asignacion de datos de GRD
            Dim test As Short
            Dim test2 As Short
            Dim old_row As Integer
            Dim old_col As Integer

            Dim curY As Double
            Dim newX As Double

            ' A step of zero would never advance the scan loops, and a negative one would walk
            ' away from the maximum bound.
            If newDx <= 0 Then Return False
            If newDy <= 0 Then Return False

            'Verificamos si la capa posee datos para exportar
            If IsNothing(Shape) Then Return False

            ' With no fields there is no file to write, and ReDim NFile(-1) would leave no
            ' handles.
            If CampsEXP.Length <= 0 Then Return False

            'Debemos hacer la apertura y grabación de los archivos
            ReDim NFile(CampsEXP.Length - 1)

            Try

            For i = 0 To CampsEXP.Length - 1

                ' One file per field: NomFile "mapa" with field "Riesgo" gives "mapa[Riesgo].grd".
                Arch = NomFile & "[" & CampsEXP(i) & "].grd"

                ' FreeFile returns the lowest unused file number, so each file must be opened
                ' before FreeFile is called again. Otherwise two fields would get the same number.
                ' NFile(i) always belongs to CampsEXP(i).
                NFile(i) = FreeFile()

                'Abre el archivo GRD
                FileOpen(NFile(i), Arch, OpenMode.Binary, OpenAccess.Write, OpenShare.Default)

                'Graba el encabezado con el cual se puede reconocer el tipo de archivo
                FilePut(NFile(i), "DSBB")

                'Graba el número de filas del archivo GRD
                FilePut(NFile(i), CShort(old_row))

                'Graba el número de columnas del archivo GRD
                FilePut(NFile(i), CShort(old_col))

                'Graba los límites del archivo GRD
                FilePut(NFile(i), CDbl(Me.LimMinX))
                ' This first header only reserves space. Row and column counts are still 0 here
                ' and are replaced after the scan.
                FilePut(NFile(i), CDbl(Me.LimMaxX))
                FilePut(NFile(i), CDbl(Me.LimMinY))
                FilePut(NFile(i), CDbl(Me.LimMaxY))

                'Graba los valores de los datos mínimo y máximo en blanco
                FilePut(NFile(i), CDbl(minVal))
                ' Placeholder range values, overwritten once the real minimum and maximum are
                ' known.
                FilePut(NFile(i), CDbl(maxVal))

            Next

            ' Convertimos las coordenadas del mapa en GRD.
            test = (Me.LimMaxX - Me.LimMinX) / newDx
            ' Both counts are Shorts, rounded from the span divided by the step. With a span of
            ' 2.5 and a step of 0.5 the count is 5. They are used only for the progress
            ' percentage.
            test2 = (Me.LimMaxY - Me.LimMinY) / newDy

            '**************************************************************
            ' Ahora escibe las capas GRDs
            '**************************************************************

            ' Se inicializa el contador de columnas
            old_col = 0

            ' Se Inicia la recorrida en Y 
            curY = Me.LimMinY

            ' Both bounds are included. With LimMinY = 0, LimMaxY = 1 and newDy = 0.25, rows are
            ' written at 0, 0.25, 0.5, 0.75 and 1, giving five rows. Steps that do not divide the
            ' span exactly stop at the last value not past LimMaxY.
            Do While (newDy > 0 And curY <= Me.LimMaxY) Or (newDy < 0 And curY >= Me.LimMaxY)

                '*****************************************
                ' Recorrida en el eje X hacia la derecha
                '*****************************************
                '
                old_row = 0

                ' Se comienza el recorrido de la pantalla en el eje X
                newX = Me.LimMinX

                ' old_row counts cells along X within the current line, and old_col counts lines
                ' along Y. Each cell is one Single, four bytes, appended to every open file.
                Do While (newDx > 0 And newX <= Me.LimMaxX) Or (newDx < 0 And newX >= Me.LimMaxX)

                    ' The first polyline, in index order, that contains the point supplies the
                    ' cell value. Later overlapping polylines are ignored for that cell.
                    For k = 0 To Me.CapPoliLineas.Count
                        If SAIGView.DentroPolilinea(CSng(newX), CSng(curY), Me.CapPoliLineas(k)) Then

                            For j = 0 To CampsEXP.Length - 1

                                ' Polyline k is read against row k of DBFTabla, so the order of
                                ' the shapes must match the order of the table records.
                                valor = Me.Shape.DBFTabla.Rows(k)(CampsEXP(j))

                                'Verificamos que el valor es correcto para el proceso
                                If (VarType(valor) = vbNull) Or (VarType(valor) = vbEmpty) Then
                                    ' VarType reports DBNull as Null, so empty records are written
                                    ' as 0.
                                    Val = 0.0
                                Else
                                    Val = CSng(valor)
                                End If

                                'Se actualizan los máximos y mínimos
                                If minVal > Val Then minVal = Val
                                ' Minimum and maximum are shared by all exported fields. Every
                                ' file receives the same range in its header.
                                If maxVal < Val Then maxVal = Val

                                'Grabar en el archivo el valor del polígono encontrado
                                FilePut(NFile(j), Val)
                            Next

                            'Salimos del ciclo de verificación
                            Exit For

                        End If
                    Next

                    'Vemos si el ciclo se detuvo
                    If k > Me.CapPoliLineas.Count Then

                        'El valor por defecto de las capas para que  no se alteren los demás datos
                        Val = 0

                        ' A finished For loop leaves k at Count + 1. So this branch runs only when
                        ' no polyline contained the point, and it writes 0 to every file. Those
                        ' zeros also enter the range, so min is at most 0 and max at least 0
                        ' whenever any cell falls outside the shapes.
                        For j = 0 To CampsEXP.Length - 1
                            'Se actualizan los máximos y mínimos
                            If minVal > Val Then minVal = Val
                            If maxVal < Val Then maxVal = Val

                            'Grabar en el archivo el valor del polígono encontrado
                            FilePut(NFile(j), Val)
                        Next

                    End If

                    'Se incrementa el contador de lineas horizontales en una unidad
                    old_row += 1

                    'Se muestra el porcentaje capturado
                    RaiseEvent Avance(100.0F * (old_col + (CDbl(old_row) / CDbl(test))) / test2)

                    'Se avanza a la siguiente coordenada en X
                    newX = newX + newDx

                Loop

                '************************************************************
                ' Se completa el Frame actual porque la serie terminó antes
                '************************************************************

                'Se incrementa el contador de columnas verticales en 1
                old_col += 1

                'pasamos a la siguiente coordenada
                curY = curY + newDy

            Loop

            '*************************************************
            ' Se cierra el archivo GRD luego de completarlo
            ' modifica las cabeceras de los archivos
            '*************************************************

            For j = 0 To CampsEXP.Length - 1

                'Nos colocamos en el inicio del arvhico
                Seek(NFile(j), 1)

                'Graba el encabezado con el cual se puede reconocer el tipo de archivo
                FilePut(NFile(j), "DSBB")

                'Graba el número de filas del archivo GRD
                FilePut(NFile(j), CShort(old_row))

                'Graba el número de columnas del archivo GRD
                FilePut(NFile(j), CShort(old_col))

                'Graba los límites del archivo GRD
                FilePut(NFile(j), CDbl(Me.LimMinX))
                ' The header is written again in exactly the same order and types: 4 characters,
                ' two Shorts, six Doubles. It therefore keeps its size and overwrites only itself,
                ' leaving the cell values that follow it untouched.
                FilePut(NFile(j), CDbl(Me.LimMaxX))
                FilePut(NFile(j), CDbl(Me.LimMinY))
                FilePut(NFile(j), CDbl(Me.LimMaxY))

                'Graba los valores de los datos mínimo y máximo
                FilePut(NFile(j), CDbl(minVal))
                ' Before this point the header still holds the sentinels -1E25 and 1E25 and zero
                ' counts. The files are complete only after this rewrite and close.
                FilePut(NFile(j), CDbl(maxVal))

                'Cerramos la información
                FileClose(NFile(j))

            Next

            Catch
                For j = 0 To NFile.Length - 1
                    If NFile(j) > 0 Then
                        Try
                            FileClose(NFile(j))
                        Catch
                        End Try
                    End If
                Next
                Throw
            End Try

            'Retornamos el número verdadero
            Return True

        End Function

        'Calcular los limites de la capa
        Public Sub CalLimites()

            'Declaración de variables de trabajo
            Dim i As Integer, Tmp As Single

            'Definición de los valores por defecto de los máximos y los mínimos
            Me.LimMinX = Single.PositiveInfinity
            ' Bounds start at infinities so the first shape sets them. With no shapes they stay
            ' infinite.
            Me.LimMinY = Single.PositiveInfinity
            Me.LimMaxX = Single.NegativeInfinity
            Me.LimMaxY = Single.NegativeInfinity

            'Analizar las polilíneas
            For i = 0 To Me.CapPoliLineas.Count
                ' Each extent is shifted by the shape's relative position before it is compared.
                Tmp = Me.CapPoliLineas(i).MinX + Me.CapPoliLineas(i).PosRelX
                If Me.LimMinX > Tmp Then Me.LimMinX = Tmp
                Tmp = Me.CapPoliLineas(i).MinY + Me.CapPoliLineas(i).PosRelY
                If Me.LimMinY > Tmp Then Me.LimMinY = Tmp
                Tmp = Me.CapPoliLineas(i).MaxX + Me.CapPoliLineas(i).PosRelX
                If Me.LimMaxX < Tmp Then Me.LimMaxX = Tmp
                Tmp = Me.CapPoliLineas(i).MaxY + Me.CapPoliLineas(i).PosRelY
                If Me.LimMaxY < Tmp Then Me.LimMaxY = Tmp
            Next

            'Analizar los círculos
            For i = 0 To Me.CapCirculos.Count
                Tmp = Me.CapCirculos(i).MinX + Me.CapCirculos(i).PosRelX
                If Me.LimMinX > Tmp Then Me.LimMinX = Tmp
                Tmp = Me.CapCirculos(i).MinY + Me.CapCirculos(i).PosRelY
                If Me.LimMinY > Tmp Then Me.LimMinY = Tmp
                Tmp = Me.CapCirculos(i).MaxX + Me.CapCirculos(i).PosRelX
                If Me.LimMaxX < Tmp Then Me.LimMaxX = Tmp
                Tmp = Me.CapCirculos(i).MaxY + Me.CapCirculos(i).PosRelY
                If Me.LimMaxY < Tmp Then Me.LimMaxY = Tmp
            Next

            'Analizar los textos
            For i = 0 To Me.CapTextos.Count
                ' Text bounds also include their relative position, which CalcularRadios resets to
                ' 0.
                If Me.LimMinX > Me.CapTextos(i).MinX + Me.CapTextos(i).PosRelX Then Me.LimMinX = Me.CapTextos(i).MinX + Me.CapTextos(i).PosRelX
                If Me.LimMinY > Me.CapTextos(i).MinY + Me.CapTextos(i).PosRelY Then Me.LimMinY = Me.CapTextos(i).MinY + Me.CapTextos(i).PosRelY
                If Me.LimMaxX < Me.CapTextos(i).MaxX + Me.CapTextos(i).PosRelX Then Me.LimMaxX = Me.CapTextos(i).MaxX + Me.CapTextos(i).PosRelX
                If Me.LimMaxY < Me.CapTextos(i).MaxY + Me.CapTextos(i).PosRelY Then Me.LimMaxY = Me.CapTextos(i).MaxY + Me.CapTextos(i).PosRelY
            Next

        End Sub

        'Anular todas las selecciones   selCAP 
        Public Sub AnularSelección()
            'Sólo debe verificar las figuras de la capa
            Dim i As Integer
            ' CamCONF is set before the shapes change, and BoolSaveUndo after.
            CamCONF = True
            'Recorre todos los poligonos y anula las opciones de selección
            For i = 0 To Me.CapPoliLineas.Count
                Me.CapPoliLineas(i).Seleccionada = SAIGView.TipoSelección.None
            Next i
            'Recorre todos los círculos y anula las opciones de selección
            For i = 0 To Me.CapCirculos.Count
                Me.CapCirculos(i).Seleccionada = SAIGView.TipoSelección.None
            Next i
            ' The selected-shape reference is cleared along with the flags, so nothing stays
            ' marked as selected.
            Me.SelPol = Nothing
            BoolSaveUndo = True
        End Sub

        ' Función para leer los valores Máximos y Mínimos de una tabla
        Public Function LeerMAXMIN(ByRef Tabla As DataTable, ByVal Columna As String, ByRef Max As Single, ByRef Min As Single) As Boolean
            'Reinicia las variables
            Max = Single.NegativeInfinity
            Min = Single.PositiveInfinity
            Try
                'Declaramos una variable temporal para almacenar el valor de la lectura del registro
                Dim Registro As Integer, tmpVal As Single
                ' Null values are skipped. An empty table returns True with Max at -infinity and
                ' Min at +infinity.
                For Registro = 0 To Tabla.Rows.Count - 1
                    'Verificamos que el registro no sea nulo
                    If VarType(Tabla.Rows(Registro)(Columna)) <> vbNull Then
                        ' Strings are converted with ValNum, while other values are converted
                        ' directly to Single.
                        If VarType(Tabla.Rows(Registro)(Columna)) = vbString Then
                            tmpVal = ValNum(Tabla.Rows(Registro)(Columna))
                        Else
                            tmpVal = Tabla.Rows(Registro)(Columna)
                        End If
                        If tmpVal > Max Then Max = tmpVal
                        If tmpVal < Min Then Min = tmpVal
                    End If
                Next
                Return True
            Catch ex As Exception
                ' A value that cannot be converted ends the scan, leaving Max and Min only partly
                ' updated.
                Return False
            End Try
        End Function

        Public Sub AnularColores()
            Dim Registro As Integer
            'Recuerda anular la opción del formulario para que no se trate de ver por defecto
            CamCONF = True
            PalCOL.Visible = SAIGView.YesNo.No
            'Se anulan los colores para mostrar de forma general
            For Registro = 0 To Me.CapPoliLineas.Count
                ' Shapes return to the layer's brush and texts to the layer's text colour.
                Me.CapPoliLineas(Registro).Brocha = Me.Brocha
            Next
            For Registro = 0 To Me.CapCirculos.Count
                Me.CapCirculos(Registro).Brocha = Me.Brocha
            Next
            'Se anulan los colores de los textos
            For Registro = 0 To Me.CapTextos.Count
                Me.CapTextos(Registro).Brocha = Me.ColTexto
            Next
            BoolSaveUndo = True
        End Sub

        'Con esto se configuran los objetos que dependen de la capa
        Protected Friend Sub ConfOBJETOS()
            'Ahora fijamos el inverso de los objetos   
            Dim i As Integer
            Me.CapPoliLineas.Cap = Me
            For i = 0 To Me.CapPoliLineas.Count
                Me.CapPoliLineas(i).CapaPadre = Me
            Next
            Me.CapCirculos.Cap = Me
            For i = 0 To Me.CapCirculos.Count
                Me.CapCirculos(i).CapaPadre = Me
            Next
            Me.CapTextos.Cap = Me
            For i = 0 To Me.CapTextos.Count
                Me.CapTextos(i).CapaPadre = Me
            Next
        End Sub

        'Calcular los minimos radios
        Protected Friend Sub CalcularRadios()
            Dim i As Integer
            Dim Radio As Single
            'Reinicia la Capa
            Me.MinRAD = Single.PositiveInfinity
            Me.MaxRAD = Single.NegativeInfinity
            'Verifica las polilíneas
            For i = 0 To CapPoliLineas.Count
                ' The radius is the mean of width and height, so a 4 by 2 shape gives 3.
                Radio = (Math.Abs(CapPoliLineas(i).MaxX - CapPoliLineas(i).MinX) + Math.Abs(CapPoliLineas(i).MaxY - CapPoliLineas(i).MinY)) / 2
                If Me.MinRAD > Radio Then Me.MinRAD = Radio
                If Me.MaxRAD < Radio Then Me.MaxRAD = Radio
            Next
            'Verifica los Círculos
            For i = 0 To CapCirculos.Count
                Radio = (Math.Abs(CapCirculos(i).MaxX - CapCirculos(i).MinX) + Math.Abs(CapCirculos(i).MaxY - CapCirculos(i).MinY)) / 2
                If Me.MinRAD > Radio Then Me.MinRAD = Radio
                If Me.MaxRAD < Radio Then Me.MaxRAD = Radio
            Next
            'Recorre todos los textos y les anula la escala para que no los tenga en cuenta
            For i = 0 To CapTextos.Count
                ' Besides measuring radii, this resets every text's colour, scale and offset.
                CapTextos(i).Brocha = Me.ColTexto
                CapTextos(i).Escala = 1.0F
                CapTextos(i).PosRelX = 0.0F
                CapTextos(i).PosRelY = 0.0F
            Next
        End Sub

#End Region

#End Region


    End Class


#End Region

End Class
