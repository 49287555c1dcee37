Imports System.Windows.Forms
Imports CAPRAGIS
Imports SAIG
Imports Xunit

' The hazard panel's curve at a point, the isolines, the palette limits, the exported grids and the
' wizard's export page of the main window behind the licence check, on an AME the test writes: three scenarios on a 5 x 4
' grid of spacing Paso from (0, 0) whose intensity is 100 x scenario + 10 x node column (110..350).
Public Class HazardPointTests
    Inherits VentanaPrincipal

    Private Function Amenaza(ByVal Paso As Double) As String
        Return Datos.Amenaza(IO.Path.Combine(Dir, "amenazas", "sismo.ame"), {0.01, 0.01, 0.01}, 5, 4, 4 * Paso, 3 * Paso, Function(S, I) 100 * S + 10 * I)
    End Function

    ' The rows of a scenario's values by column, as the grid holds them.
    Private Shared Function Filas(ByVal Escenario As Integer) As Single()
        Return Enumerable.Repeat(Enumerable.Range(1, 5).Select(Function(I) CSng(100 * Escenario + 10 * I)), 4).SelectMany(Function(X) X).ToArray
    End Function

    ' Raises a control's event as Windows does (the control may sit on a hidden panel).
    Private Shared Sub Invocar(ByVal Control As Control, ByVal Metodo As String, ByVal e As EventArgs)
        Control.GetType().GetMethod(Metodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(Control, {e})
    End Sub

    ' A point picked on the map (btUbicar, then a click at x 0.5) fills the point's coordinates, and
    ' scenarios "1-2", intensity "1" and moment "1" graph the file's values there: 130 and 230.
    <Fact>
    Public Sub CurvaEnElPuntoElegido()
        F.LoadFiles({Amenaza(0.25)})
        C("tsbZoomEXT").PerformClick()
        Application.DoEvents()
        Invocar(C("btUbicar"), "OnClick", EventArgs.Empty)
        Dim Pb As PictureBox = CType(C("saigConPLANO"), SAIGView).Controls.OfType(Of PictureBox)().First(Function(P) P.Name = "pbAreaGraf")
        Invocar(Pb, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, CInt(SAIGView.Geo2DibX(0.5, 0.4)), CInt(SAIGView.Geo2DibY(0.4, 0.5)), 0))
        Invocar(Pb, "OnClick", EventArgs.Empty)
        Assert.Equal({0.5, 0.4}, {Math.Round(CDbl(C("tbLonPunCal").Text), 1), Math.Round(CDbl(C("tbLatPunCal").Text), 1)})

        CType(C("cbArcAME"), ComboBox).SelectedIndex = 0
        C("cbEscAMEGra").Checked = True
        C("cbEscAME").Text = "1-2" : C("cbIntAME").Text = "1" : C("cbMomAME").Text = "1"
        Invocar(C("btApliPunCal"), "OnClick", EventArgs.Empty)
        Dim B() As Byte = IO.File.ReadAllBytes(IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "GrafTmp.tmp"))
        Dim Hay = Function(V As Single) Enumerable.Range(0, B.Length - 3).Any(Function(K) BitConverter.ToSingle(B, K) = V)
        Assert.Equal({True, True, False}, {Hay(130), Hay(230), Hay(330)})
        Assert.Empty(Errores)
    End Sub

    ' With no hazard chosen the curve asks for the hazard and for the scenarios; with the moment box
    ' empty, for a moment.
    <Fact>
    Public Sub MensajesDelPunto()
        F.LoadFiles({Amenaza(0.25)})
        C("cbEscAMEGra").Checked = True
        Dim R = Function(N As String) CStr(Modulo.Assembly.GetType("CAPRAGIS.My.Resources.ModPrin").GetProperty(N, Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Nothing))
        Dim Texto As String = WizardTests.Mensaje(Sub() Invocar(C("btApliPunCal"), "OnClick", EventArgs.Empty))
        Assert.Contains(R("ProyPrinTxt64"), Texto)
        Assert.Contains(R("ProyPrinTxt65"), Texto)
        CType(C("cbArcAME"), ComboBox).SelectedIndex = 0
        C("cbEscAME").Text = "1" : C("cbIntAME").Text = "1" : C("cbMomAME").Text = ""
        Texto = WizardTests.Mensaje(Sub() Invocar(C("btApliPunCal"), "OnClick", EventArgs.Empty))
        Assert.Contains("moment", Texto)
        Assert.DoesNotContain("scenari", Texto)
        Assert.DoesNotContain("intensi", Texto)
    End Sub

    ' Scenario 1 (110..150 by column) drawn with a step of 15: the 125 line runs between the columns
    ' at x 0.25 (120) and 0.5 (130).
    <Fact>
    Public Sub IsolineasEntreSusValores()
        F.LoadFiles({Amenaza(0.25)})
        C("tscAMEFile").SelectedIndex = 0
        C("tstAMEPaso").Text = "15"
        Invocar(C("tstAMEPaso").TextBox, "OnKeyUp", New KeyEventArgs(Keys.Enter))
        Dim Iso As SAIGView.Capa = GetType(SAIGView.Grilla).GetField("CapIso", Inst).GetValue(SAIGView.Grillas(0))
        Dim Lineas = Enumerable.Range(0, Iso.CapPoliLineas.Count + 1).Select(Function(K) Iso.CapPoliLineas(K))
        Assert.NotEmpty(Lineas)
        Assert.All(Lineas, Sub(L) Assert.All(Enumerable.Range(0, L.TotalPuntos + 1), Sub(K) Assert.Equal(0.375, L(K).X, 3)))
        Assert.Empty(Errores)
    End Sub

    ' "Límites del archivo" spreads the palette over every scenario of the file (110..350),
    ' "Límites de los datos" over the scenario shown (110..150).
    <Fact>
    Public Sub LimitesDeLaPaleta()
        F.LoadFiles({Amenaza(0.25)})
        C("tscAMEFile").SelectedIndex = 0
        Dim Pal As ToolStripComboBox = C("tscAMEPal")
        Dim Limites = Function(Texto As String)
                          Pal.SelectedIndex = Pal.Items.IndexOf(Texto)
                          Dim Rangos() As Single = SAIGView.Grillas(0).Paleta.Rangos
                          Return {Rangos(0), Rangos(UBound(Rangos))}
                      End Function
        Assert.Equal({110.0F, 350.0F}, Limites("Límites del archivo"))
        Assert.Equal({110.0F, 150.0F}, Limites("Límites de los datos"))
        Assert.Empty(Errores)
    End Sub

    ' The scenario shown, exported from the toolbar at the file's 0.1° spacing, keeps its 5 x 4
    ' nodes and values.
    <Fact>
    Public Sub EscenarioADecimasDeGrado()
        F.LoadFiles({Amenaza(0.1)})
        C("tscAMEFile").SelectedIndex = 0
        Dim Grd As String = IO.Path.Combine(Dir, "escenario.grd")
        Assert.True(F.ExportarEscenario(Grd))
        Dim G As Single(,) = WizardTests.Grd(Grd)
        Assert.Equal({4, 5}, {G.GetLength(0), G.GetLength(1)})
        Assert.Equal(Filas(1), G.Cast(Of Single))
        Assert.Empty(Errores)
    End Sub

    ' Hazard files just added, no project file: mnuEXPAme opens the wizard at its export page once
    ' its Load has ended (or given up), and the page's hazard map export writes the map.
    <Fact>
    Public Sub ExportarSinProyecto()
        F.LoadFiles({Amenaza(0.25)})
        Dim Salida As String = IO.Path.Combine(Dir, "salida")
        IO.Directory.CreateDirectory(Salida)
        Dim Pagina As Integer = -1, Vueltas As Integer = 0
        Dim Tm As New Timer With {.Interval = 100}
        AddHandler Tm.Tick, Sub()
                                Dim A As frmConfCAL = Application.OpenForms.OfType(Of frmConfCAL).FirstOrDefault
                                If A Is Nothing Then Exit Sub
                                Vueltas += 1
                                If Not GetType(frmConfCAL).GetField("FormLoad", Inst).GetValue(A) And Vueltas < 20 Then Exit Sub
                                Tm.Stop()
                                Pagina = If(W(A, "pnPaso5").Visible, A.ContHOJA, -1)
                                ' An error box from the export's worker thread is answered, so a failure ends the run.
                                Dim Caja As New Timer With {.Interval = 300, .Enabled = True}
                                AddHandler Caja.Tick, Sub() Array.ForEach(Application.OpenForms.Cast(Of Form).Where(Function(X) X.GetType.Name = "MessageBoxForm").ToArray, Sub(X) X.DialogResult = DialogResult.OK)
                                WizardTests.Carpeta(A, Salida, Sub() W(A, "btIniExpor").PerformClick())
                                Caja.Dispose()
                                A.Close()
                            End Sub
        Tm.Start()
        C("mnuEXPAme").PerformClick()
        Tm.Dispose()
        Assert.Equal(4, Pagina)
        Assert.NotEmpty(IO.Directory.GetFiles(Salida, "sismo_TR*_INT1.grd"))
        Assert.Empty(Errores)
    End Sub

    ' The wizard's export page at 0.25°: the scenario and the hazard map of the first return period,
    ' each in degrees by its own box (cbUseGra3, cbUseGra2), keep the file's 5 x 4 nodes.
    <Fact>
    Public Sub MallasDelAsistente()
        F.LoadFiles({Amenaza(0.25)})
        Assert.True(M("Proyecto").Save(IO.Path.Combine(Dir, "proy.cpv")))
        Dim A As New frmConfCAL With {.ContHOJA = 4}
        A.Show(F)
        Application.DoEvents()
        Dim Salida As String = IO.Path.Combine(Dir, "salida")
        IO.Directory.CreateDirectory(Salida)
        W(A, "rbPanCon1").Checked = True
        W(A, "cbAmeDisp").SelectedIndex = 0
        W(A, "lbEscAMEs").SelectedIndex = 0
        W(A, "tbDelX3").Text = "0.25" : W(A, "tbDelY3").Text = "0.25" : W(A, "cbUseGra3").Checked = True
        WizardTests.Carpeta(A, Salida, Sub() W(A, "btIniExpESC").PerformClick())
        Dim G As Single(,) = WizardTests.Grd(IO.Path.Combine(Salida, "sismo[ESC_1_INT_1_MOM_1].grd"))
        Assert.Equal(Filas(1), G.Cast(Of Single))

        Dim Per As CheckedListBox = W(A, "clbPer")
        For i As Integer = 0 To Per.Items.Count - 1
            Per.SetItemChecked(i, i = 0)
        Next
        W(A, "tbDelX2").Text = "0.25" : W(A, "tbDelY2").Text = "0.25" : W(A, "cbUseGra2").Checked = True
        W(A, "cbForExpor").SelectedIndex = Enumerable.Range(0, W(A, "cbForExpor").Items.Count).First(Function(i) CStr(W(A, "cbForExpor").Items(i)).Contains("Surfer"))
        WizardTests.Carpeta(A, Salida, Sub() W(A, "btIniExpor").PerformClick())
        G = WizardTests.Grd(IO.Path.Combine(Salida, "sismo_TR" & CStr(Per.Items(0)) & "_INT1.grd"))
        Assert.Equal({4, 5}, {G.GetLength(0), G.GetLength(1)})
        A.Close()
        Assert.Empty(Errores)
    End Sub

End Class
