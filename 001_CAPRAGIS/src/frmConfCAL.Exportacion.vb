' Runs three raster exports on a separate thread while the UI thread waits, and picks output file
' extensions. Each export click handler checks the cell sizes and asks for an output folder. It
' then copies the user's choices into form-level fields, starts a worker thread and loops with
' Application.DoEvents until Finalizado is set. The start button also acts as the cancel button: a
' click while the loop runs enters the same handler again, aborts the thread held in its Static
' variable and sets Finalizado to end the waiting loop. ProsRaster and ProsExpEscenario pass their
' Avance events to PorINT through ProsAvanRaster, and the loop shows that value about once per
' second.
Imports TutorCLASS.tutGeneral
Imports SAIG.SAIGView
Imports WELTEZO.Capra
Imports System.threading
Imports WELTEZO.SiteEffects
Imports WELTEZO.FileTypes
Imports WELTEZO.GDALVB8
Imports WELTEZO.HazardGrid
Imports WELTEZO.LossFunctions
Imports WELTEZO.MiniGraph
Imports SystemCAPRA
Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts or cancels the layer export, depending on the button caption. On a start click it
    ''' checks that at least one field is ticked and both cell sizes are positive, asks for a
    ''' folder, then waits in a DoEvents loop until ProsRaster sets Finalizado. A click while that
    ''' loop runs enters this method again through DoEvents and takes the Else branch. After
    ''' confirmation it runs the shared cleanup, whose Finalizado = True ends the first call's loop.
    ''' </summary>
    Private Sub btIniSHP2GRD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btIniSHP2GRD.Click
        ' Static, so the thread started by the first click is still reachable by the later cancel
        ' click. If the folder dialog is cancelled before any thread was made, it stays Nothing,
        ' and the Abort below fails inside its Try.
        Static thExArcVen As Thread
        ' The caption is the state flag: the start text means idle, and any other text (the cancel
        ' caption set below) means an export is running.
        If btIniSHP2GRD.Text = My.Resources.ModVentanas.ConPlayTxt100 Then '"EXPORTAR CAPA AME SELECCIONADA"
            Me.Cursor = Cursors.WaitCursor
            Dim Errores As String
            Dim Err As Integer
            Dim X As Integer

            'Seleccionar los campos que se van copiar
            If clbCamposGRD.CheckedItems.Count = 0 Then
                ' Err numbers each message, so two failures give lines tagged [1] and [2] under
                ' the heading added below.
                Err += 1
                Errores = Errores & "[" & Err & "]" & My.Resources.ModVentanas.ConPlayTxt86 & vbCrLf '"DEBE SELECCIONAR POR LO MENOS UN VALOR DE PERDIDA PARA EXPORTAR."
            End If
            ' Or, not OrElse, so both texts are always parsed; a size whose ValNum result is zero
            ' or less fails, e.g. "0" or "-5".
            If ValNum(tbDelX1.Text) <= 0 Or ValNum(tbDelY1.Text) <= 0 Then
                Err += 1
                Errores = Errores & "[" & Err & "]" & My.Resources.ModVentanas.ConPlayTxt85 & vbCrLf '"EL VALOR ASIGNADO PARA EL TAMANO EN X O EN Y DEL CAMPO RASTER ES 0 O INDEFINIDO."
            End If

            'HAY ERRORES
            If Err > 0 Then
                Errores = My.Resources.ModVentanas.ConPlayTxt84 & vbCrLf & Errores '"SE ENCONTRARON LOS SIGUIENTES ERRORES:"
                MsgBox(FormatStr(Errores, 50), MsgBoxStyle.Critical)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            fbdBuscaDestino.Description = My.Resources.ModVentanas.ConPlayTxt83 '"Seleccione: Ubicación para guardar el raster de Salida . . ."
            ' Any result other than OK skips the export but still reaches the cleanup after End
            ' If, which re-enables the controls and shows MensajeFinal.
            If fbdBuscaDestino.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt82 '"Proceso Cancelado."
            Else
                'Carpeta de destino
                DirSalida = fbdBuscaDestino.SelectedPath

                btIniSHP2GRD.Text = My.Resources.ModVentanas.ConPlayTxt101  '"CANCELAR"
                Cancelar = False

                ' AMEIndx, newDx, newDy and CampsEXP are form-level fields read by ProsRaster on
                ' the worker thread, so all of them are set before Start.
                AMEIndx = cbSHP2GRD.SelectedIndex

                newDx = ValNum(tbDelX1.Text)
                newDy = ValNum(tbDelY1.Text)

                ' Sizes are divided by 110.57 only when the box is unchecked; e.g. 5 becomes 5 /
                ' 110.57 ≈ 0.0452, while with the box checked 5 is passed unchanged.
                If cbUseGra1.Checked = False Then
                    newDx = newDx / 110.57
                    newDy = newDy / 110.57
                End If

                ' An upper bound of Count - 1 gives exactly one slot per checked item: 3 checked
                ' fields give indices 0 to 2, filled in the order of the checked list.
                ReDim CampsEXP(clbCamposGRD.CheckedItems.Count - 1)
                Dim MyStartTime As DateTime
                Dim MyStartTimer As Single

                For X = 0 To CampsEXP.Length - 1
                    CampsEXP(X) = clbCamposGRD.CheckedItems(X)
                Next

                ' Inputs stay locked while the worker reads the shared fields; the cleanup below
                ' re-enables them.
                cbSHP2GRD.Enabled = False
                gbAmenazas.Enabled = False
                tbDelX1.Enabled = False
                tbDelY1.Enabled = False
                tvETAPA.Enabled = False
                btAnterior.Enabled = False
                btCancelar.Enabled = False
                gbExpEsc.Enabled = False
                cbUseGra1.Enabled = False
                gbExpAme.Enabled = False

                Finalizado = False
                thExArcVen = New Thread(AddressOf ProsRaster)
                FrmPrin.pbProgreso.Value = 0
                FrmPrin.pbProgreso.Visible = True
                thExArcVen.Priority = System.Threading.ThreadPriority.AboveNormal
                ' A foreground thread keeps the process alive until the export ends or is aborted.
                thExArcVen.IsBackground = False
                thExArcVen.Start()
                ' Repaints now so the disabled controls and the new caption appear before the loop
                ' starts.
                Me.Refresh()
                MyStartTime = Now
                MyStartTimer = DateAndTime.Timer
                Me.Cursor = Cursors.WaitCursor
                ' The form shows the wait cursor, but the button keeps a hand cursor, so it still
                ' looks clickable for cancelling.
                btIniSHP2GRD.Cursor = Cursors.Hand
                ' Hides the title-bar buttons so the form cannot be closed through them during the
                ' export.
                Me.ControlBox = False

                ' Busy loop on the UI thread that runs until the worker, or the cancel path, sets
                ' Finalizado. DoEvents is called only inside the one-second branch, so clicks and
                ' repaints are handled at most about once per second.
                Do Until Finalizado
                    If DateAndTime.Timer - MyStartTimer > 1 Then
                        ' OADate values are in days, so multiplying the difference by 86400 gives
                        ' seconds; e.g. 0.0005 days is 43.2 seconds, which rounds to 43.
                        Dim Tiempo As Integer = Math.Round((Now.ToOADate - MyStartTime.ToOADate) * 24 * 60 * 60)
                        ' Keeps the shown percentage and the progress bar value at no more than
                        ' 100, even if the worker reports more.
                        If PorINT > 100 Then PorINT = 100
                        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt80 & Format(PorINT, "0.00") & "% [" & Timer2Str(Tiempo) & "]" '"PROGRESO: "
                        FrmPrin.pbProgreso.Value = PorINT
                        Application.DoEvents()
                        MyStartTimer = DateAndTime.Timer
                    End If
                Loop

                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt76 '"PROCESO FINALIZADO."
            End If
        Else
            ' Reached only while an export runs, through the DoEvents call inside the waiting loop
            ' of an earlier call of this same method. Answering No leaves the export running
            ' untouched.
            Dim Opn As Integer = MsgBox(My.Resources.ModVentanas.ConPlayTxt90, MsgBoxStyle.YesNo + MsgBoxStyle.Question) '"¿REALMENTE DESEA CANCELAR EL PROCESO?"
            If Opn <> MsgBoxResult.Yes Then
                Me.Cursor = Cursors.Default
                Exit Sub
            Else
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt19 '"PROCESO CANCELADO."
            End If
        End If
        ' On cancel this stops the worker that is still running; after a normal end the thread has
        ' already finished. Any exception, including the Nothing case, is ignored.
        Try
            thExArcVen.Abort()
        Catch myerror As Exception
        End Try
        ' Close and Clear each sit in their own Try, so a failure in one skips neither the other
        ' nor the cleanup after them.
        Try
            Cpr.Close()
        Catch

        End Try
        Try
            Cpr.Clear()
        Catch

        End Try
        'Limpiar Archivos Temporales y variables            
        FileClose()
        ' The FileClose() call just above, with no arguments, closes every file opened through the
        ' Visual Basic FileOpen functions.
        GC.Collect()
        btIniSHP2GRD.Text = My.Resources.ModVentanas.ConPlayTxt100 '"EXPORTAR CAPA AME SELECCIONADA"
        cbSHP2GRD.Enabled = True
        gbAmenazas.Enabled = True
        tbDelX1.Enabled = True
        tbDelY1.Enabled = True
        tvETAPA.Enabled = True
        btAnterior.Enabled = True
        btCancelar.Enabled = True
        gbExpAme.Enabled = True
        gbExpAme.Enabled = True
        gbExpEsc.Enabled = True
        cbUseGra1.Enabled = True

        FrmPrin.pbProgreso.Visible = False
        Me.Cursor = Cursors.Default
        lbMensaje.Text = MensajeFinal
        Me.ControlBox = True
        Cancelar = True
        ' On the cancel path this ends the waiting loop of the earlier call, which then continues
        ' after its Loop and runs this same cleanup again.
        Finalizado = True
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It takes the layer at AMEIndx, names the output after that layer
    ''' inside DirSalida, and passes the layer's Avance events to PorINT for the UI loop.
    ''' </summary>
    Private Sub ProsRaster()
        Dim MyAmenaza As SAIG.SAIGView.Capa
        Dim newFileName As String

        'Salvar Archivo RASTER
        MyAmenaza = SAIG.SAIGView.Capas(AMEIndx)
        ' e.g. DirSalida "D:\res" and Nombre "Sismo" give "D:\res\Sismo"; this method adds no
        ' extension, unlike the scenario export.
        newFileName = DirSalida & "\" & MyAmenaza.Nombre
        AddHandler MyAmenaza.Avance, AddressOf Me.ProsAvanRaster
        'Exportar el GRID al Capra
        Try
            MyAmenaza.ExportGRD(newFileName, CampsEXP, newDx, newDy)
        Catch ex As Exception
            ' An exception whose upper-cased message equals this text is ignored without a
            ' message; any other error is shown in a system-modal box and MensajeFinal is set to
            ' the error caption. A ThreadAbortException caught here is raised again by the runtime
            ' at the end of the Catch, so the lines after End Try do not run in that case.
            If UCase(ex.Message) = "SUBPROCESO ANULADO." Then

            Else
                MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt97 & vbCrLf & ex.Message, 50), MsgBoxStyle.Information + MsgBoxStyle.SystemModal) '"OCURRIÓ EL SIGUIENTE ERROR AL EXPORTAR AL FORMATO CAPRA:"
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt96 '"PROCESO CANCELADO POR ERROR."
            End If
        End Try
        ' Removing the handler stops a later export from also feeding this layer's progress into
        ' PorINT; Finalizado = True then ends the UI waiting loop.
        RemoveHandler MyAmenaza.Avance, AddressOf Me.ProsAvanRaster
        Finalizado = True
    End Sub
    ''' <summary>
    ''' Runs on whatever thread raises Avance and only stores the value, leaving all control updates
    ''' to the UI loop.
    ''' </summary>
    Private Sub ProsAvanRaster(ByVal Avan As Single)
        PorINT = Avan
    End Sub
    ''' <summary>
    ''' Same start/cancel pattern as the layer export, for one scenario of a grid. Only the two cell
    ''' sizes are checked, and the selected scenario, intensity and moment are stored for
    ''' ProsExpEscenario.
    ''' </summary>
    Private Sub btIniExpESC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btIniExpESC.Click
        ' This button has its own Static thread variable, so a cancel click here aborts only the
        ' thread this handler started.
        Static thExArcVen As Thread
        If btIniExpESC.Text = My.Resources.ModVentanas.ConPlayTxt100 Then
            Me.Cursor = Cursors.WaitCursor
            Dim Errores As String
            Dim Err As Integer
            Dim X As Integer
            Dim MyStartTime As DateTime
            Dim MyStartTimer As Single

            'Validacion de los Datos.
            If ValNum(tbDelX3.Text) <= 0 Or ValNum(tbDelY3.Text) <= 0 Then
                Err += 1
                Errores = Errores & "[" & Err & "]" & My.Resources.ModVentanas.ConPlayTxt85 & vbCrLf '"EL VALOR ASIGNADO PARA EL TAMANO EN X O EN Y DEL CAMPO RASTER ES 0 O INDEFINIDO."
            End If

            If Err > 0 Then
                Errores = My.Resources.ModVentanas.ConPlayTxt84 & vbCrLf & Errores '"SE ENCONTRARON LOS SIGUIENTES ERRORES:"
                MsgBox(FormatStr(Errores, 50), MsgBoxStyle.Critical)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            fbdBuscaDestino.Description = My.Resources.ModVentanas.ConPlayTxt83 '"Seleccione: Ubicación para guardar el raster de Salida . . ."
            If fbdBuscaDestino.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt82 '"Proceso Cancelado."
            Else
                DirSalida = fbdBuscaDestino.SelectedPath
                btIniExpESC.Text = My.Resources.ModVentanas.ConPlayTxt101  '"CANCELAR"
                Cancelar = False
                ' The four indices are copied into form-level fields before the thread starts,
                ' because ProsExpEscenario reads these fields, not the controls.
                AMEIndx = cbAmeDisp.SelectedIndex
                ESCIndx = lbEscAMEs.SelectedIndex
                INTIndx = lbEscIntAMEs.SelectedIndex
                MOMIndx = lbEscMomAMEs.SelectedIndex
                newDx = ValNum(tbDelX3.Text)
                newDy = ValNum(tbDelY3.Text)

                ' The divisor is applied only when cbUseGra3 is unchecked. The result is the same
                ' as for the layer export: 5 becomes about 0.0452.
                If cbUseGra3.Checked = False Then
                    newDx = newDx / 110.57
                    newDy = newDy / 110.57
                End If

                tvETAPA.Enabled = False
                btAnterior.Enabled = False
                btCancelar.Enabled = False
                gbExpAme.Enabled = False
                rbPanCon2.Enabled = False
                cbAmeDisp.Enabled = False
                tbDelX3.Enabled = False
                tbDelY3.Enabled = False
                cbUseGra3.Enabled = False
                lbEscAMEs.Enabled = False
                lbEscIntAMEs.Enabled = False
                lbEscMomAMEs.Enabled = False
                Finalizado = False
                ' This worker also reports through ProsAvanRaster, so PorINT drives this loop the
                ' same way as in the layer export.
                thExArcVen = New Thread(AddressOf ProsExpEscenario)
                FrmPrin.pbProgreso.Value = 0
                FrmPrin.pbProgreso.Visible = True
                thExArcVen.Priority = System.Threading.ThreadPriority.AboveNormal
                thExArcVen.IsBackground = False
                thExArcVen.Start()
                Me.Refresh()
                MyStartTime = Now
                MyStartTimer = DateAndTime.Timer
                Me.Cursor = Cursors.WaitCursor
                btIniExpESC.Cursor = Cursors.Hand
                Me.ControlBox = False

                Do Until Finalizado
                    If DateAndTime.Timer - MyStartTimer > 1 Then
                        Dim Tiempo As Integer = Math.Round((Now.ToOADate - MyStartTime.ToOADate) * 24 * 60 * 60)
                        If PorINT > 100 Then PorINT = 100
                        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt80 & Format(PorINT, "0.00") & "% [" & Timer2Str(Tiempo) & "]" '"PROGRESO: "
                        FrmPrin.pbProgreso.Value = PorINT
                        Application.DoEvents()
                        MyStartTimer = DateAndTime.Timer
                    End If
                Loop

                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt76 '"PROCESO FINALIZADO."
            End If
        Else
            ' As in the layer export, this is reached by a click handled through DoEvents during
            ' the waiting loop above.
            Dim Opn As Integer = MsgBox(My.Resources.ModVentanas.ConPlayTxt90, MsgBoxStyle.YesNo + MsgBoxStyle.Question) '"¿REALMENTE DESEA CANCELAR EL PROCESO?"
            If Opn <> MsgBoxResult.Yes Then
                Me.Cursor = Cursors.Default
                Exit Sub
            Else
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt19 '"PROCESO CANCELADO."
            End If
        End If
        ' Shared cleanup, run after a normal end, a cancelled folder dialog or a confirmed cancel.
        Try
            thExArcVen.Abort()
        Catch myerror As Exception
        End Try
        Try
            Cpr.Close()
        Catch

        End Try
        Try
            Cpr.Clear()
        Catch

        End Try
        'Limpiar Archivos Temporales y variables            
        FileClose()
        GC.Collect()
        btIniExpESC.Text = My.Resources.ModVentanas.ConPlayTxt100
        tvETAPA.Enabled = True
        btAnterior.Enabled = True
        btCancelar.Enabled = True
        gbExpAme.Enabled = True
        rbPanCon2.Enabled = True
        cbAmeDisp.Enabled = True
        tbDelX3.Enabled = True
        tbDelY3.Enabled = True
        cbUseGra3.Enabled = True
        lbEscAMEs.Enabled = True
        lbEscIntAMEs.Enabled = True
        lbEscMomAMEs.Enabled = True

        FrmPrin.pbProgreso.Visible = False
        Me.Cursor = Cursors.Default
        lbMensaje.Text = MensajeFinal
        Me.ControlBox = True
        Cancelar = True
        Finalizado = True
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and exports one scenario of the grid at AMEIndx, using the indices
    ''' stored by the click handler.
    ''' </summary>
    Private Sub ProsExpEscenario()
        Dim MyAmenaza As SAIG.SAIGView.Grilla
        Dim newFileName As String

        'Exportar Escenario EN Formato GRID
        MyAmenaza = SAIG.SAIGView.Grillas(AMEIndx)
        ' The name uses 1-based indices while ExportGRD gets the 0-based ones: Nombre "Sismo" with
        ' ESCIndx 0, INTIndx 2 and MOMIndx 1 gives "Sismo[ESC_1_INT_3_MOM_2].grd" inside
        ' DirSalida.
        newFileName = DirSalida & "\" & MyAmenaza.Nombre & "[ESC_" & ESCIndx + 1 & "_INT_" & INTIndx + 1 & "_MOM_" & MOMIndx + 1 & "]" & ".grd"
        AddHandler MyAmenaza.Avance, AddressOf Me.ProsAvanRaster
        'Exportar el GRID al Capra
        Try
            MyAmenaza.ExportGRD(newFileName, ESCIndx, INTIndx, MOMIndx, newDx, newDy)
        Catch ex As Exception
            ' Same filter as in ProsRaster: only an exception with this exact upper-cased message
            ' is ignored, and every other error sets MensajeFinal to the error caption.
            If UCase(ex.Message) = "SUBPROCESO ANULADO." Then

            Else
                MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt97 & vbCrLf & ex.Message, 50), MsgBoxStyle.Information + MsgBoxStyle.SystemModal) '"OCURRIÓ EL SIGUIENTE ERROR AL EXPORTAR AL FORMATO CAPRA:"
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt96 '"PROCESO CANCELADO POR ERROR."
            End If
        End Try
        RemoveHandler MyAmenaza.Avance, AddressOf Me.ProsAvanRaster
        Finalizado = True
    End Sub

    ''' <summary>
    ''' Start/cancel handler for the export run by ProsGRID. It needs at least one checked return
    ''' period and two positive cell sizes, and it fills PerRET, NumInt, NPunt, newDx, newDy and
    ''' AMEIndx before starting the thread.
    ''' </summary>
    Private Sub btIniExpor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btIniExpor.Click
        Static thExArcVen As Thread
        If btIniExpor.Text = My.Resources.ModVentanas.ConPlayTxt100 Then
            Me.Cursor = Cursors.WaitCursor
            Dim Errores As String
            Dim Err As Integer
            Dim X As Integer

            Err = 0
            If clbPer.CheckedItems.Count = 0 Then
                Err += 1
                Errores = Errores & "[" & Err & "]" & My.Resources.ModVentanas.ConPlayTxt87 & vbCrLf '"DEBE SELECCIONAR POR LO MENOS UN PERIODO DE RETORNO PARA EXPORTAR."
            End If
            If ValNum(tbDelX2.Text) <= 0 Or ValNum(tbDelY2.Text) <= 0 Then
                Err += 1
                Errores = Errores & "[" & Err & "]" & My.Resources.ModVentanas.ConPlayTxt85 & vbCrLf '"EL VALOR ASIGNADO PARA EL TAMANO EN X O EN Y DEL CAMPO RASTER ES 0 O INDEFINIDO."
            End If

            'HAY ERRORES
            If Err > 0 Then
                Errores = My.Resources.ModVentanas.ConPlayTxt84 & vbCrLf & Errores '"SE ENCONTRARON LOS SIGUIENTES ERRORES:"
                MsgBox(FormatStr(Errores, 50), MsgBoxStyle.Critical)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            fbdBuscaDestino.Description = My.Resources.ModVentanas.ConPlayTxt83 '"Seleccione: Ubicación para guardar el raster de Salida . . ."
            If fbdBuscaDestino.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt82 '"Proceso Cancelado."
            Else
                'Carpeta de destino
                DirSalida = fbdBuscaDestino.SelectedPath

                btIniExpor.Text = My.Resources.ModVentanas.ConPlayTxt101  '"CANCELAR"
                Cancelar = False

                'Verificación de PERIODOS DE RETORNO
                ReDim PerRET(clbPer.CheckedItems.Count)
                ' PerRET was sized with an upper bound of Count, one more than the number of
                ' checked items. x1 is increased before each store, so values land at indices 1 to
                ' Count and index 0 stays unset; e.g. checked "50", "100" and "500" give PerRET(1)
                ' = 50, PerRET(2) = 100 and PerRET(3) = 500.
                Dim x1 As Integer = 0
                For X = 0 To clbPer.Items.Count - 1
                    If clbPer.GetItemChecked(X) = True Then
                        x1 += 1
                        PerRET(x1) = ValNum(clbPer.Items(X))
                    End If
                Next

                ' Index 0 is replaced by 1000000, and any other index is kept as it is; e.g. index
                ' 2 gives NumInt = 2.
                NumInt = cbInten.SelectedIndex
                If NumInt = 0 Then NumInt = 1000000
                ' As in the scenario export, the divisor is applied only when cbUseGra2 is
                ' unchecked. A size of 5 then becomes about 0.0452.
                newDx = ValNum(tbDelX2.Text)
                newDy = ValNum(tbDelY2.Text)
                If cbUseGra2.Checked = False Then
                    newDx = newDx / 110.57
                    newDy = newDy / 110.57
                End If
                NPunt = ValNum(udPuntos.Text)

                gbRetornos.Enabled = False
                cbForExpor.Enabled = False
                gbAmenazas.Enabled = False
                tvETAPA.Enabled = False
                btAnterior.Enabled = False
                btCancelar.Enabled = False
                gbSHPRaster.Enabled = False
                FrmPrin.pbProgreso.Visible = True
                gbExpEsc.Enabled = False
                tbDelX2.Enabled = False
                tbDelY2.Enabled = False
                udPuntos.Enabled = False
                cbInten.Enabled = False

                ' AMEIndx comes from cbAmeDisp, the same combo box the scenario export uses, and
                ' is set before Start like the other shared fields.
                AMEIndx = cbAmeDisp.SelectedIndex
                Finalizado = False
                thExArcVen = New Thread(AddressOf ProsGRID)
                thExArcVen.Priority = System.Threading.ThreadPriority.AboveNormal
                thExArcVen.IsBackground = False
                thExArcVen.Start()
                Me.Refresh()
                Dim MyStartTime As DateTime = Now
                Dim MyStartTimer As Single = DateAndTime.Timer
                Me.Cursor = Cursors.WaitCursor
                btIniExpor.Cursor = Cursors.Hand
                Me.ControlBox = False

                ' Same one-second polling loop as in the other two exports; it ends when
                ' Finalizado is set by the worker or by the cancel path.
                Do Until Finalizado
                    If DateAndTime.Timer - MyStartTimer > 1 Then
                        Dim Tiempo As Integer = Math.Round((Now.ToOADate - MyStartTime.ToOADate) * 24 * 60 * 60)
                        If PorINT > 100 Then PorINT = 100
                        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt80 & Format(PorINT, "0.00") & "% [" & Timer2Str(Tiempo) & "]" '"PROGRESO: "
                        FrmPrin.pbProgreso.Value = PorINT
                        Application.DoEvents()
                        MyStartTimer = DateAndTime.Timer
                    End If
                Loop

                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt76 '"PROCESO FINALIZADO."
            End If
        Else
            Dim Opn As Integer = MsgBox(My.Resources.ModVentanas.ConPlayTxt90, MsgBoxStyle.YesNo + MsgBoxStyle.Question) '"¿REALMENTE DESEA CANCELAR EL PROCESO?"
            If Opn <> MsgBoxResult.Yes Then
                Me.Cursor = Cursors.Default
                Exit Sub
            Else
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt19 '"PROCESO CANCELADO."
            End If
        End If
        ' The cleanup matches the other handlers: the thread is aborted, Cpr is closed and
        ' cleared, files are closed, and every control locked above is re-enabled.
        Try
            thExArcVen.Abort()
        Catch myerror As Exception
        End Try
        Try
            Cpr.Close()
        Catch

        End Try
        Try
            Cpr.Clear()
        Catch

        End Try
        'Limpiar Archivos Temporales y variables
        FileClose()
        GC.Collect()
        btIniExpor.Text = My.Resources.ModVentanas.ConPlayTxt100
        gbRetornos.Enabled = True
        cbForExpor.Enabled = True
        gbAmenazas.Enabled = True
        tvETAPA.Enabled = True
        btAnterior.Enabled = True
        btCancelar.Enabled = True
        gbSHPRaster.Enabled = True
        tbDelX2.Enabled = True
        tbDelY2.Enabled = True
        udPuntos.Enabled = True
        cbInten.Enabled = True
        gbExpEsc.Enabled = True

        Me.Cursor = Cursors.Default
        FrmPrin.pbProgreso.Visible = False
        lbMensaje.Text = MensajeFinal
        Me.ControlBox = True
        Cancelar = True
        Finalizado = True
    End Sub
    ''' <summary>
    ''' ExtForSal is read as a table with two rows and one column per format: row 0 goes to
    ''' ExtSelForSal and row 1 to ExtFile, with the column chosen by the selected format.
    ''' </summary>
    Private Sub cbForExpor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbForExpor.SelectedIndexChanged
        ExtSelForSal = ExtForSal(0, cbForExpor.SelectedIndex)
        ExtFile = ExtForSal(1, cbForExpor.SelectedIndex)
    End Sub

End Class
