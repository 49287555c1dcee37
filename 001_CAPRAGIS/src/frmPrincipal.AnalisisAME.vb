Imports SAIG
Imports SAIG.SAIGView
Imports System.Drawing.Imaging.PixelFormat

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

#End Region

#Region "Definición de propiedades del modulo de Análsis AME"

    ''' <summary>
    ''' Keeps exactly one of the three boxes checked. The checked box marks the dimension allowed to
    ''' take several values and picks the chart's axis label.
    ''' </summary>
    Private Sub cbArcAMEGra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMomAMEGra.CheckedChanged, cbEscAMEGra.CheckedChanged, cbIntAMEGra.CheckedChanged
        ' Ignored until SISINI is set.
        If SISINI = False Then Exit Sub
        Dim cbNoCheck() As System.Windows.Forms.ComboBox = {cbEscAME, cbIntAME, cbMomAME}
        Dim cbCheck() As System.Windows.Forms.CheckBox = {cbEscAMEGra, cbIntAMEGra, cbMomAMEGra}
        Dim i As Integer

        ' Setting Checked on another box raises this same handler; the flag makes those nested
        ' calls return at once.
        Static CambiandoCheck As Boolean = False 'Para evitar ingreso recurivo a esta función
        If CambiandoCheck = True Then Exit Sub
        CambiandoCheck = True

        Dim Max As Integer
        Max = UBound(cbNoCheck)
        For i = 0 To Max
            If sender.Checked Then 'Se selecciono uno =====================================================
                If sender Is cbCheck(i) Then
                    'Es el que se selecciono
                Else 'Si el usuario activo uno, desactiva los demas
                    cbCheck(i).Checked = False
                End If
            Else 'se des-selecciono uno =====================================================
                If sender Is cbCheck(i) Then
                    'Es el que se des-selecciono
                Else
                    'Es otro que no era el que se des-selecciono
                    If cbCheck(i).Checked = True Then Exit For
                End If
            End If 'sender.Checked
        Next 'i
        'Si el que se des-selecciono es el unico activo, activa uno
        If Not sender.Checked And i > UBound(cbNoCheck) Then cbCheck(0).Checked = True

        CambiandoCheck = False
    End Sub

#End Region

    Private Sub btUbicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUbicar.Click
        saigConPLANO.Herramienta = -1 'ninguna
        saigConPLANO.ActivarPunto = True
        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt63
    End Sub

    ' The point picked on the map (btUbicar) fills the coordinates btApliPunCal reads.
    Private Sub saigConPLANO_CambioPunto() Handles saigConPLANO.CambioPunto
        tbLonPunCal.Text = saigConPLANO.PuntoCalculo.X
        tbLatPunCal.Text = saigConPLANO.PuntoCalculo.Y
    End Sub

    Private Sub btApliPunCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btApliPunCal.Click
        Dim cbNoCheck() As System.Windows.Forms.ComboBox = {cbEscAME, cbIntAME, cbMomAME}
        Dim cbCheck() As System.Windows.Forms.CheckBox = {cbEscAMEGra, cbIntAMEGra, cbMomAMEGra}
        Dim i, j, k As Integer
        Dim grillai As SAIG.SAIGView.Grilla
        Dim VALCALC(,) As Single
        Dim cont As Integer = -1
        Dim GraficarXY As Boolean
        Dim Mensaje As String = ""
        Dim ArrEsc() As Integer
        Dim ArrInt() As Integer
        Dim ArrMom() As Integer

        ' Empty text selects every scenario, and text equal to the selected item selects that one
        ' index. Any other text is parsed by ArregloCodIndx, whose non-empty return replaces the
        ' text.
        If cbEscAME.Text = "" Then
            ReDim ArrEsc(cbEscAME.Items.Count - 1)
            For i = 0 To cbEscAME.Items.Count - 1
                ArrEsc(i) = i
            Next i
        ElseIf cbEscAME.Text = cbEscAME.SelectedItem Then
            ReDim ArrEsc(0)
            ArrEsc(0) = cbEscAME.SelectedIndex
        Else
            Mensaje = modManFiles.ArregloCodIndx(cbEscAME.Text, ArrEsc)
            ArrEsc = ArrEsc.Select(Function(n) n - 1).ToArray ' typed from 1, as the list shows them
            If Mensaje = "" Then
            Else
                cbEscAME.Text = Mensaje
            End If
        End If

        GraficarXY = (sender Is btApliPunCal)
        Mensaje = ""
        If cbArcAME.SelectedIndex < 0 Then Mensaje = My.Resources.ModPrin.ProyPrinTxt64 & vbCrLf
        ' With the scenario box checked any number of scenarios is accepted; otherwise exactly one
        ' is required.
        If cbCheck(0).Checked Then
            If ArrEsc.Length <= 0 Then Mensaje = Mensaje & My.Resources.ModPrin.ProyPrinTxt65 & vbCrLf
        Else
            If ArrEsc.Length <> 1 Then Mensaje = Mensaje & My.Resources.ModPrin.ProyPrinTxt66 & vbCrLf
        End If
        ' Intensity and moment must have text unless their box is checked; only the first missing
        ' one is reported.
        For i = 1 To 2
            If Not cbCheck(i).Checked And cbNoCheck(i).Text = "" Then
                Mensaje = Mensaje & My.Resources.ModPrin.ProyPrinTxt67
                Select Case i
                    Case 0 ' ESCENARIO
                        Mensaje = Mensaje & My.Resources.ModPrin.ProyPrinTxt68 & vbCrLf
                    Case 1 ' INTENSIDAD
                        Mensaje = Mensaje & My.Resources.ModPrin.ProyPrinTxt69 & vbCrLf
                    Case 2 ' MOMENTO
                        Mensaje = Mensaje & My.Resources.ModPrin.ProyPrinTxt70 & vbCrLf
                End Select
                Exit For
            End If
        Next 'i
        If Mensaje <> "" Then
            ' Only a click on btApliPunCal shows a dialog; other callers get the message in the
            ' status bar.
            If GraficarXY Then
                Mensaje = FormatStr(My.Resources.ModPrin.ProyPrinTxt71 & vbCrLf & Mensaje, 50)
                MsgBox(Mensaje, MsgBoxStyle.Exclamation)
            Else
                EstadoMensaje.Text = Mensaje
            End If
            Exit Sub
        End If

        tbLonPunCal.Text = ValNum(tbLonPunCal.Text)
        tbLatPunCal.Text = ValNum(tbLatPunCal.Text)
        saigConPLANO.PuntoCalculo = New PointF(tbLonPunCal.Text, tbLatPunCal.Text)

        ' Names are compared ignoring case. When none matches, the loop ends with i =
        ' Grillas.Count + 1.
        For i = 0 To Grillas.Count
            If UCase(Grillas(i).Nombre) = UCase(cbArcAME.Text) Then Exit For
        Next i
        If i > Grillas.Count Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt72
            Exit Sub
        End If
        Dim Grillaint As SAIG.SAIGView.Grilla
        Grillaint = Grillas(i)
        ' The loop below changes Escenario, Intensidad and Momento on the grid it reads. The
        ' active grid's position is saved here and restored at EliminarGrilla.
        grillai = saigConPLANO.GrillaActiva
        Dim escorg As Integer
        Dim intorg As Integer
        Dim momorg As Integer
        If IsNothing(grillai) = False Then
            escorg = grillai.Escenario
            intorg = grillai.Intensidad
            momorg = grillai.Momento
        End If

        Me.Enabled = False
        Me.pbProgreso.Value = 0
        Me.pbProgreso.Visible = True
        Call WinOcupada()
        AnulActGrilla = True
        Dim i_actual As Integer = -1
        Dim arch_grafico As Integer
        ' The old temp file is deleted first. If this run draws nothing, the copy and save buttons
        ' then report a missing file instead of using earlier results.
        arch_grafico = FreeFile()
        Mensaje = NombreDIR(Application.ExecutablePath) & "\GrafTmp.tmp"
        If My.Computer.FileSystem.FileExists(Mensaje) Then My.Computer.FileSystem.DeleteFile(Mensaje)
        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt73
        ' Row 0 of VALCALC holds each sample's position among all combinations tried, and row 1
        ' holds its value. The same column of indices holds the sample's scenario, intensity and
        ' moment. The sample count is the last dimension because ReDim Preserve can only resize
        ' that one.
        ReDim VALCALC(1, ArrEsc.Length - 1)
        Dim indices(2, ArrEsc.Length - 1) As Integer
        Dim porcprog As Single

        ' Once CancelPros becomes False, the loop stops at the next scenario.
        CancelPros = True
        'RESULTADOS SECUENCIALES
        For i = 0 To ArrEsc.Length - 1
            If Not CancelPros Then
                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt74
                GoTo EliminarGrilla
            End If
            ' NumEsc is treated as the last valid index, like NumInt and NumMom below, whose
            ' ranges run from 0 to that value inclusive.
            If ArrEsc(i) > Grillaint.NumEsc Then
                Exit For
            End If
            ' Compared in upper case against the resource strings. ProyPrinTxt75 reads only index
            ' 0 and ProyPrinTxt76 only the last index; anything else reads every index or the
            ' parsed list.
            Select Case UCase(cbNoCheck(1).Text)
                Case My.Resources.ModPrin.ProyPrinTxt75
                    ReDim ArrInt(0)
                    ArrInt(0) = 0
                Case My.Resources.ModPrin.ProyPrinTxt76
                    ' NumInt is read only after the grid is set to this scenario, intensity 0 and
                    ' moment 0.
                    Grillaint.Escenario = ArrEsc(i)
                    Grillaint.Intensidad = 0
                    Grillaint.Momento = 0
                    ReDim ArrInt(0)
                    ArrInt(0) = Grillaint.NumInt
                Case Else
                    Grillaint.Escenario = ArrEsc(i)
                    Grillaint.Intensidad = 0
                    Grillaint.Momento = 0
                    If cbIntAME.Text = "" Then
                        ReDim ArrInt(Grillaint.NumInt)
                        For j = 0 To Grillaint.NumInt
                            ArrInt(j) = j
                        Next j
                    Else
                        Mensaje = modManFiles.ArregloCodIndx(cbIntAME.Text, ArrInt)
                        ArrInt = ArrInt.Select(Function(n) n - 1).ToArray ' typed from 1, as the list shows them
                        If Mensaje = "" Then
                        Else
                            cbIntAME.Text = Mensaje
                        End If
                    End If
            End Select
            For j = 0 To ArrInt.Length - 1
                Select Case UCase(cbNoCheck(2).Text)
                    Case My.Resources.ModPrin.ProyPrinTxt75
                        ReDim ArrMom(0)
                        ArrMom(0) = 0
                    Case My.Resources.ModPrin.ProyPrinTxt76
                        Grillaint.Escenario = ArrEsc(i)
                        Grillaint.Intensidad = ArrInt(j)
                        Grillaint.Momento = 0
                        ReDim ArrMom(0)
                        ArrMom(0) = Grillaint.NumMom
                    Case Else
                        Grillaint.Escenario = ArrEsc(i)
                        Grillaint.Intensidad = ArrInt(j)
                        Grillaint.Momento = 0
                        If cbMomAME.Text = "" Then
                            ReDim ArrMom(Grillaint.NumMom)
                            For k = 0 To Grillaint.NumMom
                                ArrMom(k) = k
                            Next k
                        Else
                            Mensaje = modManFiles.ArregloCodIndx(cbMomAME.Text, ArrMom)
                            ArrMom = ArrMom.Select(Function(n) n - 1).ToArray ' typed from 1, as the list shows them
                            If Mensaje = "" Then
                            Else
                                cbMomAME.Text = Mensaje
                            End If
                        End If
                End Select
                For k = 0 To ArrMom.Length - 1
                    Grillaint.Escenario = ArrEsc(i)
                    Grillaint.Intensidad = ArrInt(j)
                    Grillaint.Momento = ArrMom(k)
                    Dim MIResult As Double = Grillaint.Valor(tbLonPunCal.Text, tbLatPunCal.Text, ArrEsc(i), ArrInt(j), ArrMom(k))
                    ' i_actual advances even for NaN values, so skipped combinations leave gaps on
                    ' the X axis. If only positions 0 and 2 give values, the columns hold X = 0
                    ' and X = 2.
                    i_actual += 1
                    If Not Double.IsNaN(MIResult) Then
                        cont += 1
                        ' Grows 5000 columns past the current need so that ReDim Preserve does not
                        ' run for every sample; the surplus is trimmed after the loop.
                        If UBound(VALCALC, 2) < cont Then
                            ReDim Preserve VALCALC(1, cont + 5000)
                            ReDim Preserve indices(2, cont + 5000)
                        End If
                        VALCALC(0, cont) = i_actual
                        VALCALC(1, cont) = MIResult
                        indices(0, cont) = ArrEsc(i)
                        indices(1, cont) = ArrInt(j)
                        indices(2, cont) = ArrMom(k)
                    End If
                Next k 'momento
            Next j 'Intensidad

            ' DoEvents runs only when progress has moved more than one percentage point since the
            ' last call, e.g. with 250 scenarios at i = 3 (1.2 points). This is the only place a
            ' CancelPros change can be seen; otherwise only the bar is updated.
            If (100 * i) / ArrEsc.Length - porcprog > 1 Then
                porcprog = (100 * i) / ArrEsc.Length
                Call Windows.Forms.Application.DoEvents()
                Call WinOcupada()
            Else
                pbProgreso.Value = CInt((100 * i) / ArrEsc.Length)
            End If
        Next 'i     Escenario

        ' cont = 0 means a single valid value, which is duplicated so the chart gets two points.
        ' After this block cont is -1 only when no value was valid, and the check below catches
        ' that.
        If cont = 0 Then
            cont += 1
            ReDim Preserve VALCALC(1, cont)
            ReDim Preserve indices(2, cont)
            VALCALC(0, cont) = VALCALC(0, cont - 1)
            VALCALC(1, cont) = VALCALC(1, cont - 1)
            indices(0, cont) = indices(0, cont - 1)
            indices(1, cont) = indices(1, cont - 1)
            indices(2, cont) = indices(2, cont - 1)
        Else
            ReDim Preserve VALCALC(1, cont)
            ReDim Preserve indices(2, cont)
        End If

        For i = 0 To 2
            If cbCheck(i).Checked Then
                Select Case i
                    Case 0 ' Escenario del que fue calculada
                        Mensaje = My.Resources.ModPrin.ProyPrinTxt77
                    Case 1 ' Intensidad del que fue calculada
                        Mensaje = My.Resources.ModPrin.ProyPrinTxt78
                    Case 2 ' Momento del que fue calculada
                        Mensaje = My.Resources.ModPrin.ProyPrinTxt79
                End Select
                Exit For
            End If
        Next i
        If cont <= 0 Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt80
            pbGrafEspectro.Image = Nothing
            GoTo EliminarGrilla
        End If
        If pbGrafEspectro.Image IsNot Nothing Then pbGrafEspectro.Image.Dispose()
        pbGrafEspectro.Image = New Bitmap(pbGrafEspectro.Width + 5, pbGrafEspectro.Height + 5, Format24bppRgb)
        If GraficaXY(pbGrafEspectro.Image, New Font("Arial", 7), Mensaje, "Amplitud", Grillaint.Nombre, VALCALC, Nothing) Then
            ' Binary mode writes strings with no length, so each string is preceded by its Len.
            ' btCopDatAme_Click reads these fields back in this exact order, so a change here must
            ' be made there too.
            FileOpen(arch_grafico, NombreDIR(Application.ExecutablePath) & "\GrafTmp.tmp", OpenMode.Binary)
            FilePut(arch_grafico, Len(Mensaje))
            FilePut(arch_grafico, Mensaje)
            FilePut(arch_grafico, Len(Grillaint.Nombre))
            FilePut(arch_grafico, Grillaint.Nombre)
            FilePut(arch_grafico, CSng(tbLonPunCal.Text))
            FilePut(arch_grafico, CSng(tbLatPunCal.Text))
            FilePut(arch_grafico, cont)
            FilePut(arch_grafico, VALCALC)
            FilePut(arch_grafico, indices)
            FileClose(arch_grafico)
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt81
        Else
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt82
        End If

' Also reached on cancel or when no value was valid, so the active grid is restored and the form
' re-enabled on every path once the loop has started.
EliminarGrilla:
        'Restaura la grilla activa que se tenia antes
        If IsNothing(grillai) = False Then
            grillai.Escenario = escorg
            grillai.Intensidad = intorg
            grillai.Momento = momorg
            If grillai.Visible <> -1 Then grillai.Visible = -1
        End If

        FileClose(arch_grafico)
        Grillaint = Nothing
        grillai = Nothing
        VALCALC = Nothing
        indices = Nothing
        AnulActGrilla = False
        Call WinLibre()
        Me.Enabled = True
    End Sub

    Private Sub btCopDatAme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCopGraAme.Click, btCopDatAme.Click, btGuaImaMulPar.Click
        ' Blocks a second run while one is in progress; the flag is cleared at fin.
        Static ArchYaGrab As Boolean = False
        Dim VALCALC(,) As Single
        Dim indices(,) As Integer
        Dim arch_grafico As Integer
        Dim nombre_arc As String
        Dim contp As Integer
        Dim GlX As Single
        Dim GlY As Single
        Dim LneStr As String
        Dim LneData As String
        Dim NomArc As String

        arch_grafico = FreeFile()
        nombre_arc = NombreDIR(Application.ExecutablePath) & "\GrafTmp.tmp"
        If My.Computer.FileSystem.FileExists(nombre_arc) = False Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt84
            Exit Sub
        End If

        If ArchYaGrab = False Then
            ArchYaGrab = True
            Call WinOcupada()
            FileOpen(arch_grafico, nombre_arc, OpenMode.Binary)
            Try
                ' Fields come back in the order btApliPunCal_Click wrote them. The first string,
                ' held in NomArc, is the axis label; the second, held in LneStr, is the grid name.
                ' Space(contp) sizes each string so FileGet reads exactly the stored length.
                FileGet(arch_grafico, contp)
                NomArc = Space(contp)
                FileGet(arch_grafico, NomArc)
                FileGet(arch_grafico, contp)
                LneStr = Space(contp)
                FileGet(arch_grafico, LneStr)
                FileGet(arch_grafico, GlX)
                FileGet(arch_grafico, GlY)
                FileGet(arch_grafico, contp)
                ' contp is the stored upper bound, not a count, so the arrays are dimensioned to
                ' it to match what FilePut wrote.
                ReDim VALCALC(1, contp)
                FileGet(arch_grafico, VALCALC)
                ReDim indices(2, contp)
                FileGet(arch_grafico, indices)
                FileClose(arch_grafico)
            Catch
                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt85
                FileClose(arch_grafico)
                GoTo fin
            End Try

            If btCopGraAme Is sender Then
                ' Drawn at twice the height, 2.5 times the width and with a larger font than on
                ' screen, giving a bigger clipboard image.
                TempCopy.Height = pbGrafEspectro.Height * 2
                TempCopy.Width = pbGrafEspectro.Width * 2.5
                If TempCopy.Image IsNot Nothing Then TempCopy.Image.Dispose()
                TempCopy.Image = New Bitmap(TempCopy.Width, TempCopy.Height, Format24bppRgb)
                GraficaXY(TempCopy.Image, New Font("Arial", 10), NomArc, "Amplitud", LneStr, VALCALC, Nothing)
                Clipboard.SetDataObject(TempCopy.Image)
                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt86
            Else
                If btGuaImaMulPar Is sender Then
                    arch_grafico = FreeFile()
                    sfdSaveFile.FileName = ""
                    sfdSaveFile.ValidateNames = True
                    sfdSaveFile.CheckFileExists = False
                    sfdSaveFile.CheckPathExists = True
                    sfdSaveFile.Title = My.Resources.ModPrin.ProyPrinTxt87
                    sfdSaveFile.Filter = My.Resources.ModPrin.ProyPrinTxt88
                    If sfdSaveFile.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                        GoTo fin
                    End If
                    Try
                        FileOpen(arch_grafico, sfdSaveFile.FileName, OpenMode.Output)
                    Catch ex As Exception
                        EstadoMensaje.Text = ex.Message
                        GoTo fin
                    End Try
                Else
                    ' contp is still the stored upper bound here, so the clipboard copy is refused
                    ' above 1001 rows; saving to a file has no such limit.
                    If contp > 1000 Then
                        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt89
                        GoTo fin
                    End If
                End If
                If System.Environment.Is64BitProcess Then
                    LneStr = "CAPRA-GIS x64"
                Else
                    LneStr = "CAPRA-GIS"
                End If
                ' The language of the mode tag follows mnuIdio1 on FrmPrin.
                If FrmPrin.mnuIdio1.Checked Then
                    If TIPOSEGURO Then LneStr &= " [Modo seguros]"
                Else
                    If TIPOSEGURO Then LneStr &= " [Insurance Mode]"
                End If

                LneStr = LneStr & vbCrLf & My.Resources.ModPrin.ProyPrinTxt90 & vbTab & cbArcAME.Text
                LneStr = LneStr & vbCrLf & My.Resources.ModPrin.ProyPrinTxt91 & vbTab & GlX
                LneStr = LneStr & vbCrLf & My.Resources.ModPrin.ProyPrinTxt92 & vbTab & GlY
                LneStr = LneStr & vbCrLf & My.Resources.ModPrin.ProyPrinTxt93 & vbTab & My.Resources.ModPrin.ProyPrinTxt94 & vbTab & My.Resources.ModPrin.ProyPrinTxt95 & vbTab & My.Resources.ModPrin.ProyPrinTxt96

                ' For a file, the header is written at once and each row as it is formed. For the
                ' clipboard, everything accumulates in LneStr, which no longer holds the grid
                ' name.
                If btGuaImaMulPar Is sender Then
                    PrintLine(arch_grafico, LneStr)
                End If

                For contp = 0 To UBound(VALCALC, 2)
                    ' Indices are written 1-based. Only row 1 of VALCALC is written, not the X
                    ' position.
                    LneData = (indices(0, contp) + 1) & vbTab & (indices(1, contp) + 1) & vbTab & (indices(2, contp) + 1) & vbTab & VALCALC(1, contp)
                    If btGuaImaMulPar Is sender Then
                        PrintLine(arch_grafico, LneData)
                    Else
                        LneStr = LneStr & vbCrLf & LneData
                    End If
                Next 'contp
                If btGuaImaMulPar Is sender Then
                    FileClose(arch_grafico)
                    EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt97
                Else
                    Clipboard.SetDataObject(LneStr)
                    EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt98
                End If
            End If
fin:
            ArchYaGrab = False
            Call WinLibre()
        End If
    End Sub

End Class
