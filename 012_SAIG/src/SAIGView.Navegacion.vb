' Handles navigation in a map view drawn into a picture box, where mouse releases, wheel,
' scrollbars, resizing and hover tooltips change the geographic window (OrigX/OrigY and the
' visible area). Most handlers do not redraw directly: they set VentVal and run tmEvenRed, and
' EvenRed_Tick then calls Redibujar and RedCoord and raises CambioVentana when the visible
' rectangle changed. During wheel zoom and scrollbar drags, the cached image ImaResp is stretched
' or shifted on Graficos as a quick preview until that timer redraw replaces it. XBase/YBase hold
' the screen point where a drag started, with -1 meaning no drag is pending, and ComAct/ComUlt
' hold the current and previous command.
Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl





    '---------------------------------------------------------------------------
    'AREA DE CONTROL DE EVENTOS
    '---------------------------------------------------------------------------
    Private Sub AreaGraf_MouseUp(ByVal sender As System.Object, ByVal Mouse As System.Windows.Forms.MouseEventArgs) Handles pbAreaGraf.MouseUp
        ' While a dynamic preview is pending, a release is ignored unless the current command is
        ' dynamic zoom, so other commands cannot change the window before the timer redraw
        ' rebuilds the picture.
        If EnVisDinamica And ComAct <> Comandos.ZoomDinamico Then Exit Sub
        ' Right button with both Shift and Control held only shows an information box; handling of
        ' the release continues afterwards.
        If Mouse.Button = Windows.Forms.MouseButtons.Right And Control.ModifierKeys = (Keys.Shift Or Keys.Control) Then
            MsgBox("SAIG - Sistema Autónomo de Información Geográfica" & vbCr & vbCr & "Sistema diseñado y programado por:" & vbCr & "                  Nombre del Autor" & vbCr & "                  [autor@example.com]" & vbCr & "                  Bogotá, Colombia (2003-2009)", MsgBoxStyle.Information, My.Resources.ContRes.ContSAIGTxt1)
        End If
        Dim EjeX, EjeY As Single
        Dim Objetos() As Object
        ' Stays -1 when ObjetoPunto finds nothing; otherwise it receives the last filled index of
        ' the Objetos array.
        Dim IndObjeto As Integer = -1
        Dim ObleftosSel As Integer

        Select Case ComAct
            ' XBase/YBase hold the press point, so both corners are converted to map coordinates
            ' and CentrarVentana fits the window to the rectangle they span. Clearing the base
            ' ends the drag, and a 1 ms interval with VentVal set makes EvenRed_Tick redraw almost
            ' at once.
            Case Comandos.ZoomVentana
                If Mouse.Button = Windows.Forms.MouseButtons.Left Then
                    Dim PuntoIniVen, PuntoFinVen As PointF
                    PuntoIniVen.X = Dib2GeoX(XBase, YBase)
                    PuntoIniVen.Y = Dib2GeoY(YBase, XBase)
                    PuntoFinVen.X = Dib2GeoX(Mouse.X, Mouse.Y)
                    PuntoFinVen.Y = Dib2GeoY(Mouse.Y, Mouse.X)
                    CentrarVentana(PuntoIniVen, PuntoFinVen)
                    XBase = -1
                    YBase = -1
                    tmEvenRed.Interval = 1
                    VentVal = True
                End If

            Case Comandos.Seleccion
                ' The same map point is passed as both corners of the search box, so ObjetoPunto
                ' searches at a single point.
                EjeX = Dib2GeoX(Mouse.X, Mouse.Y)
                EjeY = Dib2GeoY(Mouse.Y, Mouse.X)
                ' ActPCal blocks selection for one release only; it is cleared near the end of
                ' this handler.
                If Mouse.Button = Windows.Forms.MouseButtons.Left And Not ActPCal Then
                    Objetos = Nothing
                    ObjetoPunto(EjeX, EjeY, EjeX, EjeY, Objetos, IndObjeto)
                    ObleftosSel = IndObjeto
                    If ObleftosSel >= 0 Then
                        ' SelObj receives the last found index, the clicked map point and the
                        ' whole array of found objects.
                        RaiseEvent SelObj(ObleftosSel, EjeX, EjeY, Objetos)
                    End If
                ElseIf Mouse.Button = Windows.Forms.MouseButtons.Right Then
                    IsNothing(GrillaActiva)
                End If
                pbAreaGraf.Cursor = Cursors.Hand

            Case Comandos.ZoomDinamico
                ' The zoom preview was already drawn while dragging, so the release only clears
                ' the drag base, flags the view for undo saving and restarts the redraw timer at 1
                ' ms.
                If Mouse.Button = Windows.Forms.MouseButtons.Left Then
                    pbAreaGraf.Cursor = CurZoom
                    YBase = -1
                    XBase = -1
                    BoolSaveUndo = True
                    tmEvenRed.Interval = 1
                    VentVal = True
                    tmEvenRed.Enabled = True
                    tmEvenRed.Start()
                End If
            Case Comandos.MoverVenta
                If Mouse.Button = Windows.Forms.MouseButtons.Left Then
                    pbAreaGraf.Cursor = MovVen
                    ' A base of -1 means no press was recorded, so no shift is applied.
                    If YBase <> -1 And XBase <> -1 Then
                        ' The map offset between press and release is added to the origin: if the
                        ' press maps to x = 500 and the release to x = 520, OrigX decreases by 20.
                        OrigX = OrigX + Dib2GeoX(XBase, YBase) - Dib2GeoX(Mouse.X, Mouse.Y)
                        OrigY = OrigY + Dib2GeoY(YBase, XBase) - Dib2GeoY(Mouse.Y, Mouse.X)
                        VentVal = True
                        BoolSaveUndo = True
                    End If
                    YBase = -1
                    XBase = -1
                End If

            ' Neither command needs work here; middle-button panning is finished after the Select.
            Case Comandos.MoverBotCentral
            Case Comandos.MedirDistancia
        End Select


        ' Middle-button panning is temporary: the release restores the command active before it
        ' (ComUlt) and its cursor, applies the drag offset as MoverVenta does, and redraws
        ' immediately instead of through the timer; clearing VentVal keeps the timer from
        ' redrawing a second time.
        If Mouse.Button = Windows.Forms.MouseButtons.Middle And ComAct = Comandos.MoverBotCentral Then
            VentVal = False
            ComAct = ComUlt
            If ComAct = Comandos.Ninguno Then
                pbAreaGraf.Cursor = CurVacio
            Else
                pbAreaGraf.Cursor = Cursors.Hand
            End If
            If YBase <> -1 And XBase <> -1 Then
                OrigX = OrigX + Dib2GeoX(XBase, YBase) - Dib2GeoX(Mouse.X, Mouse.Y)
                OrigY = OrigY + Dib2GeoY(YBase, XBase) - Dib2GeoY(Mouse.Y, Mouse.X)
                Dim AreaVis1 As RectangleF
                AreaVis1.X = Dib2GeoX(0, AreaPlano.ClientSize.Height)
                AreaVis1.Y = Dib2GeoY(AreaPlano.ClientSize.Height, 0)
                AreaVis1.Width = Dib2GeoX(AreaPlano.ClientSize.Width, 0) - AreaVis1.X
                AreaVis1.Height = Dib2GeoY(0, AreaPlano.ClientSize.Width) - AreaVis1.Y
                Dim bXi = AreaVis1.X <> AreaVis.X, bSi = AreaVis1.Y <> AreaVis.Y, bWi = AreaVis1.Width <> AreaVis.Width, bHi = AreaVis1.Height <> AreaVis.Height
                BoolSaveUndo = True
                ' Redraws at once, refreshes the coordinate display, then passes the new frame to
                ' the aerial view from the screen corners (0, AltoGraf) and (AnchoGraf, 0).
                Redibujar(True, True, True, True, True)
                RedCoord()
                If Not IsNothing(VistaAerea) Then
                    VistaAerea.DibAreaVis(Dib2GeoX(0, AltoGraf), Dib2GeoY(AltoGraf, 0), Dib2GeoX(AnchoGraf, 0), Dib2GeoY(0, AnchoGraf), False)
                End If
            End If
            YBase = -1
            XBase = -1
        End If

        ' Returning focus to the picture box lets it keep receiving mouse wheel events.
        If ComAct <> Comandos.Ninguno Then pbAreaGraf.Focus()
        ' CambioVentana is raised on every release, whether or not the window changed.
        RaiseEvent CambioVentana()
        ActPCal = False

        ' The icon hit test runs only in selection mode or with no command.
        If ComAct <> Comandos.Seleccion And ComAct <> Comandos.Ninguno Then Exit Sub

        Dim ejeYi As Single
        ' Each icon centre is converted to screen coordinates; the last mouse position hits it
        ' when it lies within half the image width and height divided by the icon scale, so a
        ' 32-pixel wide icon at Escala 2 is hit within 8 pixels horizontally. Only the first hit
        ' raises ClickGeoIcono.
        For Veri As Integer = 0 To GeoIconos.Count
            Dim EjeXi As Single = Geo2DibX(GeoIconos(Veri).Centro.X, GeoIconos(Veri).Centro.Y)
            ejeYi = Geo2DibY(GeoIconos(Veri).Centro.Y, GeoIconos(Veri).Centro.X)
            If Math.Abs(EjeXi - LastMousePosX) < GeoIconos(Veri).Imagen.Width / (2 * GeoIconos(Veri).Escala) _
                                        AndAlso Math.Abs(ejeYi - LastMousePosY) < GeoIconos(Veri).Imagen.Height / (2 * GeoIconos(Veri).Escala) Then
                RaiseEvent ClickGeoIcono(GeoIconos(Veri))
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Scales the window by AmpLoc around its centre: the origin moves by AnchoX*(1-AmpLoc)/2, so a
    ''' width of 1000 with AmpLoc 1.12 becomes 1120 and the origin moves 60 to the left, keeping the
    ''' centre fixed.
    ''' </summary>
    Private Sub VistaDinamica(ByVal AmpLoc As Double, Optional ByVal ActRed As Boolean = True)
        VentVal = False
        ' Stopping the timer and restarting it with a 500 ms interval below means repeated wheel
        ' events keep postponing the full redraw until the wheel has been idle for half a second.
        tmEvenRed.Stop()
        tmEvenRed.Enabled = False
        ' Mouse editing stays off until EvenRed_Tick turns it back on.
        EditMouse = False
        tmEvenRed.Interval = 500
        Dim NX As Double
        Dim NY As Double
        Dim AnchoX As Double = Dib2GeoX(AnchoGraf, 0) - Dib2GeoX(0, AnchoGraf)
        Dim AltoY As Double = Dib2GeoY(0, AltoGraf) - Dib2GeoY(AltoGraf, 0)
        Dim nOrigX As Double = Dib2GeoX(0, AltoGraf) + AnchoX * (1 - AmpLoc) / 2
        Dim nOrigY As Double = Dib2GeoY(AltoGraf, 0) + AltoY * (1 - AmpLoc) / 2

        If Not IsNothing(ImaResp) Then
            ' FacBAS accumulates factors across consecutive wheel steps until EvenRed_Tick resets
            ' it to 1; two steps of 1.12 give about 1.2544, and the cached image is drawn with its
            ' map size divided by that factor.
            FacBAS = FacBAS * AmpLoc
            Dim AnImXr As Double = Math.Abs(Geo2DibX(AnchoX / FacBAS, 0) - Geo2DibX(0, AltoY / FacBAS))
            Dim AlImXr As Double = Math.Abs(Geo2DibY(0, AnchoX / FacBAS) - Geo2DibY(AltoY / FacBAS, 0))
            ' Offsets centre the scaled image in the picture box; they become negative when the
            ' image is larger than the box.
            NX = -(AnImXr - pbAreaGraf.Width) / 2
            NY = -(AlImXr - pbAreaGraf.Height) / 2
            Graficos.Clear(pbAreaGraf.BackColor)
            Graficos.DrawImage(ImaResp, CInt(NX), CInt(NY), CInt(AnImXr), CInt(AlImXr))
            pbAreaGraf.Refresh()
        End If
        ' Only the window state is updated here; the real rendering waits for the timer.
        CentrarVentana(nOrigX, nOrigY, AnchoX * AmpLoc, AltoY * AmpLoc)
        If Not IsNothing(VistaAerea) Then
            VistaAerea.DibAreaVis(nOrigX, nOrigY, nOrigX + AnchoX * AmpLoc, nOrigY + AltoY * AmpLoc, False)
            VistaAerea.AreaDibujo.Refresh()
        End If
        ' With ActRed False the timer stays stopped, so no redraw follows on its own, and
        ' EnVisDinamica keeps blocking other mouse releases until one happens.
        If ActRed Then
            VentVal = True
            tmEvenRed.Enabled = True
            tmEvenRed.Start()
        End If
        EnVisDinamica = True
    End Sub

    Private Sub AreaGraf_MouseWheel(ByVal sender As Object, ByVal Mouse As System.Windows.Forms.MouseEventArgs) Handles pbAreaGraf.MouseWheel
        ' The wheel is ignored while a middle-button pan is in progress.
        If ComAct = Comandos.MoverBotCentral Then Exit Sub
        If Mouse.Delta = 0 Then Exit Sub
        ' One standard notch (Delta 120) gives a factor of 1.12, which enlarges the map window;
        ' -120 gives 0.88, which shrinks it.
        VistaDinamica(1 + Mouse.Delta / 1000, True)
        BoolSaveUndo = True
    End Sub

    Private Sub AreaGraf_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbAreaGraf.Resize
        Try
            ' Skipped when the first open form is minimized; the exception raised when no form is
            ' open is swallowed.
            If Application.OpenForms(0).WindowState = FormWindowState.Minimized Then Exit Sub
        Catch : End Try

        AltoGraf = pbAreaGraf.ClientSize.Height
        AnchoGraf = pbAreaGraf.ClientSize.Width
        ' Errors from RedCoord during resizing are ignored; only the drawing size is required to
        ' be current.
        Try
            RedCoord()
        Catch
        End Try

    End Sub
    Public Sub ActualizarTamaño()
        ' Lets callers force the same rebuild that a size change performs.
        AreaGraf_SizeChanged(Nothing, Nothing)
    End Sub
    Private Sub AreaGraf_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbAreaGraf.SizeChanged
        If Me.Visible Then
            Try
                If Application.OpenForms(0).WindowState = FormWindowState.Minimized Then Exit Sub
            Catch : End Try
            ' Clearing VentVal before calling EvenRed_Tick directly makes that call skip the
            ' redraw and only reset the timer interval to 100 ms.
            VentVal = False
            Me.EvenRed_Tick(Nothing, Nothing)
            With pbAreaGraf
                AltoGraf = pbAreaGraf.ClientSize.Height
                AnchoGraf = pbAreaGraf.ClientSize.Width
                ' The scrollbars span 1.9 times the drawing size and rest in the middle, so the
                ' thumb's distance from centre is the pixel shift used by the scroll handlers;
                ' AltoGraf 400 gives Maximum 760, Value 380, LargeChange 20 and SmallChange 4.
                ScrollVer.Maximum = 1.9 * AltoGraf
                ScrollHor.Maximum = 1.9 * AnchoGraf
                ScrollVer.LargeChange = CInt(AltoGraf / 20)
                ScrollHor.LargeChange = CInt(AnchoGraf / 20)
                ScrollVer.SmallChange = CInt(AltoGraf / 100)
                ScrollHor.SmallChange = CInt(AnchoGraf / 100)
                ScrollVer.Value = ScrollVer.Maximum / 2
                ScrollHor.Value = ScrollHor.Maximum / 2
                ' A zero-sized Bitmap cannot be created, so the image is only rebuilt when both
                ' sizes are positive; Graficos is recreated because the old Graphics draws on the
                ' old image.
                If AltoGraf > 0 And AnchoGraf > 0 Then
                    Dim ImaAnt As Image = .Image
                    If Not IsNothing(Graficos) Then Graficos.Dispose()
                    .Image = New Bitmap(AnchoGraf, AltoGraf, Imaging.PixelFormat.Format24bppRgb)
                    ' After Close, ImaResp is this same image; Redibujar releases it then.
                    If Not IsNothing(ImaAnt) AndAlso ImaAnt IsNot ImaResp Then ImaAnt.Dispose()
                    Graficos = Graphics.FromImage(.Image)
                    Graficos.Clear(.BackColor)
                End If
                ' Setting VentVal makes the next tick redraw into the new bitmap.
                VentVal = True
            End With
        End If
    End Sub


    ''' <summary>
    ''' Hides the tooltip and clears its title and icon; passing False keeps the hover timer running
    ''' so it can go on watching the mouse.
    ''' </summary>
    Private Sub ApagarMensaje(Optional ByVal Desactivar As Boolean = True)
        If Desactivar Then tmEvenInfo.Enabled = False
        Try
            ttMensaje.Hide(pbAreaGraf)
        Catch : End Try
        ttMensaje.ToolTipTitle = ""
        ttMensaje.ToolTipIcon = ToolTipIcon.None
    End Sub

    Private Sub tmEvenInfo_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmEvenInfo.Tick
        Dim PunCtl As Point = Me.PointToClient(MousePosition)
        ' A tooltip is shown only with no active command, with the last mouse position inside the
        ' picture box and with the cursor inside this control; otherwise it is hidden and the
        ' timer disabled.
        If ComAct <> 0 Or LastMousePosX < 0 Or LastMousePosY < 0 Or LastMousePosX > pbAreaGraf.Width Or LastMousePosY > pbAreaGraf.Height Or PunCtl.X < 0 Or PunCtl.X > Me.Width Or PunCtl.Y < 0 Or PunCtl.Y > Me.Height Then ApagarMensaje() : Exit Sub
        ' These statics persist between ticks: the last seen position and how many ticks the mouse
        ' has stayed still.
        Static OldMouseX As Integer
        Static OldMouseY As Integer
        Static ConEven As Integer
        Dim MostAlguna As Boolean

        ' After a move resets the count to 0, the still ticks raise it to 1, 2 and 3, and the
        ' fourth still tick shows the info; the count is then set to 4 so it is not shown again
        ' until the mouse moves.
        If LastMousePosX = OldMouseX And LastMousePosY = OldMouseY Then
            If ConEven = 3 Then
                ApagarMensaje()
                ' The title is padded with spaces and cut to 30 characters, giving a fixed-width
                ' title.
                ttMensaje.ToolTipTitle = Mid(My.Resources.ContRes.ContSAIGTxt3 & Space(50), 1, 30)
                ttMensaje.ToolTipIcon = ToolTipIcon.Info
                ttMensaje.Show(My.Resources.ContRes.ContSAIGTxt3, pbAreaGraf, LastMousePosX, LastMousePosY)
                Dim Capas() As Object
                Dim IndCapas As Integer
                ObjetoPunto(Dib2GeoX(LastMousePosX, LastMousePosY), Dib2GeoY(LastMousePosY, LastMousePosX), Dib2GeoX(LastMousePosX, LastMousePosY), Dib2GeoY(LastMousePosY, LastMousePosX), Capas, IndCapas)
                ' If the last mouse position changed during the search, the results are dropped.
                If LastMousePosX <> OldMouseX Or LastMousePosY <> OldMouseY Then Exit Sub
                If IndCapas >= 0 Then
                    Dim DatCap As String = ""
                    Dim Cap As Capa
                    ' The title carries the number of found objects, IndCapas + 1.
                    ttMensaje.ToolTipTitle = Mid(My.Resources.ContRes.ContSAIGTxt4 & IndCapas + 1 & Space(50), 1, 30)
                    MostAlguna = False
                    For i = 0 To IndCapas
                        ' At most five entries are listed; reaching a sixth appends "..." and
                        ' stops.
                        If i = 5 Then DatCap = DatCap & "...": Exit For
                        Dim DatCapas As String = ""
                        ' Ordinary objects show their layer name, their id and the values of those
                        ' attribute fields the layer names in FondoAsoc through BordeAsoc; empty
                        ' field names are skipped.
                        If Capas(i).tipo <> TipoDato.Icon_Information Then
                            Cap = Capas(i).capapadre
                            DatCapas = DatCapas & NomDirCorto(Cap.Nombre, 15) & vbCrLf
                            DatCapas = DatCapas & vbTab & "Id: " & Capas(i).id & vbCrLf
                            Dim DatsAdic(4) As String
                            DatsAdic(0) = Cap.FondoAsoc
                            DatsAdic(1) = Cap.EscalaAsoc
                            DatsAdic(2) = Cap.CenXAsoc
                            DatsAdic(3) = Cap.CenYAsoc
                            DatsAdic(4) = Cap.BordeAsoc
                            For J = 0 To 4
                                If DatsAdic(J) <> "" Then DatCapas = DatCapas & vbTab & NomDirCorto(DatsAdic(J), 30) & ": " & Capas(i).Datos(DatsAdic(J)) & vbCrLf
                            Next
                        Else
                            ' Information icons are listed by position and name and set
                            ' MostAlguna.
                            DatCapas = DatCapas & NomDirCorto("INFONODO", 15) & vbCrLf
                            DatCapas = DatCapas & vbTab & "Id: " & i + 1 & vbCrLf
                            DatCapas = DatCapas & vbTab & NomDirCorto(Capas(i).Nombre, 30) & vbCrLf
                            MostAlguna = True
                        End If
                        DatCap = DatCap & vbCrLf & DatCapas & "     "
                    Next
                    ' When any information icon was found, no tooltip is shown; instead
                    ' GeoIconInfo receives the built text and the last information icon in the
                    ' list, found by searching backwards.
                    If MostAlguna = True Then
                        For i = IndCapas To 0 Step -1
                            If Capas(i).tipo = TipoDato.Icon_Information Then
                                RaiseEvent GeoIconInfo(DatCap, Capas(i))
                                Exit For
                            End If
                        Next
                    Else
                        ttMensaje.Show(DatCap, pbAreaGraf, LastMousePosX, LastMousePosY)
                    End If
                Else
                    Dim DatCap As String = My.Resources.ContRes.ContSAIGTxt5
                    ' With nothing found, the message is shown for 3000 ms only.
                    ttMensaje.Show(DatCap, pbAreaGraf, LastMousePosX, LastMousePosY, 3000)
                End If
                ' ApagarMensaje above disabled the timer, so it is enabled again to keep watching
                ' the mouse.
                tmEvenInfo.Enabled = True
                ConEven = 4
            Else
                ConEven = ConEven + 1
            End If
        Else
            ' On movement the new position is stored, the count restarts and the tooltip is hidden
            ' while the timer keeps running.
            OldMouseX = LastMousePosX
            OldMouseY = LastMousePosY
            ConEven = 0
            Try : ApagarMensaje(False) : Catch : End Try
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Shows the given text and title at the last recorded mouse position.
    ''' </summary>
    Public Sub MostrarInfo(ByVal Titulo As String, ByVal Texto As String)
        ttMensaje.ToolTipTitle = Titulo
        ttMensaje.Show(Texto, pbAreaGraf, LastMousePosX, LastMousePosY)
    End Sub
    Private Sub EvenRed_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEvenRed.Tick
        ' Redraws only when a change is pending (VentVal) and ActivarREDIB allows it; the window
        ' computed from the current transform is compared with AreaVis before Redibujar runs, so
        ' CambioVentana is raised only if a side or size differs.
        If VentVal And ActivarREDIB Then
            VentVal = False
            Dim AreaVis1 As RectangleF
            AreaVis1.X = Dib2GeoX(0, AreaPlano.ClientSize.Height)
            AreaVis1.Y = Dib2GeoY(AreaPlano.ClientSize.Height, 0)
            AreaVis1.Width = Dib2GeoX(AreaPlano.ClientSize.Width, 0) - AreaVis1.X
            AreaVis1.Height = Dib2GeoY(0, AreaPlano.ClientSize.Width) - AreaVis1.Y
            Dim bXi = AreaVis1.X <> AreaVis.X, bSi = AreaVis1.Y <> AreaVis.Y, bWi = AreaVis1.Width <> AreaVis.Width, bHi = AreaVis1.Height <> AreaVis.Height
            Redibujar(True, True, True, True, True)
            RedCoord()
            If bXi Or bSi Or bWi Or bHi Then RaiseEvent CambioVentana()
            pbAreaGraf.Focus()
            ' After the redraw the scrollbars are recentred, the zoom factor reset, mouse editing
            ' re-enabled and the dynamic preview ended.
            ScrollVer.Value = ScrollVer.Maximum / 2
            ScrollHor.Value = ScrollHor.Maximum / 2
            FacBAS = 1
            EditMouse = True
            EnVisDinamica = False
        End If
        ' The interval returns to 100 ms after every tick, replacing the 1 ms or 500 ms set by
        ' other handlers.
        tmEvenRed.Interval = 100
    End Sub
    Private Sub ScrollVer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollVer.Scroll
        ' The static flag drops nested calls, since DoEvents can dispatch another Scroll event
        ' while this one runs.
        Static PermitirScroll As Boolean = False
        Static RecursionDetectada1 As Boolean = False
        If Not RecursionDetectada1 Then
            RecursionDetectada1 = True
            Dim NyI As Double, NyF As Double
            ' ny is the thumb's distance from centre in pixels; with Maximum 760 and NewValue 400
            ' it is 20.
            Dim ny As Integer = CInt(e.NewValue - ScrollVer.Maximum / 2)
            Dim NxI As Double
            Dim NxF As Double

            System.Windows.Forms.Application.DoEvents()
            NyI = Dib2GeoX(0, AltoGraf + ny)
            NxI = Dib2GeoX(AnchoGraf, ny)
            NyF = Dib2GeoY(AltoGraf + ny, 0)
            NxF = Dib2GeoY(ny, AnchoGraf)

            ' EndScroll commits the shifted window through CentrarVentana and sets VentVal so the
            ' next tick redraws.
            If e.Type = ScrollEventType.EndScroll Then
                CentrarVentana(NyI, NyF, Math.Abs(NxI - NyI), Math.Abs(NxF - NyF))
                PermitirScroll = False
                VentVal = True
            ElseIf PermitirScroll = False Then
                Graficos.Clear(pbAreaGraf.BackColor)
                If Not IsNothing(ImaResp) Then Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
                DibPunCal()
                pbAreaGraf.Refresh()
                PermitirScroll = True
                VentVal = False
            ElseIf Not IsNothing(ImaResp) And ny <> 0 Then
                Graficos.Clear(pbAreaGraf.BackColor)
                Graficos.DrawImage(ImaResp, 0, -ny, AnchoImag, AltoImag)
                pbAreaGraf.Refresh()
                If Not IsNothing(VistaAerea) Then
                    VistaAerea.DibAreaVis(NyI, NyF, NxI, NxF, False)
                    VistaAerea.AreaDibujo.Refresh()
                End If
            End If
            RecursionDetectada1 = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the vertical handler, with the thumb offset from centre shifting the x screen
    ''' coordinates instead.
    ''' </summary>
    Private Sub ScrollHor_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollHor.Scroll
        Static PermitirScroll As Boolean = False
        Static RecursionDetectada1 As Boolean = False
        If Not RecursionDetectada1 Then
            RecursionDetectada1 = True
            Dim NyI As Double, NyF As Double
            Dim ny As Integer = CInt(e.NewValue - ScrollHor.Maximum / 2)
            Dim NxI As Double
            Dim NxF As Double

            System.Windows.Forms.Application.DoEvents()
            NyI = Dib2GeoX(0 + ny, AltoGraf)
            NxI = Dib2GeoX(AnchoGraf + ny, 0)
            NyF = Dib2GeoY(AltoGraf, 0 + ny)
            NxF = Dib2GeoY(0, AnchoGraf + ny)

            If e.Type = ScrollEventType.EndScroll Then
                CentrarVentana(NyI, NyF, Math.Abs(NxI - NyI), Math.Abs(NxF - NyF))
                PermitirScroll = False
                VentVal = True
            ElseIf PermitirScroll = False Then
                Graficos.Clear(pbAreaGraf.BackColor)
                If Not IsNothing(ImaResp) Then Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
                DibPunCal()
                pbAreaGraf.Refresh()
                PermitirScroll = True
                VentVal = False
            ElseIf Not IsNothing(ImaResp) And ny <> 0 Then
                Graficos.Clear(pbAreaGraf.BackColor)
                Graficos.DrawImage(ImaResp, -ny, 0, AnchoImag, AltoImag)
                pbAreaGraf.Refresh()
                If Not IsNothing(VistaAerea) Then
                    VistaAerea.DibAreaVis(NyI, NyF, NxI, NxF, False)
                    VistaAerea.AreaDibujo.Refresh()
                End If
            End If
            RecursionDetectada1 = False
        End If
    End Sub


End Class
