' Wires the user control's keyboard, resize, load and mouse input to its drawing surface
' pbAreaGraf and to outward events. MouseDown stores the pressed button in UltimoBoton and, for
' drag commands, a pixel anchor in XBase/YBase. MouseMove reads that anchor to draw distance,
' zoom-window, pan or dynamic-zoom feedback and raises ChangeMouse. Click then uses UltimoBoton
' either to open the command menu or to mark a calculation point. Pixel positions become map
' coordinates through Dib2GeoX and Dib2GeoY, whose arguments are passed in opposite order. The
' shared helper subs raise the control's shared events for grids, layers, messages and progress.
Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl
#Region "Atributos"
#End Region


#Region "Nuevos Eventos"

    Protected Friend Shared Sub GrillaApagada(ByRef GrillaOrigen As Grilla)
        RaiseEvent GrillaOFF(GrillaOrigen)
    End Sub
    Protected Shared Sub GrillaEncendida(ByRef GrillaOrigen As Grilla)
        RaiseEvent GrillaON(GrillaOrigen)
    End Sub
    ''' <summary>
    ''' CapaVisible is raised only while ActivarREDIB is set; otherwise layer changes pass without
    ''' notice.
    ''' </summary>
    Protected Shared Sub CambioCapa(ByRef CapaOrigen As Capa)
        If ActivarREDIB Then
            RaiseEvent CapaVisible(CapaOrigen)
        End If
    End Sub
    Protected Shared Sub EnviarMensaje(Texto As String)
        RaiseEvent MensajeProceso(Texto)
    End Sub
    Protected Shared Sub EnviarAvance(Dato As Single)
        RaiseEvent Avance(Dato)
    End Sub
#End Region

    Private Sub SAIGView_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp, pbAreaGraf.KeyUp
        ' Escape only sets the CancelRedraw flag rather than stopping anything directly.
        If e.KeyCode = Keys.Escape Then CancelRedraw = True
    End Sub
    Private Sub SAIGPlano_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim X, Y As Single
        ' MousePosition is in screen coordinates and is offset by the picture box origin; any
        ' result outside the box's width and height hides the status message.
        X = MousePosition.X - pbAreaGraf.Left : Y = MousePosition.Y - pbAreaGraf.Top
        If (Y < 0 Or X < 0 Or Y > pbAreaGraf.Height Or X > pbAreaGraf.Width) Then ApagarMensaje(True)
    End Sub
    Private Sub SAIGPlano_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The background bitmap is sized to the control at load and painted through GrafCon; the
        ' layout pass then sizes pbAreaGraf, and the GoogleMap handlers redraw the background or
        ' update limits when the map raises its events.
        BackgroundImage = New Bitmap(Width, Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        GrafCon = Graphics.FromImage(BackgroundImage)
        GrafCon.Clear(BackColor)
        AreaGraf_SizeChanged(Nothing, Nothing)
        AddHandler GoogleMap.ImageChange, Sub() RedibujarFondo(False)
        AddHandler GoogleMap.UpdateLimits, AddressOf GoogleMapLimites
        AddHandler GoogleMap.EndLoading, AddressOf GoogleMapEnd
    End Sub
    Private Sub SAIGView_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Try
            ' Skips layout while the first open form is minimized; the empty Catch covers the case
            ' of no open form, where indexing OpenForms throws, and layout then proceeds.
            If Application.OpenForms(0).WindowState = FormWindowState.Minimized Then Exit Sub
        Catch
        End Try
        ' Leaves room for the scrollbars: with ClientSize.Width 800 and ScrollVer.Width 17, 800 -
        ' 42.5 - 3 = 754.5, which CInt rounds to the even 754.
        pbAreaGraf.Width = CInt(ClientSize.Width - (2.5 * ScrollVer.Width) - 3)
        pbAreaGraf.Height = CInt(ClientSize.Height - (2.5 * ScrollHor.Height) - 1)
        RedCoord(Nothing)
    End Sub
    Private Sub ctrSAIGPlano_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        AreaGraf_SizeChanged(Nothing, Nothing)
    End Sub

#Region "Eventos relacionados con el mouse"
    Private Sub AreaGraf_Click(ByVal sender As Object, ByVal MousePar As EventArgs) Handles pbAreaGraf.Click
        ' Static values survive calls: the animated circle starts at radius 40 and shrinks by 0.8
        ' per step, giving about 48 rings before the radius drops below 2.
        Static IncRad As Single = -0.8
        Static TamIni As Integer = 40
        Dim Raio As Single
        Dim Lapiz As New Pen(Color.Red, 2)
        Dim Origen As New Point(0, 0)
        Dim Brocha As New SolidBrush(Color.Black)
        ' Reports the click at the last position recorded by MouseMove, using the button stored by
        ' MouseDown, since this Click event carries neither.
        RaiseEvent ClickMouse(Dib2GeoX(LastMousePosX, LastMousePosY), Dib2GeoY(LastMousePosY, LastMousePosX), UltimoBoton)
        If (UltimoBoton = MouseButtons.Right) And (ComAct <> Comandos.Ninguno) Then
            Dim Ant, Sig As Boolean
            mnuDin.Checked = False : mnuVen.Checked = False : mnuMovVent.Checked = False
            mnuModSel.Checked = False : mnuModGraf.Checked = False : mnuMedirDis.Checked = False
            ' Undo is offered when PosUnd is past the first entry, redo when it is not the last
            ' index of Undos.
            Ant = (PosUnd > 0) : Sig = (PosUnd <> Undos.Length - 1)
            mnuDes.Enabled = Ant : mnuRea.Enabled = Sig
            Select Case ComAct
                Case Comandos.Seleccion : mnuModSel.Checked = True
                Case Comandos.MoverVenta : mnuMovVent.Checked = True
                Case Comandos.Ninguno : mnuModGraf.Checked = True
                Case Comandos.ZoomVentana : mnuVen.Checked = True
                Case Comandos.ZoomDinamico : mnuDin.Checked = True
                Case Comandos.MedirDistancia : mnuMedirDis.Checked = True
            End Select
            ' The menu opens 24 pixels right of and below the pointer.
            cmsMenuComandos.Show(Me, New Point(LastMousePosX + 24, LastMousePosY + 24))
        ElseIf ActPCal OrElse
        ((ComAct = 0) AndAlso (UltimoBoton = MouseButtons.Right) AndAlso Not (IsNothing(GrillaActiva))) Then
            ' With no active grid the value is NaN, so a point is marked only on a grid cell with
            ' data or when ActPCal forces it.
            Dim Vexp As Single = If(IsNothing(GrillaActiva), Single.NaN, GrillaActiva(Dib2GeoX(LastMousePosX, LastMousePosY), Dib2GeoY(LastMousePosY, LastMousePosX)))
            If Not Single.IsNaN(Vexp) OrElse ActPCal Then
                PCal.X = Dib2GeoX(LastMousePosX, LastMousePosY) : PCal.Y = Dib2GeoY(LastMousePosY, LastMousePosX)
                Lapiz.Width = 1 : Lapiz.Color = Color.Black
                With Lapiz
                    Raio = TamIni
                    Do Until Raio < 2
                        Graficos.DrawEllipse(Lapiz, CInt(LastMousePosX - Raio), CInt(LastMousePosY - Raio), CInt(2 * Raio), CInt(2 * Raio))
                        ' Each ring is shown, then erased by repainting ImaResp over Graficos, so
                        ' only the marker drawn by DibPunCal remains afterwards.
                        AreaPlano.Refresh() : Graficos.DrawImage(ImaResp, Origen)
                        Raio += IncRad
                        Retardo(0.001, False)
                    Loop
                End With
                DibPunCal()
                RaiseEvent CambioPunto()
                AreaPlano.Refresh()
            End If
        End If
        Lapiz.Dispose() : Brocha.Dispose()

    End Sub
    Private Sub AreaGraf_MouseMove(ByVal sender As Object, ByVal Mouse As MouseEventArgs) Handles pbAreaGraf.MouseMove
        Dim TeclasPres As Int16
        Dim XMinP, XMaxP, YMinP, YMaxP As Double
        ' Shift, Control and Alt are the bits &H10000, &H20000 and &H40000, so the division yields
        ' 1, 2 and 4 summed; Ctrl+Shift gives 3.
        TeclasPres = Control.ModifierKeys \ &H10000 'se carga el valor de que teclas estan siendo apretadas
        If Me.Enabled AndAlso Not NoRedibujar Then
            Dim XNL As Integer = LastMousePosX
            Dim YNL As Integer = LastMousePosY
            ' Work is done only when the pointer really moved; XNL/YNL keep the previous position
            ' for RefrescarVentana.
            If Not ((LastMousePosX = Mouse.X) And (LastMousePosY = Mouse.Y)) Then
                LastMousePosX = Mouse.X
                LastMousePosY = Mouse.Y
                If ComAct = Comandos.Ninguno Then
                    RefrescarVentana(XNL, YNL)
                End If
                RaiseEvent ChangeMouse(Dib2GeoX(LastMousePosX, LastMousePosY), Dib2GeoY(LastMousePosY, LastMousePosX), TeclasPres)
                Select Case ComAct
                    Case Comandos.MedirDistancia
                        ' An anchor of -1 means no drag was started in MouseDown.
                        If (XBase <> -1 And YBase <> -1) Then
                            If Mouse.Button = MouseButtons.Left Then
                                DibujarDistancia()
                            End If
                        End If
                    Case Comandos.ZoomVentana
                        If (XBase <> -1 And YBase <> -1) Then
                            If Not Mouse.Button = MouseButtons.Left Then Exit Select
                            DibujarVentana()
                        End If
                    Case Comandos.MoverVenta
                        If ((XBase <> -1) And (YBase <> -1)) Then
                            If Mouse.Button = Windows.Forms.MouseButtons.Left Then
                                Dim XBaseMov, YBaseMov, XMaxMov, YMaxMov As Double
                                Graficos.Clear(pbAreaGraf.BackColor)
                                ' The saved image is drawn shifted by the drag distance; the
                                ' shifted pixel rectangle is converted to map corners so the
                                ' aerial view shows the area that would become visible.
                                If Not (ImaResp Is Nothing) Then Graficos.DrawImage(ImaResp, -(XBase - Mouse.X), -(YBase - Mouse.Y), AnchoImag, AltoImag)
                                XBaseMov = XBase - Mouse.X : YBaseMov = YBase - Mouse.Y
                                XMaxMov = XBaseMov + AnchoGraf : YMaxMov = AltoGraf + YBaseMov
                                If Not (VistaAerea Is Nothing) Then
                                    VistaAerea.DibAreaVis(Dib2GeoX(XBaseMov, YBaseMov), Dib2GeoY(YMaxMov, XMaxMov), Dib2GeoX(XMaxMov, YMaxMov), Dib2GeoY(YBaseMov, XBaseMov), False)
                                End If
                                pbAreaGraf.Refresh()
                            End If
                        End If
                    Case Comandos.ZoomDinamico
                        If (Mouse.Button = MouseButtons.Left) AndAlso YBase >= 0 And XBase >= 0 Then
                            Dim Incremento As Double
                            Incremento = YBase - Mouse.Y
                            ' Dragging upward gives a factor above 1 and downward below 1: with
                            ' AltoGraf 500 and a 100 pixel upward drag, 1 + 0.05 * 100 / 500 =
                            ' 1.01.
                            Incremento = 1 + (0.05 * Incremento) / AltoGraf
                            VistaDinamica(Incremento, False)
                        End If
                    Case Comandos.Seleccion
                        ' In selection mode movement only arms tmEvenInfo.
                        If Not tmEvenInfo.Enabled Then tmEvenInfo.Enabled = True
                End Select
                ' Middle-button panning mirrors MoverVenta but runs under the temporary
                ' MoverBotCentral command set in MouseDown.
                If (Mouse.Button = MouseButtons.Middle) And (ComAct = Comandos.MoverBotCentral) Then
                    If ((XBase <> -1) And (YBase <> -1)) Then
                        Graficos.Clear(pbAreaGraf.BackColor)
                        If Not (ImaResp Is Nothing) Then Graficos.DrawImage(ImaResp, -(XBase - Mouse.X), -(YBase - Mouse.Y), AnchoImag, AltoImag)
                        XMinP = XBase - Mouse.X : YMinP = YBase - Mouse.Y
                        XMaxP = XMinP + AnchoGraf : YMaxP = AltoGraf + YMinP

                        If Not (VistaAerea Is Nothing) Then
                            VistaAerea.DibAreaVis(Dib2GeoX(XMinP, YMinP), Dib2GeoY(YMaxP, XMaxP), Dib2GeoX(XMaxP, YMaxP), Dib2GeoY(YMinP, XMinP), False)
                        End If
                        pbAreaGraf.Refresh()
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub AreaGraf_MouseDown(ByVal sender As Object, ByVal Mouse As MouseEventArgs) Handles pbAreaGraf.MouseDown
        ' Click has no button information, so the button is kept here for AreaGraf_Click.
        UltimoBoton = Mouse.Button
        ' While EnVisDinamica is set, a press changes nothing except UltimoBoton.
        If Not EnVisDinamica Then
            ApagarMensaje(True)
            Select Case ComAct
                Case Comandos.MedirDistancia
                    If Mouse.Button = MouseButtons.Left Then XBase = Mouse.X : YBase = Mouse.Y
                Case Comandos.ZoomVentana
                    If Mouse.Button = MouseButtons.Left Then XBase = Mouse.X : YBase = Mouse.Y
                Case Comandos.ZoomDinamico
                    If Mouse.Button = MouseButtons.Left Then XBase = Mouse.X : YBase = Mouse.Y : pbAreaGraf.Cursor = CurZoom2 : EnVisDinamica = False
                Case Comandos.MoverVenta
                    If Mouse.Button = MouseButtons.Left Then XBase = Mouse.X : YBase = Mouse.Y : pbAreaGraf.Cursor = MovVen2
            End Select
            ' A middle press in normal or selection mode with no anchor set starts a temporary
            ' pan, and ComUlt keeps the command that was active; the drag offset is zero at this
            ' moment, so the image is redrawn unshifted.
            If (Mouse.Button = MouseButtons.Middle) And _
            ((ComAct = Comandos.Ninguno) Or (ComAct = Comandos.Seleccion)) _
            AndAlso XBase < 0 And YBase < 0 Then
                ComUlt = ComAct
                XBase = Mouse.X : YBase = Mouse.Y
                pbAreaGraf.Cursor = MovVen2
                ComAct = Comandos.MoverBotCentral
                Graficos.Clear(pbAreaGraf.BackColor)
                If Not (ImaResp Is Nothing) Then Graficos.DrawImage(ImaResp, -(XBase - Mouse.X), -(YBase - Mouse.Y), AnchoImag, AltoImag)
                pbAreaGraf.Refresh()
            End If
            ' Focusing the picture box lets its KeyUp handler receive Escape while a command is
            ' active.
            If ComAct <> Comandos.Ninguno Then pbAreaGraf.Focus()
        End If
    End Sub
#End Region

End Class
