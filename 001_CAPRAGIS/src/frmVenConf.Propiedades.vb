' Shows and applies the properties of a vector layer (CapaEdit) and a threat grid (GrillaEdit) in
' the configuration window. ConfigurarCAPA and ConfigurarGRILLA copy the object into the controls.
' AplicarCAPA and AplicarGRILLA copy back only the values that differ, after VerficarPaleta has
' checked the palette fields. Both apply routines turn off redrawing of FrmPrin.saigConPLANO while
' writing and turn it back on afterwards; only when something changed do they redraw the view,
' reload the page from the object and refresh the tree. Palette and scale controls are handled by
' ConfigurarPALETA/AplicarPALETA and ConfigurarESCALA/AplicarESCALA, called from these routines.
Imports SAIG

Partial Public Class frmVenConf
    Inherits System.Windows.Forms.Form

    'CODIGO PARA EL MODULO DE CAPAS
    '------------------------------------------------


    'Botón para limpiar el visor de imagen
    Private Sub btShpImaEli_Click(sender As System.Object, e As System.EventArgs) Handles btShpImaEli.Click
        ' Clears the picture path and disposes the preview bitmap before dropping the reference,
        ' so its resources are released at once rather than when the garbage collector runs.
        tbShpIma.Text = ""
        If pbShpImaVisPrev.Image IsNot Nothing Then pbShpImaVisPrev.Image.Dispose()
        pbShpImaVisPrev.Image = Nothing
    End Sub

    ''' <summary>
    ''' Ventana de diálogo para buscar la vulnerabilidad (xml)
    ''' </summary>
    Private Sub btAmeVulBus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAmeVulBus.Click
        ' The dialog is shared with the main form, so it reopens in the folder of the last file
        ' picked there; if nothing was picked yet it starts in the FunVun folder under the
        ' application directory.
        If FrmPrin.ofdOpenFile.FileName <> "" Then
            FrmPrin.ofdOpenFile.InitialDirectory = NombreDIR(FrmPrin.ofdOpenFile.FileName)
        Else
            FrmPrin.ofdOpenFile.InitialDirectory = DIR_APP & "\FunVun"
        End If
        ' The old name is cleared so the box starts empty, and single selection plus the existence
        ' checks mean tbAmeVul can only receive one existing path.
        FrmPrin.ofdOpenFile.FileName = ""
        FrmPrin.ofdOpenFile.Multiselect = False
        FrmPrin.ofdOpenFile.Title = My.Resources.ModVentanas.VenConfTxt5
        FrmPrin.ofdOpenFile.Filter = My.Resources.ModVentanas.VenConfTxt6
        FrmPrin.ofdOpenFile.CheckFileExists = True
        FrmPrin.ofdOpenFile.CheckPathExists = True
        FrmPrin.ofdOpenFile.AddExtension = True
        If FrmPrin.ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then
            ' Only an OK result changes the text box; cancelling keeps the previous path.
            tbAmeVul.Text = FrmPrin.ofdOpenFile.FileName
        End If
    End Sub

    ''' <summary>
    ''' Guard flag, True only while the handler below is changing a combo's SelectedIndex, so the
    ''' SelectedIndexChanged raised by that change returns without acting again.
    ''' </summary>
    Dim bx As Boolean
    Private Sub cbShpBorde_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                        Handles cbShpBorde.SelectedIndexChanged,
                                                         cbShpFondo.SelectedIndexChanged,
                                                         cbShpTexto.SelectedIndexChanged,
                                                         cbShpPosX.SelectedIndexChanged,
                                                         cbShpPosY.SelectedIndexChanged,
                                                         cbShpEsc.SelectedIndexChanged
        ' Six combos share this handler but only the border and fill ones act: picking one resets
        ' the other to its first item. Nothing happens while AnulSel is True.
        If AnulSel = False AndAlso bx = False Then
            bx = True
            If sender Is cbShpBorde Then
                cbShpFondo.SelectedIndex = 0
            ElseIf sender Is cbShpFondo Then
                cbShpBorde.SelectedIndex = 0
            End If
            bx = False
        End If
    End Sub

    ''' <summary>
    ''' Rutina para mostrar la información de una capa en la ventana de propiedades de capas vectoriales
    ''' </summary>
    Private Sub ConfigurarCAPA()
        ' EnEdicion stays True for the whole load, so a call to this routine made while the
        ' controls are being filled returns at once; it is reset at the end.
        If EnEdicion = False Then
            EnEdicion = True
            gbPropCAPAS.Text = My.Resources.ModVentanas.VenConfTxt7 & " [" & NomDirCorto(CapaEdit.Nombre, 25) & "]"
            ' Shape boxes are blanked first so a layer without an associated shape shows empty
            ' fields instead of the previous layer's values.
            tbShpNomFil.Text = "" : tbShpTipo.Text = "" : tbShpNumEnt.Text = ""
            'Cargar información acerca del Shape referenciado
            If IsNothing(CapaEdit.ShapeAsoc) = False Then
                tbShpNomFil.Text = CapaEdit.ShapeAsoc.Archivo
                tbShpTipo.Text = CapaEdit.ShapeAsoc.TipoGlobal.ToString
                ' Entity count is polylines plus circles plus two, assigned to Text through
                ' implicit conversion.
                tbShpNumEnt.Text = CapaEdit.CapPoliLineas.Count + CapaEdit.CapCirculos.Count + 2
            End If
            'Limites de la capa
            lbShpLimSup.Text = Format(CapaEdit.LMaxX, "0.0000") & ";" & Format(CapaEdit.LMaxY, "0.0000")
            ' Limits are shown as X;Y with four decimals, e.g. a minimum of (12.5, 3) becomes
            ' 12.5000;3.0000.
            lbShpLimInf.Text = Format(CapaEdit.LMinX, "0.0000") & ";" & Format(CapaEdit.LMinY, "0.0000")
            'Varios
            cbShpTipExpo.Checked = CapaEdit.Infraestructura
            cbShpIncVis.Checked = CapaEdit.Visible
            btShpFuen.Font = CapaEdit.Fuente
            btShpFuen.ForeColor = CapaEdit.TextoColor
            btShpFondo.BackColor = CapaEdit.Relleno
            btShpLinea.BackColor = CapaEdit.Color
            ' Transparency 0–1 maps onto the 0–100 trackbar, e.g. 0.35 becomes 35; AplicarCAPA
            ' divides by 100 to reverse it.
            tbShpTrans.Value = CapaEdit.Transparencia * 100
            tbShpEspLin.Value = CapaEdit.Ancho
            ' The scale trackbar works in thousandths. Maximum is raised first because a TrackBar
            ' rejects a Value above Maximum: EscalaGlo 2.5 gives 2500, so a Maximum of 2000
            ' becomes 2500 before the assignment.
            If (CapaEdit.EscalaGlo * 1000) > tbShpEsc.Maximum Then tbShpEsc.Maximum = CapaEdit.EscalaGlo * 1000
            tbShpEsc.Value = CapaEdit.EscalaGlo * 1000
            cbShpIncAer.Checked = CapaEdit.Aerea
            tbShpNom.Text = CapaEdit.Nombre
            tbShpDes.Text = CapaEdit.Descripcion
            tbShpIma.Text = CapaEdit.Fotos
            ' The old preview is detached before it is disposed, so the picture box never holds a
            ' disposed image; a new image is loaded only when the path names an existing file,
            ' otherwise the preview stays empty.
            Dim ImaAnt As Image = pbShpImaVisPrev.Image
            pbShpImaVisPrev.Image = Nothing
            If ImaAnt IsNot Nothing Then ImaAnt.Dispose()
            If tbShpIma.Text = "" Then
                pbShpImaVisPrev.Image = Nothing
            ElseIf My.Computer.FileSystem.FileExists(tbShpIma.Text) Then
                pbShpImaVisPrev.Image = Image.FromFile(tbShpIma.Text)
            Else
                pbShpImaVisPrev.Image = Nothing
            End If
            cbShpBusInf.Checked = CapaEdit.Seleccionable
            cbShpVerTab.Checked = CapaEdit.VerTabla
            ' The palette check box is enabled only when a border or fill association is set.
            If CapaEdit.BordeAsoc <> "" Or CapaEdit.FondoAsoc <> "" Then
                cbShpVisPal.Enabled = True
            Else
                cbShpVisPal.Enabled = False
            End If
            btShpActCam_Click(Nothing, Nothing)
            cbShpBorFon.Checked = CapaEdit.BordeFondo
            cbShpVerID.Checked = CapaEdit.Dibujar_ID
            ' Palette and scale controls are loaded last, after the btShpActCam handler has run
            ' with empty arguments, still under the EnEdicion guard.
            ConfigurarPALETA()
            ConfigurarESCALA()
            EnEdicion = False
        End If
    End Sub

    ''' <summary>
    ''' Aplica los cambios en la capa actualmente cargada en la ventana
    ''' </summary>
    Private Sub AplicarCAPA()
        Dim Hay_Cambios As Boolean = False 'Hay cambios
        ' Palette validation runs only when the color palette is visible; with Visible = 0 the
        ' code jumps straight to the label below.
        If CapaEdit.PalCOLOR.Visible = 0 Then GoTo Aplicar
        ' On failure VerficarPaleta has already written the message; the layer is left untouched.
        If VerficarPaleta() = False Then BEEP() : Exit Sub 'Verificar la paleta asociada
        'Continuar
Aplicar:    FrmPrin.saigConPLANO.HabilitarRedibujado = False
        If tbShpNom.Text = "" Then lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt8 : BEEP() : FrmPrin.saigConPLANO.HabilitarRedibujado = True : Return
        'VERIFICAR
        If CapaEdit.Visible <> cbShpIncVis.Checked Then CapaEdit.Visible = cbShpIncVis.Checked : Hay_Cambios = True
        If CapaEdit.Aerea <> cbShpIncAer.Checked Then CapaEdit.Aerea = cbShpIncAer.Checked : Hay_Cambios = True
        ' Fonts are compared by reference, so any font object other than the layer's current one
        ' counts as a change even with identical settings.
        If CapaEdit.Fuente IsNot btShpFuen.Font Then CapaEdit.Fuente = btShpFuen.Font : Hay_Cambios = True
        If CapaEdit.TextoColor <> btShpFuen.ForeColor Then CapaEdit.TextoColor = btShpFuen.ForeColor : Hay_Cambios = True
        If CapaEdit.Relleno <> btShpFondo.BackColor Then CapaEdit.Relleno = btShpFondo.BackColor : Hay_Cambios = True
        If CapaEdit.Color <> btShpLinea.BackColor Then CapaEdit.Color = btShpLinea.BackColor : Hay_Cambios = True
        ' Compared as a fraction: a trackbar of 35 is checked against 0.35.
        If CapaEdit.Transparencia <> tbShpTrans.Value / 100 Then CapaEdit.Transparencia = tbShpTrans.Value / 100 : Hay_Cambios = True
        If CapaEdit.Ancho <> tbShpEspLin.Value Then CapaEdit.Ancho = tbShpEspLin.Value : Hay_Cambios = True
        ' Compared after truncating to trackbar units, so differences below a thousandth are
        ' ignored: EscalaGlo 1.2345 gives Fix(1234.5) = 1234, equal to a trackbar of 1234, and the
        ' stored value is kept.
        If Fix(CapaEdit.EscalaGlo * 1000) <> tbShpEsc.Value Then CapaEdit.EscalaGlo = tbShpEsc.Value / 1000 : Hay_Cambios = True
        If CapaEdit.Nombre <> tbShpNom.Text Then CapaEdit.Nombre = tbShpNom.Text : Hay_Cambios = True
        If CapaEdit.Descripcion <> tbShpDes.Text Then CapaEdit.Descripcion = tbShpDes.Text : Hay_Cambios = True
        If CapaEdit.Fotos <> tbShpIma.Text Then CapaEdit.Fotos = tbShpIma.Text : Hay_Cambios = True
        If CapaEdit.Seleccionable <> cbShpBusInf.Checked Then CapaEdit.Seleccionable = cbShpBusInf.Checked : Hay_Cambios = True
        ' A change in table visibility also calls FrmPrin.Actual_PLANO at once, before the
        ' remaining writes.
        If CapaEdit.VerTabla <> cbShpVerTab.Checked Then CapaEdit.VerTabla = cbShpVerTab.Checked : Hay_Cambios = True : FrmPrin.Actual_PLANO()
        If CapaEdit.Dibujar_ID <> cbShpVerID.Checked Then CapaEdit.Dibujar_ID = cbShpVerID.Checked : Hay_Cambios = True
        'Verificación de pauta
        Dim HayCambioPalCont As Boolean
        Dim VAR As String
        ' The six CombDatos combos map in order to the border, fill, center X, center Y, scale and
        ' text associations.
        For i = 0 To 5
            ' The first item means no association and is stored as an empty string.
            If CombDatos(i).SelectedIndex = 0 Then VAR = "" Else VAR = CombDatos(i).Text
            'Verificar hay cambios
            Select Case i
                Case 0
                    If CapaEdit.BordeAsoc <> VAR Then CapaEdit.BordeAsoc = VAR : HayCambioPalCont = True : tbShpDesPal.Text = CapaEdit.PalCOLOR.Descripcion
                Case 1
                    If CapaEdit.FondoAsoc <> VAR Then CapaEdit.FondoAsoc = VAR : HayCambioPalCont = True : tbShpDesPal.Text = CapaEdit.PalCOLOR.Descripcion
                Case 2
                    If CapaEdit.CenXAsoc <> VAR Then CapaEdit.CenXAsoc = VAR : HayCambioPalCont = True : tbShpDesPal.Text = CapaEdit.PalCOLOR.Descripcion
                Case 3
                    If CapaEdit.CenYAsoc <> VAR Then CapaEdit.CenYAsoc = VAR : HayCambioPalCont = True : tbShpDesPal.Text = CapaEdit.PalCOLOR.Descripcion
                Case 4
                    ' Only the scale association refreshes tbEscDes from PalESCALA; every other
                    ' case refreshes tbShpDesPal from PalCOLOR.
                    If CapaEdit.EscalaAsoc <> VAR Then CapaEdit.EscalaAsoc = VAR : HayCambioPalCont = True : tbEscDes.Text = CapaEdit.PalESCALA.Descripcion
                Case 5
                    If CapaEdit.TextoAsoc <> VAR Then CapaEdit.TextoAsoc = VAR : HayCambioPalCont = True : tbShpDesPal.Text = CapaEdit.PalCOLOR.Descripcion
            End Select
        Next
        'Continuar
        Dim HayCambioPOL As Boolean = AplicarPALETA() 'Continua aplicar los cambios en la paleta
        'Realizar los cambios en la escala de visualización
        AplicarESCALA()
        ' The border/fill flag is written only after the palette and scale have been applied.
        If CapaEdit.BordeFondo <> cbShpBorFon.Checked Then CapaEdit.BordeFondo = cbShpBorFon.Checked : Hay_Cambios = True
        'LAS ULTIMAS OPERACIONES
        Hay_Cambios = Hay_Cambios Or HayCambioPOL Or HayCambioPalCont
        ' Redraw is turned back on before Redibujar, otherwise the repaint would be suppressed.
        FrmPrin.saigConPLANO.HabilitarRedibujado = True
        If Hay_Cambios Then
            SAIGView.Redibujar(True, True, True, True, True)
            ' The page is reloaded from the layer so the controls show the stored values, such as
            ' the truncated scale and refreshed descriptions.
            ConfigurarCAPA()
            lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt9
            FrmPrin.RedibujarArbol()
        Else
            lbMensaje.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Rutina para mostrar la información de una grilla en la ventana de propiedades de capas vectoriales
    ''' </summary>
    Private Sub ConfigurarGRILLA()
        gbPropGrillas.Text = My.Resources.ModVentanas.VenConfTxt10 & " [" & NomDirCorto(GrillaEdit.Nombre, 25) & "]"
        'Cargar información acerca del Shape referenciado
        tbAmeNomFil.Text = GrillaEdit.Archivo
        tbAmeTipo.Text = GrillaEdit.TipoAmenaza
        ' The number of scenarios is displayed as NumEsc plus one.
        tbAmeNumEsc.Text = GrillaEdit.NumEsc + 1
        tbAmeVul.Text = GrillaEdit.Vulnerabilidad
        'Límites
        lbAmeLimSup.Text = Format(GrillaEdit.LMaxX, "0.0000") & ";" & Format(GrillaEdit.LMaxY, "0.0000")
        lbAmeLimInf.Text = Format(GrillaEdit.LMinX, "0.0000") & ";" & Format(GrillaEdit.LMinY, "0.0000")
        'Varios
        tbAMEEsp.Value = GrillaEdit.Espesor
        tbAMEPaso.Text = GrillaEdit.Paso
        btAMEBorde.BackColor = GrillaEdit.Color
        btAMETexto.BackColor = GrillaEdit.ColTexto
        tbAMEFrec.Text = GrillaEdit.Frecuencia
        btAMEFuen.Font = GrillaEdit.Textos
        tbAmeNom.Text = GrillaEdit.Nombre
        tbAmeDesc.Text = GrillaEdit.Descripcion
        ' Display quality level: 1 when Refinado and Ponderado are both 1 and RefVista is off, 3
        ' when RefVista is True, and 2 in every other case.
        If GrillaEdit.Refinado = 1 And GrillaEdit.Ponderado = 1 And GrillaEdit.RefVista = 0 Then
            tbAMECalVis.Value = 1
        ElseIf GrillaEdit.RefVista = True Then
            tbAMECalVis.Value = 3
        Else
            tbAMECalVis.Value = 2
        End If
        ' ConVisGri keeps the level as loaded so AplicarGRILLA can tell whether the slider moved.
        ConVisGri = tbAMECalVis.Value
        cbAMEVis.Checked = GrillaEdit.Visible
        ' For grids the palette check box is always enabled, unlike layers, where it depends on
        ' the associations.
        cbShpVisPal.Enabled = True
        'CARGAR PALETA
        ConfigurarPALETA()
    End Sub

    ''' <summary>
    ''' Aplicar los cambios en la capa actualmente cargada en la ventana
    ''' </summary>
    Private Sub AplicarGRILLA()
        Dim Hay_Cambios As Boolean = False
        ' Grid changes are written only when VerficarPaleta passes; otherwise the routine just
        ' beeps.
        If VerficarPaleta() = True Then
            FrmPrin.saigConPLANO.HabilitarRedibujado = False
            'Verificar el valor de vulnerabilidad
            If tbAmeVul.Text <> GrillaEdit.Vulnerabilidad Then Hay_Cambios = True : GrillaEdit.Vulnerabilidad = tbAmeVul.Text
            'Verificar las propiedades de visualización
            If tbAMEEsp.Value <> GrillaEdit.Espesor Then Hay_Cambios = True : GrillaEdit.Espesor = tbAMEEsp.Value
            If tbAMEPaso.Text <> GrillaEdit.Paso Then Hay_Cambios = True : GrillaEdit.Paso = tbAMEPaso.Text
            If btAMEBorde.BackColor <> GrillaEdit.Color Then Hay_Cambios = True : GrillaEdit.Color = btAMEBorde.BackColor
            If btAMETexto.BackColor <> GrillaEdit.ColTexto Then Hay_Cambios = True : GrillaEdit.ColTexto = btAMETexto.BackColor
            ' Reference comparison again: a new font object always counts as a change.
            If btAMEFuen.Font IsNot GrillaEdit.Textos Then Hay_Cambios = True : GrillaEdit.Textos = btAMEFuen.Font
            If tbAmeDesc.Text <> GrillaEdit.Descripcion Then Hay_Cambios = True : GrillaEdit.Descripcion = tbAmeDesc.Text
            If cbAMEVis.Checked <> GrillaEdit.Visible Then Hay_Cambios = True : GrillaEdit.Visible = cbAMEVis.Checked
            'Realizar los cambios en la resolución de visualización
            If ConVisGri <> tbAMECalVis.Value Then
                ' The resolution change is passed to FrmPrin.ResolucionAME with the toolbar button
                ' for the chosen level as sender, the same call a click on that button makes.
                Select Case tbAMECalVis.Value
                    Case 1
                        FrmPrin.ResolucionAME(FrmPrin.tsbAMEBaj, Nothing)
                    Case 2
                        FrmPrin.ResolucionAME(FrmPrin.tsbAMEMed, Nothing)
                    Case 3
                        FrmPrin.ResolucionAME(FrmPrin.tsbAMEAlt, Nothing)
                End Select
            End If
            'CONTINUAR
            Hay_Cambios = Hay_Cambios Or AplicarPALETA() 'Continua aplicar los cambios en la paleta
            FrmPrin.saigConPLANO.HabilitarRedibujado = True
            If Hay_Cambios Then
                ' Only a real change triggers the redraw, the reload of this page and the tree
                ' refresh.
                SAIGView.Redibujar(True, True, True, True, True)
                ConfigurarGRILLA()
                FrmPrin.RedibujarArbol()
                lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt11
            Else
                lbMensaje.Text = ""
            End If
        Else
            BEEP() 'Error en la palata
        End If
    End Sub

    'Verifica la paleta. Si es correcto retorna TRUE y modifica variables, en caso contrario muestra los erroes y retorna un FALSE
    Private Function VerficarPaleta() As Boolean
        'Limpiar la información en tbShpRanPal
        tbShpRanPal.Text = ValNum(tbShpRanPal.Text)
        ' The range count is normalised by ValNum and must be 3 to 255 inclusive; 2 or 300 are
        ' rejected.
        If ValNum(tbShpRanPal.Text) < 3 Or ValNum(tbShpRanPal.Text) > 255 Then
            lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt12
            Return False
        End If
        'Comprobar que si hay límites activos no exista materialmente al máximo igual o mínimo mayor o igual que medio
        tbShpMaxRanPal.Text = ValNum(tbShpMaxRanPal.Text)
        tbShpMedRanPal.Text = ValNum(tbShpMedRanPal.Text)
        tbShpMinRanPal.Text = ValNum(tbShpMinRanPal.Text)
        If tbShpMaxRanPal.Enabled = True And tbShpMedRanPal.Enabled = True Then
            ' With max and middle enabled, max must be strictly greater: 10 and 10 is rejected.
            If ValNum(tbShpMaxRanPal.Text) <= ValNum(tbShpMedRanPal.Text) Then
                lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt13
                Return False
            ElseIf ValNum(tbShpMaxRanPal.Text) <= ValNum(tbShpMedRanPal.Text) Then
                lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt14
                Return False
            End If
        End If
        ' Middle must exceed min when both are enabled; otherwise, with max and min enabled, max
        ' must exceed min.
        If tbShpMedRanPal.Enabled = True And tbShpMinRanPal.Enabled = True AndAlso ValNum(tbShpMedRanPal.Text) <= ValNum(tbShpMinRanPal.Text) Then
            lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt15
            Return False
        ElseIf tbShpMaxRanPal.Enabled = True And tbShpMinRanPal.Enabled = True AndAlso ValNum(tbShpMaxRanPal.Text) <= ValNum(tbShpMinRanPal.Text) Then
            lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt16
            Return False
        End If
        'Comprobar que no suceda lo siguiente. Un intervalo no puede pasar a abierto
        Dim MC As Integer = tbShpMaxRanPal.Enabled + tbShpMedRanPal.Enabled + tbShpMinRanPal.Enabled
        Select Case MC
            Case -1
                lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt17
                Return False
            Case -2
                If tbShpMedRanPal.Enabled = True Then
                    lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt18
                    Return False
                End If
        End Select
        'Verificar la información escalar
        Dim ConInfEsc = False
        ' When CapaEdit is Nothing, as in grid editing, the scale checks are skipped.
        If IsNothing(CapaEdit) = False Then ConInfEsc = CapaEdit.PalESCALA.Visible
        If gbEscCon2.Enabled = True And ConInfEsc = True Then
            'Verificaciones adicionales de escala relativa (si existe)
            tbEscTotRan.Text = ValNum(tbEscTotRan.Text)
            ' The scale needs at least two ranges; the text is compared with the number through
            ' implicit conversion.
            If tbEscTotRan.Text < 2 Then
                lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt19
                Return False
            End If
            tbEscMax.Text = ValNum(tbEscMax.Text)
            tbEscMin.Text = ValNum(tbEscMin.Text)
            ' Scale max below min is rejected, and so is equal text, e.g. 5 and 5.
            If ValNum(tbEscMax.Text) < ValNum(tbEscMin.Text) Then
                lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt20
                Return False
            ElseIf tbEscMax.Text = tbEscMin.Text Then
                lbMensaje.Text = My.Resources.ModVentanas.VenConfTxt21
                Return False
            End If
        End If
        ' True is returned only after every enabled check passes; each failure leaves its message
        ' in lbMensaje.
        Return True
    End Function

End Class
