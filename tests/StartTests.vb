Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The program's start behind its licence check (Main and SysCAPRA are never called here): the main
' window built with Main's steps, and every screen it opens, under Xvfb. ModPrincipal and the forms'
' controls are Friend, so they are reached by name.
Public Class StartTests

    Private Shared Sub Llama(ByVal Nombre As String)
        VentanaPrincipal.Modulo.GetMethod(Nombre).Invoke(Nothing, Nothing)
    End Sub

    Private Shared Function C(ByVal O As Object, ByVal Nombre As String) As Object
        Return O.GetType().GetProperty(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(O, Nothing)
    End Function

    ' Main's steps after the licence check, up to its window loop, which shows the window.
    Private Shared Function Principal() As frmPrincipal
        SAIGView.Capas.Clear()
        SAIGView.Grillas.Clear()
        VentanaPrincipal.Fija("DIR_APP", IO.Path.GetDirectoryName(GetType(frmPrincipal).Assembly.Location))
        Dim Ini As New frmInicio
        Dim F As New frmPrincipal
        VentanaPrincipal.Fija("FrmPrin", F)
        VentanaPrincipal.Fija("BaseMotor", C(F, "saigConPLANO").MotorConexionDatos)
        F.Text = "CAPRA-GIS x64"
        C(F, "mnuTutor").Visible = False : C(F, "mnuRegistrarCOMs").Visible = False : C(F, "tsbAsisCALC").Visible = False
        C(F, "MenuItem12").Visible = False : C(F, "btFindPath").Visible = False : C(F, "mnuVerAsisCalc").Visible = False
        C(F, "PicTmp").BackgroundImage = New Bitmap(120, 120, Imaging.PixelFormat.Format24bppRgb)
        VentanaPrincipal.Fija("GrfTmp", Graphics.FromImage(C(F, "PicTmp").BackgroundImage))
        VentanaPrincipal.Fija("TutorOBJ", New Tutoring)
        F.CrearArbolDatos()
        F.CrearArbolProyectos()
        Ini.Show(F)
        F.Enabled = False
        Ini.Mensaje = "..."
        Ini.Progreso(0.9, 0.1)
        Assert.True(C(Ini, "tbVer").Visible AndAlso C(Ini, "pbFondo").Image IsNot Nothing)
        C(F, "pgPropVisual").Height = C(F, "PanCon4").Height - C(F, "pgPropVisual").Top + 10
        SAIGView.VistaAerea = New SAIGView.VisAer(C(F, "pbVisAerea"))
        VentanaPrincipal.Fija("Proyecto", New ClsProyCAPRA(C(F, "saigConPLANO")))
        Llama("CrearConexExes")
        Ini.Close()
        Ini.Dispose()
        F.Enabled = True
        C(F, "saigConPLANO").Enabled = True
        C(F, "saigConPLANO").Cambios = False
        C(F, "saigConPLANO").Herramienta = SAIGView.Comandos.SinComando
        Llama("WinLibre")
        F.Actual_PLANO()
        F.CrearArbolCapas()
        C(F, "saigConPLANO").HabilitarRedibujado = True
        F.Show()
        Application.DoEvents()
        Return F
    End Function

    Public Class Objeto
        Public Property Seleccionada As SAIGView.TipoSelección
    End Class

    Private Shared Sub Visible(ByVal C As Control)
        Assert.True(C.Visible AndAlso C.Width > 0 AndAlso C.Height > 0, C.Name)
    End Sub

    <Fact>
    Public Sub VentanaPrincipalYPantallasQueAbre()
        Dim F As frmPrincipal = Principal()
        Try
            ' The map, the tool group with its active panel, the toolbars and the status bar are
            ' laid out with their texts; the menus carry their captions.
            For Each X As Control In New Control() {C(F, "saigConPLANO"), C(F, "pnGruHer"), C(F, "PanCon1"), C(F, "ArbolCapas"), C(F, "tsArchivo"), C(F, "tsVisualizacion"), C(F, "sbESTADO")}
                Visible(X)
            Next
            Assert.True(C(F, "saigConPLANO").Width > C(F, "pnGruHer").Width)
            Assert.Equal(C(F, "pnGruHer").Right, C(F, "tscContFONDO").ContentPanel.ClientSize.Width)
            For Each M As MenuItem In C(F, "MenuPrinc").MenuItems
                Assert.False(String.IsNullOrEmpty(M.Text))
                For Each S As MenuItem In M.MenuItems
                    Assert.False(String.IsNullOrEmpty(S.Text), S.Name)
                Next
            Next
            Assert.Equal("Capas", C(F, "PanCon1").Tag)
            Assert.All(CType(C(F, "tsArchivo"), ToolStrip).Items.Cast(Of ToolStripItem), Sub(I) Assert.True(I.Text <> "" OrElse TypeOf I Is ToolStripSeparator))
            ' The search and filter operators, as their combos list them, are the ones the filter
            ' code knows: on the values 1, 2, 3 and the value 2 each keeps its rows.
            Dim T As New DataTable
            T.Columns.Add("V")
            For Each V As String In {"1", "2", "3"} : T.Rows.Add(V) : Next
            Dim Filas As New Dictionary(Of String, Integer) From {{"Similar a", 1}, {"Diferente de", 2}, {"Igual a", 1}, {"Mayor que", 1}, {"Menor que", 1}}
            For Each Combo As String In {"cbComBUS", "cbOpeFIL"}
                Dim Operadores = CType(C(F, Combo), ComboBox).Items.Cast(Of String).ToList
                Assert.Equal(5, Operadores.Count)
                For Each Op As String In Operadores
                    Assert.Equal(Filas(Op), CType(VentanaPrincipal.Modulo.GetMethod("IdFiltroTABLE").Invoke(Nothing, {T, 0, Op, "2"}), Integer()).Length)
                Next
            Next
            Assert.Equal({"PRIMERA", "ÚLTIMA"}, CType(C(F, "cbIntAME"), ComboBox).Items.Cast(Of String))

            ' Each secondary screen opens over the main window, the properties window on a grid of the
            ' map and the picker on two objects found at a point.
            Dim Grd As String = IO.Path.Combine(IO.Path.GetTempPath(), "h11_" & Guid.NewGuid.ToString("N") & ".grd")
            Dim G As New ModGRN(Enumeraciones.TipoVariable.IntensidadesSismo, 2, 2, 0, 1, 0, 1, 0, 1)
            G.WriteToFile(Grd, VersionesGRNSoportadas.v11)
            F.LoadFiles({Grd})
            Dim Conf As New frmVenConf With {.ObjEdit = SAIGView.Grillas(0)}
            Dim Varios As New frmObjMul With {.ObjAsoc = {New Objeto, New Objeto}, .IntObj = 1}
            ' Each screen is made just before it opens: the run window starts its calculation 1.5 s
            ' after it is made.
            Dim Pantallas As Func(Of Form)() = {Function() New frmConfCAL, Function() Conf, Function() New frmResultados,
                Function() New frmExpVul, Function() New frmAniAME, Function() New frmCalCam, Function() New frmEscCal,
                Function() Varios, Function() New frmFecha, Function() New frmVenHerr, Function() New frmMetEdit,
                Function() New FrmLicencia, Function() New frmRunCAPRA}
            For Each Crear As Func(Of Form) In Pantallas
                Dim P As Form = Crear()
                P.Show(F)
                Application.DoEvents()
                Assert.True(P.Visible AndAlso P.ClientSize.Width > 100 AndAlso P.ClientSize.Height > 10, P.Name)
                For Each X As Control In P.Controls
                    If X.Visible Then Assert.True(X.Width > 0 AndAlso X.Height > 0 AndAlso X.Right <= P.ClientSize.Width + 2, P.Name & "." & X.Name)
                Next
                If P.Name <> "frmVenHerr" Then Assert.False(String.IsNullOrEmpty(P.Text), P.Name)
                P.Dispose()
            Next
        Finally
            C(F, "saigConPLANO").Cambios = False
            VentanaPrincipal.Cerrar(F)
        End Try
    End Sub

End Class
