Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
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
        Return Datos.Amenaza(IO.Path.Combine(Dir, "amenazas", "sismo.ame"), {0.01, 0.01, 0.01}, 4, 2, 30, 10, Function(S, I) 10 * S + I)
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

    ' The map redraws a changed view on its timer.
    Private Shared Sub Esperar()
        Dim Fin As Date = Now.AddMilliseconds(400)
        While Now < Fin
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' Raises a control's event as Windows does (the control may sit on a hidden panel).
    Private Shared Sub Invocar(ByVal Control As Control, ByVal Metodo As String, ByVal e As EventArgs)
        Control.GetType().GetMethod(Metodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(Control, {e})
    End Sub

    Private Sub Raton(ByVal Metodo As String, ByVal X As Integer, ByVal Y As Integer)
        Invocar(Plano.Controls.OfType(Of PictureBox)().First(Function(P) P.Name = "pbAreaGraf"), Metodo, New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0))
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

    ' Colour drawn on the map at a point of the view.
    Private Function ColorEn(ByVal X As Double, ByVal Y As Double) As Integer
        Dim Png As String = IO.Path.Combine(Dir, "vista.png")
        F.ExportarVista(Png)
        Dim Pb As PictureBox = Plano.Controls.OfType(Of PictureBox)().First(Function(P) P.Name = "pbAreaGraf")
        Using B As New Bitmap(Png)
            Return B.GetPixel(Pb.Left + CInt(SAIGView.Geo2DibX(X, Y)), Pb.Top + CInt(SAIGView.Geo2DibY(Y, X))).ToArgb
        End Using
    End Function

    ' The file chosen lists its scenarios, intensities and moments; applying a scenario shows its
    ' values (palette 11..34 in nine bands: 21 and 24 fall in bands 3 and 5) and the next one
    ' moves on (31 and 34: bands 7 and 8). A step typed with Enter draws isolines and the button
    ' off clears them. The scenario exported is a Surfer grid of its values.
    <Fact>
    Public Sub BarraDeAmenazas()
        F.LoadFiles({Amenaza()})
        C("tsbZoomEXT").PerformClick()
        Esperar()
        Dim G As SAIGView.Grilla = SAIGView.Grillas(0)
        Dim Esc As ToolStripComboBox = C("tscAMEEsc")
        C("tscAMEFile").SelectedIndex = -1
        C("tscAMEFile").SelectedIndex = 0
        Assert.Equal({"1 | E1", "2 | E2", "3 | E3"}, Esc.Items.Cast(Of String))
        Assert.Equal({"1"}, CType(C("tscAMEInt"), ToolStripComboBox).Items.Cast(Of String))
        Assert.Equal(0, Esc.SelectedIndex)
        Assert.True(C("tsbAMEAct").Enabled)
        Dim Bandas = Function(I As Integer) G.Paleta.Brocha(I).Color.ToArgb
        Assert.Equal(Bandas(0), ColorEn(1, 5))

        Esc.SelectedIndex = 1
        C("tsbAMEAct").PerformClick()
        Assert.Equal({1, 0, 0}, {G.Escenario, G.Intensidad, G.Momento})
        Assert.Equal(23.0, G.Valor(20, 5))
        Assert.Equal(Bandas(3), ColorEn(1, 5))
        Assert.Equal(Bandas(5), ColorEn(29, 5))
        C("tsbAMESig").PerformClick()
        Assert.Equal(2, G.Escenario)
        Assert.Equal(2, Esc.SelectedIndex)
        Assert.Equal(Bandas(7), ColorEn(1, 5))
        Assert.Equal(Bandas(8), ColorEn(29, 5))

        Dim Paso As ToolStripTextBox = C("tstAMEPaso")
        Dim Isolineas = Function() CType(GetType(SAIGView.Grilla).GetField("CapIso", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(G), SAIGView.Capa).CapPoliLineas.Count
        Paso.Text = "0.5"
        Invocar(Paso.TextBox, "OnKeyUp", New KeyEventArgs(Keys.Enter))
        Assert.True(C("tsbAMElin").Checked)
        Assert.Equal(0.5F, G.Paso)
        Assert.True(Isolineas() >= 0)
        C("tsbAMElin").PerformClick()
        Assert.Equal(0.0F, G.Paso)
        Assert.Equal(-1, Isolineas())

        Dim Grd As String = IO.Path.Combine(Dir, "escenario.grd")
        Assert.True(F.ExportarEscenario(Grd))
        Using L As New IO.BinaryReader(IO.File.OpenRead(Grd))
            Assert.Equal("DSBB", New String(L.ReadChars(4)))
            Assert.Equal({4S, 2S}, {L.ReadInt16, L.ReadInt16})
            L.ReadBytes(48)
            Assert.Equal({31.0F, 32.0F, 33.0F, 34.0F, 31.0F, 32.0F, 33.0F, 34.0F}, Enumerable.Range(0, 8).Select(Function(K) L.ReadSingle))
        End Using
        Assert.Empty(Errores)
    End Sub

    ' Scenarios "1;3" of the hazard panel's file, the first intensity and every moment give the
    ' animation two frames, rendered at once. Double-clicking a result field of the calculation
    ' tree colours its layer by that field (the result table joined to the layer), a hazard node puts
    ' it into the calculation and the scenarios node sets that kind of analysis.
    <Fact>
    Public Sub AnimacionYArbolDelCalculo()
        F.LoadFiles({Zonas(), Amenaza()})
        CType(C("cbArcAME"), ComboBox).SelectedIndex = 0
        C("cbEscAME").Text = "1;3"
        C("cbIntAME").Text = "PRIMERA"
        C("cbMomAME").Text = ""
        Dim DirApp As String = M("DIR_APP")
        For I As Integer = 0 To 2
            IO.File.Delete(DirApp & "\SalGraf" & I & ".tmp")
        Next
        Invocar(C("btAniAme"), "OnClick", EventArgs.Empty)
        Dim Ani As frmAniAME = F.OwnedForms.OfType(Of frmAniAME).Single
        Invocar(Ani, "OnActivated", EventArgs.Empty)
        Assert.Equal(New Integer(,) {{0, 2}, {0, 0}, {0, 0}}, Ani.CombGraf)
        Assert.True(IO.File.Exists(DirApp & "\SalGraf1.tmp") And Not IO.File.Exists(DirApp & "\SalGraf2.tmp"))
        Ani.Close()

        Dim Sh As New Shape
        Sh.OpenCreate(IO.Path.Combine(Dir, "zonas_Riesgo"), ShapeRecord.ShapeTypes.Polygon, {Nothing, New DBFFieldDescriptor("ID", "N"c, 5, 0), New DBFFieldDescriptor("PERDIDA", "N"c, 10, 2)})
        For I As Integer = 0 To 1
            Dim D As New DBFRecord(True, 2)
            D.Valor(1) = I
            D.Valor(2) = 100 * I
            Sh.AddRecord(D, New ShapeRecord(ShapeRecord.ShapeTypes.Polygon))
        Next
        Sh.Close()
        SAIGView.Capas(0).Infraestructura = True
        SAIGView.Capas(0).SelRiesgo = True
        SAIGView.Grillas(0).Visible = SAIGView.YesNo.No
        M("Proyecto").MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo
        M("Proyecto").Totalcálculo = 1
        F.VINCULAR_RESULTADOS()
        F.CrearArbolProyACT()
        Dim Arbol As TreeView = C("tvExpCal")
        Dim Nodo As TreeNode = Arbol.Nodes.Find("RESULTADOS_CAP_0_COLDAT_PERDIDA(TOT)", True).Single
        Invocar(Arbol, "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(Nodo, MouseButtons.Left, 2, 0, 0))
        Assert.Equal("PERDIDA(TOT)", SAIGView.Capas(0).FondoAsoc)
        C("tsbZoomEXT").PerformClick()
        Esperar()
        Assert.NotEqual(ColorEn(5, 5), ColorEn(25, 5))
        Nodo = Arbol.Nodes.Find("AMENAZA_0", True).Single
        Invocar(Arbol, "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(Nodo, MouseButtons.Left, 2, 0, 0))
        Assert.Equal(SAIGView.YesNo.Yes, SAIGView.Grillas(0).SelRiesgo)
        Nodo = Arbol.Nodes.Find("MULTI-RIESGO_1", True).Single
        Invocar(Arbol, "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(Nodo, MouseButtons.Left, 2, 0, 0))
        Assert.Equal(ClsProyCAPRA.TipoRiesgo.SinEscenario, M("Proyecto").MultiRiesgo)
        Assert.Empty(Errores)
    End Sub

End Class
