' Partial declaration part of the Windows Forms class frmConfCAL, holding the class-level state
' and the control references that the rest of the class works with. Because the class is Partial,
' every field here is visible to all other parts of frmConfCAL compiled with it. The state
' includes Boolean flags, integer counters, Single and Double values, output path and extension
' strings, two-dimensional matrices and two Thread references. Controls are declared WithEvents,
' so their events are bound through Handles clauses in the class.
Imports System.Threading
Imports System.Data.OleDb
Imports WELTEZO.GDAL
Imports WELTEZO.SIG.Maps
Imports WELTEZO.SIG.Maps.Tools
Imports WELTEZO.SIG.DataTypes
Imports SAIG.SAIGView.Tools
Imports WELTEZO.ProjectTypes
Imports WELTEZO.Aplicacion.CAPRA
Imports WELTEZO.AUX
Imports WELTEZO.SIG.DataFramework
Imports WELTEZO.ProjectTypes.Tools
Imports WELTEZO.GDAL.GDALProcHelp
Imports WELTEZO.Aplicacion.CAPRA.Calculo

Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

#Region "Declaraciones Generales"

    ' Listas y Arrays
    Dim CampsEXP() As String ' Campos a Exportar
    ''' <summary>
    ''' Boolean fields start as False when the form is constructed, so a new instance begins with
    ''' this flag cleared.
    ''' </summary>
    Private Cancelar As Boolean ' Cancelar Proceso
    Dim Finalizado As Boolean ' Finalizado el Proceso
    Dim NumInt As Integer ' Numero Intervalos en Amenaza
    ''' <summary>
    ''' Starts at 0.0, like newDy below, until assigned.
    ''' </summary>
    Dim newDx As Double
    ''' <summary>
    ''' Integer fields start at 0. That is also a valid first index, so 0 alone cannot mark an index
    ''' as not yet chosen.
    ''' </summary>
    Dim AMEIndx As Integer
    Dim ESCIndx As Integer
    Dim INTIndx As Integer
    Dim MOMIndx As Integer
    Dim newDy As Double
    ''' <summary>
    ''' Like the other Integer fields, it starts at 0.
    ''' </summary>
    Dim NPunt As Integer
    Dim PorINT As Single
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. VB's = "" treats Nothing as equal to
    ''' an empty string, but calling a member such as Length on Nothing throws
    ''' NullReferenceException.
    ''' </summary>
    Dim MensajeFinal As String
    Dim DirSalida As String
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or sized with ReDim.
    ''' Indexing it before that throws.
    ''' </summary>
    Dim ExtForSal(,) As String
    Dim ExtSelForSal As String
    Dim ExtFile As String
    ' Variables Dinamicas
    Private TheActual As System.Threading.Thread 'Declara una variable global para registrar el hilo
    ''' <summary>
    ''' Private constant, fixed at 4 for the life of the class.
    ''' </summary>
    Private Const MaxHojas As Integer = 4 ' Declara el Numero Total de Hojas
    Private BandACT As Boolean ' Banda de Actualización
    ''' <summary>
    ''' Public constant, so other code can read it as frmConfCAL.ParBus without a form instance. Its
    ''' value is fixed at 0.5.
    ''' </summary>
    Public Const ParBus As Single = 0.5 ' Parametro Busqueda
    Private ArchSAL As String ' Archivo de Salida del Proceso
    'Manejo de Procesos
    Dim TotEXP As Integer ' Total Celdas de Exposición
    Dim TotAME As Integer ' Total Amenaza
    Dim TotESC As Integer ' Total Escenario
    ''' <summary>
    ''' In VB.NET the trailing As Single applies to every name in the list, so both PorEXP and
    ''' PorAME are Single.
    ''' </summary>
    Dim PorEXP, PorAME As Single ' Porcentaje de Progreso
    Dim PorESC As Single
    ''' <summary>
    ''' Holds a Thread reference and is Nothing until a thread is assigned.
    ''' </summary>
    Private PROSCalc As System.Threading.Thread ' Proceso de Calculo
    Dim TNuevo As Date ' Nueva Fecha
    ''' <summary>
    ''' Public field, so any code holding a reference to the form can read or change it.
    ''' </summary>
    Public ErrCAL As Boolean
    Private BaseResul As String ' Base de Resultados 
    Private BaseORG As String ' Base para los Resultados Diferentes a Resultados
    Private NumDat As Integer ' Numero de Datos
    ''' <summary>
    ''' Two-dimensional and unsized, like DivGeo below, so it is Nothing until it is created or
    ''' resized.
    ''' </summary>
    Private Frecs(,) As Single ' Matriz de Frecuencias
    Private DivGeo(,) As Single
    Private BaseMapa As Boolean ' Indica si se construye una Muestra del Mapa Sintetico
    ''' <summary>
    ''' Reference to a layer object, Nothing until assigned.
    ''' </summary>
    Private CapaBASE As SAIG.SAIGView.Capa ' Capa Base del Seleccionada en la Selección
    Private ColCal As String ' Columna de Calificador seleccionada
    Private CapDiv As SAIG.SAIGView.Capa
    ''' <summary>
    ''' Both MaxDat and MinDat are Single, since the As clause covers the whole list.
    ''' </summary>
    Private MaxDat, MinDat As Single
    Private NomShaReunion As String
    Private NomShaReunion2 As String
    ''' <summary>
    ''' Assigning a new control to a WithEvents field rebinds its Handles-clause handlers to that
    ''' instance. Setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents tvETAPA As System.Windows.Forms.TreeView
    Friend WithEvents btBuscRecor As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tbSHPRecor As System.Windows.Forms.TextBox
    Friend WithEvents btElimRecor As System.Windows.Forms.Button
    Friend WithEvents pnPaso2 As System.Windows.Forms.Panel
    Friend WithEvents pnPaso3 As System.Windows.Forms.Panel
    Friend WithEvents pnPaso4 As System.Windows.Forms.Panel
    Friend WithEvents pnPaso5 As System.Windows.Forms.Panel
    ''' <summary>
    ''' RadioButtons that share a parent container uncheck each other automatically, so only one in
    ''' a group can be checked at a time.
    ''' </summary>
    Friend WithEvents rbTipoAnal1 As System.Windows.Forms.RadioButton
    Friend WithEvents gbTipoAnal As System.Windows.Forms.GroupBox
    Friend WithEvents rbTipoAnal2 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' This is the older System.Windows.Forms.DataGrid, which is bound through DataSource and
    ''' DataMember, not the DataGridView.
    ''' </summary>
    Friend WithEvents dgTempor As System.Windows.Forms.DataGrid
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The CheckedItems collection of a CheckedListBox returns only the ticked entries, whatever
    ''' item is selected.
    ''' </summary>
    Friend WithEvents clbInfraestructura As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbAmeDeter As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bFileAme As System.Windows.Forms.Button
    Friend WithEvents tbFileVul As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbEscenario As System.Windows.Forms.ListBox
    ''' <summary>
    ''' OpenFileDialog.ShowDialog returns DialogResult.OK only when the user confirms a file.
    ''' FileName should be read only after that.
    ''' </summary>
    Friend WithEvents pfdVulner As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btTemp As System.Windows.Forms.Button
    ''' <summary>
    ''' One ToolTip component serves many controls, and each control's text is set with SetToolTip.
    ''' </summary>
    Friend WithEvents TtMensaje As System.Windows.Forms.ToolTip
    Friend WithEvents btDelTemp As System.Windows.Forms.Button
    Friend WithEvents bVulner As System.Windows.Forms.Button
    Friend WithEvents rtbProyPros As System.Windows.Forms.RichTextBox
    Friend WithEvents pbProgreso2 As System.Windows.Forms.ProgressBar
    Friend WithEvents btCAPPAUSE As System.Windows.Forms.Button
    Friend WithEvents btCAPSTOP As System.Windows.Forms.Button
    Friend WithEvents btCAPPLAY As System.Windows.Forms.Button
    Friend WithEvents gbProTot As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbFecIni As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbTieTot As System.Windows.Forms.Label
    Friend WithEvents lbTieAct As System.Windows.Forms.Label
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so handlers can touch controls
    ''' directly. A long handler blocks the form while it runs.
    ''' </summary>
    Friend WithEvents tmFinCal As System.Windows.Forms.Timer
    Friend WithEvents btReiniciar As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pbProgreso1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btVerLog As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbArcResul As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pbGrafEst As System.Windows.Forms.PictureBox
    Friend WithEvents cbDatAnal As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tbDelX2 As System.Windows.Forms.TextBox
    Friend WithEvents lbGrillaX2 As System.Windows.Forms.Label
    Friend WithEvents gbAmenazas As System.Windows.Forms.GroupBox
    Friend WithEvents btTodos1 As System.Windows.Forms.Button
    Friend WithEvents btInvertir1 As System.Windows.Forms.Button
    Friend WithEvents clbCamposGRD As System.Windows.Forms.CheckedListBox
    Friend WithEvents btIniExpor As System.Windows.Forms.Button
    ''' <summary>
    ''' FolderBrowserDialog.SelectedPath holds the chosen folder only after ShowDialog returns
    ''' DialogResult.OK.
    ''' </summary>
    Friend WithEvents fbdBuscaDestino As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents gbDeterm As System.Windows.Forms.GroupBox
    Friend WithEvents gbProbal As System.Windows.Forms.GroupBox
    Friend WithEvents cbForExpor As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents gbEfecSit As System.Windows.Forms.GroupBox
    Friend WithEvents btEliminar As System.Windows.Forms.Button
    Friend WithEvents btRemFile As System.Windows.Forms.Button
    Friend WithEvents btAddFile As System.Windows.Forms.Button
    Friend WithEvents lbEfecFiles As System.Windows.Forms.ListBox
    Friend WithEvents gbExpAme As System.Windows.Forms.GroupBox
    Friend WithEvents cbAmeDisp As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents gbSHPRaster As System.Windows.Forms.GroupBox
    Friend WithEvents tbDelX1 As System.Windows.Forms.TextBox
    Friend WithEvents lbGrillaY1 As System.Windows.Forms.Label
    Friend WithEvents tbDelY1 As System.Windows.Forms.TextBox
    Friend WithEvents lbGrillaX1 As System.Windows.Forms.Label
    Friend WithEvents btIniSHP2GRD As System.Windows.Forms.Button
    Friend WithEvents cbSHP2GRD As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cbUseGra1 As System.Windows.Forms.CheckBox
    Friend WithEvents gbExpEsc As System.Windows.Forms.GroupBox
    Friend WithEvents btIniExpESC As System.Windows.Forms.Button
    Friend WithEvents lbEscIntAMEs As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents pnExpAme As System.Windows.Forms.Panel
    Friend WithEvents pnExpShape As System.Windows.Forms.Panel
    Friend WithEvents rbPanCon2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbPanCon1 As System.Windows.Forms.RadioButton
    Friend WithEvents lbEscMomAMEs As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lbEscAMEs As System.Windows.Forms.ListBox
    ''' <summary>
    ''' An ImageList supplies images by index or key to controls that reference it.
    ''' </summary>
    Friend WithEvents ilExpLabel As System.Windows.Forms.ImageList
    Friend WithEvents tbDelY3 As System.Windows.Forms.TextBox
    Friend WithEvents tbDelX3 As System.Windows.Forms.TextBox
    Friend WithEvents lbGrillaX3 As System.Windows.Forms.Label
    Friend WithEvents cbUseGra3 As System.Windows.Forms.CheckBox
    Friend WithEvents lbGrillaY3 As System.Windows.Forms.Label
    Friend WithEvents cbUseGra2 As System.Windows.Forms.CheckBox
    Friend WithEvents rbNomEsc As System.Windows.Forms.RadioButton
    Friend WithEvents ilImaEsc As System.Windows.Forms.ImageList
    Friend WithEvents btExpFunVun1 As System.Windows.Forms.Button
    Friend WithEvents btExpFunVun2 As System.Windows.Forms.Button
    ''' <summary>
    ''' A HelpProvider attaches help strings or topics to controls, and they are shown when the user
    ''' presses F1.
    ''' </summary>
    Friend WithEvents hpAyuda As System.Windows.Forms.HelpProvider
    ''' <summary>
    ''' Second WinForms Timer. Like tmFinCal, its Tick runs on the UI thread and only while Enabled
    ''' is True.
    ''' </summary>
    Friend WithEvents tmCronACT As System.Windows.Forms.Timer
    ''' <summary>
    ''' Components added to this container, such as timers, tooltips and image lists, are disposed
    ''' when the container is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btCancelar As System.Windows.Forms.Button
    Friend WithEvents btFindPath As System.Windows.Forms.Button
    ''' <summary>
    ''' Checked reads the current tick state of the box, and CheckedChanged fires whenever that
    ''' state changes.
    ''' </summary>
    Friend WithEvents cbRepSegEsc As System.Windows.Forms.CheckBox
    Friend WithEvents cbRepSegPredio As System.Windows.Forms.CheckBox

#End Region
End Class
