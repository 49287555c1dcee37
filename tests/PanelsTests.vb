Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The main window's panels behind the licence check: projects tree, data explorer, attribute
' tables, hazard at a point, vulnerability viewer and results window. A window that a handler
' opens modally is answered by Responde (a timer of the same thread acts on it and closes it);
' save dialogs are passed by calling the method the handler calls with the file name.
Public Class PanelsTests
    Inherits VentanaPrincipal

    Private ReadOnly DirLoc(,) As String = GetAllSettings("CAPRASIG", "DIR_LOC")

    Private Shared Function D(ByVal O As Object, ByVal Nombre As String) As Object
        Return O.GetType().GetProperty(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(O, Nothing)
    End Function

    ' The VALOR column of a table written beside the test's shapefile (zonas.shp is copied to its
    ' name when it has none).
    Private Function Valores(ByVal Base As String) As List(Of Double)
        If Not IO.File.Exists(Base & ".shp") Then IO.File.Copy(IO.Path.Combine(Dir, "zonas.shp"), Base & ".shp")
        Dim Tabla As New Shape, L As New List(Of Double)
        Assert.True(Tabla.OpenRead(Base))
        For R As Integer = 1 To Tabla.NumRecords
            Tabla.LeeRecord(R, Nothing)
            L.Add(CDbl(Tabla.RecordDBF.Valor(Tabla.GetFieldIndex("VALOR"))))
        Next
        Tabla.Close()
        Return L
    End Function

    Private Function Llama(ByVal Nombre As String, ByVal ParamArray Args() As Object) As Object
        Return GetType(frmPrincipal).GetMethod(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(F, Args)
    End Function

    ' A new project made in its dialog is in the recent-projects tree under its country; another
    ' project is listed beside it; hovering one shows its mini view; a date opens in the calendar;
    ' the properties dialog changes the description; the other project is removed from the list.
    <Fact>
    Public Sub ProyectosNuevoYRecientes()
        Dim Lista(,) As String = GetAllSettings("CAPRASIG", "PROYECTOS")
        For I As Integer = 0 To If(Lista Is Nothing, -1, Lista.GetUpperBound(0))
            SaveSetting("CAPRASIG", "PROYECTOS", Lista(I, 0), "")
        Next
        Dim Otro As String = IO.Path.Combine(Dir, "otro.cpv")
        M("Proyecto").Pais = "Perú"
        Assert.True(M("Proyecto").Save(Otro))
        Dim Nuevo As String = IO.Path.Combine(Dir, "nuevo.cpv")
        Responde("frmNewPROY", Sub(V)
                                   D(V, "tbNomProy").Text = Nuevo
                                   D(V, "cbPais").Text = "Colombia"
                                   D(V, "tbDescripcion").Text = "prueba"
                                   D(V, "btAceptar").PerformClick()
                               End Sub, DialogResult.OK)
        C("tsbNuevoProy").PerformClick()
        Assert.Equal(Nuevo, M("Proyecto").Archivo)
        Dim Arbol As TreeView = C("tvExpProy")
        Assert.Equal({"Colombia", "Perú"}, Arbol.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        Assert.Equal("nuevo.cpv", Arbol.Nodes(0).Nodes(0).Text)
        Assert.Equal("otro.cpv", Arbol.Nodes(1).Nodes(0).Text)

        ' Mini view: the first move opens the project, the second shows it.
        Dim Nodo As TreeNode = Arbol.Nodes(1).Nodes(0)
        Dim Mueve = Sub() Llama("tvExpProy_MouseMove", Arbol, New MouseEventArgs(MouseButtons.None, 0, Nodo.Bounds.X + 2, Nodo.Bounds.Y + 2, 0))
        Mueve() : Mueve()
        Dim Vista As frmVistaProy = Application.OpenForms.OfType(Of frmVistaProy).Single
        Assert.True(Vista.Visible AndAlso Vista.BackgroundImage IsNot Nothing)

        Dim Fecha As Date
        Dim Crea As TreeNode = Nodos(Arbol).First(Function(N) N.Name = Nodo.Name & "_FECH_CREA")
        Responde("frmFecha", Sub(V) Fecha = D(V, "mcCalendario").SelectionStart)
        Llama("tvExpProy_NodeMouseDoubleClick", Arbol, New TreeNodeMouseClickEventArgs(Crea, MouseButtons.Left, 2, 0, 0))
        Assert.Equal(Now.Date, Fecha)

        Arbol.SelectedNode = Arbol.Nodes(0).Nodes(0)
        Responde("frmPropProy", Sub(V)
                                    D(V, "tbDescripcion").Text = "cambiada"
                                    D(V, "btAceptar").PerformClick()
                                End Sub, DialogResult.OK)
        Assert.True(C("btConfProy").Enabled)
        Llama("btConfProy_Click", Nothing, Nothing)
        Assert.Equal("cambiada", M("Proyecto").Descrip)

        Arbol.SelectedNode = Nodo
        Assert.True(C("btEliProy").Enabled)
        Llama("btEliProy_Click", Nothing, Nothing)
        Assert.Equal({"Colombia"}, Arbol.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        Assert.Equal("", GetSetting("CAPRASIG", "PROYECTOS", "PROY2", ""))
    End Sub

    ' A registered folder lists its shapefiles, grids and AME files; a shapefile and a grid chosen
    ' in the tree are loaded; a project file given to ActProyectosArbol is listed and opened.
    <Fact>
    Public Sub ExploradorDeDatos()
        Try
            Dim Shp As String = Zonas(), Grd As String = Malla()
            IO.File.Copy(Grd, IO.Path.Combine(Dir, "malla.grd"))
            IO.File.WriteAllText(IO.Path.Combine(Dir, "sismo.ame"), "")
            SaveSetting("CAPRASIG", "DIR_LOC", "TOTAL", "0")
            F.RegistrarCarpeta(Dir)
            Dim Arbol As TreeView = C("twExpDatos")
            Dim Archivos = Nodos(Arbol).Where(Function(N) N.Name = "FILE").ToList
            Assert.Equal({"malla.grd", "sismo.ame", "zonas.shp"}, Archivos.Select(Function(N) IO.Path.GetFileName(CStr(N.Tag))).OrderBy(Function(X) X))
            For Each Nombre As String In {"zonas.shp", "malla.grd"}
                Arbol.SelectedNode = Archivos.First(Function(N) CStr(N.Tag).EndsWith(Nombre))
                Llama("btCargarDat_Click", Nothing, Nothing)
            Next
            Assert.Equal(Shp, SAIGView.Capas(0).ShapeAsoc.Archivo)
            Assert.Equal(IO.Path.Combine(Dir, "malla.grd"), SAIGView.Grillas(0).Archivo)
            Assert.Contains("CAPA_0", Etiquetas())

            Dim Cpv As String = IO.Path.Combine(Dir, "datos.cpv")
            Assert.True(M("Proyecto").Save(Cpv))
            Assert.True(F.CerrarPROYECTO())
            Assert.True(F.ActProyectosArbol(Cpv))
            Assert.Equal(Shp, SAIGView.Capas(0).ShapeAsoc.Archivo)
        Finally
            DeleteSetting("CAPRASIG", "DIR_LOC")
            For I As Integer = 0 To If(DirLoc Is Nothing, -1, DirLoc.GetUpperBound(0))
                SaveSetting("CAPRASIG", "DIR_LOC", DirLoc(I, 0), DirLoc(I, 1))
            Next
        End Try
    End Sub

    ' A layer's table in its tab; the record's object is selected and framed; the layer is
    ' coloured by a numeric column; the visible table exported to DBF, CSV and MDB and read back;
    ' the layer saved as a new shapefile; a column dropped from the table and the grid.
    <Fact>
    Public Sub TablaDeAtributos()
        F.LoadFiles({Zonas()})
        Dim Capa As SAIGView.Capa = SAIGView.Capas(0)
        SAIGView.CentrarVentana(0, 0, 30, 10)
        SAIGView.Redibujar(, True, True, True, True)
        If Not C("pnGridDat").Visible Then C("tsbVisDat").PerformClick()
        CType(C("tabDatos"), TabControl).SelectedIndex = 0
        F.btActDat_Click(Nothing, Nothing)
        Dim Grilla As DataGrid = Capa.TablaAsociada
        Assert.Equal(2, CType(Grilla.DataSource, DataView).Count)
        Application.DoEvents()

        Grilla.CurrentCell = New DataGridCell(1, 0)
        Llama("btUbiReg_Click", Nothing, Nothing)
        Dim Id As Integer = Grilla.Item(1, 0)
        Assert.Equal(SAIGView.TipoSelección.Total, Capa.CapPoliLineas(Id).Seleccionada)

        Dim Menu As ContextMenuStrip = C("cmsMenuCols")
        Llama("btCapaColor_Click", C("btCapaColor"), Nothing)
        Menu.Items.Cast(Of ToolStripItem).First(Function(X) X.Text = "VALOR").PerformClick()
        Menu.Close()
        Assert.Equal("VALOR", Capa.FondoAsoc)
        Assert.Equal("Capa coloreada por el campo seleccionado.", C("EstadoMensaje").Text)

        For Each Ext As String In {"dbf", "csv", "mdb"}
            Llama("ExportarTabla", Grilla, Capa, IO.Path.Combine(Dir, "tabla." & Ext))
        Next
        Modulo.GetMethod("MDB2DBF").Invoke(Nothing, {IO.Path.Combine(Dir, "tabla.mdb"), "tabla", IO.Path.Combine(Dir, "mdb.dbf")})
        ' Saved twice: the second copy replaces the first.
        Llama("GuardarShape", Grilla, Capa, IO.Path.Combine(Dir, "copia.shp"))
        Llama("GuardarShape", Grilla, Capa, IO.Path.Combine(Dir, "copia.shp"))
        For Each Base As String In {"tabla", "mdb", "copia"}
            Assert.Equal({1.0, 2.0}, Valores(IO.Path.Combine(Dir, Base)))
        Next
        Assert.Equal({"VALOR", "1", "2"}, IO.File.ReadAllLines(IO.Path.Combine(Dir, "tabla.csv")).Select(Function(L) L.Split(";"c)(1).Trim(""""c)))
        ' The check that a file is free, made before each export, keeps what the file holds; the
        ' tabs' alphabetical order compares letter by letter.
        Assert.True(modManFiles.FileDisponible(IO.Path.Combine(Dir, "tabla.csv")))
        Assert.Equal(3, IO.File.ReadAllLines(IO.Path.Combine(Dir, "tabla.csv")).Length)
        Assert.True(modManFiles.OrdenAlf("AC", "AB"))

        Responde("MessageBoxForm", Nothing, DialogResult.Yes)
        Llama("btCapaColor_Click", C("btElimCol"), Nothing)
        Menu.Items.Cast(Of ToolStripItem).First(Function(X) X.Text = "VALOR").PerformClick()
        Menu.Close()
        Assert.False(Capa.TablaObjetos.Columns.Contains("VALOR"))
        Assert.Equal(Capa.TablaObjetos.Columns.Cast(Of DataColumn).Select(Function(X) X.ColumnName).OrderBy(Function(X) X), Grilla.TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle).Select(Function(X) X.MappingName).OrderBy(Function(X) X))
    End Sub

    ' Hazard at a point (Datos.Riesgo's AME: intensity 0.125 x scenario x node column): the curve
    ' over the two scenarios at (2, 1), and its data copied from GrafTmp.tmp.
    <Fact>
    Public Sub AmenazaEnUnPunto()
        Riesgo(Dir)
        Dim Ame As String = IO.Path.Combine(Dir, "sismo.ame")
        F.LoadFiles({Ame})
        F.SISINI = True
        C("cbArcAME").SelectedIndex = 0
        Assert.Equal(2, C("cbEscAME").Items.Count)
        Llama("btUbicar_Click", Nothing, Nothing)
        Assert.True(C("saigConPLANO").ActivarPunto)
        C("tbLonPunCal").Text = "2"
        C("tbLatPunCal").Text = "1"
        C("cbEscAMEGra").Checked = True
        C("cbIntAME").Text = "PRIMERA"
        C("cbMomAME").Text = "PRIMERA"
        Llama("btApliPunCal_Click", C("btApliPunCal"), Nothing)
        Assert.NotNull(C("pbGrafEspectro").Image)
        Llama("btCopDatAme_Click", C("btCopDatAme"), Nothing)
        Dim Filas = Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.None).Reverse.Take(2).Reverse.Select(Function(L) L.Split(vbTab(0)))
        Assert.Equal({"1", "2"}, Filas.Select(Function(X) X(0)))
        Assert.Equal({0.375, 0.75}, Filas.Select(Function(X) CDbl(X(3))))
    End Sub

    ' The vulnerability viewer on Datos.Riesgo's library (classes A and B) and on one function:
    ' the listed functions and the points of the physical curve.
    <Fact>
    Public Sub VisorDeVulnerabilidad()
        Dim Actual As String = Environment.CurrentDirectory
        Try
            Riesgo(Dir)
            Dim Curvas As New Dictionary(Of String, Object)
            Responde("frmExpVul", Sub(V)
                                      For Each Archivo As String In {"vul.dat", "b.fvu"}
                                          Assert.True(CType(V, frmExpVul).Open(IO.Path.Combine(Dir, Archivo)))
                                          Dim Lista As ListView = D(V, "lvFunIndi")
                                          Dim Biblio As Object = V.GetType.GetField("LibFunVul", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(V)
                                          For Each Fila As ListViewItem In Lista.Items
                                              Curvas.Add(Fila.Text, Biblio.Archivos(Fila.Tag).Fisica.Curva)
                                          Next
                                      Next
                                  End Sub)
            Llama("btExpFunVun_Click", Nothing, Nothing)
            Assert.Equal({"0", "A", "B"}, Curvas.Keys.OrderBy(Function(X) X))
            Assert.Equal(New Single(,) {{0, 1}, {0, 1}, {0, 0}}, Curvas("A"))
            Assert.Equal(New Single(,) {{0, 1}, {0, 0.5}, {0, 0}}, Curvas("B"))
            Assert.Equal(Curvas("B"), Curvas("0"))
        Finally
            Environment.CurrentDirectory = Actual
        End Try
    End Sub

    ' The results window from the main window on a finished calculation's files, all under Spanish
    ' (es-CO, decimal comma): the overall premium (the expected annual loss, 26.25) to the cent, the
    ' loss at 100 years as the calculation has it (to the file's three figures) and one entry per
    ' time window besides the total.
    <Fact>
    Public Sub ResultadosDelCalculo()
        EnIdioma("es-CO", Sub()
                              Dim Cpr As New WELTEZO.Capra.ClaseProyectoCapra
                              Assert.Single(Cpr.Lee(Riesgo(Dir)))
                              Assert.Single(Cpr.ComputeRisk(0.5, 0, ""))
                              Dim Raiz As String = IO.Path.Combine(Dir, "proyecto")
                              Cpr.ResultadosRiesgo.EscribeResultados(Raiz, WELTEZO.LossFunctions.ClaseDePerdida.Total, True)
                              Cpr.ResultadosRiesgo.EscribeResultados(Raiz, WELTEZO.LossFunctions.ClaseDePerdida.Humana, True)
                              Dim Pml As Double = Cpr.ResultadosRiesgo.NuABeta(0.01, 0, WELTEZO.LossFunctions.ClaseDePerdida.Total)
                              Cpr.Close()
                              M("Proyecto").Totalcálculo = 1
                              Assert.True(M("Proyecto").Save(Raiz & ".cpv"))
                              Dim Prima As String = "", Pml100 As Double, Entradas As Integer
                              Responde("frmResultados", Sub(V)
                                                            Prima = D(V, "txtPrima").Text
                                                            Pml100 = V.GetType.GetField("ResFis", Inst).GetValue(V).NuABeta(0.01, 0, WELTEZO.LossFunctions.ClaseDePerdida.Total)
                                                            Entradas = D(V, "ComboAmenaza").Items.Count
                                                        End Sub)
                              Llama("btGrafPML_Click", Nothing, Nothing)
                              Assert.EndsWith("26,25", Prima)
                              Assert.InRange(Pml100, Pml * 0.99, Pml * 1.01)
                              Assert.Equal(2, Entradas)
                          End Sub)
    End Sub

End Class
