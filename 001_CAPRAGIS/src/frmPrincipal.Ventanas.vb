' Main-form handlers keep the map view, its grid and layer data, and the toolbars and panels in
' step with each other. Grid events from saigConPLANO set the grid toolbar from the first visible
' grid, and they share the AnulActGrilla flag so those updates don't reapply grid changes.
' Calculation, result and update buttons check the project files before opening dialogs or
' external programs. Record buttons on the data tabs map the current row of a layer's table to a
' shape, select it and center the view on its extent.
Option Explicit On

Imports SAIG

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region
    ''' <summary>
    ''' Applies the grid changes, rescales and redraws the view, then rebuilds the tree. It does
    ''' nothing while AnulActGrilla is set, which saigConPLANO_GrillaON does while it fills the grid
    ''' toolbar.
    ''' </summary>
    Public Sub saigConPLANO_GrillaCAMBIO() Handles saigConPLANO.GrillaCAMBIO
        If AnulActGrilla Then Exit Sub
        saigConPLANO.GrillaActiva.AplicarCambios()
        EstimarEscala()
        SAIGView.Redibujar(, True, True, True, True)
        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt32
        RedibujarArbol()
    End Sub
    ''' <summary>
    ''' Handles both switching on and switching off. It sets the toolbar from the first visible
    ''' grid, or clears and disables it when no grid is visible.
    ''' </summary>
    Public Sub saigConPLANO_GrillaON(ByRef GrillaOrigen As SAIGView.Grilla) Handles saigConPLANO.GrillaON, saigConPLANO.GrillaOFF
        Dim i As Integer
        Dim Colores() As Single

        ' Raised so that any GrillaCAMBIO that fires while the toolbar is being filled returns at
        ' once. It is lowered again on both exit paths.
        AnulActGrilla = True
        tscAMEFile.SelectedIndex = -1
        For i = 0 To SAIGView.Grillas.Count
            If SAIGView.Grillas(i).Visible Then
                tscAMEFile.SelectedIndex = i
                Exit For
            End If
        Next i
        ' When the loop runs to its end without Exit For, i is left at Count + 1. That value is
        ' the sign that no visible grid was found.
        If i > SAIGView.Grillas.Count Then
            tsbAMEAlt.Enabled = False
            tsbAMEBaj.Enabled = False
            tsbAMEMed.Enabled = False
            tsbAMEAlt.Checked = False
            tsbAMEBaj.Checked = False
            tsbAMEMed.Checked = False
            tscAMEPal.SelectedIndex = -1
            AnulActGrilla = False
            SAIGView.Redibujar(, True, True, True, True)
            Exit Sub
        End If
        tsbAMEAlt.Enabled = True
        tsbAMEBaj.Enabled = True
        tsbAMEMed.Enabled = True
        tsVisualAME.Enabled = True
        ' The three buttons act as one choice. A Media grid with RefVista checks Alt, a Media grid
        ' without it checks Med, and any other weighting checks Baj.
        If SAIGView.Grillas(i).Ponderado = SAIGView.resSAIG.Media And SAIGView.Grillas(i).RefVista Then
            tsbAMEAlt.Checked = True
            tsbAMEBaj.Checked = False
            tsbAMEMed.Checked = False
        ElseIf SAIGView.Grillas(i).Ponderado = SAIGView.resSAIG.Media And Not SAIGView.Grillas(i).RefVista Then
            tsbAMEAlt.Checked = False
            tsbAMEBaj.Checked = False
            tsbAMEMed.Checked = True
        Else
            tsbAMEAlt.Checked = False
            tsbAMEBaj.Checked = True
            tsbAMEMed.Checked = False
        End If
        ' The palette's range array is compared at both ends with the grid's limits. If it spans
        ' LMinZ to LMaxZ, index 1 is chosen. If it spans MinDatos to MaxDatos, index 2 is chosen.
        ' Otherwise index 0 is chosen, so a palette from 0 to 100 on a grid whose LMinZ/LMaxZ are
        ' 0/100 selects 1.
        Colores = CType(SAIGView.Grillas(i).Paleta.Rangos, Single())
        If SAIGView.Grillas(i).LMaxZ = Colores(UBound(Colores)) And SAIGView.Grillas(i).LMinZ = Colores(0) Then
            tscAMEPal.SelectedIndex = 1
        ElseIf SAIGView.Grillas(i).MaxDatos = Colores(UBound(Colores)) And SAIGView.Grillas(i).MinDatos = Colores(0) Then
            tscAMEPal.SelectedIndex = 2
        Else
            tscAMEPal.SelectedIndex = 0
        End If
        RedibujarArbol()
        tstAMEPaso.Text = saigConPLANO.GrillaActiva.Paso
        ' A positive step on the active grid checks the line button. A step of zero or less leaves
        ' it unchecked.
        If saigConPLANO.GrillaActiva.Paso > 0 Then
            tsbAMElin.Checked = True
        Else
            tsbAMElin.Checked = False
        End If

        AnulActGrilla = False
        SAIGView.Redibujar(, True, True, True, True)
    End Sub
    ''' <summary>
    ''' Runs only once a total calculation exists. For each layer that is both infrastructure and
    ''' selected for risk, it joins every output DBF of that layer to the layer's shape. Then it
    ''' refreshes the layer's fields and the plan.
    ''' </summary>
    Public Sub VINCULAR_RESULTADOS()
        Dim c As Integer
        Dim ArchivosDBF(1) As String
        Dim d As Integer
        Dim ArchDBF As String
        Dim Label As String
        Dim ObjetoData As Object

        If Proyecto.Totalcálculo Then
            ArchivosDBF(0) = "_Riesgo.dbf"
            ArchivosDBF(1) = "_Escenario "

            For c = 0 To SAIGView.Capas.Count
                If SAIGView.Capas(c).Infraestructura And SAIGView.Capas(c).SelRiesgo Then
                    ' The data grid whose Tag equals the layer index is unbound before the join.
                    ' Its source is kept in ObjetoData so it can be rebound once the fields
                    ' change.
                    For d = 0 To ConDatGrid
                        If DataGrids(d).Tag = c Then
                            ObjetoData = DataGrids(d).DataSource
                            DataGrids(d).DataSource = Nothing
                            Exit For
                        End If
                    Next d
                    For Each ArchDBF In Proyecto.ArchivoSalida(SAIGView.Capas(c))
                        ' The risk file gets the label "(TOT)". Any other file is labeled from the
                        ' text after its last space with the last four characters removed. For
                        ' example, "… 3.dbf" gives "3", which goes through ValNum into "(ESC …)".
                        If InStr(UCase(ArchDBF), "_RIESGO.DBF") > 0 Then
                            Label = "(TOT)"
                        Else
                            Label = Mid(ArchDBF, InStrRev(ArchDBF, " ") + 1)
                            Label = Mid(Label, 1, Len(Label) - 4)
                            Label = "(ESC " & ValNum(Label) & ")"
                        End If
                        SAIGView.Capas(c).ShapeAsoc.UnirTabla(ArchDBF, Label, 1)
                    Next ArchDBF
                    SAIGView.Capas(c).ActualizarCampos()
                    For d = 0 To ConDatGrid
                        If DataGrids(d).Tag = c Then
                            DataGrids(d).DataSource = ObjetoData
                            Exit For
                        End If
                    Next d
                End If
            Next c
            Actual_PLANO()
        End If
    End Sub
    ''' <summary>
    ''' Refreshes a grid by unbinding it and rebinding the same DataSet and DataMember. Two
    ''' garbage-collection passes and a DoEvents run between the two steps. The DataSource must be a
    ''' DataSet, or the CType cast throws.
    ''' </summary>
    Private Sub ActualGrilla(ByRef Grilla As DataGrid)
        Dim Conj As DataSet
        Dim TablaNAME As String

        If Not IsNothing(Grilla) Then
            Conj = CType(Grilla.DataSource, DataSet)
            TablaNAME = Grilla.DataMember
            Grilla.DataMember = ""
            Grilla.DataSource = Nothing
            Try
                System.GC.WaitForPendingFinalizers()
                System.GC.Collect()
            Catch
            End Try
            Try
                System.GC.WaitForPendingFinalizers()
                System.GC.Collect()
            Catch
            End Try
            Application.DoEvents()
            Grilla.DataSource = Conj
            Grilla.DataMember = TablaNAME
            Grilla.Update()
            Conj = Nothing
        End If
    End Sub

    Private Sub cbVisAME1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbVisAME1.CheckedChanged, cbVisAME2.CheckedChanged
        ' The Static flag lasts across calls and blocks re-entry. Setting Checked inside the
        ' handler raises CheckedChanged again on both boxes.
        Static ActivoCTRL As Boolean = False

        If ActivoCTRL = False Then
            ActivoCTRL = True
            ' A click on cbVisAME1 brings PanCon4 to the front. A click on the other box brings
            ' PanCon1 to the front.
            If sender Is cbVisAME1 Then
                PanCon1.Visible = False
                PanCon4.BringToFront()
                PanCon4.Visible = True
                cbVisAME1.Checked = False
                cbVisAME2.Checked = True
            Else
                PanCon4.Visible = False
                PanCon1.BringToFront()
                PanCon1.Visible = True
                cbVisAME2.Checked = True
                cbVisAME1.Checked = False
            End If
            ActivoCTRL = False
        End If
    End Sub

    ''' <summary>
    ''' Empties the search, filter and statistics controls on the data panel. It also disables the
    ''' previous/next record buttons.
    ''' </summary>
    Private Sub ResetWindow()
        cbTablasDisp1.SelectedIndex = -1
        cbParBus.SelectedIndex = -1
        cbComBUS.SelectedIndex = -1
        txBusCri.Text = ""
        btAntReg.Enabled = False
        btSigReg.Enabled = False
        cbTablasDisp3.SelectedIndex = -1
        cbParFIL.SelectedIndex = -1
        cbOpeFIL.SelectedIndex = -1
        tbValFilt.Text = ""
        ' The integer 1 converts to True here.
        rbTipFil1.Checked = 1
        chActFiltro.Checked = False
        lbFiltLista.Items.Clear()
        cbTablasDisp2.SelectedIndex = -1
        cbVarAna.SelectedIndex = -1
        txMaxEst.Text = ""
        txMinEst.Text = ""
        txPromEst.Text = ""
        txDesEst.Text = ""
        pbGrafEst.Image = Nothing
    End Sub
    ''' <summary>
    ''' With the default False, the file, project and edit menus, the main tools and the plan
    ''' control are all disabled. Passing True enables them. Either way the data panel is reset.
    ''' </summary>
    Public Sub WinPorDEFECTO(Optional ByVal EstadoOFF As Boolean = False)

        mnuAbrirFile.Enabled = EstadoOFF
        mnuConfImp.Enabled = EstadoOFF
        mnuImpVis.Enabled = EstadoOFF
        mnuGuarProy.Enabled = EstadoOFF
        mnuGuarComo.Enabled = EstadoOFF
        mnuProyDES.Enabled = EstadoOFF
        mnuProyCAL.Enabled = EstadoOFF
        mnuProyCONF.Enabled = EstadoOFF
        mnuProyWIZ.Enabled = EstadoOFF
        mnuEdicion.Enabled = EstadoOFF

        tsbGuarProy.Enabled = EstadoOFF
        tsbAbrirFILE.Enabled = EstadoOFF
        tbsCopiarImag.Enabled = EstadoOFF
        tbsImprimir.Enabled = EstadoOFF
        tsVisualizacion.Enabled = EstadoOFF
        btGuardarProy.Enabled = EstadoOFF
        btAbrirRiesgo.Enabled = EstadoOFF
        saigConPLANO.Enabled = EstadoOFF

        ResetWindow()
    End Sub

    ''' <summary>
    ''' The graphic and information buttons act as a pair. Each one unchecks the other and sets the
    ''' plan tool, either as the value -1 cast to Comandos or as ComandoNADA. Both also clear the
    ''' zoom and move buttons.
    ''' </summary>
    Private Sub tsbModoGraf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbModoGraf.Click, tsbModoInf.Click
        If sender Is tsbModoGraf Then
            tsbModoInf.Checked = False
            saigConPLANO.Herramienta = CType(-1, SAIGView.Comandos)
        Else
            tsbModoGraf.Checked = False
            saigConPLANO.Herramienta = SAIGView.Comandos.ComandoNADA
        End If
        tsbZoomDina.Checked = False
        tsbZoomWIN.Checked = False
        tsbZoomEXT.Checked = False
        tsbMovWIN.Checked = False
        WinLibre()
    End Sub

    ''' <summary>
    ''' Copies each panel's visibility into the check state of its toolbar button. The four toggle
    ''' handlers below call it after they change visibility.
    ''' </summary>
    Private Sub ActBotonesHerra()
        tsbExpDat.Checked = pnExpDat.Visible
        tsbVisDat.Checked = pnGridDat.Visible
        tsbMagHerr.Checked = pnGruHer.Visible
        tsbAsisCALC.Checked = pnAsisCALC.Visible
        tsHerramientas.Refresh()
    End Sub

    Private Sub mnuVerAsisCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVerAsisCalc.Click, tsbAsisCALC.Click
        Me.SuspendLayout()
        saigConPLANO.SuspendLayout()
        With pnAsisCALC.Parent
            ' A panel whose parent is the frmVenHerr window is shown or hidden through that
            ' parent. Otherwise the panel itself is toggled. Layout is suspended around the change
            ' so the form re-lays out only once.
            If .name <> "frmVenHerr" Then
                pnAsisCALC.Visible = (Not pnAsisCALC.Visible)
            Else
                .Visible = Not .Visible
            End If
        End With
        ActBotonesHerra()
        Me.ResumeLayout(True)
        saigConPLANO.ResumeLayout(True)
    End Sub

    Private Sub mnuMagHer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMagHerr.Click, mnuMagHer.Click
        Me.SuspendLayout()
        saigConPLANO.SuspendLayout()
        With pnGruHer.Parent
            If .name <> "frmVenHerr" Then
                pnGruHer.Visible = (Not pnGruHer.Visible)
            Else
                .Visible = Not .Visible
            End If
        End With
        ActBotonesHerra()
        Me.ResumeLayout(True)
        saigConPLANO.ResumeLayout(True)
    End Sub

    Private Sub mnuVerGrilla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbVisDat.Click, mnuVerGrilla.Click
        Me.SuspendLayout()
        saigConPLANO.SuspendLayout()
        With pnGridDat.Parent
            If .name <> "frmVenHerr" Then
                pnGridDat.Visible = (Not pnGridDat.Visible)
            Else
                .Visible = Not .Visible
            End If
        End With
        ActBotonesHerra()
        Me.ResumeLayout(True)
        saigConPLANO.ResumeLayout(True)
    End Sub

    Private Sub mnuVerExpDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExpDat.Click, mnuVerExpDat.Click
        Me.SuspendLayout()
        saigConPLANO.SuspendLayout()
        With pnExpDat.Parent
            If .name <> "frmVenHerr" Then
                pnExpDat.Visible = (Not pnExpDat.Visible)
            Else
                .Visible = Not .Visible
            End If
        End With
        ActBotonesHerra()
        Me.ResumeLayout(True)
        saigConPLANO.ResumeLayout(True)
    End Sub

    Private Sub btZoomCapa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btZoomCapa.Click
        If IsNothing(ObjEdit) Then Exit Sub

        ' Width and height come from the edit object's extent. For example, LMinX 10 and LMaxX 30
        ' give a width of 20.
        SAIGView.CentrarVentana(ObjEdit.LMinX, ObjEdit.LMinY, ObjEdit.LMaxX - ObjEdit.LMinX, ObjEdit.LMaxY - ObjEdit.LMinY)
        SAIGView.Redibujar(, True, True, True, True)
    End Sub

    Private Sub btExpFunVun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExpFunVun.Click
        With New frmExpVul
            .ShowDialog(Me)
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Both buttons open frmConfCAL. EjecCapra is True only when the sender is btCalPer.
    ''' </summary>
    Protected Friend Sub btAsisCAL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAsisCAL.Click, btCalPer.Click
        Dim c As Integer
        Dim Error1 As String = ""

        c = 0
        CrearArbolProyACT()
        ' The ElseIf chain stops at the first problem, so at most one numbered error is collected.
        ' An empty description does not count as an error: it sends the user to project
        ' configuration instead.
        If Proyecto.Archivo = "" Then
            c = c + 1
            Error1 = (Error1 & vbCrLf) & "[" & c & My.Resources.ModPrin.ProyPrinTxt56
        ElseIf Not My.Computer.FileSystem.FileExists(Proyecto.Archivo) Then
            c = c + 1
            Error1 = (Error1 & vbCrLf) & "[" & c & My.Resources.ModPrin.ProyPrinTxt57
        ElseIf Proyecto.Descrip = "" Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt163
            Beep()
            btConfProy_Click(Nothing, Nothing)
            Exit Sub
        End If

        If c > 0 Then
            MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt58 & vbCrLf & Error1, 65), MsgBoxStyle.Critical)
        Else
            With New frmConfCAL
                .EjecCapra = (sender Is btCalPer)
                .ShowDialog(Me)
                .Dispose()
            End With
            WinLibre()
        End If

    End Sub

    Private Sub btGrafPML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrafPML.Click
        Dim ArchRAIZ As String
        Dim FTOT As String
        Dim FHUMA As String

        ' Results are shown only when a total calculation exists and both the _Total.res and
        ' _Humana.res files exist next to the project's root name. frmResultados opens only if
        ' Inicia succeeds.
        If Proyecto.Totalcálculo = 0 Then
            MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt59, 50), MsgBoxStyle.Exclamation)
        Else
            ArchRAIZ = NombreRAIZ(Proyecto.Archivo)
            FTOT = (ArchRAIZ & "_Total.res")
            FHUMA = (ArchRAIZ & "_Humana.res")
            If My.Computer.FileSystem.FileExists(FTOT) = False Or My.Computer.FileSystem.FileExists(FHUMA) = False Then
                MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt60, 50), MsgBoxStyle.Exclamation)
            Else
                If frmResultados.Inicia(ArchRAIZ) Then
                    frmResultados.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    Private Sub tsbActual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbActual.Click, mnuBusACT.Click
        Dim FilePROM As String

        FilePROM = System.Windows.Forms.Application.ExecutablePath
        ' Keeps the executable's folder up to and including the last backslash. For example,
        ' "C:\App\x.exe" becomes "C:\App\".
        FilePROM = FilePROM.Substring(0, FilePROM.LastIndexOf("\") + 1)

        Try
            ' Shell throws if the program can't be started, and the Catch turns that into a
            ' message.
            Shell(FilePROM & "ActCAPRA.exe", AppWinStyle.NormalFocus)
        Catch
            MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt33, 50), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub tsbAyuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAyuda.Click, mnuContAyuda.Click
        Help.ShowHelp(Me, hpAyuda.HelpNamespace)
    End Sub
    ''' <summary>
    ''' Works only on a visible data tab whose index is within ConDatGrid and whose grid has loaded.
    ''' The tab's Tag gives the layer index.
    ''' </summary>
    Private Sub btUbiReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUbiReg.Click
        Dim NumTab As Integer
        Dim Capa As Integer
        Dim TablaObj As DataTable
        Dim RegOBJ As Integer
        Dim IdObjeto As Integer
        Dim XMin As Single
        Dim XMax As Single
        Dim YMin As Single
        Dim YMax As Single

        If Not tabDatos.Visible Then Exit Sub
        NumTab = tabDatos.SelectedIndex
        If NumTab > ConDatGrid Then Exit Sub

        If Not DataGridsLoad(NumTab) Then Exit Sub

        Capa = ValNum(tabDatos.TabPages(NumTab).Tag)
        If Not IsNothing(SAIGView.Capas(Capa).TablaAsociada) Then
            RegOBJ = SAIGView.Capas(Capa).TablaAsociada.CurrentCell.RowNumber
            TablaObj = SAIGView.Capas(Capa).TablaObjetos
            Try
                ' The object ID is read from column 0 of the current row. If that read fails, a
                ' status message is shown and nothing is selected.
                IdObjeto = SAIGView.Capas(Capa).TablaAsociada.Item(RegOBJ, 0)
            Catch ex As Exception
                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt37
                Exit Sub
            End Try
            ' The selection is cleared before the ID is checked. The ID is tried against the
            ' polylines first and then against the circles. If it is larger than both counts, the
            ' method exits without redrawing.
            SAIGView.Capas(Capa).AnularSelección()
            If SAIGView.Capas(Capa).CapPoliLineas.Count >= IdObjeto Then
                SAIGView.Capas(Capa).CapPoliLineas(IdObjeto).Seleccionada = SAIGView.TipoSelección.Total
                XMin = SAIGView.Capas(Capa).CapPoliLineas(IdObjeto).MinX
                XMax = SAIGView.Capas(Capa).CapPoliLineas(IdObjeto).MaxX
                YMin = SAIGView.Capas(Capa).CapPoliLineas(IdObjeto).MinY
                YMax = SAIGView.Capas(Capa).CapPoliLineas(IdObjeto).MaxY
            ElseIf SAIGView.Capas(Capa).CapCirculos.Count >= IdObjeto Then
                SAIGView.Capas(Capa).CapCirculos(IdObjeto).Seleccionada = SAIGView.TipoSelección.Total
                XMin = SAIGView.Capas(Capa).CapCirculos(IdObjeto).MinX
                XMax = SAIGView.Capas(Capa).CapCirculos(IdObjeto).MaxX
                YMin = SAIGView.Capas(Capa).CapCirculos(IdObjeto).MinY
                YMax = SAIGView.Capas(Capa).CapCirculos(IdObjeto).MaxY
            Else
                Exit Sub
            End If
            SAIGView.CentrarVentana(XMin, YMin, XMax - XMin, YMax - YMin)
            SAIGView.Redibujar(, True, True, True, True)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same tab checks as btUbiReg_Click, then clears the whole selection on the tab's
    ''' layer and redraws.
    ''' </summary>
    Private Sub btAnuSelReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAnuSelReg.Click
        Dim NumTab As Integer
        Dim Capa As Integer
        Dim TablaObj As DataTable

        If Not tabDatos.Visible Then Exit Sub
        NumTab = tabDatos.SelectedIndex
        If NumTab > ConDatGrid Then Exit Sub
        If Not DataGridsLoad(NumTab) Then Exit Sub

        Capa = ValNum(tabDatos.TabPages(NumTab).Tag)
        TablaObj = SAIGView.Capas(Capa).TablaObjetos
        SAIGView.Capas(Capa).AnularSelección()
        SAIGView.Redibujar(, True, True, True, True)
    End Sub

    Public Sub btGuaShape_Click(sender As Object, e As EventArgs) Handles btGuaShape.Click
        Dim Posicion As Point

        ' The cursor position is converted to form coordinates. The menu then opens 50 pixels
        ' above it.
        Posicion = Me.PointToClient(System.Windows.Forms.Cursor.Position)
        Posicion.Y = Posicion.Y - 50
        cmsMenuGuar.Show(Me, Posicion)
    End Sub

End Class
