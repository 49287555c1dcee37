' Shows the loss results of a CAPRA run: Inicia reads two result files, one for total and one for
' human losses, and then curves are drawn on demand. Each file gives a loss curve per time window
' plus an overall curve, and a premium for each. Dibuja handles every control change. It rebuilds
' a MiniGRAPH from the selected loss class, window, axis scale and maximum return period, then
' shows the matching premium. The Cargando flag blocks drawing until Inicia has filled the
' controls. Inicia must run before any other handler touches ResFis or NomFilPros.
Imports System.Globalization
Imports System.Threading
Imports WELTEZO.Capra
Imports WELTEZO.LossFunctions

Public Class frmResultados

    ''' <summary>
    ''' Results of the TOTAL and HUMANA loss classes. Both are always loaded, and chkFisicas chooses
    ''' which one is drawn.
    ''' </summary>
    Private ResFis As ResultadosCapra
    Private ResHum As ResultadosCapra
    Private Mg As WELTEZO.MiniGraph.MiniGRAPH
    ''' <summary>
    ''' Index 0 holds the overall premium and index k the premium of window k.
    ''' </summary>
    Private PrimaFisica() As Double
    Private PrimaHumana() As Double
    ''' <summary>
    ''' Starts True so that events raised while the designer and Inicia set up controls don't call
    ''' Dibuja with no data.
    ''' </summary>
    Private Cargando As Boolean = True

    ''' <summary>
    ''' Divisor for plotted values, set from tbFacPer: 1, 1e3, 1e6 or 1e9.
    ''' </summary>
    Private ValEsc As Double = 1.0
    Private TexEje As String
    Private NomFilPros As String

    ''' <summary>
    ''' Returns False as soon as either file fails, in which case LeeArchivoRes has already closed
    ''' the form.
    ''' </summary>
    Public Function Inicia(ByVal ArchivoBase As String) As Boolean
        If Not LeeArchivoRes(ArchivoBase, ClaseDePerdida.TOTAL, ResFis, PrimaFisica) Then Return False
        If Not LeeArchivoRes(ArchivoBase, ClaseDePerdida.HUMANA, ResHum, PrimaHumana) Then Return False

        If chkFisicas.Checked Then
            ComboAmenaza.Items.Clear()
            ComboAmenaza.Items.Add(My.Resources.ModVentanas.ResulTxt1)
            For Amen As Integer = 1 To ResFis.NumTemporalidades
                ComboAmenaza.Items.Add(My.Resources.ModVentanas.ResulTxt2 & " " & CStr(Amen))
            Next
            ' Picks the scale step from the largest curve abscissa: log base 1000 of it, minus 2.
            ' For example, 1e12 gives 4 - 2 = 2, so values are shown in thousands. Anything up to
            ' about 1e9 ends up at 1 after clamping.
            Dim TrMax As Integer = CInt(Math.Log(ResFis.PerdidaAbscisasFis(ResFis.NumPuntosDeCurva)) / Math.Log(1000)) - 2
            TrMax = Math.Min(TrMax, 4)
            TrMax = Math.Max(TrMax, 1)
            ' The value change is shielded so that it doesn't draw before the combo has a
            ' selection.
            Cargando = True
            tbFacPer.Value = TrMax
            Cargando = False
            ' After Items.Clear the combo has no selection, so setting index 0 raises
            ' SelectedIndexChanged, and that performs the first drawing.
            ComboAmenaza.SelectedIndex = 0
        Else
            ComboAmenaza.Items.Clear()
            ComboAmenaza.Items.Add(My.Resources.ModVentanas.ResulTxt1)
            For Amen As Integer = 1 To ResHum.NumTemporalidades
                ComboAmenaza.Items.Add(My.Resources.ModVentanas.ResulTxt2 & CStr(Amen))
            Next
            Dim TrMax As Integer = CInt(Math.Log(ResHum.PerdidaAbscisasFis(ResHum.NumPuntosDeCurva)) / Math.Log(1000)) - 2
            TrMax = Math.Min(TrMax, 4)
            TrMax = Math.Max(TrMax, 1)
            Cargando = True
            tbFacPer.Value = TrMax
            Cargando = False
            ComboAmenaza.SelectedIndex = 0
        End If

        Me.Text = My.Resources.ModVentanas.ResulTxt3 & NomDirCorto(ArchivoBase, 50)
        NomFilPros = ArchivoBase
        Return True
    End Function

    Private Function LeeArchivoRes(ByVal archivoBase As String, ByVal clase As WELTEZO.LossFunctions.ClaseDePerdida, ByRef Res As ResultadosCapra, ByRef Primas() As Double) As Boolean
        Dim NarFil As Integer = FreeFile()
        Dim LinEnt As String = ""
        Dim ArchivoRes As String = archivoBase & "_" & clase.ToString & ".res"
        Try
            FileOpen(NarFil, ArchivoRes, OpenMode.Input)

            LinEnt = LineInput(NarFil)
            Dim NumPuntosCurva As Integer = CInt(Mid(LinEnt, InStr(LinEnt, ":") + 1))

            LinEnt = LineInput(NarFil)
            Dim NumTempos As Integer = CInt(Mid(LinEnt, InStr(LinEnt, ":") + 1))

            Res = New ResultadosCapra(NumPuntosCurva, NumTempos)
            ReDim Primas(NumPuntosCurva)

            ' Skips free text up to the marker line. If the marker is missing, LineInput reads
            ' past the end and throws, which lands in the Catch.
            Do
                LinEnt = LineInput(NarFil)
            Loop Until InStr(LinEnt, "Curva de pérdidas") > 0

            ' Discards the column header under the marker.
            LinEnt = LineInput(NarFil)

            ' Each row holds the abscissa, the overall rate in column 0, then one rate per window.
            ' Input reads delimited fields, so row layout across lines doesn't matter.
            For I As Integer = 1 To Res.NumPuntosDeCurva
                Input(NarFil, Res.PerdidaAbscisasFis(I))
                Input(NarFil, Res.PerdidaTasasFis(I, 0))
                For j As Integer = 1 To Res.NumTemporalidades
                    Input(NarFil, Res.PerdidaTasasFis(I, j))
                Next
            Next

            Do
                LinEnt = LineInput(NarFil)
            Loop Until InStr(LinEnt, "Primas") > 0

            ' Each window's premium is on the third line of its block, after "$", written with "."
            ' as decimal whatever the culture. A final block of three lines holds the overall
            ' premium, stored in index 0.
            For Temp As Integer = 1 To Res.NumTemporalidades
                LinEnt = LineInput(NarFil)
                LinEnt = LineInput(NarFil)
                LinEnt = LineInput(NarFil)
                Primas(Temp) = Double.Parse(Mid(LinEnt, InStr(LinEnt, "$") + 1), NumberStyles.Number, CultureInfo.InvariantCulture)
            Next
            LinEnt = LineInput(NarFil)
            LinEnt = LineInput(NarFil)
            LinEnt = LineInput(NarFil)
            Primas(0) = Double.Parse(Mid(LinEnt, InStr(LinEnt, "$") + 1), NumberStyles.Number, CultureInfo.InvariantCulture)

            FileClose(NarFil)
            Return True

        Catch ex As Exception
            FileClose(NarFil)
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.ModVentanas.ResulTxt6)
            Me.Text = ""
            Me.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shared handler for all four selection controls, also called directly on resize and on Enter
    ''' in txtTrMax.
    ''' </summary>
    Private Sub Dibuja(sender As Object, e As EventArgs) Handles chkFisicas.CheckedChanged, chkHumanas.CheckedChanged, ComboAmenaza.SelectedIndexChanged, tbFacPer.ValueChanged
        If Cargando Then Exit Sub
        Dim ClrTemp() As Color = New Color() {Color.Red, Color.Blue, Color.DarkGreen, Color.Magenta, Color.Gold}   'Colores para graficar

        ' A new graph is built on each call, so curves from the previous selection never
        ' accumulate.
        Mg = New WELTEZO.MiniGraph.MiniGRAPH
        Mg.setAnchoEje(2)
        Mg.setColorEje(Color.Chocolate)
        Mg.setColorFondo(picRes.BackColor)
        Mg.setTitutloX(My.Resources.ModVentanas.ResulTxt7)

        ' Refreshes ValEsc and TexEje first, because the trackbar's change fires both this handler
        ' and tbFacPer_ValueChanged.
        tbFacPer_ValueChanged(Nothing, Nothing)

        If TexEje <> "" Then
            Mg.setTitutloY(My.Resources.ModVentanas.ResulTxt8 & " (" & TexEje & ")")
        Else
            Mg.setTitutloY(My.Resources.ModVentanas.ResulTxt8)
        End If
        Mg.setFmtX("0")
        Mg.setFmtY("0")

        Dim ModeloSeleccionado As Integer = ComboAmenaza.SelectedIndex
        Dim interm As Integer = ModeloSeleccionado
        ' Combo index 0 draws windows 0 through NumTemporalidades, meaning the overall curve plus
        ' each window. Index k draws only window k.
        Dim tempinic As Integer = CInt(IIf(interm = 0, 0, interm))
        Dim tempFin As Integer = CInt(IIf(interm = 0, ResFis.NumTemporalidades, interm))

        Dim Trms As Double = 1.0
        Dim TrMax As Double
        ' A non-numeric maximum leaves Mg as a fresh graph and draws nothing. picRes_Paint guards
        ' against that.
        If Not Double.TryParse(txtTrMax.Text, TrMax) Then Exit Sub
        Dim Npasos As Integer = 50
        ' Return periods run evenly from 1 to TrMax over 50 points. For example, TrMax = 1000
        ' gives a step of 999/49 ≈ 20.39.
        Dim DeltaTr = (TrMax - Trms) / (Npasos - 1)

        For Temp As Integer = tempinic To tempFin
            Dim xx(Npasos) As Double
            Dim yy(Npasos) As Double
            Dim grosor As Integer
            For i As Integer = 1 To Npasos
                Dim Trans As Double = Trms + (i - 1) * DeltaTr
                If chkFisicas.Checked Then
                    ' The return period is converted to an annual rate, 1/Trans, before the query,
                    ' and the result is divided into the chosen unit.
                    yy(i) = ResFis.NuABeta(1.0 / Trans, Temp, WELTEZO.LossFunctions.ClaseDePerdida.TOTAL) / ValEsc
                Else
                    yy(i) = ResHum.NuABeta(1.0 / Trans, Temp, WELTEZO.LossFunctions.ClaseDePerdida.TOTAL) / ValEsc
                End If
                xx(i) = Trans
            Next
            ' The overall curve is drawn thicker than the window curves.
            grosor = CInt(IIf(Temp = 0, 2, 1))
            ' ClrTemp has five colours, so they repeat from Temp 5 on.
            Mg.AddCurva(grosor, ClrTemp(Temp Mod ClrTemp.Length), xx, yy)
        Next

        Mg.DibujaENPictureBox(picRes, True, True, False, False)

        If chkFisicas.Checked Then
            ' interm 0 selects the overall premium read from the last block. It is shown to the cent
            ' in the culture's currency, also where the culture's currency has no decimals.
            txtPrima.Text = FormatCurrency(PrimaFisica(interm), 2)
        Else
            txtPrima.Text = FormatCurrency(PrimaHumana(interm), 2)
        End If


    End Sub

    ''' <summary>
    ''' Blits only the invalidated part of the cached bitmap, so a repaint never recomputes curves.
    ''' </summary>
    Private Sub picRes_Paint(sender As Object, e As PaintEventArgs) Handles picRes.Paint
        If Not Mg Is Nothing Then
            If Not Mg.BM Is Nothing Then
                e.Graphics.DrawImage(Mg.BM, e.ClipRectangle, e.ClipRectangle, GraphicsUnit.Pixel)
            End If
        End If
    End Sub

    Private Sub txtTrMax_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTrMax.KeyDown
        If Not Cargando Then
            If e.KeyCode = Keys.Enter Then
                Dim val As Double
                ' Text that won't parse counts as 0 and is reset to 10. Values above one million
                ' are capped at 1000000. The chart is then redrawn.
                If Not Double.TryParse(txtTrMax.Text, val) Then val = 0
                If val <= 0 Then
                    txtTrMax.Text = "10"
                End If
                If val > 10 ^ 6 Then
                    txtTrMax.Text = "1000000"
                End If
                Call Dibuja("Desde keydown", New EventArgs)
            End If
        End If

    End Sub

    Private Sub btSiguiente_Click(sender As Object, e As EventArgs) Handles btCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps the trackbar position 1 to 4 to a divisor and an axis unit label. Any other value keeps
    ''' the previous pair.
    ''' </summary>
    Private Sub tbFacPer_ValueChanged(sender As Object, e As EventArgs) Handles tbFacPer.ValueChanged
        Select Case tbFacPer.Value
            Case 1
                ValEsc = 1.0
                TexEje = ""
            Case 2
                ValEsc = 1000.0
                TexEje = My.Resources.ModVentanas.ResulTxt9
            Case 3
                ValEsc = 10 ^ 6
                TexEje = My.Resources.ModVentanas.ResulTxt10
            Case 4
                ValEsc = 10 ^ 9
                TexEje = My.Resources.ModVentanas.ResulTxt11
        End Select
    End Sub

    Private Sub picRes_SizeChanged(sender As Object, e As EventArgs) Handles picRes.SizeChanged
        ' Rebuilds the chart on each resize. While Cargando is set, Dibuja returns at once.
        Call Dibuja(Nothing, Nothing)
    End Sub

    Private Sub btCopDatEst_Click(sender As Object, e As EventArgs) Handles btCopDatEst.Click
        Dim NomArc As String
        If chkFisicas.Checked Then
            ' The same name LeeArchivoRes builds, differing only in letter case, which Windows
            ' file names ignore.
            NomArc = NomFilPros & "_Total.res"
        Else
            NomArc = NomFilPros & "_Humana.res"
        End If

        Dim NumFil As Integer = FreeFile()
        Try
            FileOpen(NumFil, NomArc, OpenMode.Input, OpenAccess.Read)
            Dim LinGig As String = ""
            ' NomArc is reused as the line buffer. Lines are joined with CRLF, and Mid(…, 3) drops
            ' the leading separator.
            While Not EOF(NumFil)
                NomArc = LineInput(NumFil)
                LinGig = LinGig + vbCrLf + NomArc
            End While
            LinGig = Mid(LinGig, 3)
            ' Clipboard.SetText throws on an empty string, so an empty file reports failure.
            Clipboard.SetText(LinGig)
            FrmPrin.EstadoMensaje.Text = My.Resources.ModVentanas.ResulTxt12
        Catch ex As Exception
            FrmPrin.EstadoMensaje.Text = My.Resources.ModVentanas.ResulTxt13
        End Try
        ' Closing sits after the Try so that the file number is released on both paths.
        FileClose(NumFil)
    End Sub

    ''' <summary>
    ''' Copies the raw .res file of the shown class to a path chosen in the shared save dialog.
    ''' </summary>
    Private Sub btGuaIma_Click(sender As Object, e As EventArgs) Handles btGuaIma.Click
        Dim NomArc As String

        If chkFisicas.Checked Then
            NomArc = NomFilPros & "_Total.res"
        Else
            NomArc = NomFilPros & "_Humana.res"
        End If

        Try
            FrmPrin.sfdSaveFile.FileName = ""
            FrmPrin.sfdSaveFile.ValidateNames = True
            FrmPrin.sfdSaveFile.CheckFileExists = False
            FrmPrin.sfdSaveFile.CheckPathExists = True
            FrmPrin.sfdSaveFile.Title = My.Resources.ModVentanas.ResulTxt14
            FrmPrin.sfdSaveFile.Filter = My.Resources.ModVentanas.ResulTxt15


            Dim Res As DialogResult = FrmPrin.sfdSaveFile.ShowDialog
            Dim EnlArch As String = FrmPrin.sfdSaveFile.FileName
            If Res = Windows.Forms.DialogResult.OK Then
                ' CopyFile without overwrite throws when the target exists, so the old file is
                ' deleted first. If the dialog is cancelled, nothing changes.
                If My.Computer.FileSystem.FileExists(EnlArch) Then My.Computer.FileSystem.DeleteFile(EnlArch)
                My.Computer.FileSystem.CopyFile(NomArc, EnlArch)
                FrmPrin.EstadoMensaje.Text = My.Resources.ModVentanas.ResulTxt16
            End If

        Catch ex As Exception
            FrmPrin.EstadoMensaje.Text = My.Resources.ModVentanas.ResulTxt17
        End Try

    End Sub

    Private Sub btCopGrafEst_Click(sender As Object, e As EventArgs) Handles btCopGrafEst.Click
        ' Captures the control as drawn, axes included, into a 24-bit bitmap for the clipboard.
        Dim bm As New Bitmap(picRes.Width, picRes.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        picRes.DrawToBitmap(bm, New Rectangle(0, 0, picRes.Width, picRes.Height))
        Clipboard.SetDataObject(bm)
        bm = Nothing
        FrmPrin.EstadoMensaje.Text = My.Resources.ModVentanas.ResulTxt18
    End Sub

    Private Sub frmResultados_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Hilo As Thread = Thread.CurrentThread
        Dim Idioma As CultureInfo = Hilo.CurrentCulture
        Dim IdiomaInt As CultureInfo = Hilo.CurrentUICulture
        Dim AyudXML As String

        ' Any culture whose tag doesn't start with "es" gets the English help file.
        If UCase(Mid(Idioma.IetfLanguageTag, 1, 2)) <> "ES" Then AyudXML = "CAPRA-GIS(EN).chm" Else AyudXML = "CAPRA-GIS.chm"
        hpAyuda.HelpNamespace = DIR_APP & "\" & AyudXML
        ' Sets ValEsc and TexEje from the designer's trackbar value before the first drawing.
        Call tbFacPer_ValueChanged(Nothing, Nothing)

    End Sub


End Class
