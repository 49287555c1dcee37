Imports SAIG
Imports SAIG.SAIGView

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Menus_Contextuales"

    '***Ejecutar la rutina de seleccion del menos contextual
    Private Sub tvExpCal_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvExpCal.NodeMouseClick

        Dim BotGen As ToolStripMenuItem

        If InStr(e.Node.Name, "EFECSITIO") > 0 Then
            ' Site effects and the clipping area cannot be changed while Proyecto.Totalcálculo is
            ' set.
            If Proyecto.Totalcálculo Then
                EstadoMensaje.Text = My.Resources.ModPrin.PrinExpCAL1 '"EN LA EXPLORACIÓN DE CÁLCULO EL MODIFICAR LOS SITIOS DE EFECTO NO ES PERMITIDO"_
                Beep()
                Exit Sub
            End If

            ' UBound is -1 for the zero-length list made by ReDim (-1), so "remove all" is
            ' disabled when nothing is loaded.
            If UBound(Proyecto.EfecSitio) < 0 Then
                tsmiEliminarTodos.Enabled = False
            Else
                tsmiEliminarTodos.Enabled = True
            End If

            ' Node names starting with "DIR" turn off single removal. The removal itself reads
            ' SelectedNode.Tag.
            If Mid(e.Node.Name, 1, 3) = "DIR" Then
                tsmiEliminar.Enabled = False
            Else
                tsmiEliminar.Enabled = True
            End If
            cmsEfectosSitio.Show(New Point(MousePosition.X, MousePosition.Y))

        ElseIf InStr(e.Node.Name, "AREARECORTE") > 0 Then
            If Proyecto.Totalcálculo Then
                EstadoMensaje.Text = My.Resources.ModPrin.PrinExpCAL1 '"EN LA EXPLORACIÓN DE CÁLCULO EL MODIFICAR EL ÁREA DE RECORTE NO ES PERMITIDO"
                Beep()
                Exit Sub
            End If

            ' The menu is rebuilt on every right-click so it always reflects the current layers.
            ' Handlers attach to the new items only.
            cmsSHPRecor.Items.Clear()

            'LLenar la lista con las capas disponibles
            For o As Int32 = 0 To SAIGView.Capas.Count
                If Not IsNothing(SAIGView.Capas(o).ShapeAsoc) Then
                    cmsSHPRecor.Items.Add(NombreFILE(NomDirCorto(SAIGView.Capas(o).ShapeAsoc.Archivo, 50)))
                    BotGen = DirectCast(cmsSHPRecor.Items(cmsSHPRecor.Items.Count - 1), ToolStripMenuItem)
                    BotGen.CheckOnClick = False
                    BotGen.Tag = "CAPA_" & o
                    If UCase(SAIGView.Capas(o).ShapeAsoc.Archivo) = UCase(Proyecto.MascaraCAL) Then
                        BotGen.Checked = True
                        ' The current mask keeps its check mark, and its tag is replaced so it no
                        ' longer carries a layer index.
                        BotGen.Tag = "ACTUAL"
                    End If
                    AddHandler BotGen.Click, AddressOf SeleccionICONO_Click
                End If
            Next

            ' A "-" item added to a context menu strip becomes a separator. The casts to
            ' ToolStripMenuItem are only applied to the text items.
            cmsSHPRecor.Items.Add("-")

            cmsSHPRecor.Items.Add(My.Resources.ModPrin.VenPrinAreCal2) 'Buscar
            BotGen = DirectCast(cmsSHPRecor.Items(cmsSHPRecor.Items.Count - 1), ToolStripMenuItem)
            BotGen.Tag = "BUSCAR"
            AddHandler BotGen.Click, AddressOf SeleccionICONO_Click

            cmsSHPRecor.Items.Add(My.Resources.ModPrin.VenPrinAreCal3) 'Eliminar
            BotGen = DirectCast(cmsSHPRecor.Items(cmsSHPRecor.Items.Count - 1), ToolStripMenuItem)
            BotGen.Tag = "ELIMINAR"
            ' Removal is offered only when the current mask file exists on disk.
            BotGen.Enabled = My.Computer.FileSystem.FileExists(Proyecto.MascaraCAL)
            AddHandler BotGen.Click, AddressOf SeleccionICONO_Click

            cmsSHPRecor.Show(New Point(MousePosition.X, MousePosition.Y))

        End If
    End Sub

    '***Ejecutar la rutina de seleccion del menos contextual de Efectos de sitio
    Friend Sub SeleccionICONO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Only the first four characters of the tag are matched, so "CAPA_n", "BUSCAR" and
        ' "ELIMINAR" select their branches. Any tag that matches no branch leaves through Case
        ' Else without refreshing the tree.
        Select Case Mid(sender.tag, 1, 4)
            Case "CAPA"
                ' Characters from position 6 onward are the layer index that follows the "CAPA_"
                ' prefix, e.g. "CAPA_3" gives 3.
                Dim ArchiTemp As String = SAIGView.Capas(CInt(Mid(sender.tag, 6))).ShapeAsoc.Archivo
                Proyecto.MascaraCAL = ArchiTemp
            Case "ACTUA"
            Case "BUSC"
                Dim Dato As String
                Dim c As Int32
                'Buscar
                ofdOpenFile.FileName = ""
                ofdOpenFile.Multiselect = False
                ofdOpenFile.Title = My.Resources.ModPrin.PrinRecAre1 '"SELECCIONE EL ARCHIVO DE ÁREA DE CÁLCULO"
                ofdOpenFile.Filter = My.Resources.ModPrin.PrinRecAre3 '"Archivos de Borde Temático (*.SHP)|*.SHP"
                ofdOpenFile.CheckFileExists = True
                ofdOpenFile.CheckPathExists = True
                ofdOpenFile.AddExtension = True
                If Not ofdOpenFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Exit Sub
                Dato = ofdOpenFile.FileNames(0)

                For c = 0 To SAIGView.Capas.Count
                    If Not IsNothing(SAIGView.Capas(c).ShapeAsoc) Then
                        If UCase(SAIGView.Capas(c).ShapeAsoc.Archivo) = UCase(Dato) Then Exit For
                    End If
                Next

                ' The mask is set before the load question, so it stays set even if the user
                ' declines to load the layer.
                Proyecto.MascaraCAL = Dato

                ' c only ends past Capas.Count when no loaded layer uses the chosen file. The
                ' variable is then reused to hold the dialog result.
                If c > SAIGView.Capas.Count Then
                    c = MsgBox(FormatStr(My.Resources.ModPrin.PrinRecAre2, 50), vbYesNo + vbQuestion) '•¿NO ESTÁ CARGADA EL BORDE ACTIVO\r\n¿DESEA CARGALO?
                    Select Case c
                        Case vbYes
                            Dim CapNue As Capa = New Capa(Dato)
                            SAIGView.Capas.Add(CapNue)


                            WinOcupada()
                            Proyecto_Abierto()

                            'Cargar el arbol de proyectos
                            CrearArbolCapas()
                    End Select
                End If

            Case "ELIM"
                Proyecto.MascaraCAL = ""
            Case Else
                Exit Sub
        End Select

        'Actualizar las etiquetas
        CrearArbolProyACT()

    End Sub

    Public Sub tsmiAdicionar_Click(sender As Object, e As EventArgs) Handles tsmiAdicionar.Click
        Dim UImportar As Int32, Efe As Int32, y As Int32
        Dim GrdTem As String
        Dim x As Int32 = -10

        'define the criterion to browse by
        ofdOpenFile.FileName = ""
        ofdOpenFile.Multiselect = True
        ofdOpenFile.Title = My.Resources.ModPrin.PrinSitEfec1 '"Seleccione los archivo que contienen los sitios de efecto"
        ofdOpenFile.Filter = My.Resources.ModPrin.PrinSitEfec2 '"Archivos Grid y file type (*.grd)|*.grd"
        ofdOpenFile.CheckFileExists = True
        ofdOpenFile.CheckPathExists = True
        ofdOpenFile.AddExtension = True

        'the user is asked for the file
        If ofdOpenFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            WinOcupada()

            For UImportar = 0 To ofdOpenFile.FileNames.Length - 1

                GrdTem = NombreRAIZ(ofdOpenFile.FileNames(UImportar))

                ' Both the .grd and the .ft file must exist next to the chosen base name.
                ' Otherwise the file is reported and skipped.
                If Not (My.Computer.FileSystem.FileExists(GrdTem + ".grd") And My.Computer.FileSystem.FileExists(GrdTem + ".ft")) Then
                    MsgBox(FormatStr(My.Resources.ModPrin.PrinAdiSit1 + vbCrLf + NomDirCorto(GrdTem, 50) + vbCrLf + My.Resources.ModPrin.PrinAdiSit2, 50), MsgBoxStyle.Exclamation) ' El sitio de efecto\r\n No se importó¿ por que ese no existe o no son un grid tipo Arcview / Arcmap
                    Continue For
                End If

                GrdTem = GrdTem + ".grd"

                'Comprobar si el sitio de efecto ya existe
                For Efe = 0 To Proyecto.EfecSitio.Length - 1
                    ' The comparison ignores case because entries are stored upper-cased. Efe only
                    ' ends at Length when no entry matched.
                    If UCase(Proyecto.EfecSitio(Efe)) = UCase(ofdOpenFile.FileNames(UImportar)) Then Exit For
                Next

                If Efe > Proyecto.EfecSitio.Length - 1 Then
                    'El sitio de efecto
                    ReDim Preserve Proyecto.EfecSitio(Proyecto.EfecSitio.Length)
                    Proyecto.EfecSitio(Proyecto.EfecSitio.Length - 1) = UCase(ofdOpenFile.FileNames(UImportar))

                    'Sino esta intersectar El sitio de efecto del area de recorte (Puede ser que los sitos de efectos esten traslapados y rebasen el area de recorte)
                    'Pedirle al usuario q desea hacer con los sobrantes
                    If x <> 2 Then
                        For y = 0 To SAIGView.Grillas.Count
                            If UCase(SAIGView.Grillas(y).Archivo) = UCase(GrdTem) Then Exit For
                        Next
                        ' The force-add prompt appears only when no loaded grid already uses this
                        ' .grd file.
                        If y > SAIGView.Grillas.Count Then
                            ' Adding the AbortRetryIgnore (2) and OkCancel (1) style values gives
                            ' 3, the Yes/No/Cancel button set, so x can be compared with
                            ' MsgBoxResult.Yes.
                            x = MsgBox(FormatStr(My.Resources.ModPrin.PrinAdiSit3 + vbCrLf + My.Resources.ModPrin.PrinAdiSit4, 50), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question) 'El sitio de efecto no tiene datos dentro del área de recorte.|¿Adicionar de manera forzada?"

                            If x = MsgBoxResult.Yes Then 'Si desea adicionar, entonces adicionar el SE a la capa de efectos de sitio
                                Dim NuevoGrid As Grilla = New Grilla(GrdTem)
                                If NuevoGrid.Archivo = "" Then
                                    MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt14 & GrdTem & My.Resources.ModPrin.ProyPrinTxt15, 50), MsgBoxStyle.Critical) '•¿El archivo:\r\n & NomDirCorto(ArchDat, 50) & \r\n+"\r\nLos datos están corrompidos.\r\nSe sugiere restaurar desde una copia de respaldo?"
                                Else
                                    ' All existing grids are hidden so the new one is the only
                                    ' visible grid.
                                    For y = 0 To SAIGView.Grillas.Count
                                        SAIGView.Grillas(y).Visible = SAIGView.YesNo.No
                                    Next
                                    SAIGView.Grillas.Add(NuevoGrid)
                                    ' The palette range mode is set before Recalcular so the
                                    ' recalculation uses it.
                                    NuevoGrid.Paleta.Expandir_Rango = TipoPaleta.Actual
                                    NuevoGrid.Recalcular()

                                    Proyecto_Abierto()

                                End If

                            End If
                        Else
                            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt16  '"El sitio de efecto ya estaba adicionado al proyecto"
                        End If
                    End If
                    If x <> 2 Then x = 7
                End If
            Next

            CrearArbolProyACT()

            'Crear el arbol de las capas del treeview
            CrearArbolCapas()

            WinLibre()
        End If
    End Sub

    Private Sub tsmiEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiEliminar.Click
        If tvExpCal.SelectedNode Is Nothing Then Exit Sub

        Dim Dato As String = tvExpCal.SelectedNode.Tag
        Dim a As Int32, tmp As Int32

        a = MsgBox(FormatStr(My.Resources.ModPrin.PrinSitEfec4, 50), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question)  '•¿ESTA SEGURO DE QUITAR EL SITIO DE EFECTO?

        If a = MsgBoxResult.Yes Then

            For a = 0 To Proyecto.EfecSitio.Length - 1
                If UCase(Proyecto.EfecSitio(a)) = UCase(Dato) Then

                    ' Later entries shift down one place and the array shrinks by one. For
                    ' example, removing "B" from A,B,C leaves A,C. Only the first match is
                    ' removed.
                    For tmp = a To Proyecto.EfecSitio.Length - 2
                        Proyecto.EfecSitio(tmp) = Proyecto.EfecSitio(tmp + 1)
                    Next
                    ReDim Preserve Proyecto.EfecSitio(Proyecto.EfecSitio.Length - 2)
                    Exit For
                End If
            Next

            'Actualizar las etiquetas
            CrearArbolProyACT()
        End If

    End Sub

    Private Sub tsmiEliminarTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiEliminarTodos.Click
        Dim a As Int32 = MsgBox(FormatStr(My.Resources.ModPrin.PrinSitEfec3, 50), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question)  '•¿DESEA ELIMINAR TODOS LOS SITIOS DE EFECTO?

        If a <> MsgBoxResult.Yes Then Exit Sub

        ReDim Proyecto.EfecSitio(-1)

        'Actualizar las etiquetas
        CrearArbolProyACT()
    End Sub

#End Region

#Region "Botones"
    '"####Levanta y baja¿ un objeto con respecto a sus vecinos"
    Private Sub btCapUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCapUp.Click, btCapDown.Click
        ' One handler serves both buttons. Objects of type Recorte are never reordered.
        If Not ObjEdit Is Nothing Then
            If ObjEdit.Tipo <> TipoDato.Recorte Then
                If sender Is btCapUp Then
                    Capas.AlFrente(ObjEdit)
                End If
                If sender Is btCapDown Then
                    Capas.AlFondo(ObjEdit)
                End If

                Redibujar(True, True, True, True, True)
                ArbolCapas.Focus()
            End If
        End If
    End Sub

    '""### Verifica si el mapa Esta listo
    Public Function ProyLISTO() As MsgBoxResult
        ' With no pending changes, Yes is returned so callers go ahead without asking.
        If Proyecto.Cambios = False Then
            Return MsgBoxResult.Yes
        End If

        Dim RTem As String, Cambios As MsgBoxResult
        RTem = NombreFILE(Proyecto.Archivo)
        If RTem = "" Then RTem = My.Resources.ModPrin.PrinProyNom '"Nuevo proyecto""

        ' The style values 1 + 2 give the Yes/No/Cancel buttons, so callers get Yes, No or Cancel
        ' back.
        Cambios = MsgBox(FormatStr(My.Resources.ModPrin.PrinProyPreg1 & RTem & My.Resources.ModPrin.PrinProyPreg2, 50), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question)  '¿El proyecto\r\n" + RTem + "\r\nha sufrido cambios.\r\n•¿Desea guardar?"
        If Cambios = MsgBoxResult.Yes Then
            If NomFileValido(Proyecto.Archivo) Then
                ' A failed save returns No rather than Yes.
                If Proyecto.Save(Proyecto.Archivo) Then
                    Return MsgBoxResult.Yes
                Else
                    Return MsgBoxResult.No
                End If
            Else
                ' With no valid file name, Save As runs first. If the name is still invalid
                ' afterwards, Cancel is returned.
                mnuGuarComo_Click(Nothing, Nothing)
                If Not NomFileValido(Proyecto.Archivo) Then Return MsgBoxResult.Cancel
            End If
        End If
        Return Cambios
    End Function

    '""### Carga las cápas que se tienen que mostrar en las tablas de datos
    Public Sub Actual_PLANO()

        WinOcupada()
        pbProgreso.Visible = True
        EstadoMensaje.Text = My.Resources.ModPrin.PrinActPlano  '"Actualizando las tablas de atributos..."
        tabDatos.Visible = False

        '#Crear el listado de capas y tablas
        pnGridDat.Refresh()

        'Crear una lista de todas la capas y tablas que deben estar puestas en la visual
        Dim ConCap As Int32 = -1, CapTem As String, IndTem As Int32
        For OrdCa As Int32 = 0 To SAIGView.Capas.Count
            If Not IsNothing(SAIGView.Capas(OrdCa).ShapeAsoc) Then
                ' Only layers with a table name and VerTabla set get a tab. Every other layer has
                ' its TablaAsociada cleared.
                If SAIGView.Capas(OrdCa).ShapeAsoc.TablaNom <> "" And SAIGView.Capas(OrdCa).VerTabla Then
                    ConCap += 1
                    ReDim Preserve CapOrd(ConCap)
                    ReDim Preserve IndCapOrd(ConCap)
                    IndCapOrd(ConCap) = OrdCa
                    CapOrd(ConCap) = SAIGView.Capas(OrdCa).Nombre
                Else
                    SAIGView.Capas(OrdCa).TablaAsociada = Nothing
                End If
            Else
                SAIGView.Capas(OrdCa).TablaAsociada = Nothing
            End If
        Next

        'Ordenar alfabéticamente
        For OrdCa As Int32 = 0 To ConCap
            For f = OrdCa + 1 To ConCap
                ' CapOrd and IndCapOrd are swapped together so each name keeps its layer index.
                If OrdenAlf(CapOrd(OrdCa), CapOrd(f)) Then
                    CapTem = CapOrd(OrdCa)
                    CapOrd(OrdCa) = CapOrd(f)
                    CapOrd(f) = CapTem

                    IndTem = IndCapOrd(OrdCa)
                    IndCapOrd(OrdCa) = IndCapOrd(f)
                    IndCapOrd(f) = IndTem
                End If
            Next
        Next

        'Ahora comparar custodiando que un plano-tabla no exista ya, 
        Dim DatGrid As DataGrid, Pag As TabPage

        For OrdCa As Int32 = 0 To ConCap

            'Determinar si existe una pestana de que ya contenga el parente y quitarla de la lista
            If OrdCa <= tabDatos.TabPages.Count - 1 Then
                Pag = tabDatos.TabPages(OrdCa)
            Else
                Pag = New TabPage()
                tabDatos.TabPages.Add(Pag)

            End If
            ' The tab tag holds the layer index. Grids are matched to pages through this tag.
            Pag.Tag = IndCapOrd(OrdCa)
            Pag.Text = NomDirCorto(CapOrd(OrdCa), 25)


            'Determinar si existe una tabla del item, y sino crearlo
            Dim j As Int32
            For j = 0 To ConDatGrid
                If ValNum(DataGrids(j).Tag) = ValNum(Pag.Tag) Then Exit For
            Next
            If j <= ConDatGrid Then
                DatGrid = DataGrids(j)
            Else
                ConDatGrid += 1
                ' When the first grid is created, any old array is dropped before it is resized.
                If ConDatGrid = 0 Then DataGrids = Nothing
                ReDim Preserve DataGrids(ConDatGrid)
                DatGrid = New DataGrid()
                DataGrids(ConDatGrid) = DatGrid
            End If

            'Redimesionar la tabla
            DatGrid.Parent = Pag
            DatGrid.CaptionText = Capas(IndCapOrd(OrdCa)).Descripcion
            DatGrid.Tag = Pag.Tag
            Capas(IndCapOrd(OrdCa)).TablaAsociada = DatGrid

            ' Example: with ConCap = 3 (four layers) and OrdCa = 2, the bar shows 100 * 2 / 4 =
            ' 50.
            pbProgreso.Value = CInt(100 * OrdCa / (ConCap + 1))
        Next

        'Crear una lista de las capas activas y borrar las que sobran (tablas)
        ReDim DataGridsLoad(ConDatGrid)
        For OrdGrid As Int32 = ConDatGrid To 0 Step -1

            Dim OrdCa As Int32
            For OrdCa = 0 To ConCap
                ' A grid whose tag matches no active layer index is removed and disposed. The
                ' later grids shift down one place.
                If ValNum(DataGrids(OrdGrid).Tag) = IndCapOrd(OrdCa) Then Exit For
            Next

            If OrdCa > ConCap Then
                'Esta capa ya no esta activa, por lo que debe ser quitada
                DatGrid = DataGrids(OrdGrid)
                For J = OrdGrid To ConDatGrid - 1
                    DataGrids(J) = DataGrids(J + 1)
                Next
                ConDatGrid -= 1
                DatGrid.DataSource = Nothing
                DatGrid.Width = 10
                DatGrid.Height = 10
                DatGrid.Visible = False
                DatGrid.Dispose()

            End If
        Next

        If ConDatGrid >= 0 Then ReDim Preserve DataGrids(ConDatGrid)

        'Las páginas que no tengan tabla se quitan
        While CBool(Not (ConCap + 1 = tabDatos.TabPages.Count)) And CBool((ConCap + 1 >= 0) And (tabDatos.TabPages.Count > 0))
            Pag = tabDatos.TabPages(tabDatos.TabPages.Count - 1)
            tabDatos.TabPages.RemoveAt(tabDatos.TabPages.Count - 1)
            Pag.Dispose()

        End While

        cbTablasDisp1.Items.Clear()
        cbTablasDisp2.Items.Clear()
        cbTablasDisp3.Items.Clear()
        ReDim DBFDataGRIDs(-1)

        For g As Int32 = 0 To ConDatGrid
            ' Each grid is first parked hidden on pnGridDat. Only grids whose tag matches a tab
            ' page are moved onto that page and enabled.
            DataGrids(g).Parent = pnGridDat
            DataGrids(g).Visible = False
            DataGrids(g).Enabled = False
            DataGrids(g).AllowNavigation = False
            For Each ObTabP As TabPage In tabDatos.TabPages
                If ValNum(DataGrids(g).Tag) = ValNum(ObTabP.Tag) Then
                    ' The bounds are set with no anchors, leaving a 5-pixel margin. Anchoring to
                    ' all four sides afterwards keeps that margin as the page resizes.
                    DataGrids(g).Anchor = AnchorStyles.None
                    DataGrids(g).Top = 5
                    DataGrids(g).Left = 5
                    DataGrids(g).Width = ObTabP.Width - 10
                    DataGrids(g).Height = ObTabP.Height - 10
                    DataGrids(g).Anchor = AnchorStyles.Bottom Or AnchorStyles.Right Or AnchorStyles.Left Or AnchorStyles.Top
                    DataGrids(g).ReadOnly = True
                    DataGrids(g).Parent = ObTabP
                    DataGrids(g).Enabled = True
                    DataGrids(g).AllowNavigation = True
                    DataGrids(g).Parent = ObTabP
                    cbTablasDisp1.Items.Add(ObTabP.Text) 'El objeto de las tablas disponibles
                    cbTablasDisp2.Items.Add(ObTabP.Text)
                    cbTablasDisp3.Items.Add(ObTabP.Text)

                    'Crear una lista de todas los DBFs que estan en Atributo
                    ReDim Preserve DBFDataGRIDs(DBFDataGRIDs.Length)
                    ' DBFDataGRIDs is filled in the same order as the three combo lists, so an
                    ' index in a combo also indexes this array.
                    DBFDataGRIDs(DBFDataGRIDs.Length - 1) = Capas.Item(DataGrids(g).Tag).ShapeAsoc.Archivo

                    Exit For
                End If
            Next
        Next

        AnchoCombo(cbTablasDisp1)
        AnchoCombo(cbTablasDisp2)
        AnchoCombo(cbTablasDisp3)

        ' The tab control is shown only when at least one grid remains.
        If ConDatGrid >= 0 Then
            tabDatos.Visible = True
        Else
            tabDatos.Visible = False
        End If

        grdDatos.Visible = False

        WinLibre()

    End Sub

    '""### Permite modificar las propiedades de un objeto
    Protected Friend Sub btConProp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btConProp.Click
        If IsNothing(ObjEdit) Then
            EstadoMensaje.Text = My.Resources.ModPrin.PrinEdiObjErr ' "Error al encontrar la ventana de edición del objeto"
            Exit Sub
        End If
        ' The panel is disabled before the properties window opens, because Show returns without
        ' waiting for that window to close.
        pnGruHer.Enabled = False

        Dim Frm As frmVenConf = New frmVenConf
        Frm.ObjEdit = ObjEdit
        Frm.Show(Me)
    End Sub
#End Region

End Class
