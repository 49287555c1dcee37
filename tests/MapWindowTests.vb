Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The map window's layer tree (order, delete, properties), the mouse on the map with no grid
' loaded, a view exported under a new name and the metadata editor, with zonas.shp (red) and
' encima.shp, a blue square 5..15 x 0..10 over the first of zonas' squares.
Public Class MapWindowTests
    Inherits VentanaPrincipal

    Private ReadOnly Arbol As TreeView = C("ArbolCapas")
    Private ReadOnly Pb As PictureBox = CType(C("saigConPLANO"), SAIGView).Controls.OfType(Of PictureBox)().First(Function(X) X.Name = "pbAreaGraf")

    ' Loads both shapefiles, framed in the view, and selects zonas in the layer tree.
    Private Sub Capas()
        F.LoadFiles({Zonas(), Datos.Shapefile(IO.Path.Combine(Dir, "encima"), ShapeRecord.ShapeTypes.Polygon, {Cuadro(5)})})
        SAIGView.Capas(0).Relleno = Color.Red
        SAIGView.Capas(1).Relleno = Color.Blue
        SAIGView.CentrarVentana(-5, -5, 40, 20)
        SAIGView.Redibujar(True, True, True, True, True)
        Arbol.SelectedNode = Nodos(Arbol).First(Function(N) CStr(N.Tag) = "CAPA_0")
    End Sub

    Private Function Pixel(ByVal X As Double, ByVal Y As Double) As Integer
        Application.DoEvents()
        Return CType(Pb.Image, Bitmap).GetPixel(CInt(SAIGView.Geo2DibX(X, Y)), CInt(SAIGView.Geo2DibY(Y, X))).ToArgb
    End Function

    ' A control of a window.
    Private Shared Function D(ByVal O As Object, ByVal Nombre As String) As Object
        Return O.GetType().GetProperty(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(O, Nothing)
    End Function

    ' Raises an event of a control as the window's message loop does.
    Private Shared Sub Lanza(ByVal Ctl As Control, ByVal Evento As String, ByVal E As EventArgs)
        GetType(Control).GetMethod("On" & Evento, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Ctl, {E})
    End Sub

    ' A left-button press at map point A, a move to B and the release there (click, then button-up).
    Private Sub Arrastra(ByVal A As PointF, ByVal B As PointF)
        Dim Xa As Integer = SAIGView.Geo2DibX(A.X, A.Y), Ya As Integer = SAIGView.Geo2DibY(A.Y, A.X)
        Dim Xb As Integer = SAIGView.Geo2DibX(B.X, B.Y), Yb As Integer = SAIGView.Geo2DibY(B.Y, B.X)
        Lanza(Pb, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, Xa, Ya, 0))
        Lanza(Pb, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, Xa, Ya, 0))
        Lanza(Pb, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, Xb, Yb, 0))
        Lanza(Pb, "Click", EventArgs.Empty)
        Lanza(Pb, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, Xb, Yb, 0))
        Application.DoEvents()
    End Sub

    ' Runs Accion while a timer answers the modal windows it opens: the first whose type is named
    ' Nombre is worked by Llenar (from the window's queue, so that what Llenar opens is answered
    ' too); then a message box is answered Yes, and once Llenar is over any window left open is
    ' disposed, so a refusal ends the call.
    Private Shared Sub Dialogo(ByVal Nombre As String, ByVal Llenar As Action(Of Form), ByVal Accion As Action)
        Dim Hecho As Boolean = False, Listo As Boolean = False
        Dim Reloj As New Timer With {.Interval = 100}
        AddHandler Reloj.Tick, Sub()
                                   For Each V As Form In Application.OpenForms.Cast(Of Form).Where(Function(X) X.Visible AndAlso X.Modal).ToList
                                       If Not Hecho And V.GetType.Name = Nombre Then
                                           Hecho = True
                                           V.BeginInvoke(Sub()
                                                             Try
                                                                 Llenar(V)
                                                             Finally
                                                                 Listo = True
                                                             End Try
                                                         End Sub)
                                       ElseIf Hecho And V.GetType.Name = "MessageBoxForm" Then
                                           V.DialogResult = DialogResult.Yes
                                       ElseIf Listo Then
                                           V.Dispose()
                                       End If
                                   Next
                               End Sub
        Reloj.Start()
        Try
            Accion()
        Finally
            Reloj.Dispose()
        End Try
        Assert.True(Hecho)
    End Sub

    ' Raising zonas brings it over encima on the map; lowering it puts it back under.
    <Fact>
    Public Sub SubirYBajarUnaCapa()
        Capas()
        Assert.Equal(Color.Blue.ToArgb, Pixel(7, 5))
        CType(C("btCapUp"), Button).PerformClick()
        Assert.Equal(Color.Red.ToArgb, Pixel(7, 5))
        CType(C("btCapDown"), Button).PerformClick()
        Assert.Equal(Color.Blue.ToArgb, Pixel(7, 5))
    End Sub

    ' The Delete key in the layer tree, confirmed, takes the layer off the map and the tree.
    <Fact>
    Public Sub BorrarUnaCapaConLaTecla()
        Capas()
        Dialogo("MessageBoxForm", Sub(V) V.DialogResult = DialogResult.Yes, Sub() Lanza(Arbol, "KeyUp", New KeyEventArgs(Keys.Delete)))
        Assert.Equal(0, SAIGView.Capas.Count)
        Assert.Equal("encima", SAIGView.Capas(0).Nombre)
        Assert.Equal(Color.White.ToArgb, Pixel(25, 5))
        Assert.Equal({"CAPA_0"}, Etiquetas().Where(Function(T) T.StartsWith("CAPA_")))
    End Sub

    ' The properties window shows the selected layer's box; Apply, its palette untouched, gives the
    ' layer an edit made there.
    <Fact>
    Public Sub PropiedadesDeUnaCapa()
        Capas()
        CType(C("btConProp"), Button).PerformClick()
        Dim V As frmVenConf = Application.OpenForms.OfType(Of frmVenConf).Single
        Assert.True(D(V, "gbPropCAPAS").Visible)
        Assert.False(D(V, "gbPropGrillas").Visible)
        Dim Nuevo As Boolean = Not D(V, "cbShpBorFon").Checked
        D(V, "cbShpBorFon").Checked = Nuevo
        D(V, "btRedib").PerformClick()
        Assert.Equal(Nuevo, CBool(SAIGView.Capas(0).BordeFondo))
        V.Close()
    End Sub

    ' With no grid loaded: a window dragged with the zoom tool frames the view, a drag with the pan
    ' tool moves the map with the pointer.
    <Fact>
    Public Sub ZoomYDesplazamientoConElRaton()
        Capas()
        CType(C("tsbZoomWIN"), ToolStripButton).PerformClick()
        Arrastra(New PointF(20, 0), New PointF(30, 10))
        Assert.InRange(SAIGView.Dib2GeoX(Pb.Width / 2, 0), 24.0, 26.0)
        Assert.InRange(SAIGView.Dib2GeoX(Pb.Width, 0) - SAIGView.Dib2GeoX(0, 0), 10.0, 25.0)

        CType(C("tsbMovWIN"), ToolStripButton).PerformClick()
        Dim Antes As Single = SAIGView.Dib2GeoX(0, 0)
        Arrastra(New PointF(25, 5), New PointF(27, 5))
        Assert.Equal(Antes - 2, SAIGView.Dib2GeoX(0, 0), 2)
    End Sub

    ' With no grid loaded and the select tool that loading leaves on, a click on an object selects
    ' it and its row in the layer's table; on two overlapping objects the window listing them
    ' asks which one.
    <Fact>
    Public Sub IdentificarObjetosConUnClic()
        Capas()
        If Not C("pnGridDat").Visible Then C("tsbVisDat").PerformClick()
        CType(C("tabDatos"), TabControl).SelectedIndex = 0
        F.btActDat_Click(Nothing, Nothing)
        Dim Capa As SAIGView.Capa = SAIGView.Capas(0)
        Dim Tabla As DataGrid = Capa.TablaAsociada
        Arrastra(New PointF(25, 5), New PointF(25, 5))
        Dim Fila As Integer = Tabla.CurrentRowIndex
        Assert.Equal(2.0, CDbl(CType(Tabla.DataSource, DataView)(Fila)("VALOR")))
        Assert.Equal(SAIGView.TipoSelección.Edición, Capa.CapPoliLineas(CInt(Tabla.Item(Fila, 0))).Seleccionada)

        Dim Listados As Integer = -1
        Dialogo("frmObjMul", Sub(V)
                                 Listados = CType(V, frmObjMul).IntObj
                                 D(V, "Aceptar").PerformClick()
                             End Sub, Sub() Arrastra(New PointF(7, 5), New PointF(7, 5)))
        Assert.Equal(1, Listados)
    End Sub

    ' The view exported from its menu under a name that does not exist yet is written.
    <Fact>
    Public Sub VistaExportadaConNombreNuevo()
        Capas()
        Assert.True(M("Proyecto").Save(IO.Path.Combine(Dir, "mapa.cpv")))
        F.sfdSaveFile.InitialDirectory = Dir
        Dialogo("DialogForm", Sub(V) CType(V.AcceptButton, Button).PerformClick(), Sub() CType(C("mnuEXPVisActual"), MenuItem).PerformClick())
        Dim Png As String = IO.Path.Combine(Dir, "mapa.png")
        Assert.True(IO.File.Exists(Png))
        Using B As New Bitmap(Png)
            Assert.True(B.Width > 0)
        End Using
    End Sub

    ' The metadata editor opened from the layer's metadata node closes when leaving without saving
    ' is confirmed.
    <Fact>
    Public Sub EditorDeMetadatosSeCierra()
        Capas()
        Arbol.SelectedNode = Nodos(Arbol).First(Function(N) CStr(N.Tag) = "META1CAPA_0")
        Dim Editor As Form = Nothing
        Dialogo("frmMetEdit", Sub(V)
                                  Editor = V
                                  D(V, "btCerrar").PerformClick()
                              End Sub, Sub() Lanza(Arbol, "DoubleClick", EventArgs.Empty))
        Assert.False(Editor.Visible)
        Assert.True(Editor.IsDisposed)
        Assert.Empty(Errores)
    End Sub

End Class
