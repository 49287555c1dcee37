' Drives the preparation pages of the calculation setup wizard. The Next and Previous buttons save
' the current matrix through GuardarMatriz, step the page counter ContHOJA and redraw through
' Actualizar_Hoja. FormMultiTEMP rebuilds the SetDATOS table shown in dgTempor from
' Proyecto.EvenMulti, with one Boolean column per event; btTemp_Click extends it by one event.
' CrearLog writes a plain-text .log beside the project file, FormateaVisual shows that log in
' rtbProyPros, and GenerarCprFile writes a sectioned .cpr file and returns its path. Closing the
' form stops any PROSCalc worker thread and rebuilds the main window's project tree.
Imports System.IO
Imports System.Threading
Imports SAIG

Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

    Private Sub btSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSiguiente.Click

        ' GuardarMatriz runs before ContHOJA changes so the page being left is stored before
        ' Actualizar_Hoja draws the next one; the same order is kept in btAnterior_Click.
        GuardarMatriz()
        ContHOJA += 1
        Actualizar_Hoja()
        tvETAPA.SelectedNode = Nothing

    End Sub

    Private Sub btAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAnterior.Click

        GuardarMatriz()
        ContHOJA -= 1
        Actualizar_Hoja()

        tvETAPA.SelectedNode = Nothing

    End Sub

    Private Sub btCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelar.Click
        Close()
    End Sub

    Private Sub ConfCALCAPRA_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A suspended worker is resumed before Abort so the abort can take effect inside that
        ' thread; PROSCalc is then set to Nothing so this block runs only once.
        If Not IsNothing(PROSCalc) Then
            If PROSCalc.ThreadState = System.Threading.ThreadState.Suspended Then PROSCalc.Resume()
            PROSCalc.Abort()
            PROSCalc = Nothing
        End If
        ' The main form's project tree is rebuilt and redrawn on every close, including Cancel, so
        ' it shows whatever the wizard changed.
        FrmPrin.CrearArbolProyACT()
        FrmPrin.RedibujarArbolProyACT()
        ' Each collection pass sits in its own empty Try, so a failure there never stops the form
        ' from finishing its close.
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. The table is named by ConfTabTemp1, and the table style's
    ''' MappingName must match it for the DataGrid to pick up the column styles set below. The
    ''' columns are the name, the vulnerability text, and T01 to Tnn for events 0 to NumEven, so
    ''' NumEven = 2 gives T01, T02 and T03.
    ''' </summary>
    Private Sub FormMultiTEMP()
        Dim J As Integer
        Dim drFILA As DataRow
        Dim dcCOL As DataColumn
        Dim K As Integer

        ' Clearing both the tables and the data lets repeated calls, such as the one from
        ' btTemp_Click, start empty instead of adding a second table.
        If SetDATOS.Tables.Count > 0 Then SetDATOS.Tables.Clear()

        SetDATOS.Clear()
        SetDATOS.Tables.Add(My.Resources.ModVentanas.ConfTabTemp1)
        SetDATOS.Tables(0).DefaultView.AllowNew = False
        'Define las 2 columnas de datos
        dcCOL = New DataColumn(My.Resources.ModVentanas.ConfTabTemp2)
        dcCOL.DataType = System.Type.GetType("System.String")
        SetDATOS.Tables(0).Columns.Add(dcCOL)
        dcCOL = New DataColumn(My.Resources.ModVentanas.ConfTabTemp3)
        dcCOL.DataType = System.Type.GetType("System.String")
        SetDATOS.Tables(0).Columns.Add(dcCOL)
        'Define los campos de Tempor
        For J = 0 To Proyecto.NumEven
            ' Format(J + 1, "00") pads to two digits, so these names match the ones used in the
            ' row loop below and in btTemp_Click.
            dcCOL = New DataColumn("T" & Format(J + 1, "00"))
            dcCOL.DataType = System.Type.GetType("System.Boolean")
            SetDATOS.Tables(0).Columns.Add(dcCOL)
        Next
        'Cargar campos
        For J = 0 To SAIGView.Grillas.Count
            ' Only grids whose TipoObj is "AME" get a row, and their EvenMulti row index is the
            ' grid index J, so the table holds a filtered subset of grids.
            If SAIGView.Grillas(J).TipoObj = "AME" Then
                drFILA = SetDATOS.Tables(0).NewRow
                drFILA(My.Resources.ModVentanas.ConfTabTemp2) = SAIGView.Grillas(J).Nombre
                drFILA(My.Resources.ModVentanas.ConfTabTemp3) = NomDirCorto(SAIGView.Grillas(J).Vulnerabilidad, 27)
                For K = 0 To Proyecto.NumEven
                    ' Any nonzero EvenMulti value shows as a ticked box; only 0 shows unticked.
                    If Proyecto.EvenMulti(J, K) = 0 Then
                        drFILA("T" & Format(K + 1, "00")) = False
                    Else
                        drFILA("T" & Format(K + 1, "00")) = True
                    End If
                Next
                SetDATOS.Tables(0).Rows.Add(drFILA)
            End If
        Next
        dgTempor.TableStyles.Clear()
        dgTempor.TableStyles.Add(New DataGridTableStyle)
        dgTempor.AllowDrop = False
        dgTempor.TableStyles(0).MappingName = My.Resources.ModVentanas.ConfTabTemp1
        dgTempor.DataSource = SetDATOS.Tables(0)
        IgualarGrillas(FrmPrin.grdDatos, dgTempor)
        dgTempor.TableStyles(0).AllowSorting = False
        dgTempor.AllowDrop = False
        ' Column styles are looked up by column name only after DataSource is bound; the two text
        ' columns are made read-only, so only the event check boxes can be edited.
        Dim DBTXTCOLUMN1 As DataGridTextBoxColumn = dgTempor.TableStyles(0).GridColumnStyles(My.Resources.ModVentanas.ConfTabTemp2)
        DBTXTCOLUMN1.Width = 100
        DBTXTCOLUMN1.ReadOnly = True
        Dim DBTXTCOLUMN2 As DataGridTextBoxColumn = dgTempor.TableStyles(0).GridColumnStyles(My.Resources.ModVentanas.ConfTabTemp3)
        DBTXTCOLUMN2.Width = 150
        DBTXTCOLUMN2.ReadOnly = True
        ' NullText is what the vulnerability column shows for a null cell.
        DBTXTCOLUMN2.NullText = My.Resources.ModVentanas.ConfTabTemp4
        'Formato a las columnas de las multiriesgos
        For J = 0 To Proyecto.NumEven
            dgTempor.TableStyles(0).GridColumnStyles("T" & Format(J + 1, "00")).Width = 30
        Next

        dgTempor.Controls(0).Enabled = True
        dgTempor.Controls(1).Enabled = True
        'Libera memoria

        dcCOL = Nothing
        drFILA = Nothing
    End Sub
    ''' <summary>
    ''' Writes the log only when Proyecto.Totalcálculo is 0 or no log exists yet, so an existing log
    ''' is kept once a calculation total is set. OpenMode.Output truncates any earlier file. The
    ''' Finally closes the handle even when a GetFileInfo or PrintLine call throws.
    ''' </summary>
    Private Sub CrearLog()
        Dim InV As FileInfo
        Dim CamposCAlin(2) As String, AnchoBs(2) As Integer
        Dim Anch As Integer
        Dim FicheroO As Integer, strFiltr As String
        Dim J As Integer, K As Integer

        ' strFiltr first holds the log path; once the file is open it is reused for text lines and
        ' dashed rules.
        strFiltr = NombreRAIZ(Proyecto.Archivo) & ".log"

        If Proyecto.Totalcálculo = 0 Or My.Computer.FileSystem.FileExists(strFiltr) = False Then
            FicheroO = FreeFile()
            FileOpen(FicheroO, strFiltr, OpenMode.Output)
            Try
            PrintLine(FicheroO, My.Resources.ModVentanas.ConfCreaLog1)
            PrintLine(FicheroO, "")
            strFiltr = My.Resources.ModVentanas.ConfCreaLog2
            ' A negative MultiRiesgo selects the multi-hazard text, which appends the event count
            ' NumEven + 1; for example, NumEven = 3 ends the line with "4)".
            If Proyecto.MultiRiesgo < 0 Then
                strFiltr = My.Resources.ModVentanas.ConfCreaLog3 & Proyecto.NumEven + 1 & ")"
            End If
            PrintLine(FicheroO, My.Resources.ModVentanas.ConfCreaLog4)
            PrintLine(FicheroO, strFiltr)
            PrintLine(FicheroO, "")
            PrintLine(FicheroO, My.Resources.ModVentanas.ConfCreaLog5)
            'Listado de los archivos vectorial y su fecha de última modificación
            ReDim CamposCAlin(2), AnchoBs(2)
            ' The 59-dash rule matches the row width: 25 + 18 + 10 for the columns plus two
            ' three-character " | " separators.
            strFiltr = New String("-"c, 59)
            PrintLine(FicheroO, strFiltr)
            CamposCAlin(0) = My.Resources.ModVentanas.ConfCreaLog6
            AnchoBs(0) = 25
            CamposCAlin(1) = My.Resources.ModVentanas.ConfCreaLog7
            AnchoBs(1) = 18
            CamposCAlin(2) = My.Resources.ModVentanas.ConfCreaLog8
            AnchoBs(2) = 10
            PrintLine(FicheroO, FilaTabla(CamposCAlin, AnchoBs))
            strFiltr = New String("-"c, 59)
            PrintLine(FicheroO, strFiltr)
            For J = 0 To SAIGView.Capas.Count
                ' Only layers flagged both Infraestructura and SelRiesgo are listed; the third
                ' column adds their polyline and circle counts.
                If SAIGView.Capas(J).Infraestructura And SAIGView.Capas(J).SelRiesgo Then
                    CamposCAlin(0) = NomDirCorto(NombreFILE(SAIGView.Capas(J).ShapeAsoc.Archivo), 25)
                    InV = My.Computer.FileSystem.GetFileInfo(SAIGView.Capas(J).ShapeAsoc.Archivo)
                    CamposCAlin(1) = Format(InV.LastWriteTime, "dd/MM/yy HH:mm:ss")
                    CamposCAlin(2) = SAIGView.Capas(J).CapPoliLineas.Count + SAIGView.Capas(J).CapCirculos.Count
                    PrintLine(FicheroO, FilaTabla(CamposCAlin, AnchoBs))
                End If
            Next
            strFiltr = New String("-"c, 59)
            PrintLine(FicheroO, strFiltr)
            PrintLine(FicheroO, "")
            'Mapas de vulnerabilidad, en función de si hay multiriesgos
            If Proyecto.MultiRiesgo < 0 Then
                PrintLine(FicheroO, My.Resources.ModVentanas.ConfCreaLog9)
                ' Multi-hazard rows have two fixed columns plus one three-wide column per event.
                ' For NumEven = 1, that is 25 + 18 + 3 + 3 plus three separators of 3, so Anch =
                ' 58.
                ReDim CamposCAlin(1 + Proyecto.NumEven + 1), AnchoBs(1 + Proyecto.NumEven + 1)
                'Nombre
                CamposCAlin(0) = My.Resources.ModVentanas.ConfCreaLog6
                AnchoBs(0) = 25
                CamposCAlin(1) = My.Resources.ModVentanas.ConfCreaLog7
                AnchoBs(1) = 18
                'Los T
                For K = 0 To Proyecto.NumEven
                    CamposCAlin(K + 2) = "T" & Format(K + 1, "00")
                    AnchoBs(K + 2) = 3
                Next
                ' The header is formatted once just to measure it, so every dashed rule in this
                ' table matches the header's width.
                strFiltr = FilaTabla(CamposCAlin, AnchoBs)
                Anch = Len(strFiltr)
                strFiltr = New String("-"c, Anch)
                PrintLine(FicheroO, strFiltr)
                PrintLine(FicheroO, FilaTabla(CamposCAlin, AnchoBs))
                strFiltr = New String("-"c, Anch)
                PrintLine(FicheroO, strFiltr)
                ' Every grid is listed here, not only the selected ones, with " X " under each
                ' event whose EvenMulti entry is nonzero. A vulnerability row follows only when a
                ' vulnerability path is set, and it reuses the event marks already in CamposCAlin.
                For J = 0 To SAIGView.Grillas.Count
                    CamposCAlin(0) = NomDirCorto(NombreFILE(SAIGView.Grillas(J).Archivo), 25)
                    InV = My.Computer.FileSystem.GetFileInfo(SAIGView.Grillas(J).Archivo)
                    CamposCAlin(1) = Format(InV.LastWriteTime, "dd/MM/yy HH:mm:ss")
                    For K = 0 To Proyecto.NumEven
                        CamposCAlin(K + 2) = ""
                        If Proyecto.EvenMulti(J, K) <> 0 Then CamposCAlin(K + 2) = " X "
                    Next
                    PrintLine(FicheroO, FilaTabla(CamposCAlin, AnchoBs))
                    If SAIGView.Grillas(J).Vulnerabilidad <> "" Then
                        CamposCAlin(0) = NomDirCorto(NombreFILE(SAIGView.Grillas(J).Vulnerabilidad), 25)
                        InV = My.Computer.FileSystem.GetFileInfo(SAIGView.Grillas(J).Vulnerabilidad)
                        CamposCAlin(1) = Format(InV.LastWriteTime, "dd/MM/yy HH:mm:ss")
                        PrintLine(FicheroO, FilaTabla(CamposCAlin, AnchoBs))
                    End If
                    strFiltr = New String("-"c, Anch)
                    PrintLine(FicheroO, strFiltr)
                Next
            Else
                ' The single-hazard table has just the name and date columns.
                PrintLine(FicheroO, My.Resources.ModVentanas.ConfCreaLog10)
                'Monoriesgos
                ReDim CamposCAlin(1), AnchoBs(1)
                'Nombre
                CamposCAlin(0) = My.Resources.ModVentanas.ConfCreaLog6
                AnchoBs(0) = 25
                CamposCAlin(1) = My.Resources.ModVentanas.ConfCreaLog7
                AnchoBs(1) = 18
                strFiltr = FilaTabla(CamposCAlin, AnchoBs)
                Anch = Len(strFiltr)
                strFiltr = New String("-"c, Anch)
                PrintLine(FicheroO, strFiltr)
                PrintLine(FicheroO, FilaTabla(CamposCAlin, AnchoBs))
                strFiltr = New String("-"c, Anch)
                PrintLine(FicheroO, strFiltr)
                For J = 0 To SAIGView.Grillas.Count
                    ' Only the first grid with a nonzero SelRiesgo is logged: its hazard and
                    ' vulnerability files, then the scenario at index MultiRiesgo, numbered from
                    ' 1. Exit For then ends the loop.
                    If SAIGView.Grillas(J).SelRiesgo <> 0 Then
                        CamposCAlin(0) = NomDirCorto(NombreFILE(SAIGView.Grillas(J).Archivo), 25)
                        InV = My.Computer.FileSystem.GetFileInfo(SAIGView.Grillas(J).Archivo)
                        CamposCAlin(1) = Format(InV.LastWriteTime, "dd/MM/yy HH:mm:ss")
                        PrintLine(FicheroO, FilaTabla(CamposCAlin, AnchoBs))
                        CamposCAlin(0) = NomDirCorto(NombreFILE(SAIGView.Grillas(J).Vulnerabilidad), 25)
                        InV = My.Computer.FileSystem.GetFileInfo(SAIGView.Grillas(J).Vulnerabilidad)
                        CamposCAlin(1) = Format(InV.LastWriteTime, "dd/MM/yy HH:mm:ss")
                        PrintLine(FicheroO, FilaTabla(CamposCAlin, AnchoBs))
                        strFiltr = New String("-"c, Anch)
                        PrintLine(FicheroO, strFiltr)
                        PrintLine(FicheroO, "")
                        PrintLine(FicheroO, My.Resources.ModVentanas.ConfCreaLog11)
                        'Sólo el seleccionado
                        PrintLine(FicheroO, CStr((Proyecto.MultiRiesgo + 1) & ". " & SAIGView.Grillas(J).NomEscenario(Proyecto.MultiRiesgo)))
                        Exit For
                    End If
                Next
            End If
            PrintLine(FicheroO, "")
            Finally
                FileClose(FicheroO)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Pads or cuts each text to its width by taking Mid of the text plus spaces, joins the pieces
    ''' with " | " and drops the final separator. For example, "ab" and "c" with widths 3 and 2 give
    ''' "ab  | c ". Cadenas and Ancho are read by the same index.
    ''' </summary>
    Private Function FilaTabla(Cadenas() As String, Ancho() As Integer) As String
        Dim I As Integer
        Dim Ch As String

        Ch = ""
        For I = 0 To UBound(Cadenas)
            Ch = Ch & Mid(Cadenas(I) & Space(Ancho(I)), 1, Ancho(I)) & " | "
        Next
        Ch = Mid(Ch, 1, Len(Ch) - 3)
        FilaTabla = Ch
    End Function
    ' Made once per wizard: the box keeps the font it is given (Mono draws with it later), so it
    ' must outlive the formatting.
    Private FuenteNegrita As System.Drawing.Font
    ''' <summary>
    ''' Shows the log written by CrearLog; if the file is absent, it posts the first message and
    ''' stops. After loading, each line that starts with "* " right after a line feed is set in
    ''' FuenteNegrita, which is two points larger than the box font. InStr positions are 1-based and
    ''' are turned into 0-based positions for SelectionStart.
    ''' </summary>
    Private Sub FormateaVisual()
        Dim NAFac As String
        Dim Ini As Integer, Fin As Integer
        Dim Ch As String

        Me.Cursor = Cursors.WaitCursor
        NAFac = NombreRAIZ(Proyecto.Archivo) & ".log"
        If Not My.Computer.FileSystem.FileExists(NAFac) Then
            lbMensaje.Text = My.Resources.ModVentanas.ConfForVis1
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' The DoEvents calls here and in the loop keep the form painting while the wait cursor is
        ' shown over a long log.
        Application.DoEvents()
        rtbProyPros.LoadFile(NAFac, RichTextBoxStreamType.PlainText)
        If FuenteNegrita Is Nothing Then FuenteNegrita = New System.Drawing.Font(rtbProyPros.Font.FontFamily, rtbProyPros.Font.Size + 2, Drawing.FontStyle.Bold)
        'Formatea en negrita cada nombre de fichero
        Ch = vbLf & "* "
        Ini = 1
        ' The second condition stops the search within the last few characters of the text.
        Do While InStr(Ini, rtbProyPros.Text, Ch, CompareMethod.Binary) > 0 And Ini < Len(rtbProyPros.Text) - 3
            Application.DoEvents()
            ' If the line feed is found at position p, Ini becomes p + 1, the "*". Fin is one past
            ' the next line feed, so the selection runs from the "*" through that line feed.
            Ini = InStr(Ini, rtbProyPros.Text, Ch, CompareMethod.Binary) + 1
            Fin = InStr(Ini, rtbProyPros.Text, vbLf, CompareMethod.Binary) + 1
            rtbProyPros.SelectionStart = Ini - 1
            rtbProyPros.SelectionLength = Fin - Ini
            rtbProyPros.SelectionFont = FuenteNegrita
            ' Stepping past "* " makes the next search start inside the line just set in bold.
            Ini += 3
        Loop
        lbMensaje.Text = My.Resources.ModVentanas.ConfForVis2
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns an empty string and writes nothing when Proyecto.Totalcálculo is nonzero. Otherwise
    ''' it sets ArchSAL to the project root name plus .cpr, overwrites that file and returns the
    ''' path. Each section header is its title padded to 24 characters followed by a count, in the
    ''' order AMENAZAS, EXPOSICIÓN, MAPAS_VECTORIALES, MAPAS_RASTER.
    ''' </summary>
    Private Function GenerarCprFile() As String
        Dim FicheroO As Integer
        Dim J As Integer, NumEle As Integer, K As Integer, Ch As String
        Dim GrillasVul(,) As String

        If Proyecto.Totalcálculo <> 0 Then
            GenerarCprFile = ""
            Exit Function
        End If
        ArchSAL = NombreRAIZ(Proyecto.Archivo) & ".cpr"

        FicheroO = FreeFile()
        FileOpen(FicheroO, ArchSAL, OpenMode.Output)
        Try
        GenerarCprFile = ArchSAL

        'Ameanazas----
        NumEle = -1
        ' ReDim Preserve can only grow the last dimension, so the selected-grid index is
        ' GrillasVul's second index while the first holds hazard and vulnerability paths.
        For J = 0 To SAIGView.Grillas.Count
            If SAIGView.Grillas(J).SelRiesgo <> 0 Then
                NumEle += 1
                ReDim Preserve GrillasVul(1, NumEle)
                GrillasVul(0, NumEle) = SAIGView.Grillas(J).Archivo
                GrillasVul(1, NumEle) = SAIGView.Grillas(J).Vulnerabilidad
            End If
        Next
        ' For two selected grids, the header is "AMENAZAS", 16 spaces and "2". All hazard paths
        ' are written before all vulnerability paths, in the same grid order.
        K = NumEle + 1
        Ch = Mid("AMENAZAS" & Space(24), 1, 24) & CStr(K)
        PrintLine(FicheroO, Ch)
        For J = 0 To NumEle
            PrintLine(FicheroO, GrillasVul(0, J))
        Next
        For J = 0 To NumEle
            PrintLine(FicheroO, GrillasVul(1, J))
        Next
        ' In multi-hazard mode, each selected grid gets one line of NumEven + 1 space-separated
        ' EvenMulti values; otherwise the section ends with the single line "1".
        If Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo Then
            For J = 0 To SAIGView.Grillas.Count
                If SAIGView.Grillas(J).SelRiesgo <> 0 Then
                For NumEle = 0 To Proyecto.NumEven
                    Print(FicheroO, CStr(Proyecto.EvenMulti(J, NumEle)) & " ")
                Next
                Print(FicheroO, vbCrLf)
                End If
            Next
        Else
            PrintLine(FicheroO, "1")
        End If
        'Exposición
        NumEle = -1
        ' GrillasVul is emptied and refilled with .dbf names taken from the shapes of layers that
        ' are both Infraestructura and SelRiesgo; with no such layer, K is 0 and no names are
        ' written.
        GrillasVul = Nothing
        For J = 0 To SAIGView.Capas.Count
            If SAIGView.Capas(J).Infraestructura And SAIGView.Capas(J).SelRiesgo Then
                NumEle += 1
                ReDim Preserve GrillasVul(0, NumEle)
                GrillasVul(0, NumEle) = NombreRAIZ(SAIGView.Capas(J).ShapeAsoc.Archivo) & ".dbf"
            End If
        Next
        K = NumEle + 1
        Ch = Mid("EXPOSICIÓN" & Space(24), 1, 24) & CStr(K)
        PrintLine(FicheroO, Ch)
        For J = 0 To K - 1
            PrintLine(FicheroO, GrillasVul(0, J))
        Next
        'Mapas vectoriales base
        NumEle = 0
        ReDim GrillasVul(0, SAIGView.Capas.Count)
        For J = 0 To SAIGView.Capas.Count
            If Not (SAIGView.Capas(J).Infraestructura And SAIGView.Capas(J).SelRiesgo) Then
                GrillasVul(0, J) = SAIGView.Capas(J).ShapeAsoc.Archivo
                NumEle += 1
            End If
        Next
        ' Both base-map sections are written with a count of 0 and no entries.
        Ch = Mid("MAPAS_VECTORIALES" & Space(24), 1, 24) & CStr(0)
        PrintLine(FicheroO, Ch)
        'Mapas raster base


        Ch = Mid("MAPAS_RASTER" & Space(24), 1, 24) & CStr(0)
        PrintLine(FicheroO, Ch)
        GrillasVul = Nothing

        Finally
            FileClose(FicheroO)
        End Try

    End Function


    ''' <summary>
    ''' Both radio buttons raise this, and CheckedChanged fires for the one losing the check as well
    ''' as the one gaining it. The Static PRivSUB records which panel is showing, so each switch
    ''' runs once. Because it starts False, choosing rbTipoAnal1 does nothing until the other button
    ''' has been chosen once.
    ''' </summary>
    Private Sub rbTipoAnal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTipoAnal1.CheckedChanged, rbTipoAnal2.CheckedChanged
        Static PRivSUB As Boolean = False
        Dim J As Integer

        If rbTipoAnal1.Checked = True Then
            If PRivSUB = True Then
                PRivSUB = False
                gbProbal.Visible = False
                gbDeterm.Visible = True
                ' Leaving probabilistic mode drops Multiriesgo to SinEscenario and clears the
                ' earlier choices, then refills cbAmeDeter with the grids whose TipoObj is "AME".
                If Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo Then Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.SinEscenario
                'Nada seleccionado
                cbAmeDeter.Items.Clear()
                tbFileVul.Text = ""
                lbEscenario.Items.Clear()
                For J = 0 To SAIGView.Grillas.Count
                    If SAIGView.Grillas(J).TipoObj = "AME" Then
                        cbAmeDeter.Items.Add(SAIGView.Grillas(J).Nombre)
                    End If
                Next
                AnchoCombo(cbAmeDeter)
            End If
        ElseIf PRivSUB = False Then
            PRivSUB = True
            gbProbal.Visible = True
            gbDeterm.Visible = False
            If Proyecto.MultiRiesgo <> ClsProyCAPRA.TipoRiesgo.Multiriesgo Then Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo
        End If

    End Sub
    ''' <summary>
    ''' Adds one event column. The loop runs once, with J = NumEven + 1, so NumEven = 2 adds T04,
    ''' sets it False in every row and zeroes EvenMulti at column J for row indexes 0 to Rows.Count
    ''' - 1. NumEven is raised afterwards, so FormMultiTEMP rebuilds the table with the new column
    ''' count.
    ''' </summary>
    Private Sub btTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTemp.Click
        Dim dcCOL As DataColumn
        Dim J As Integer, I As Integer

        For J = Proyecto.NumEven + 1 To Proyecto.NumEven + 1
            dcCOL = New DataColumn("T" & Format(J + 1, "00"))
            dcCOL.DataType = System.Type.GetType("System.Boolean")
            SetDATOS.Tables(0).Columns.Add(dcCOL)
            SetDATOS.Tables(0).AcceptChanges()
            'Carga datos (inicialización a cero)
            For I = 0 To SetDATOS.Tables(0).Rows.Count - 1
                SetDATOS.Tables(0).Rows(I).Item(dcCOL) = False
                Proyecto.EvenMulti(I, J) = 0
            Next
        Next
        Proyecto.NumEven += 1
        GuardarMatriz()
        FormMultiTEMP()
    End Sub

    ''' <summary>
    ''' Both buttons share this handler. The sender picks "ELIM" or "BUSC", which is passed as the
    ''' Tag of a temporary TreeNode to FrmPrin.SeleccionICONO_Click.
    ''' </summary>
    Private Sub btBuscRecor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBuscRecor.Click, btElimRecor.Click
        Dim MiNodo As New TreeNode, Tipo As String

        If sender Is btElimRecor Then
            Tipo = "ELIM"
        Else
            Tipo = "BUSC"
        End If
        MiNodo.Tag = Tipo
        FrmPrin.SeleccionICONO_Click(MiNodo, Nothing)
        ' The box shows Proyecto.MascaraCAL shortened to 40 characters with the caret at 40 so the
        ' end stays in view. The remove button is enabled only while a mask path is set.
        tbSHPRecor.Text = NomDirCorto(Proyecto.MascaraCAL, 40)
        tbSHPRecor.SelectionStart = 40
        If Proyecto.MascaraCAL = "" Then
            btElimRecor.Enabled = False
        Else
            btElimRecor.Enabled = True
        End If

        MiNodo = Nothing
    End Sub

End Class
