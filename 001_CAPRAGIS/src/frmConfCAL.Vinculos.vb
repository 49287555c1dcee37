' Handles the calculation and table-linking buttons of the configuration form, all working on
' shared form-level state. One handler sorts the base layer's element centroids into a 10 by 10
' grid and averages a chosen data column per cell. It caches that grid in DivGeo, keyed by CapDiv
' and ColCal, and zooms to the cell whose average is nearest a typed value. The link handlers keep
' ConfVinc, a five-row array with one link per column, in step with lbRelTablas, and the browse
' handler grows TabVinAdi with extra tables. The expression handler reads ConfVinc, ArcPosPro and
' TabVinAdi to tell frmCalCam which tables and columns a formula may use, then stores the result
' as a single command or as a grouping command.
Imports System.Data.OleDb
Imports System.Environment
Imports TutorCLASS
Imports SAIG
Imports SAIG.Extension
Imports SAIG.SAIGView
Imports FormatDBF.Functions
Imports FormatDBF
Imports OpenFilePlus

Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

#Region "COMPONENTES_CALCULO"

    ''' <summary>
    ''' Finds the grid cell whose mean value is closest to the number in cbValProm, rebuilding the
    ''' grid only when needed, so repeated searches for different targets reuse DivGeo.
    ''' </summary>
    Private Sub btCent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCent.Click
        If NumDat = 0 Then Exit Sub
        If cbValProm.Text = "" Then
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt58
            Exit Sub
        End If
        Dim by1 As Single
        Dim by2 As Single
        Dim bn1 As Single
        Dim bn2 As Single
        Dim i As Integer
        Dim AA As String
        Dim bM As Single
        Dim bX As Single
        Dim bxIn As OleDbCommand
        Dim bf As OleDbConnection
        Dim bN As OleDbDataReader
        Dim b As Integer
        ' DivGeo is reused while CapDiv is still CapaBASE and ColCal matches the chosen column;
        ' otherwise the user must confirm a full rescan.
        If (Not CapDiv Is CapaBASE) Or ColCal <> cbDatAnal.Text Then
            i = MsgBox(modManFiles.FormatStr(My.Resources.ModVentanas.ConPlayTxt59, 50), MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
            If i <> MsgBoxResult.Yes Then
                Exit Sub
            End If
            WinOcupada()
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt60
            Me.Refresh()
            DivGeo = Nothing
            ' Rows 0 to 110 leave room beyond the 100 cells the grid gives when each loop takes
            ' ten steps. Columns hold min X, min Y, max X, max Y, element count and value sum, and
            ' ReDim resets the counts and sums to zero.
            ReDim DivGeo(110, 5)
            ' With BaseMapa the column is read through the command attached to the base layer's
            ' table; otherwise a dBASE IV connection is opened on the folder of BaseResul and the
            ' table is named by the file's root name.
            If BaseMapa Then
                bxIn = CapaBASE.ShapeAsoc.RecordSQL
                AA = cbDatAnal.Items(cbDatAnal.SelectedIndex)
                bxIn.CommandText = "SELECT [" & AA & "] FROM [" & CapaBASE.ShapeAsoc.TablaNom & "]"
            Else
                bxIn = New OleDbCommand
                bf = New OleDbConnection
                AA = """" + modManFiles.NombreDIR(BaseResul) + """"
                AA = "Provider=" & BaseMotor & ";Data Source=" + AA + ";Extended Properties=dBASE IV;User ID=Admin;Password= "
                bf.Close()
                bf.ConnectionString = AA
                bf.Open()
                bxIn.Connection = bf
                AA = cbDatAnal.Items(cbDatAnal.SelectedIndex)
                bxIn.CommandText = "SELECT [" & AA & "] FROM [" & NombreRAIZ(NombreFILE(BaseResul)) & "]"
            End If
            ' Records are paired with elements purely by position: record i goes with polyline i,
            ' or with circle i when the layer has no polylines.
            bN = bxIn.ExecuteReader
            Try
            i = -1
            Do While bN.Read
                i = i + 1
                Dim Elem As Object
                If CapaBASE.CapPoliLineas.Count > 0 Then
                    If i > CapaBASE.CapPoliLineas.Count Then Exit Do
                    Elem = CapaBASE.CapPoliLineas(i)
                ElseIf CapaBASE.CapCirculos.Count > 0 Then
                    If i > CapaBASE.CapCirculos.Count Then Exit Do
                    Elem = CapaBASE.CapCirculos(i)
                Else
                    Exit Do
                End If
                ' A zero width or height would make the loop step zero, so the scan stops instead.
                If CapaBASE.LMaxX = CapaBASE.LMinX Or CapaBASE.LMaxY = CapaBASE.LMinY Then Exit Do
                b = -1
                ' The step is a ninth of the extent, so column starts run from LMinX to LMaxX in
                ' ten steps and the last column ends one step past LMaxX. Example: LMinX 0 and
                ' LMaxX 90 give step 10 and columns 0–10 through 90–100.
                For bX = CapaBASE.LMinX To CapaBASE.LMaxX Step (CapaBASE.LMaxX - CapaBASE.LMinX) / 9
                    by1 = bX
                    by2 = bX + (CapaBASE.LMaxX - CapaBASE.LMinX) / 9
                    ' b grows by one per row inside each column, so the cell index is
                    ' column*10+row. With both ranges 0 to 90, a centroid at (15, 25) lands in
                    ' column 1, row 2, cell 12.
                    For y As Single = CapaBASE.LMinY To CapaBASE.LMaxY Step (CapaBASE.LMaxY - CapaBASE.LMinY) / 9
                        b = b + 1
                        bn1 = y
                        bn2 = y + (CapaBASE.LMaxY - CapaBASE.LMinY) / 9
                        ' Cell bounds are rewritten with the same values for every record; only
                        ' columns 4 and 5 accumulate.
                        DivGeo(b, 0) = by1
                        DivGeo(b, 1) = bn1
                        DivGeo(b, 2) = by2
                        DivGeo(b, 3) = bn2
                        ' Lower edges are inclusive and upper edges exclusive, so a centroid on a
                        ' shared border is counted in one cell only.
                        If (by1 <= Elem.CentroX And bn1 <= Elem.CentroY) And by2 > Elem.CentroX And bn2 > Elem.CentroY Then
                            DivGeo(b, 4) += 1
                            DivGeo(b, 5) += bN(0)
                        End If
                    Next
                Next
                ' Progress is i/(NumDat+1). The label and the message pump run only when progress
                ' has grown by more than 0.02 since the last update.
                bX = i / (NumDat + 1)
                If bX - bM > 0.02 Then
                    bM = bX
                    lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt60 & " [" & Format(bM, "0%") & "]"
                    Application.DoEvents()
                    WinOcupada()
                End If
            Loop
            Catch
                bN.Close()
                If BaseMapa = False Then
                    bf.Close()
                    bxIn.Dispose()
                    bf.Dispose()
                End If
                WinLibre()
                Throw
            End Try
            bN.Close()
            ' The layer and column are recorded only after a complete scan, which makes the cache
            ' valid for the next click.
            CapDiv = CapaBASE
            ColCal = cbDatAnal.Text
            If BaseMapa = False Then
                bf.Close()
                bxIn.Dispose()
                bf.Dispose()
            End If
            bN = Nothing
            bxIn = Nothing
            bf = Nothing
        End If
        ' The target is parsed and written back, so the box shows the number actually searched
        ' for.
        bX = modManFiles.ValNum(cbValProm.Text)
        cbValProm.Text = bX
        ' by1 starts huge so the first populated cell always wins, and the strict < keeps the
        ' earliest cell on ties. Example: target 50 with cell averages 47 and 54 picks the 47
        ' cell, at distance 3 against 4. Empty cells are skipped so there is no division by zero.
        by1 = 1.0E+20
        i = -1
        For b = 0 To UBound(DivGeo, 1)
            If DivGeo(b, 4) <> 0 Then
                bM = DivGeo(b, 5) / DivGeo(b, 4)
                If Math.Abs(bX - bM) < by1 Then
                    by1 = Math.Abs(bX - bM)
                    i = b
                End If
            End If
        Next
        If i >= 0 Then
            ' Zooms to the chosen cell's rectangle, forces the base layer visible and redraws
            ' before reporting that cell's average.
            CentrarVentana(New PointF(DivGeo(i, 0), DivGeo(i, 1)), New PointF(DivGeo(i, 2), DivGeo(i, 3)))
            CapaBASE.Visible = YesNo.Yes
            FrmPrin.saigConPLANO.Regenerar()
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt61 & Format((DivGeo(i, 5) / DivGeo(i, 4)), "0.00") & "]"
        Else
            ' Reached when no cell received any element.
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt62
        End If
        WinLibre()
    End Sub

    ''' <summary>
    ''' Shared by both expression buttons: btCalShape1 builds a single command over the table named
    ''' by NomShaReunion, and btCalShape2 builds a grouping command over the file stored in
    ''' NomShaReunion2.
    ''' </summary>
    Private Sub btCalShape1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCalShape2.Click, btCalShape1.Click

        Dim i As Integer
        Dim b As Integer
        Dim bxIn As New frmCalCam
        Dim AA As String

        ' Button 1 needs a destination selected. Button 2 needs an existing grouping file, and
        ' then uses the .dbf with the same root name.
        If sender Is btCalShape1 Then
            If cbShapeDest.SelectedIndex < 0 Then
                Beep()
                lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt68
                Exit Sub
            End If
            bxIn.ModAgrupar = False
            AA = NomShaReunion
        Else
            AA = NomShaReunion2
            If AA = "" Then
                Beep()
                lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt68
                Exit Sub
            End If
            If My.Computer.FileSystem.FileExists(AA) = False Then
                Beep()
                lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt68
                Exit Sub
            End If
            AA = NombreRAIZ(AA) & ".dbf"
            bxIn.ModAgrupar = True
        End If

        ' Prohibidos starts as the main table's field names plus ID. Tablas(0).Columnas gets the
        ' same array object, but later ReDim Preserve calls give Prohibidos a new array, so
        ' Columnas keeps this list.
        bxIn.Prohibidos = ModPrincipal.NomCamposDBF(AA, True)
        ReDim Preserve bxIn.Prohibidos(bxIn.Prohibidos.Length)
        bxIn.Prohibidos(bxIn.Prohibidos.Length - 1) = "ID"
        ReDim bxIn.Tablas(0)
        bxIn.Tablas(0).ID = 0
        bxIn.Tablas(0).Nombre = AA
        bxIn.Tablas(0).Columnas = bxIn.Prohibidos
        Dim bM As Integer
        ' Each ConfVinc column whose row 1 or row 3 table is the main table adds the table on the
        ' other side of that link. If both rows match, row 1 is used because the row 3 test runs
        ' last.
        For i = 0 To UBound(ConfVinc, 2)
            bM = -1
            If UCase(AA) = UCase(ConfVinc(1, i)) Then bM = 3
            If UCase(AA) = UCase(ConfVinc(3, i)) Then bM = 1
            If bM >= 0 Then
                ReDim Preserve bxIn.Tablas(bxIn.Tablas.Length)
                ' The ID is the index in ArcPosPro, or else ArcPosPro.Length plus the index in
                ' TabVinAdi, so extra tables are numbered after project files. A For loop left
                ' without Exit For ends with b equal to the length, and that is how a miss is
                ' detected.
                For b = 0 To ArcPosPro.Length - 1
                    If UCase(ArcPosPro(b)) = UCase(ConfVinc(bM, i)) Then
                        bxIn.Tablas(bxIn.Tablas.Length - 1).ID = b
                        Exit For
                    End If
                Next
                If b > ArcPosPro.Length - 1 Then
                    For b = 0 To TabVinAdi.Length - 1
                        If UCase(TabVinAdi(b)) = UCase(ConfVinc(bM, i)) Then
                            bxIn.Tablas(bxIn.Tablas.Length - 1).ID = ArcPosPro.Length + b
                            Exit For
                        End If
                    Next
                End If
                bxIn.Tablas(bxIn.Tablas.Length - 1).Nombre = ConfVinc(bM, i)
                bxIn.Tablas(bxIn.Tablas.Length - 1).Columnas = ModPrincipal.NomCamposDBF(bxIn.Tablas(bxIn.Tablas.Length - 1).Nombre, True)
            End If
        Next
        ' The main table's ID is its position in ArcPosPro, matched by root name without regard to
        ' case.
        For i = 0 To ArcPosPro.Length - 1
            If UCase(NombreRAIZ(ArcPosPro(i))) = UCase(NombreRAIZ((bxIn.Tablas(0).Nombre))) Then
                bxIn.Tablas(0).ID = i
                Exit For
            End If
        Next
        ' In grouping mode, the target names of existing grouping commands (the text before " =")
        ' are forbidden so they cannot be reused. Every other project table is offered as well.
        If sender Is btCalShape2 Then
            For i = 0 To lbComAgrup.Items.Count - 1
                ReDim Preserve bxIn.Prohibidos(bxIn.Prohibidos.Length)
                bxIn.Prohibidos(bxIn.Prohibidos.Length - 1) = Mid(lbComAgrup.Items(i), 1, InStr(lbComAgrup.Items(i), " =") - 1)
            Next
            For i = 0 To ArcPosPro.Length - 1
                If UCase(NombreRAIZ(ArcPosPro(i))) <> UCase(NombreRAIZ((bxIn.Tablas(0).Nombre))) Then
                    ReDim Preserve bxIn.Tablas(bxIn.Tablas.Length)
                    bxIn.Tablas(bxIn.Tablas.Length - 1).ID = i
                    bxIn.Tablas(bxIn.Tablas.Length - 1).Nombre = ArcPosPro(i)
                    bxIn.Tablas(bxIn.Tablas.Length - 1).Columnas = ModPrincipal.NomCamposDBF(bxIn.Tablas(bxIn.Tablas.Length - 1).Nombre, True)
                End If
            Next
        End If

        bxIn.ShowDialog(Me)

        ' An empty Funcion means the dialog returned no expression. Adding a grouping command also
        ' disables choosing another grouping file while the list has entries.
        If bxIn.Funcion <> "" Then
            If sender Is btCalShape1 Then
                tbComando.Text = bxIn.Funcion
                btAplicarFun1.Enabled = True
            Else
                btBusdbfPlus.Enabled = False
                btElimAgrup.Enabled = True
                lbComAgrup.Items.Add(bxIn.Funcion)
                btAplicarFun2.Enabled = True
            End If
        End If
        bxIn.Close()
        bxIn.Dispose()
        bxIn = Nothing
    End Sub

    ''' <summary>
    ''' Builds a new link in frmSelCol, opened at the mouse position, offering project tables
    ''' followed by extra tables.
    ''' </summary>
    Private Sub btAgrVinc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAgrVinc.Click
        Dim i As Integer
        Dim Vinc As String
        Dim bN As New frmSelCol
        bN.Left = MousePosition.X
        bN.Top = MousePosition.Y
        bN.cbTabla1.Items.Clear()
        bN.cbTabla2.Items.Clear()
        ' Cloning keeps the appends below from changing ArcPosPro itself.
        Dim ListaTablas As String() = ArcPosPro.Clone
        For i = 0 To TabVinAdi.Length - 1
            ReDim Preserve ListaTablas(ListaTablas.Length)
            ListaTablas(ListaTablas.Length - 1) = TabVinAdi(i)
        Next
        bN.Tablas = ListaTablas
        AnchoCombo(bN.cbTabla1)
        AnchoCombo(bN.cbTabla2)
        bN.ShowDialog(Me)
        ' An empty RelTabla means nothing was chosen. Otherwise its five values become the new
        ' last ConfVinc column: row 0 is the link kind ("0" is listed as POS, anything else as
        ' CAM), rows 1 and 3 are the tables, and rows 2 and 4 are the fields shown after "!".
        If bN.RelTabla.Length > 0 Then
            ReDim Preserve ConfVinc(4, UBound(ConfVinc, 2) + 1)
            For i = 0 To 4
                ConfVinc(i, UBound(ConfVinc, 2)) = bN.RelTabla(i)
            Next
            If bN.RelTabla(0) = "0" Then
                ' Names are reduced to root names and shortened to 15 or 10 characters for
                ' display; trailing spaces pad the entry.
                Vinc = "POS [" & modManFiles.NomDirCorto(modManFiles.NombreRAIZ(modManFiles.NombreFILE(bN.RelTabla(1))), 15) & "];" & _
                       "[" & modManFiles.NomDirCorto(modManFiles.NombreRAIZ(modManFiles.NombreFILE(bN.RelTabla(3))), 15) & "]" + Space(10)
            Else
                Vinc = "CAM [" & modManFiles.NomDirCorto(modManFiles.NombreRAIZ(modManFiles.NombreFILE(bN.RelTabla(1))), 15) & "!" & modManFiles.NomDirCorto(modManFiles.NombreRAIZ(modManFiles.NombreFILE(bN.RelTabla(2))), 10) & "];" & _
                       "[" & modManFiles.NomDirCorto(modManFiles.NombreRAIZ(modManFiles.NombreFILE(bN.RelTabla(3))), 15) & "!" & modManFiles.NomDirCorto(modManFiles.NombreRAIZ(modManFiles.NombreFILE(bN.RelTabla(4))), 10) & "]" + Space(10)
            End If
            lbRelTablas.Items.Add(Vinc)
        End If
        bN.Close()
        bN.Dispose()
        bN = Nothing
        If lbRelTablas.Items.Count = 0 Then
            btEliVinc.Enabled = False
        Else
            btEliVinc.Enabled = True
        End If
    End Sub

    Private Sub btEliVinc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEliVinc.Click
        Dim i As Integer
        Dim j As Integer
        If lbRelTablas.Items.Count = 0 Then
            btEliVinc.Enabled = False
            Exit Sub
        End If
        If lbRelTablas.SelectedIndex < 0 Then
            Beep()
            Exit Sub
        End If
        ' Removing list entry k copies columns k+2 onward down one place and drops the last
        ' column, which deletes ConfVinc column k+1. Entry k is therefore taken to sit in column
        ' k+1, and column 0 is never removed here.
        For i = lbRelTablas.SelectedIndex + 1 To UBound(ConfVinc, 2) - 1
            For j = 0 To 4
                ConfVinc(j, i) = ConfVinc(j, i + 1)
            Next
        Next
        ReDim Preserve ConfVinc(4, UBound(ConfVinc, 2) - 1)
        lbRelTablas.Items.Remove(lbRelTablas.Items(lbRelTablas.SelectedIndex))
        If lbRelTablas.Items.Count = 0 Then
            btEliVinc.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' One file dialog serves both buttons: btBusdbfVin picks several extra link tables, and
    ''' btBusdbfPlus picks one grouping file.
    ''' </summary>
    Private Sub btBusdbfVin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btBusdbfPlus.Click, btBusdbfVin.Click
        pfdVulner.CheckFileExists = True
        pfdVulner.CheckPathExists = True
        pfdVulner.AddExtension = True
        If sender Is btBusdbfVin Then
            pfdVulner.Multiselect = True
            pfdVulner.Title = My.Resources.ModVentanas.ConPlayTxt68
            pfdVulner.Filter = My.Resources.ModVentanas.ConPlayTxt67
        Else
            pfdVulner.Multiselect = False
            pfdVulner.Title = My.Resources.ModVentanas.ConPlayTxt66
            pfdVulner.Filter = My.Resources.ModVentanas.ConPlayTxt65
        End If
        If pfdVulner.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        If sender Is btBusdbfVin Then
            Dim i As Integer
            Dim j As Integer
            Dim bM As Integer
            bM = 0
            ' A file is added only if its root name, compared without case, is in neither
            ' ArcPosPro nor TabVinAdi, using the same loop-end test to detect a miss. New files go
            ' into TabVinAdi, lbArcAdi and cbShapeDest together.
            For i = 0 To pfdVulner.FileNames.Length - 1
                For j = 0 To ArcPosPro.Length - 1
                    If NombreRAIZ(UCase(ArcPosPro(j))) = NombreRAIZ(UCase(pfdVulner.FileNames(i))) Then
                        Exit For
                    End If
                Next
                If j > ArcPosPro.Length - 1 Then
                    For j = 0 To TabVinAdi.Length - 1
                        If NombreRAIZ(UCase(TabVinAdi(j))) = NombreRAIZ(UCase(pfdVulner.FileNames(i))) Then
                            Exit For
                        End If
                    Next
                    If j > TabVinAdi.Length - 1 Then
                        ReDim Preserve TabVinAdi(TabVinAdi.Length)
                        TabVinAdi(TabVinAdi.Length - 1) = pfdVulner.FileNames(i)
                        lbArcAdi.Items.Add(UCase(modManFiles.NomDirCorto(modManFiles.NombreFILE(pfdVulner.FileNames(i)), 50)))
                        cbShapeDest.Items.Add(UCase(modManFiles.NomDirCorto(modManFiles.NombreFILE(pfdVulner.FileNames(i)), 50)))
                        bM = bM + 1
                    End If
                End If
            Next
            ' bM counts only newly added files, so picking only known files shows a different
            ' message.
            If bM > 0 Then
                lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt64 & bM & My.Resources.ModVentanas.ConPlayTxt63
            Else
                lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt70
            End If
        Else
            ' Only the path is stored here; btCalShape2 checks that it exists and reads its .dbf
            ' later.
            NomShaReunion2 = pfdVulner.FileName
            tbShpAgrup.Text = modManFiles.NomDirCorto(NomShaReunion2, 25)
        End If
    End Sub

    ''' <summary>
    ''' Deleting the last grouping command re-enables the grouping-file button and disables delete
    ''' and apply, undoing what adding the first command set.
    ''' </summary>
    Private Sub btElimAgrup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btElimAgrup.Click
        If lbComAgrup.SelectedIndex < 0 Then
            Exit Sub
        End If
        lbComAgrup.Items.Remove(lbComAgrup.Items(lbComAgrup.SelectedIndex))
        If lbComAgrup.Items.Count = 0 Then
            btBusdbfPlus.Enabled = True
            btElimAgrup.Enabled = False
            btAplicarFun2.Enabled = False
        End If
    End Sub
#End Region

End Class
