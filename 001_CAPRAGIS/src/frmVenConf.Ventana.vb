' Drives the display-settings window for the edited object, which is either a vector layer or a
' grid. On load it picks the help file from the culture, lays the grid panel over the layer panel,
' fills the six data-field combos and calls ConfVentana to show the panel and palette controls for
' ObjEdit's type. The colour, font and slider handlers only change controls (colours and fonts sit
' in the buttons' own BackColor and Font) and call RedFondoDibPrev to refresh the preview. btRedib
' applies the settings through AplicarCAPA or AplicarGRILLA. ConfVentana sets CapaEdit,
' GrillaEdit, PalEdit and PalEsc, which the later handlers read, so it must run first.
Imports System.Threading

Partial Public Class frmVenConf
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Rebuilds the six data-field combos from the layer's current field names and selects, in
	''' each, the field the layer already links to that role. It exits quietly if there is no layer
	''' or attribute table. A Nothing sender skips the ActTablaVisual(True) call, so code can call
	''' this directly to refresh only the lists.
	''' </summary>
	Private Sub btShpActCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btShpActCam.Click
        Dim Ct As Integer, Ct2 As Integer
        Dim Campos() As String
        Dim ConIdx() As String
        ' One slot per combo, in the same order as the CombDatos entries set in Load: border,
        ' fill, X, Y, scale, text.
        ReDim ConIdx(5)

        If IsNothing(CapaEdit) Then Exit Sub
        If IsNothing(CapaEdit.TablaAsociada) Then Exit Sub
        If Not IsNothing(sender) Then CapaEdit.ActTablaVisual(True)
        CapaEdit.ActualizarCampos()
        Campos = CapaEdit.NomDatos

        ' AnulSel stays True while the combos are cleared and refilled, and goes back to False
        ' once all six are done.
        AnulSel = True
        ConIdx(0) = CapaEdit.BordeAsoc
        ConIdx(1) = CapaEdit.FondoAsoc
        ConIdx(2) = CapaEdit.CenXAsoc
        ConIdx(3) = CapaEdit.CenYAsoc
        ConIdx(4) = CapaEdit.EscalaAsoc
        ConIdx(5) = CapaEdit.TextoAsoc

        With CombDatos
            For Ct = 0 To .Length - 1
                CombDatos(Ct).Items.Clear()
                CombDatos(Ct).Items.Add(My.Resources.ModVentanas.VenConfTxt1)
                CombDatos(Ct).Items.AddRange(Campos)
                ' Index 0 is the resource placeholder entry. It stays selected when no field
                ' matches.
                CombDatos(Ct).SelectedIndex = 0

                With CombDatos(Ct)
                    ' The search starts at 1 so the placeholder is never matched. The match
                    ' ignores case: a stored link "AREA" selects a field listed as "Area".
                    For Ct2 = 1 To .Items.Count - 1
                        If UCase(ConIdx(Ct)) = UCase(.Items(Ct2)) Then
                            .SelectedIndex = Ct2
                            Exit For
                        End If
                    Next
                    ' Resizes after filling, so the width fits the new field names.
                    AnchoCombo(CombDatos(Ct))
                End With
            Next
        End With
        AnulSel = False
        WinLibre()
    End Sub
	Private Sub btCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCerrar.Click
        Me.Close()
	End Sub
	''' <summary>
	''' Runs however the window closes, through btCerrar or otherwise, so the main form's tool panel
	''' is always enabled again.
	''' </summary>
	Private Sub frmVenConf_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FrmPrin.pnGruHer.Enabled = True
	End Sub
	Private Sub frmVenConf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Tmp As System.Threading.Thread
        Dim Hl As String

        Tmp = Thread.CurrentThread
        With Tmp.CurrentCulture
        End With
        With Tmp.CurrentUICulture
        End With
        ' Uses the first two letters of the culture tag: "es-MX" gives "ES" and the Spanish help
        ' file. Any other language, such as "en-US", gets the English one.
        If UCase(Mid(Tmp.CurrentCulture.IetfLanguageTag, 1, 2)) <> "ES" Then
            Hl = "CAPRA-GIS(EN).chm"
        Else
            Hl = "CAPRA-GIS.chm"
        End If
        hpAyuda.HelpNamespace = DIR_APP & "\" & Hl

        btFindPath.Visible = False
        ' Both property panels share one position and size, so only the one ConfVentana makes
        ' visible shows.
        With gbPropGrillas
            .Top = gbPropCAPAS.Top
            .Left = gbPropCAPAS.Left
            .Height = gbPropCAPAS.Height
            .Width = gbPropCAPAS.Width
            .Visible = gbPropCAPAS.Visible
        End With
        ' The order here must match the order of ConIdx in btShpActCam_Click, which pairs each
        ' combo with a layer link by index.
        CombDatos(0) = cbShpBorde
        CombDatos(1) = cbShpFondo
        CombDatos(2) = cbShpPosX
        CombDatos(3) = cbShpPosY
        CombDatos(4) = cbShpEsc
        CombDatos(5) = cbShpTexto

        btShpImaEli.ImageList = FrmPrin.IconCap
        btShpImaEli.ImageIndex = 37
        btShpImaBus.ImageList = FrmPrin.IconCap
        btShpImaBus.ImageIndex = 16
        ConfVentana()

        AnchoCombo(cbShpAutoColPal)
        AnchoCombo(cbShpAutoRanPal)
    End Sub
    ''' <summary>
    ''' Shows the panel for ObjEdit's type and sets the shared edit references. The palette group
    ''' boxes are shared and get a new parent: tab 2 of tcCapas for layers, tab 1 of tcGrillas for
    ''' grids. Public so it can run again when the edited object changes.
    ''' </summary>
    Public Sub ConfVentana()
        Dim Ct As Integer, Temp() As String

        gbPropGrillas.Visible = False
        gbPropCAPAS.Visible = False
        ' These are disabled before the type check, so for grids they stay disabled. Only a layer
        ' with associated data turns them back on.
        gbEscCon1.Enabled = False
        gbEscCon2.Enabled = False
        If ObjEdit.Tipo = SAIG.SAIGView.TipoDato.Capa Then
            CapaEdit = ObjEdit
            PalEdit = CapaEdit.PalCOLOR
            PalEsc = CapaEdit.PalESCALA
            gbPropCAPAS.Visible = True
            gbConfPal1.Parent = tcCapas.TabPages.Item(2)
            gbConfPal2.Parent = tcCapas.TabPages.Item(2)
            cbEscPal.Items.Clear()
            ReDim Temp(5)
            ' Lists the TipoEscala values 0 to 5 by their enum names, so a combo index is also the
            ' scale-type value.
            For Ct = 0 To 5
                Temp(Ct) = CType(Ct, SAIG.SAIGView.TipoEscala).ToString
            Next
            cbEscPal.Items.AddRange(Temp)
            ConfigurarCAPA()
            If CapaEdit.DatosAsociados <> 0 Then
                gbVisDatos.Enabled = True
                gbConfPal1.Enabled = True
                gbConfPal2.Enabled = True
                gbEscCon1.Enabled = True
                gbEscCon2.Enabled = True
            Else
                gbVisDatos.Enabled = False
                gbConfPal1.Enabled = False
                gbConfPal2.Enabled = False
                gbEscCon1.Enabled = False
                gbEscCon2.Enabled = False
            End If
        ElseIf ObjEdit.Tipo = SAIG.SAIGView.TipoDato.Grilla Then
            GrillaEdit = ObjEdit
            PalEdit = GrillaEdit.Paleta
            ' Grids have no scale palette, so PalEsc is cleared and no value from an earlier layer
            ' is left behind.
            PalEsc = Nothing
            gbPropGrillas.Visible = True
            gbConfPal1.Parent = tcGrillas.TabPages.Item(1)
            gbConfPal2.Parent = tcGrillas.TabPages.Item(1)
            ConfigurarGRILLA()
        End If
    End Sub
	Private Sub btRedib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRedib.Click
        ' WinOcupada and WinLibre bracket the apply step for either object type.
        WinOcupada()
        If ObjEdit.Tipo = SAIG.SAIGView.TipoDato.Capa Then
            AplicarCAPA()
        ElseIf ObjEdit.Tipo = SAIG.SAIGView.TipoDato.Grilla Then
            AplicarGRILLA()
        End If
        WinLibre()
    End Sub
	''' <summary>
	''' One colour picker serves five buttons. Each button's BackColor stores its colour and seeds
	''' the dialog. Late-bound member access on sender needs Option Strict Off.
	''' </summary>
	Private Sub btShpFondo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btShpFondo.Click, btShpLinea.Click, btAMEBorde.Click, btAMETexto.Click, btEscCol.Click
        cdCuaColor.SolidColorOnly = False
        cdCuaColor.AllowFullOpen = True
        cdCuaColor.Color = sender.backcolor
        If cdCuaColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.backcolor = cdCuaColor.Color
            RedFondoDibPrev()
        End If
    End Sub
    Private Sub btShpFuen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btShpFuen.Click, btEscFue.Click, btShpFuePal.Click, btAMEFuen.Click
        ' Only btShpFuen also takes a text colour from the dialog. The other buttons keep just the
        ' font.
        If sender Is btShpFuen Then
            fdFuente.ShowColor = True
        Else
            fdFuente.ShowColor = False
        End If
        fdFuente.Font = sender.font
        fdFuente.Color = sender.forecolor
        If fdFuente.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.font = fdFuente.Font
            If sender Is btShpFuen Then sender.forecolor = fdFuente.Color
            RedFondoDibPrev()
        End If
    End Sub
	Private Sub tbShpTrans_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbShpTrans.Scroll, tbShpEsc.Scroll, tbShpEspLin.Scroll, tbAMECalVis.Scroll, tbAMEEsp.Scroll
        Dim Txt As String

        ' The tooltip is the slider's Tag text plus a formatted value. For tbShpEsc a value of 150
        ' shows as 1.5, with the culture's decimal separator. Only these three sliders get a value
        ' text.
        If sender Is tbShpTrans Then Txt = sender.tag & sender.value & "%"
        If sender Is tbShpEsc Then Txt = sender.tag & sender.value / 100
        If sender Is tbShpEspLin Then Txt = sender.tag & sender.value
        ttMensaje.SetToolTip(sender, Txt)
        RedFondoDibPrev()
    End Sub
    ''' <summary>
    ''' A right-click on a checked range button opens the colour dialog, so the user can override
    ''' the colour taken from the palette. The FlatAppearance colours then match the new BackColor,
    ''' so hovering or pressing leaves it unchanged.
    ''' </summary>
    Private Sub cbShpConRan1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbShpConRan1.MouseUp, cbShpConRan2.MouseUp, cbShpConRan3.MouseUp
        If Not IsNothing(PalEdit) Then
            If sender.Checked Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    cdCuaColor.Color = sender.backcolor
                    If sender Is cbShpConRan1 Or sender Is cbShpConRan2 Or sender Is cbShpConRan3 Then
                        If sender.checked Then
                            If cdCuaColor.ShowDialog = Windows.Forms.DialogResult.OK Then sender.backcolor = cdCuaColor.Color
                        End If
                    Else
                        If cdCuaColor.ShowDialog = Windows.Forms.DialogResult.OK Then sender.backcolor = cdCuaColor.Color
                    End If
                    sender.FlatAppearance.CheckedBackColor = sender.BackColor
                    sender.FlatAppearance.MouseDownBackColor = sender.BackColor
                    sender.FlatAppearance.MouseOverBackColor = sender.BackColor
                End If
            End If
        End If
    End Sub
    Private Sub cbShpConRan1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbShpConRan1.CheckedChanged, cbShpConRan2.CheckedChanged, cbShpConRan3.CheckedChanged
        Dim Chb As CheckBox
        Dim Tot As Integer

        Chb = sender
        If IsNothing(PalEdit) Then Exit Sub
        ' Index of the last palette range. Button 1 takes the top colour, button 2 the middle (Tot
        ' / 2, so TotalRangos 5 gives 2), and button 3 the first.
        Tot = PalEdit.TotalRangos - 1

        If Chb.Checked = True Then
            Chb.FlatAppearance.BorderColor = Color.Black
            Chb.FlatAppearance.BorderSize = 1
            If Chb Is cbShpConRan1 Then
                Chb.BackColor = PalEdit.Brocha(Tot).Color
                tbShpMaxRanPal.Enabled = True
            ElseIf Chb Is cbShpConRan2 Then
                Chb.BackColor = PalEdit.Brocha(Tot / 2).Color
                tbShpMedRanPal.Enabled = True
            ElseIf Chb Is cbShpConRan3 Then
                Chb.BackColor = PalEdit.Brocha(0).Color
                tbShpMinRanPal.Enabled = True
            End If
        Else
            ' When unchecked, the button shows white with a thick SteelBlue border, and its
            ' trackbar is disabled.
            Chb.FlatAppearance.BorderColor = Color.SteelBlue
            Chb.FlatAppearance.BorderSize = 3
            Chb.BackColor = Color.White
            If Chb Is cbShpConRan1 Then
                tbShpMaxRanPal.Enabled = False
            ElseIf Chb Is cbShpConRan2 Then
                tbShpMedRanPal.Enabled = False
            ElseIf Chb Is cbShpConRan3 Then
                tbShpMinRanPal.Enabled = False
            End If
        End If
        Chb.FlatAppearance.CheckedBackColor = Chb.BackColor
        Chb.FlatAppearance.MouseDownBackColor = Chb.BackColor
        Chb.FlatAppearance.MouseOverBackColor = Chb.BackColor
        Chb = Nothing
    End Sub
    Private Sub cbShpAutoColPal_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbShpAutoColPal.SelectedIndexChanged, cbShpAutoRanPal.SelectedIndexChanged
        ' Picking any automatic option other than entry 0 unchecks all three manual range buttons.
        ' Through CheckedChanged this also disables their trackbars.
        If sender.SelectedIndex > 0 Then
            cbShpConRan1.Checked = False
            cbShpConRan2.Checked = False
            cbShpConRan3.Checked = False
        End If
    End Sub
	Private Sub btShpImaBus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btShpImaBus.Click
        ' The open-file dialog belongs to FrmPrin and is shared, so every property is set again
        ' and the last chosen file name is cleared.
        FrmPrin.ofdOpenFile.FileName = ""
        FrmPrin.ofdOpenFile.Multiselect = False
        FrmPrin.ofdOpenFile.Title = My.Resources.ModVentanas.VenConfTxt2
        FrmPrin.ofdOpenFile.Filter = My.Resources.ModVentanas.VenConfTxt3
        FrmPrin.ofdOpenFile.CheckFileExists = True
        FrmPrin.ofdOpenFile.CheckPathExists = True
        FrmPrin.ofdOpenFile.AddExtension = True
        If FrmPrin.ofdOpenFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tbShpIma.Text = FrmPrin.ofdOpenFile.FileName
            Try
                ' The preview holds a copy of the image, so the file is not kept open, and the
                ' previous preview is released. If loading fails, the path is cleared and the
                ' previous preview stays.
                Using Ima As Image = Image.FromFile(tbShpIma.Text)
                    Dim ImaAnt As Image = pbShpImaVisPrev.Image
                    pbShpImaVisPrev.Image = New Bitmap(Ima)
                    If ImaAnt IsNot Nothing Then ImaAnt.Dispose()
                End Using
            Catch ex As Exception
                tbShpIma.Text = ""
                lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt4
            End Try
        End If
    End Sub
End Class
