' Holds the designer-built layout of a map-drawing user control: a picture box for drawing, two
' scroll bars, a context menu of commands, a balloon tooltip, an embedded web browser and two
' timers. Almost all state is Shared, so every instance reads and writes the same scales, cursors,
' layer and grid collections and undo data. The constructor must run InitializeComponent before
' anything else, because its later steps read the designer-created controls. It then publishes
' this instance's controls through shared fields and loads cursors once. Finally it sets the
' search directory and picks a database provider through MotorConexionDatos.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Drawing
Imports Crisis
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports System.Text
Imports System.Data
Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'Requerido por el Diseñador de Windows Forms
    'Puede modificarse usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Private WithEvents ScrollVer As System.Windows.Forms.VScrollBar
    Private WithEvents ScrollHor As System.Windows.Forms.HScrollBar
    ''' <summary>
    ''' Area donde se dibuja el plano
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents pbAreaGraf As System.Windows.Forms.PictureBox
    Private WithEvents cmsMenuComandos As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Evento de Timer EventoRedimensionamiento Evita sobrecarga de redimensionamiento de la vista
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents tmEvenRed As System.Windows.Forms.Timer
    ''' <summary>
    ''' MenuToolTip:Global Control
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents ttMensaje As System.Windows.Forms.ToolTip
    Private WithEvents IconHer As System.Windows.Forms.ImageList
    Private WithEvents mnuDes As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRea As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuMas As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuMen As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuDin As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuVen As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuExt As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuMovVent As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSep3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuCan As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSep4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuSep5 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuModSel As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuModGraf As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRedibujar As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuMedirDis As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuCopIma As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents wbGoogleMaps As System.Windows.Forms.WebBrowser
    ''' <summary>
    ''' Variable que almacena el timer de eventos para actualizacion de las ventanas adicionales propias
    ''' del control validas para todos los visualizadores dentro del framework. 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend WithEvents tmEvenInfo As System.Windows.Forms.Timer

    Private Const TMP_ESP_RED As Single = 1.0!
    Private Const OCULTA_EXP As Boolean = False
    ''' <summary>
    ''' GoogleMAPS
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Shared GoogleMapsControl As WebBrowser
    ''' <summary>
    ''' The constructor assigns these shared references, so the most recently constructed instance's
    ''' controls are the ones every shared member sees.
    ''' </summary>
    Protected Friend Shared AreaPlano As PictureBox
    Protected Friend Shared ControlBase As UserControl
    Protected Friend Shared ValPos As String()
    ''' <summary>
    ''' Objetos de la Primer Capa
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Shared CapObjs As SAIGView.Capa
    Protected Friend Shared EnVisDinamica As Boolean = False
    Protected Shared BoolSaveUndo As Boolean = False
    ''' <summary>
    ''' These public field-name constants are shared by all code that refers to SAIGView.
    ''' </summary>
    Public Const FieldNamID As String = "IDSHA314"
    Public Const FieldNamVIS As String = "VISHA314"
    ''' <summary>
    ''' Seleccionado de iconos para elementos
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Shared Iconos As ImageList
    ''' <summary>
    ''' Atributos de imagen para el dibujo
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Shared attr As ImageAttributes = New ImageAttributes()
    ''' <summary>
    ''' Respaldo de la zona de dibujo. Plano
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Shared RespaldoPlano As Image
    ''' <summary>
    '''  Variable no sea redibuje GRAFICOS. aunque se corran las macros o se lean archivos
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _NoRedibujar As Boolean = False
    Private strWatMark As String = "CAPRA-GIS"

    Protected Friend Shared CancelRedraw As Boolean = False
    Private Shared CurVacio As Cursor
    Private Shared CurZoom As Cursor
    Private Shared CurZoom2 As Cursor
    Private Shared MovVen As Cursor
    Private Shared MovVen2 As Cursor
    Private Shared ComAct As Comandos = Comandos.Ninguno
    Private Shared ComUlt As Comandos = Comandos.Ninguno
    Private Shared VentVal As Boolean = False
    Private Shared CamCONF As Boolean = False
    Private Shared EditMouse As Boolean = False 'establece si el movimiento del mouse atraves de los labels du puntero se puede cambiar o no
    Private Shared GrafCon As Graphics
    ''' <summary>
    ''' ConRegProh starts at -1 while RegProh is still unallocated.
    ''' </summary>
    Private Shared RegProh() As Region
    Private Shared ConRegProh As Integer = -1
    Private Shared MaxRegProhY As Single = 0
    Private Shared MaxRegProhX As Single = 0
    Private Shared ZMax As Single = 10 ^ 5
    Private Shared ZMin As Single = 10 ^ -5
    Private Shared PosUnd As Integer = -1
    Private Shared CancelUndo As Boolean = False
    ''' <summary>
    ''' Undos starts as an empty array rather than Nothing, so bounds checks on it are valid before
    ''' any undo is stored; PosUnd at -1 pairs with that empty state.
    ''' </summary>
    Private Shared Undos() As SAIGView.VenVis = {}
    Private Shared CancelarUndo As Boolean = False
    Private Shared NumFilUndo As Integer

    Private Shared ActivarREDIB As Boolean = True

    ''' <summary>
    ''' Directorios de Busqueda
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared DirBusqueda() As String = {}
    Private Shared DIB_SHAPES As Boolean
    ''' <summary>
    ''' Ultima area de Dibujo
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Shared UltArea As Rectangle
    ''' <summary>
    ''' Ultimo Boton Presionado Izquierdo o Derecho
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Shared UltimoBoton As MouseButtons
    ''' <summary>
    ''' Imagenes de Respaldo
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ImaResp As Image
    Private Shared ImaResp2 As Image
    Private Shared PenCur As Pen = New Pen(Color.Black)
    Private Shared LastMousePosX As Integer = 0
    Private Shared LastMousePosY As Integer = 0
    Private Shared CurMir As Integer = 10
    Private Shared AltoGraf As Integer = 1
    Private Shared AnchoGraf As Integer = 1
    Private Shared AltoImag As Integer = 1
    Private Shared AnchoImag As Integer = 1
    ''' <summary>
    ''' Esc starts at 1 and both origin offsets at 0.
    ''' </summary>
    Private Shared Esc As Double = 1
    Private Shared OrigY As Double = 0
    Private Shared OrigX As Double = 0
    Private Shared Graficos As Graphics
    Private Shared XBase As Integer
    Private Shared YBase As Integer
    Private Shared FacBAS As Double = 1
    ''' <summary>
    ''' PCal starts at (-1, -1), outside any non-negative drawing coordinate.
    ''' </summary>
    Private Shared PCal As PointF = New PointF(-1, -1)
    Private ActPCal As Boolean = False
    Private Shared TablaAuto As Boolean = False
    Private Shared AreaVis As RectangleF
    ''' <summary>
    ''' TIPO DE ESCALA
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared TipEsc As EscPlano = EscPlano.Grades
    Private AgruOBJS As AsocArbol
    Private ConGrup As Integer = -1
    ''' <summary>
    ''' Shared initializers run in textual order, so BrocSelec already exists when LapSelec wraps it
    ''' in a 2-pixel pen; declaring LapSelec first would build the pen from a Nothing brush.
    ''' </summary>
    Private Shared BrocSelec As Brush = New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.Yellow)
    Private Shared LapSelec As Pen = New Pen(BrocSelec, 2)
    ''' <summary>
    ''' Archivo para datos
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Archivo As String
    ''' <summary>
    ''' Variables sobre tamaño de archivo
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared BuscarFiles As Boolean = True
    Private Shared OrigenLectura As Long
    Protected Shared VersionFile As Single

    ''' <summary>
    ''' Most events are Shared, so handlers attach to the type and fire for whichever instance
    ''' raises them; only ClickGeoIcono and GeoIconInfo are per-instance.
    ''' </summary>
    Public Shared Event ChangeMouse As ChangeMouseEventHandler

    Public Shared Event SelObj As SelObjEventHandler

    Public Shared Event EventoUndo As EventoUndoEventHandler

    Public Shared Event Avance As AvanceEventHandler

    Public Shared Event MensajeProceso As MensajeProcesoEventHandler

    Public Shared Event ClickMouse As ClickMouseEventHandler

    Public Event ClickGeoIcono As ClickGeoIconoEventHandler

    Public Shared Event CambioVentana As CambioVentanaEventHandler

    Public Shared Event CapaVisible As CapaVisibleEventHandler

    Public Shared Event CambioPunto As CambioPuntoEventHandler

    Public Shared Event CambioHerramienta As CambioHerramientaEventHandler

    Public Shared Event GrillaCAMBIO As GrillaCAMBIOEventHandler

    ''' <summary>
    ''' Evento para cuando se desactiva la visualizacion de las grillas
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event GrillaOFF As GrillaOFFEventHandler

    ''' <summary>
    ''' Evento para cuando se activa la visualizacion de las grillas
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event GrillaON As GrillaONEventHandler

    Public Shared Event Redibujado As RedibujadoEventHandler

    Public Shared Event CambioUbicación As CambioUbicaciónEventHandler

    Public Event GeoIconInfo As GeoIconInfoEventHandler

    ''' <summary>
    ''' Informacion para trabajo con GoogleMAPS
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _GoogleMap As GoogleMAPS = New GoogleMAPS

    ''' <summary>
    ''' Created once at type initialization, these collections are shared by every SAIGView on the
    ''' form.
    ''' </summary>
    Private Shared _Capas As SAIGView.ColeccionCapas = New ColeccionCapas
    Private Shared _GeoIconos As SAIGView.ColeccionGeoIconos = New ColeccionGeoIconos
    Private Shared _Grillas As ColeccionGrillas = New ColeccionGrillas
    Private Shared _BuscarLocal As Boolean = False

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base disposal sits in Finally, so it still runs if disposing the component container
        ' throws.
        Try
            ' The container is released only on explicit disposal, not during finalization, when
            ' managed objects may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SAIGView))
        Me.ScrollHor = New System.Windows.Forms.HScrollBar()
        Me.ScrollVer = New System.Windows.Forms.VScrollBar()
        Me.tmEvenRed = New System.Windows.Forms.Timer(Me.components)
        Me.pbAreaGraf = New System.Windows.Forms.PictureBox()
        Me.cmsMenuComandos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRedibujar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuModGraf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModSel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRea = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMedirDis = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMovVent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCopIma = New System.Windows.Forms.ToolStripMenuItem()
        Me.IconHer = New System.Windows.Forms.ImageList(Me.components)
        Me.ttMensaje = New System.Windows.Forms.ToolTip(Me.components)
        Me.wbGoogleMaps = New System.Windows.Forms.WebBrowser()
        Me.tmEvenInfo = New System.Windows.Forms.Timer(Me.components)
        CType(Me.pbAreaGraf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsMenuComandos.SuspendLayout()
        Me.SuspendLayout()
        '
        'ScrollHor
        '
        resources.ApplyResources(Me.ScrollHor, "ScrollHor")
        Me.ScrollHor.Name = "ScrollHor"
        Me.ttMensaje.SetToolTip(Me.ScrollHor, resources.GetString("ScrollHor.ToolTip"))
        '
        'ScrollVer
        '
        resources.ApplyResources(Me.ScrollVer, "ScrollVer")
        Me.ScrollVer.Name = "ScrollVer"
        Me.ttMensaje.SetToolTip(Me.ScrollVer, resources.GetString("ScrollVer.ToolTip"))
        '
        'tmEvenRed
        '
        Me.tmEvenRed.Enabled = True
        '
        'pbAreaGraf
        '
        Me.pbAreaGraf.BackColor = System.Drawing.Color.White
        Me.pbAreaGraf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pbAreaGraf, "pbAreaGraf")
        Me.pbAreaGraf.Name = "pbAreaGraf"
        Me.pbAreaGraf.TabStop = False
        '
        'cmsMenuComandos
        '
        Me.cmsMenuComandos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCan, Me.mnuSep5, Me.mnuRedibujar, Me.ToolStripMenuItem1, Me.mnuModGraf, Me.mnuModSel, Me.mnuSep4, Me.mnuDes, Me.mnuRea, Me.ToolStripMenuItem2, Me.mnuMedirDis, Me.ToolStripMenuItem3, Me.mnuMas, Me.mnuMen, Me.mnuDin, Me.mnuVen, Me.mnuExt, Me.mnuSep2, Me.mnuMovVent, Me.mnuSep3, Me.mnuCopIma})
        Me.cmsMenuComandos.Name = "cmsMenuComandos"
        resources.ApplyResources(Me.cmsMenuComandos, "cmsMenuComandos")
        '
        'mnuCan
        '
        resources.ApplyResources(Me.mnuCan, "mnuCan")
        Me.mnuCan.Name = "mnuCan"
        '
        'mnuSep5
        '
        Me.mnuSep5.Name = "mnuSep5"
        resources.ApplyResources(Me.mnuSep5, "mnuSep5")
        '
        'mnuRedibujar
        '
        Me.mnuRedibujar.Name = "mnuRedibujar"
        resources.ApplyResources(Me.mnuRedibujar, "mnuRedibujar")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'mnuModGraf
        '
        Me.mnuModGraf.Checked = True
        Me.mnuModGraf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuModGraf.Name = "mnuModGraf"
        resources.ApplyResources(Me.mnuModGraf, "mnuModGraf")
        '
        'mnuModSel
        '
        Me.mnuModSel.Name = "mnuModSel"
        resources.ApplyResources(Me.mnuModSel, "mnuModSel")
        '
        'mnuSep4
        '
        Me.mnuSep4.Name = "mnuSep4"
        resources.ApplyResources(Me.mnuSep4, "mnuSep4")
        '
        'mnuDes
        '
        resources.ApplyResources(Me.mnuDes, "mnuDes")
        Me.mnuDes.Name = "mnuDes"
        '
        'mnuRea
        '
        resources.ApplyResources(Me.mnuRea, "mnuRea")
        Me.mnuRea.Name = "mnuRea"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'mnuMedirDis
        '
        Me.mnuMedirDis.Name = "mnuMedirDis"
        resources.ApplyResources(Me.mnuMedirDis, "mnuMedirDis")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'mnuMas
        '
        resources.ApplyResources(Me.mnuMas, "mnuMas")
        Me.mnuMas.Name = "mnuMas"
        '
        'mnuMen
        '
        resources.ApplyResources(Me.mnuMen, "mnuMen")
        Me.mnuMen.Name = "mnuMen"
        '
        'mnuDin
        '
        resources.ApplyResources(Me.mnuDin, "mnuDin")
        Me.mnuDin.Name = "mnuDin"
        '
        'mnuVen
        '
        resources.ApplyResources(Me.mnuVen, "mnuVen")
        Me.mnuVen.Name = "mnuVen"
        '
        'mnuExt
        '
        resources.ApplyResources(Me.mnuExt, "mnuExt")
        Me.mnuExt.Name = "mnuExt"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        resources.ApplyResources(Me.mnuSep2, "mnuSep2")
        '
        'mnuMovVent
        '
        resources.ApplyResources(Me.mnuMovVent, "mnuMovVent")
        Me.mnuMovVent.Name = "mnuMovVent"
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        resources.ApplyResources(Me.mnuSep3, "mnuSep3")
        '
        'mnuCopIma
        '
        resources.ApplyResources(Me.mnuCopIma, "mnuCopIma")
        Me.mnuCopIma.Name = "mnuCopIma"
        '
        'IconHer
        '
        Me.IconHer.ImageStream = CType(resources.GetObject("IconHer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconHer.TransparentColor = System.Drawing.Color.Transparent
        Me.IconHer.Images.SetKeyName(0, "Her10.ico")
        Me.IconHer.Images.SetKeyName(1, "Her9.ico")
        Me.IconHer.Images.SetKeyName(2, "Her7.ico")
        Me.IconHer.Images.SetKeyName(3, "Her8.ico")
        Me.IconHer.Images.SetKeyName(4, "Her11.ico")
        Me.IconHer.Images.SetKeyName(5, "Her12.ico")
        Me.IconHer.Images.SetKeyName(6, "Her13.ico")
        Me.IconHer.Images.SetKeyName(7, "Her14.ico")
        Me.IconHer.Images.SetKeyName(8, "Her15.ico")
        Me.IconHer.Images.SetKeyName(9, "Her17.ico")
        Me.IconHer.Images.SetKeyName(10, "Her4.ico")
        Me.IconHer.Images.SetKeyName(11, "Be Paint.ico")
        Me.IconHer.Images.SetKeyName(12, "302.ico")
        Me.IconHer.Images.SetKeyName(13, "Cap20.ico")
        Me.IconHer.Images.SetKeyName(14, "Cap19.ico")
        Me.IconHer.Images.SetKeyName(15, "Cap17.ico")
        Me.IconHer.Images.SetKeyName(16, "Cap18.ico")
        '
        'ttMensaje
        '
        Me.ttMensaje.IsBalloon = True
        Me.ttMensaje.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'wbGoogleMaps
        '
        resources.ApplyResources(Me.wbGoogleMaps, "wbGoogleMaps")
        Me.wbGoogleMaps.Name = "wbGoogleMaps"
        Me.wbGoogleMaps.ScrollBarsEnabled = False
        '
        'tmEvenInfo
        '
        Me.tmEvenInfo.Interval = 250
        '
        'SAIGView
        '
        Me.Controls.Add(Me.wbGoogleMaps)
        Me.Controls.Add(Me.ScrollHor)
        Me.Controls.Add(Me.ScrollVer)
        Me.Controls.Add(Me.pbAreaGraf)
        Me.Name = "SAIGView"
        resources.ApplyResources(Me, "$this")
        CType(Me.pbAreaGraf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsMenuComandos.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Tries each OLE DB provider name in order against a dBASE IV source in the current directory
    ''' and returns the first name whose connection opens, or an empty string when none does.
    ''' </summary>
    Public Function MotorConexionDatos() As String
        ' Array order is the order of preference; the first provider is tried before the second.
        Dim Bases() As String = {"Microsoft.Ace.OLEDB.12.0", "Microsoft.Jet.OLEDB.4.0"}
        Dim CadenaConexion As String
        Dim Conexion As OleDbConnection
        ' The probe targets the process's current working directory rather than the executable
        ' folder, so changing CurrentDirectory beforehand changes what is tested.
        Dim Carpeta As String = System.Environment.CurrentDirectory
        Conexion = New OleDbConnection
        For i As Integer = 0 To UBound(Bases)
            ' The folder is wrapped in double quotes so paths containing spaces stay one Data
            ' Source value.
            CadenaConexion = Chr(34) + Carpeta + Chr(34)
            CadenaConexion = "Provider=" + Bases(i) + ";Data Source=" + CadenaConexion + ";Extended Properties=dBASE IV;User ID=Admin;Password= "
            Try
                ' ConnectionString can only be changed on a closed connection; Close does nothing
                ' on a connection that is not open, so it is harmless on the first pass and after
                ' a failed Open.
                Conexion.Close()
                Conexion.ConnectionString = CadenaConexion
                Conexion.Open()
                Conexion.Close()
                Conexion.Dispose()
                Conexion = Nothing
                Try
                    ' After the successful probe, pending finalizers are drained and a collection
                    ' is forced; any error from this is ignored so it cannot hide the result.
                    System.GC.WaitForPendingFinalizers()
                    System.GC.Collect()
                Catch
                End Try
                ' Example: if the first provider opens, its name is returned and the second is
                ' never tried; if the first throws and the second opens, the second name is
                ' returned.
                Return Bases(i)
            Catch ex As Exception
            End Try
        Next
        ' Reached only when every Open failed, so the connection object still exists here and is
        ' disposed before returning the empty string.
        Conexion.Dispose()
        Return ""
    End Function

    ''' <summary>
    ''' The constructor rewrites several shared fields, so creating a second instance redirects
    ''' AreaPlano, ControlBase, GoogleMapsControl and CapObjs to the newest one.
    ''' </summary>
    Public Sub New()
        ' Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        ' Establecer AreaPlano.
        AreaPlano = Me.pbAreaGraf
        GoogleMapsControl = Me.wbGoogleMaps
        ' This copies the current reference held by ImaResp; assigning a new image to ImaResp
        ' later does not update RespaldoPlano.
        RespaldoPlano = ImaResp
        ControlBase = Me
        ' A fresh layer replaces any previous CapObjs on every construction, so objects added to
        ' it through an earlier instance are no longer reachable here.
        CapObjs = New Capa
        CapObjs.Nombre = "Objetos adicionales"
        ' Each cursor is read from an embedded resource found through this control's type and
        ' loaded only while its shared field is still Nothing, so later instances reuse the same
        ' cursor objects.
        If CurVacio Is Nothing Then CurVacio = New Cursor(Me.GetType, "Vacio.cur")
        If CurZoom Is Nothing Then CurZoom = New Cursor(Me.GetType, "ZoomDina2.cur")
        If CurZoom2 Is Nothing Then CurZoom2 = New Cursor(Me.GetType, "ZoomDina.cur")
        If MovVen Is Nothing Then MovVen = New Cursor(Me.GetType, "MoverVentana.cur")
        If MovVen2 Is Nothing Then MovVen2 = New Cursor(Me.GetType, "MoverVentana2.cur")
        ' Icons are taken by position from IconHer, indices 0 through 12 in order; reordering the
        ' image list in the designer changes which icon each menu item shows.
        Me.mnuModSel.Image = Me.IconHer.Images.Item(0)
        Me.mnuModGraf.Image = Me.IconHer.Images.Item(1)
        Me.mnuDes.Image = Me.IconHer.Images.Item(2)
        Me.mnuRea.Image = Me.IconHer.Images.Item(3)
        Me.mnuMas.Image = Me.IconHer.Images.Item(4)
        Me.mnuMen.Image = Me.IconHer.Images.Item(5)
        Me.mnuDin.Image = Me.IconHer.Images.Item(6)
        Me.mnuVen.Image = Me.IconHer.Images.Item(7)
        Me.mnuExt.Image = Me.IconHer.Images.Item(8)
        Me.mnuMovVent.Image = Me.IconHer.Images.Item(9)
        Me.mnuCopIma.Image = Me.IconHer.Images.Item(10)
        Me.mnuRedibujar.Image = Me.IconHer.Images.Item(11)
        Me.mnuMedirDis.Image = Me.IconHer.Images.Item(12)
        ' ReDim discards any earlier entries, so each new instance resets the search path list to
        ' the single folder of the running executable.
        ReDim DirBusqueda(0)
        DirBusqueda(0) = modManFiles.NombreDIR(Application.ExecutablePath)
        ' The shared Iconos points at this instance's image list, so it follows the most recently
        ' constructed control.
        Iconos = Me.IconHer

        'Configuracion de servidor de archivos
        Try
            ' Errors from the web server configuration are ignored so the control can still be
            ' constructed.
            modManFiles.ConfiguraWebServer()
        Catch
        End Try

        Try
            ' When neither provider opens, BaseMotor receives an empty string; an exception from
            ' the probe itself leaves BaseMotor unchanged.
            modManFiles.BaseMotor = MotorConexionDatos()
        Catch
        End Try
    End Sub

End Class
