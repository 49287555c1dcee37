' Partial Windows Forms form class holding the control references and editing state of a
' configuration window. Controls are declared WithEvents so handlers elsewhere in the class can
' attach to them with Handles clauses. The private fields keep an object reference and SAIGView
' grid, layer and palette references between events.
Imports SystemCAPRA
Imports TutorCLASS.TutorCLASS
Imports SAIG

Imports WELTEZO.MiniGraph

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmVenConf
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbEscMax As TextBox
    Friend WithEvents Label47 As Label
    Friend WithEvents tbEscMin As TextBox
    Friend WithEvents Label46 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents cbEscPal As ComboBox
    Friend WithEvents tbEscTotRan As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents cbEscVis As CheckBox
    Friend WithEvents gbEscCon1 As GroupBox
    Friend WithEvents tbEscFor As TextBox
    Friend WithEvents btEscFue As Button
    Friend WithEvents Label48 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents tbEscDes As TextBox
    Friend WithEvents btEscCol As Button
    Friend WithEvents Label51 As Label
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents pbShpImaVisPrev As PictureBox
    Friend WithEvents btShpImaEli As Button
    Friend WithEvents hpAyuda As HelpProvider
    Friend WithEvents btFindPath As Button

    ''' <summary>
    ''' Typed as Object, so any kind of item can be assigned, and code that uses it must cast it or
    ''' bind late.
    ''' </summary>
    Public ObjEdit As Object

    ''' <summary>
    ''' Nothing until assigned, and private to the form.
    ''' </summary>
    Private GrillaEdit As SAIGView.Grilla
    Private CapaEdit As SAIGView.Capa
    Private PalEdit As SAIGView.Paleta
    Private PalEsc As SAIGView.Capa.PaletaEscala
    Private ConVisGri As Integer
    ''' <summary>
    ''' The six data combos (border, fill, X, Y, scale, text), set in the Load handler.
    ''' </summary>
    Private CombDatos(5) As ComboBox

    ''' <summary>
    ''' Both flags start as False.
    ''' </summary>
    Private AnulSel, EnEdicion As Boolean

End Class
