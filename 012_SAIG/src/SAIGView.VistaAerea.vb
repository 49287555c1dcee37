' Runs a small overview map beside the main SAIGView drawing and keeps it in step with the main
' view. VisAer draws the layers flagged Aerea into its own PictureBox, at a scale that fits their
' combined extent. CrearVisAerea works out the scale and origin, then calls GenerarVista.
' GenerarVista briefly swaps SAIGView's shared drawing state (origin, scale, Graphics, size, layer
' visibility) to the overview, renders into PlanoAereo and restores everything. Mouse handlers
' read ComAer to preview and apply window zoom, panning or point centring on the main view through
' CentrarVentana, and a right-click menu toggles which layers appear. The outer class's
' context-menu handlers mostly just set Herramienta.
Imports System.ComponentModel
Imports SAIG.My.Resources
Partial Public Class SAIGView
    Inherits UserControl

    ''' <summary>
    ''' A Static local inside a Shared property gives one OpenFileDialog for the whole class: it is
    ''' created on the first Get and every later call gets that same instance back.
    ''' </summary>
    Protected Shared ReadOnly Property AbrirArchivo As OpenFileDialog
        Get
            Static Dialogo As OpenFileDialog = New OpenFileDialog
            Return Dialogo
        End Get
    End Property

    Partial Public Class VisAer

        ''' <summary>
        ''' EscAer is overview pixels per map unit; CrearVisAerea sets it together with Orx and Ory,
        ''' the map coordinates of the overview's origin.
        ''' </summary>
        Private EscAer As Double = 1
        Private Orx As Double = 0
        Private Ory As Double = 0
        ''' <summary>
        ''' AltGraf excludes a 10-pixel strip at the bottom of the control, kept for the LON/LAT
        ''' readout drawn in MouseMove.
        ''' </summary>
        Private AltGraf, AncGraf As Integer
        ''' <summary>
        ''' Holds a snapshot of the rendered overview with no overlay; DibAreaVis and MouseDown
        ''' repaint from it before drawing the view rectangle.
        ''' </summary>
        Private PlanoAereo As Image
        Private GrafAereo As Graphics
        Private ComAer As ComandosAerea = ComandosAerea.Ninguno
        ''' <summary>
        ''' A value of -1 on either anchor means no drag is in progress; the zoom and pan branches
        ''' check for &gt;= 0 before using them.
        ''' </summary>
        Private PosIniX As Double = -1
        Private PosIniY As Double = -1
        Private MenuConVis As ContextMenuStrip

        Private WithEvents ControlGraf As PictureBox

        ''' <summary>
        ''' Sizes a bitmap to the full client area (AltGraf + 10 rows), clears it and builds the
        ''' overview at once; with a zero or negative usable size no bitmap or Graphics is created.
        ''' </summary>
        Public Sub New(ByVal VistaAerea As PictureBox)
            ControlGraf = VistaAerea
            If Not IsNothing(ControlGraf) Then
                ControlGraf.Font = New Font("Arial", 7)
                AltGraf = ControlGraf.ClientSize.Height - 10
                AncGraf = ControlGraf.ClientSize.Width
                If AltGraf > 0 And AncGraf > 0 Then
                    ControlGraf.Image = New Bitmap(AncGraf, AltGraf + 10, Imaging.PixelFormat.Format24bppRgb)
                    GrafAereo = Graphics.FromImage(ControlGraf.Image)
                    GrafAereo.Clear(ControlGraf.BackColor)
                End If
                CrearVisAerea()
                MenuConVis = New ContextMenuStrip
                MenuConVis.ImageList = Iconos
            End If
        End Sub

        ''' <summary>
        ''' Same setup as the other constructor, but uses the caller's font for the coordinate
        ''' readout instead of Arial 7.
        ''' </summary>
        Public Sub New(ByVal VistaAerea As PictureBox, ByVal Fuente As Font)
            ControlGraf = VistaAerea
            ControlGraf.Font = Fuente
            If Not IsNothing(ControlGraf) Then
                AltGraf = ControlGraf.ClientSize.Height - 10
                AncGraf = ControlGraf.ClientSize.Width
                If AltGraf > 0 And AncGraf > 0 Then
                    ControlGraf.Image = New Bitmap(AncGraf, AltGraf + 10, Imaging.PixelFormat.Format24bppRgb)
                    GrafAereo = Graphics.FromImage(ControlGraf.Image)
                    GrafAereo.Clear(ControlGraf.BackColor)
                End If
                CrearVisAerea()
                MenuConVis = New ContextMenuStrip
                MenuConVis.ImageList = Iconos
            End If
        End Sub

        ''' <summary>
        ''' Bounding box of all layers with Aerea set, looping over indices 0 to Capas.Count. The
        ''' ±1E50 seeds are beaten by any real extent, and HayAerea records that at least one layer
        ''' took part.
        ''' </summary>
        Public Sub CrearVisAerea()
            Dim MinX As Double = 1.0E+50
            Dim MinY As Double = 1.0E+50
            Dim MaxX As Double = -1.0E+50
            Dim MaxY As Double = -1.0E+50
            Dim HayAerea As Boolean = False
            If Not IsNothing(ControlGraf) Then
                Dim I As Integer = 0
                For I = 0 To SAIGView.Capas.Count
                    If SAIGView.Capas(I).Aerea Then
                        If SAIGView.Capas(I).LMinX < MinX Then
                            MinX = SAIGView.Capas(I).LMinX
                            HayAerea = True
                        End If
                        If SAIGView.Capas(I).LMinY < MinY Then
                            MinY = SAIGView.Capas(I).LMinY
                            HayAerea = True
                        End If
                        If SAIGView.Capas(I).LMaxX > MaxX Then
                            MaxX = SAIGView.Capas(I).LMaxX
                            HayAerea = True
                        End If
                        If SAIGView.Capas(I).LMaxY > MaxY Then
                            MaxY = SAIGView.Capas(I).LMaxY
                            HayAerea = True
                        End If
                    End If
                Next

                ' With no Aerea layer, GenerarVista still runs with whatever Orx, Ory and EscAer
                ' hold from the previous pass.
                If Not HayAerea Then
                    'Generar plano vacío
                    GenerarVista()
                    Return
                End If

                Orx = MinX
                Ory = MinY

                ' Picks the smaller of the two pixel-per-unit ratios so the whole extent fits on
                ' both axes. Example: extent 200×100 units in a 400×100 pixel area gives ratios 2
                ' and 1, so EscAer = 1.
                If AncGraf / (MaxX - MinX) < AltGraf / (MaxY - MinY) Then
                    EscAer = AncGraf / (MaxX - MinX)
                Else
                    EscAer = AltGraf / (MaxY - MinY)
                End If

                ' A zero span makes the ratios above Infinity or NaN under Double arithmetic
                ' rather than raising an error; the scale then falls back to 1.
                If (MaxY - MinY = 0) Or (MaxX - MinX = 0) Then EscAer = 1

                ' Centres the extent in the leftover space. Continuing the example: 400/1 − 200 =
                ' 200 spare units, so Orx moves 100 units left and the box sits with 100 units on
                ' each side; Ory does not move since 100/1 − 100 = 0.
                Orx -= (AncGraf / EscAer - (MaxX - MinX)) / 2
                Ory -= (AltGraf / EscAer - (MaxY - MinY)) / 2
                GenerarVista()
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the overview from scratch, including the extent and scale, so it picks up
        ''' changes to which layers are flagged Aerea.
        ''' </summary>
        Public Sub RedibujarAerea()
            CrearVisAerea()
        End Sub

        Private Sub GenerarVista()
            ' CancelarUndo stays True for the whole pass and is cleared at the end, while
            ' CancelUndo is True only around the Redibujar call.
            CancelarUndo = True
            Dim OrigXorig As Double
            Dim OrigYorig As Double
            Dim Escorig As Double
            Dim LastMousePosYorig As Double
            Dim LastMousePosXorig As Double
            Dim Visorig() As Boolean
            Dim I As Integer
            Dim Pal As Paleta
            Dim activarREDIBorig As Boolean
            Dim ImaResp2 As Image
            Dim PosPal() As Point
            Dim VisPal() As Boolean
            Dim PosPalEsc() As Point
            Dim VisPalEsc() As Boolean

            ' ImaResp is cloned here and reassigned at the end, so whatever the redraw leaves in
            ' it does not survive this pass and is disposed then.
            If Not IsNothing(SAIGView.ImaResp) Then
                ImaResp2 = SAIGView.ImaResp.Clone
                activarREDIBorig = SAIGView.ActivarREDIB
                ' ReDim takes an upper bound, so each array gets Capas.Count + 1 slots, matching
                ' the 0 To Capas.Count loops.
                If SAIGView.Capas.Count >= 0 Then
                    ReDim Visorig(SAIGView.Capas.Count)
                    ReDim PosPal(SAIGView.Capas.Count)
                    ReDim VisPal(SAIGView.Capas.Count)
                    ReDim VisPalEsc(SAIGView.Capas.Count)
                    ReDim PosPalEsc(SAIGView.Capas.Count)
                End If
                ' ActivarREDIB is held False while layer properties are saved and changed, then
                ' set True before the render; its caller's value is restored at the end.
                SAIGView.ActivarREDIB = False
                For I = 0 To SAIGView.Capas.Count
                    Visorig(I) = SAIGView.Capas(I).Visible
                    VisPal(I) = SAIGView.Capas(I).PalCOLOR.Visible
                    VisPalEsc(I) = SAIGView.Capas(I).PalESCALA.Visible
                    PosPal(I).Y = SAIGView.Capas(I).PalCOLOR.Top
                    PosPal(I).X = SAIGView.Capas(I).PalCOLOR.Left
                    PosPalEsc(I).Y = SAIGView.Capas(I).PalESCALA.Top
                    PosPalEsc(I).X = SAIGView.Capas(I).PalESCALA.Left
                    ' Only layers flagged Aerea stay visible for the overview render; the saved
                    ' Visorig values put the user's choice back afterwards.
                    SAIGView.Capas(I).Visible = SAIGView.Capas(I).Aerea
                Next
                SAIGView.ActivarREDIB = True

                ' The main view's origin, scale and last mouse position are saved here and
                ' restored after the render, so the main view is left unchanged.
                OrigXorig = SAIGView.OrigX
                OrigYorig = SAIGView.OrigY
                Escorig = SAIGView.Esc
                LastMousePosYorig = SAIGView.LastMousePosY
                LastMousePosXorig = SAIGView.LastMousePosX
                SAIGView.OrigX = Orx
                SAIGView.OrigY = Ory
                SAIGView.Esc = EscAer
                Dim graficos As Graphics = SAIGView.Graficos
                SAIGView.AltoGraf = AltGraf
                SAIGView.AnchoGraf = AncGraf
                ' During the overview render the last mouse position is set to -100 on both axes.
                SAIGView.LastMousePosX = -100
                SAIGView.LastMousePosY = -100
                ' Pointing SAIGView.Graficos at GrafAereo makes Redibujar paint into
                ' ControlGraf.Image instead of the main drawing area.
                SAIGView.Graficos = GrafAereo
                SAIGView.Graficos.Clear(ControlGraf.BackColor)
                SAIGView.CancelUndo = True
                SAIGView.Redibujar(False, False, False, False, False)
                If Not IsNothing(PlanoAereo) Then PlanoAereo.Dispose()
                ' Cloned so that later overlays drawn on ControlGraf.Image do not alter the stored
                ' plain overview.
                PlanoAereo = ControlGraf.Image.Clone
                SAIGView.CancelUndo = False

                ' Each layer's visibility and its colour and scale palettes' visibility and
                ' position are put back, because the render may have moved or hidden them.
                SAIGView.ActivarREDIB = False
                For I = 0 To SAIGView.Capas.Count
                    SAIGView.Capas(I).Visible = Visorig(I)
                    SAIGView.Capas(I).PalCOLOR.Visible = VisPal(I)
                    SAIGView.Capas(I).PalESCALA.Visible = VisPalEsc(I)
                    SAIGView.Capas(I).PalCOLOR.Top = PosPal(I).Y
                    SAIGView.Capas(I).PalCOLOR.Left = PosPal(I).X
                    SAIGView.Capas(I).PalESCALA.Top = PosPalEsc(I).Y
                    SAIGView.Capas(I).PalESCALA.Left = PosPalEsc(I).X
                Next
                SAIGView.ActivarREDIB = True

                If Not IsNothing(Pal) Then
                    Pal.Visible = YesNo.Yes
                End If
                SAIGView.OrigX = OrigXorig
                SAIGView.OrigY = OrigYorig
                SAIGView.Esc = Escorig
                SAIGView.LastMousePosY = LastMousePosYorig
                SAIGView.LastMousePosX = LastMousePosXorig
                ' The main size is read again from AreaPlano's client area rather than from saved
                ' values.
                SAIGView.AltoGraf = SAIGView.AreaPlano.ClientSize.Height
                SAIGView.AnchoGraf = SAIGView.AreaPlano.ClientSize.Width
                SAIGView.Graficos = graficos
                ' Runs after the main state is restored, so the four corners passed in are those
                ' of the main drawing area; the overlay marks what the main view shows.
                DibAreaVis(SAIGView.Dib2GeoX(0, SAIGView.AltoGraf), SAIGView.Dib2GeoY(SAIGView.AltoGraf, 0), SAIGView.Dib2GeoX(SAIGView.AnchoGraf, 0), SAIGView.Dib2GeoY(0, SAIGView.AnchoGraf))
                SAIGView.ActivarREDIB = activarREDIBorig
                SAIGView.LastMousePosX = LastMousePosXorig
                SAIGView.LastMousePosY = LastMousePosYorig
                ' The ImaResp left by the render is disposed unless it is the image AreaPlano is
                ' displaying, and the clone made on entry takes its place.
                If SAIGView.ImaResp IsNot SAIGView.AreaPlano.Image Then SAIGView.ImaResp.Dispose()
                SAIGView.ImaResp = ImaResp2
                ImaResp2 = Nothing
                SAIGView.CancelarUndo = False
            End If
        End Sub

        ''' <summary>
        ''' Redraws only the view rectangle over the stored overview, using the main view's current
        ''' corners, without re-rendering any layers.
        ''' </summary>
        Public Sub RedibujarSeccionAerea()
            If Not IsNothing(VistaAerea) Then
                VistaAerea.DibAreaVis(SAIGView.Dib2GeoX(0, SAIGView.AltoGraf), SAIGView.Dib2GeoY(SAIGView.AltoGraf, 0), SAIGView.Dib2GeoX(SAIGView.AnchoGraf, 0), SAIGView.Dib2GeoY(0, SAIGView.AnchoGraf))
            End If
        End Sub

        ''' <summary>
        ''' Repaints PlanoAereo and overlays the rectangle given in map coordinates. Ini is the
        ''' lower-left corner and Fin the upper-right; the rectangle's top-left pixel is (Px1, Py2).
        ''' </summary>
        Protected Friend Sub DibAreaVis(ByVal PosIniX As Double, ByVal PosIniY As Double, ByVal PosFinX As Double, ByVal PosFinY As Double, Optional ByVal Dinamica As Boolean = False)
            Dim APen As Pen = New Pen(Color.Black)
            Dim ABrush As Brush
            Dim RectAux As Rectangle
            Dim Px1 As Double
            Dim Py1 As Double
            Dim Px2 As Double
            Dim Py2 As Double
            Dim Matriz As Imaging.ColorMatrix = New System.Drawing.Imaging.ColorMatrix
            Dim bitAux As Bitmap
            Dim graf2 As Graphics
            Dim instan As New Imaging.ImageAttributes

            If Not IsNothing(ControlGraf) Then
                If Not IsNothing(PlanoAereo) Then
                    ' Nothing is drawn until both a snapshot and a positive drawing size exist.
                    If (AltGraf > 0) And (AncGraf > 0) Then
                        GrafAereo.Clear(ControlGraf.BackColor)
                        GrafAereo.DrawImage(PlanoAereo, 0, 0)
                        Px1 = AerGeo2DibX(PosIniX)
                        Py2 = AerGeo2DibY(PosFinY)
                        Px2 = AerGeo2DibX(PosFinX)
                        Py1 = AerGeo2DibY(PosIniY)
                        ' Only the edges that can fall outside the bitmap are clamped: left and
                        ' top to 0, right to AncGraf and bottom to AltGraf.
                        If Px1 < 0 Then Px1 = 0
                        If Px2 > AncGraf Then Px2 = AncGraf
                        If Py2 < 0 Then Py2 = 0
                        If Py1 > AltGraf Then Py1 = AltGraf
                        RectAux = New Rectangle(Px1, Py2, Math.Abs(Px1 - Px2), Math.Abs(Py2 - Py1))
                        ABrush = New SolidBrush(Color.FromArgb(99, 117, 222))
                        ' A rectangle wider and taller than 8 pixels, or any rectangle during a
                        ' drag preview (Dinamica), is drawn as a translucent fill. Smaller areas
                        ' become an 8×8 circle at the top-left corner so they stay visible.
                        If ((Math.Abs(Py2 - Py1) > 8) And (Math.Abs(Px1 - Px2) > 8)) Or Dinamica Then
                            bitAux = New Bitmap(AncGraf, AltGraf)
                            graf2 = Graphics.FromImage(bitAux)
                            graf2.FillRectangle(ABrush, RectAux)
                            ' Matrix33 scales alpha, so the blue fill is blended at 60% opacity
                            ' over the map.
                            Matriz.Matrix33 = 0.6
                            instan.SetColorMatrix(Matriz)
                            ' The source size is capped at twice the bitmap size on each axis; the
                            ' destination stays RectAux.
                            Dim DestX As Integer = Px1, DestY As Integer = Py2, Sx As Integer, Sy As Integer
                            Sx = Math.Abs(Px1 - Px2)
                            If Sx > 2 * AncGraf Then Sx = 2 * AncGraf
                            Sy = Math.Abs(Py2 - Py1)
                            If Sy > 2 * AltGraf Then Sy = 2 * AltGraf
                            ' Any exception from these two draws is swallowed, leaving the map
                            ' without the overlay, and execution continues to the cleanup below.
                            Try
                                GrafAereo.DrawImage(bitAux, RectAux, DestX, DestY, Sx, Sy, GraphicsUnit.Pixel, instan)
                                GrafAereo.DrawRectangle(APen, RectAux)
                            Catch
                            End Try
                            Call graf2.Dispose()
                            Call bitAux.Dispose()
                            Call instan.Dispose()
                        Else
                            GrafAereo.FillEllipse(ABrush, CSng(Px1), CSng(Py2), 8, 8)
                            GrafAereo.DrawEllipse(APen, CSng(Px1), CSng(Py2), 8, 8)
                        End If

                        ABrush.Dispose()
                        ABrush = New SolidBrush(Color.FromArgb(255, 255, 255))
                        ' Blanks the 10-pixel readout strip in white, so the coordinate text is
                        ' cleared until the next MouseMove.
                        RectAux = New Rectangle(0, AltGraf, AncGraf, 10)
                        GrafAereo.FillRectangle(ABrush, RectAux)
                        APen.Dispose()
                        ABrush.Dispose()
                        ControlGraf.Refresh()
                    End If
                End If
            End If
        End Sub
#Region "Propiedades"

        ''' <summary>
        ''' Browsable(False) hides this property from the property grid; it gets and sets the image
        ''' of the overview control directly.
        ''' </summary>
        <SRCategoryAttribute("General"), Browsable(False), SRDisplayName("ProGriTxt15"), SRDescriptionAttribute("ProGriTxt38")>
        Public Property Imagen As Image
            Get
                Return ControlGraf.Image
            End Get
            Set(ByVal Value As Image)
                ControlGraf.Image = Value
            End Set
        End Property

        ''' <summary>
        ''' Swapping in a new PictureBox recomputes the sizes and gives it a cleared bitmap, but
        ''' nothing is drawn on it until CrearVisAerea or RedibujarAerea runs.
        ''' </summary>
        Public Property AreaDibujo As PictureBox
            Get
                Return ControlGraf
            End Get
            Set(ByVal Value As PictureBox)
                ControlGraf = Value
                AltGraf = ControlGraf.ClientSize.Height - 10
                AncGraf = ControlGraf.ClientSize.Width
                If (AltGraf > 0) And (AncGraf > 0) Then
                    ControlGraf.Image = New Bitmap(AncGraf, AltGraf + 10, Imaging.PixelFormat.Format24bppRgb)
                    GrafAereo = Graphics.FromImage(ControlGraf.Image)
                    GrafAereo.Clear(ControlGraf.BackColor)
                End If
            End Set
        End Property

#End Region

#Region "EventosControlGraf"

        ''' <summary>
        ''' Previews the current command while a drag is held, then refreshes the LON/LAT readout
        ''' for the pointer position.
        ''' </summary>
        Private Sub ControlGraf_MouseMove(ByVal sender As System.Object, ByVal Mouse As System.Windows.Forms.MouseEventArgs) Handles ControlGraf.MouseMove
            Dim NomEstez As String
            Dim Dimension As SizeF
            Dim ABrush As Brush
            Dim ResetBrush As Brush
            Dim RectAux As Rectangle
            Dim PrecX As Single
            Dim PrecY As Single
            Dim FormatX As String
            Dim FormatY As String
            Dim Px1, Py1 As Double
            Dim Px2, Py2 As Double

            ABrush = New SolidBrush(Color.Black)
            ResetBrush = New SolidBrush(ControlGraf.BackColor)

            ' Pointer positions inside the bottom readout strip are ignored.
            If Mouse.Y <= AltGraf Then
                Select Case ComAer
                    Case ComandosAerea.ZoomVentana
                        ' The corners are sorted so that Px1/Px2 hold the smaller and larger X and
                        ' Py2/Py1 the upper and lower pixel rows. Dinamica=True keeps even a tiny
                        ' rubber band drawn as a rectangle.
                        If (Mouse.Button = Windows.Forms.MouseButtons.Left) And (PosIniX >= 0) And (PosIniY >= 0) Then
                            If PosIniX > Mouse.X Then
                                Px1 = AerDib2GeoX(Mouse.X)
                            Else
                                Px1 = AerDib2GeoX(PosIniX)
                            End If
                            If PosIniX > Mouse.X Then
                                Px2 = AerDib2GeoX(PosIniX)
                            Else
                                Px2 = AerDib2GeoX(Mouse.X)
                            End If
                            If PosIniY > Mouse.Y Then
                                Py2 = AerDib2GeoY(Mouse.Y)
                            Else
                                Py2 = AerDib2GeoY(PosIniY)
                            End If
                            If PosIniY > Mouse.Y Then
                                Py1 = AerDib2GeoY(PosIniY)
                            Else
                                Py1 = AerDib2GeoY(Mouse.Y)
                            End If
                            DibAreaVis(Px1, Py1, Px2, Py2, True)
                        End If
                    Case ComandosAerea.MoverVenta
                        If (Mouse.Button = Windows.Forms.MouseButtons.Left) And (PosIniX >= 0) And (PosIniY >= 0) Then
                            ' The main view's current corners are shifted by the drag distance,
                            ' converted to map units, so the preview rectangle follows the
                            ' pointer.
                            Px1 = SAIGView.Dib2GeoX(0, SAIGView.AltoGraf)
                            Px2 = SAIGView.Dib2GeoX(SAIGView.AnchoGraf, 0)
                            Py1 = SAIGView.Dib2GeoY(SAIGView.AltoGraf, 0)
                            Py2 = SAIGView.Dib2GeoY(0, 0)
                            Px1 -= (AerDib2GeoX(PosIniX) - AerDib2GeoX(Mouse.X))
                            Px2 -= (AerDib2GeoX(PosIniX) - AerDib2GeoX(Mouse.X))
                            Py1 += (AerDib2GeoX(PosIniY) - AerDib2GeoX(Mouse.Y))
                            Py2 += (AerDib2GeoX(PosIniY) - AerDib2GeoX(Mouse.Y))
                            DibAreaVis(Px1, Py1, Px2, Py2)
                        End If
                End Select

                'Coordenadas posición puntero
                PrecX = 100 / Math.Abs(AerDib2GeoX(SAIGView.AnchoGraf) - AerDib2GeoX(0))
                ' Decimal places for the readout come from the map span across the width:
                ' 100/span, then its log10, plus 1, with a minimum of 1. Example: span 0.5 gives
                ' 200, log10 ≈ 2.3, CInt 2, so 3 decimals ("0.000"); span 1000 gives −1 + 1 = 0,
                ' which is raised to 1.
                PrecX = CInt(Math.Log10(PrecX)) + 1
                If PrecX < 1 Then PrecX = 1
                FormatX = "0." & New String("0"c, CInt(PrecX))
                ' The Y readout and the repaint are skipped when the vertical span comes out as
                ' zero.
                If (AerDib2GeoY(SAIGView.AltoGraf) - AerDib2GeoY(0)) <> 0 Then
                    PrecY = 100 / Math.Abs(AerDib2GeoY(SAIGView.AltoGraf) - AerDib2GeoY(0))
                    PrecY = CInt(Math.Log10(PrecY)) + 1
                    If PrecY < 1 Then PrecY = 1
                    FormatY = "0." & New String("0"c, CInt(PrecY))
                    NomEstez = "LON: " & Format(AerDib2GeoX(Mouse.X), FormatX) & "  " & "LAT: " & Format(AerDib2GeoY(Mouse.Y), FormatY)
                    Dimension = GrafAereo.MeasureString(NomEstez, ControlGraf.Font)
                    RectAux = New Rectangle(0, AltGraf, AncGraf, 10)
                    GrafAereo.FillRectangle(ResetBrush, RectAux)
                    GrafAereo.DrawString(NomEstez, ControlGraf.Font, ABrush, 0, AltGraf + (10 - Dimension.Height) / 2)
                    ControlGraf.Refresh()
                End If
            End If
            ABrush.Dispose()
            ResetBrush.Dispose()
        End Sub

        ''' <summary>
        ''' In ZoomVentana and MoverVenta a left press stores the drag anchor. In ZoomVentana the
        ''' plain snapshot is also repainted so the old view rectangle disappears before the rubber
        ''' band starts.
        ''' </summary>
        Private Sub ControlGraf_MouseDown(ByVal sender As System.Object, ByVal Mouse As System.Windows.Forms.MouseEventArgs) Handles ControlGraf.MouseDown
            Dim I As Integer
            Dim item As ToolStripItem
            Dim nomCon As String
            Select Case ComAer
                Case ComandosAerea.Ninguno
                    PosIniX = -1
                    PosIniY = -1
                    ControlGraf.Cursor = Cursors.Arrow
                Case ComandosAerea.ZoomVentana
                    ControlGraf.Cursor = Cursors.Cross
                    If Mouse.Button = Windows.Forms.MouseButtons.Left Then
                        PosIniX = Mouse.X
                        PosIniY = Mouse.Y
                        If Not IsNothing(PlanoAereo) Then
                            GrafAereo.DrawImage(PlanoAereo, 0, 0)
                        End If
                        ControlGraf.Refresh()
                    End If
                Case ComandosAerea.MoverVenta
                    ControlGraf.Cursor = MovVen2
                    If Mouse.Button = Windows.Forms.MouseButtons.Left Then
                        PosIniX = Mouse.X
                        PosIniY = Mouse.Y
                    End If
            End Select
            ' The right-click menu is rebuilt on every press: a disabled bold title, a separator,
            ' then one item per layer. Its icon index is 13 or 14 depending on Aerea.
            If Mouse.Button = Windows.Forms.MouseButtons.Right Then
                MenuConVis.Items.Clear()
                item = MenuConVis.Items.Add(ContRes.ContSAIGTxt18)
                item.Name = "Titulo"
                item.Text = ContRes.ContSAIGTxt18
                item.Font = New Font(item.Font, FontStyle.Bold)
                item.Enabled = False
                item = MenuConVis.Items.Add("-")
                item.Name = "Sep1"
                item.Text = "-"
                For I = 0 To SAIGView.Capas.Count
                    nomCon = LCase(modManFiles.NomDirCorto(SAIGView.Capas(I).Nombre, 25))
                    ' The shortened layer name is lowercased and then only its first letter is
                    ' capitalised, e.g. "RIOS PRINCIPALES" becomes "Rios principales".
                    nomCon = UCase(Mid(nomCon, 1, 1)) + Mid(nomCon, 2)
                    item = MenuConVis.Items.Add(nomCon)
                    ' The "Menu" prefix plus index is what mnuVisAer_Click parses to find the
                    ' layer, so the two must stay in step.
                    item.Name = "Menu" & CStr(I)
                    item.Text = nomCon
                    item.ToolTipText = SAIGView.Capas(I).Descripcion
                    If SAIGView.Capas(I).Aerea Then
                        item.ImageIndex = 13
                    Else
                        item.ImageIndex = 14
                    End If
                    AddHandler item.Click, AddressOf mnuVisAer_Click
                Next
                MenuConVis.Show(New Point(Control.MousePosition.X, Control.MousePosition.Y))
            End If
        End Sub


        ''' <summary>
        ''' Mid(name, 5) removes the four-letter "Menu" prefix, so "Menu3" gives 3. Aerea is toggled
        ''' while SAIGView.VistaAerea is set to Nothing, and the rebuild is then done explicitly
        ''' through RedibujarAerea.
        ''' </summary>
        Private Sub mnuVisAer_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim Indx As Integer
            Dim SAIGViewVAer As VisAer
            SAIGViewVAer = SAIGView.VistaAerea
            Indx = modManFiles.ValNum(Mid(sender.name, 5))
            SAIGView.VistaAerea = Nothing
            SAIGView.Capas(Indx).Aerea = Not SAIGView.Capas(Indx).Aerea
            SAIGView.VistaAerea = SAIGViewVAer
            RedibujarAerea()
        End Sub

        ''' <summary>
        ''' On release the selected command is applied to the main view through CentrarVentana,
        ''' which is given a corner and a width and height in map units; VentVal is then set True.
        ''' </summary>
        Private Sub ControlGraf_MouseUp(ByVal sender As System.Object, ByVal Mouse As System.Windows.Forms.MouseEventArgs) Handles ControlGraf.MouseUp
            Dim tempX1 As Double
            Dim tempY1 As Double
            Dim tempX2 As Double
            Dim tempY2 As Double

            Select Case ComAer
                Case ComandosAerea.Ninguno
                    PosIniX = -1
                    PosIniY = -1
                    ControlGraf.Cursor = Cursors.Arrow
                Case ComandosAerea.PuntoVisual
                    If Mouse.Button = Windows.Forms.MouseButtons.Left Then
                        ' A single click centres the main view on the point with a 0.0018-unit
                        ' square (±0.0009 on each axis).
                        tempX1 = AerDib2GeoX(Mouse.X) - 0.0009
                        tempX2 = AerDib2GeoX(Mouse.X) + 0.0009
                        tempY1 = AerDib2GeoY(Mouse.Y) - 0.0009
                        tempY2 = AerDib2GeoY(Mouse.Y) + 0.0009
                        SAIGView.CentrarVentana(tempX1, tempY1, Math.Abs(tempX2 - tempX1), Math.Abs(tempY2 - tempY1))
                        SAIGView.VentVal = True
                    End If
                Case ComandosAerea.ZoomVentana
                    ' A release at the same X or the same Y as the anchor is ignored, so a
                    ' zero-width or zero-height window is never applied and the anchor stays set.
                    If (Mouse.Button = Windows.Forms.MouseButtons.Left) And (PosIniX <> Mouse.X) And (PosIniY <> Mouse.Y) Then
                        If PosIniX > Mouse.X Then
                            tempX1 = AerDib2GeoX(Mouse.X)
                        Else
                            tempX1 = AerDib2GeoX(PosIniX)
                        End If
                        If PosIniX > Mouse.X Then
                            tempX2 = AerDib2GeoX(PosIniX)
                        Else
                            tempX2 = AerDib2GeoX(Mouse.X)
                        End If
                        If PosIniY > Mouse.Y Then
                            tempY2 = AerDib2GeoY(Mouse.Y)
                        Else
                            tempY2 = AerDib2GeoY(PosIniY)
                        End If
                        If PosIniY > Mouse.Y Then
                            tempY1 = AerDib2GeoY(PosIniY)
                        Else
                            tempY1 = AerDib2GeoY(Mouse.Y)
                        End If
                        SAIGView.CentrarVentana(tempX1, tempY1, Math.Abs(tempX2 - tempX1), Math.Abs(tempY2 - tempY1))
                        SAIGView.VentVal = True
                        PosIniX = -1
                        PosIniY = -1
                    End If
                Case ComandosAerea.MoverVenta
                    If (Mouse.Button = Windows.Forms.MouseButtons.Left) Then
                        ' The pan cursor switches back from MovVen2 (used while dragging) to
                        ' MovVen, and the anchor is cleared whenever the left button is released,
                        ' whether or not a pan was applied.
                        ControlGraf.Cursor = MovVen
                        If (Mouse.Button = Windows.Forms.MouseButtons.Left) And (PosIniX >= 0) And (PosIniY >= 0) Then
                            tempX1 = SAIGView.Dib2GeoX(0, SAIGView.AltoGraf)
                            tempX2 = SAIGView.Dib2GeoX(SAIGView.AnchoGraf, 0)
                            tempY1 = SAIGView.Dib2GeoY(SAIGView.AltoGraf, 0)
                            tempY2 = SAIGView.Dib2GeoY(0, SAIGView.AnchoGraf)
                            tempX1 -= (AerDib2GeoX(PosIniX) - AerDib2GeoX(Mouse.X))
                            tempX2 -= (AerDib2GeoX(PosIniX) - AerDib2GeoX(Mouse.X))
                            tempY1 += (AerDib2GeoX(PosIniY) - AerDib2GeoX(Mouse.Y))
                            tempY2 += (AerDib2GeoX(PosIniY) - AerDib2GeoX(Mouse.Y))
                            SAIGView.CentrarVentana(tempX1, tempY1, Math.Abs(tempX2 - tempX1), Math.Abs(tempY2 - tempY1))
                            SAIGView.VentVal = True
                        End If
                        PosIniX = -1
                        PosIniY = -1
                    End If
            End Select
        End Sub



#End Region

    End Class

    ''' <summary>
    ''' The main view's context-menu items: the tool items only set Herramienta (both mnuModGraf and
    ''' mnuCan select Ninguno), while the others call Deshacer, ReaHacer or Regenerar, or copy the
    ''' image.
    ''' </summary>
    Private Sub mnuModSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModSel.Click
        Herramienta = Comandos.Seleccion
    End Sub

    Private Sub mnuModGraf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModGraf.Click
        Herramienta = Comandos.Ninguno
    End Sub

    Private Sub mnuVen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVen.Click
        Herramienta = Comandos.ZoomVentana
    End Sub

    Private Sub mnuDes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDes.Click
        Deshacer()
    End Sub

    Private Sub mnuRea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRea.Click
        ReaHacer()
    End Sub

    Private Sub mnuMas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMas.Click
        Herramienta = Comandos.ZoomMas
    End Sub

    Private Sub mnuMen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMen.Click
        Herramienta = Comandos.ZoomMenos
    End Sub

    Private Sub mnuDin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDin.Click
        Herramienta = Comandos.ZoomDinamico
    End Sub

    Private Sub mnuExt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExt.Click
        Herramienta = Comandos.ZoomExtender
    End Sub

    Private Sub mnuMovVent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMovVent.Click
        Herramienta = Comandos.MoverVenta
    End Sub

    Private Sub mnuCopIma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopIma.Click
        ' Copies the image returned by Imagen(True, True) to the clipboard, then reports it
        ' through MensajeProceso.
        Clipboard.SetDataObject(Imagen(True, True))
        RaiseEvent MensajeProceso(ContRes.ContSAIGTxt46)
    End Sub

    Private Sub mnuCan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCan.Click
        Herramienta = Comandos.Ninguno
    End Sub

    Private Sub mnuRedibujar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRedibujar.Click
        Regenerar()
    End Sub

    Private Sub mnuMedirDis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMedirDis.Click
        Herramienta = Comandos.MedirDistancia
    End Sub

End Class
