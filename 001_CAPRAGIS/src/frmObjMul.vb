' Steps through a set of overlapping objects one at a time so the user can pick one. It highlights
' the current object on the main plan view and lets the user move back and forth, centre the view
' on it, accept it or cancel. Before the form is shown, the caller must fill ObjAsoc and set
' IntObj. ObjAct is the index that DetEstado, ResaltarObj, Ubicar and Aceptar share.
Imports System.Threading
Imports SAIG.SAIGView

Public Class frmObjMul
    Inherits System.Windows.Forms.Form


#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier Inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Elements are late-bound, and each must expose Seleccionada, MinX, MaxX, MinY and MaxY.
    ''' </summary>
    Public ObjAsoc() As Object = {}
    ''' <summary>
    ''' This is the highest valid index, not the count: every loop runs 0 To IntObj, and the
    ''' messages show IntObj + 1 objects.
    ''' </summary>
    Public IntObj As Integer
    Public ObjAct As Integer = 0

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        For I As Integer = 0 To IntObj
            ObjAsoc(I).Seleccionada = TipoSelección.No
        Next
        Me.Close()
    End Sub

    Private Sub ObjMul_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ThrActual As Thread, CtxActual As Globalization.CultureInfo, CtxUIActual As Globalization.CultureInfo
        Dim NombreAyuda As String

        ThrActual = Thread.CurrentThread
        CtxActual = ThrActual.CurrentCulture
        CtxUIActual = ThrActual.CurrentUICulture
        ' The first two letters of the culture tag choose the help file: "es-MX" gives the Spanish
        ' file, and "en-US" gives the English one.
        If UCase(Mid(CtxActual.IetfLanguageTag, 1, 2)) <> "ES" Then NombreAyuda = "CAPRA-GIS(EN).chm" Else NombreAyuda = "CAPRA-GIS.chm"
        hpAyuda.HelpNamespace = DIR_APP & "\" & NombreAyuda

        ResaltarObj()
        Msg.Text = My.Resources.ModVentanas.ObjMulTxt1 & IntObj + 1
        ObjAct = 0
    End Sub

    Private Sub Anterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Anterior.Click
        ObjAct -= 1
        Call DetEstado()
        Call ResaltarObj()

    End Sub

    Private Sub Siguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Siguiente.Click
        ObjAct += 1
        Call DetEstado()
        Call ResaltarObj()
    End Sub

    Private Sub ResaltarObj()
        For I As Integer = 0 To IntObj
            If I <> ObjAct Then
                ObjAsoc(I).Seleccionada = TipoSelección.No
            Else
                ObjAsoc(I).Seleccionada = TipoSelección.Normal
            End If
        Next
        FrmPrin.saigConPLANO.Regenerar()
    End Sub

    ''' <summary>
    ''' Clamps ObjAct into 0..IntObj and enables the buttons to match. With IntObj = 2 and ObjAct =
    ''' 3, ObjAct becomes 2, Siguiente is disabled, and the message reads 3 of 3. It runs before
    ''' ResaltarObj, so the highlight uses the clamped index.
    ''' </summary>
    Private Sub DetEstado()
        If ObjAct <= 0 Then
            ObjAct = 0
            Anterior.Enabled = False
        ElseIf ObjAct > 0 Then
            Anterior.Enabled = True
        End If

        If ObjAct < IntObj Then
            Siguiente.Enabled = True
        ElseIf ObjAct >= IntObj Then
            ObjAct = IntObj
            Siguiente.Enabled = False
        End If
        Msg.Text = My.Resources.ModVentanas.ObjMulTxt2 & ObjAct + 1 & My.Resources.ModVentanas.ObjMulTxt3 & IntObj + 1
    End Sub

    Private Sub Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aceptar.Click
        ' Encodes the chosen index as 3 + ObjAct, so index 0 returns 3 and index 2 returns 5.
        Me.DialogResult = 3 + ObjAct
    End Sub
    Private Sub Ubicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ubicar.Click
        For I As Integer = 0 To IntObj
            If I = ObjAct Then
                Dim x1 As Single = ObjAsoc(I).MinX
                Dim x2 As Single = ObjAsoc(I).MaxX
                Dim y1 As Single = ObjAsoc(I).MinY
                Dim y2 As Single = ObjAsoc(I).MaxY
                ' Passes the bounding box's minimum corner, then its width and height.
                CentrarVentana(x1, y1, x2 - x1, y2 - y1)
                Redibujar(True, True, True, True, True)
                Exit For
            End If
        Next
    End Sub
End Class
