' Defines two object kinds nested in SAIGView.Capa. PoliLinea is a line or polygon whose vertices
' come either from its own Puntos array or from record ID of an associated shapefile. Its limits
' (set by CalLimites or Open) drive the centre, the scaled extent, screen culling and label
' placement, so they must be filled before Redibujar runs. PaletaEscala is a palette shown through
' the PictureBox BorPal and edited through a property grid. Its setters validate or clamp the
' value, usually call Redibujar, and raise CamCONF and BoolSaveUndo so the change is recorded.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports WELTEZO.HazardGrid
Imports WELTEZO.FileTypes
Imports Crisis.Geometry
Imports System.Drawing.Drawing2D

Partial Public Class SAIGView
    Inherits UserControl

    Partial Public Class Capa

#Region "Declaraciones de los diferentes Tipos"
        Partial Public Class PoliLinea

            Private Cap As Capa 'Apuntador hacia la capa que contiene al objeto
            Private Sel As TipoSelección 'Indica si el objeto está seleccionado
            Private Cerrada As Boolean 'Indica si el poligono debe ser cerrado
            Private Lap As Pen 'Lapiz utilizado para dibujar el perimetro del poligono
            Private Broc As Brush 'Brocha utilizada para rellenar el poligono

            Public Tag As String 'Valor de texto asociado al objeto
            ''' <summary>
            ''' The four limits are written only by CalLimites and Open, and read by the centre and
            ''' extent properties and by both redraw methods.
            ''' </summary>
            Private LMaxX As Single 'Limites absolutos del objeto (sin las ultimas transformaciones)
            Private LMinX As Single
            Private LMaxY As Single
            Private LMinY As Single
            Private Vis As Boolean 'Indica si el objeto es visible o no ( incluye hid y capa padre)

            ''' <summary>
            ''' Set from the shapefile and tested in Redibujar, where a value of 0 aborts drawing of
            ''' the shapefile parts.
            ''' </summary>
            Private TipSha As clsShapeFile.TipoShape
            Private ShapAso As clsShapeFile 'Objeto shapefile asociado
            ''' <summary>
            ''' Read only when ShapAso is Nothing; shapefile-backed objects take their vertices from
            ''' ShapAso instead.
            ''' </summary>
            Private Puntos() As PointF 'Puntos que definen al poligono

            ''' <summary>
            ''' Scales the distance from the centre by EscPol and, if a layer is set, by Cap.EscGlo,
            ''' then adds the centre back; e.g. LMinX 0, LMaxX 10, EscPol 2, EscGlo 1 gives
            ''' (10-5)*2+5 = 15.
            ''' </summary>
            Public ReadOnly Property MaxX As Single
                Get
                    Dim Esc As Single = (LMaxX - CentroX) * EscPol
                    If Not IsNothing(Cap) Then Esc *= Cap.EscGlo
                    Esc += CentroX
                    Return Esc
                End Get
            End Property
            Public ReadOnly Property MaxY As Single
                Get
                    Dim Esc As Single = (LMaxY - CentroY) * EscPol
                    If Not IsNothing(Cap) Then Esc *= Cap.EscGlo
                    Esc += CentroY
                    Return Esc
                End Get
            End Property
            ''' <summary>
            ''' Midpoint of the raw limits, with no scaling applied, so every scaled coordinate
            ''' grows about this point.
            ''' </summary>
            Public ReadOnly Property CentroX As Single
                Get
                    Return (LMaxX + LMinX) / 2
                End Get
            End Property
            Public ReadOnly Property CentroY As Single
                Get
                    Return (LMaxY + LMinY) / 2
                End Get
            End Property
            ''' <summary>
            ''' Returns False when the parent layer is hidden or when ObjetoVisible rejects the
            ''' parent's limits; otherwise it combines Vis, which holds the result of the last
            ''' redraw, with Hid.
            ''' </summary>
            Public ReadOnly Property Visible As Boolean
                Get
                    If Not IsNothing(CapaPadre) Then
                        If Not CapaPadre.Visible Then
                            Visible = False
                            Exit Property
                        End If
                        If Not ObjetoVisible(CapaPadre.LMinX, CapaPadre.LMinY, CapaPadre.LMaxX, CapaPadre.LMaxY) Then
                            Visible = False
                            Exit Property
                        End If
                    End If
                    Visible = Vis And Not Hid
                End Get
            End Property

            ''' <summary>
            ''' With a shapefile, MaxMinSHAPE fills the corner points, returns the shape type and
            ''' writes the point count into ContPun; without one, the limits come from scanning
            ''' Puntos from 0 to ContPun, so ContPun must not exceed Puntos' upper index.
            ''' </summary>
            Protected Friend Sub CalLimites()
                Dim cu As PointF
                Dim mi As PointF
                Dim I As Integer

                If Not IsNothing(ShapAso) Then
                    TipSha = ShapAso.MaxMinSHAPE(ID, cu, mi, ContPun)
                    ' Polygon, PolygonZ, PolygonM and MultiPatch are marked closed and the three
                    ' PolyLine types open; any other type leaves Cerrada as it was.
                    Select Case TipSha
                        Case clsShapeFile.TipoShape.PolyLine
                            Cerrada = False
                        Case clsShapeFile.TipoShape.Polygon
                            Cerrada = True
                        Case clsShapeFile.TipoShape.PolyLineZ
                            Cerrada = False
                        Case clsShapeFile.TipoShape.PolygonZ
                            Cerrada = True
                        Case clsShapeFile.TipoShape.PolyLineM
                            Cerrada = False
                        Case clsShapeFile.TipoShape.PolygonM
                            Cerrada = True
                        Case clsShapeFile.TipoShape.MultiPatch
                            Cerrada = True
                    End Select
                    LMaxY = cu.Y
                    LMaxX = cu.X
                    LMinY = mi.Y
                    LMinX = mi.X
                Else
                    ' Starting from opposite infinities lets the first point set all four limits;
                    ' if ContPun is -1 the loop never runs and the limits stay infinite.
                    LMaxY = Single.NegativeInfinity
                    LMaxX = Single.NegativeInfinity
                    LMinY = Single.PositiveInfinity
                    LMinX = Single.PositiveInfinity
                    For I = 0 To ContPun
                        If LMaxY < Puntos(I).Y Then LMaxY = Puntos(I).Y
                        If LMinY > Puntos(I).Y Then LMinY = Puntos(I).Y
                        If LMaxX < Puntos(I).X Then LMaxX = Puntos(I).X
                        If LMinX > Puntos(I).X Then LMinX = Puntos(I).X
                    Next I
                End If
            End Sub
            ''' <summary>
            ''' Reads column Col of the row whose index is ID in the layer's table; any exception
            ''' (no layer, missing row or column, a value that cannot become a String) is swallowed
            ''' and "" is returned.
            ''' </summary>
            Public Function Datos(Col As String) As String
                Dim Dato As String = ""

                Try
                    Dato = Cap.TablaObjetos.Rows(ID)(Col)
                Catch
                End Try

                Datos = Dato

            End Function
            Public Sub Redibujar()
                Dim geo As PointF
                Dim Vel As SizeF

                Dim MinX, MaxX, MinY, MaxY As Single
                Dim PuntX, PuntY As Double
                Dim Brocha As SolidBrush
                Dim BrochaTmp As Color
                Dim BrochaC As Brush
                Dim LapiY As Pen
                Dim HayBrocha, HayLapiz As Boolean

                Dim rx As Integer
                Dim ry As Integer

                Dim CentX, CentY As Single
                Dim Esc As Single = 1
                Dim RealX, RealY As Single
                Dim X, Y As Integer

                Dim PuntosDib() As Point
                Dim Xs() As Double
                Dim PosY() As Integer
                Dim PosVis() As Single
                Dim POINTCENTER As PointF
                Dim Labels As String = ""
                Dim POSCENTER As Integer = -1

                ' Cleared first so that every early exit below leaves the object flagged as not
                ' drawn.
                Vis = False
                If IsNothing(Cap) Then Exit Sub
                If IsNothing(ShapAso) = False Then
                    If ContPun < 0 Then Exit Sub
                Else
                    If IsNothing(Puntos) Then Exit Sub
                    If Puntos.Length <= 1 Then Exit Sub
                End If

                If Hid Then Exit Sub

                ' The screen box is built from the limits shifted by RelX/RelY; each conversion
                ' also takes the other axis's opposite limit. These locals hide the MaxX and MaxY
                ' properties.
                MaxX = Geo2DibX(LMaxX + RelX, LMinY + RelY)
                MaxY = Geo2DibY(LMaxY + RelY, LMinX + RelX)
                MinX = Geo2DibX(LMinX + RelX, LMaxY + RelY)
                MinY = Geo2DibY(LMinY + RelY, LMaxX + RelX)

                ' Vis becomes True once the box passes the screen test, even if a transparent pen
                ' and brush then stop the drawing.
                If Not ObjetoVisiblePantalla(MinX, MaxY, MaxX, MinY) Then Exit Sub
                Vis = True

                Brocha = Broc
                ' A fully transparent colour means that part is not drawn at all; if both are
                ' transparent nothing is painted.
                HayBrocha = Brocha.Color.ToArgb <> Color.Transparent.ToArgb
                HayLapiz = Lap.Color.ToArgb <> Color.Transparent.ToArgb

                If HayBrocha = False And HayLapiz = False Then Exit Sub

                ' The screen width and height of the box; when their product is 5 square pixels or
                ' less (e.g. 2 by 2 gives 4), only a diagonal line is drawn with the normal pen
                ' and the selection style is never applied.
                PuntX = MaxX - MinX
                PuntY = MinY - MaxY
                If Math.Abs(PuntX * PuntY) <= 5 Then
                    Graficos.DrawLine(Lap, MinX, MaxY, MaxX, MinY)
                    Exit Sub
                End If

                CentX = (LMaxX + LMinX) / 2
                CentY = (LMaxY + LMinY) / 2
                ' The scale here comes from Cap.EscalaGlo, not from Cap.EscGlo as in the MaxX and
                ' MaxY properties.
                If Not IsNothing(Cap) Then Esc = Cap.EscalaGlo

                LapiY = Lap

                ' Side selection swaps in the selection pen and forces an outline; Background
                ' selection forces a fill with the selection brush. Otherwise the alpha of the
                ' object's brush is replaced by 255 * Cap.TransFondo; e.g. 0.2 gives alpha 51.
                ' FromArgb throws outside 0 to 255, so TransFondo must stay between 0 and 1.
                If Sel = TipoSelección.Side Then
                    LapiY = LapSelec
                    HayLapiz = True
                    BrochaC = Brocha
                ElseIf Sel = TipoSelección.Background Then
                    HayBrocha = True
                    BrochaC = BrocSelec
                Else
                    If HayBrocha Then
                        BrochaTmp = Color.FromArgb(255 * Cap.TransFondo, Brocha.Color.R, Brocha.Color.G, Brocha.Color.B)
                        ' The colour is changed on the Broc object itself, so the new alpha stays
                        ' on it for later calls; it is assigned only when it differs.
                        If Brocha.Color <> BrochaTmp Then Brocha.Color = BrochaTmp
                        BrochaC = Brocha
                    End If
                End If

                ' Open polylines are never filled, whatever the brush or selection.
                HayBrocha = HayBrocha And Cerrada

                If HayBrocha = False And HayLapiz = False Then Exit Sub

                If IsNothing(ShapAso) Then
                    ReDim PuntosDib(Puntos.Length - 1)
                    For X = 0 To Puntos.Length - 1
                        ' Each vertex is scaled about the box centre by EscPol times the layer
                        ' scale, then shifted by RelX/RelY; e.g. centre 5, x 10, EscPol 1, scale 2
                        ' gives 15.
                        RealX = (Puntos(X).X - CentX) * EscPol * Esc + CentX
                        RealY = (Puntos(X).Y - CentY) * EscPol * Esc + CentY

                        PuntosDib(X).X = Geo2DibX(RealX + RelX, RealY + RelY)
                        PuntosDib(X).Y = Geo2DibY(RealY + RelY, RealX + RelX)
                    Next X

                    ' A non-zero Suav draws cardinal splines with that tension, and zero draws
                    ' straight segments. Neither DrawLines nor DrawCurve adds a segment from the
                    ' last point back to the first.
                    If Suav <> 0 Then
                        If HayBrocha Then Graficos.FillClosedCurve(BrochaC, PuntosDib, FillMode.Winding, Suav)
                        If HayLapiz Then Graficos.DrawCurve(LapiY, PuntosDib, Suav)
                    Else
                        If HayBrocha Then Graficos.FillPolygon(BrochaC, PuntosDib)
                        If HayLapiz Then Graficos.DrawLines(LapiY, PuntosDib)
                    End If
                Else
                    ' Xs holds interleaved x,y values (vertex k at 2k and 2k+1), and PosY holds
                    ' the first vertex index of each part.
                    TipSha = ShapAso.PointsSHAPE(ID, Xs, PosY)
                    If TipSha = 0 Then Return

                    ' Appending ContPun + 1 as an end marker lets part k run from PosY(k) to
                    ' PosY(k+1) - 1; e.g. PosY {0,5} with ContPun 9 becomes {0,5,10}, giving parts
                    ' 0–4 and 5–9.
                    ReDim Preserve PosY(PosY.Length)
                    PosY(PosY.Length - 1) = ContPun + 1

                    For Y = 0 To PosY.Length - 2
                        rx = PosY(Y)
                        ry = PosY(Y + 1) - 1
                        ReDim PuntosDib(ry - rx)

                        For X = rx To ry
                            RealX = (Xs(2 * X) - CentX) * EscPol * Esc + CentX
                            RealY = (Xs(2 * X + 1) - CentY) * EscPol * Esc + CentY

                            PuntosDib(X - rx).X = Geo2DibX(RealX + RelX, RealY + RelY)
                            PuntosDib(X - rx).Y = Geo2DibY(RealY + RelY, RealX + RelX)
                        Next X

                        If Suav <> 0 Then
                            If HayBrocha Then Graficos.FillClosedCurve(BrochaC, PuntosDib, FillMode.Winding, Suav)
                            If HayLapiz Then Graficos.DrawCurve(LapiY, PuntosDib, Suav)
                        Else
                            If HayBrocha Then Graficos.FillPolygon(BrochaC, PuntosDib)
                            If HayLapiz Then Graficos.DrawLines(LapiY, PuntosDib)
                        End If
                    Next Y
                End If

                If Cap.VerTag = False And Cap.VerID = False Then Exit Sub

                ' The label is the Tag followed by the bracketed ID; e.g. Tag "A" with ID 7 gives
                ' "A[7]".
                If Cap.VerTag Then Labels = Tag
                If Cap.VerID Then
                    Labels = Labels & "[" & ID & "]"
                End If

                ' The label anchor starts at the unscaled box centre on screen.
                POINTCENTER.X = Geo2DibX((LMaxX + LMinX) / 2 + RelX, (LMaxY + LMinY) / 2 + RelY)
                POINTCENTER.Y = Geo2DibY((LMaxY + LMinY) / 2 + RelY, (LMaxX + LMinX) / 2 + RelX)

                ' The centre of an open line may lie off the line, so the anchor moves to the
                ' on-screen vertex nearest to it. Only PuntosDib from the last drawn part is
                ' searched, and when no vertex lies inside 0..AnchoGraf by 0..AltoGraf no label is
                ' drawn.
                If Cerrada = False Then
                    POSCENTER = -1
                    ReDim PosVis(PuntosDib.Length - 1)
                    For X = 0 To PuntosDib.Length - 1
                        If PuntosDib(X).X >= 0 And PuntosDib(X).X <= AnchoGraf Then
                            If PuntosDib(X).Y >= 0 And PuntosDib(X).Y <= AltoGraf Then
                                POSCENTER += 1
                                PosVis(POSCENTER) = X
                            End If
                        End If
                    Next X

                    If POSCENTER < 0 Then
                        Exit Sub
                    Else
                        ReDim Preserve PosVis(POSCENTER)
                    End If

                    ' MaxX and MaxY are reused here as the best squared distance and the index of
                    ' the best vertex.
                    MaxX = Single.PositiveInfinity
                    MaxY = -1
                    For X = 0 To POSCENTER
                        MinX = (PuntosDib(PosVis(X)).X - POINTCENTER.X) ^ 2
                        MinX += (PuntosDib(PosVis(X)).Y - POINTCENTER.Y) ^ 2
                        If MaxX > MinX Then
                            MaxY = PosVis(X)
                            MaxX = MinX
                        End If
                    Next X
                    POINTCENTER = PuntosDib(MaxY)
                End If

                ' The text is centred on the anchor over a WhiteSmoke rectangle of the measured
                ' text size.
                Vel = Graficos.MeasureString(Labels, Cap.Fuente)
                POINTCENTER.X = POINTCENTER.X - Vel.Width / 2
                POINTCENTER.Y = POINTCENTER.Y - Vel.Height / 2
                Graficos.FillRectangle(Brushes.WhiteSmoke, POINTCENTER.X, POINTCENTER.Y, Vel.Width, Vel.Height)
                Graficos.DrawString(Labels, Cap.Fuente, Cap.TextoBrocha, POINTCENTER)
            End Sub
            ''' <summary>
            ''' Draws only the outline of the shapefile parts with the given pen, with no EscPol,
            ''' layer scale or RelX/RelY offset, so ShapAso must be set.
            ''' </summary>
            Public Sub RedibujarLimite(Lapiz As Pen)
                Dim MinX, MaxX, MinY, MaxY, Gx, Gy As Single
                Dim ys() As Double
                Dim Ini() As Integer
                Dim Pts() As PointF
                Dim X, Y, Yi, Yf, Wd, Hg As Integer

                ' Objects with at most one point are skipped without touching Vis.
                If ContPun <= 0 Then Exit Sub

                Vis = Not Hid
                If Hid Then Exit Sub

                MaxX = Geo2DibX(LMaxX, LMinY)
                MaxY = Geo2DibY(LMaxY, LMinX)
                MinX = Geo2DibX(LMinX, LMaxY)
                MinY = Geo2DibY(LMinY, LMaxX)
                ' Gx is the screen height and Gy the screen width; boxes 4 pixels or less in
                ' either direction are skipped.
                Gx = MinY - MaxY
                Gy = MaxX - MinX
                If Gx <= 4 Or Gy <= 4 Then Exit Sub

                Vis = ObjetoVisible(LMinX, LMinY, LMaxX, LMaxY)
                If Vis = False Then Exit Sub

                ReDim Pts(ContPun)
                ShapAso.PointsSHAPE(ID, ys, Ini)
                ' Each part ends just before the next part's start, and the last one ends at
                ' ContPun; e.g. Ini {0,5} with ContPun 9 gives 0–4 and 5–9.
                For Y = 0 To Ini.Length - 1
                    Yf = Ini(Y)
                    If Y + 1 > Ini.Length - 1 Then
                        Yi = ContPun
                    Else
                        Yi = Ini(Y + 1) - 1
                    End If
                    ReDim Pts(Yi - Yf)
                    For X = Yf To Yi
                        Pts(X - Yf).X = Geo2DibX(ys(2 * X), ys(2 * X + 1))
                        Pts(X - Yf).Y = Geo2DibY(ys(2 * X + 1), ys(2 * X))
                    Next X

                    If Suav <> 0 Then
                        Graficos.DrawCurve(Lapiz, Pts, Suav)
                    Else
                        Graficos.DrawLines(Lapiz, Pts)
                    End If
                Next Y
            End Sub
            ''' <summary>
            ''' The pen and brush are the layer's (or its palette's), shared with the other objects, so
            ''' they are only released here, not disposed.
            ''' </summary>
            Public Sub Dispose()
                Lap = Nothing
                Broc = Nothing

            End Sub
            ''' <summary>
            ''' Writes ID and Tag, then, only when no shapefile is attached, the upper index (-1 for
            ''' no points) and each X,Y pair. Open must read back in the same order.
            ''' </summary>
            Public Sub Save(Archivo As Integer)
                Dim I As Integer
                Dim ds As Integer

                FilePut(Archivo, ID)
                GuardaSTR(Archivo, Tag)
                If ShapAso Is Nothing Then
                    If Puntos Is Nothing Then
                        ds = -1
                    Else
                        ds = Puntos.Length - 1
                    End If

                    FilePut(Archivo, ds)
                    For I = 0 To ds
                        FilePut(Archivo, Puntos(I).X)
                        FilePut(Archivo, Puntos(I).Y)
                    Next
                End If

            End Sub
            ''' <summary>
            ''' Reads in the order Save writes. ShapAso must be set or unset as it was when the file
            ''' was written, or the point block is skipped or misread and later fields shift.
            ''' </summary>
            Public Sub Open(Archivo As Integer)
                Dim I As Integer
                Dim ds As Integer

                FileGet(Archivo, ID)
                LeerSTR(Archivo, Tag)
                If ShapAso Is Nothing Then
                    FileGet(Archivo, ds)
                    ' A negative count means no points were saved; Puntos stays Nothing and the
                    ' limits are left untouched.
                    If ds < 0 Then
                        Puntos = Nothing
                        Puntos = Nothing
                        Exit Sub
                    End If
                    ReDim Puntos(ds)

                    ' The limits are rebuilt while the points are read, starting from
                    ' ±Single.MaxValue so the first point sets all four.
                    LMaxX = -Single.MaxValue
                    LMaxY = -Single.MaxValue
                    LMinX = Single.MaxValue
                    LMinY = Single.MaxValue
                    For I = 0 To ds
                        ReDim Preserve Puntos(I)
                        Puntos(I) = New System.Drawing.PointF(0, 0)
                        FileGet(Archivo, Puntos(I).X)
                        FileGet(Archivo, Puntos(I).Y)

                        If LMaxX < Puntos(I).X Then LMaxX = Puntos(I).X
                        If LMaxY < Puntos(I).Y Then LMaxY = Puntos(I).Y
                        If LMinX > Puntos(I).X Then LMinX = Puntos(I).X
                        If LMinY > Puntos(I).Y Then LMinY = Puntos(I).Y
                    Next
                End If

            End Sub
        End Class

        Partial Public Class PaletaEscala

            Public Const Tipo As TipoDato = TipoDato.Palalette_Scale

            Private BroFONDO As Brush
            Private Nom As String
            Private TagExt As String
            Public ID As String
            Private Cap As Capa

            Private WithEvents BorPal As PictureBox
            ''' <summary>
            ''' MaxDato and MinDato expose MaxVAL and MinVAL, and Max and Min expose MaxESC and
            ''' MinESC.
            ''' </summary>
            Protected Friend MaxVAL, MinVAL As Single
            Protected Friend MaxRAD, MinRAD As Single
            Protected Friend MaxESC, MinESC As Single
            ''' <summary>
            ''' Holds NumRan + 1 values, sized by TotalRangos.
            ''' </summary>
            Private Rango() As Single

            Private Fuen As Font
            Private Lf, Tp As Integer

            Private IniPos As Point
            Private IniUbiX, IniUbiY As Integer
            Private SelPAL As Boolean

            ''' <summary>
            ''' The setter stores the value minus one, clamped to 2..20, so the total stays between
            ''' 3 and 21; e.g. 30 becomes 21 and 1 becomes 3. A change reallocates Rango, which
            ''' loses its previous values.
            ''' </summary>
            <SRCategoryAttribute("Rangos"), Browsable(True), SRDisplayName("ProGriTxt1"), SRDescriptionAttribute("ProGriTxt96")>
            Public Property TotalRangos As Integer
                Get
                    Return NumRan + 1
                End Get
                Set(value As Integer)
                    value -= 1
                    If value > 20 Then value = 20
                    If value < 2 Then value = 2
                    If NumRan <> value Then
                        NumRan = value
                        ReDim Rango(NumRan)
                        Redibujar()
                        BoolSaveUndo = True
                        CamCONF = True
                    End If
                End Set
            End Property

            ''' <summary>
            ''' The array is stored as given, with no check that its length matches NumRan.
            ''' </summary>
            <SRCategoryAttribute("Rangos"), Browsable(False), SRDisplayName("Rangos"), SRDescriptionAttribute("ProGriTxt65")>
            Public Property Rangos As Array
                Get
                    Return Rango
                End Get
                Set(value As Array)
                    Rango = value
                    Redibujar()
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            <SRCategoryAttribute("Configuracion"), Browsable(True), SRDisplayName("ProGriTxt44"), SRDescriptionAttribute("ProGriTxt45")>
            Public Property Nombre As String
                Get
                    Return Nom
                End Get
                Set(value As String)
                    Nom = Trim(value)
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            ''' <summary>
            ''' Only a value equal to MinVAL is refused; it may still be below it, and nothing is
            ''' redrawn.
            ''' </summary>
            <SRCategoryAttribute("Rangos"), Browsable(False), SRDisplayName("ProGriTxt69"), SRDescriptionAttribute("ProGriTxt68")>
            Public Property MaxDato As Single
                Get
                    Return MaxVAL
                End Get
                Set(value As Single)
                    If value <> MinVAL Then
                        MaxVAL = value
                        CamCONF = True
                        BoolSaveUndo = True
                    End If
                End Set
            End Property

            <SRCategoryAttribute("Rangos"), Browsable(False), SRDisplayName("ProGriTxt67"), SRDescriptionAttribute("ProGriTxt66")>
            Public Property MinDato As Single
                Get
                    Return MinVAL
                End Get
                Set(value As Single)
                    If value <> MaxVAL Then
                        MinVAL = value
                        CamCONF = True
                        BoolSaveUndo = True
                    End If
                End Set
            End Property

            ''' <summary>
            ''' The new value must differ from the current one and be strictly above MinESC; e.g.
            ''' with Min 0, setting 0 or -1 is ignored.
            ''' </summary>
            <SRCategoryAttribute("Rangos"), Browsable(True), SRDisplayName("ProGriTxt69"), SRDescriptionAttribute("ProGriTxt68")>
            Public Property Max As Single
                Get
                    Return MaxESC
                End Get
                Set(value As Single)
                    If value <> MaxESC AndAlso Not (value <= MinESC) Then
                        MaxESC = value
                        Redibujar()
                        CamCONF = True
                        BoolSaveUndo = True
                    End If
                End Set
            End Property

            ''' <summary>
            ''' The reverse of Max: the value must be strictly below MaxESC.
            ''' </summary>
            <SRCategoryAttribute("Rangos"), Browsable(True), SRDisplayName("ProGriTxt67"), SRDescriptionAttribute("ProGriTxt66")>
            Public Property Min As Single
                Get
                    Return MinESC
                End Get
                Set(value As Single)
                    If value <> MinESC AndAlso Not (value >= MaxESC) Then
                        MinESC = value
                        Redibujar()
                        CamCONF = True
                        BoolSaveUndo = True
                    End If
                End Set
            End Property

            <SRCategoryAttribute("Configuracion"), Browsable(True), SRDisplayName("ProGriTxt46"), SRDescriptionAttribute("ProGriTxt47")>
            Public Property Descripcion As String
                Get
                    Return Desc
                End Get
                Set(value As String)
                    Desc = Trim(value)
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            ''' <summary>
            ''' Redibujar's result decides whether BorPal is shown. A shown box is pulled back into
            ''' the drawing area; e.g. AnchoGraf 800, width 100 and Left 750 give Left 700. The
            ''' right and bottom checks run after the left and top checks.
            ''' </summary>
            <SRCategoryAttribute("Configuracion"), Browsable(True), SRDisplayName("ProGriTxt48"), SRDescriptionAttribute("ProGriTxt95")>
            Public Property Visible As YesNo
                Get
                    Return CType(Vis, YesNo)
                End Get
                Set(value As YesNo)
                    Vis = CBool(value)
                    If Vis Then
                        BorPal.Visible = Redibujar()
                    Else
                        BorPal.Visible = False
                    End If
                    If BorPal.Visible Then
                        If BorPal.Left + BorPal.Width <= 0 Then BorPal.Left = 0
                        If BorPal.Left + BorPal.Width >= AnchoGraf Then BorPal.Left = AnchoGraf - BorPal.Width
                        If BorPal.Top + BorPal.Height >= AltoGraf Then BorPal.Top = AltoGraf - BorPal.Height
                        If BorPal.Top + BorPal.Height <= 0 Then BorPal.Top = 0
                    End If
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            <SRCategoryAttribute("Configuracion"), Browsable(False), SRDisplayName("ProGriTxt15"), SRDescriptionAttribute("ProGriTxt50")>
            Public ReadOnly Property Imagen As Image
                Get
                    Return BorPal.Image
                End Get
            End Property

            ''' <summary>
            ''' Unlike the other setters, this one does not raise BoolSaveUndo.
            ''' </summary>
            <SRCategoryAttribute("Configuracion"), Browsable(False), SRDisplayName("ProGriTxt63"), SRDescriptionAttribute("ProGriTxt64")>
            Public Property Tag As String
                Get
                    Return TagExt
                End Get
                Set(value As String)
                    TagExt = value
                    CamCONF = True
                End Set
            End Property

            <SRCategoryAttribute("Configuracion"), Browsable(True), SRDisplayName("ProGriTxt51"), SRDescriptionAttribute("ProGriTxt62")>
            Public Property Fuente As Font
                Get
                    Return Fuen
                End Get
                Set(value As Font)
                    Fuen = value
                    Redibujar()
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            <SRCategoryAttribute("Configuracion"), Browsable(False), SRDisplayName("ProGriTxt53"), SRDescriptionAttribute("ProGriTxt52")>
            Public Property CapaAsociada As Capa
                Get
                    Return Cap
                End Get
                Set(value As Capa)
                    Cap = value
                    ' The layer's font is taken only when none is set yet and a layer is given.
                    If IsNothing(Fuen) AndAlso Not IsNothing(Cap) Then Fuen = Cap.Fuente
                    CamCONF = True
                End Set
            End Property

            <SRCategoryAttribute("Configuracion"), Browsable(True), SRDisplayName("ProGriTxt13"), SRDescriptionAttribute("ProGriTxt94")>
            Public Property Figura As TipoEscala
                Get
                    Return TipRan
                End Get
                Set(value As TipoEscala)
                    TipRan = value
                    Redibujar()
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            ''' <summary>
            ''' The previous hatch brush is disposed before a new one is built with a white
            ''' foreground over ColRelleno.
            ''' </summary>
            <SRCategoryAttribute("Configuracion"), Browsable(True), SRDisplayName("ProGriTxt93"), SRDescriptionAttribute("ProGriTxt92")>
            Public Property Fondo As Color
                Get
                    Return ColRelleno
                End Get
                Set(value As Color)
                    ColRelleno = value
                    If Not IsNothing(BroFONDO) Then BroFONDO.Dispose()
                    BroFONDO = New HatchBrush(HatchStyle.BackwardDiagonal, Color.White, ColRelleno)
                    Redibujar()
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            ''' <summary>
            ''' Lf is copied to BorPal unchanged, while Top adds AreaPlano.Top to the control's
            ''' position but stores Tp without that offset.
            ''' </summary>
            <SRCategoryAttribute("Ubicacion"), Browsable(True), SRDisplayName("ProGriTxt23"), SRDescriptionAttribute("ProGriTxt61")>
            Public Property Left As Integer
                Get
                    Return Lf
                End Get
                Set(value As Integer)
                    Lf = value
                    BorPal.Left = Lf
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            <SRCategoryAttribute("Ubicacion"), Browsable(True), SRDisplayName("ProGriTxt29"), SRDescriptionAttribute("ProGriTxt60")>
            Public Property Top As Integer
                Get
                    Return Tp
                End Get
                Set(value As Integer)
                    Tp = value
                    BorPal.Top = Tp + AreaPlano.Top
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            ''' <summary>
            ''' Width and Height live only in BorPal and trigger no redraw.
            ''' </summary>
            <SRCategoryAttribute("Ubicacion"), Browsable(True), SRDisplayName("ProGriTxt59"), SRDescriptionAttribute("ProGriTxt58")>
            Public Property Width As Integer
                Get
                    Return BorPal.Width
                End Get
                Set(value As Integer)
                    BorPal.Width = value
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            <SRCategoryAttribute("Ubicacion"), Browsable(True), SRDisplayName("ProGriTxt57"), SRDescriptionAttribute("ProGriTxt56")>
            Public Property Height As Integer
                Get
                    Return BorPal.Height
                End Get
                Set(value As Integer)
                    BorPal.Height = value
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

            <SRCategoryAttribute("Rangos"), Browsable(True), SRDisplayName("ProGriTxt100"), SRDescriptionAttribute("ProGriTxt101")>
            Public Property Formato As String
                Get
                    Return FRM
                End Get
                Set(value As String)
                    FRM = value
                    Redibujar()
                    CamCONF = True
                    BoolSaveUndo = True
                End Set
            End Property

        End Class

#End Region

    End Class
End Class
