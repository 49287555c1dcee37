Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The main window's project, file, view and language commands behind the licence check (Main and
' SysCAPRA are never called): the window is built with Main's steps, as StartTests does; handlers
' that open a file dialog are reached through the method they call with the file name. Data
' written by the test: a shapefile of two squares (0..10 and 20..30 by 0..10) with its metadata,
' and a 3 x 3 Surfer grid over 100..140 x 0..20 in a folder of its own.
Public Class MainWindowTests
    Implements IDisposable

    Private Shared ReadOnly Modulo As Type = GetType(frmPrincipal).Assembly.GetType("CAPRAGIS.ModPrincipal")
    Private ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "h12_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Proyectos(,) As String = GetAllSettings("CAPRASIG", "PROYECTOS")
    Private ReadOnly Lenguaje As String = GetSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", "")
    Private F As frmPrincipal
    ' Load reads the print margins, which Mono refuses on a machine with no printer; the window's
    ' exceptions are kept here instead of opening Mono's error dialog.
    Private ReadOnly Errores As New List(Of Exception)
    Private ReadOnly Anota As Threading.ThreadExceptionEventHandler = Sub(o, ev) Errores.Add(ev.Exception)

    Private Shared Function M(ByVal Nombre As String) As Object
        Dim C = Modulo.GetField(Nombre)
        Return If(C IsNot Nothing, C.GetValue(Nothing), Modulo.GetProperty(Nombre).GetValue(Nothing))
    End Function

    Private Shared Sub Fija(ByVal Nombre As String, ByVal Valor As Object)
        Dim C = Modulo.GetField(Nombre)
        If C IsNot Nothing Then C.SetValue(Nothing, Valor) Else Modulo.GetProperty(Nombre).SetValue(Nothing, Valor)
    End Sub

    Private Function C(ByVal Nombre As String) As Object
        Return GetType(frmPrincipal).GetProperty(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(F, Nothing)
    End Function

    ' Main's steps after the licence check, up to its window loop.
    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "amenazas"))
        SAIGView.Capas.Clear()
        SAIGView.Grillas.Clear()
        Fija("DIR_APP", IO.Path.GetDirectoryName(GetType(frmPrincipal).Assembly.Location))
        Fija("PansCons", Nothing)
        AddHandler Application.ThreadException, Anota
        F = New frmPrincipal
        Fija("FrmPrin", F)
        Fija("BaseMotor", C("saigConPLANO").MotorConexionDatos)
        C("PicTmp").BackgroundImage = New Bitmap(120, 120, Imaging.PixelFormat.Format24bppRgb)
        Fija("GrfTmp", Graphics.FromImage(C("PicTmp").BackgroundImage))
        Fija("TutorOBJ", New Tutoring)
        F.CrearArbolDatos()
        F.CrearArbolProyectos()
        SAIGView.VistaAerea = New SAIGView.VisAer(C("pbVisAerea"))
        Fija("Proyecto", New ClsProyCAPRA(C("saigConPLANO")))
        C("saigConPLANO").Herramienta = SAIGView.Comandos.SinComando
        F.Actual_PLANO()
        F.CrearArbolCapas()
        C("saigConPLANO").HabilitarRedibujado = True
        F.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
        RemoveHandler Application.ThreadException, Anota
        ' The map control's events are Shared: the window lets go of them.
        GetType(frmPrincipal).GetProperty("saigConPLANO").SetValue(F, Nothing)
        Fija("Proyecto", Nothing)
        Fija("FrmPrin", Nothing)
        Fija("PansCons", Nothing)
        SAIGView.VistaAerea = Nothing
        SAIGView.Capas.Clear()
        SAIGView.Grillas.Clear()
        Try
            DeleteSetting("CAPRASIG", "PROYECTOS")
        Catch
        End Try
        For I As Integer = 0 To If(Proyectos Is Nothing, -1, Proyectos.GetUpperBound(0))
            SaveSetting("CAPRASIG", "PROYECTOS", Proyectos(I, 0), Proyectos(I, 1))
        Next
        If Lenguaje <> "" Then
            SaveSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", Lenguaje)
        ElseIf GetSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", "") <> "" Then
            DeleteSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE")
        End If
        Try
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

    Private Function Zonas() As String
        Dim b As String = IO.Path.Combine(Dir, "zonas")
        Dim s As New Shape
        s.OpenCreate(b, ShapeRecord.ShapeTypes.Polygon, {Nothing, New DBFFieldDescriptor("VALOR", "N"c, 10, 2)})
        For i As Integer = 0 To 1
            Dim r As New ShapeRecord(ShapeRecord.ShapeTypes.Polygon)
            Dim x As Double = 20 * i
            For Each p As PointType In {New PointType(x, 0, 0), New PointType(x, 10, 0), New PointType(x + 10, 10, 0), New PointType(x + 10, 0, 0), New PointType(x, 0, 0)}
                r.AddPoint(p, 0)
            Next
            Dim d As New DBFRecord(True, 1)
            d.Valor(1) = i + 1
            s.AddRecord(d, r)
        Next
        s.Close()
        IO.File.WriteAllText(b & ".xml", "<metadata/>")
        Return b & ".shp"
    End Function

    Private Function Malla() As String
        Dim g As New ModGRN(Enumeraciones.TipoVariable.IntensidadesSismo, 3, 3, 100, 140, 0, 20, 0, 8)
        For i As Integer = 1 To 3
            For j As Integer = 1 To 3
                g.SetZValue(i, j, 3 * (j - 1) + i - 1)
            Next
        Next
        Dim a As String = IO.Path.Combine(Dir, "amenazas", "malla.grd")
        g.WriteToFile(a, VersionesGRNSoportadas.v11)
        Return a
    End Function

    Private Function Etiquetas() As List(Of String)
        Dim L As New List(Of String)
        Dim Pila As New Stack(Of TreeNode)(CType(C("ArbolCapas"), TreeView).Nodes.Cast(Of TreeNode))
        While Pila.Count > 0
            Dim N As TreeNode = Pila.Pop()
            L.Add(CStr(N.Tag))
            For Each H As TreeNode In N.Nodes
                Pila.Push(H)
            Next
        End While
        Return L
    End Function

    ' Files added to a new project appear in the layer tree; a selected layer goes to the property
    ' grid and its zoom button frames it; the saved view shows the layer's fill. The project saved
    ' (as Save As does), closed and opened again through the automation class has its layers. The
    ' export (zip or folder) holds every file of the project and nothing else. Saved under another
    ' name, the project opens from that file.
    <Fact>
    Public Sub ProyectoConCapasGuardadoAbiertoYExportado()
        Dim Shp As String = Zonas(), Grd As String = Malla()
        IO.File.WriteAllText(IO.Path.Combine(Dir, "zonasB.txt"), "ajeno")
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
        Modulo.Assembly.GetType("CAPRAGIS.modZIPs").GetMethod("UnZip").Invoke(Nothing, {Zip, Salida})
        Dim Esperados = {"proyecto.cpv", "zonas.shp", "zonas.shx", "zonas.dbf", "zonas.xml", "amenazas/malla.grd"}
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
