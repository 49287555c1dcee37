' Declares the fields of the main window as one part of a partial form class: printing objects,
' working state and references to its controls. The working state covers the selected and active
' project, the project list, the object being edited, and the mapping from search results back to
' table records. The control fields cover the map view, the layer tree, the property grid, the
' data grid, the spectrum graph, the progress display and the status bar. Controls and printing
' objects are declared WithEvents, so any method with a matching Handles clause is attached when
' an object is assigned to the field and detached when it is replaced.
Imports CAPRAGIS.Controles
Imports CAPRA.Presentacion
Imports TELMENEX.FenneBex
Imports TutorCLASS

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' A reference field like this stays Nothing until an instance is assigned, so code reaching
    ''' through it must first check that the window exists.
    ''' </summary>
    Public VenExpVul As frmExpVul
    Public SISINI As Boolean 'Indica si el programa se esta cargando a las herramientas mínimas requeridas para las vistas

    ''' <summary>
    ''' Both are created by their initializers when the form is constructed, so they are not Nothing
    ''' unless reassigned. The preview dialog renders a document only once its Document property is
    ''' set.
    ''' </summary>
    Private WithEvents ppd As New System.Windows.Forms.PrintPreviewDialog
    Private WithEvents pdoc As New System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Declared As Object, so code using it must cast or late-bind to reach the members of whatever
    ''' concrete type it holds.
    ''' </summary>
    Public ObjEdit As Object 'Variable que hace referencia a un átomo area o sitio que se este editando

    Public ConAct As Integer

    ''' <summary>
    ''' A Graphics object holds unmanaged resources and is valid only for the surface it was created
    ''' from.
    ''' </summary>
    Dim GrafTABS As System.Drawing.Graphics 'Para dibujar en cross  ones PANTALLA 

    Dim PosLef As Integer 'Posición a la que se ubican los tabs de info
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until ReDim sizes it, and indexing it before that
    ''' throws NullReferenceException. The same holds for the other unbounded arrays here.
    ''' </summary>
    Dim PosUbiY() As Integer 'Posición en Y de los tabs para la organización
    Dim NoMoveMouse As Boolean

    Public PROY_SEL As Integer 'Variable que indica el proyecto activo en el momento
    Public PROY_ACT As Integer
    Public Proyectos() As String

    Dim AnulActGrilla As Boolean
    Dim CancelPros As Boolean

    ''' <summary>
    ''' For example, if a search matched records 4 and 9, position 0 would hold 4 and position 1
    ''' would hold 9, so picking result row 1 leads back to record 9.
    ''' </summary>
    Dim IndResBus() As Integer  'Vector que asocia el resultado consultado con el registro original de la tabla DBF
    Dim PosAct As Integer
    Dim DBFDataGRIDs() As String

    ''' <summary>
    ''' IContainer for components owned by the form; disposing the container disposes every
    ''' component added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This is the older DataGrid control, not DataGridView, so binding and column styles follow
    ''' that control's API.
    ''' </summary>
    Public WithEvents grdDatos As System.Windows.Forms.DataGrid
    Public WithEvents gbParCalc As System.Windows.Forms.GroupBox
    Public WithEvents tvExpCal As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Items that use an ImageList refer to its images by index or key, so reordering the list
    ''' changes which icon each item shows.
    ''' </summary>
    Public WithEvents IconHer As System.Windows.Forms.ImageList
    Public WithEvents IconCap As System.Windows.Forms.ImageList
    Public WithEvents PicTmp As System.Windows.Forms.PictureBox
    Public WithEvents PanCon1 As System.Windows.Forms.Panel
    Public WithEvents lblPropied As System.Windows.Forms.Label
    Public WithEvents btZoomCapa As System.Windows.Forms.Button
    Public WithEvents cbVisAME1 As System.Windows.Forms.CheckBox
    Public WithEvents btLoadCap As System.Windows.Forms.Button
    Public WithEvents btCamVisCap As System.Windows.Forms.Button
    Public WithEvents btCapDown As System.Windows.Forms.Button
    Public WithEvents btCapUp As System.Windows.Forms.Button
    ''' <summary>
    ''' Shows the public properties of the object set as its SelectedObject, and edits made in the
    ''' grid are written back to that object.
    ''' </summary>
    Public WithEvents pgPropVisual As System.Windows.Forms.PropertyGrid
    Public WithEvents btElimCapa As System.Windows.Forms.Button
    Public WithEvents ArbolCapas As System.Windows.Forms.TreeView
    Public WithEvents tbsImprimir As System.Windows.Forms.ToolStripButton
    Public WithEvents cbVisAME2 As System.Windows.Forms.CheckBox
    Public WithEvents gbGrafAme As System.Windows.Forms.GroupBox
    Public WithEvents cbArcAME As System.Windows.Forms.ComboBox
    Public WithEvents btApliPunCal As System.Windows.Forms.Button
    Public WithEvents tbLatPunCal As System.Windows.Forms.TextBox
    Public WithEvents lbPRIN17 As System.Windows.Forms.Label
    Public WithEvents tbLonPunCal As System.Windows.Forms.TextBox
    Public WithEvents lbPRIN16 As System.Windows.Forms.Label
    Public WithEvents cbEscAME As System.Windows.Forms.ComboBox
    Public WithEvents cbIntAME As System.Windows.Forms.ComboBox
    Public WithEvents cbMomAME As System.Windows.Forms.ComboBox
    Public WithEvents pbGrafEspectro As System.Windows.Forms.PictureBox
    Public WithEvents btCopGraAme As System.Windows.Forms.Button
    Public WithEvents btCopDatAme As System.Windows.Forms.Button
    Public WithEvents TempCopy As System.Windows.Forms.PictureBox
    Public WithEvents tscAMEFile As System.Windows.Forms.ToolStripComboBox
    Public WithEvents tscAMEEsc As System.Windows.Forms.ToolStripComboBox
    Public WithEvents tscAMEInt As System.Windows.Forms.ToolStripComboBox
    Public WithEvents tscAMEMom As System.Windows.Forms.ToolStripComboBox
    Public WithEvents tscAMEPal As System.Windows.Forms.ToolStripComboBox
    Public WithEvents sbESTADO As System.Windows.Forms.StatusBar
    ''' <summary>
    ''' A StatusBarPanel is visible only after it is added to a StatusBar whose ShowPanels property
    ''' is True.
    ''' </summary>
    Public WithEvents Monitor As System.Windows.Forms.StatusBarPanel
    Public WithEvents EstadoProgreso As System.Windows.Forms.StatusBarPanel
    Public WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Public WithEvents saigConPLANO As SAIG.SAIGView
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents ilApliExtra As System.Windows.Forms.ImageList
    Public WithEvents cbMomAMEGra As System.Windows.Forms.CheckBox
    Public WithEvents cbEscAMEGra As System.Windows.Forms.CheckBox
    Public WithEvents cbIntAMEGra As System.Windows.Forms.CheckBox
    Public WithEvents btConProp As Button
    Public WithEvents btGuaShape As Button
    Public WithEvents btRedVisAerea As Button
    Public WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsbDeshacer As System.Windows.Forms.ToolStripButton
    Public WithEvents cbTablasDisp2 As System.Windows.Forms.ComboBox
    Public WithEvents cbTablasDisp1 As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents btSelCir As System.Windows.Forms.Button
    Public WithEvents btSelRec As System.Windows.Forms.Button
    Public WithEvents cbTablasDisp3 As System.Windows.Forms.ComboBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents btBuscar As System.Windows.Forms.Button
    Public WithEvents lbFiltLista As System.Windows.Forms.ListBox
    Public WithEvents btRedGraEst As System.Windows.Forms.Button
    Public WithEvents btElimCarp As System.Windows.Forms.Button
    Public WithEvents btExpCar As System.Windows.Forms.Button
    Public WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsbMedir As System.Windows.Forms.ToolStripButton
    Public WithEvents btElimCol As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip appears only when it is assigned to a control's ContextMenuStrip property
    ''' or shown explicitly.
    ''' </summary>
    Public WithEvents cmsMenuCols As System.Windows.Forms.ContextMenuStrip
    Public WithEvents cmsEfectosSitio As System.Windows.Forms.ContextMenuStrip
    Public WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsbExpEsc As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbAMEEdit As System.Windows.Forms.ToolStripButton
    Public WithEvents cmsMenuGuar As System.Windows.Forms.ContextMenuStrip
    Public WithEvents tsmSoloTabla As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmSoloShape As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btDesWIN4 As System.Windows.Forms.Button
    Public WithEvents btCerrarWIN4 As System.Windows.Forms.Button
    Public WithEvents rtbDesPaso As System.Windows.Forms.RichTextBox
    Public WithEvents gbDesPaso As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Setting Value outside the range from Minimum to Maximum throws ArgumentOutOfRangeException,
    ''' so progress values must be clamped before they are assigned.
    ''' </summary>
    Public WithEvents pbProgreso As System.Windows.Forms.ProgressBar
    Public WithEvents bVerHelpAsiCal As System.Windows.Forms.Button
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents pbPosActual As System.Windows.Forms.PictureBox
    Public WithEvents tvAsisCalc As System.Windows.Forms.TreeView
    Public WithEvents bVerToolAsiCal As System.Windows.Forms.Button
    Public WithEvents ilIconCalAsis As System.Windows.Forms.ImageList
    Public WithEvents cmsSHPRecor As System.Windows.Forms.ContextMenuStrip
    Public WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These five fields are Friend rather than Public, so only code in the same assembly can reach
    ''' them.
    ''' </summary>
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents tslMapType As ToolStripLabel
    Friend WithEvents tscMapType As ToolStripComboBox
    Friend WithEvents tslMapTrans As ToolStripLabel
    Friend WithEvents tscMapTrans As ToolStripComboBox
#End Region

End Class
