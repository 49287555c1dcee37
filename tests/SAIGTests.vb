Imports System.Drawing
Imports System.Windows.Forms
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The map control in a form (under Xvfb) with layers the tests write: two square polygons
' (0..10 and 20..30 by 0..10, field VALOR 1 and 2), three points, and a 3 x 3 Surfer grid over
' 0..40 x 0..20 with values 0..8.
Public Class SAIGTests
    Inherits VistaEnForma

    Private Function Pixel(X As Double, Y As Double) As Color
        Dim pb As PictureBox = Vista.Controls.OfType(Of PictureBox)().First(Function(c) c.Name = "pbAreaGraf")
        Return CType(pb.Image, Bitmap).GetPixel(CInt(SAIGView.Geo2DibX(X, Y)), CInt(SAIGView.Geo2DibY(Y, X)))
    End Function

    <Fact>
    Public Sub CapaDeShapefileConSusObjetosLimitesYTabla()
        Dim Cap As New SAIGView.Capa(Zonas(Dir))
        Assert.Equal(New Single() {0, 0, 30, 10}, New Single() {Cap.LMinX, Cap.LMinY, Cap.LMaxX, Cap.LMaxY})
        Assert.Equal(1, Cap.CapPoliLineas.Count)
        Assert.Equal(2, Cap.TablaObjetos.Rows.Count)
        Assert.Equal({"VALOR"}, Cap.NomDatos)
        Dim Pun As New SAIGView.Capa(Shapefile(IO.Path.Combine(Dir, "puntos"), ShapeRecord.ShapeTypes.Point,
                                                   {({New PointType(1, 1, 0)}), ({New PointType(5, 2, 0)}), ({New PointType(3, 9, 0)})}))
        Assert.Equal(2, Pun.CapCirculos.Count)
        Assert.Equal(-1, Pun.CapPoliLineas.Count)
        Assert.Equal(9, Pun.LMaxY)
        Dim Tri As New SAIGView.Capa(Shapefile(IO.Path.Combine(Dir, "triangulo"), ShapeRecord.ShapeTypes.Polygon,
                                                   {({New PointType(0, 0, 0), New PointType(0, 10, 0), New PointType(10, 0, 0), New PointType(0, 0, 0)})}))
        Assert.True(Tri.ShapeAsoc.PuntoDentro(0, New PointF(2, 2)))
        Assert.False(Tri.ShapeAsoc.PuntoDentro(0, New PointF(6, 6)))
        Assert.Equal({New PointF(0, 0), New PointF(0, 10), New PointF(10, 0), New PointF(0, 0)}, Tri.CapPoliLineas(0).PuntosExt)
    End Sub

    ' Redibujar fills each polygon with the layer's colour; a zoom onto the second square moves
    ' it under the centre of the view, which was blank between the squares.
    <Fact>
    Public Sub RedibujarRellenaLosPoligonosYElZoomCambiaLaVista()
        Dim Cap As New SAIGView.Capa(Zonas(Dir))
        Cap.Relleno = Color.Red
        SAIGView.Capas.Add(Cap)
        SAIGView.CentrarVentana(-5, -5, 40, 20)
        SAIGView.Redibujar()
        Assert.Equal(Color.Red.ToArgb, Pixel(5, 5).ToArgb)
        Assert.Equal(Color.White.ToArgb, Pixel(15, 5).ToArgb)
        SAIGView.CentrarVentana(New PointF(20, 0), New PointF(30, 10))
        SAIGView.Redibujar()
        Assert.Equal(Color.Red.ToArgb, Pixel(25, 5).ToArgb)
        Assert.NotEqual(Color.Red.ToArgb, Pixel(19, 5).ToArgb)
    End Sub

    ' A polygon removed from a layer drawn in memory (as the grid's isolines are) is no longer in
    ' it and no longer drawn; the other one still is. A point inserted beyond it widens its limits.
    <Fact>
    Public Sub QuitarUnaPolilineaLaSacaDeLaCapa()
        Dim Cap As New SAIGView.Capa
        Cap.Relleno = Color.Red
        For Each X As Single In {0, 20}
            Dim Pol As New SAIGView.Capa.PoliLinea(Cap)
            For Each P As PointType In Cuadro(X)
                Pol.Add(New PointF(CSng(P.X), CSng(P.Y)))
            Next
            Pol.Cerrado = True
            Cap.CapPoliLineas.Add(Pol)
        Next
        Cap.CalLimites()
        Cap.AplicarDatos()
        SAIGView.Capas.Add(Cap)
        Dim Primera As SAIGView.Capa.PoliLinea = Cap.CapPoliLineas(0)
        Dim Segunda As SAIGView.Capa.PoliLinea = Cap.CapPoliLineas(1)
        Cap.CapPoliLineas.Remove(Primera)
        Assert.Equal(0, Cap.CapPoliLineas.Count)
        Assert.Same(Segunda, Cap.CapPoliLineas(0))
        SAIGView.CentrarVentana(-5, -5, 40, 20)
        SAIGView.Redibujar()
        Assert.NotEqual(Color.Red.ToArgb, Pixel(5, 5).ToArgb)
        Assert.Equal(Color.Red.ToArgb, Pixel(25, 5).ToArgb)
        Segunda.InsertTo(1, New PointF(50, 5))
        Assert.Equal(50.0F, Segunda.MaxX)
    End Sub

    ' A Surfer grid: its palette spreads the ranges linearly from the data minimum to the
    ' maximum, and each cell is painted in the colour of its range.
    <Fact>
    Public Sub GrillaSurferConSuPaleta()
        Dim Arch As String = IO.Path.Combine(Dir, "valores.grd")
        Using w As New IO.BinaryWriter(IO.File.Create(Arch))
            w.Write("DSBB".ToCharArray)
            w.Write(CShort(3)) : w.Write(CShort(3))
            For Each v As Double In {0, 40, 0, 20, 0, 8}
                w.Write(v)
            Next
            For v As Single = 0 To 8
                w.Write(v)
            Next
        End Using
        Dim Gri As New SAIGView.Grilla(Arch)
        SAIGView.Grillas.Add(Gri)
        Gri.Visible = SAIGView.YesNo.Yes
        Dim Ran() As Single = CType(Gri.Paleta.Rangos, Single())
        Assert.Equal(10, Gri.Paleta.TotalRangos)
        For i As Integer = 0 To 9
            Assert.Equal(8 * i / 9, Ran(i), 4)
        Next
        SAIGView.CentrarVentana(-10, -10, 60, 40)
        SAIGView.Redibujar()
        ' The top right node holds 8, the top of range 8 (7.11..8)
        Assert.Equal(Gri.Paleta.Brocha(8).Color.ToArgb, Pixel(39, 19).ToArgb)
        ' A point takes the value of its nearest node.
        Assert.Equal(8, Gri(40, 20))
        Assert.Equal(0, Gri(8, 2))
    End Sub

    ' The view saved to a project file and opened again: the shapefile layer comes back with its
    ' name, fill and line colours, its colour palette with its ranges and colours, and its text
    ' with its tag. Its texts cleared, it is saved again.
    <Fact>
    Public Sub ProyectoGuardadoYAbiertoConservaCapaYPaleta()
        Dim Cap As New SAIGView.Capa(Zonas(Dir))
        Cap.Relleno = Color.Red
        Cap.Color = Color.FromArgb(10, 20, 30)
        Cap.Nombre = "Zonas"
        Cap.PalCOLOR.Rangos = New Single() {0, 1, 2, 3, 4, 5, 6, 7, 8, 9.5F}
        Cap.PalCOLOR.Brocha(3).Color = Color.Blue
        Dim Txt As New SAIGView.Capa.Texto("Centro", 5, 5, 0, 1) With {.CapaPadre = Cap, .Tag = "etiqueta"}
        Cap.CapTextos.Add(Txt)
        SAIGView.Capas.Add(Cap)
        Dim Arch As String = IO.Path.Combine(Dir, "plano.saig")
        Vista.Save(Arch, 1)
        Vista.Close()
        Assert.True(Vista.Open(Arch, 1, 3))
        Dim Leida As SAIGView.Capa = SAIGView.Capas(0)
        Assert.Equal("Zonas", Leida.Nombre)
        Assert.Equal(1, Leida.CapPoliLineas.Count)
        Assert.Equal(Color.Red.ToArgb, Leida.Relleno.ToArgb)
        Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb, Leida.Color.ToArgb)
        Assert.Equal(9.5F, CType(Leida.PalCOLOR.Rangos, Single())(9))
        Assert.Equal(Color.Blue.ToArgb, Leida.PalCOLOR.Brocha(3).Color.ToArgb)
        Assert.Equal({"etiqueta", "Centro"}, {Leida.CapTextos(0).Tag, Leida.CapTextos(0).Contenido})
        Leida.CapTextos.Clear()
        Assert.Equal(-1, Leida.CapTextos.Count)
        Vista.Save(Arch, 1)
    End Sub

End Class
