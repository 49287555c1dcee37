' Exports the frequency statistics of a series and handles a few toolbar and menu actions of the
' main form. CopDatEst_Click reads a binary temporary file beside the executable, which holds a
' series label, a three-row array and four summary values. It then draws a frequency chart to the
' clipboard, copies a tab-separated text report, or writes that report to a file the user picks.
' The map handlers change the map layer settings in SAIG.SAIGView and then redraw saigConPLANO.
Imports TutorCLASS

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms

    Private Sub CopDatEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopDatEst.Click, CopGrafEst.Click, btGuaVarEst.Click
        ' Static, so it keeps its value between clicks: it is set before the work and cleared at
        ' fin, so a click that arrives while an export is running does nothing.
        Static Estadoact As Boolean = False
        Dim Est(,) As Single, LongEst As Integer
        Dim Media As Single, D_Est As Single, ValAsim As Single, CurtosisEst As Single
        Dim DatEst As String
        Dim ArcEst As Integer
        Dim TempStr As String
        Dim CaracSerie As String
        Dim i As Integer

        ' FreeFile gives an unused file number; once the temporary file is closed it is requested
        ' again for the output file.
        ArcEst = FreeFile()
        DatEst = NombreDIR(Application.ExecutablePath) & "\EstTmp.tmp"

        ' No temporary file means there are no statistics to export, so the handler reports this
        ' and leaves before the busy flag is set.
        If Not My.Computer.FileSystem.FileExists(DatEst) Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt148
            Exit Sub
        End If

        If Not Estadoact Then
            Estadoact = True
            WinOcupada()
            FileOpen(ArcEst, DatEst, OpenMode.Binary)
            Try
                ' Reads must follow the file layout in order: an Integer length, a string of that
                ' length, an Integer upper bound, the array, then mean, deviation, asymmetry and
                ' kurtosis as Singles; Space sizes the string so FileGet reads exactly LongEst
                ' characters.
                FileGet(ArcEst, LongEst)
                CaracSerie = Space(LongEst)
                FileGet(ArcEst, CaracSerie)
                FileGet(ArcEst, LongEst)

                ' FileGet fills the array by its current size, so it must be dimensioned first:
                ' LongEst = 9 gives 3 rows by 10 columns.
                ReDim Est(2, LongEst)
                FileGet(ArcEst, Est)

                FileGet(ArcEst, Media)
                FileGet(ArcEst, D_Est)
                FileGet(ArcEst, ValAsim)
                FileGet(ArcEst, CurtosisEst)
                FileClose(ArcEst)
            Catch
                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt149
                FileClose(ArcEst)
                GoTo fin
            End Try

            If CopGrafEst.Equals(sender) Then
                ' The chart is drawn larger than the on-screen box; a 300×200 box gives a 900×400
                ' bitmap, and the old image is disposed before it is replaced.
                TempCopy.Height = pbGrafEst.Height * 2
                TempCopy.Width = pbGrafEst.Width * 3
                If TempCopy.Image IsNot Nothing Then TempCopy.Image.Dispose()
                TempCopy.Image = New Bitmap(TempCopy.Width, TempCopy.Height, Imaging.PixelFormat.Format24bppRgb)

                GraficaFrecuencias(TempCopy.Image, New Font("Arial", 10, FontStyle.Regular), CaracSerie, Est)
                Clipboard.SetDataObject(TempCopy.Image)

                EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt150
            Else
                If btGuaVarEst.Equals(sender) Then
                    ArcEst = FreeFile()
                    sfdSaveFile.FileName = ""
                    sfdSaveFile.ValidateNames = True
                    sfdSaveFile.CheckFileExists = False
                    sfdSaveFile.CheckPathExists = True
                    sfdSaveFile.Title = My.Resources.ModPrin.ProyPrinTxt151
                    sfdSaveFile.Filter = My.Resources.ModPrin.ProyPrinTxt152
                    ' Cancelling the dialog also goes through fin to release the busy state.
                    If sfdSaveFile.ShowDialog(Me) <> DialogResult.OK Then
                        GoTo fin
                    End If
                    Try
                        FileOpen(ArcEst, sfdSaveFile.FileName, OpenMode.Output)
                    Catch ex As Exception
                        EstadoMensaje.Text = ex.Message
                        GoTo fin
                    End Try
                End If

                ' The report header shows the process bitness and adds an insurance-mode tag,
                ' written in Spanish or English according to the checked language menu item.
                If Environment.Is64BitProcess() Then
                    TempStr = "CAPRA-GIS x64"
                Else
                    TempStr = "CAPRA-GIS"
                End If
                If FrmPrin.mnuIdio1.Checked Then
                    If TIPOSEGURO Then TempStr &= " [Modo seguros]"
                Else
                    If TIPOSEGURO Then TempStr &= " [Insurance Mode]"
                End If
                TempStr &= vbNewLine & My.Resources.ModPrin.ProyPrinTxt153 & vbTab & CaracSerie
                TempStr &= vbNewLine & My.Resources.ModPrin.ProyPrinTxt154 & vbTab & Media
                TempStr &= vbNewLine & My.Resources.ModPrin.ProyPrinTxt155 & vbTab & D_Est
                TempStr &= vbNewLine & My.Resources.ModPrin.ProyPrinTxt156 & vbTab & ValAsim
                TempStr &= vbNewLine & My.Resources.ModPrin.ProyPrinTxt157 & vbTab & CurtosisEst
                TempStr &= vbNewLine & My.Resources.ModPrin.ProyPrinTxt158 & vbTab & My.Resources.ModPrin.ProyPrinTxt159 & vbTab & My.Resources.ModPrin.ProyPrinTxt160

                ' UBound(Est, 2) equals LongEst, so LongEst + 1 lines are written, each holding
                ' the three rows of one column separated by tabs.
                For i = 0 To UBound(Est, 2)
                    TempStr &= vbNewLine & Est(0, i) & vbTab & Est(1, i) & vbTab & Est(2, i)
                Next

                ' The same text goes to the file on a save and to the clipboard on a data copy.
                If btGuaVarEst.Equals(sender) Then
                    PrintLine(ArcEst, TempStr)
                    FileClose(ArcEst)
                    EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt161
                Else
                    Clipboard.SetDataObject(TempStr)
                    EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt162
                End If
            End If

fin:
            Estadoact = False
            WinLibre()
        End If
    End Sub


    Private Sub mnuGenError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGenError.Click
        ' Raises an error on purpose so that the error report can be seen.
        Throw New ArgumentException("Visualización del reporte de errores")
    End Sub

    Private Sub btFindPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFindPath.Click
        ' The helper is given this form as its window; the control path it returns is put on the
        ' clipboard and shown.
        Dim ngui As New AnimeOBJs With {.Ventana = Me}
        Dim path As String = ngui.PathControl()
        My.Computer.Clipboard.SetText(path)
        MsgBox("Direccion del control copiada al portapapeles" & vbCrLf & path, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub tsbEnableMaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEnableMaps.Click
        ' Toggles the map layer, then makes the type and transparency controls and the button icon
        ' (82 when on, 81 when off) follow the new state before the view is redrawn.
        SAIG.SAIGView.GoogleMap.Enabled = Not SAIG.SAIGView.GoogleMap.Enabled
        tslMapType.Enabled = SAIG.SAIGView.GoogleMap.Enabled
        tscMapType.Enabled = SAIG.SAIGView.GoogleMap.Enabled
        tslMapTrans.Enabled = SAIG.SAIGView.GoogleMap.Enabled
        tscMapTrans.Enabled = SAIG.SAIGView.GoogleMap.Enabled
        If SAIG.SAIGView.GoogleMap.Enabled Then
            tsbEnableMaps.Image = IconHer.Images(82)
        Else
            tsbEnableMaps.Image = IconHer.Images(81)
        End If
        saigConPLANO.Regenerar()
    End Sub

    Private Sub tscMapType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscMapType.SelectedIndexChanged
        ' Redraws only when the choice differs from the current map type, so selecting the same
        ' value costs nothing.
        If tscMapType.SelectedIndex <> SAIG.SAIGView.GoogleMap.MapType Then
            SAIG.SAIGView.GoogleMap.MapType = tscMapType.SelectedIndex
            saigConPLANO.Regenerar()
        End If
    End Sub

    Private Sub tscMapTrans_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscMapTrans.SelectedIndexChanged
        ' The combo text is a percentage and the stored value is a fraction, so "50" is stored as
        ' 0.5; CDbl throws on text that is not numeric.
        If CDbl(tscMapTrans.Text) <> SAIG.SAIGView.GoogleMap.Transparency * 100 Then
            SAIG.SAIGView.GoogleMap.Transparency = CDbl(tscMapTrans.Text) / 100
            saigConPLANO.Regenerar()
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose runs even if disposing the components fails.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
