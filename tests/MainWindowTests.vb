Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The main window's project, file, view and language commands behind the licence check; handlers
' that open a file dialog are reached through the method they call with the file name.
Public Class MainWindowTests
    Inherits VentanaPrincipal

    ' Files added to a new project appear in the layer tree; a selected layer goes to the property
    ' grid and its zoom button frames it; the saved view shows the layer's fill. The project saved
    ' (as Save As does), closed and opened again through the automation class has its layers. The
    ' export (zip or folder) holds every file of the project and nothing else. Saved under another
    ' name, the project opens from that file.
    <Fact>
    Public Sub ProyectoConCapasGuardadoAbiertoYExportado()
        Dim Shp As String = Zonas(), Grd As String = Malla()
        IO.File.WriteAllText(IO.Path.Combine(Dir, "zonasB.txt"), "ajeno")
        IO.File.WriteAllText(IO.Path.Combine(Dir, "zonas_1.txt"), "resultado")
        F.LoadFiles({Shp, Grd})
        Assert.Equal(0, SAIGView.Capas.Count)
        Assert.Equal(0, SAIGView.Grillas.Count)
        Assert.Contains("CAPA_0", Etiquetas())
        Assert.Contains("GRILLA_0", Etiquetas())

        Dim Arbol As TreeView = C("ArbolCapas")
        Arbol.SelectedNode = Arbol.Nodes.Cast(Of TreeNode).First(Function(N) CStr(N.Tag) = "CAPA_0")
        Assert.Same(SAIGView.Capas(0), C("pgPropVisual").SelectedObject)
        Assert.True(C("btConProp").Enabled AndAlso C("btCapUp").Enabled)
        SAIGView.Capas(0).Relleno = Color.Red
        C("btZoomCapa").PerformClick()
        Application.DoEvents()

        Dim Png As String = IO.Path.Combine(Dir, "vista.png")
        F.ExportarVista(Png)
        Dim Pb As PictureBox = CType(C("saigConPLANO"), SAIGView).Controls.OfType(Of PictureBox)().First(Function(X) X.Name = "pbAreaGraf")
        Using B As New Bitmap(Png)
            Assert.Equal(Color.Red.ToArgb, B.GetPixel(Pb.Left + CInt(SAIGView.Geo2DibX(25, 2)), Pb.Top + CInt(SAIGView.Geo2DibY(2, 25))).ToArgb)
            Assert.NotEqual(Color.Red.ToArgb, B.GetPixel(Pb.Left + CInt(SAIGView.Geo2DibX(15, 2)), Pb.Top + CInt(SAIGView.Geo2DibY(2, 15))).ToArgb)
        End Using

        Dim Cpv As String = IO.Path.Combine(Dir, "proyecto.cpv")
        Assert.True(M("Proyecto").Save(Cpv))
        Dim Tutor As Tutoring = M("TutorOBJ")
        Assert.True(Tutor.CloseFile())
        Assert.Equal(-1, SAIGView.Capas.Count)
        Assert.DoesNotContain("CAPA_0", Etiquetas())
        Assert.True(Tutor.OpenFile(Cpv))
        Assert.Equal(Cpv, M("Proyecto").Archivo)
        Assert.Equal(Shp, SAIGView.Capas(0).ShapeAsoc.Archivo)
        Assert.Equal(Grd, SAIGView.Grillas(0).Archivo)
        Assert.Contains("CAPA_0", Etiquetas())

        Dim Zip As String = IO.Path.Combine(Dir, "exportado.zip")
        Assert.True(F.ExportarProyecto(Zip, True))
        Dim Carpeta As String = IO.Path.Combine(Dir, "carpeta")
        Assert.True(F.ExportarProyecto(Carpeta, False))
        Dim Salida As String = IO.Path.Combine(Dir, "salida")
        Assert.True(Modulo.Assembly.GetType("CAPRAGIS.modZIPs").GetMethod("UnZip").Invoke(Nothing, {Zip, Salida}))
        Dim Esperados = {"proyecto.cpv", "zonas_1.txt", "zonas.shp", "zonas.shx", "zonas.dbf", "zonas.xml", "amenazas/malla.grd"}
        For Each Destino As String In {Salida, Carpeta}
            Assert.Equal(Esperados.OrderBy(Function(X) X), IO.Directory.GetFiles(Destino, "*", IO.SearchOption.AllDirectories).Select(Function(X) X.Substring(Destino.Length + 1).Replace("\", "/")).OrderBy(Function(X) X))
            For Each A As String In Esperados
                Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(Dir, A)), IO.File.ReadAllBytes(IO.Path.Combine(Destino, A)))
            Next
        Next

        Dim Cpv2 As String = IO.Path.Combine(Dir, "copia.cpv")
        Assert.True(M("Proyecto").Save(Cpv2))
        Assert.True(F.CerrarPROYECTO())
        F.AbrirPROYECTO(Cpv2, False)
        Assert.Equal(Cpv2, M("Proyecto").Archivo)
        Assert.Equal(Shp, SAIGView.Capas(0).ShapeAsoc.Archivo)
        Assert.Contains("GRILLA_0", Etiquetas())
    End Sub

    ' The language chosen in the menu is the setting Main reads at the next start, and only its
    ' item is marked; the third item goes back to the system's language (no setting).
    <Fact>
    Public Sub IdiomaElegidoEsElQueLeeMain()
        C("mnuIdio2").PerformClick()
        Dim Tag As String = GetSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", Threading.Thread.CurrentThread.CurrentCulture.IetfLanguageTag)
        Assert.Equal("en-US", Tag)
        Assert.True(C("mnuIdio2").Checked)
        Assert.False(C("mnuIdio1").Checked)
        C("mnuIdio3").PerformClick()
        Assert.Equal("", GetSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", ""))
        Assert.True(C("mnuIdio3").Checked AndAlso Not C("mnuIdio2").Checked)
    End Sub

End Class
