Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports SAIG
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions
Imports Xunit

' The main window's map navigation, hazard (AME) toolbar and calculation tree behind the licence
' check, on the zones shapefile and an AME the test writes: three scenarios of a 4 x 2 grid over
' 0..30 x 0..10 whose intensity is 10 x scenario + node column (1..4).
Public Class MapHazardTests
    Inherits VentanaPrincipal

    Private Function Amenaza() As String
        Dim Archivo As String = IO.Path.Combine(Dir, "amenazas", "sismo.ame")
        Dim A As New AMENormal(TipoAmenaza.Sismo, 1, 1, TipoDistribucion.LogNormal, Enumeraciones.TipoVariable.IntensidadesSismo, New MetaDatosCAPRA)
        A.OpenWrite(Archivo)
        For S As Integer = 1 To 3
            Dim G As New ModGRN(Enumeraciones.TipoVariable.IntensidadesSismo, 4, 2, 0, 30, 0, 10, 1.0E+20, -1.0E+20)
            For I As Integer = 1 To 4
                For J As Integer = 1 To 2
                    G.SetZValue(I, J, 10 * S + I)
                Next
            Next
            Dim Esc As New EscenarioNormal With {.Nombre = "E" & S, .Frecuencia = 0.01}
            ReDim Esc.mvarGrids(1, 1)
            Esc.mvarGrids(1, 1) = G
            A.AddScenario(Esc)
        Next
        A.Close()
        Return Archivo
    End Function

    Private ReadOnly Property Plano As SAIGView
        Get
            Return C("saigConPLANO")
        End Get
    End Property

    ' Visible map limits {x min, y min, x max, y max}.
    Private Function Vista() As Double()
        Dim Pb As PictureBox = Plano.Controls.OfType(Of PictureBox)().First(Function(X) X.Name = "pbAreaGraf")
        Return {SAIGView.Dib2GeoX(0, Pb.Height), SAIGView.Dib2GeoY(Pb.Height, 0), SAIGView.Dib2GeoX(Pb.Width, 0), SAIGView.Dib2GeoY(0, Pb.Width)}
    End Function

    Private Sub Raton(ByVal Metodo As String, ByVal X As Integer, ByVal Y As Integer)
        Dim Pb As PictureBox = Plano.Controls.OfType(Of PictureBox)().First(Function(P) P.Name = "pbAreaGraf")
        GetType(Control).GetMethod(Metodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Pb, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Sub

    ' Zoom in shrinks the view about its centre and zoom out grows it; extents frame the layer and
    ' the grid (0..30 x 0..10); a window dragged on the map becomes the view; the window tool
    ' stays checked. Undo goes back to the view of the previous state, redo forward again.
    <Fact>
    Public Sub NavegacionYDeshacer()
        F.LoadFiles({Zonas(), Amenaza()})
        Application.DoEvents()
        C("tsbZoomEXT").PerformClick()
        Dim V0 As Double() = Vista()
        Assert.True(V0(0) <= 0.01 AndAlso V0(2) >= 29.99 AndAlso V0(1) <= 0.01 AndAlso V0(3) >= 9.99, String.Join(" ", V0))
        SAIGView.Capas(0).Relleno = Color.Red
        SAIGView.Redibujar()
        C("tsbZoomMAS").PerformClick()
        Dim V1 As Double() = Vista()
        Assert.Equal(0.8 * (V0(2) - V0(0)), V1(2) - V1(0), 3)
        Assert.Equal((V0(2) + V0(0)) / 2, (V1(2) + V1(0)) / 2, 1)
        C("mnuMen").PerformClick()
        Assert.Equal(1.2 * (V1(2) - V1(0)), Vista()(2) - Vista()(0), 3)

        C("tsbZoomWIN").PerformClick()
        Assert.True(C("tsbZoomWIN").Checked AndAlso Not C("tsbModoGraf").Checked)
        Assert.Equal(SAIGView.Comandos.ZoomVentana, Plano.Herramienta)
        Dim X1 = SAIGView.Geo2DibX(2, 2), Y1 = SAIGView.Geo2DibY(2, 2), X2 = SAIGView.Geo2DibX(8, 6), Y2 = SAIGView.Geo2DibY(6, 8)
        Raton("OnMouseDown", X1, Y1)
        Raton("OnMouseUp", X2, Y2)
        Dim V2 As Double() = Vista()
        Assert.True(V2(0) <= 2.01 AndAlso V2(2) >= 7.99 AndAlso V2(2) - V2(0) < 12, String.Join(" ", V2))

        SAIGView.Capas(0).Relleno = Color.Blue
        SAIGView.Redibujar()
        C("tsbDeshacer").PerformClick()
        Assert.Equal(V0, Vista())
        Assert.Equal(Color.Red.ToArgb, SAIGView.Capas(0).Relleno.ToArgb)
        C("tbsRehacer").PerformClick()
        Assert.Equal(V2, Vista())
    End Sub

End Class
