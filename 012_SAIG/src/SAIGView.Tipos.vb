Imports SAIG.Herramientas.Estructuras
Imports SAIG.Herramientas.Funciones
Imports SAIG.Herramientas.ConversorBinarioTexto
Imports SAIG.Herramientas.ConversorCoordenadas
Imports SAIG.Herramientas.FuncionesMath
Imports WELTEZO
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports WELTEZO.Capra
Imports FW = WELTEZO.HazardGrid.FileWork
Imports Crisis.Geometry
Imports System.Drawing.Imaging

Partial Public Class SAIGView
    Inherits UserControl

    ''' <summary>
    ''' Yes is -1 so the values match CInt(True) and CInt(False).
    ''' </summary>
    Public Enum YesNo
        Yes = -1
        No = 0
    End Enum

#Region "Vista Virtual del usuario (incluye solo lo que pertenece a las coordenadas"

    Protected Friend Structure VenVis
        Public OrgX As Double
        Public OrgY As Double
        Public Esc As Double

        ''' <summary>
        ''' Array fields are Nothing in each new VenVis until ReDim sizes them, and assigning a
        ''' VenVis copies only the array references, so both copies share them.
        ''' </summary>
        Public IniFileCap() As Long 'Inicio de los objetos de la Capa
        Public IniFileGrid() As Long 'Inicio de las grillas
        Public IDCap() As Long  'Informacion
        Public IDGrid() As Long 'Informacion
        ' el ID en el sentido del SAIG es el nombre que figura en el fon de la grilla o capa y que tiene espacio para guardar
        ' hasta 19 caracteres
        Public NumCap As Integer
        Public NumGrid As Integer
        Public IniFile As Long
        Public FinFile As Long
        Public CapaFinFile As Long
    End Structure

#End Region

#Region "Configuracion magnitudes"

    Public Enum Comandos

        ''' <summary>
        ''' -1 keeps Ninguno outside the real commands, which count from 0.
        ''' </summary>
        Ninguno = -1
        Seleccion = 0
        ZoomVentana = 1
        ZoomExtender = 2
        ZoomDinamico = 3
        ZoomMas = 4
        ZoomMenos = 5
        MoverVenta = 6
        MoverBotCentral = 7
        MedirDistancia = 8
        ' Nombres con que la aplicación llama a los mismos comandos
        SinComando = Ninguno
        ComandoNADA = Ninguno
        ObtenerDatos = Seleccion
        Zoom = ZoomVentana
        Medir = MedirDistancia

    End Enum

#End Region

#Region "Coloreo de paletas"

    ''' <summary>
    ''' Values are implicit from 0 in declaration order, so inserting a member shifts every later
    ''' value.
    ''' </summary>
    Public Enum ColDist
        Manual
        Libre
        Invertir
        Original
        Amarillo_Blanco
        Azul_Blanco
        Gris_Blanco
        Rojo_Blanco
        Verde_Blanco
        Amarillo_Azul
        Rojo_Azul
        Verde_Azul
        Amarillo_Rojo
        Verde_Rojo
        Verde_Amarillo
        Colores     ' Tres colores (inicial, medio y final) repartidos por posición
        Rangos      ' Tres colores (inicial, medio y final) repartidos por el valor de cada rango
    End Enum

    Public Enum TipoPaleta
        Manual
        Libre
        Lineal_Extremos
        Lineal_Máximo_Mínimo
        Exponencial_Creciente
        Exponencial_Decreciente
        Actual = Manual
        Discreta = Manual
        Lineal = Lineal_Extremos
        SinOrden = Lineal_Máximo_Mínimo
    End Enum

    Public Enum TipoEscala
        Circulos
        Cuadrados
        Cruces
        Flechas
        Pentagono
        Triangulos
    End Enum

#End Region

#Region "Tipos de datos"
    Public Enum TipoDato
        Polyline
        Circle
        Text
        Layer
        Grid
        Palette
        Palalette_Scale
        Icon_Information
        Recorte
        Capa = Layer
        Grilla = Grid
    End Enum
#End Region

#Region "Tipo de selección"
    Public Enum TipoSelección
        None
        Side
        Background
        No = None
        Normal = Side
        Edición = Side
        Total = Background
    End Enum
#End Region

#Region "Escala Mapa"
    Public Enum EscPlano
        Kilometers = -1
        Grades = 0
        Pixel = Kilometers
    End Enum
#End Region

    ''' <summary>
    ''' Niveles de Grilla.Ponderado (1 es sin suavizado)
    ''' </summary>
    Public Enum resSAIG
        Media = 2
    End Enum

#Region "Eventos"
    Public Delegate Sub RedibujadoEventHandler()
    ''' <summary>
    ''' ByRef lets a handler replace the grid reference held by the code that raised the event.
    ''' </summary>
    Public Delegate Sub GrillaONEventHandler(ByRef GrillaOrigen As Grilla)
    Public Delegate Sub GrillaOFFEventHandler(ByRef GrillaOrigen As Grilla)
    Public Delegate Sub MensajeProcesoEventHandler(Texto As String)
    Public Delegate Sub GrillaCAMBIOEventHandler()
    Public Delegate Sub SelObjEventHandler(TotalObj As Integer, X As Single, Y As Single, ByRef IdObj() As Object)
    Public Delegate Sub EventoUndoEventHandler(Deshacer As Boolean, Rehacer As Boolean, Guardado As Boolean)
    ''' <summary>
    ''' Both arguments are ByRef, so a handler can change the text and icon the raiser then uses.
    ''' </summary>
    Public Delegate Sub GeoIconInfoEventHandler(ByRef Texto As String, ByRef IcoGeo As GeoIcono)
#End Region

End Class
