Imports SAIG
Imports WELTEZO_GDALVB8
Imports WELTEZO.Capra.Configuracion
Imports WELTEZO.Capra.Interpolacion
Imports WELTEZO.Capra.Calculo
Imports WELTEZO.Capra.Métrica
Imports WELTEZO.Capra.Carga
Imports WELTEZO.Capra.Utilerias
Imports WELTEZO.Capra.Entrada_Salida

Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Upper bound -1 makes an empty array rather than Nothing, so Length is 0 and loops over it
    ''' run zero times.
    ''' </summary>
    Dim PerRET(-1) As Double            'Lista de los Periodos de Retorno
    ''' <summary>
    ''' Upper bound 4 gives five slots, one for each navigation node added in New.
    ''' </summary>
    Dim Hojas(4) As Panel               'Vector que contiene referencia a los 5 paneles de Hoja.
    Public ContHOJA As Integer = 0      'Contador de la hoja actual.
    Dim SetDATOS As New DataSet         'DataSet que contiene los archivos SHP y DBF a desplegar en la ventana SHPRaster.

    Public EjecCapra As Boolean = False

    Dim FormLoad As Boolean = False

    '-Informacion que se vacia en los archivos de Configuracion.
    Dim ArcSal(-1) As String            'BD_Salida - Arcchivos SHP o DBF
    Dim ArcPosPro(-1) As String         'BD_Posteriro Proceso 
    ''' <summary>
    ''' Five rows and no columns to start. ReDim Preserve can only resize the last dimension, so
    ''' entries can only be added along the second index.
    ''' </summary>
    Dim ConfVinc(4, -1) As String       'Configuracion de los Vinculos
    Dim TabVinAdi(-1) As String         'VinculoAdicional

    Public Sub New()
        InitializeComponent()
        Dim NomNodos(4) As String
        NomNodos(0) = My.Resources.ModVentanas.VenCalNodNav1
        NomNodos(1) = My.Resources.ModVentanas.VenCalNodNav2
        NomNodos(2) = My.Resources.ModVentanas.VenCalNodNav3
        NomNodos(3) = My.Resources.ModVentanas.VenCalNodNav4
        NomNodos(4) = My.Resources.ModVentanas.VenCalNodNav5
        For i As Integer = 0 To 4
            tvETAPA.Nodes.Add(NomNodos(i))
            ' Count - 1 is always the node just added.
            tvETAPA.Nodes(tvETAPA.Nodes.Count - 1).ForeColor = Color.RoyalBlue
            tvETAPA.Nodes(tvETAPA.Nodes.Count - 1).NodeFont = New Font(tvETAPA.Font, FontStyle.Regular)
        Next
        ' The first step starts highlighted because ContHOJA starts at 0.
        tvETAPA.Nodes(0).ForeColor = Color.Blue
        ' Every node was given the same regular font in the loop, so taking the last one and
        ' adding Bold gives a bold version of that font.
        tvETAPA.Nodes(0).NodeFont = New Font(tvETAPA.Nodes(tvETAPA.Nodes.Count - 1).NodeFont, FontStyle.Bold)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True. components stays Nothing if
        ' no component was registered.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must still run so the form's own handle and child controls are released.
        MyBase.Dispose(disposing)
    End Sub

End Class
