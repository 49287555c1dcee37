Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ' Layer whose objects the active filter hides; Nothing when none.
    Dim CapFiltro As SAIGView.Capa

#Region "Tablas: búsqueda, filtro y estadísticas"

    ''' <summary>
    ''' The layer whose table stands at index Tabla of cbTablasDisp1/2/3 (DBFDataGRIDs holds its
    ''' shapefile in the same order); Nothing for no table.
    ''' </summary>
    Private Function CapaTabla(ByVal Tabla As Integer) As SAIGView.Capa
        If Tabla < 0 OrElse DBFDataGRIDs Is Nothing OrElse Tabla > UBound(DBFDataGRIDs) Then Return Nothing
        For S As Integer = 0 To SAIGView.Capas.Count
            If Not IsNothing(SAIGView.Capas(S).ShapeAsoc) AndAlso UCase(SAIGView.Capas(S).ShapeAsoc.Archivo) = UCase(DBFDataGRIDs(Tabla)) Then Return SAIGView.Capas(S)
        Next
        Return Nothing
    End Function

    Private Sub cbTablasDisp1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTablasDisp1.SelectedIndexChanged
        cbParBus.Items.Clear()
        If cbTablasDisp1.SelectedIndex >= 0 Then cbParBus.Items.AddRange(NomCamposDBF(DBFDataGRIDs(cbTablasDisp1.SelectedIndex), False))
        cbParBus_SelectedIndexChanged(sender, e)
    End Sub

    ' A new table, field or condition drops the last search result.
    Private Sub cbParBus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbParBus.SelectedIndexChanged, cbComBUS.SelectedIndexChanged
        IndResBus = Nothing
        PosAct = 0
        btAntReg.Enabled = False
        btSigReg.Enabled = False
    End Sub

    ' IndResBus gets the DBF records that meet "field condition value"; the first one is shown.
    Private Sub btBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBuscar.Click
        If cbTablasDisp1.SelectedIndex < 0 Or cbParBus.SelectedIndex < 0 Or cbComBUS.SelectedIndex < 0 Then Exit Sub
        If txBusCri.Text = "" Then
            EstadoMensaje.Text = My.Resources.ModPrin.PrinBusResErr2
            Exit Sub
        End If
        EstadoMensaje.Text = My.Resources.ModPrin.PrinBusRes
        cbParBus_SelectedIndexChanged(sender, e)
        IndResBus = IdFiltroDBF(DBFDataGRIDs(cbTablasDisp1.SelectedIndex), cbParBus.Text, cbComBUS.Text, txBusCri.Text)
        If IndResBus.Length = 0 Then
            EstadoMensaje.Text = My.Resources.ModPrin.PrinBusResErr1
            Exit Sub
        End If
        MostrarResBus()
    End Sub

    Private Sub btAntReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAntReg.Click, btSigReg.Click
        If IndResBus Is Nothing Then Exit Sub
        PosAct = Math.Max(0, Math.Min(UBound(IndResBus), PosAct + If(sender Is btSigReg, 1, -1)))
        MostrarResBus()
    End Sub

    ' Shows record IndResBus(PosAct): its row selected in the layer's table (the panel is shown and
    ' the table loaded once, since a reload keeps only the objects in view), then selected and
    ' framed on the map as btUbiReg does.
    Private Sub MostrarResBus()
        Dim Capa As SAIGView.Capa = CapaTabla(cbTablasDisp1.SelectedIndex)
        btAntReg.Enabled = PosAct > 0
        btSigReg.Enabled = PosAct < UBound(IndResBus)
        If IsNothing(Capa) OrElse IsNothing(Capa.TablaAsociada) Then Exit Sub
        Dim Tabla As DataGrid = Capa.TablaAsociada
        If Not pnGridDat.Visible Then mnuVerGrilla_Click(Nothing, Nothing)
        tabDatos.SelectedTab = Tabla.Parent
        If Not DataGridsLoad(tabDatos.SelectedIndex) Then btActDat_Click(Nothing, Nothing)
        Dim Cut As Integer = Tabla.BindingContext.Item(Tabla.DataSource, Tabla.DataMember).Count
        For I As Integer = 0 To Cut - 1
            If Tabla.Item(I, 0) = IndResBus(PosAct) Then
                Tabla.CurrentRowIndex = I
                Tabla.Select(I)
                btUbiReg_Click(Nothing, Nothing)
            Else
                Tabla.UnSelect(I)
            End If
        Next
        EstadoMensaje.Text = My.Resources.ModPrin.PrinBusResFin & " " & PosAct + 1 & " / " & IndResBus.Length
    End Sub

    ' The label beside a combo drops its list down.
    Private Sub lbParBus_MouseUp(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles lbParBus.MouseUp, lbComBUS.MouseUp, lbParFIL.MouseUp, lbOpeFIL.MouseUp, lbTabAna.MouseUp, lbVarAna.MouseUp
        Dim Combo As ComboBox = {cbParBus, cbComBUS, cbParFIL, cbOpeFIL, cbTablasDisp2, cbVarAna}(Array.IndexOf({lbParBus, lbComBUS, lbParFIL, lbOpeFIL, lbTabAna, lbVarAna}, sender))
        Combo.Focus()
        Combo.DroppedDown = True
    End Sub

    Private Sub cbTablasDisp3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTablasDisp3.SelectedIndexChanged
        chActFiltro.Checked = False
        lbFiltLista.Items.Clear()
        cbParFIL.Items.Clear()
        If cbTablasDisp3.SelectedIndex >= 0 Then cbParFIL.Items.AddRange(NomCamposDBF(DBFDataGRIDs(cbTablasDisp3.SelectedIndex), False))
    End Sub

    ' A condition is listed as field, condition and value separated by tabs.
    Private Sub btFilAgre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFilAgre.Click
        If cbParFIL.SelectedIndex < 0 Or cbOpeFIL.SelectedIndex < 0 Then Exit Sub
        lbFiltLista.Items.Add(cbParFIL.Text & vbTab & cbOpeFIL.Text & vbTab & tbValFilt.Text)
        If chActFiltro.Checked Then AplicarFiltro()
    End Sub

    Private Sub btEliPar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEliPar.Click
        If lbFiltLista.SelectedIndex < 0 Then Exit Sub
        lbFiltLista.Items.RemoveAt(lbFiltLista.SelectedIndex)
        If chActFiltro.Checked Then AplicarFiltro()
    End Sub

    Private Sub chActFiltro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chActFiltro.CheckedChanged
        AplicarFiltro()
    End Sub

    ''' <summary>
    ''' With the filter on, an object of the table's layer stays visible when its record meets all
    ''' the listed conditions (rbTipFil1, Y) or any of them (rbTipFil2, O); the others are hidden and
    ''' their VISHA314 is 0. Off, or with no condition, every object of the filtered layer is shown.
    ''' Object and record share their index, as in ActTablaVisual.
    ''' </summary>
    Private Sub AplicarFiltro()
        Dim Capa As SAIGView.Capa = CapFiltro
        Dim Cumple() As Integer
        Dim Cond() As String
        CapFiltro = Nothing
        If chActFiltro.Checked AndAlso lbFiltLista.Items.Count > 0 Then
            CapFiltro = CapaTabla(cbTablasDisp3.SelectedIndex)
            If Not IsNothing(CapFiltro) Then Capa = CapFiltro
        End If
        If IsNothing(Capa) OrElse IsNothing(Capa.ShapeAsoc) Then Exit Sub
        If Capa.ShapeAsoc.DBFDataSET.Tables.Count = 0 Then Capa.ShapeAsoc.LlenarTabla()
        Dim Tabla As DataTable = Capa.ShapeAsoc.DBFTabla
        ReDim Cumple(Tabla.Rows.Count - 1)
        If Not IsNothing(CapFiltro) Then
            For Each Item As String In lbFiltLista.Items
                Cond = Split(Item, vbTab)
                For Each R As Integer In IdFiltroDBF(Capa.ShapeAsoc.Archivo, Cond(0), Cond(1), Cond(2))
                    Cumple(R) += 1
                Next
            Next
        End If
        For R As Integer = 0 To Tabla.Rows.Count - 1
            Dim Ver As Boolean = IsNothing(CapFiltro) OrElse Cumple(R) >= If(rbTipFil1.Checked, lbFiltLista.Items.Count, 1)
            If R <= Capa.CapPoliLineas.Count Then Capa.CapPoliLineas(R).Hide = Not Ver
            If R <= Capa.CapCirculos.Count Then Capa.CapCirculos(R).Hide = Not Ver
            Tabla.Rows(R)(Capa.FieldNamVIS) = If(Ver, 1, 0)
        Next
        Capa.ShapeAsoc.AceptarCambios()
        SAIGView.Redibujar(, True, True, True, True)
    End Sub

    Private Sub cbTablasDisp2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTablasDisp2.SelectedIndexChanged
        cbVarAna.Items.Clear()
        If cbTablasDisp2.SelectedIndex >= 0 Then cbVarAna.Items.AddRange(NomCamposDBF(DBFDataGRIDs(cbTablasDisp2.SelectedIndex), True))
        GraficarEstadisticas()
    End Sub

    Private Sub AutoRango_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoRango.CheckedChanged
        NumClases.Enabled = Not AutoRango.Checked
    End Sub

    Private Sub cbVarAna_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbVarAna.SelectedIndexChanged, btRedGraEst.Click
        GraficarEstadisticas()
    End Sub

    ' With automatic classes the count is set by the statistics themselves.
    Private Sub NumClases_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumClases.ValueChanged
        If Not AutoRango.Checked Then GraficarEstadisticas()
    End Sub

    ''' <summary>
    ''' Maximum, minimum, mean and standard deviation (n - 1) of the chosen numeric field, and its
    ''' histogram as frmConfCAL's DibrGrafFrec draws it: Sturges' class count when AutoRango is
    ''' checked, equal classes from just below the minimum, the last upper bound doubled, relative
    ''' frequencies. &lt;exe&gt;\EstTmp.tmp gets the field name, the classes, the mean, the deviation,
    ''' the skewness and the excess kurtosis (moments over n, divided by the deviation's powers) in
    ''' the layout CopDatEst_Click reads.
    ''' </summary>
    Private Sub GraficarEstadisticas()
        Dim Datos() As Double
        Dim Frecs(,) As Single
        Dim Media, DesEst, Asim, Curt, SEnt, SSal As Double
        Dim N, h As Integer
        Dim ArcEst As Integer
        txMaxEst.Text = ""
        txMinEst.Text = ""
        txPromEst.Text = ""
        txDesEst.Text = ""
        pbGrafEst.Image = Nothing
        If cbTablasDisp2.SelectedIndex < 0 Or cbVarAna.SelectedIndex < 0 Then Exit Sub
        Datos = ValoresDBF(DBFDataGRIDs(cbTablasDisp2.SelectedIndex), cbVarAna.Text)
        N = Datos.Length
        If N = 0 Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt80
            Exit Sub
        End If
        Media = Datos.Average()
        For Each X As Double In Datos
            DesEst += (X - Media) ^ 2
            Asim += (X - Media) ^ 3
            Curt += (X - Media) ^ 4
        Next
        DesEst = If(N > 1, Math.Sqrt(DesEst / (N - 1)), 0)
        If DesEst > 0 Then
            Asim = Asim / N / DesEst ^ 3
            Curt = Curt / N / DesEst ^ 4 - 3
        End If
        txMaxEst.Text = Format(Datos.Max(), "0.00")
        txMinEst.Text = Format(Datos.Min(), "0.00")
        txPromEst.Text = Format(Media, "0.00")
        txDesEst.Text = Format(DesEst, "0.00")

        If AutoRango.Checked Then
            h = CInt(1 + 3.3 * Math.Log10(N + 1))
            NumClases.Value = Math.Max(NumClases.Minimum, Math.Min(NumClases.Maximum, h))
        End If
        ReDim Frecs(2, NumClases.Value - 1)
        SSal = (Datos.Max() - Datos.Min()) / NumClases.Value
        SEnt = Datos.Min() - 0.0000000001
        For h = 0 To NumClases.Value - 1
            Frecs(0, h) = SEnt
            SEnt = SEnt + SSal
            Frecs(1, h) = SEnt
        Next
        Frecs(1, NumClases.Value - 1) = 2 * SEnt
        For h = 0 To NumClases.Value - 1
            Frecs(2, h) = Datos.Count(Function(X) X >= Frecs(0, h) And X < Frecs(1, h)) / N
        Next
        pbGrafEst.Image = New Bitmap(pbGrafEst.Width + 5, pbGrafEst.Height + 5, Imaging.PixelFormat.Format24bppRgb)
        GraficaFrecuencias(pbGrafEst.Image, New Font("Arial", 7, FontStyle.Regular), cbVarAna.Text, Frecs)

        ArcEst = FreeFile()
        FileOpen(ArcEst, NombreDIR(Application.ExecutablePath) & "\EstTmp.tmp", OpenMode.Binary)
        FilePut(ArcEst, Len(cbVarAna.Text))
        FilePut(ArcEst, cbVarAna.Text)
        FilePut(ArcEst, UBound(Frecs, 2))
        FilePut(ArcEst, Frecs)
        FilePut(ArcEst, CSng(Media))
        FilePut(ArcEst, CSng(DesEst))
        FilePut(ArcEst, CSng(Asim))
        FilePut(ArcEst, CSng(Curt))
        FileClose(ArcEst)
    End Sub

#End Region

#Region "Aplicaciones vinculadas"

    ' Settings group of each Tools submenu, in CrearConexExes' order.
    Private Function GrupoVinculo(ByVal Item As Object) As String
        Dim I As Integer = Array.IndexOf({miAdiAme, miAdiApli, miAdiVul, miAdiRie, miAdiHiper}, Item)
        If I < 0 Then I = Array.IndexOf({miElimTodAme, miElimTodApli, miElimTodVul, miElimTodRie, miElimTodHip}, Item)
        Return {"HERR_AMEN", "HERR_CALC", "HERR_VUL", "HERR_RIE", "HYPERLINK"}(I)
    End Function

    Private Sub miAdiAme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAdiAme.Click, miAdiApli.Click, miAdiVul.Click, miAdiRie.Click, miAdiHiper.Click
        Dim Ruta As String
        If sender Is miAdiHiper Then
            Ruta = InputBox("Dirección de internet (http://...)", miHipLink.Text, "http://")
            If Not Validate_url(Ruta) Then Exit Sub
        Else
            ofdOpenFile.Multiselect = False
            ofdOpenFile.Title = ""
            ofdOpenFile.FileName = ""
            ofdOpenFile.Filter = "Programas (*.exe)|*.exe"
            If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Ruta = ofdOpenFile.FileName
        End If
        AdicionarVinculo(GrupoVinculo(sender), Ruta)
    End Sub

    ''' <summary>
    ''' Adds a program or hyperlink as the group's next entry (&lt;group&gt;n, TOT_&lt;group&gt;) and
    ''' rebuilds the menus.
    ''' </summary>
    Public Sub AdicionarVinculo(ByVal Grupo As String, ByVal Ruta As String)
        Dim N As Integer = CInt(GetSetting("CAPRASIG", "CONFIGURACION", "TOT_" & Grupo, "0")) + 1
        SaveSetting("CAPRASIG", "CONFIGURACION", Grupo & N, Ruta)
        SaveSetting("CAPRASIG", "CONFIGURACION", "TOT_" & Grupo, CStr(N))
        CrearConexExes()
    End Sub

    ' Empties the group; CrearConexExes puts back the defaults of the groups that have them.
    Private Sub miElimTodAme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miElimTodAme.Click, miElimTodApli.Click, miElimTodVul.Click, miElimTodRie.Click, miElimTodHip.Click
        Dim Grupo As String = GrupoVinculo(sender)
        For I As Integer = 1 To CInt(GetSetting("CAPRASIG", "CONFIGURACION", "TOT_" & Grupo, "0"))
            SaveSetting("CAPRASIG", "CONFIGURACION", Grupo & I, "")
        Next
        SaveSetting("CAPRASIG", "CONFIGURACION", "TOT_" & Grupo, "0")
        CrearConexExes()
    End Sub

#End Region

End Class
