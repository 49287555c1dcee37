' Runs the main form's side panels: the page-setup dialog, the aerial-view tool checkboxes, the
' vertical tab strip painted into pcFondHerr, and the docking and undocking of four tool panels
' into floating frmVenHerr windows. The tab strip keeps shared state: PansCons holds the panels,
' ConAct the active index, PosUbiY the tab edges and PosLef the panels' left x. GrafTABS draws
' into pcFondHerr's bitmap. RedibTABS must run before the hit test (TabACTUAL) and DibPorcTAB,
' because it rebuilds PosUbiY. A tab change goes through btnConSIG_Click, which animates the tab
' with DibPorcTAB and slides the new panel in.
Imports System.Drawing.Printing
Imports MetadatosCAPRA
Imports System.Resources
Imports SAIG

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the page-setup dialog for pdoc without printer selection and keeps the chosen settings
    ''' only when the user presses OK.
    ''' </summary>
    Private Sub mnuConfImp_Click(sender As Object, e As EventArgs) Handles mnuConfImp.Click
        Dim PAGESCFG As New PageSetupDialog
        Dim MargsORIG(3) As Single

        ' The dialog is given pdoc's own DefaultPageSettings, so the scaling below also changes
        ' pdoc's margins. That is why the original values are saved first and written back on
        ' Cancel.
        PAGESCFG.PageSettings = pdoc.DefaultPageSettings
        PAGESCFG.Document = pdoc
        With PAGESCFG
            MargsORIG(0) = pdoc.DefaultPageSettings.Margins.Bottom
            MargsORIG(1) = pdoc.DefaultPageSettings.Margins.Left
            MargsORIG(2) = pdoc.DefaultPageSettings.Margins.Top
            MargsORIG(3) = pdoc.DefaultPageSettings.Margins.Right

            ' Each margin is multiplied by 25.4/10 before the dialog opens. For example, a margin
            ' of 100 becomes CInt(254) = 254.
            .PageSettings.Margins.Bottom = CInt(pdoc.DefaultPageSettings.Margins.Bottom * 25.4 / 10)
            .PageSettings.Margins.Left = CInt(pdoc.DefaultPageSettings.Margins.Left * 25.4 / 10)
            .PageSettings.Margins.Top = CInt(pdoc.DefaultPageSettings.Margins.Top * 25.4 / 10)
            .PageSettings.Margins.Right = CInt(pdoc.DefaultPageSettings.Margins.Right * 25.4 / 10)
            .MinMargins.Bottom = 40 : .MinMargins.Left = 40
            .MinMargins.Right = 40 : .MinMargins.Top = 40
            .AllowPrinter = False
            If PAGESCFG.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' On OK the dialog's settings, margins and printer settings are all copied onto
                ' pdoc.
                pdoc.DefaultPageSettings = .PageSettings
                pdoc.DefaultPageSettings.Margins.Bottom = .PageSettings.Margins.Bottom
                pdoc.DefaultPageSettings.Margins.Left = .PageSettings.Margins.Left
                pdoc.DefaultPageSettings.Margins.Top = .PageSettings.Margins.Top
                pdoc.DefaultPageSettings.Margins.Right = .PageSettings.Margins.Right
                pdoc.PrinterSettings = PAGESCFG.PrinterSettings
            Else
                ' On Cancel the margins saved in MargsORIG are put back, undoing the scaling
                ' applied before the dialog opened.
                pdoc.DefaultPageSettings.Margins.Bottom = MargsORIG(0)
                pdoc.DefaultPageSettings.Margins.Left = MargsORIG(1)
                pdoc.DefaultPageSettings.Margins.Top = MargsORIG(2)
                pdoc.DefaultPageSettings.Margins.Right = MargsORIG(3)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Makes the three aerial-view checkboxes act like option buttons: checking one selects its
    ''' tool and unchecks the others, and unchecking the current one sets the tool to -1.
    ''' </summary>
    Private Sub AerZoom_CheckedChanged(sender As Object, e As EventArgs) Handles chAerMover.CheckedChanged, chAerCord.CheckedChanged, chAerZoom.CheckedChanged
        ' Unchecking the other boxes fires this same handler again. BLOQ stays True during that
        ' loop so those nested calls do nothing.
        Static BLOQ As Boolean = False
        Dim CONTROLES() As CheckBox = {chAerZoom, chAerMover, chAerCord}
        Dim i As Int32
        If Not BLOQ Then
            If Not IsNothing(SAIGView.VistaAerea) Then
                WinOcupada()
                pbVisAerea.Focus()
                If sender.Checked Then
                    If sender Is chAerZoom Then SAIGView.VistaAerea.Herramienta = SAIGView.VisAer.ComandosAerea.Zoom
                    If sender Is chAerMover Then SAIGView.VistaAerea.Herramienta = SAIGView.VisAer.ComandosAerea.Desplazar
                    If sender Is chAerCord Then SAIGView.VistaAerea.Herramienta = SAIGView.VisAer.ComandosAerea.Coordenadas
                Else
                    SAIGView.VistaAerea.Herramienta = -1
                End If
                BLOQ = True
                For i = 0 To UBound(CONTROLES)
                    If CONTROLES(i) IsNot sender Then CONTROLES(i).Checked = False
                Next
                BLOQ = False
                WinLibre()
            End If
        End If
    End Sub

    Private Sub btRedVisAerea_Click(sender As Object, e As EventArgs) Handles btRedVisAerea.Click
        If Not IsNothing(SAIGView.VistaAerea) Then
            WinOcupada()
            SAIGView.VistaAerea.RedibujarAerea()
            WinLibre()
        End If
    End Sub

    ''' <summary>
    ''' Draws one tab of the strip pushed out to the left by Valor × 23 pixels. Valor is a fraction
    ''' from 0 to 1, so 0.565 gives CInt(12.995) = 13 px. A result of 0 draws the tab in its resting
    ''' position. Interno = False adds a bold label and an orange edge strip. The pen, brush and
    ''' rectangle are Static, so they are reused across calls.
    ''' </summary>
    Private Sub DibPorcTAB(Valor As Single, TabInd As Int32, Optional Interno As Boolean = True)
        Static PLUM As New Pen(Color.RoyalBlue)
        Static ELBR As New SolidBrush(Color.White)
        Static ELRECT As New Rectangle(1, 1, 1, 1)
        Dim VALPIX As Int32, ANCTAB As Int32
        Dim PixPintar As Int32
        Dim DEGRAD As Brush, LETRA As Font
        Dim TAMSTR As SizeF
        ' PosUbiY is filled by RedibTABS. It must hold index TabInd + 1, which is the bottom edge
        ' of the tab.
        If Not IsNothing(PosUbiY) Then
            VALPIX = (Valor * 23)
            If VALPIX >= 0 And TabInd >= 0 Then
                ELRECT.Width = 50
                ELRECT.Height = PosUbiY(TabInd + 1) - PosUbiY(TabInd) - 2
                ELRECT.Y = PosUbiY(TabInd)
                ELRECT.X = PosLef - 25
                pcFondHerr.Invalidate(ELRECT)
                ' This clears the tab area with ELBR, which relies on the brush having been reset
                ' to white at the end of the previous drawing pass.
                GrafTABS.FillRectangle(ELBR, ELRECT)

                If VALPIX Then
                    If Interno Then
                        LETRA = New Font("Arial", 8, FontStyle.Regular)
                    Else
                        LETRA = New Font("Arial", 8, FontStyle.Bold)
                    End If
                    TAMSTR = GrafTABS.MeasureString(PansCons(TabInd).Tag, LETRA)
                    ANCTAB = TAMSTR.Width + 14

                    ' The origin is moved to the shifted tab and rotated -90°, so the Tag text is
                    ' drawn vertically, reading upwards.
                    GrafTABS.TranslateTransform(PosLef - (VALPIX - 5), PosUbiY(TabInd) + ANCTAB - 8)
                    GrafTABS.RotateTransform(-90)
                    ' Only the last panel's label is drawn in black; every other label is
                    ' RoyalBlue, the same colours RedibTABS uses for enabled tabs.
                    If TabInd <> UBound(PansCons) Then
                        ELBR.Color = Color.RoyalBlue
                    Else
                        ELBR.Color = Color.Black
                    End If

                    GrafTABS.DrawString(PansCons(TabInd).Tag, LETRA, ELBR, 0, 0)
                    LETRA.Dispose()
                    GrafTABS.ResetTransform()

                    ELRECT.Height = PosUbiY(TabInd + 1) - PosUbiY(TabInd) - 3
                    ELRECT.X = PosLef - VALPIX
                    If Interno = False Then
                        ELRECT.Width = 3
                        DEGRAD = New Drawing2D.LinearGradientBrush(ELRECT, Color.DarkOrange, Color.White, Drawing2D.LinearGradientMode.Horizontal)
                        GrafTABS.FillRectangle(DEGRAD, ELRECT)
                        DEGRAD.Dispose()
                    End If
                    ELRECT.Width = VALPIX - 2
                    GrafTABS.DrawRectangle(PLUM, ELRECT)
                    ELRECT.X = PosLef - 2
                    ELRECT.Width = 23
                    ' The brush is returned to white here, so the next call's clearing fill at the
                    ' top of this method paints white.
                    ELBR.Color = System.Drawing.Color.White
                    GrafTABS.FillRectangle(ELBR, ELRECT)

                    If Interno Then
                        GrafTABS.DrawLine(PLUM, PosLef - 2, PosUbiY(TabInd), PosLef - 2, PosUbiY(TabInd + 1))
                    End If
                Else
                    ' When the offset is zero, the whole tab area is cleared and the divider line
                    ' at PosLef - 2 is drawn again.
                    ELRECT.Y = PosUbiY(TabInd)
                    ELRECT.Height = PosUbiY(TabInd + 1) - PosUbiY(TabInd) - 3
                    ELRECT.X = PosLef - 25
                    ELRECT.Width = 50
                    ELRECT.Height = PosUbiY(TabInd + 1) - PosUbiY(TabInd) - 1
                    GrafTABS.FillRectangle(ELBR, ELRECT)
                    GrafTABS.DrawLine(PLUM, PosLef - 2, PosUbiY(TabInd), PosLef - 2, PosUbiY(TabInd + 1))

                End If
                pcFondHerr.Update()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Switches the visible panel. It moves to the next tab, the previous tab, or a given index
    ''' when sender is a String, as passed by pcFondHerr_MouseClick. It then animates the tab and
    ''' slides the new panel in from the right.
    ''' </summary>
    Protected Friend Sub btnConSIG_Click(sender As Object, e As EventArgs) Handles btConSIG.Click, btConANT.Click
        ' ESTACM blocks a second switch while the animation is running. The DoEvents calls inside
        ' the animation could otherwise start one.
        Static ESTACM As Boolean = False
        Dim PanACTANT As Int32
        Dim i As Int32
        Dim PorcAnc As Single, NoBuc As Boolean
        If Not ESTACM Then
            WinOcupada()
            ESTACM = True
            System.Windows.Forms.Application.DoEvents()
            PanACTANT = ConAct
            If sender Is btConSIG Then
                ConAct += 1
            ElseIf sender Is btConANT Then
                ConAct -= 1
            ElseIf VarType(sender) = vbString Then
                ' A String sender such as Str(2) = " 2" is converted to an integer index.
                ConAct = sender
            End If
            ' The index wraps around: moving past the last panel goes to 0, and moving below 0
            ' goes to the last panel.
            If ConAct > UBound(PansCons) Then
                ConAct = 0
            ElseIf ConAct < 0 Then
                ConAct = UBound(PansCons)
            End If
            System.Windows.Forms.Application.DoEvents()
            ' A disabled panel cannot be selected, so the previous index is restored and nothing
            ' is drawn.
            If Not PansCons(ConAct).Enabled Then
                ConAct = PanACTANT
                ESTACM = False
                WinLibre()
                Exit Sub
            End If
            PansCons(ConAct).SuspendLayout()
            i = pnGruHer.Width + 100
            ' The panel starts just off the right edge of pnGruHer and is brought to the front,
            ' ready to slide left.
            PansCons(ConAct).Left = pnGruHer.Width + 100
            PansCons(ConAct).Visible = True
            PansCons(ConAct).BringToFront()
            i = 100
            ' Draws the new tab at offsets 1.0, 0.85, … 0.10, which is seven frames about 0.03
            ' apart. It then draws the new tab at 0 and the previous tab at full offset.
            Do
                DibPorcTAB(i / 100, ConAct)
                Retardo(0.03, True)
                i += -15
            Loop While i >= 0
            DibPorcTAB(0, ConAct)
            DibPorcTAB(1, PanACTANT)


            ' Slides the panel left with a step that starts at 5 px and grows by 0.5 px each
            ' iteration. Within 23 px of PosLef the step resets to 5 and the bold tab is drawn in
            ' proportion to the remaining distance. For example, 10 px left gives 1 - 10/23 ≈
            ' 0.565.
            PorcAnc = 5
            i = pnGruHer.Width + 10
            While i > PosLef
                PansCons(ConAct).Left = i
                i -= PorcAnc
                PorcAnc += 0.5
                If (i - PosLef) < 23 Then
                    DibPorcTAB(1 - (i - PosLef) / 23, ConAct, False)
                    Retardo(0.05, True)
                    PorcAnc = 5
                Else
                    System.Windows.Forms.Application.DoEvents()
                End If
            End While

            ' The final position is snapped to PosLef, because the last step can overshoot it.
            PansCons(ConAct).Left = PosLef
            PansCons(ConAct).BorderStyle = BorderStyle.None

            ' Every panel except the new one is hidden, so only one panel stays visible.
            For i = 0 To UBound(PansCons)
                If i <> ConAct Then PansCons(i).Visible = False
            Next
            PansCons(ConAct).ResumeLayout(True)
            ESTACM = False
            WinLibre()
        End If
    End Sub
    ''' <summary>
    ''' Selects the tab under the mouse click. NoMoveMouse stops hover drawing while the switch
    ''' animates, and ENBUC ignores clicks that arrive during it.
    ''' </summary>
    Private Sub pcFondHerr_MouseClick(sender As Object, e As MouseEventArgs) Handles pcFondHerr.MouseClick
        Static ENBUC As Boolean = False
        Dim panact As Int32
        If Not ENBUC Then
            NoMoveMouse = True
            panact = TabACTUAL(e.X, e.Y)
            If panact >= 0 Then
                If ConAct <> panact Then

                    ENBUC = True
                    ' The index is passed as a String sender, which is the form btnConSIG_Click
                    ' converts to a direct index.
                    btnConSIG_Click(Str(panact), Nothing)
                    ENBUC = False
                End If
            End If
            NoMoveMouse = False

        End If
    End Sub

    ''' <summary>
    ''' Shows a hand cursor over enabled tabs and highlights the hovered tab. Drawing only happens
    ''' when the hovered tab differs from TABPASADO.
    ''' </summary>
    Private Sub pcFondHerr_MouseMove(sender As Object, e As MouseEventArgs) Handles pcFondHerr.MouseMove
        Dim TABH As Int32, ELBAR As TableLayoutPanel, CUABR As Rectangle
        Dim ElPU As Pen, DEGRD As Drawing2D.LinearGradientBrush
        Static TABPASADO As Int32 = -1

        If Not NoMoveMouse Then
            TABH = TabACTUAL(e.X, e.Y)
            If (TABH < 0) Then
                pcFondHerr.Cursor = Cursors.Arrow
            Else
                pcFondHerr.Cursor = Cursors.Hand
                If TABPASADO <> TABH Then
                    ' The whole strip is redrawn without a refresh first, so the highlight on the
                    ' previously hovered tab is removed.
                    RedibTABS(ConAct, False)
                    If ConAct = TABH Then
                        TABPASADO = TABH
                        pcFondHerr.Refresh()
                    Else
                        ElPU = New Pen(Color.RoyalBlue)
                        ' The highlight is a 4 px RoyalBlue-to-white gradient strip plus two short
                        ' lines marking the tab's top and bottom edges.
                        CUABR = New Rectangle(PosLef - 23, PosUbiY(TABH), 4, PosUbiY(TABH + 1) - PosUbiY(TABH) - 3)
                        DEGRD = New Drawing2D.LinearGradientBrush(CUABR, Color.RoyalBlue, Color.White, Drawing2D.LinearGradientMode.Horizontal)
                        GrafTABS.FillRectangle(DEGRD, CUABR)
                        GrafTABS.DrawLine(ElPU, PosLef - 23, PosUbiY(TABH), PosLef - 10, PosUbiY(TABH))
                        GrafTABS.DrawLine(ElPU, PosLef - 23, PosUbiY(TABH + 1) - 3, PosLef - 10, PosUbiY(TABH + 1) - 3)
                        ElPU.Dispose() : DEGRD.Dispose()
                        pcFondHerr.Refresh()
                        TABPASADO = TABH
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recreates the strip's bitmap and the GrafTABS drawing surface at the new size, then
    ''' repaints. A size of zero is skipped because a bitmap needs positive dimensions.
    ''' </summary>
    Private Sub pcFondHerr_SizeChanged(sender As Object, e As EventArgs) Handles pcFondHerr.SizeChanged
        If pcFondHerr.Width <> 0 And pcFondHerr.Height <> 0 Then
            ' The old Graphics and image are disposed only after the replacement image has been
            ' assigned, so pcFondHerr never points to a disposed image.
            If GrafTABS IsNot Nothing Then GrafTABS.Dispose()
            Dim ImgAnt As Image = pcFondHerr.Image
            pcFondHerr.Image = New Bitmap(pcFondHerr.Width, pcFondHerr.Height, Imaging.PixelFormat.Format24bppRgb)
            If ImgAnt IsNot Nothing Then ImgAnt.Dispose()
            GrafTABS = Graphics.FromImage(pcFondHerr.Image)
            RedibTABS(ConAct, True)
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests the tab column and returns the index of the enabled tab under (X, Y), or -1. X
    ''' must lie strictly between PosLef - 23 and PosLef - 5; with PosLef = 200 that is 178 to 194.
    ''' The 3 px gap at the bottom of each tab does not count as a hit.
    ''' </summary>
    Private Function TabACTUAL(X As Int32, Y As Int32) As Int32
        Dim i As Int32
        TabACTUAL = -1
        If X > PosLef - 23 And X < PosLef - 5 Then
            For i = 1 To UBound(PosUbiY)
                If Y >= PosUbiY(i - 1) And Y <= PosUbiY(i) - 3 Then
                    If PansCons(i - 1).Enabled Then
                        TabACTUAL = i - 1
                        Exit For
                    End If
                End If
            Next

        End If
    End Function
    ''' <summary>
    ''' Paints the whole tab strip and rebuilds PosUbiY. Tabs are stacked downwards from 5 px below
    ''' the panels' top, each as tall as its label's width + 14. PosUbiY gets one extra final entry
    ''' for the bottom edge of the last tab. For example, with top = 100 and label widths 50, 60 and
    ''' 40, PosUbiY = 105, 169, 243, 297.
    ''' </summary>
    Public Sub RedibTABS(TABACT As Int32, Optional Redibujar As Boolean = True)
        Dim elpen As Pen = New Pen(Color.RoyalBlue), i As Int32
        Dim ELBAR As TableLayoutPanel, ElAncho As Int32
        Dim DesYElm As Int32, TabElm As Int32, CuadElm As Rectangle
        Dim FPCONT As Font, TAMSTR As SizeF, CUSTABCONT As SolidBrush
        Dim CUABR As Drawing2D.LinearGradientBrush
        If Not IsNothing(PansCons) Then
            CUSTABCONT = New SolidBrush(Color.RoyalBlue)

            GrafTABS.Clear(Color.White)
            ' The frame around the panel area is taken from PansCons(1)'s bounds, so at least two
            ' panels are expected.
            GrafTABS.DrawRectangle(elpen, PosLef - 2, PansCons(1).Top - 2, PansCons(1).Width + 3, PansCons(1).Height + 4)

            DesYElm = PansCons(1).Top + 5
            ElAncho = 70
            ReDim PosUbiY(UBound(PansCons))
            For i = 0 To UBound(PansCons)
                PosUbiY(i) = DesYElm
                If FPCONT IsNot Nothing Then FPCONT.Dispose()
                If i = TABACT Then
                    FPCONT = New Font("Arial", 8, FontStyle.Bold)
                Else
                    FPCONT = New Font("Arial", 8, FontStyle.Regular)
                End If
                TAMSTR = GrafTABS.MeasureString(PansCons(i).Tag, FPCONT)
                ElAncho = TAMSTR.Width + 14

                If i = TABACT Then
                    ' The active tab gets an orange gradient strip. A 2 px white line at PosLef -
                    ' 2 then erases the frame beside it, so the tab looks open into its panel.
                    CuadElm = New Rectangle(PosLef - 23, DesYElm, 4, ElAncho - 3)
                    CUABR = New Drawing2D.LinearGradientBrush(CuadElm, Color.DarkOrange, Color.White, Drawing2D.LinearGradientMode.Horizontal)
                    GrafTABS.FillRectangle(CUABR, CuadElm)
                    elpen.Color = Color.RoyalBlue
                    elpen.Width = 1
                    GrafTABS.DrawRectangle(elpen, PosLef - 23, DesYElm, 21, ElAncho - 3)

                    elpen.Color = Color.White
                    elpen.Width = 2
                    GrafTABS.DrawLine(elpen, PosLef - 2, DesYElm + 1, PosLef - 2, DesYElm + ElAncho - 3)

                Else
                    elpen.Color = Color.RoyalBlue
                    elpen.Width = 1
                    GrafTABS.DrawRectangle(elpen, PosLef - 23, DesYElm, 21, ElAncho - 3)
                End If

                GrafTABS.TranslateTransform(PosLef - 18, DesYElm + ElAncho - 8)
                GrafTABS.RotateTransform(-90)
                ' The last tab uses black when enabled and gray when disabled; the others use
                ' RoyalBlue or Silver.
                If i <> UBound(PansCons) Then
                    If PansCons(i).Enabled Then
                        CUSTABCONT.Color = Color.RoyalBlue
                    Else
                        CUSTABCONT.Color = Color.Silver
                    End If
                Else
                    If PansCons(i).Enabled Then
                        CUSTABCONT.Color = Color.Black
                    Else
                        CUSTABCONT.Color = Color.Gray
                    End If
                End If
                GrafTABS.DrawString(PansCons(i).Tag, FPCONT, CUSTABCONT, 0, 0)
                GrafTABS.ResetTransform()
                DesYElm += ElAncho
            Next
            ' After the loop, i equals UBound(PansCons) + 1, so this adds the closing bottom edge
            ' that DibPorcTAB and TabACTUAL read as PosUbiY(TabInd + 1).
            ReDim Preserve PosUbiY(i)
            PosUbiY(i) = DesYElm
            If Redibujar Then pcFondHerr.Refresh()

            FPCONT.Dispose() : elpen.Dispose() : CUSTABCONT.Dispose() : CUABR.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Hides the panel that holds the clicked close button. If that panel sits in a floating
    ''' frmVenHerr window, which is checked by name in upper case, the window is closed too.
    ''' </summary>
    Private Sub btCerrarWIN1_Click(sender As Object, e As EventArgs) Handles btCerrarWIN4.Click, btCerrarWIN3.Click, btCerrarWIN2.Click, btCerrarWIN1.Click
        Dim PANCONT As Panel = CType(sender, Object).Parent
        PANCONT.Visible = False
        If UCase(PANCONT.Parent.Name) = "FRMVENHERR" Then
            CType(PANCONT.Parent, frmVenHerr).Close()
        End If
    End Sub
    ''' <summary>
    ''' Repaints a PictureBox as a vertical caption bar. The Tag is drawn in bold white, rotated to
    ''' read upwards, centred across the width and 3 px above the bottom.
    ''' </summary>
    Private Sub DibujarControlVertical(Control As PictureBox)
        Dim BrCellTit As New SolidBrush(Color.White),
            ElFonTit As Font, SizeStr As SizeF
        Dim GraControl As Graphics
        If Not (Control.Width <= 0 Or Control.Height <= 0) Then
            Dim ImgAnt As Image = Control.Image
            Control.Image = New Bitmap(Control.Width, Control.Height, Imaging.PixelFormat.Format24bppRgb)
            If ImgAnt IsNot Nothing Then ImgAnt.Dispose()
            GraControl = Graphics.FromImage(Control.Image)
            GraControl.Clear(Control.BackColor)
            ElFonTit = New Font("Arial", 8, FontStyle.Bold)
            SizeStr = GraControl.MeasureString(Control.Tag, ElFonTit)

            ' After rotation the text's height runs across the control, so it is centred using
            ' SizeStr.Height. For example, a width of 20 and a text height of 14 give x = 3.
            GraControl.TranslateTransform((Control.Width - SizeStr.Height) / 2, Control.Height - 3)
            GraControl.RotateTransform(-90)
            GraControl.DrawString(Control.Tag, ElFonTit, BrCellTit, 0, 0)
            GraControl.ResetTransform()
            GraControl.Dispose() : ElFonTit.Dispose()
            Control.Refresh()
        End If
        BrCellTit.Dispose()
    End Sub
    ''' <summary>
    ''' Toggles one of four panels between docked in tscContFONDO.ContentPanel and floating in its
    ''' own frmVenHerr window. The form is disabled and layout is suspended while the panel changes
    ''' parent.
    ''' </summary>
    Public Sub btDesWIN3_Click(sender As Object, e As EventArgs) Handles btDesWIN1.Click, btDesWIN2.Click, btDesWIN3.Click, btDesWIN4.Click
        Dim PANEL As Panel, ESTPANEL As Boolean, ElAlin As DockStyle
        Me.Enabled = False : Me.saigConPLANO.Enabled = False
        Me.SuspendLayout() : Me.saigConPLANO.SuspendLayout()
        If sender Is btDesWIN1 Then
            PANEL = pnGruHer
            ElAlin = PANEL.Dock
        ElseIf sender Is btDesWIN2 Then
            PANEL = pnExpDat
            ElAlin = PANEL.Dock
        ElseIf sender Is btDesWIN3 Then
            PANEL = pnGridDat
            ' The grid panel is set to Fill when floated, so its docked position is fixed as
            ' Bottom rather than read from its current Dock.
            ElAlin = DockStyle.Bottom
        ElseIf sender Is btDesWIN4 Then
            PANEL = pnAsisCALC
            ElAlin = PANEL.Dock
        End If
        ' If the panel is still in the content panel it gets undocked; otherwise its parent is
        ' treated as the floating window to dock it back from.
        ESTPANEL = PANEL.Parent Is tscContFONDO.ContentPanel
        Dim VenHPA As frmVenHerr
        Dim ElIco As Icon
        If ESTPANEL Then
            VenHPA = New frmVenHerr
            If sender Is btDesWIN1 Then
                VenHPA.FormBorderStyle = FormBorderStyle.FixedToolWindow
                VenHPA.ShowInTaskbar = False
                ElIco = Icon.FromHandle(New Bitmap(IconHer.Images(26)).GetHicon)
            ElseIf sender Is btDesWIN2 Then
                VenHPA.FormBorderStyle = FormBorderStyle.FixedToolWindow
                VenHPA.ShowInTaskbar = False
                ElIco = Icon.FromHandle(New Bitmap(IconHer.Images(51)).GetHicon)
            ElseIf sender Is btDesWIN3 Then
                ElIco = Icon.FromHandle(New Bitmap(IconHer.Images(32)).GetHicon)
                VenHPA.FormBorderStyle = FormBorderStyle.Sizable
                VenHPA.ShowInTaskbar = True
                PANEL.Dock = DockStyle.Fill
            ElseIf sender Is btDesWIN4 Then
                ElIco = Icon.FromHandle(New Bitmap(IconHer.Images(79)).GetHicon)
                VenHPA.FormBorderStyle = FormBorderStyle.FixedToolWindow
                VenHPA.ShowInTaskbar = True
            End If
            VenHPA.Width = PANEL.Width + 5
            VenHPA.Height = PANEL.Height + 5
            VenHPA.Icon = ElIco
            PANEL.Parent = VenHPA
            ' The window's Tag stores the panel's name.
            VenHPA.Tag = PANEL.Name
            PANEL.BorderStyle = BorderStyle.None
            PANEL.Left = 0 : PANEL.Top = 0
            VenHPA.Show(Me)
            If sender Is btDesWIN3 Then DibujarControlVertical(ControlWIN3)
            VenHPA.Refresh()

        Else

            VenHPA = PANEL.Parent
            ' The window is hidden and pending events are processed before the panel is moved back
            ' and its Dock restored.
            VenHPA.Visible = False : System.Windows.Forms.Application.DoEvents()
            PANEL.Parent = tscContFONDO.ContentPanel
            PANEL.Dock = ElAlin
            PANEL.BorderStyle = BorderStyle.Fixed3D
            ' OmitirCLOSE is set on the window before Close is called.
            VenHPA.OmitirCLOSE = True
            VenHPA.Close()
            Activate()
        End If
        Me.pnGruHer.SendToBack()
        Me.saigConPLANO.ResumeLayout(True)
        Me.ResumeLayout(True)
        Me.Refresh()
        Me.Enabled = True : Me.saigConPLANO.Enabled = True
        ' After moving the grid, its resize handler is called directly to lay out tabDatos and
        ' redraw ControlWIN3 at the new size.
        If sender Is Me.btDesWIN3 Then
            pnGridDat_SizeChanged(Nothing, Nothing)
        End If
        SAIGView.Redibujar(True, True, True, True, True)
    End Sub
    ''' <summary>
    ''' Stretches every tab panel to end 10 px above pnGruHer's bottom, then repaints the strip.
    ''' Anchors are cleared during the height change and restored afterwards.
    ''' </summary>
    Private Sub pnGruHer_SizeChanged(sender As Object, e As EventArgs) Handles pnGruHer.SizeChanged
        If Not PansCons Is Nothing Then
            Dim i As Int32
            For i = 0 To UBound(PansCons)
                PansCons(i).Anchor = AnchorStyles.None
                PansCons(i).Height = (pnGruHer.Height - (PansCons(i).Top + 10))
                PansCons(i).Anchor = AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
            Next
            RedibTABS(ConAct, True)
        End If
    End Sub
    ''' <summary>
    ''' Makes tabDatos fill the grid panel with a 5 px margin on the right and bottom. It ignores
    ''' its arguments, so it can also be called with Nothing.
    ''' </summary>
    Private Sub pnGridDat_SizeChanged(sender As Object, e As EventArgs) Handles pnGridDat.SizeChanged
        Me.tabDatos.SuspendLayout()
        Me.tabDatos.Width = pnGridDat.Width - (Me.tabDatos.Left + 5)
        Me.tabDatos.Height = pnGridDat.Height - (Me.tabDatos.Top + 5)
        'Control de despliegue vertical
        DibujarControlVertical(ControlWIN3)
        Me.tabDatos.ResumeLayout()
    End Sub
    Private Sub btRefArbolDat_Click(sender As Object, e As EventArgs) Handles btRefArbolDat.Click
        CrearArbolDatos()
    End Sub


    ''' <summary>
    ''' Double-clicking a node runs the same action as the load button.
    ''' </summary>
    Private Sub twExpDatos_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles twExpDatos.NodeMouseDoubleClick
        btCargarDat_Click(Nothing, Nothing)
    End Sub
End Class
