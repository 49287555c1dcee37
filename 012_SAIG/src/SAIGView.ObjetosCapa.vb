' Draws, saves and reloads the objects a layer holds: circles, text labels and polylines or
' polygons. Each object keeps its geometry in map coordinates and a pen and brush that are often
' the parent layer's own objects. Redibujar maps that geometry to screen pixels with
' Geo2DibX/Geo2DibY and paints it on the shared Graficos surface, recording in Vis whether
' anything was placed on screen; the Visible property combines that flag with the layer's state
' and the hidden flag. Save writes fields in a fixed order with FilePut/GuardaSTR, and Texto.Open
' reads them back in the same order, so the two must change together. Polylines either keep their
' own point array or, when the layer has a shape file attached, read their points from it by ID
' each time they are asked.
Imports System.Math
Partial Public Class SAIGView
    Inherits UserControl

    Partial Public Class Capa
#Region "OBJETOS CIRCULO"

        Partial Public Class Circulo
            Private CenX As Single 'Centro en X
            Private CenY As Single 'Centro en Y
            Private Rad As Single 'Radio
            Private Lap As Pen
            Private Broc As Brush
            Private Vis As Boolean 'Determina si el círculo está visible o no
            Private Cap As Capa
            Private Hid As Boolean 'Determina si el objeto está oculto
            ''' <summary>
            ''' Selection state read by Redibujar to choose between the normal pen and brush and the
            ''' selection ones.
            ''' </summary>
            Private Sel As TipoSelección

            ''' <summary>
            ''' Writes ID, tag, center, radius, hidden flag, visibility flag and the EscCir scale,
            ''' then a flag telling whether the pen is the layer's pen. Width and color text follow
            ''' only when that flag is False, so a reader must read the flag before deciding whether
            ''' those two values are present.
            ''' </summary>
            Public Sub Save(Archivo As Integer) 'Guarda el elemento en un archivo binario
                FilePut(Archivo, ID) 'Guarda el ID
                GuardaSTR(Archivo, Tag) ' Guarda la etiqueta
                FilePut(Archivo, CenX) 'Guarda las coordenadas del centro en X
                FilePut(Archivo, CenY) 'Guarda las coordenadas del centro en Y
                FilePut(Archivo, Rad) 'Guarda el radio
                FilePut(Archivo, Hid) 'Guarda el indicador de ocultamiento
                FilePut(Archivo, Vis) 'Guarda el indicador de visibilidad
                FilePut(Archivo, EscCir) 'Guarda el factor de escala
                ' Reference comparison: a separate pen with the same width and color as the
                ' layer's still counts as a custom pen and has its width and color saved.
                Dim L1 As Boolean = (Cap.Lapiz Is Lap)
                FilePut(Archivo, L1)
                If L1 = False Then
                    FilePut(Archivo, Lap.Width)
                    GuardaSTR(Archivo, Lap.Color.ToString)
                End If

            End Sub
            ''' <summary>
            ''' Uses ID as the row index into the layer's object table and returns the value of
            ''' column Col as text. Any exception from the lookup or conversion (bad row, unknown
            ''' column) is swallowed, and the empty string is returned instead.
            ''' </summary>
            Public Function Datos(Col As String) As String
                Dim R As String = ""

                Try
                    R = Cap.TablaObjetos.Rows(ID)(Col)
                Catch
                End Try
                Datos = R
            End Function

#Region "Métodos Públicos"

            Public Sub Redibujar()
                Dim Dib As System.Drawing.SolidBrush
                Dim DibBr As Brush
                ' Cleared first so that an object skipped below (no layer, hidden, off screen,
                ' fully transparent) reports as not drawn.
                Vis = False
                If IsNothing(Cap) = False Then
                    If Hid = False Then
                        Dim RadCir As Single = EscCir * Rad
                        Dim Escal As Single = Cap.EscalaGlo
                        Dim MinPantallaX, MinPantallaY, MaxPantallaX, MaxPantallaY As Single
                        Dim Size As SizeF
                        ' The box corners are projected as pairs because the conversion takes both
                        ' coordinates. Screen Y grows downward, so the geographic maximum Y
                        ' becomes the smaller screen Y; that is why the height is MinPantallaY -
                        ' MaxPantallaY and the rectangle's top is MaxPantallaY.
                        MaxPantallaX = CSng(Geo2DibX(MaxX, MaxY))
                        MinPantallaX = CSng(Geo2DibX(MinX, MinY))
                        MaxPantallaY = CSng(Geo2DibY(MaxY, MaxX))
                        MinPantallaY = CSng(Geo2DibY(MinY, MinX))

                        If ObjetoVisiblePantalla(MinPantallaX, MinPantallaY, MaxPantallaX, MaxPantallaY) Then
                            Vis = True
                            Dim AnchoDib As Single = MaxPantallaX - MinPantallaX
                            Dim AltoDib As Single = MinPantallaY - MaxPantallaY
                            ' Width and height are averaged so the shape is drawn as a true circle
                            ' even if the axes scale differently. For example, a 40 by 30 pixel
                            ' box gives a 35 by 35 square anchored at the box's top-left corner.
                            AnchoDib = (AnchoDib + AltoDib) / 2.0!
                            AltoDib = AnchoDib
                            Dim RectCir As Rectangle
                            RectCir.X = CInt(MinPantallaX)
                            RectCir.Y = CInt(MaxPantallaY)
                            RectCir.Width = CInt(AnchoDib)
                            RectCir.Height = CInt(AltoDib)
                            ' Rounding can leave a tiny circle with zero or negative size;
                            ' clamping to 1 pixel still draws a dot.
                            If RectCir.Width <= 0 Then RectCir.Width = 1
                            If RectCir.Height <= 0 Then RectCir.Height = 1
                            ' Assigning to a SolidBrush variable requires Broc to be a SolidBrush
                            ' at run time.
                            Dib = Broc
                            Dim DibFondo, DibLap As Boolean
                            DibFondo = Not Dib.Color.ToArgb = Color.Transparent.ToArgb
                            DibLap = Not Lap.Color.ToArgb = Color.Transparent.ToArgb
                            ' When both fill and outline are transparent, nothing is painted and
                            ' the tag/ID label is skipped as well.
                            If DibFondo = False And DibLap = False Then Exit Sub
                            Dim DibP As Pen = Lap
                            ' Side selection draws the outline with LapSelec over the normal fill.
                            ' Background selection forces a fill with BrocSelec and keeps the
                            ' normal outline. Any other value uses the object's own brush with the
                            ' layer's transparency applied.
                            If Sel = TipoSelección.Side Then
                                DibP = LapSelec
                                DibLap = True
                                DibBr = Dib
                            ElseIf Sel = TipoSelección.Background Then
                                DibFondo = True
                                DibBr = BrocSelec
                            Else
                                If DibFondo Then
                                    ' Alpha comes from the layer's TransFondo fraction; for
                                    ' example, 0.25 gives 63.75, which CInt rounds to 64. The
                                    ' color is written onto the brush object itself, so every
                                    ' object that shares this brush sees the new alpha.
                                    Dim Transp As Color = Color.FromArgb(CInt(255.0! * Cap.TransFondo), Dib.Color.R, Dib.Color.G, Dib.Color.B)
                                    If Dib.Color <> Transp Then
                                        Dib.Color = Transp
                                    End If
                                    DibBr = Dib
                                End If
                            End If
                            If DibFondo Then Graficos.FillEllipse(DibBr, RectCir)
                            If DibLap Then Graficos.DrawEllipse(DibP, RectCir)
                            ' The label is built only when the layer shows tags, IDs or both.
                            If Cap.VerTag = False And Cap.VerID = False Then Exit Sub
                            Dim CadenaTag As String
                            If Cap.VerTag Then CadenaTag = Tag
                            ' The ID goes in brackets after the tag. For tag "A" and ID 7 the
                            ' label is "A[7]"; with only IDs shown it is "[7]".
                            If Cap.VerID Then CadenaTag = CadenaTag & "[" & CStr(ID) & "]"
                            Size = Graficos.MeasureString(CadenaTag, Cap.Fuente)
                            Dim PosCad As PointF
                            ' Centers the measured text on the center of the projected box.
                            PosCad.X = (MaxPantallaX + MinPantallaX) / 2.0! - Size.Width / 2.0!
                            PosCad.Y = (MaxPantallaY + MinPantallaY) / 2.0! - Size.Height / 2.0!
                            ' A WhiteSmoke rectangle the size of the text is painted first so the
                            ' label stays readable over the shapes beneath it.
                            Graficos.FillRectangle(Brushes.WhiteSmoke, PosCad.X, PosCad.Y, Size.Width, Size.Height)
                            Graficos.DrawString(CadenaTag, Cap.Fuente, Cap.TextoBrocha, PosCad)
                        End If
                    End If
                End If
            End Sub
#End Region

            Public Sub Dispose()
                ' Pen and brush are shared with the layer: released, not disposed.
                Lap = Nothing
                Broc = Nothing
            End Sub

#Region "Propiedades Públicas"

            ''' <summary>
            ''' Returns False when the parent layer is hidden or its bounds fall outside the view.
            ''' Otherwise it returns the result of the last Redibujar, masked by the hidden flag, so
            ''' an object not yet drawn reads as not visible. Without a parent layer only Vis and
            ''' Hid count.
            ''' </summary>
            Public ReadOnly Property Visible() As Boolean
                Get
                    If IsNothing(CapaPadre) = False Then
                        If CapaPadre.Visible = False Then Return False
                        If ObjetoVisible(CapaPadre.LMinX, CapaPadre.LMinY, CapaPadre.LMaxX, CapaPadre.LMaxY) = False Then Return False
                    End If
                    Return (Vis And Hid = False)
                End Get
            End Property
#End Region

        End Class
#End Region

#Region "OBJETOS TEXTO"

        ''' <summary>
        ''' Text label anchored at an insertion point in map coordinates. Its drawn font size is
        ''' chosen from the requested height in map units, and it may span several lines separated
        ''' by the literal marker \P.
        ''' </summary>
        Public Class Texto
            Private TAng As Single = 0
            Private InX As Single
            Private InY As Single
            ''' <summary>
            ''' Starts as the system default font, which this class does not own; Dispose only drops
            ''' the reference.
            ''' </summary>
            Private Fuen As Font = System.Windows.Forms.Control.DefaultFont
            Private Cadena As String = ""
            Private Cap As Capa
            ''' <summary>
            ''' Requested text height in map units; Redibujar converts it to pixels to pick the font
            ''' size.
            ''' </summary>
            Private Alt As Single
            Private Broc As Brush
            ''' <summary>
            ''' Set only by Open from the file; drawing does not update it.
            ''' </summary>
            Private Anch As Single
            Public Const Tipo As TipoDato = TipoDato.Text
            Private Vis As Boolean
            Public ID As Integer = -1
            Private Hid As Boolean = False
            ''' <summary>
            ''' Far corner of the text's extent in map units, computed during Redibujar. MaxX/MaxY
            ''' return these values, so they are stale until the text has been drawn.
            ''' </summary>
            Private LMaxX As Single
            Private LMaxY As Single
            Private Lap As Pen
            Public Tag As String
            ''' <summary>
            ''' Offsets added to the insertion point when drawing; MinX/MinY and Save ignore them.
            ''' </summary>
            Private RelX As Single = 0.0!
            Private RelY As Single = 0.0!
            Private EscTxt As Single = 1.0!

            ''' <summary>
            ''' Builds an empty label at the origin with a black brush and pen and a height of 1 map
            ''' unit.
            ''' </summary>
            Public Sub New()
                Broc = New SolidBrush(Color.Black)
                Lap = New Pen(Color.Black)
                TAng = 0.0!
                Cadena = ""
                InX = 0.0!
                InY = 0.0!
                Alt = 1.0!
            End Sub

            Public Sub New(Texto As String, PinsX As Single, PinsY As Single, Angulo As Single, Alto As Single)
                Broc = New SolidBrush(Color.Black)
                Lap = New Pen(Color.Black)
                TAng = Angulo
                Cadena = Texto
                InX = PinsX
                InY = PinsY
                Alt = Alto
            End Sub

            Public Sub New(PinsX As Single, PinsY As Single, Alto As Single)
                Broc = New SolidBrush(Color.Black)
                Lap = New Pen(Color.Black)
                TAng = 0.0!
                Cadena = ""
                InX = PinsX
                InY = PinsY
                Alt = Alto
            End Sub

            ''' <summary>
            ''' Keeps the caller's brush rather than creating one, so the brush may be shared with
            ''' other objects.
            ''' </summary>
            Public Sub New(Texto As String, PinsX As Single, PinsY As Single, Angulo As Single, Alto As Single, Brocha As Brush)
                Lap = New Pen(Color.Black)
                Broc = Brocha
                TAng = Angulo
                Cadena = Texto
                InX = PinsX
                InY = PinsY
                Alt = Alto
            End Sub

#Region "Métodos Públicos"

            ''' <summary>
            ''' A hidden text leaves before Vis is reset, so Vis keeps its earlier value; Visible
            ''' still reports False because it also checks Hid.
            ''' </summary>
            Public Sub Redibujar()
                Dim Lineas() As String
                If Hid Then Exit Sub
                'SE DESCARTA TOTALMENTE SI EL TEXTO ES IMPERCEPTIBLE
                Vis = False
                'ALTO DIBUJO--------------------------------------------------------
                Dim AltoDib As Single = CSng(Geo2DibY(0.0!, Alt) - Geo2DibY(Alt, 0.0!))
                ' Text shorter than 8 pixels on screen is not drawn at all.
                If AltoDib < 8.0! Then Exit Sub
                ' Starting from the configured font, either grows the size until the measured
                ' height reaches the pixel height, or shrinks it while it is too tall, stopping
                ' below 6 points.
                Dim FuenteCad As Font = New Font(Fuen.Name, Fuen.Size, Fuen.Style)
                Dim TamCad As SizeF = Graficos.MeasureString(Cadena, FuenteCad)
                Dim FuenSel As Single = Fuen.Size
                ' In the growing branch FuenSel ends above the configured size and the clamp below
                ' brings it back, so text that fits is always drawn at the configured size, never
                ' larger.
                If TamCad.Height < AltoDib Then
                    'ADELANTE LA FUENTE HASTA QUE SE PASE
                    Do While TamCad.Height < AltoDib
                        FuenteCad = New Font(Fuen.Name, FuenSel, Fuen.Style)
                        TamCad = Graficos.MeasureString(Cadena, FuenteCad)
                        FuenSel += 1
                    Loop
                Else
                    'REDUCE LA FUENTE
                    Do While TamCad.Height > AltoDib And FuenSel >= 6
                        FuenteCad = New Font(Fuen.Name, FuenSel, Fuen.Style)
                        TamCad = Graficos.MeasureString(Cadena, FuenteCad)
                        FuenSel -= 1
                    Loop
                End If
                ' Text that would need a font under 6 points is skipped.
                If FuenSel < 6 Then Exit Sub
                If FuenSel > Fuen.Size Then FuenSel = Fuen.Size
                Dim CadenaAux As String = Cadena
                Dim CantLin As Integer = -1
                'DESCOMPONER EL TEXTO EN LINEAS------------------------------------
                'BUSCANDO \P

                Do While InStr(CadenaAux, "\P") > 0
                    ' Each "\P" marker ends a line. For example, "A\PB" yields "A" and "B", and
                    ' CantLin ends as the index of the last line, not the count.
                    CantLin += 1
                    ReDim Preserve Lineas(CantLin)
                    Lineas(CantLin) = Mid(CadenaAux, 1, InStr(CadenaAux, "\P") - 1)
                    CadenaAux = Mid(CadenaAux, InStr(CadenaAux, "\P") + 2)
                Loop

                ' The text after the last marker is always added, so a string with no markers
                ' gives one line and a trailing "\P" gives an empty last line.
                CantLin += 1
                ReDim Preserve Lineas(CantLin)
                Lineas(CantLin) = CadenaAux
                FuenteCad = New Font(Fuen.Name, FuenSel, Fuen.Style)
                ' The whole unsplit string is measured once. Its height sets the step between
                ' lines, and its width and height set the extent below.
                TamCad = Graficos.MeasureString(Cadena, FuenteCad)
                Dim X As Single
                ' Moves up by the text height so the insertion point sits at the bottom-left of
                ' the first line on screen.
                Dim Y As Single = Geo2DibY(InY + RelY, InX + RelX) - TamCad.Height
                X = Geo2DibX(InX + RelX, InY + RelY)
                ' The pixel size is converted back to map units and added to the insertion point.
                ' The relative offsets are not included.
                LMaxX = InX + Dib2GeoX(TamCad.Width, TamCad.Height)
                LMaxY = InY + Dib2GeoY(TamCad.Height, TamCad.Width)
                Dim X1 As Integer
                For X1 = 0 To CantLin
                    If X >= 0 Or X <= AreaPlano.Width Then
                        If Y >= 0 Or Y <= AreaPlano.Height Then Vis = True
                    End If
                    If Vis Then
                        If Not TAng = 0.0 Then
                            Dim DibBr As Brush
                            If Lap.Color.ToArgb = Color.Transparent.ToArgb Then
                                DibBr = Broc
                            Else
                                DibBr = New SolidBrush(Lap.Color)
                            End If
                            Graficos.DrawString(Lineas(X1), FuenteCad, Broc, X, Y)
                        Else
                            Graficos.DrawString(Lineas(X1), FuenteCad, Broc, X, Y)
                        End If
                    End If
                    ' Each following line is drawn one measured text height lower.
                    Y += TamCad.Height
                Next
                Vis = True
                ' Only the font built here is disposed; the configured font is left untouched.
                FuenteCad.Dispose()
            End Sub
#End Region

            Public Sub Dispose()
                ' The font may be the default one and the brush the layer's text brush: released, not disposed.
                Fuen = Nothing
                Broc = Nothing
            End Sub

#Region "Propiedades Públicas"

            Public Property CapaPadre As Capa
                Get
                    Return Cap
                End Get
                Set(value As Capa)
                    Cap = value
                End Set
            End Property

            Public Property Brocha As Brush
                Get
                    Return Broc
                End Get
                Set(value As Brush)
                    Broc = value
                End Set
            End Property

            ''' <summary>
            ''' Stores the absolute value, so -2 becomes 2. Zero is replaced by 0.000001 so the
            ''' scale never collapses to nothing.
            ''' </summary>
            Public Property Escala As Single
                Get
                    Return EscTxt
                End Get
                Set(value As Single)
                    EscTxt = Abs(value)
                    If EscTxt = 0 Then EscTxt = 0.000001!
                End Set
            End Property

            Public Property PosRelX As Single
                Get
                    Return RelX
                End Get
                Set(value As Single)
                    RelX = value
                End Set
            End Property

            Public Property PosRelY As Single
                Get
                    Return RelY
                End Get
                Set(value As Single)
                    RelY = value
                End Set
            End Property

            Public Property Lapiz As Pen
                Get
                    Return Lap
                End Get
                Set(value As Pen)
                    Lap = value
                End Set
            End Property

            Public Property Altura As Single
                Get
                    Return Alt
                End Get
                Set(value As Single)
                    Alt = value
                End Set
            End Property

            Public ReadOnly Property Ancho() As Single
                Get
                    Return Anch
                End Get
            End Property

            Public Property Contenido As String
                Get
                    Return Cadena
                End Get
                Set(value As String)
                    Cadena = value
                End Set
            End Property

            Public Property InserX As Single
                Get
                    Return InX
                End Get
                Set(value As Single)
                    InX = value
                End Set
            End Property

            Public Property InserY As Single
                Get
                    Return InY
                End Get
                Set(value As Single)
                    InY = value
                End Set
            End Property

            'PROPIEDADES DE GEOMETRÍA ------------------------------------------------------
            Public ReadOnly Property MinX() As Single
                Get
                    Return InX
                End Get
            End Property

            Public ReadOnly Property MinY() As Single
                Get
                    Return InY
                End Get
            End Property

            Public ReadOnly Property MaxX As Single
                Get
                    Return LMaxX
                End Get
            End Property

            Public ReadOnly Property MaxY As Single
                Get
                    Return LMaxY
                End Get
            End Property

            Public Property Hide As Boolean
                Get
                    Return Hid
                End Get
                Set(value As Boolean)
                    Hid = value
                End Set
            End Property

            Public Property Ang As Single
                Get
                    Return TAng
                End Get
                Set(value As Single)
                    TAng = value
                End Set
            End Property

            Public Property Fuente As Font
                Get
                    Return Fuen
                End Get
                Set(value As Font)
                    Fuen = value
                End Set
            End Property

            ''' <summary>
            ''' Same rule as the circle: the parent layer's visibility and bounds come first, then
            ''' the last draw result masked by the hidden flag.
            ''' </summary>
            Public ReadOnly Property Visible As Boolean
                Get
                    If IsNothing(CapaPadre) = False Then
                        If CapaPadre.Visible = False Then Return False
                        If ObjetoVisible(CapaPadre.LMinX, CapaPadre.LMinY, CapaPadre.LMaxX, CapaPadre.LMaxY) = False Then Return False
                    End If
                    Return (Vis And Hid = False)
                End Get
            End Property

            ''' <summary>
            ''' Writes a fixed sequence: ID, tag, insertion point, text, angle, height and width.
            ''' Then come a flag for the layer's font followed by the font itself in every case, a
            ''' flag for the layer's brush and its type name, a color only for SolidBrush, and
            ''' finally the pen flag, width and color, always all three. Open must read the same
            ''' sequence.
            ''' </summary>
            Protected Friend Sub Save(Archivo As Integer)
                FilePut(Archivo, ID) 'Guarda el ID
                GuardaSTR(Archivo, Tag) 'Guarda la etiqueta
                FilePut(Archivo, InX) 'Coordenadas geográficas del objeto al insertar
                FilePut(Archivo, InY)
                GuardaSTR(Archivo, Cadena)
                FilePut(Archivo, TAng)
                FilePut(Archivo, Alt)
                FilePut(Archivo, Anch)
                Dim DefBrush As SolidBrush
                ' Reference checks: the flags record whether the font, brush or pen is the very
                ' object owned by the layer, so on reload they can be pointed back at it instead
                ' of copied.
                Dim FueDef As Boolean = (Fuen Is Cap.Fuente)
                FilePut(Archivo, FueDef)
                GuardaFuente(Archivo, Fuen)
                FilePut(Archivo, Brocha Is Cap.Brocha)
                Dim Tip As Type = Broc.GetType
                GuardaSTR(Archivo, Tip.ToString)
                Select Case Tip.ToString
                    Case "System.Drawing.SolidBrush"
                        DefBrush = Broc
                        GuardaSTR(Archivo, DefBrush.Color.ToString)
                End Select
                FueDef = (Lap Is Cap.Lapiz)
                Dim GrosorLap As Single = Lap.Width
                Dim ColorLap As String = Lap.Color.ToString
                FilePut(Archivo, FueDef)
                FilePut(Archivo, GrosorLap)
                GuardaSTR(Archivo, ColorLap)
            End Sub
            ''' <summary>
            ''' Reads the sequence written by Save in the same order. Every value is read even when
            ''' it is then discarded, so the file position stays aligned for the next object. Cap
            ''' must already be set, because shared font, brush and pen are taken from it.
            ''' </summary>
            Protected Friend Sub Open(Archivo As Integer)
                FileGet(Archivo, ID) 'Abre el ID
                Tag = LeerSTR(Archivo) 'Abre la  etiqueta
                Dim GeoX As Single
                FileGet(Archivo, GeoX) 'Coordenadas geográficas del objeto al insertar
                InX = GeoX
                FileGet(Archivo, GeoX)
                InY = GeoX
                Cadena = LeerSTR(Archivo)
                FileGet(Archivo, TAng)
                FileGet(Archivo, Alt)
                FileGet(Archivo, Anch)
                Dim FueDef, BrocDef As Boolean
                FileGet(Archivo, FueDef)
                ' The stored font is always read to advance past it, then replaced by the layer's
                ' font when the flag says it was shared.
                Fuen = LeerFuente(Archivo)
                If FueDef = True Then
                    Fuen = Cap.Fuente
                End If
                FileGet(Archivo, BrocDef)
                ' This local variable hides the class constant of the same name in this method and
                ' is reused for each string read.
                Dim Tipo As String = LeerSTR(Archivo)
                Select Case Tipo
                    ' Only SolidBrush has a color stored after the type name; for any other type
                    ' name no brush data is read and the current brush is kept.
                    Case "System.Drawing.SolidBrush"
                        Tipo = LeerSTR(Archivo)
                        If IsNothing(Broc) = False Then Broc.Dispose()
                        If BrocDef Then
                            Broc = Cap.Brocha
                        Else
                            Broc = New SolidBrush(Str2Color(Tipo))
                        End If
                End Select
                FileGet(Archivo, FueDef)
                Dim GrosorLap As Single
                FileGet(Archivo, GrosorLap)
                ' The pen color is read even when the layer's pen is used, to stay in step with
                ' what Save wrote.
                Tipo = LeerSTR(Archivo)
                If FueDef = True Then
                    Lap = Cap.Lapiz
                Else
                    Lap = New Pen(Str2Color(Tipo), GrosorLap)
                End If

            End Sub
#End Region

        End Class
#End Region

#Region "OBJETOS POLÍGONO O POLILÍNEA"

        Partial Public Class PoliLinea
            ''' <summary>
            ''' Points come either from the in-memory array or from the layer's shape file. Which
            ''' source is used is fixed by whether ShapAso is set, and every point accessor below
            ''' branches on it.
            ''' </summary>
            Private Suav As Single = 0
            Public ID As Integer = -1
            Private Hid As Boolean = False
            Public Const Tipo As TipoDato = TipoDato.Polyline
            Private EscPol As Single = 1
            ''' <summary>
            ''' Last point index reported by the shape file, or -1 when none; not used for in-memory
            ''' points.
            ''' </summary>
            Protected Friend ContPun As Integer = -1
            Private RelX As Single = 0
            Private RelY As Single = 0

            ''' <summary>
            ''' Takes the layer's pen, brush and shape file. When a shape file is present, it reads
            ''' this record's bounds and point count from it. Polygon and multipatch types mark the
            ''' shape as closed and polyline types as open; any other type leaves Cerrada as it was.
            ''' </summary>
            Public Sub New(ByRef CapaOrg As Capa, IdPOL As Integer)
                Cap = CapaOrg
                Lap = Cap.Lapiz
                Broc = Cap.Brocha
                ID = IdPOL
                ShapAso = Cap.ShapeAsoc
                Dim Max, Min As PointF
                If IsNothing(ShapAso) = False Then
                    TipSha = ShapAso.MaxMinSHAPE(IdPOL, Max, Min, ContPun)
                    Select Case TipSha
                        Case clsShapeFile.TipoShape.PolyLine
                            Me.Cerrada = False
                        Case clsShapeFile.TipoShape.Polygon
                            Me.Cerrada = True
                        Case clsShapeFile.TipoShape.PolyLineZ
                            Me.Cerrada = False
                        Case clsShapeFile.TipoShape.PolygonZ
                            Me.Cerrada = True
                        Case clsShapeFile.TipoShape.PolyLineM
                            Me.Cerrada = False
                        Case clsShapeFile.TipoShape.PolygonM
                            Me.Cerrada = True
                        Case clsShapeFile.TipoShape.MultiPatch
                            Me.Cerrada = True
                    End Select
                    LMaxY = Max.Y : LMaxX = Max.X : LMinY = Min.Y : LMinX = Min.X
                End If
            End Sub

            ''' <summary>
            ''' Creates a polyline with no points yet, sharing the layer's pen, brush and shape
            ''' file.
            ''' </summary>
            Public Sub New(ByRef CapaOrg As Capa)
                Cap = CapaOrg
                Lap = Cap.Lapiz
                Broc = Cap.Brocha
                ShapAso = Cap.ShapeAsoc
            End Sub

            ''' <summary>
            ''' Bounds and shape type come from the caller instead of the shape file. ContPun is not
            ''' set here, so with a shape file attached TotalPuntos stays -1 and the point accessors
            ''' return nothing until ContPun is set elsewhere.
            ''' </summary>
            Public Sub New(ByRef CapaOrg As Capa, IdPOL As Integer, MinX As Single, MaxX As Single, MinY As Single, MaxY As Single, Tipo As clsShapeFile.TipoShape)
                ID = IdPOL
                Cap = CapaOrg
                Lap = Cap.Lapiz
                Broc = Cap.Brocha
                ShapAso = Cap.ShapeAsoc
                TipSha = Tipo
                Select Case TipSha
                    Case clsShapeFile.TipoShape.PolyLine
                        Me.Cerrada = False
                    Case clsShapeFile.TipoShape.Polygon
                        Me.Cerrada = True
                    Case clsShapeFile.TipoShape.PolyLineZ
                        Me.Cerrada = False
                    Case clsShapeFile.TipoShape.PolygonZ
                        Me.Cerrada = True
                    Case clsShapeFile.TipoShape.PolyLineM
                        Me.Cerrada = False
                    Case clsShapeFile.TipoShape.PolygonM
                        Me.Cerrada = True
                    Case clsShapeFile.TipoShape.MultiPatch
                        Me.Cerrada = True
                End Select
                LMaxY = MaxY : LMaxX = MaxX : LMinY = MinY : LMinX = MinX
            End Sub

#Region "Métodos Públicos"

            ''' <summary>
            ''' Fills PunsPol with alternating X and Y values and Partes with part start indices.
            ''' In-memory points form a single part, so 3 points give Partes of one element and
            ''' PunsPol indices 0 to 5. With no points, TotalPuntos is -1, the array has no elements
            ''' and the loop does not run.
            ''' </summary>
            Public Sub LeerPuntos(ByRef Partes() As Integer, ByRef PunsPol() As Double)
                Dim Cont As Integer
                If IsNothing(ShapAso) Then
                    ReDim Partes(0)
                    ReDim PunsPol((2 * TotalPuntos) + 1)
                    Dim Cont2 As Integer = -1
                    For Cont = 0 To TotalPuntos
                        Cont2 += 1
                        PunsPol(Cont2) = Puntos(Cont).X
                        Cont2 += 1
                        PunsPol(Cont2) = Puntos(Cont).Y
                    Next
                Else
                    ShapAso.PointsSHAPE(ID, PunsPol, Partes)
                End If
            End Sub
#End Region

#Region "Propiedades Públicas"
            Public Property Cerrado As Boolean
                Get
                    Return Cerrada
                End Get
                Set(value As Boolean)
                    Cerrada = value
                End Set
            End Property

            Public Property Escala As Single
                Get
                    Return EscPol
                End Get
                Set(value As Single)
                    EscPol = Abs(value)
                    If EscPol = 0 Then EscPol = 0.000001!
                End Set
            End Property

            Public Property Suavizado As Single
                Get
                    Return Suav
                End Get
                Set(value As Single)
                    Suav = value
                End Set
            End Property

            Public Property CapaPadre As Capa
                Get
                    Return Cap
                End Get
                Set(value As Capa)
                    Cap = value
                End Set
            End Property

            ''' <summary>
            ''' Any nonzero selection value makes this polyline the layer's selected one through
            ''' SelPol. Clearing resets SelPol to -1 only if this polyline is still the selected
            ''' one, so clearing another object does not unselect this one. Cap must be set.
            ''' </summary>
            Public Property Seleccionada As TipoSelección
                Get
                    Return Sel
                End Get
                Set(value As TipoSelección)
                    If value Then
                        Cap.SelPol = ID
                    Else
                        If Cap.SelPol = ID Then Cap.SelPol = -1
                    End If
                    Sel = value
                End Set
            End Property

            ''' <summary>
            ''' Returns the last index, not the count: 3 points give 2, and an empty in-memory
            ''' polyline gives -1.
            ''' </summary>
            Public ReadOnly Property TotalPuntos As Integer
                Get
                    If ShapAso Is Nothing Then
                        If Puntos Is Nothing Then Return -1
                        Return Puntos.Length - 1
                    End If
                    Return ContPun
                End Get
            End Property

            Public Property Lapiz As Pen
                Get
                    Return Lap
                End Get
                Set(value As Pen)
                    Lap = value
                End Set
            End Property

            Public Property Brocha As Brush
                Get
                    Return Broc
                End Get
                Set(value As Brush)
                    Broc = value
                End Set
            End Property

            Public Property PosRelX As Single
                Get
                    Return RelX
                End Get
                Set(value As Single)
                    RelX = value
                End Set
            End Property

            Public Property PosRelY As Single
                Get
                    Return RelY
                End Get
                Set(value As Single)
                    RelY = value
                End Set
            End Property

            ''' <summary>
            ''' Default indexed property. With a shape file, every read fetches the whole point set
            ''' to return one point, so looping over the indices rereads the shape on each call. An
            ''' index past the last point returns (0,0).
            ''' </summary>
            Default Public Property Punto(Indice As Long) As PointF
                Get
                    Dim Prom As PointF
                    Dim PuntosPol() As Double
                    Dim Partes() As Integer
                    If IsNothing(ShapAso) Then
                        If Indice <= Puntos.Length - 1 Then Prom = Puntos(Indice)
                    Else
                        If ContPun >= 0 Then
                            ShapAso.PointsSHAPE(ID, PuntosPol, Partes)
                            If Indice <= ContPun Then
                                Prom.X = CSng(PuntosPol(2 * Indice))
                                Prom.Y = CSng(PuntosPol((2 * Indice) + 1))
                            End If
                        End If
                    End If
                    Return Prom
                End Get
                Set(value As PointF)
                    ' Writes only reach in-memory points; with a shape file, or with an index past
                    ' the end, the assignment is silently ignored.
                    If IsNothing(ShapAso) AndAlso Indice <= Puntos.Length - 1 Then
                        Puntos(Indice) = value
                    End If
                End Set
            End Property

            ''' <summary>
            ''' For in-memory points this returns the internal array itself, so changes made by the
            ''' caller alter the polyline.
            ''' </summary>
            Public ReadOnly Property PuntosExt() As PointF()
                Get
                    Dim Cont As Integer
                    If IsNothing(ShapAso) Then
                        Return Puntos
                    Else
                        If ContPun < 0 Then Return Nothing
                        Dim ElemPuntos(ContPun) As PointF
                        Dim PuntosPol() As Double
                        Dim Partes() As Integer
                        Dim PosParte As Integer
                        ShapAso.PointsSHAPE(ID, PuntosPol, Partes)
                        ' With several parts, only entries up to index Partes(1) are filled from
                        ' the shape data; the remaining elements stay at (0,0).
                        If Partes.Length > 1 Then
                            PosParte = Partes(1)
                        Else
                            PosParte = ContPun
                        End If
                        For Cont = 0 To PosParte
                            ElemPuntos(Cont).X = CSng(PuntosPol(2 * Cont))
                            ElemPuntos(Cont).Y = CSng(PuntosPol((2 * Cont) + 1))
                        Next
                        Return ElemPuntos
                    End If
                End Get
            End Property

            ''' <summary>
            ''' Appends to the in-memory array and widens the stored bounds when the point lies
            ''' outside them. Does nothing when a shape file is attached.
            ''' </summary>
            Public Sub Add(Punto As PointF)
                Dim Total As Integer
                If IsNothing(ShapAso) Then
                    If Puntos Is Nothing Then
                        Total = 0
                    Else
                        Total = Puntos.Length
                    End If
                    ReDim Preserve Puntos(Total)
                    Puntos(Puntos.Length - 1) = Punto
                    If Punto.X < LMinX Then LMinX = Punto.X
                    If Punto.X > LMaxX Then LMaxX = Punto.X
                    If Punto.Y < LMinY Then LMinY = Punto.Y
                    If Punto.Y > LMaxY Then LMaxY = Punto.Y
                End If
            End Sub

            Public Sub Remove(Indice As Integer)
                Dim Cont As Integer
                If IsNothing(ShapAso) Then
                    If Puntos Is Nothing Then Exit Sub
                    ' Shifts later points one place to the left, then shrinks the array. Removing
                    ' the only point leaves Puntos as Nothing. The stored bounds are not
                    ' recomputed, so they may still cover the removed point.
                    For Cont = Indice To Puntos.Length - 2
                        Puntos(Cont) = Puntos(Cont + 1)
                    Next
                    If Puntos.Length - 2 >= 0 Then
                        ReDim Preserve Puntos(Puntos.Length - 2)
                    Else
                        Erase Puntos
                        Puntos = Nothing
                    End If
                End If
                'HACER DESAPARECER EL PUNTO m-esimo

            End Sub

            ''' <summary>
            ''' Does nothing on an empty polyline, so the first point must come from Add. Grows the
            ''' array by one, shifts points from Indice onward one place right, and places the new
            ''' point at Indice; an Indice equal to the old length appends it.
            ''' </summary>
            Public Sub InsertTo(Indice As Integer, Punto As PointF)
                Dim Cont As Integer
                If IsNothing(ShapAso) Then
                    If Puntos Is Nothing Then Exit Sub
                    ReDim Preserve Puntos(Puntos.Length)
                    For Cont = Puntos.Length - 1 To Indice + 1 Step -1
                        Puntos(Cont) = Puntos(Cont - 1)
                    Next
                    Puntos(Indice) = Punto
                    If Punto.X < LMinX Then LMinX = Punto.X
                    If Punto.X > LMaxX Then LMaxX = Punto.X
                    If Punto.Y < LMinY Then LMinY = Punto.Y
                    If Punto.Y > LMaxY Then LMaxY = Punto.Y
                End If
            End Sub

            Public Property Hide As Boolean
                Get
                    Return Hid
                End Get
                Set(value As Boolean)
                    Hid = value
                End Set
            End Property

#Region "Propiedades Geométricas"

            Public ReadOnly Property MinX() As Single
                Get
                    ' Scales the distance from the center by the polyline's scale and the layer's
                    ' global scale, then shifts back. For example, LMinX 10, CentroX 20, scale 2
                    ' and layer scale 1 give (10-20)*2+20 = 0.
                    Dim ValMinX As Single = (LMinX - CentroX) * EscPol
                    If IsNothing(Cap) = False Then ValMinX *= Cap.EscGlo
                    ValMinX += CentroX
                    Return ValMinX
                End Get
            End Property

            Public ReadOnly Property MinY() As Single
                Get
                    Dim ValMinY As Single = (LMinY - CentroY) * EscPol
                    If IsNothing(Cap) = False Then ValMinY *= Cap.EscGlo
                    ValMinY += CentroY
                    Return ValMinY
                End Get
            End Property

            'fIN----------------------------------------------------------------------------------
#End Region
#End Region

        End Class
#End Region

    End Class

End Class
