' Drives the results step of the calculation form: setting button and tree state after a
' calculation, opening or rebuilding the run log, and analysing one numeric field of a chosen
' result table. Picking a file in cbArcResul finds the matching risk layer in SAIGView and sets
' BaseResul, BaseORG, CapaBASE and BaseMapa. It then fills cbDatAnal with the numeric fields.
' Picking a field runs MAX/MIN/SUM/VAR/COUNT, stores MinDat, MaxDat and NumDat, and calls
' DibrGrafFrec to fill Frecs and draw the histogram. The copy, save and regenerate buttons only
' read that shared state, so they rely on a file and a field having been picked first.
Imports SAIG
Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

    'Variables generales

#Region "Funciones Relacionadas con el cálculo "
    ''' <summary>
    ''' Each tree node is first reset to image 1 in blue, and the branch then picks one of two
    ''' layouts. A finished calculation (nonzero total) locks the first sheet and allows only
    ''' restart. Otherwise the third node is marked with image 0 and the run controls are re-armed.
    ''' Stop, pause, both timers and the navigation buttons are always left in the same idle state.
    ''' </summary>
    Private Sub ConfBotCalculo()
        'Configura los botones relacionados con el proceso de cálculo de acuerdo con la existencia de resultados
        Dim i As Integer

        For i = 0 To tvETAPA.Nodes.Count - 1
            tvETAPA.Nodes.Item(i).ImageIndex = 1
            tvETAPA.Nodes.Item(i).StateImageIndex = 1
            tvETAPA.Nodes.Item(i).SelectedImageIndex = 1
            tvETAPA.Nodes.Item(i).ForeColor = Color.RoyalBlue
        Next

        If Proyecto.Totalcálculo <> 0 Then
            'Ya se ha realizado el cálculo
            Hojas(0).Enabled = False
            btReiniciar.Enabled = True
            btCAPPLAY.Enabled = False

            pbProgreso2.Value = 100
            pbProgreso1.Value = 100
        Else
            'No se ha hecho ningún cálculo
            tvETAPA.Nodes.Item(2).ImageIndex = 0
            tvETAPA.Nodes.Item(2).StateImageIndex = 0
            tvETAPA.Nodes.Item(2).SelectedImageIndex = 0
            Hojas(0).Enabled = True
            btReiniciar.Enabled = False
            btCAPPLAY.Enabled = True
            lbFecIni.Text = ""
            lbTieTot.Text = ""
            lbTieAct.Text = ""
            pbProgreso1.Value = 0
            pbProgreso2.Value = 0
        End If
        btCAPSTOP.Enabled = False
        btCAPPAUSE.Enabled = False
        tmCronACT.Enabled = False
        tmFinCal.Enabled = False
        ControlBox = True
        btAnterior.Enabled = True
        btSiguiente.Enabled = True
        btCancelar.Enabled = True
        pArbolNod.Enabled = True
        FormateaVisual()
        WinLibre()
    End Sub

    ''' <summary>
    ''' Opens the project's log file with the program the shell associates with its extension.
    ''' Nothing happens when the file does not exist.
    ''' </summary>
    Private Sub btVerLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btVerLog.Click
        Dim pr As New Process
        ' The log sits beside the project file, named from the root that NombreRAIZ returns plus
        ' ".log".
        Dim nomba As String = NombreRAIZ(Proyecto.Archivo) + ".log"
        If My.Computer.FileSystem.FileExists(nomba) Then
            WinOcupada()
            Try
                Process.Start(nomba)
                lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt28
            Catch msg As Exception
                MsgBox(FormatStr(msg.Message, 50), MsgBoxStyle.Critical)
                lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt29
            End Try

            pr.Dispose()
            WinLibre()
        End If
    End Sub

    Private Sub btResLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btResLog.Click
        CrearLog()
        FormateaVisual()
    End Sub
#End Region
#Region "Control de Resultados del Proceso"

    ''' <summary>
    ''' Saves the current analysis through the main form's shared save dialog. A JPG name saves the
    ''' chart image; any other extension saves the statistics text.
    ''' </summary>
    Private Sub btGuaIma_Click(sender As Object, e As EventArgs) Handles btGuaIma.Click
        FrmPrin.sfdSaveFile.FileName = ""
        FrmPrin.sfdSaveFile.ValidateNames = True
        FrmPrin.sfdSaveFile.CheckFileExists = False
        FrmPrin.sfdSaveFile.CheckPathExists = True
        FrmPrin.sfdSaveFile.Title = My.Resources.ModVentanas.ConPlayTxt30
        FrmPrin.sfdSaveFile.Filter = My.Resources.ModVentanas.ConPlayTxt31
        Dim U As Integer = FrmPrin.sfdSaveFile.ShowDialog()
        If U = DialogResult.OK Then
            Dim Arch As String = FrmPrin.sfdSaveFile.FileName
            ' Tip takes the characters after the root from NombreRAIZ, skipping one more
            ' character, and the JPG test compares it without regard to case.
            Dim Tip As String = Mid(Arch, Len(NombreRAIZ(Arch)) + 2)
            If UCase(Tip) = "JPG" Then
                ' The graph button is reused here to render the enlarged chart into
                ' FrmPrin.TempCopy, and as a side effect it also puts that chart on the clipboard.
                btCopGrafEst_Click(Nothing, Nothing)
                Try
                    FrmPrin.TempCopy.Image.Save(Arch)
                Catch msg As Exception
                    MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt32 & vbCrLf & msg.Message, 50), MsgBoxStyle.Critical)
                    FileClose(U)
                    Exit Sub
                End Try
            Else
                ' The text is produced by the copy-data button and read back from the clipboard,
                ' so saving replaces whatever the user had copied.
                btCopDatEst_Click(Nothing, Nothing)
                Tip = CStr(Clipboard.GetDataObject.GetData("System.String", True))
                Try
                    My.Computer.FileSystem.WriteAllText(Arch, Tip, False)
                Catch msg As Exception
                    MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt32 & vbCrLf & msg.Message, 50), MsgBoxStyle.Critical)
                    Exit Sub
                End Try
            End If
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt33
        End If
    End Sub

    ''' <summary>
    ''' The results window needs both the _Total.res and the _Humana.res files next to the project.
    ''' If either is missing, only a warning is shown.
    ''' </summary>
    Private Sub btGrafPML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrafPML.Click
        Dim Arch As String = NombreRAIZ(Proyecto.Archivo)
        Dim AT As String = Arch & "_Total.res"
        Dim AH As String = Arch & "_Humana.res"
        If Not My.Computer.FileSystem.FileExists(AT) Or Not My.Computer.FileSystem.FileExists(AH) Then
            MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt34, 50), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If frmResultados.Inicia(Arch) Then frmResultados.Show(Me)
    End Sub

    ''' <summary>
    ''' All statistics and the chart are cleared before any check, so an empty selection leaves a
    ''' blank panel. Only a matching, existing file reaches the field listing.
    ''' </summary>
    Private Sub cbArcResul_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbArcResul.SelectedIndexChanged
        Dim h As Integer
        Dim NomFil As String
        Dim CmDB As OleDbCommand
        Dim CoDB As OleDbConnection
        Dim RdDB As OleDbDataReader

        gbComVisual.Enabled = False
        gbFigura.Enabled = False
        cbDatAnal.Enabled = False
        tbMax.Text = ""
        tbMin.Text = ""
        tbProm.Text = ""
        tbDesSt.Text = ""
        cbValProm.Text = ""
        BorrarImagen(pbGrafEst.Image)
        pbGrafEst.Refresh()

        If cbArcResul.SelectedIndex < 0 Then Exit Sub
        WinOcupada()
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt35
        ' BaseORG briefly holds just the bare file root, which is used for the prefix match
        ' against layer file names below.
        BaseResul = ArcSal(cbArcResul.SelectedIndex)
        BaseORG = NombreRAIZ(NombreFILE(BaseResul))
        CapaBASE = Nothing
        BaseMapa = False
        ' Only layers marked both as infrastructure and as selected for risk are candidates. The
        ' first whose shapefile root is a case-insensitive prefix of the result root wins; for
        ' example, a layer root "Red" matches a result root "Red_riesgo".
        For h = 0 To SAIGView.Capas.Count
            If SAIGView.Capas.Item(h).Infraestructura And SAIGView.Capas.Item(h).SelRiesgo Then
                NomFil = SAIGView.Capas.Item(h).ShapeAsoc.Archivo
                ' BaseMapa is set when the result file is the layer's own shapefile table. Its
                ' data is then read through the layer's command instead of a separate connection.
                If UCase(BaseResul) = UCase(NomFil) Then BaseMapa = True
                NomFil = NombreRAIZ(NombreFILE(NomFil))
                If InStr(BaseORG, NomFil, CompareMethod.Text) = 1 Then
                    CapaBASE = SAIGView.Capas.Item(h)
                    Exit For
                End If
            End If
        Next
        If Not My.Computer.FileSystem.FileExists(BaseResul) Or IsNothing(CapaBASE) Then
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt36
            WinLibre()
            Exit Sub
        Else
            ' From here BaseORG holds the full result path, which the copy-data report and the
            ' suffix test in btRegen_Click read.
            BaseORG = BaseResul
        End If
        ' The layer's command is shared with the layer, so only its text is replaced; it is not
        ' disposed further down.
        If BaseMapa Then
            CmDB = CapaBASE.ShapeAsoc.RecordSQL
            CmDB.CommandText = "SELECT * FROM [" & CapaBASE.ShapeAsoc.TablaNom & "]"
        Else
            ' The dBASE provider takes the folder as Data Source, and the table is named by the
            ' file root without its extension.
            BaseResul = NomSeguroDBF(BaseResul)
            CmDB = New OleDbCommand
            CoDB = New OleDbConnection
            NomFil = Chr(34) & NombreDIR(BaseResul) & Chr(34)
            NomFil = "Provider=" & BaseMotor & ";Data Source=" & NomFil
            NomFil = NomFil & ";Extended Properties=dBASE IV;User ID=Admin;Password= "
            CoDB.Close()
            CoDB.ConnectionString = NomFil
            CoDB.Open()
            CmDB.Connection = CoDB
            CmDB.CommandText = "SELECT * FROM [" & NombreRAIZ(NombreFILE(BaseResul)) & "]"
        End If
        cbDatAnal.Items.Clear()
        RdDB = CmDB.ExecuteReader
        If RdDB.Read Then
            For h = 0 To RdDB.FieldCount - 1
                ' Field types are judged from the first row's values only. A column that is null
                ' in that row is a DBNull object, not a value type, so it is left out; an empty
                ' table lists no fields at all.
                If RdDB.Item(h).GetType.IsValueType And UCase(RdDB.GetName(h)) <> "OID" Then
                    cbDatAnal.Items.Add(RdDB.GetName(h))
                End If
            Next
        End If
        RdDB.Close()
        AnchoCombo(cbDatAnal)
        If cbDatAnal.Items.Count > 0 Then
            cbDatAnal.Enabled = True
        Else
            cbDatAnal.Enabled = False
        End If
        ' Only the connection created here is closed and disposed; the shared layer command stays
        ' open.
        If Not BaseMapa Then
            CoDB.Close()
            CmDB.Dispose()
            CoDB.Dispose()
        End If
        RdDB = Nothing
        CmDB = Nothing
        CoDB = Nothing

        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt37
        WinLibre()
    End Sub

    ''' <summary>
    ''' Computes the summary for the chosen field in one aggregate query and then builds the
    ''' histogram on the same command.
    ''' </summary>
    Private Sub cbDatAnal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDatAnal.SelectedIndexChanged
        Dim CAMP As String
        Dim media As Double
        Dim CmDB As OleDbCommand
        Dim CoDB As OleDbConnection
        Dim RdDB As OleDbDataReader

        gbComVisual.Enabled = False
        gbFigura.Enabled = False
        tbMax.Text = ""
        tbMin.Text = ""
        tbProm.Text = ""
        tbDesSt.Text = ""
        cbValProm.Text = ""
        BorrarImagen(pbGrafEst.Image)
        pbGrafEst.Refresh()

        If cbDatAnal.SelectedIndex < 0 Then Exit Sub
        WinOcupada()
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt38
        If Not My.Computer.FileSystem.FileExists(BaseResul) Then
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt36
            WinLibre()
            Exit Sub
        End If
        If BaseMapa Then
            CmDB = CapaBASE.ShapeAsoc.RecordSQL
            CAMP = cbDatAnal.Items.Item(cbDatAnal.SelectedIndex)
            ' All five aggregates come from one row; COUNT skips nulls, so NumDat is the number of
            ' non-null values.
            CmDB.CommandText = "SELECT MAX([" & CAMP & "]) AS MAXIMO, MIN([" & CAMP & "]) AS MINIMO, SUM([" & CAMP & "]) AS SUMA, VAR([" & CAMP & "]) AS VARIANZA, COUNT([" & CAMP & "]) AS CONTAR FROM [" & CapaBASE.ShapeAsoc.TablaNom & "]"
        Else
            CmDB = New OleDbCommand
            CoDB = New OleDbConnection
            CAMP = Chr(34) & NombreDIR(BaseResul) & Chr(34)
            CAMP = "Provider=" & BaseMotor & ";Data Source=" & CAMP
            CAMP = CAMP & ";Extended Properties=dBASE IV;User ID=Admin;Password= "
            CoDB.Close()
            CoDB.ConnectionString = CAMP
            CoDB.Open()
            CmDB.Connection = CoDB
            CAMP = cbDatAnal.Items.Item(cbDatAnal.SelectedIndex)
            CmDB.CommandText = "SELECT MAX([" & CAMP & "]) AS MAXIMO, MIN([" & CAMP & "]) AS MINIMO, SUM([" & CAMP & "]) AS SUMA, VAR([" & CAMP & "]) AS VARIANZA, COUNT([" & CAMP & "]) AS CONTAR FROM [" & NombreRAIZ(NombreFILE(BaseResul)) & "]"
        End If
        RdDB = CmDB.ExecuteReader
        If RdDB.Read Then
            ' MAXIMO is null only when no value is present. The text boxes then stay empty, and
            ' DibrGrafFrec exits because NumDat is zero.
            If Not IsDBNull(RdDB.Item("MAXIMO")) Then
                MinDat = CSng(RdDB.Item("MINIMO"))
                MaxDat = CSng(RdDB.Item("MAXIMO"))
                tbMax.Text = Format(MaxDat, "0.00")
                tbMin.Text = Format(MinDat, "0.00")
            End If
            ' The standard deviation is the square root of the VAR aggregate; a null variance
            ' leaves the box blank.
            If Not IsDBNull(RdDB.Item("VARIANZA")) Then tbDesSt.Text = Format(Math.Sqrt(CDbl(RdDB.Item("VARIANZA"))), "0.00")
            If RdDB.Item("CONTAR") > 0 Then
                NumDat = CInt(RdDB.Item("CONTAR"))
                ' Example: values 2, 4 and 6 give SUMA 12 and CONTAR 3, so the mean is 4.00.
                media = CDbl(RdDB.Item("SUMA") / NumDat)
                tbProm.Text = Format(media, "0.00")
            Else
                NumDat = 0
                tbProm.Text = "-"
            End If
        End If
        RdDB.Close()
        ' The still-open command is handed over so the class counts reuse this connection before
        ' it is closed below.
        DibrGrafFrec(CmDB)
        If Not BaseMapa Then
            CoDB.Close()
            CmDB.Dispose()
            CoDB.Dispose()
        End If
        RdDB = Nothing
        CmDB = Nothing
        CoDB = Nothing

        gbComVisual.Enabled = True
        gbFigura.Enabled = True
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt39
        WinLibre()
    End Sub

    ''' <summary>
    ''' Builds nudNumClases equal-width classes between tbMin and tbMax, counts the values in each
    ''' with one query per class, and draws the relative frequencies. Row 0 of Frecs holds lower
    ''' bounds, row 1 upper bounds and row 2 fractions of NumDat. Without a command argument it
    ''' opens its own source.
    ''' </summary>
    Private Sub DibrGrafFrec(Optional ByRef SQLComan As OleDbCommand = Nothing)
        Dim h As Integer
        Dim AuxCad As String
        Dim NomFil As String
        Dim SEnt As Double
        Dim SSal As Double

        Dim CoDB As OleDbConnection = Nothing
        Dim RdDB As OleDbDataReader
        Dim UsaCod As Boolean = False
        ' With no values there is nothing to count, and dividing by NumDat below would fail.
        If NumDat = 0 Then Exit Sub
        If SQLComan Is Nothing Then UsaCod = True
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt40
        If cbAutoRango.Checked Then
            ' With automatic range on, the class count is 1 + 3.3·log10(N+1), kept between 1 and
            ' the control's maximum. For N = 99 that is 1 + 3.3·2 = 7.6, rounded to 8.
            h = CInt(1 + 3.3 * Math.Log10(NumDat + 1))
            If h < 1 Then h = 1
            If h > nudNumClases.Maximum Then h = nudNumClases.Maximum
            nudNumClases.Value = h
        End If
        ReDim Frecs(2, nudNumClases.Value - 1)
        ' The range is read back from the text boxes, so values the user typed there change the
        ' classes; btDesCal_Click restores the computed ones.
        SSal = (CDbl(tbMax.Text) - CDbl(tbMin.Text)) / nudNumClases.Value
        ' The first lower bound sits a hair below the minimum so the minimum passes the ">=" test.
        ' For min 0, max 10 and 5 classes, the width is 2 and the classes start near 0, 2, 4, 6
        ' and 8.
        SEnt = CDbl(tbMin.Text) - 1.0E-10
        cbValProm.Items.Clear()
        For h = 0 To nudNumClases.Value - 1
            Frecs(0, h) = SEnt
            SEnt = SEnt + SSal
            Frecs(1, h) = SEnt
            Frecs(2, h) = 0
            ' cbValProm lists each class midpoint, for example 1.00 for a class spanning 0 to 2.
            cbValProm.Items.Add(Format((Frecs(0, h) + Frecs(1, h)) / 2, "0.00"))
        Next
        AnchoCombo(cbValProm)
        ' The queries count values with a strict "<" on the upper bound. Taking twice the magnitude
        ' of the last bound keeps the maximum, which would equal that bound, inside the last class.
        Frecs(1, nudNumClases.Value - 1) = Math.Abs(2 * SEnt)

        ' Without a caller's command, the layer command is used or a new dBASE connection is
        ' opened as in the field-selection handlers.
        If UsaCod Then
            If BaseMapa Then
                SQLComan = CapaBASE.ShapeAsoc.RecordSQL
            Else
                SQLComan = New OleDbCommand
                CoDB = New OleDbConnection
                AuxCad = Chr(34) & NombreDIR(BaseResul) & Chr(34)
                AuxCad = "Provider=" & BaseMotor & ";Data Source=" & AuxCad
                AuxCad = AuxCad & ";Extended Properties=dBASE IV;User ID=Admin;Password= "
                CoDB.Close()
                CoDB.ConnectionString = AuxCad
                CoDB.Open()
                SQLComan.Connection = CoDB
            End If
        End If

        AuxCad = cbDatAnal.Items.Item(cbDatAnal.SelectedIndex)
        For h = 0 To nudNumClases.Value - 1
            If BaseMapa Then
                NomFil = NombreRAIZ(NombreFILE(CapaBASE.ShapeAsoc.TablaNom))
            Else
                NomFil = NombreRAIZ(NombreFILE(BaseResul))
            End If
            ' Bounds are turned into text, and commas become points, so the SQL literal keeps a
            ' point decimal under comma-decimal regional settings.
            SQLComan.CommandText = "SELECT COUNT([" & AuxCad & "]) AS CONTAR FROM [" & NomFil _
                            & "]WHERE ([" & AuxCad & "] >= " & BuscaReemplaza(Frecs(0, h), ",", ".") _
                            & " AND [" & AuxCad & "] < " & BuscaReemplaza(Frecs(1, h), ",", ".") & ")"
            RdDB = SQLComan.ExecuteReader
            If RdDB.Read Then
                Frecs(2, h) = CSng(RdDB.Item(0))
            End If
            ' Each count becomes a fraction of NumDat; a class whose query returns no row stays at
            ' 0.
            Frecs(2, h) /= NumDat
            RdDB.Close()
        Next
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt40
        Dim ImgAnt As Image = pbGrafEst.Image
        ' The new bitmap is assigned before the old one is disposed, so the picture box never
        ' points at a released image.
        pbGrafEst.Image = New Bitmap(pbGrafEst.Width + 5, pbGrafEst.Height + 5, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        If ImgAnt IsNot Nothing Then ImgAnt.Dispose()
        Using FntGraf As New Font("Arial", 7, FontStyle.Regular)
            GraficaFrecuencias(pbGrafEst.Image, FntGraf, AuxCad, Frecs)
        End Using
        ' Cleanup happens only for a connection this method opened itself; a command passed in is
        ' closed by its caller.
        If UsaCod And Not BaseMapa Then
            CoDB.Close()
            SQLComan.Dispose()
            CoDB.Dispose()
            SQLComan = Nothing
        End If
        RdDB = Nothing
        CoDB = Nothing
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt41
    End Sub

    Private Sub cbAutoRango_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAutoRango.CheckedChanged
        ' The class count can be edited by hand only while automatic ranging is off.
        nudNumClases.Enabled = Not cbAutoRango.Checked
    End Sub

    ''' <summary>
    ''' Builds a tab-separated report of the current analysis and puts it on the clipboard, where
    ''' btGuaIma_Click also reads it for text export.
    ''' </summary>
    Private Sub btCopDatEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCopDatEst.Click
        Dim ArchDatos As String = ""
        If Environment.Is64BitProcess Then
            ArchDatos = "CAPRA-GIS x64"
        Else
            ArchDatos = "CAPRA-GIS"
        End If

        ' The mode label follows the language chosen in the main menu; without insurance mode no
        ' label is added.
        If FrmPrin.mnuIdio1.Checked Then 'Español
            If TIPOSEGURO Then
                ArchDatos = ArchDatos & " [Modo seguros]"
            End If
        Else 'Inglés
            If TIPOSEGURO Then
                ArchDatos = ArchDatos & " [Insurance Mode]"
            End If
        End If
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt42 & vbTab & BaseORG
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt43 & vbTab & cbDatAnal.Items.Item(cbDatAnal.SelectedIndex)
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt44
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt45 & vbTab & NumDat
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt46 & vbTab & MaxDat
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt47 & vbTab & MinDat
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt48 & vbTab & tbProm.Text
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt49 & vbTab & tbDesSt.Text
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt50
        ArchDatos = ArchDatos & vbCrLf & My.Resources.ModVentanas.ConPlayTxt51 & vbTab & My.Resources.ModVentanas.ConPlayTxt52 & vbTab & My.Resources.ModVentanas.ConPlayTxt53
        For h As Integer = 0 To nudNumClases.Value - 1
            ' Class counts are rebuilt from the stored fractions; for example, 0.25 of 8 values
            ' gives 2.
            ArchDatos = ArchDatos & vbCrLf & Frecs(0, h) & vbTab & Frecs(1, h) & vbTab & Int(Frecs(2, h) * NumDat)
        Next
        Clipboard.SetDataObject(ArchDatos)
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt54
    End Sub

    ''' <summary>
    ''' Redraws the histogram at twice the on-screen size with a larger font into the main form's
    ''' TempCopy picture. That image is what is copied to the clipboard and what btGuaIma_Click
    ''' saves.
    ''' </summary>
    Private Sub btCopGrafEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCopGrafEst.Click
        Dim AuxCad As String

        FrmPrin.TempCopy.Height = pbGrafEst.Height * 2
        FrmPrin.TempCopy.Width = pbGrafEst.Width * 2
        If FrmPrin.TempCopy.Image IsNot Nothing Then FrmPrin.TempCopy.Image.Dispose()
        FrmPrin.TempCopy.Image = New Bitmap(FrmPrin.TempCopy.Width, FrmPrin.TempCopy.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        AuxCad = cbDatAnal.Items.Item(cbDatAnal.SelectedIndex)
        Using FntGraf As New Font("Arial", 10, FontStyle.Regular)
            GraficaFrecuencias(FrmPrin.TempCopy.Image, FntGraf, AuxCad, Frecs)
        End Using
        Clipboard.SetDataObject(FrmPrin.TempCopy.Image)
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt55
    End Sub

    ''' <summary>
    ''' Sets the layer's background field from the selected field and redraws the map; a layer and a
    ''' field must already be chosen.
    ''' </summary>
    Private Sub btRegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRegen.Click
        If IsNothing(CapaBASE) Or cbDatAnal.SelectedIndex < 0 Then
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt56
            Exit Sub
        End If
        ' The suffix comes from the result path. For example, field PERDIDA gives "PERDIDA(TOT)"
        ' for a _riesgo.dbf file, and "PERDIDA(ESC n)" for an _Escenario file, where n is
        ' CInt(Proyecto.MultiRiesgo) + 1.
        If InStr(BaseORG, "_riesgo.dbf", CompareMethod.Text) > 0 Then
            CapaBASE.FondoAsoc = cbDatAnal.Text & "(TOT)"
        Else
            If InStr(BaseORG, "_Escenario", CompareMethod.Text) > 0 Then
                CapaBASE.FondoAsoc = cbDatAnal.Text & "(ESC " & CInt(Proyecto.MultiRiesgo) + 1 & ")"
            Else
                CapaBASE.FondoAsoc = cbDatAnal.Text
            End If
        End If
        If CapaBASE.FondoAsoc = "" Then lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt57
        FrmPrin.saigConPLANO.Regenerar()
    End Sub

    Private Sub btExten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExten.Click
        If Not IsNothing(CapaBASE) Then
            ' The map view is fitted to the base layer's stored bounds before redrawing.
            SAIGView.CentrarVentana(New PointF(CapaBASE.LMinX, CapaBASE.LMinY), New PointF(CapaBASE.LMaxX, CapaBASE.LMaxY))
            FrmPrin.saigConPLANO.Regenerar()
        End If
    End Sub

    ''' <summary>
    ''' Puts the computed minimum and maximum back into the range boxes, undoing manual edits, and
    ''' rebuilds the histogram.
    ''' </summary>
    Private Sub btDesCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDesCal.Click
        If cbDatAnal.SelectedIndex < 0 Then Exit Sub
        tbMax.Text = MaxDat
        tbMin.Text = MinDat
        WinOcupada()
        DibrGrafFrec()
        WinLibre()
    End Sub

    ''' <summary>
    ''' Both buttons rebuild the histogram from the current range boxes and class count without
    ''' running the aggregate query again.
    ''' </summary>
    Private Sub btRedGraf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRecFrec.Click, btRedGraf.Click
        WinOcupada()
        DibrGrafFrec()
        WinLibre()
    End Sub
#End Region
End Class
