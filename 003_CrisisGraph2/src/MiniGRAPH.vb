Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Global.WELTEZO.MiniGraph

    ''' <summary>
    ''' Small X-Y curve plot: collects curves and axis settings, then draws them with axes, grid,
    ''' tick labels and titles on a GraficaWELTEZO sized to a PictureBox. Curve arrays are read from
    ''' index 1, as GraficaWELTEZO.DibujaPolilinea reads them.
    ''' </summary>
    Public Class MiniGRAPH

        ''' <summary>
        ''' One stored curve: pen width, colour and the point arrays, whose slot 0 is never read.
        ''' </summary>
        Private Structure Curva
            Dim Ancho As Integer
            Dim Color As Color
            Dim X() As Double
            Dim Y() As Double
        End Structure

        ''' <summary>
        ''' Curves are drawn in the order they were added, so a later curve is painted over an
        ''' earlier one.
        ''' </summary>
        Private Curvas As New List(Of Curva)
        Private AnchoEje As Integer = 1
        Private ColorEje As Color = Color.Black
        Private ColorFondo As Color = Color.White
        Private TituloX As String = ""
        Private TituloY As String = ""
        Private FmtX As String = "G"
        Private FmtY As String = "G"
        ''' <summary>
        ''' Rebuilt on every DibujaENPictureBox call and kept afterwards, so BM is Nothing before
        ''' the first drawing and is the last drawing after it.
        ''' </summary>
        Private Graf As Crisis.Graph2.GraficaWELTEZO

        Public ReadOnly Property BM() As Bitmap
            Get
                If Graf Is Nothing Then Return Nothing
                Return Graf.BM
            End Get
        End Property

        ''' <summary>
        ''' This and the other setters only store a value; it takes effect on the next
        ''' DibujaENPictureBox.
        ''' </summary>
        Public Sub setAnchoEje(ByVal Ancho As Integer)
            AnchoEje = Ancho
        End Sub

        Public Sub setColorEje(ByVal C As Color)
            ColorEje = C
        End Sub

        Public Sub setColorFondo(ByVal C As Color)
            ColorFondo = C
        End Sub

        Public Sub setTitutloX(ByVal T As String)
            TituloX = T
        End Sub

        Public Sub setTitutloY(ByVal T As String)
            TituloY = T
        End Sub

        Public Sub setFmtX(ByVal F As String)
            FmtX = F
        End Sub

        Public Sub setFmtY(ByVal F As String)
            FmtY = F
        End Sub

        ''' <summary>
        ''' Only points 1 to the smaller of UBound(X) and UBound(Y) are drawn.
        ''' </summary>
        Public Sub AddCurva(ByVal Ancho As Integer, ByVal C As Color, ByVal X As Double(), ByVal Y As Double())
            Curvas.Add(New Curva With {.Ancho = Ancho, .Color = C, .X = X, .Y = Y})
        End Sub

        ''' <summary>
        ''' Draws every curve on a bitmap of the PictureBox's size and shows it there. Rejilla draws
        ''' the grid lines, Etiquetas the tick labels and titles; LogX/LogY use base-10 axes (values
        ''' that are not positive are left out).
        ''' </summary>
        Public Sub DibujaENPictureBox(ByVal P As PictureBox, ByVal Rejilla As Boolean, ByVal Etiquetas As Boolean, ByVal LogX As Boolean, ByVal LogY As Boolean)
            ' At least 10 pixels per side, so a collapsed box still gets a bitmap.
            Dim W As Integer = Math.Max(P.ClientSize.Width, 10), H As Integer = Math.Max(P.ClientSize.Height, 10)
            Dim Xmin As Double = Double.MaxValue, Xmax As Double = Double.MinValue
            Dim Ymin As Double = Double.MaxValue, Ymax As Double = Double.MinValue
            Dim Cs As New List(Of Curva)
            For Each C As Curva In Curvas
                ' Extra points of the longer array are ignored. For example, X(0..5) and Y(0..4)
                ' give n = 4.
                Dim n As Integer = Math.Min(UBound(C.X), UBound(C.Y))
                Dim XX(n) As Double, YY(n) As Double, k As Integer = 0
                For i As Integer = 1 To n
                    ' A skipped point is left out rather than ending the curve, so the polyline
                    ' joins its neighbours across the gap.
                    If (LogX And C.X(i) <= 0) Or (LogY And C.Y(i) <= 0) Then Continue For
                    k += 1
                    XX(k) = If(LogX, Math.Log10(C.X(i)), C.X(i))
                    YY(k) = If(LogY, Math.Log10(C.Y(i)), C.Y(i))
                    Xmin = Math.Min(Xmin, XX(k)) : Xmax = Math.Max(Xmax, XX(k))
                    Ymin = Math.Min(Ymin, YY(k)) : Ymax = Math.Max(Ymax, YY(k))
                Next
                ' The arrays are trimmed to the k kept points. With k = 0 only slot 0 remains and
                ' the curve draws nothing.
                ReDim Preserve XX(k) : ReDim Preserve YY(k)
                Cs.Add(New Curva With {.Ancho = C.Ancho, .Color = C.Color, .X = XX, .Y = YY})
            Next
            ' Min above max means no point was kept in any curve, so a unit square is used
            ' instead.
            If Xmin > Xmax Then Xmin = 0 : Xmax = 1 : Ymin = 0 : Ymax = 1
            Dim nX As Integer, nY As Integer, DX As Double, DY As Double
            ' The tick loops below use nX and DX from LimGraf, placing ticks at Xmin + k·DX.
            Crisis.Graph2.Graficas.LimGraf(Xmin, Xmax, nX, DX)
            Crisis.Graph2.Graficas.LimGraf(Ymin, Ymax, nY, DY)

            ' Margins in pixels for the labels; the logical window is widened so that the data
            ' range falls on the inner rectangle.
            Dim Fuente As New Font("Arial", 8)
            ' The left and bottom margins leave room for the tick labels and the titles.
            Dim ML As Integer = If(Etiquetas, 60, 8), MB As Integer = If(Etiquetas, 36, 8), MR As Integer = 12, MT As Integer = 10
            If W - ML - MR < 10 Then ML = 0 : MR = 0
            If H - MB - MT < 10 Then MB = 0 : MT = 0
            ' Ex and Ey are data units per pixel of the inner rectangle. For example, W = 400 with
            ' margins 60 + 12 leaves 328 pixels; for data 0..3.28, Ex = 0.01 and the window runs
            ' from -0.6 to 3.40.
            Dim Ex As Double = (Xmax - Xmin) / Math.Max(W - ML - MR, 1), Ey As Double = (Ymax - Ymin) / Math.Max(H - MB - MT, 1)
            Graf = New Crisis.Graph2.GraficaWELTEZO(Xmin - ML * Ex, Xmax + MR * Ex, Ymin - MB * Ey, Ymax + MT * Ey, W, H, ColorFondo, Fuente)

            For k As Integer = 0 To nX - 1
                Dim x As Double = Xmin + k * DX
                ' Grid lines span only the data range, not the margins.
                If Rejilla Then Graf.DibujaLinea(x, Ymin, x, Ymax, Color.LightGray, 1, DashStyle.Dash)
                If Etiquetas Then
                    ' On a log axis the tick sits at the exponent and the label shows the value: x
                    ' = 2 prints 100 with "G".
                    Dim T As String = Format(If(LogX, 10 ^ x, x), FmtX)
                    Graf.DibujaLetrero(T, Graf.LogToPixX(x) - Graf.SacaAnchoTexto(T) / 2, Graf.LogToPixY(Ymin) + 2)
                End If
            Next
            For k As Integer = 0 To nY - 1
                Dim y As Double = Ymin + k * DY
                If Rejilla Then Graf.DibujaLinea(Xmin, y, Xmax, y, Color.LightGray, 1, DashStyle.Dash)
                If Etiquetas Then
                    Dim T As String = Format(If(LogY, 10 ^ y, y), FmtY)
                    ' Clamped at 0 so that a wide label does not start off the left edge.
                    Graf.DibujaLetrero(T, Math.Max(Graf.LogToPixX(Xmin) - Graf.SacaAnchoTexto(T) - 2, 0), Graf.LogToPixY(y) - Graf.SacaAlturaTexto(T) / 2)
                End If
            Next
            ' The axes lie on Ymin and Xmin and are drawn after the grid, so they cover it.
            Graf.DibujaLinea(Xmin, Ymin, Xmax, Ymin, ColorEje, AnchoEje, DashStyle.Solid)
            Graf.DibujaLinea(Xmin, Ymin, Xmin, Ymax, ColorEje, AnchoEje, DashStyle.Solid)
            If Etiquetas Then
                Graf.DibujaLetrero(TituloX, (W - Graf.SacaAnchoTexto(TituloX)) / 2, H - Graf.SacaAlturaTexto(TituloX) - 2)
                Using G As Graphics = Graphics.FromImage(Graf.BM)
                    ' MeasureString's width is the title's length before rotation. Shifting down
                    ' by half of it centres the rotated text, which reads bottom to top.
                    G.TranslateTransform(2, (H + G.MeasureString(TituloY, Fuente).Width) / 2)
                    G.RotateTransform(-90)
                    G.DrawString(TituloY, Fuente, Brushes.Black, 0, 0)
                End Using
            End If
            ' Curves come last so they lie over the grid and the axes.
            For Each C As Curva In Cs
                ' Because the arrays are 1-based, UBound equals the number of kept points.
                Graf.DibujaPolilinea(C.X, C.Y, UBound(C.X), C.Color, CShort(C.Ancho))
            Next
            Graf.DibujaAPictureBox(P)
        End Sub

    End Class

End Namespace
