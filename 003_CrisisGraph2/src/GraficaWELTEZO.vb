' Renders plots and maps into an off-screen bitmap (BM) through a logical window that is mapped
' onto a pixel rectangle. The logical rectangle is stored with Top set to the largest y, so y
' grows upward on screen while pixel rows grow downward. Raster painters such as DibujaGRN and
' DibujaModTopo visit every pixel and map it back to logical space with PixToLogX and PixToLogY.
' Vector painters map logical points to pixels and draw through a short-lived Graphics on BM.
' GrafGral drives three instances, a plot and two label strips, after giving them one shared
' logical scale. The picture reaches the screen only when DibujaAPictureBox hands BM to a
' PictureBox.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Crisis.Geometry
Imports WELTEZO.FileTypes

<Serializable()> _
<CLSCompliant(True)> _
Public Class GraficaWELTEZO


    ''' <summary>
    ''' Logical window. Left and Right are the x range, but Top holds the maximum y and Bottom the
    ''' minimum y, so Height is negative; every coordinate conversion relies on this sign to flip
    ''' the y axis.
    ''' </summary>
    Private mvarEscLogica As RectangleF
    ''' <summary>
    ''' Pixel rectangle. The constructors always set its origin to (0,0), so the conversions that
    ''' ignore its Left and Top still agree with those that add them.
    ''' </summary>
    Private mvarEscPixels As Rectangle
    Private mvarBackColor As Color
    Private mvarFont As Font
    ''' <summary>
    ''' Brush for text drawn by DibujaLetrero. Every constructor sets it to black.
    ''' </summary>
    Private mvarBrush As Brush
    ''' <summary>
    ''' Target of every drawing call. It is public, so callers and other instances (see GrafGral)
    ''' draw on it or display it directly.
    ''' </summary>
    Public BM As Bitmap
    ''' <summary>
    ''' Shared event, so one handler receives it from every instance. DibujaShape raises it every
    ''' 500 records so that a caller can repaint during long drawings.
    ''' </summary>
    Public Shared Event Refresca()

    ''' <summary>
    ''' Builds a 1x1 instance whose logical window is x 0..1 and y 0..1, with the y axis already
    ''' inverted. No font is set, so the text measuring and drawing methods need a constructor that
    ''' supplies one.
    ''' </summary>
    Public Sub New()
        mvarEscLogica = New RectangleF
        mvarEscPixels = New Rectangle
        mvarBackColor = New Color
        mvarEscLogica = RectangleF.FromLTRB(0, 1, 1, 0)
        mvarEscPixels = New Rectangle(0, 0, 1, 1)
        mvarBackColor = Color.Aqua
        mvarBrush = Brushes.Black
        BM = New Bitmap(1, 1)
    End Sub


    ''' <summary>
    ''' Sizes BM to width x height and clears it to the new background colour, so drawing can start
    ''' at once.
    ''' </summary>
    Public Sub New(ByVal zoom As BoundingBox, ByVal width As Integer, ByVal height As Integer, ByVal newBackCOlor As Color, ByVal newFont As Font)
        mvarEscLogica = New RectangleF
        mvarEscPixels = New Rectangle
        mvarBackColor = New Color
        ' The y extremes are passed swapped (Ymax as the top) to keep the inverted-y convention
        ' used by LogToPixY and PixToLogY.
        mvarEscLogica = RectangleF.FromLTRB(zoom.Xmin, zoom.Ymax, zoom.Xmax, zoom.Ymin)
        mvarEscPixels = New Rectangle(0, 0, width, height)
        mvarBackColor = newBackCOlor
        mvarFont = newFont
        mvarBrush = Brushes.Black
        BM = New Bitmap(mvarEscPixels.Width, mvarEscPixels.Height)
        Me.ClearBM()
    End Sub

    ''' <summary>
    ''' Same as the BoundingBox constructor, but the limits are given one by one. The Double values
    ''' are narrowed to Single when stored.
    ''' </summary>
    Public Sub New(ByVal xMin As Double, ByVal xMax As Double, ByVal yMin As Double, ByVal yMax As Double, ByVal width As Integer, ByVal height As Integer, ByVal newBackCOlor As Color, ByVal newFont As Font)
        mvarEscLogica = New RectangleF
        mvarEscPixels = New Rectangle
        mvarBackColor = New Color
        mvarEscLogica = RectangleF.FromLTRB(xMin, yMax, xMax, yMin)
        mvarEscPixels = New Rectangle(0, 0, width, height)
        mvarBackColor = newBackCOlor
        mvarFont = newFont
        mvarBrush = Brushes.Black
        BM = New Bitmap(mvarEscPixels.Width, mvarEscPixels.Height)
        Me.ClearBM()
    End Sub
    Public ReadOnly Property EscalaLogica() As RectangleF
        Get
            EscalaLogica = mvarEscLogica
        End Get
    End Property

    Public ReadOnly Property EscalaPixels() As Rectangle
        Get
            EscalaPixels = mvarEscPixels
        End Get
    End Property

    ''' <summary>
    ''' Setting the colour does not repaint BM. It takes effect on the next ClearBM.
    ''' </summary>
    Public Property BackColor() As Color
        Get
            BackColor = mvarBackColor
        End Get
        Set(ByVal value As Color)
            mvarBackColor = value
        End Set
    End Property

    Public ReadOnly Property Font() As Font
        Get
            Font = mvarFont
        End Get
    End Property


    ''' <summary>
    ''' Paints a grid model pixel by pixel. Each pixel centre is mapped to logical space, and only
    ''' pixels inside the grid are touched, so pixels outside keep what BM already held. Z is
    ''' interpolated bicubically and coloured across the grid's Zlo..Zhi range.
    ''' </summary>
    Public Sub DibujaGRN(ByVal malla As ModGRN, ByVal colStruc As ColorStructure, Optional ByVal blending As Byte = 0)
        Dim ZVal As Double
        Dim puntoLog As New PointType
        Dim col1 As Color, col2 As Color
        If BM Is Nothing Then
            BM = New Bitmap(EscalaPixels.Width, EscalaPixels.Height)
        End If
        For kX As Integer = 0 To EscalaPixels.Width - 1
            For kY As Integer = 0 To EscalaPixels.Height - 1
                puntoLog.x = PixToLogX(kX)
                puntoLog.y = PixToLogY(kY)
                If malla.InsideGrid(puntoLog) Then
                    ZVal = malla.GetZValue(puntoLog, TipoInterpolacion.Bicubica)
                    col1 = colStruc.GetColor(ZVal, malla.Zhi, malla.Zlo)
                    ' When blending is above zero, the new colour is mixed with the existing
                    ' pixel, weighting the new colour by blending/255. When blending is 0, the
                    ' existing pixel is simply replaced.
                    If blending > 0 Then
                        ' col2 color anterior 
                        col2 = BM.GetPixel(kX, kY)
                        ' Integer division truncates each term. Example: blending 128, new R 200,
                        ' old R 100 gives 200*128\255 = 100 plus 100*127\255 = 49, so R is 149.
                        ' Alpha always comes from the new colour.
                        Dim red As Integer = ((CInt(col1.R) * blending) \ 255) + ((col2.R * (255 - blending)) \ 255)
                        Dim green As Integer = ((CInt(col1.G) * blending) \ 255) + ((col2.G * (255 - blending)) \ 255)
                        Dim blue As Integer = ((CInt(col1.B) * blending) \ 255) + ((col2.B * (255 - blending)) \ 255)
                        col1 = Color.FromArgb(col1.A, red, green, blue)
                    End If
                    ' col1 nuevo color 
                    BM.SetPixel(kX, kY, col1)
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Draws the grid as flat cells, each coloured by the value at its lower-left node. Grid lines
    ''' and axis numbers can be drawn on top. The xLabel and yLabel arguments are not drawn here.
    ''' </summary>
    Public Sub DibujaGRNCuadros(ByVal grd As ModGRN, ByVal colStruc As ColorStructure, ByVal drawLines As Boolean, ByVal drawNumbers As Boolean, ByVal xLabel As String, ByVal yLabel As String)

        Dim punto1 As PointType
        Dim punto2 As PointType, ZVal As Double, nx As Integer, ny As Integer
        Dim i As Integer, j As Integer, colorVal As Color, anchoTexto As Double, alturaTexto As Double
        Dim XEtiq As Integer, YEtiq As Integer, nombreEtiq As String

        If BM Is Nothing Then
            BM = New Bitmap(EscalaPixels.Width, EscalaPixels.Height)
        End If

        nx = grd.Nx : ny = grd.Ny
        ' Node indices are 1-based. Only nx-1 by ny-1 cells exist, because each cell reaches one
        ' node further to the right and one node further up.
        For i = 1 To nx - 1
            For j = 1 To ny - 1
                punto1 = grd.GetCoordinates(i, j)
                ' The cell's opposite corner is one grid step away. DibujaRectangulo then orders
                ' the corners in pixel space.
                punto2 = New PointType(punto1.x + grd.Dx, punto1.y + grd.Dy, 0)
                ZVal = CDbl(grd.GetZ(i, j))
                colorVal = colStruc.GetColor(ZVal, grd.Zhi, grd.Zlo)
                DibujaRectangulo(punto1.x, punto1.y, punto2.x, punto2.y, colorVal)
            Next
        Next

        If drawLines Then
            ' AxisColor is passed as Nothing, so DibujaLineasDeReferencia falls back to its
            ' default colour.
            DibujaLineasDeReferencia(grd.Xlo, grd.Xhi, grd.Nx, grd.Ylo, grd.Yhi, grd.Ny, Nothing, 1, System.Drawing.Drawing2D.DashStyle.Dash)
        End If

        ' The numbers skip the first node on each axis. X values are rounded to integers and
        ' centred under their column at the bottom edge. Y values use two decimals and sit 2 px
        ' from the left edge, centred on their row.
        If drawNumbers Then
            For i = 2 To nx - 1
                punto1 = grd.GetCoordinates(i, 1)
                nombreEtiq = Format(punto1.x, "0")
                anchoTexto = Me.SacaAnchoTexto(nombreEtiq)
                alturaTexto = Me.SacaAlturaTexto(nombreEtiq)
                XEtiq = Me.LogToPixX(punto1.x)
                Me.DibujaLetrero(nombreEtiq, XEtiq - anchoTexto / 2, EscalaPixels.Height - alturaTexto)
            Next

            For j = 2 To ny - 1
                punto1 = grd.GetCoordinates(1, j)
                nombreEtiq = Format(punto1.y, "0.00")
                anchoTexto = Me.SacaAnchoTexto(nombreEtiq)
                alturaTexto = Me.SacaAlturaTexto(nombreEtiq)
                YEtiq = Me.LogToPixY(punto1.y)
                Me.DibujaLetrero(nombreEtiq, 2, YEtiq - alturaTexto / 2)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps Z to a colour on a fixed six-stop ramp: white, cyan-like, dark green, yellow, orange,
    ''' red. The ramp stops sit at fractions 0, 0.1, 0.3, 0.6, 0.8 and 1 of the Zmin..Zmax range.
    ''' The colour is interpolated linearly between neighbouring stops, and alpha is always 200.
    ''' </summary>
    Public Function SacaColor(ByVal Z As Double, ByVal Zmax As Double, ByVal Zmin As Double) As Color
        Dim cRojo As Double, cVerde As Double, cAzul As Double
        Dim res As Color, AlfaVal As Byte, RojoVal As Byte, AzulVal As Byte, VerdeVal As Byte
        Dim ColUnidad As Integer, Faux As Double
        Const NtrCol = 5
        Dim ColMax(6, 3) As Integer, Fpry(6) As Double
        ColMax(1, 1) = 255 : ColMax(1, 2) = 255 : ColMax(1, 3) = 255
        ColMax(2, 1) = 0 : ColMax(2, 2) = 200 : ColMax(2, 3) = 200
        ColMax(3, 1) = 0 : ColMax(3, 2) = 128 : ColMax(3, 3) = 64
        ColMax(4, 1) = 255 : ColMax(4, 2) = 255 : ColMax(4, 3) = 0
        ColMax(5, 1) = 255 : ColMax(5, 2) = 128 : ColMax(5, 3) = 0
        ColMax(6, 1) = 255 : ColMax(6, 2) = 0 : ColMax(6, 3) = 0

        ' Equal limits would divide by zero below. Widening the range by 1 sends every Z to a
        ' defined fraction instead.
        If Zmin = Zmax Then Zmax = Zmin + 1

        Fpry(1) = 0
        Fpry(2) = 0.1
        Fpry(3) = 0.3
        Fpry(4) = 0.6
        Fpry(5) = 0.8
        Fpry(6) = 1

        ' The fraction is clamped to 0..1, so values outside the range take the end colours.
        ' Because Fpry(6) is 1, the search below never runs past index 6.
        Faux = (Z - Zmin) / (Zmax - Zmin)
        If Faux < 0 Then Faux = 0
        If Faux > 1 Then Faux = 1

        ' Finds the first stop whose fraction is at least Faux. The result is interpolated between
        ' that stop and the one before it. A fraction of 0 stops at index 2 and so yields pure
        ' stop 1.
        For ColUnidad = 2 To NtrCol + 1
            If Faux <= Fpry(ColUnidad) Then Exit For
        Next ColUnidad
        ' Per-channel slope across the chosen segment. Example: Faux 0.2 picks index 3, and green
        ' goes from 200 to 128 over 0.2, a slope of -360.
        cRojo = (ColMax(ColUnidad, 1) - ColMax(ColUnidad - 1, 1)) / (Fpry(ColUnidad) - Fpry(ColUnidad - 1))
        cVerde = (ColMax(ColUnidad, 2) - ColMax(ColUnidad - 1, 2)) / (Fpry(ColUnidad) - Fpry(ColUnidad - 1))
        cAzul = (ColMax(ColUnidad, 3) - ColMax(ColUnidad - 1, 3)) / (Fpry(ColUnidad) - Fpry(ColUnidad - 1))

        ' Continuing the example: green is 200 - 360*0.1 = 164 and blue is 200 - 680*0.1 = 132,
        ' with red 0. Storing a Double into a Byte rounds the value.
        RojoVal = ColMax(ColUnidad - 1, 1) + cRojo * (Faux - Fpry(ColUnidad - 1))
        VerdeVal = ColMax(ColUnidad - 1, 2) + cVerde * (Faux - Fpry(ColUnidad - 1))
        AzulVal = ColMax(ColUnidad - 1, 3) + cAzul * (Faux - Fpry(ColUnidad - 1))
        AlfaVal = 200
        res = Color.FromArgb(AlfaVal, RojoVal, VerdeVal, AzulVal)
        SacaColor = res
    End Function


    ''' <summary>
    ''' Assigns BM as the PictureBox image, so later repaints of the control show it. It also paints
    ''' BM immediately through a temporary Graphics, for instant feedback.
    ''' </summary>
    Public Sub DibujaAPictureBox(ByVal P As PictureBox)
        Dim G As System.Drawing.Graphics
        G = P.CreateGraphics()
        ' The bitmap object itself is assigned, so drawing later on BM changes what the control
        ' shows on its next repaint.
        P.Image = BM
        G.DrawImage(Me.BM, 0, 0)
        G.Dispose()
    End Sub

    ''' <summary>
    ''' Draws only the outline of the triangle, using its vertices 1 to 3 (1-based) and closing back
    ''' to vertex 1.
    ''' </summary>
    Public Sub DibujaTriangulo(ByVal Tr As Triangulo, ByVal ColorFrontera As Color, ByVal Ancho As Short)
        Dim Pluma As New Pen(ColorFrontera)
        Pluma.Width = Ancho
        Dim G As Graphics
        G = Graphics.FromImage(BM)
        Dim p1 As Point = LogToPix(Tr.Vertice(1).x, Tr.Vertice(1).y)
        Dim p2 As Point = LogToPix(Tr.Vertice(2).x, Tr.Vertice(2).y)
        Dim p3 As Point = LogToPix(Tr.Vertice(3).x, Tr.Vertice(3).y)
        G.DrawLine(Pluma, p1, p2)
        G.DrawLine(Pluma, p2, p3)
        G.DrawLine(Pluma, p3, p1)
        G.Dispose()
        Pluma.Dispose()
    End Sub

    ''' <summary>
    ''' X and Y are 1-based: points 1..N are read, so each array needs at least N+1 elements.
    ''' </summary>
    Public Sub DibujaPolilinea(ByVal X As Double(), ByVal Y As Double(), ByVal N As Integer, _
        ByVal ColorFrontera As Color, ByVal Ancho As Short)
        Dim i As Integer
        Dim Pluma As New Pen(ColorFrontera)
        Dim G As Graphics
        ' With fewer than two points there is no segment to draw, so the pen is released and
        ' nothing is drawn.
        If N < 2 Then Pluma.Dispose() : Exit Sub
        Dim p1 As Point
        Dim p2 As Point
        Pluma.Width = Ancho
        G = Graphics.FromImage(BM)
        ' Each segment starts where the previous one ended, so every point after the first is
        ' converted only once.
        p1 = LogToPix(X(1), Y(1))
        For i = 2 To N
            p2 = LogToPix(X(i), Y(i))
            G.DrawLine(Pluma, p1, p2)
            p1.X = p2.X : p1.Y = p2.Y
        Next
        G.Dispose()
        Pluma.Dispose()
    End Sub

    ''' <summary>
    ''' Draws shape records onto BM with the caller's pen. The caller keeps ownership of the pen, so
    ''' it is not disposed here. Records with parts become connected segments, and single-point
    ''' records become small ellipses. Any other shape type draws nothing.
    ''' </summary>
    Public Sub DibujaShape(ByVal Sh As Shape, ByVal pluma As Pen)
        Dim i As Integer, j As Integer, k As Integer
        Dim p1 As PointType, p2 As PointType
        Dim pP1 As Point, pP2 As Point
        Dim Pasos As Integer = 500
        Dim G As Graphics
        G = Graphics.FromImage(BM)
        Select Case Sh.ShapeType
            ' Multi-part line and polygon types. Each part is walked as an open chain of its own
            ' points, and no closing segment is added.
            Case 3, 13, 5, 15
                For i = 1 To Sh.NumRecords
                    Sh.LeeRecordSHP(i)
                    For j = 1 To Sh.RecordSHP.NumParts
                        ' k starts at 1, so the first step joins the first point to itself. That
                        ' draws at most a dot before the real segments begin.
                        p1 = Sh.RecordSHP.GetPoint(1, j)
                        pP1 = LogToPix(p1.x, p1.y)
                        For k = 1 To Sh.RecordSHP.NumPointsOfPart(j)
                            p2 = Sh.RecordSHP.GetPoint(k, j)
                            pP2 = LogToPix(p2.x, p2.y)
                            ' A segment is drawn when either end lies in the logical window.
                            ' Segments that cross the window with both ends outside are skipped.
                            If DentroCuadro(p1, EscalaLogica) Or DentroCuadro(p2, EscalaLogica) Then
                                G.DrawLine(pluma, pP1.X, pP1.Y, pP2.X, pP2.Y)
                            End If
                            p1.IgualaCon(p2)
                            pP1.X = pP2.X : pP1.Y = pP2.Y 'presupone que el primer y último punto son el mismo
                        Next
                    Next
                    ' Refreshes every 500 records, counted over all records whether or not they
                    ' were visible.
                    If (i Mod Pasos) = 0 Then RaiseEvent Refresca()
                Next
            ' Point types. Each record contributes its first point, read with part index 0.
            Case 1, 11, 21
                For i = 1 To Sh.NumRecords
                    Sh.LeeRecordSHP(i)
                    p1 = Sh.RecordSHP.GetPoint(1, 0)
                    If DentroCuadro(p1, EscalaLogica) Then
                        pP1 = LogToPix(p1.x, p1.y)
                        ' The 2x2 ellipse has its top-left corner at the point, not its centre.
                        ' Here the refresh fires only when the 500th record itself is visible.
                        G.DrawEllipse(pluma, pP1.X, pP1.Y, 2, 2)
                        If (i Mod Pasos) = 0 Then RaiseEvent Refresca()
                    End If
                Next
        End Select
        G.Dispose()
    End Sub

    ''' <summary>
    ''' The product of the distances to the two opposite edges is positive only when the value lies
    ''' beyond both edges. This makes the test work with the inverted Top/Bottom of the logical
    ''' window. Points on an edge count as inside.
    ''' </summary>
    Public Shared Function DentroCuadro(ByVal P As PointType, ByVal Cuadro As RectangleF) As Boolean
        If (P.x - Cuadro.Left) * (P.x - Cuadro.Right) > 0 Then
            DentroCuadro = False : Exit Function
        End If
        If (P.y - Cuadro.Top) * (P.y - Cuadro.Bottom) > 0 Then
            DentroCuadro = False : Exit Function
        End If
        DentroCuadro = True
    End Function


    ''' <summary>
    ''' Changes only the logical window. The pixel size and the contents of BM stay as they are, so
    ''' earlier drawings are not rescaled.
    ''' </summary>
    Public Sub PonEscalaLogica(ByVal x1 As Double, ByVal x2 As Double, ByVal y1 As Double, ByVal y2 As Double)
        mvarEscLogica = RectangleF.FromLTRB(x1, y2, x2, y1)
    End Sub

    ''' <summary>
    ''' Draws a polygon from 1-based arrays (points 1..N) into a 0-based point array. When filling
    ''' is requested, the fill is drawn before the outline, so the border stays visible. The method
    ''' does nothing when BM is missing.
    ''' </summary>
    Public Sub DibujaPoligonoArray(ByVal x As Double(), ByVal y As Double(), ByVal N As Integer, ByVal ColorFrontera As Color, _
     ByVal ColorRelleno As Color, ByVal Ancho As Short, ByVal Hatch As Boolean, ByVal Relleno As Boolean)
        If BM Is Nothing Then Exit Sub
        Dim Pluma As New Pen(ColorFrontera)
        Dim Tinta As Color
        Dim ColPoli(N - 1) As Point
        Pluma.Width = Ancho
        Dim i As Integer
        Dim G As Graphics
        G = Graphics.FromImage(BM)
        For i = 1 To N
            ColPoli(i - 1) = LogToPix(x(i), y(i))
        Next
        If Relleno Then
            ' The fill tint keeps the fill colour's RGB at alpha 20, a faint wash.
            Tinta = Color.FromArgb(alpha:=20, red:=CType(ColorRelleno.R, Integer), green:=CType(ColorRelleno.G, Integer), blue:=CType(ColorRelleno.B, Integer))
            If Hatch Then
                ' With hatching, the dotted grid uses the full fill colour over the faint tint as
                ' background. Winding mode also fills self-overlapping regions.
                Dim BrochaTh As New HatchBrush(HatchStyle.DottedGrid, ColorRelleno, Tinta)
                G.FillPolygon(BrochaTh, ColPoli, FillMode.Winding)
                BrochaTh.Dispose()
            Else
                Dim BrochaSol As New SolidBrush(Tinta)
                G.FillPolygon(BrochaSol, ColPoli, FillMode.Winding)
                BrochaSol.Dispose()
            End If
        End If
        G.DrawPolygon(Pluma, ColPoli)
        G.Dispose()
        Pluma.Dispose()
    End Sub

    ''' <summary>
    ''' Same as DibujaPoligonoArray, but vertices come from the polygon's 1-based Vertice list. The
    ''' fill colour is used exactly as given, including its own alpha.
    ''' </summary>
    Public Sub DibujaPoligono(ByVal Poli As Poligono, ByVal ColorFrontera As Color, _
     ByVal ColorRelleno As Color, ByVal Ancho As Short, ByVal Hatch As Boolean, ByVal Relleno As Boolean)

        If BM Is Nothing Then Exit Sub
        Dim Pluma As New Pen(ColorFrontera)
        Dim ColPoli(Poli.NVer - 1) As Point
        Pluma.Width = Ancho
        Dim i As Integer
        Dim G As Graphics
        G = Graphics.FromImage(BM)
        For i = 1 To Poli.NVer
            ColPoli(i - 1) = LogToPix(Poli.Vertice(i).x, Poli.Vertice(i).y)
        Next
        If Relleno Then
            If Hatch Then
                ' Here the hatch background is transparent, so what lies under the polygon shows
                ' through between the dots.
                Dim BrochaTh As New HatchBrush(HatchStyle.DottedGrid, ColorRelleno, Color.Transparent)
                G.FillPolygon(BrochaTh, ColPoli, FillMode.Winding)
                BrochaTh.Dispose()
            Else
                Dim BrochaSol As New SolidBrush(ColorRelleno)
                G.FillPolygon(BrochaSol, ColPoli, FillMode.Winding)
                BrochaSol.Dispose()
            End If
        End If
        G.DrawPolygon(Pluma, ColPoli)
        G.Dispose()
        Pluma.Dispose()
    End Sub

    ''' <summary>
    ''' Colours a topography model in two passes. The first pass samples every pixel bilinearly and
    ''' tracks the minimum and maximum of the valid altitudes. The second pass colours all pixels
    ''' against that range, so the colour scale fits what is actually visible.
    ''' </summary>
    Public Sub DibujaModTopo(ByVal topo As ModTopo, ByVal cl As ColorStructure)
        If BM Is Nothing Then
            BM = New Bitmap(EscalaPixels.Width, EscalaPixels.Height)
        End If

        ' VB upper bounds give Width+1 by Height+1 cells, so the last row and column are never
        ' read. Pixels outside the grid or with NaN altitude keep 0 and are coloured as altitude
        ' 0.
        Dim matrix(EscalaPixels.Width, EscalaPixels.Height) As Double
        Dim P As New PointType
        Dim zVal As Double
        ' Starts from opposite extremes, so the first valid sample sets both limits. If no pixel
        ' yields a value, the limits stay inverted.
        Dim zmax As Double = -1.0E+20, zmin As Double = 1.0E+20
        Dim colorVal As Color
        For kX As Integer = 0 To EscalaPixels.Width - 1
            P.x = PixToLogX(kX)
            For kY As Integer = 0 To EscalaPixels.Height - 1
                P.y = PixToLogY(kY)
                If topo.GeneralHeader.InsideGrid(P) Then
                    zVal = topo.SacaAltitud(P, TipoInterpolacion.Bilineal)
                    If Not Double.IsNaN(zVal) Then
                        matrix(kX, kY) = zVal
                        zmin = Math.Min(zVal, zmin)
                        zmax = Math.Max(zVal, zmax)
                    End If
                End If
            Next
        Next

        ' Every pixel is rewritten, including pixels outside the grid, which replaces whatever BM
        ' held before.
        For kX As Integer = 0 To EscalaPixels.Width - 1
            For kY As Integer = 0 To EscalaPixels.Height - 1
                zVal = matrix(kX, kY)
                colorVal = cl.GetColor(zVal, zmax, zmin)
                BM.SetPixel(kX, kY, colorVal)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Draws a line between two logical points with the given colour, width and dash style. The
    ''' ByRef arguments are only read.
    ''' </summary>
    Public Sub DibujaLinea(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, _
        ByVal CC As Color, ByVal Ancho As Integer, ByVal Estilo As DashStyle)
        Dim Pluma As New Pen(CC)
        Pluma.Width = Ancho
        Pluma.DashStyle = Estilo
        Dim G As Graphics
        G = Graphics.FromImage(BM)
        Dim PA As Point
        Dim PB As Point
        ' Same mapping as LogToPix: the pixel origin is not added, and Double-to-Integer
        ' assignment rounds. Negative logical height flips y.
        PA.X = (x1 - mvarEscLogica.Left) * mvarEscPixels.Width / mvarEscLogica.Width
        PA.Y = (y1 - mvarEscLogica.Top) * mvarEscPixels.Height / mvarEscLogica.Height
        PB.X = (x2 - mvarEscLogica.Left) * mvarEscPixels.Width / mvarEscLogica.Width
        PB.Y = (y2 - mvarEscLogica.Top) * mvarEscPixels.Height / mvarEscLogica.Height
        G.DrawLine(Pluma, PA, PB)
        G.Dispose()
        Pluma.Dispose()

    End Sub

    ' Dibujo personalizable de lineas de referencia
    Public Sub DibujaLineasDeReferencia(ByVal Xi As Double, ByVal Xf As Double, ByVal Nex As Integer, ByVal Yi As Double, ByVal Yf As Double, ByVal Ney As Integer, Optional ByVal AxisColor As Color = Nothing, Optional ByVal axisWidth As Integer = 1, Optional ByVal axisStyle As System.Drawing.Drawing2D.DashStyle = _
    System.Drawing.Drawing2D.DashStyle.Dash)
        ' Draws Nex evenly spaced vertical lines from Xi to Xf and Ney horizontal lines from Yi to
        ' Yf. Example: Xi 0, Xf 10, Nex 6 gives spacing 2 and lines at 0, 2, 4, 6, 8 and 10.
        Dim k As Integer
        Dim YMin As Double, YMax As Double, XMin As Double, XMax As Double
        Dim DiffY As Double, DiffX As Double
        ' An empty (default) colour stands for "not given", and Chocolate is used instead.
        If AxisColor = Nothing Then AxisColor = Color.Chocolate
        ' Spacing divides the span into count-1 gaps, so the first and last lines land exactly on
        ' the ends.
        DiffY = (Yf - Yi) / (Ney - 1)
        DiffX = (Xf - Xi) / (Nex - 1)
        For k = 1 To Nex
            XMin = Xi + (k - 1) * (DiffX)
            YMax = Yf
            ' Vertical lines start at the window's Bottom, which holds its minimum y, and run up
            ' to Yf. Horizontal lines likewise start at the window's left edge and run to Xf.
            YMin = Me.EscalaLogica.Bottom
            Me.DibujaLinea(XMin, YMin, XMin, YMax, AxisColor, axisWidth, axisStyle)
        Next k
        For k = 1 To Ney
            YMin = Yi + (k - 1) * (DiffY)
            XMax = Xf
            XMin = Me.EscalaLogica.Left
            Me.DibujaLinea(XMin, YMin, XMax, YMin, AxisColor, axisWidth, axisStyle)
        Next

    End Sub

    ''' <summary>
    ''' Fills a disc of diameter Ancho pixels centred on the logical point. Integer halving keeps
    ''' the centre within one pixel for odd sizes.
    ''' </summary>
    Public Sub DibujaCirculo(ByRef x1 As Double, ByRef y1 As Double, ByVal CC As Color, ByVal Ancho As Integer)
        Dim PI As Point
        Dim Pbrocha As New SolidBrush(CC)
        Dim G As Graphics
        G = Graphics.FromImage(BM)
        PI = LogToPix(x1, y1)
        G.FillEllipse(Pbrocha, PI.X - Ancho \ 2, PI.Y - Ancho \ 2, Ancho, Ancho)
        G.Dispose()
        Pbrocha.Dispose()
    End Sub

    ''' <summary>
    ''' Fills an axis-aligned rectangle between two logical corners. It expects x1 &lt; x2 and y1
    ''' &lt; y2.
    ''' </summary>
    Public Sub DibujaRectangulo(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByVal cc As Color)
        Dim pi1 As Point, pi2 As Point
        Dim Pbrocha As New SolidBrush(cc)

        Dim G As Graphics
        G = Graphics.FromImage(BM)
        pi1 = LogToPix(x1, y1)
        pi2 = LogToPix(x2, y2)
        ' Because y is flipped, the higher logical corner (y2) gives the smaller pixel row, so it
        ' becomes the top.
        G.FillRectangle(Pbrocha, Rectangle.FromLTRB(pi1.X, pi2.Y, pi2.X, pi1.Y))
        G.Dispose()
        Pbrocha.Dispose()
    End Sub

    ''' <summary>
    ''' Picks round tick values covering YgMin..YgMax and draws them as labels 2 px from the left
    ''' edge. Yi, Yf and N are returned to the caller as the first tick, the last tick and the tick
    ''' count.
    ''' </summary>
    Public Sub DibujaEscalaVer(ByVal YgMin As Double, ByVal YgMax As Double, ByRef Yi As Double, _
       ByRef Yf As Double, ByRef N As Integer)

        Dim y As Double, etiqY As String, pixX1Etiq As Double, pixX2Etiq As Double, pixY1Etiq As Double
        Dim Incr As Double, KontY As Integer, XEtiq As Double, YEtiq As Integer, AlturaTexto As Double

        Dim formato As String = "G"
        Incr = 1
        ' Starting from step 1, the step is halved while there are fewer than 5 ticks and doubled
        ' while there are more than 11. Example: 0..30 gives N=32 at step 1, 17 at step 2, then 9
        ' at step 4, with ticks 0, 4, ..., 32. Int floors, so Yi never exceeds YgMin.
        Do
            Yi = Incr * Int(YgMin / Incr) 'Y A que número "redondo"(1|4|7|10 * m3/s empezar a poner etiquetas
            Yf = Incr * (Int(YgMax / Incr) + 1) 'Y A que número "redondo"(1|4|7|10 * m3/s terminar las etiquetas
            N = Int((Yf - Yi) / Incr) + 1
            ' Equal limits stop the search at once, because no step size can change N there.
            If (N >= 5 And N <= 11) Or YgMin = YgMax Then Exit Do
            If N < 5 Then Incr = Incr / 2
            If N > 11 Then Incr = Incr * 2
        Loop
        XEtiq = 2
        For KontY = 1 To N
            y = Yi + (KontY - 1) * Incr
            etiqY = Format(y, formato)
            pixX1Etiq = XEtiq
            YEtiq = LogToPixY(y)
            AlturaTexto = Me.SacaAlturaTexto(etiqY)
            ' Centres the label on its tick row. pixX2Etiq holds the label's bottom edge.
            pixY1Etiq = YEtiq - AlturaTexto / 2
            pixX2Etiq = YEtiq + AlturaTexto / 2
            ' A label is skipped unless it fits vertically inside the pixel rectangle, so end
            ' ticks near the border may show no text.
            If pixY1Etiq >= EscalaPixels.Top And pixX2Etiq <= EscalaPixels.Bottom Then _
                Me.DibujaLetrero(etiqY, pixX1Etiq, pixY1Etiq)

        Next KontY
    End Sub

    ''' <summary>
    ''' Horizontal counterpart of DibujaEscalaVer, using the same 5-to-11 tick search. Labels are
    ''' centred on their tick column, 2 px above the bottom edge.
    ''' </summary>
    Public Sub DibujaEscalaHor(ByVal XgMin As Double, ByVal XgMax As Double, ByRef Xi As Double, ByRef Xf As Double, ByRef N As Integer)
        Dim x As Double, etiqX As String, pixX1Etiq As Double, pixY1Etiq As Double, pixY2Etiq As Double
        Dim Incr As Double, KontX As Integer, XEtiq As Integer, AnchoTexto As Double

        Incr = 1.0
        Do
            Xi = Incr * Int(XgMin / Incr) 'A que número "redondo" empezar a poner etiquetas
            Xf = Incr * (Int(XgMax / Incr) + 1) 'A que número "redondo" terminar las etiquetas
            N = Int((Xf - Xi) / Incr + 1)
            If (N >= 5 And N <= 11) Or XgMin = XgMax Then Exit Do
            If N < 5 Then Incr = Incr / 2
            If N > 11 Then Incr = Incr * 2
        Loop
        For KontX = 1 To N
            x = Xi + (KontX - 1) * Incr
            etiqX = CStr(x)
            ' pixY2Etiq is the label's top row, chosen so the text ends 2 px above the bottom of
            ' the bitmap.
            pixY2Etiq = Me.EscalaPixels.Height - Me.SacaAlturaTexto(etiqX) - 2
            XEtiq = LogToPixX(x)
            AnchoTexto = Me.SacaAnchoTexto(etiqX)
            ' pixX1Etiq and pixY1Etiq are the label's left and right edges. A label is drawn only
            ' if both edges lie within the pixel rectangle.
            pixX1Etiq = XEtiq - AnchoTexto / 2
            pixY1Etiq = XEtiq + AnchoTexto / 2
            If pixX1Etiq >= EscalaPixels.Left And pixY1Etiq <= EscalaPixels.Right Then _
                Me.DibujaLetrero(etiqX, pixX1Etiq, pixY2Etiq)
            x = x + Incr
        Next KontX
    End Sub


    ''' <summary>
    ''' Fills BM with the current background colour. Nothing happens if there is no bitmap.
    ''' </summary>
    Public Sub ClearBM()
        If BM IsNot Nothing Then
            Dim G As Graphics
            G = Graphics.FromImage(BM)
            G.Clear(mvarBackColor)
            G.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Measures text with the stored font through a Graphics on BM, so both BM and a font are
    ''' needed. Callers use the result to centre labels.
    ''' </summary>
    Public Function SacaAlturaTexto(ByVal A As String) As Double
        Dim G As Graphics
        G = Graphics.FromImage(BM)
        Dim L As New SizeF
        L = G.MeasureString(A, mvarFont)
        G.Dispose()
        SacaAlturaTexto = L.Height
    End Function

    Public Function SacaAnchoTexto(ByVal A As String) As Double
        Dim L As New SizeF
        Using G As Graphics = Graphics.FromImage(BM)
            L = G.MeasureString(A, mvarFont)
        End Using
        SacaAnchoTexto = L.Width
    End Function

    ''' <summary>
    ''' Draws text in the stored font and brush, with the top-left corner at the given pixel
    ''' position. Logical coordinates must be converted first.
    ''' </summary>
    Public Sub DibujaLetrero(ByVal A As String, ByVal x1enPixels As Double, ByVal y1enPixels As Double)
        Dim G As Graphics
        G = Graphics.FromImage(BM)
        G.DrawString(A, mvarFont, mvarBrush, x1enPixels, y1enPixels)
        G.Dispose()
    End Sub

    ''' <summary>
    ''' Converts a logical point to pixels with y inverted. Example: y range 0..10 and height 100
    ''' give Top 10 and Height -10, so y 2.5 maps to (2.5-10)*100/(-10) = 75.
    ''' </summary>
    Public Function LogToPix(ByVal x1 As Double, ByVal y1 As Double) As Point
        Dim P As New Point
        P.X = (x1 - mvarEscLogica.Left) * mvarEscPixels.Width / mvarEscLogica.Width
        P.Y = (y1 - mvarEscLogica.Top) * mvarEscPixels.Height / mvarEscLogica.Height
        LogToPix = P
    End Function

    ''' <summary>
    ''' Same x mapping as LogToPix, plus the pixel rectangle's left offset. The result is rounded to
    ''' Integer.
    ''' </summary>
    Public Function LogToPixX(ByVal X As Double) As Integer
        LogToPixX = (X - mvarEscLogica.Left) * mvarEscPixels.Width / mvarEscLogica.Width + mvarEscPixels.Left
    End Function

    Public Function LogToPixY(ByVal Y As Double) As Integer
        Dim resInt As Integer
        resInt = (Y - mvarEscLogica.Top) * mvarEscPixels.Height / mvarEscLogica.Height + mvarEscPixels.Top
        LogToPixY = resInt
    End Function

    ''' <summary>
    ''' Inverse of LogToPixX. Example: x range 0..10 over 100 px gives pixel 50 as x 5. Pixel 0 maps
    ''' to the left edge.
    ''' </summary>
    Public Function PixToLogX(ByVal K As Integer) As Double
        Dim resInt As Double
        resInt = (K - mvarEscPixels.Left) * mvarEscLogica.Width / mvarEscPixels.Width + mvarEscLogica.Left
        PixToLogX = resInt
    End Function

    ''' <summary>
    ''' Inverse of LogToPixY. Pixel row 0 maps to Top, the maximum y, and rows move toward the
    ''' minimum y as K grows.
    ''' </summary>
    Public Function PixToLogY(ByVal K As Integer) As Double
        Dim resInt As Double
        resInt = (K - mvarEscPixels.Top) * mvarEscLogica.Height / mvarEscPixels.Height + mvarEscLogica.Top
        PixToLogY = resInt
    End Function

    ''' <summary>
    ''' Plots the 1-based series X(1..N), Y(1..N) on this instance. GHor receives the x labels and
    ''' GVer the y labels, each in its own bitmap. Either axis can be logarithmic. The return value
    ''' is 0 on success, 1 when log-x bounds are negative, and 2 when log-y bounds are not positive.
    ''' </summary>
    Public Function GrafGral(ByRef GHor As GraficaWELTEZO, ByRef GVer As GraficaWELTEZO, _
                                ByVal X As Double(), ByVal Y As Double(), ByVal N As Integer, _
                                ByVal BanLogX As Boolean, ByVal BanLogY As Boolean, ByVal ColorCurva As Color, _
                                ByVal Ancho As Short, ByVal ColorLineas As Color, ByVal Escala As Boolean) As Short
        Dim i As Integer, j As Integer
        Dim Xmin As Double, Xmax As Double, Ymin As Double, Ymax As Double
        Dim nDivY As Integer, nDivX As Integer, Xdiv As Double, Ydiv As Double
        Dim G As Graphics, GVer1 As Graphics, GHor1 As Graphics, etiqueta As String, Tamano As SizeF
        Dim YUnoPix As Double, XPixAxis As Double, XUnoPix As Double, YPixAxis As Double
        Dim XL As Double, XH As Double, Yl As Double, YH As Double, l As Integer
        Dim Vx As Point, Vy As Point, BrochaNegra As Brush = Brushes.Black
        Dim etiqx As String = "0.###", etiqY As String = "0.###"
        Dim XLog(N) As Double, YLog(N) As Double
        Dim n_axis_y As Integer
        ' Ticks use up to three decimals on linear axes and scientific notation on log axes.
        GrafGral = 0 'Valor de retorno inicializado como OK

        If BanLogX Then
            etiqx = "0E+00"
        End If
        If BanLogY Then
            etiqY = "0E+00"
        End If

        ' When Escala is set, the data limits are found and handed to the Graficas helpers. From
        ' this point the shown code treats the resulting limits as base-10 exponents on log axes,
        ' and the divisions as counts and steps.
        If Escala Then
            Xmin = 1.0E+20 : Xmax = -1.0E+20 : Ymin = 1.0E+20 : Ymax = -1.0E+20
            For i = 1 To N
                If BanLogX Then
                    ' On a log x axis, only positive X values set the minimum, because their
                    ' logarithms are the only ones that exist.
                    If X(i) > 0 Then Xmin = Math.Min(X(i), Xmin)
                Else
                    Xmin = Math.Min(X(i), Xmin)
                End If
                If BanLogY Then
                    Ymin = Math.Min(Y(i), Ymin)
                Else
                    Ymin = Math.Min(Y(i), Ymin)
                End If
                Xmax = Math.Max(X(i), Xmax)
                Ymax = Math.Max(Y(i), Ymax)
            Next i
            If BanLogX Then
                If Xmax < 0 Or Xmin < 0 Then
                    GrafGral = 1
                    Exit Function
                End If
                Graficas.LimGrafLog(Xmin, Xmax, nDivX, Xdiv)
            Else
                Graficas.LimGraf(Xmin, Xmax, nDivX, Xdiv)
            End If
            If BanLogY Then
                If Ymax <= 0 Or Ymin <= 0 Then
                    GrafGral = 2
                    Exit Function
                End If
                Graficas.LimGrafLog(Ymin, Ymax, nDivY, Ydiv)
            Else
                Graficas.LimGraf(Ymin, Ymax, nDivY, Ydiv)
            End If

            ' All three instances get the same logical scale, so the ticks in the label strips
            ' line up with the grid lines in the plot.
            Me.PonEscalaLogica(Xmin, Xmax, Ymin, Ymax)
            GHor.PonEscalaLogica(Xmin, Xmax, Ymin, Ymax)
            GVer.PonEscalaLogica(Xmin, Xmax, Ymin, Ymax)

        End If
        ' The three Graphics objects are created before drawing and all disposed at the end.
        ' Labels go to the strips, while the plot lines go through DibujaLinea.
        G = Graphics.FromImage(Me.BM) 'G es el objeto Grafiko sobre la BM
        GHor1 = Graphics.FromImage(GHor.BM) 'GHor1 es el objeto Grafiko sobre la BM de la gráfica horizontal
        GVer1 = Graphics.FromImage(GVer.BM) 'GVer1 es el objeto Grafiko sobre la BM de la gráfica Vertical
        If Escala Then
            ' Only interior divisions get a grid line and label. The first and last are skipped
            ' because they coincide with the plot edges.
            For j = 2 To nDivY - 1
                YPixAxis = (j - 1) * Ydiv + Ymin
                Me.DibujaLinea(Xmin, YPixAxis, Xmax, YPixAxis, ColorLineas, 1, DashStyle.Solid)
                Vy = GVer.LogToPix(Xmin, YPixAxis)
                YUnoPix = YPixAxis  ' Valor real para meter al GVer, que calcula su propio logaritmo 
                ' On a log axis the position is an exponent, so the label shows 10 raised to it.
                If BanLogY Then YUnoPix = CSng(10 ^ YPixAxis) ' Valor en unidades logarítmicas para las líneas de referencia
                etiqueta = Format(YUnoPix, etiqY)
                Tamano = GVer1.MeasureString(etiqueta, GVer.Font)
                ' Each y label is centred horizontally in the vertical strip and vertically on its
                ' tick's pixel row.
                GVer1.DrawString(etiqueta, GVer.Font, BrochaNegra, (GVer.EscalaPixels.Width - Tamano.Width) / 2, Vy.Y - Tamano.Height / 2)
            Next j
            ' X grid lines and labels likewise cover the interior divisions only. Each label is
            ' centred on its tick column in the horizontal strip.
            n_axis_y = nDivX - 1
            For j = 2 To n_axis_y
                XPixAxis = (j - 1) * Xdiv + Xmin
                Me.DibujaLinea(XPixAxis, Ymin, XPixAxis, Ymax, ColorLineas, 1, DashStyle.Solid)
                Vx = GHor.LogToPix(XPixAxis, Ymax)
                XUnoPix = XPixAxis ' El valor real para meter al GHor que calcula su propio logaritmo 
                If BanLogX Then XUnoPix = CSng(10 ^ XPixAxis) ' Valor en unidades logarítmicas para las líneas de referencia
                etiqueta = Format(XUnoPix, etiqx)
                Tamano = GHor1.MeasureString(etiqueta, GHor.Font)
                GHor1.DrawString(etiqueta, GHor.Font, BrochaNegra, Vx.X - Tamano.Width / 2, _
                    (GHor.EscalaPixels.Height - Tamano.Height) / 2)
            Next j


            '       Pone 8 divisiones log a cada potencia de 10
            If BanLogX Then
                ' Steps one decade at a time from Xmin, adding log10(2) through log10(9). This
                ' draws the eight minor lines inside each decade. The same is done for y below.
                For XL = Xmin To Xmax - 1
                    For XH = 2 To 9
                        XUnoPix = XL + CSng(Math.Log10(XH))
                        Me.DibujaLinea(XUnoPix, Ymin, XUnoPix, Ymax, ColorLineas, 1, DashStyle.Solid)
                    Next XH
                Next XL
            End If
            If BanLogY Then
                For Yl = Ymin To Ymax - 1
                    For YH = 2 To 9
                        YUnoPix = Yl + CSng(Math.Log10(YH))
                        Me.DibujaLinea(Xmin, YUnoPix, Xmax, YUnoPix, ColorLineas, 1, DashStyle.Solid)
                    Next YH
                Next Yl
            End If

        End If
        ' En esta fase se organizan los puntos para dibujar la gráfica
        For l = 1 To N
            ' On a log x axis, non-positive X values are placed at Xmin, the left edge, instead of
            ' being dropped.
            If BanLogX Then
                If X(l) > 0 Then
                    XLog(l) = CSng(Math.Log10(X(l)))
                Else
                    XLog(l) = Xmin
                End If
            Else
                XLog(l) = X(l)
            End If
        Next l
        For l = 1 To N
            If BanLogY Then
                ' Y values are turned into exponents too. CSng narrows the logarithm to single
                ' precision.
                YLog(l) = CSng(Math.Log10(Y(l)))
            Else
                YLog(l) = Y(l)
            End If
        Next l

        ' Two or more points are drawn as a polyline. A single point is drawn as a disc 10 px
        ' wide.
        If N >= 2 Then
            DibujaPolilinea(XLog, YLog, N, ColorCurva, Ancho)
        Else
            DibujaCirculo(XLog(1), YLog(1), ColorCurva, 10)
        End If
        G.Dispose()
        GHor1.Dispose()
        GVer1.Dispose()
    End Function

End Class
