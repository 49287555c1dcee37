Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region "Navegación del mapa"

    ' The map's tools, as its own context menu sets them. The zoom steps (in, out, extents) only
    ' move the view; the other tools stay on and their button is checked.
    Private Sub tsbZoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbZoomMAS.Click, tsbZoomMENOS.Click, tsbZoomDina.Click, tsbZoomWIN.Click, tsbZoomEXT.Click, tsbMovWIN.Click, mnuMas.Click, mnuMen.Click, mnuDin.Click, mnuVen.Click, mnuExt.Click, mnuMovVent.Click
        Dim Bots() As ToolStripButton = {tsbZoomMAS, tsbZoomMENOS, tsbZoomDina, tsbZoomWIN, tsbZoomEXT, tsbMovWIN}
        Dim Mnus() As MenuItem = {mnuMas, mnuMen, mnuDin, mnuVen, mnuExt, mnuMovVent}
        Dim Coms() As SAIGView.Comandos = {SAIGView.Comandos.ZoomMas, SAIGView.Comandos.ZoomMenos, SAIGView.Comandos.ZoomDinamico, SAIGView.Comandos.ZoomVentana, SAIGView.Comandos.ZoomExtender, SAIGView.Comandos.MoverVenta}
        ' The sender belongs to either the button array or the menu array, so one IndexOf returns
        ' -1 and Max keeps the real position, which both arrays and Coms share; a click on mnuDin
        ' gives 2 and ZoomDinamico.
        Dim I As Integer = Math.Max(Array.IndexOf(Bots, sender), Array.IndexOf(Mnus, sender))
        saigConPLANO.Herramienta = Coms(I)
        ' If the map did not take the tool, the buttons keep their current state.
        If saigConPLANO.Herramienta <> Coms(I) Then Exit Sub
        tsbModoGraf.Checked = False
        tsbModoInf.Checked = False
        For K As Integer = 0 To UBound(Bots)
            Bots(K).Checked = (K = I)
        Next
    End Sub

    Private Sub tsbDeshacer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbDeshacer.Click, mnuDes.Click, tbsRehacer.Click, mnuRea.Click
        ' Only tsbDeshacer and mnuDes undo; the redo button and menu reach the Else branch.
        If sender Is tsbDeshacer Or sender Is mnuDes Then saigConPLANO.Deshacer() Else saigConPLANO.ReaHacer()
    End Sub

    ' A toolbar label opens the list that follows it.
    Private Sub tslEtiqueta_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tslMapType.MouseUp, tslMapTrans.MouseUp, tslAMEFile.MouseUp, tslAMEEsc.MouseUp, tslAMEInt.MouseUp, tslAMEMom.MouseUp, tslAMEPal.MouseUp
        ' The label's Owner is the toolbar that holds it, so the list is found by position rather
        ' than by name.
        Dim Barra As ToolStrip = CType(sender, ToolStripItem).Owner
        ' Each label handled here needs a ToolStripComboBox right after it on the same bar, or the
        ' cast fails.
        CType(Barra.Items(Barra.Items.IndexOf(sender) + 1), ToolStripComboBox).DroppedDown = True
    End Sub

#End Region

#Region "Barra de amenazas (AME)"

    ' A hazard file chosen lists its scenarios (as the hazard panel does), intensities and
    ' moments, at the ones the grid shows.
    Private Sub tscAMEFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tscAMEFile.SelectedIndexChanged
        ' The three lists are emptied first, so they stay empty when no file is chosen.
        tscAMEEsc.Items.Clear()
        tscAMEInt.Items.Clear()
        tscAMEMom.Items.Clear()
        If tscAMEFile.SelectedIndex >= 0 Then
            Dim G As SAIGView.Grilla = SAIGView.Grillas(tscAMEFile.SelectedIndex)
            ' The number of digits is the count of scenarios (NumEsc + 1), so numbers line up:
            ' NumEsc = 11 gives 12 scenarios, Log10(12) = 1.08, Fix gives 1, plus 1 gives "00",
            ' and items read "01 | name" to "12 | name".
            Dim Formato As New String("0"c, CInt(Fix(Math.Log10(G.NumEsc + 1)) + 1))
            ' The loops run 0 To NumEsc, NumInt and NumMom, so these values are treated as last
            ' indices, not counts.
            For I As Integer = 0 To G.NumEsc
                tscAMEEsc.Items.Add(Format(I + 1, Formato) & " | " & G.NomEscenario(I))
            Next
            For I As Integer = 0 To G.NumInt
                tscAMEInt.Items.Add(CStr(I + 1))
            Next
            For I As Integer = 0 To G.NumMom
                tscAMEMom.Items.Add(CStr(I + 1))
            Next
            ' Setting SelectedIndex raises the SelectedIndexChanged handlers on these lists, which
            ' also call ActivarBotonAME.
            tscAMEEsc.SelectedIndex = G.Escenario
            tscAMEInt.SelectedIndex = G.Intensidad
            tscAMEMom.SelectedIndex = G.Momento
        End If
        ActivarBotonAME()
    End Sub

    Private Sub tscAME_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tscAMEFile.TextChanged, tscAMEEsc.TextChanged, tscAMEInt.TextChanged, tscAMEMom.TextChanged, tscAMEEsc.SelectedIndexChanged, tscAMEInt.SelectedIndexChanged, tscAMEMom.SelectedIndexChanged
        ActivarBotonAME()
    End Sub

    ' Shows the chosen scenario, intensity and moment of the chosen file.
    Private Sub tsbAMEAct_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbAMEAct.Click
        ' The three indices are read before anything changes, because the refresh below can change
        ' what the lists show.
        Dim Esc As Integer = tscAMEEsc.SelectedIndex, Int As Integer = tscAMEInt.SelectedIndex, Mom As Integer = tscAMEMom.SelectedIndex
        Dim G As SAIGView.Grilla = SAIGView.Grillas(tscAMEFile.SelectedIndex)
        ' WinOcupada here is paired with WinLibre at the end of the method.
        WinOcupada()
        If Not G.Visible Then G.Visible = SAIGView.YesNo.Yes
        ' AnulActGrilla is raised while the three properties are set, so handlers that check it,
        ' such as tscAMEPal_SelectedIndexChanged, skip their work. The map is then refreshed once
        ' through saigConPLANO_GrillaCAMBIO.
        AnulActGrilla = True
        G.Escenario = Esc
        G.Intensidad = Int
        G.Momento = Mom
        AnulActGrilla = False
        saigConPLANO_GrillaCAMBIO()
        ' The lists are set back to the indices read at the start, whatever the refresh left in
        ' them.
        tscAMEEsc.SelectedIndex = Esc
        tscAMEInt.SelectedIndex = Int
        tscAMEMom.SelectedIndex = Mom
        WinLibre()
    End Sub

    Private Sub tsbAMEAnt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbAMEAnt.Click, tsbAMESig.Click
        ' The next-scenario button adds 1 and the previous-scenario button subtracts 1, and the
        ' new scenario is shown through tsbAMEAct_Click.
        Dim I As Integer = tscAMEEsc.SelectedIndex + If(sender Is tsbAMESig, 1, -1)
        ' Past the first or last scenario nothing happens, so stepping stops at the ends.
        If I < 0 Or I >= tscAMEEsc.Items.Count Then Exit Sub
        tscAMEEsc.SelectedIndex = I
        tsbAMEAct_Click(sender, e)
    End Sub

    ' Isolines of the active grid at the step given (none when the button is off).
    Private Sub tsbAMElin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbAMElin.Click
        ' A step of 0 is what turns the isolines off.
        saigConPLANO.GrillaActiva.Paso = If(tsbAMElin.Checked, ValNum(tstAMEPaso.Text), 0)
    End Sub

    Private Sub tstAMEPaso_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tstAMEPaso.KeyUp
        If e.KeyCode <> Keys.Enter Or saigConPLANO.GrillaActiva Is Nothing Then Exit Sub
        ' Enter sets the button from the typed step: a value above 0 turns isolines on, and 0 or
        ' less turns them off.
        tsbAMElin.Checked = ValNum(tstAMEPaso.Text) > 0
        tsbAMElin_Click(sender, e)
    End Sub

    Private Sub tscAMEPal_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tscAMEPal.SelectedIndexChanged
        If AnulActGrilla Or saigConPLANO.GrillaActiva Is Nothing Then Exit Sub
        ' The scale is estimated before the grid is recalculated, and then the map is redrawn.
        EstimarEscala()
        saigConPLANO.GrillaActiva.Recalcular()
        SAIGView.Redibujar(, True, True, True, True)
    End Sub

    Private Sub tsbAMEProp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbAMEProp.Click
        ' The active grid becomes the object that the shared properties handler edits.
        ObjEdit = saigConPLANO.GrillaActiva
        btConProp_Click(sender, e)
    End Sub

    Private Sub tsbAMEEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbAMEEdit.Click
        SAIGView.Grillas(tscAMEFile.SelectedIndex).VentanaMetadatos(False)
    End Sub

    Private Sub tsbExpEsc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbExpEsc.Click
        ' The suggested name carries one-based indices, for example Nombre[ESC_2_INT_1_MOM_3].grd
        ' for the second scenario, first intensity and third moment.
        sfdSaveFile.FileName = SAIGView.Grillas(tscAMEFile.SelectedIndex).Nombre & "[ESC_" & tscAMEEsc.SelectedIndex + 1 & "_INT_" & tscAMEInt.SelectedIndex + 1 & "_MOM_" & tscAMEMom.SelectedIndex + 1 & "].grd"
        sfdSaveFile.Filter = "Surfer (*.grd)|*.grd"
        sfdSaveFile.DefaultExt = "grd"
        ' The file is written only when the dialog returns OK.
        If sfdSaveFile.ShowDialog(Me) = DialogResult.OK Then ExportarEscenario(sfdSaveFile.FileName)
    End Sub

    ''' <summary>
    ''' Writes the scenario, intensity and moment chosen in the hazard toolbar as a Surfer grid at
    ''' the file's own node spacing.
    ''' </summary>
    Public Function ExportarEscenario(ByVal Archivo As String) As Boolean
        Dim G As SAIGView.Grilla = SAIGView.Grillas(tscAMEFile.SelectedIndex)
        ' The node spacing is the extent divided by the number of data cells on each axis: LMinX
        ' 0, LMaxX 1000 and NumDATX 100 give 10.
        Return G.ExportGRD(Archivo, tscAMEEsc.SelectedIndex, tscAMEInt.SelectedIndex, tscAMEMom.SelectedIndex, (G.LMaxX - G.LMinX) / G.NumDATX, (G.LMaxY - G.LMinY) / G.NumDATY)
    End Function

    ' The animation of the combinations chosen in the hazard panel, read as the point curve
    ' reads them (btApliPunCal_Click).
    Private Sub btAniAme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAniAme.Click
        If cbArcAME.SelectedIndex < 0 Then Exit Sub
        Dim G As SAIGView.Grilla = SAIGView.Grillas(cbArcAME.SelectedIndex)
        ' Every scenario, intensity and moment index is combined, with scenario outermost; 2
        ' scenarios, 3 intensities and 1 moment give 6 combinations.
        Dim Comb As New List(Of Integer())
        For Each Esc As Integer In IndicesAME(cbEscAME, G.NumEsc)
            For Each Int As Integer In IndicesAME(cbIntAME, G.NumInt)
                For Each Mom As Integer In IndicesAME(cbMomAME, G.NumMom)
                    Comb.Add({Esc, Int, Mom})
                Next
            Next
        Next
        Dim Ani As New frmAniAME
        ' CombGraf holds row 0 for scenarios, row 1 for intensities and row 2 for moments, with
        ' one column per combination, in the order built above.
        ReDim Ani.CombGraf(2, Comb.Count - 1)
        For I As Integer = 0 To Comb.Count - 1
            For K As Integer = 0 To 2
                Ani.CombGraf(K, I) = Comb(I)(K)
            Next
        Next
        Ani.BanAni = True
        Ani.Show(Me)
    End Sub

    ' Empty: all; PRIMERA/ÚLTIMA: the first/last; the item chosen: its index; else a list of
    ' numbers counted from 1 ("1-3;5").
    Private Function IndicesAME(ByVal Lista As ComboBox, ByVal Ultimo As Integer) As Integer()
        Dim Indices() As Integer = {}
        ' The typed text is upper-cased before it is compared with each case.
        Select Case UCase(Lista.Text)
            Case ""
                Indices = Enumerable.Range(0, Ultimo + 1).ToArray
            ' The resource strings are compared as stored, so they match only when they are
            ' written in upper case.
            Case My.Resources.ModPrin.ProyPrinTxt75
                Indices = {0}
            Case My.Resources.ModPrin.ProyPrinTxt76
                Indices = {Ultimo}
            ' The text matches the item chosen in the list (ignoring case), so that item's own
            ' index is used.
            Case UCase(CStr(Lista.SelectedItem))
                Indices = {Lista.SelectedIndex}
            Case Else
                ' ArregloCodIndx fills Indices from the typed list text.
                SAIG.modManFiles.ArregloCodIndx(Lista.Text, Indices)
                Indices = Indices.Select(Function(n) n - 1).ToArray ' typed from 1, as the list shows them
        End Select
        Return Indices
    End Function

    ' The calculation wizard at its results page, or at its export page.
    Private Sub btAbrirRiesgo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAbrirRiesgo.Click, mnuEXPAme.Click
        With New frmConfCAL
            ' Page 4 is opened from the export menu and page 2 from the button.
            .ContHOJA = If(sender Is mnuEXPAme, 4, 2)
            .ShowDialog(Me)
            .Dispose()
        End With
        ' WinLibre runs after the dialog has closed and been disposed.
        WinLibre()
    End Sub

#End Region

#Region "Árbol del cálculo"

    ' By node: kind of analysis (multi-hazard, scenarios, the scenario chosen in frmEscCal);
    ' hazards and exposure layers in or out of the calculation; a hazard's vulnerability file; a
    ' result field coloured on its layer; a result file opened.
    Private Sub tvExpCal_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles tvExpCal.NodeMouseDoubleClick
        Dim Nombre As String = e.Node.Name
        If Nombre = "MULTI-RIESGO_0" Then
            Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo
        ElseIf Nombre = "MULTI-RIESGO_1" Then
            Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.SinEscenario
        ElseIf Nombre = "MULTI-RIESGO_2" Then
            ' Only the first grid with SelRiesgo set supplies the scenario names; Exit For stops
            ' after it.
            For I As Integer = 0 To SAIGView.Grillas.Count
                If Not SAIGView.Grillas(I).SelRiesgo Then Continue For
                ' The array is sized by NumEsc as its upper bound, so it holds NumEsc + 1 names.
                Dim Escenarios(SAIGView.Grillas(I).NumEsc) As String
                For K As Integer = 0 To UBound(Escenarios)
                    Escenarios(K) = SAIGView.Grillas(I).NomEscenario(K)
                Next
                With New frmEscCal
                    .Escenarios = Escenarios
                    .ShowDialog(Me)
                End With
                Exit For
            Next
        ElseIf Nombre Like "AMENAZA_*" Then
            ' The node's Tag holds the grid's index, and each double-click flips its inclusion in
            ' the calculation.
            SAIGView.Grillas(CInt(e.Node.Tag)).SelRiesgo = Not SAIGView.Grillas(CInt(e.Node.Tag)).SelRiesgo
        ElseIf Nombre Like "INFRAESTRUCTURA_*" Then
            SAIGView.Capas(CInt(e.Node.Tag)).SelRiesgo = Not SAIGView.Capas(CInt(e.Node.Tag)).SelRiesgo
        ElseIf Nombre Like "VULNERABILIDAD_*" Then
            ofdOpenFile.FileName = ""
            ofdOpenFile.Multiselect = False
            ofdOpenFile.Title = My.Resources.ModVentanas.ConfBusVul1
            ofdOpenFile.Filter = My.Resources.ModVentanas.ConfBusVul2
            If ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then SAIGView.Grillas(CInt(e.Node.Tag)).Vulnerabilidad = ofdOpenFile.FileName
            ' The project tree is rebuilt even when the dialog is cancelled.
            CrearArbolProyACT()
        ElseIf Nombre Like "RESULTADOS_CAP_*_COLDAT_*" Then
            ' With a limit of 2 the field part keeps everything after the first "_COLDAT_". For
            ' "RESULTADOS_CAP_3_COLDAT_X", Partes(0) is "RESULTADOS_CAP_3", and Mid from position
            ' 16, just past the 15 characters of "RESULTADOS_CAP_", gives layer 3.
            Dim Partes() As String = Split(Nombre, "_COLDAT_", 2)
            SAIGView.Capas(CInt(Mid(Partes(0), 16))).FondoAsoc = Partes(1)
            saigConPLANO.Regenerar()
        ElseIf Nombre = "FILE_RESULTADOS" Then
            ' Process.Start opens the file in the program the system associates with its type.
            Process.Start(CStr(e.Node.Tag))
        End If
        ' The tree is redrawn after every double-click, whichever node it hit.
        RedibujarArbolProyACT()
    End Sub

#End Region

End Class
