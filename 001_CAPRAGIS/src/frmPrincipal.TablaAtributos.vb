' Handlers for the attribute-table tabs of the main form: exporting the visible table, managing
' columns and filling the scenario list. Each handler starts from the selected tab, finds its
' DataGrid in DataGrids (indices 0..ConDatGrid), then the SAIGView layer whose TablaAsociada is
' that grid. The exports rebuild a DataTable from the grid's displayed columns and rows, then
' write it as a shapefile, DBF, CSV or MDB. btActDat_Click binds and styles a grid and sets its
' DataGridsLoad flag; the exports and the column menu call it first when the grid isn't ready.
' Busy work is bracketed by WinOcupada and WinLibre, with results reported in EstadoMensaje.
Imports SAIG
Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Manejo opciones de guardado de datos en shape
    Private Sub tsmSoloShape_Click(sender As Object, e As System.EventArgs) Handles tsmSoloShape.Click, mnuEXPShaActual.Click
        Dim I As Integer
        Dim dataGrid As System.Windows.Forms.DataGrid
        Dim dataGridCap As SAIG.SAIGView.Capa
        Dim Opcion As DialogResult

        For I = 0 To ConDatGrid
            If tabDatos.TabPages.Item(tabDatos.SelectedIndex) Is DataGrids(I).Parent Then
                dataGrid = DataGrids(I)
                Exit For
            End If
        Next I

        ' No grid belongs to the selected tab, so there is nothing to export.
        If I > ConDatGrid Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt38
            Exit Sub
        End If

        ' Links the grid back to its layer by reference, through the layer's TablaAsociada.
        For I = 0 To SAIGView.Capas.Count
            If SAIGView.Capas.Item(I).TablaAsociada Is dataGrid Then
                dataGridCap = SAIGView.Capas.Item(I)
                Exit For
            End If
        Next I

        With sfdSaveFile
            .FileName = ""
            .ValidateNames = True
            .OverwritePrompt = True
            .CheckFileExists = False
            .CheckPathExists = True
            .Title = My.Resources.ModPrin.ProyPrinTxt39
            .Filter = "ESRI Shape file (*.shp)|*.shp"

            Opcion = .ShowDialog(Me)

        End With

        ' Cancelling the dialog leaves without writing anything.
        If Not Opcion = Windows.Forms.DialogResult.OK Then
            WinLibre()
            Exit Sub
        End If
        GuardarShape(dataGrid, dataGridCap, sfdSaveFile.FileName)
    End Sub

    ''' <summary>Writes the layer's visible table (grid of the selected tab) as a new shapefile.</summary>
    Private Sub GuardarShape(ByVal dataGrid As System.Windows.Forms.DataGrid, ByVal dataGridCap As SAIG.SAIGView.Capa, ByVal Archivo As String)
        Dim I As Integer
        Dim DR As System.Data.DataRow
        Dim DT As System.Data.DataTable
        Dim DC As System.Data.DataColumn
        Dim strNomArchSHP As String
        Dim strNomArchDBF As String
        Dim arrArchivos() As String = {}
        Dim numCol, numFil As Integer
        Dim numColDG, numColDT As Integer
        Dim nomCol As String
        Dim blnExportCol() As Boolean

        ' An unavailable target ends the export before the window is marked busy.
        If FileDisponible(Archivo) = False Then

            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt41

            Exit Sub
        End If

        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt42
        Application.DoEvents()
        WinOcupada()

        If Not dataGrid.Visible Then
            ' A hidden grid has not been bound and styled yet, so btActDat_Click builds it first.
            btActDat_Click(Nothing, Nothing)
        End If

        ' btActDat_Click ends with WinLibre, so the busy state is set again here.
        WinOcupada()

        ' The layer's filter stays empty while the table is copied and is set back to the
        ' visibility filter at the end.
        dataGridCap.ShapeAsoc.Filtro = ""

        strNomArchSHP = Archivo
        DT = New System.Data.DataTable

        ' numFil ends as the index of the last grid column style, and blnExportCol(k) is True only
        ' when style k maps to a column of TablaObjetos. DT gets those columns in the same order,
        ' with the same names and types.
        numFil = -1
        For numCol = 0 To dataGrid.TableStyles.Item(0).GridColumnStyles.Count - 1
            numFil += 1
            ReDim Preserve blnExportCol(numFil)
            ' A style whose MappingName is not in TablaObjetos yields Nothing here; its flag stays
            ' False and it adds no column to DT.
            DC = dataGridCap.TablaObjetos.Columns(dataGrid.TableStyles.Item(0).GridColumnStyles.Item(numCol).MappingName)
            If Not IsNothing(DC) Then
                DC = New System.Data.DataColumn(DC.ColumnName, DC.DataType)
                DT.Columns.Add(DC)
                blnExportCol(numFil) = True
            End If
        Next

        ' Despite its name, numCol probes row indices here: reading cell 0 of each row until the
        ' grid throws leaves numCol at the last readable row. An empty grid throws at row 0 and
        ' gives -1, so DT gets its columns but no rows.
        numCol = -1
        Try
            While True
                numCol += 1
                nomCol = dataGrid.Item(numCol, 0)
            End While
        Catch ex As Exception
            numCol -= 1
        End Try

        ' Copies each row cell by cell. numColDT counts only flagged grid columns, which keeps
        ' each DT index in step with the grid. With styles A, X, B and X not in the table, grid
        ' columns 0 and 2 fill DT columns 0 and 1.
        For I = 0 To numCol
            DR = DT.NewRow
            DR.BeginEdit()
            numColDT = -1
            For numColDG = 0 To numFil
                If blnExportCol(numColDG) Then
                    numColDT += 1
                    DR(numColDT) = dataGrid.Item(I, numColDG)
                End If
            Next numColDG
            DR.EndEdit()
            DT.Rows.Add(DR)
        Next I

        ' Only the attributes are rebuilt. The DBF is written under the target's root name, and
        ' the layer's other shapefile parts are copied next to it afterwards.
        If Table2DBF(DT, NombreRAIZ(strNomArchSHP) & ".dbf", True) Then
            ReDim arrArchivos(0)
            ' Pattern matching every file of the source shapefile that shares its root name, for
            ' example rios.* for rios.shp.
            arrArchivos(0) = NombreRAIZ(NombreFILE(dataGridCap.ShapeAsoc.Archivo)) & ".*"
            For Each strNomArchDBF In My.Computer.FileSystem.GetFiles(NombreDIR(dataGridCap.ShapeAsoc.Archivo), FileIO.SearchOption.SearchTopLevelOnly, arrArchivos)
                ' Each sibling except the DBF is copied under the target's root name and
                ' overwrites any existing file. For example rios.shp, rios.shx and rios.prj become
                ' out.shp, out.shx and out.prj, while the new out.dbf stays untouched.
                If UCase(NombreEXT(strNomArchDBF)) <> "DBF" Then My.Computer.FileSystem.CopyFile(strNomArchDBF, NombreDIR(strNomArchSHP) & "\" & NombreRAIZ(NombreFILE(strNomArchSHP)) & "." & NombreEXT(strNomArchDBF), True)
            Next strNomArchDBF
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt43
            Me.Refresh()
        Else
            Beep()
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt44
            Me.Refresh()
        End If

        ' Restores the visibility filter that btActDat_Click also sets, on success and on failure
        ' alike.
        dataGridCap.ShapeAsoc.Filtro = "[" & dataGridCap.FieldNamVIS & "] = 1"
        DT.Clear()
        DT.Dispose()
        WinLibre()

    End Sub


    ''' <summary>
    ''' Same tab, grid and layer lookup as tsmSoloShape_Click, but asks for a table file and calls
    ''' ExportarTabla.
    ''' </summary>
    Private Sub tsmSoloTabla_Click(sender As Object, e As System.EventArgs) Handles tsmSoloTabla.Click, mnuEXPDatActual.Click
        Dim I As Integer
        Dim dataGrid As System.Windows.Forms.DataGrid
        Dim dataGridCap As SAIG.SAIGView.Capa
        Dim Opcion As DialogResult

        For I = 0 To ConDatGrid
            If tabDatos.TabPages.Item(tabDatos.SelectedIndex) Is DataGrids(I).Parent Then
                dataGrid = DataGrids(I)
                Exit For
            End If
        Next I

        If I > ConDatGrid Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt38
            Exit Sub
        End If

        For I = 0 To SAIGView.Capas.Count
            If SAIGView.Capas.Item(I).TablaAsociada Is dataGrid Then
                dataGridCap = SAIGView.Capas.Item(I)
                Exit For
            End If
        Next I

        With sfdSaveFile
            .FileName = ""
            .ValidateNames = True
            .OverwritePrompt = True
            .CheckFileExists = False
            .CheckPathExists = True
            .Title = My.Resources.ModPrin.ProyPrinTxt39
            ' The filter text comes from resources, and ExportarTabla picks the format from the
            ' chosen file's extension.
            .Filter = My.Resources.ModPrin.ProyPrinTxt40
            Opcion = .ShowDialog(Me)
        End With

        If Not Opcion = Windows.Forms.DialogResult.OK Then
            WinLibre()
            Exit Sub
        End If
        ExportarTabla(dataGrid, dataGridCap, sfdSaveFile.FileName)
    End Sub

    ''' <summary>Exports the visible table (grid of the selected tab) to DBF, CSV or MDB by the file's extension.</summary>
    Private Sub ExportarTabla(ByVal dataGrid As System.Windows.Forms.DataGrid, ByVal dataGridCap As SAIG.SAIGView.Capa, ByVal Archivo As String)
        Dim I As Integer
        Dim strNomArchTAB As String
        Dim arrArchivos() As String = {}
        Dim resExport As Boolean
        Dim DR As System.Data.DataRow
        Dim DT As System.Data.DataTable
        Dim DC As System.Data.DataColumn
        Dim numCol, numFil As Integer
        Dim numColDG, numColDT As Integer
        Dim nomCol As String
        Dim blnExportCol() As Boolean

        If FileDisponible(Archivo) = False Then

            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt41

            Exit Sub
        End If

        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt42
        Application.DoEvents()
        WinOcupada()

        ' A hidden grid is first loaded by btActDat_Click, which ends with WinLibre, hence the
        ' second WinOcupada below.
        If Not dataGrid.Visible Then
            btActDat_Click(Nothing, Nothing)
        End If

        WinOcupada()

        strNomArchTAB = Archivo
        DT = New System.Data.DataTable

        ' Builds DT from the displayed column styles and counts rows by probing, exactly as
        ' GuardarShape does.
        numFil = -1
        For numCol = 0 To dataGrid.TableStyles.Item(0).GridColumnStyles.Count - 1
            numFil += 1
            ReDim Preserve blnExportCol(numFil)
            DC = dataGridCap.TablaObjetos.Columns(dataGrid.TableStyles.Item(0).GridColumnStyles.Item(numCol).MappingName)
            If Not IsNothing(DC) Then
                DC = New System.Data.DataColumn(DC.ColumnName, DC.DataType)
                DT.Columns.Add(DC)
                blnExportCol(numFil) = True
            End If
        Next

        numCol = -1
        Try
            While True
                numCol += 1
                nomCol = dataGrid.Item(numCol, 0)
            End While
        Catch ex As Exception
            numCol -= 1
        End Try

        For I = 0 To numCol
            DR = DT.NewRow
            DR.BeginEdit()
            numColDT = -1
            For numColDG = 0 To numFil
                If blnExportCol(numColDG) Then
                    numColDT += 1
                    DR(numColDT) = dataGrid.Item(I, numColDG)
                End If
            Next numColDG
            DR.EndEdit()
            DT.Rows.Add(DR)
        Next I


        ' The extension is matched in upper case, so .csv and .CSV behave alike. Any extension
        ' other than DBF, CSV or MDB leaves resExport False and reports failure.
        Select Case NombreEXT(UCase(Archivo))
            Case "DBF"
                resExport = Table2DBF(DT, strNomArchTAB, False)
            Case "CSV"
                ' CSV output uses a semicolon as the field separator.
                resExport = Table2TXT(DT, strNomArchTAB, ";"c, True, True)
            Case "MDB"
                ' Passes the two name patterns that btCapaColor_Click keeps out of its column
                ' menus, and uses the file's root name as the table name.
                ReDim arrArchivos(1)
                arrArchivos(0) = "VISHA314*"
                arrArchivos(1) = "IDSHA314*"
                resExport = Table2MDB(DT, NombreRAIZ(NombreFILE(strNomArchTAB)), strNomArchTAB, arrArchivos, True, Nothing)
        End Select

        DT.Clear()
        DT.Dispose()

        ' DT has already been disposed; only the Boolean result decides which message is shown.
        If resExport = True Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt43
            Me.Refresh()
        Else
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt44
            Me.Refresh()
        End If

        WinLibre()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Click handler for the column menu built by btCapaColor_Click when it is opened from
    ''' btElimCol. The sender's Tag carries the layer and its Text carries the column name.
    ''' </summary>
    Private Sub ClickElimCol(sender As Object, e As System.EventArgs)
        If Not IsNothing(sender.tag) Then
            Dim capaN As SAIG.SAIGView.Capa = sender.tag
            ' The CANCELAR entry carries this name, so choosing it does nothing.
            If sender.name <> "CANCELAR_CAMPO_314" Then
                If MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt45 & sender.text & My.Resources.ModPrin.ProyPrinTxt46, 50), MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                    WinOcupada()
                    Try
                        ' Removes the column by name from the layer's object table, then commits
                        ' the change on the associated shape.
                        capaN.TablaObjetos.Columns.Remove(sender.text)
                        capaN.ShapeAsoc.AceptarCambios()
                        ' The DBF is marked as changed only when the removal succeeded.
                        capaN.ShapeAsoc.CambiosDBF = True
                        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt48
                    Catch ex As Exception
                        Beep()
                        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt47
                    End Try
                    ' Runs whether or not the removal succeeded, dropping grid column styles whose
                    ' columns are gone from the DBF table.
                    ActDatGrid()
                    WinLibre()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Click handler for the same menu when it is opened from btCapaColor. CANCELAR clears the
    ''' layer's FondoAsoc; any other entry assigns its column name.
    ''' </summary>
    Private Sub ClickCapaCol(sender As Object, e As System.EventArgs)
        If Not IsNothing(sender.tag) Then
            Dim capaN As SAIG.SAIGView.Capa = sender.tag
            If sender.name = "CANCELAR_CAMPO_314" Then
                capaN.FondoAsoc = ""
                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt49
            Else
                capaN.FondoAsoc = sender.text
                ' Reading the property back detects a value the layer did not accept; only then is
                ' the failure beep and message given.
                If capaN.FondoAsoc <> sender.text Then
                    Beep()
                    EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt50
                Else
                    EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt49A
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Shared by the color and delete-column buttons; the sender decides which click handler is
    ''' wired to every menu entry.
    ''' </summary>
    Private Sub btCapaColor_Click(sender As Object, e As System.EventArgs) Handles btCapaColor.Click, btElimCol.Click
        Dim tempItem As ToolStripItem
        Dim tempPoint As Point

        Dim nd1, nc1 As Integer
        Dim blnAsocVal As Boolean

        nd1 = tabDatos.SelectedIndex

        ' nd1 starts as the selected tab index. When it is above ConDatGrid no menu and no message
        ' appear.
        If nd1 <= ConDatGrid Then

            ' An unloaded grid is loaded through btActDat_Click, and the flag is tested again
            ' because that call can leave without loading.
            If DataGridsLoad(nd1) = False Then
                btActDat_Click(Nothing, Nothing)
            End If

            If DataGridsLoad(nd1) Then
                For nc1 = 0 To ConDatGrid
                    If DataGrids(nc1).Parent Is tabDatos.TabPages(tabDatos.SelectedIndex) Then Exit For
                Next nc1

                ' nc1 is at most ConDatGrid only when a grid whose Parent is the selected tab page
                ' was found.
                If nc1 <= ConDatGrid Then

                    For nd1 = 0 To SAIGView.Capas.Count

                        If SAIGView.Capas.Item(nd1).TablaAsociada Is DataGrids(nc1) Then Exit For

                    Next nd1

                    ' The menu is rebuilt on each click: CANCELAR, a separator, then the eligible
                    ' columns, each tagged with the layer.
                    cmsMenuCols.Items.Clear()

                    tempItem = cmsMenuCols.Items.Add("CANCELAR")
                    tempItem.Tag = SAIGView.Capas.Item(nd1)
                    tempItem.Name = "CANCELAR_CAMPO_314"
                    If btCapaColor Is sender Then
                        AddHandler tempItem.Click, AddressOf ClickCapaCol
                    Else
                        AddHandler tempItem.Click, AddressOf ClickElimCol
                    End If

                    tempItem = cmsMenuCols.Items.Add("-")

                    If nd1 <= SAIGView.Capas.Count Then

                        ' Called on the layer before its columns are listed.
                        SAIGView.Capas.Item(nd1).AnularColores()

                        For nc1 = 0 To SAIGView.Capas.Item(nd1).TablaObjetos.Columns.Count - 1
                            If btCapaColor Is sender Then
                                ' For coloring, only value-type columns such as numbers, Booleans
                                ' or dates are offered; for deletion every column is offered at
                                ' first.
                                blnAsocVal = SAIGView.Capas.Item(nd1).TablaObjetos.Columns(nc1).DataType.IsValueType
                            Else
                                blnAsocVal = True
                            End If
                            ' Both modes leave out the IDSHA314* and VISHA314* columns, compared
                            ' in upper case, so they can be neither colored nor deleted.
                            blnAsocVal = blnAsocVal And UCase(SAIGView.Capas.Item(nd1).TablaObjetos.Columns.Item(nc1).ColumnName) Like "IDSHA314*" = False
                            blnAsocVal = blnAsocVal And UCase(SAIGView.Capas.Item(nd1).TablaObjetos.Columns.Item(nc1).ColumnName) Like "VISHA314*" = False
                            If blnAsocVal = True Then
                                tempItem = cmsMenuCols.Items.Add(SAIGView.Capas.Item(nd1).TablaObjetos.Columns.Item(nc1).ColumnName)
                                tempItem.Tag = SAIGView.Capas.Item(nd1)
                                If btCapaColor Is sender Then
                                    AddHandler tempItem.Click, AddressOf ClickCapaCol
                                Else
                                    AddHandler tempItem.Click, AddressOf ClickElimCol
                                End If
                            End If
                        Next nc1
                        ' The menu opens at the cursor position in form coordinates, 50 pixels
                        ' higher.
                        tempPoint = Me.PointToClient(Cursor.Position)
                        tempPoint.Y = tempPoint.Y - 50
                        ' Two items means only CANCELAR and the separator, so there is no column
                        ' to offer.
                        If cmsMenuCols.Items.Count <= 2 Then
                            Beep()
                            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt51
                        Else
                            cmsMenuCols.Show(Me, tempPoint)
                        End If
                        ' Leaving here keeps the failure beep below for the cases where the grid
                        ' or layer could not be found.
                        Exit Sub
                    End If
                End If
            End If

            Beep()
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt52
        End If

    End Sub


    ''' <summary>
    ''' Brings the selected tab's column styles in line with the DBF table after a column removal.
    ''' The tab page's Tag holds the layer index.
    ''' </summary>
    Public Sub ActDatGrid()
        Dim dataGridCap As SAIG.SAIGView.Capa
        Dim dataGrid As System.Windows.Forms.DataGrid

        If tabDatos.TabPages.Count - 1 < tabDatos.SelectedIndex Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt53
            Exit Sub
        End If

        Dim intCap As Integer = tabDatos.TabPages.Item(tabDatos.SelectedIndex).Tag
        dataGridCap = SAIGView.Capas.Item(intCap)

        ' A layer without an associated grid or data has nothing to update.
        If IsNothing(dataGridCap.TablaAsociada) Or dataGridCap.DatosAsociados = False Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt53
            Exit Sub
        End If

        WinOcupada()

        dataGrid = dataGridCap.TablaAsociada

        'Elimino los estilos de las columnas que ya no están en la tabla.
        For Each Estilo As DataGridColumnStyle In dataGrid.TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle).ToArray
            ' The loop runs over an array copy of the styles, so removing a style here does not
            ' disturb the enumeration.
            If Not dataGridCap.ShapeAsoc.DBFDataSET.Tables(0).Columns.Contains(Estilo.MappingName) Then dataGrid.TableStyles(0).GridColumnStyles.Remove(Estilo)
        Next

    End Sub

    ''' <summary>
    ''' Loads or refreshes the selected tab's grid. It rebinds the layer's DBF view, creates the
    ''' table style on the first load and adds a style for each new column.
    ''' </summary>
    Public Sub btActDat_Click(sender As System.Object, e As System.EventArgs) Handles btActDat.Click
        Dim dataGridCap As SAIG.SAIGView.Capa
        Dim dataGridCol As DataGridTextBoxColumn
        Dim dataGrid As System.Windows.Forms.DataGrid
        Dim tempColsStyle() As System.Windows.Forms.DataGridColumnStyle

        Dim numCol As Integer
        Dim numColS As Integer
        Dim intCap As Integer

        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt54

        pbProgreso.Value = 0
        pbProgreso.Visible = True

        Me.Refresh()

        ' These early exits happen before WinOcupada, so no WinLibre is needed.
        If tabDatos.TabPages.Count - 1 < tabDatos.SelectedIndex Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt53
            Exit Sub
        End If

        ' The tab page's Tag holds the layer index.
        intCap = tabDatos.TabPages.Item(tabDatos.SelectedIndex).Tag
        If intCap <= SAIGView.Capas.Count Then

            dataGridCap = SAIGView.Capas.Item(intCap)

            If IsNothing(dataGridCap.TablaAsociada) Or dataGridCap.DatosAsociados = False Then
                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt53
                Exit Sub
            End If

            WinOcupada()

            dataGrid = dataGridCap.TablaAsociada
            ' The grid is unbound while the layer rebuilds its visual table and filter, and is
            ' bound again to the default view afterwards.
            dataGrid.DataSource = Nothing
            dataGridCap.ActTablaVisual(True)
            ' Only rows whose visibility field equals 1 are shown.
            dataGridCap.ShapeAsoc.Filtro = "[" & dataGridCap.FieldNamVIS & "] = 1"
            dataGrid.DataSource = dataGridCap.ShapeAsoc.DBFDataSET.Tables(0).DefaultView()
            DataGridsLoad(tabDatos.SelectedIndex) = True
            ' A grid without table styles is loading for the first time; it stays hidden while its
            ' style is built.
            If dataGrid.TableStyles.Count = 0 Then
                dataGrid.Visible = False
                dataGrid.TableStyles.Add(New System.Windows.Forms.DataGridTableStyle)
                IgualarGrillas(grdDatos, dataGrid)
                ' Setting MappingName to the bound table's name ties the style to the bound data.
                ' The ID and VIS column styles are then looked up by field name, so they must
                ' already exist at this point.
                dataGrid.TableStyles(0).MappingName = dataGridCap.ShapeAsoc.DBFDataSET.Tables(0).TableName
                dataGridCol = CType(dataGrid.TableStyles(0).GridColumnStyles.Item(dataGridCap.FieldNamID), DataGridTextBoxColumn)
                dataGridCol.HeaderText = "Id"
                dataGridCol.Width = 50
                ' Slot 0 keeps the ID style; the loop appends the others in their current order,
                ' then the collection is cleared and refilled. For example NAME, ID, VIS, AREA
                ' becomes ID, NAME, VIS, AREA.
                ReDim tempColsStyle(1)
                tempColsStyle(0) = dataGridCol
                dataGridCol = CType(dataGrid.TableStyles(0).GridColumnStyles.Item(dataGridCap.FieldNamVIS), DataGridTextBoxColumn)
                dataGridCol.HeaderText = "VIS_OBJ"
                ' A width of 0 keeps the visibility column hidden.
                dataGridCol.Width = 0
                numColS = 0
                For numCol = 0 To dataGrid.TableStyles(0).GridColumnStyles.Count - 1
                    If Not tempColsStyle(0) Is dataGrid.TableStyles(0).GridColumnStyles.Item(numCol) Then
                        numColS += 1
                        ReDim Preserve tempColsStyle(numColS)
                        tempColsStyle(numColS) = dataGrid.TableStyles(0).GridColumnStyles.Item(numCol)
                    End If
                Next numCol
                dataGrid.TableStyles(0).GridColumnStyles.Clear()
                For numCol = 0 To numColS
                    dataGrid.TableStyles(0).GridColumnStyles.Add(tempColsStyle(numCol))
                Next numCol
            End If

            ' Every DBF column missing from the styles, compared case-insensitively, gets a new
            ' text column 75 pixels wide. This also covers columns added after the first load.
            For numCol = 0 To dataGridCap.ShapeAsoc.DBFDataSET.Tables(0).Columns.Count - 1
                For numColS = 0 To dataGrid.TableStyles(0).GridColumnStyles.Count - 1
                    If UCase(dataGridCap.ShapeAsoc.DBFDataSET.Tables(0).Columns(numCol).ColumnName) = UCase(dataGrid.TableStyles(0).GridColumnStyles.Item(numColS).MappingName) Then
                        Exit For
                    End If
                Next numColS
                If numColS > dataGrid.TableStyles(0).GridColumnStyles.Count - 1 Then
                    dataGridCol = New DataGridTextBoxColumn
                    dataGridCol.Width = 75
                    dataGridCol.HeaderText = dataGridCap.ShapeAsoc.DBFDataSET.Tables(0).Columns(numCol).ColumnName
                    dataGridCol.MappingName = dataGridCap.ShapeAsoc.DBFDataSET.Tables(0).Columns(numCol).ColumnName
                    dataGrid.TableStyles(0).GridColumnStyles.Add(dataGridCol)
                Else
                    dataGridCol = CType(dataGrid.TableStyles(0).GridColumnStyles.Item(numColS), DataGridTextBoxColumn)
                End If
                ' The VIS column is always kept at width 0; any other column found at width 0 is
                ' given 75 again so it shows.
                If dataGridCol.MappingName = dataGridCap.FieldNamVIS Then
                    dataGridCol.Width = 0
                Else
                    If dataGridCol.Width = 0 Then dataGridCol.Width = 75
                End If
            Next numCol

            ' Enables the grid's first two child controls, then shows the grid.
            dataGrid.Controls.Item(0).Enabled = True
            dataGrid.Controls.Item(1).Enabled = True
            dataGrid.Visible = True
            dataGridCol = Nothing

            dataGridCap.ActualizarCampos()
            pbProgreso.Value = 0
            pbProgreso.Visible = False

            ' Waits for pending finalizers and forces a collection after the reload; any exception
            ' from this is ignored.
            Try
                System.GC.WaitForPendingFinalizers()
                System.GC.Collect()
            Catch ex As Exception

            End Try

            WinLibre()
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt55
        End If
    End Sub


    ''' <summary>
    ''' Fills the scenario combo for the grid file chosen in cbArcAME, numbering each entry and
    ''' sizing the drop-down to the widest text measured.
    ''' </summary>
    Private Sub cbArcAME_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbArcAME.SelectedIndexChanged
        Dim indGrid As Integer
        Dim ArrEsc() As String = {}
        Dim numEsc As Integer
        Dim iniTimer As Single
        Dim digAME As Single
        Dim formatNE As String
        Dim txtEsc As String
        Dim desEsc As Integer
        Dim maxDesEsc As Integer = -1

        If SISINI = True Then
            'Los eventos se ejecutan pero no sucede nada, para no generar problemas en la inicializacion

            Me.Refresh()
            cbEscAME.Items.Clear()

            ' Looks up the grid by name, case-insensitively; indGrid ends above Count when none
            ' matches.
            For indGrid = 0 To SAIGView.Grillas.Count
                If UCase(SAIGView.Grillas.Item(indGrid).Nombre) = UCase(cbArcAME.Text) Then Exit For
            Next indGrid

            If indGrid <= SAIGView.Grillas.Count Then

                WinOcupada()

                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt61
                iniTimer = Microsoft.VisualBasic.DateAndTime.Timer

                ReDim ArrEsc(SAIGView.Grillas.Item(indGrid).NumEsc)

                ' Computes the number of digits in the scenario count, since scenarios run from 0
                ' to NumEsc. With NumEsc 99, log10(100) = 2, giving 3 digits and labels like 001.
                ' With NumEsc 8, log10(9) is about 0.95, giving 1 digit.
                digAME = SAIGView.Grillas.Item(indGrid).NumEsc + 1
                digAME = Math.Log10(digAME)
                digAME = Fix(digAME) + 1
                formatNE = New String("0"c, CInt(digAME))

                For numEsc = 0 To SAIGView.Grillas.Item(indGrid).NumEsc
                    ' Scenario names and text widths are only fetched during the first 10 seconds.
                    ' After that, entries get a resource text plus their number and are not
                    ' measured.
                    If Microsoft.VisualBasic.DateAndTime.Timer - iniTimer < 10 Then
                        txtEsc = Format(numEsc + 1, formatNE) & " | " & SAIGView.Grillas.Item(indGrid).NomEscenario(numEsc)
                        desEsc = AnchoTxt(txtEsc, tscAMEFile.Font)
                        If desEsc > maxDesEsc Then
                            maxDesEsc = desEsc
                        End If
                    Else
                        txtEsc = My.Resources.ModPrin.ProyPrinTxt62 & CStr(numEsc + 1)
                    End If

                    ArrEsc(numEsc) = txtEsc
                Next numEsc

                AgregarDatosList(cbEscAME.Items, ArrEsc)
                ' The drop-down is 10 pixels wider than the widest measured entry. If nothing was
                ' measured, maxDesEsc stays -1 and the width becomes 9.
                cbEscAME.DropDownWidth = maxDesEsc + 10
                WinLibre()
                ArrEsc = Nothing

            End If

        End If

    End Sub

End Class
