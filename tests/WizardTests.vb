Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions
Imports Xunit

' The calculation wizard (frmConfCAL) on the main window behind the licence check. Inputs: Datos.Riesgo's,
' as in RiskEngineTests: an AME with two scenarios (frequencies 0.01, 0.002) on a 3 x 3 grid over 0..2 x
' 0..2, intensity 0.125 x scenario x node column; library classes A (MDR = I) and B (MDR = I/2);
' three points (0,0) A 1000, (1,1) B 2000, (2,0) A 4000.
Public Class WizardTests
    Inherits VentanaPrincipal

    Private Ame, Dat, Shp As String

    ' The project: hazard and exposure loaded, the exposure layer selected, multi-hazard with the
    ' hazard in event 1, saved as proy.cpv (with Otra, another layer); the wizard shown (not modal).
    Private Function Asistente(Optional ByVal ConVulnerabilidad As Boolean = True, Optional ByVal Otra As String = Nothing) As frmConfCAL
        Riesgo(Dir)
        Ame = IO.Path.Combine(Dir, "sismo.ame")
        Dat = IO.Path.Combine(Dir, "vul.dat")
        Shp = IO.Path.Combine(Dir, "edificios.shp")
        F.LoadFiles(If(Otra Is Nothing, {Ame, Shp}, {Ame, Shp, Otra}))
        SAIGView.Grillas(0).SelRiesgo = SAIGView.YesNo.Yes
        If ConVulnerabilidad Then SAIGView.Grillas(0).Vulnerabilidad = Dat
        SAIGView.Capas(0).Infraestructura = True
        SAIGView.Capas(0).SelRiesgo = True
        Dim P As ClsProyCAPRA = M("Proyecto")
        P.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo
        P.EvenMulti(0, 0) = 1
        P.Descrip = "prueba"
        Assert.True(P.Save(IO.Path.Combine(Dir, "proy.cpv")))
        Dim A As New frmConfCAL
        A.Show(F)
        Application.DoEvents()
        Return A
    End Function

    ' Runs Accion while a timer works the first dialog of type T it opens with Llenar.
    Friend Shared Sub Dialogo(Of T As Form)(ByVal Accion As Action, ByVal Llenar As Action(Of T), Optional ByVal Nombre As String = Nothing)
        Dim Hecho As Boolean = False
        Dim Tm As New Timer With {.Interval = 100}
        AddHandler Tm.Tick, Sub()
                                Dim D As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(X) X.Visible And X.GetType.Name = If(Nombre, GetType(T).Name))
                                If D Is Nothing Or Hecho Then Exit Sub
                                Hecho = True
                                Llenar(D)
                            End Sub
        Tm.Start()
        Accion()
        Tm.Dispose()
        Assert.True(Hecho)
    End Sub

    ' Runs Accion and returns the text of the message box it shows (answered Yes).
    Friend Shared Function Mensaje(ByVal Accion As Action) As String
        Dim Texto As String = Nothing
        Dialogo(Of Form)(Accion, Sub(Fo)
                                     Texto = CStr(Fo.GetType.GetField("msgbox_text", Inst).GetValue(Fo))
                                     Fo.DialogResult = DialogResult.Yes
                                 End Sub, "MessageBoxForm")
        Return Texto
    End Function

    ' A formula typed in frmCalCam: the field's name, then its buttons (a step "n!FIELD" chooses
    ' table n's field and presses Enter; a step "cbEstadN" ticks that statistic alone first).
    Friend Shared Sub Formula(ByVal D As frmCalCam, ByVal Campo As String, ByVal ParamArray Pasos() As String)
        W(D, "tbNomCampo").Text = Campo
        W(D, "btOK").PerformClick()
        For Each P As String In Pasos
            If P.Contains("!") Then
                W(D, "cbTabla").SelectedIndex = CInt(P.Split("!"c)(0))
                W(D, "cbCampo").SelectedItem = P.Split("!"c)(1)
                W(D, "btAplicar").PerformClick()
            ElseIf P.StartsWith("cbEstad") Then
                For i As Integer = 1 To 6
                    W(D, "cbEstad" & i).Checked = (P = "cbEstad" & i)
                Next
            Else
                CType(D.Controls.Find(P, True)(0), Button).PerformClick()
            End If
        Next
        W(D, "btAceptar").PerformClick()
    End Sub

    ' Page 1's run after its licence checks (btCAPPLAY's VerSystemTest and tmFinCal's SystemTest end
    ' the program here): the calculation's body, then the end timer's joining of results. Page 2
    ' reads the result table's statistics of PAE_FIS (1.75, 3.5, 21: see RiskEngineTests) and its
    ' histogram (3 classes by Sturges' rule: 2/3, 0, 1/3), and colours the layer by that field.
    ' Page 3 computes a column over linked tables; discarding the results then removes the outputs.
    <Fact>
    Public Sub CalculoYEstadisticas()
        Dim A As frmConfCAL = Asistente()
        CalculoDelAsistente(A)
        Dim T As Type = GetType(frmConfCAL)
        Assert.Equal(2, M("CALCAPRA"))
        F.VINCULAR_RESULTADOS()
        T.GetMethod("CrearListaSalidas", Inst).Invoke(A, Nothing)
        Assert.True(M("Proyecto").Totalcálculo > 0)
        Assert.True(IO.File.Exists(IO.Path.Combine(Dir, "edificios_Riesgo.dbf")))
        W(A, "btSiguiente").PerformClick()
        Assert.Equal(2, A.ContHOJA)
        W(A, "cbArcResul").SelectedIndex = 0
        W(A, "cbDatAnal").SelectedItem = "PAE_FIS"
        Assert.Equal({"21.00", "1.75", "8.75", "10.64"}, {W(A, "tbMax").Text, W(A, "tbMin").Text, W(A, "tbProm").Text, W(A, "tbDesSt").Text})
        Dim Frecs(,) As Single = GetType(frmConfCAL).GetField("Frecs", Inst).GetValue(A)
        Assert.Equal({2 / 3.0F, 0, 1 / 3.0F}, Enumerable.Range(0, 3).Select(Function(i) Frecs(2, i)))
        W(A, "btRegen").PerformClick()
        Assert.Equal("PAE_FIS(TOT)", SAIGView.Capas(0).FondoAsoc)

        ' Page 3: the exposure table linked by position to the result table (frmSelCol), a column
        ' computed from both: MIL = PAE_FIS * 1000 / VALFIS gives the per-mil loss 1.75, 1.75, 5.25.
        A.ContHOJA = 3
        T.GetMethod("Actualizar_Hoja", Inst).Invoke(A, Nothing)
        Dialogo(Of frmSelCol)(Sub() W(A, "btAgrVinc").PerformClick(), Sub(D)
                                                                          W(D, "rbPosicion").Checked = True
                                                                          W(D, "cbTabla2").SelectedItem = "edificios_Riesgo.dbf"
                                                                          W(D, "btAceptar").PerformClick()
                                                                      End Sub)
        W(A, "cbShapeDest").SelectedIndex = 0
        Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape1").PerformClick(), Sub(D) Formula(D, "MIL", "1!PAE_FIS", "btOpeMat3", "btNum1", "btNum0", "btNum0", "btNum0", "btOpeMat4", "0!VALFIS"))
        W(A, "btAplicarFun1").PerformClick()
        Assert.Equal({1.75, 1.75, 5.25}, SAIGView.Capas(0).TablaObjetos.Rows.Cast(Of Data.DataRow).Select(Function(R) Math.Round(CDbl(R("MIL")), 5)))
        A.Close()

        ' Discarding the results (confirmed) deletes the outputs and keeps the inputs.
        Dim Salidas = {"edificios_Riesgo.dbf", "proy_Total.res", "proy_Humana.res", "proy.log"}.Select(Function(X) IO.Path.Combine(Dir, X))
        Assert.All(Salidas, Sub(X) Assert.True(IO.File.Exists(X), X))
        Assert.NotNull(Mensaje(Sub() F.btCAPDESP_Click(Nothing, Nothing)))
        Assert.Equal(0, M("Proyecto").Totalcálculo)
        Assert.All(Salidas, Sub(X) Assert.False(IO.File.Exists(X), X))
        Assert.True(IO.File.Exists(IO.Path.Combine(Dir, "edificios.dbf")) AndAlso IO.File.Exists(IO.Path.Combine(Dir, "proy.cpr")))
    End Sub

    ' Page 3: a column computed by frmCalCam's formula (DOBLE = VALFIS * 2) is written to the
    ' exposure table; the exposure points are aggregated into two zones (the first holding the
    ' points at (0,0) and (1,1), the second the one at (2,0)): TOTAL = Suma(VALFIS) per zone.
    <Fact>
    Public Sub ColumnaCalculadaYAgrupacion()
        Dim A As frmConfCAL = Asistente()
        A.ContHOJA = 3
        GetType(frmConfCAL).GetMethod("Actualizar_Hoja", Inst).Invoke(A, Nothing)
        Assert.Equal(0, W(A, "cbShapeDest").SelectedIndex)
        Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape1").PerformClick(), Sub(D) Formula(D, "DOBLE", "0!VALFIS", "btOpeMat3", "btNum2"))
        W(A, "btAplicarFun1").PerformClick()
        Assert.Equal({2000.0, 4000, 8000}, SAIGView.Capas(0).TablaObjetos.Rows.Cast(Of Data.DataRow).Select(Function(R) CDbl(R("DOBLE"))))

        Dim Zonas As String = ZonasDeRiesgo(Dir)
        GetType(frmConfCAL).GetField("NomShaReunion2", Inst).SetValue(A, Zonas)
        Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape2").PerformClick(), Sub(D) Formula(D, "TOTAL", "cbEstad5", "1!VALFIS"))
        W(A, "btAplicarFun2").PerformClick()
        Assert.Equal({3000.0, 4000}, Columna(Zonas, "TOTAL"))
        A.Close()
    End Sub

    Friend Shared Function Columna(ByVal Archivo As String, ByVal Campo As String) As Double()
        Dim T As New Shape
        Assert.True(T.OpenRead(IO.Path.ChangeExtension(Archivo, Nothing)))
        Dim V(T.NumRecords - 1) As Double
        For i As Integer = 1 To T.NumRecords
            T.LeeRecord(i, Nothing)
            V(i - 1) = CDbl(T.RecordDBF.Valor(T.GetFieldIndex(Campo)))
        Next
        T.Close()
        Return V
    End Function

    ' Runs Accion, choosing the folder Ruta in the wizard's folder dialog (its accept button).
    Friend Shared Sub Carpeta(ByVal A As frmConfCAL, ByVal Ruta As String, ByVal Accion As Action)
        W(A, "fbdBuscaDestino").SelectedPath = Ruta
        Dialogo(Of Form)(Accion, Sub(D) CType(D.AcceptButton, Button).PerformClick(), "DialogForm")
    End Sub

    ' A Surfer grid's values, row by row from the south.
    Friend Shared Function Grd(ByVal Archivo As String) As Single(,)
        Using R As New IO.BinaryReader(IO.File.OpenRead(Archivo))
            R.ReadBytes(4)
            Dim Nx As Integer = R.ReadInt16(), Ny As Integer = R.ReadInt16()
            R.ReadBytes(48)
            Dim V(Ny - 1, Nx - 1) As Single
            For j As Integer = 0 To Ny - 1
                For i As Integer = 0 To Nx - 1
                    V(j, i) = R.ReadSingle()
                Next
            Next
            Return V
        End Using
    End Function

    ' Page 4: a layer's field (zones 1 and 2, VALOR) to .grd on a 5-unit mesh; the AME's second
    ' scenario to .grd on a 1-unit mesh (0.25, 0.5, 0.75 by column); hazard maps for two return
    ' periods to .grd and to ArcInfo ASCII (a GDAL format in ForDisp.txt, through gdal_translate),
    ' holding the same values. The folder dialog is answered with its OK button.
    <Fact>
    Public Sub ExportacionDeMallas()
        Dim A As frmConfCAL = Asistente(Otra:=Zonas())
        A.ContHOJA = 4
        GetType(frmConfCAL).GetMethod("Actualizar_Hoja", Inst).Invoke(A, Nothing)
        Dim Salida As String = IO.Path.Combine(Dir, "salida")
        IO.Directory.CreateDirectory(Salida)

        W(A, "rbPanCon2").Checked = True
        W(A, "cbSHP2GRD").SelectedIndex = 1
        Dim Campos As CheckedListBox = W(A, "clbCamposGRD")
        Campos.SetItemChecked(Campos.Items.IndexOf("VALOR"), True)
        W(A, "tbDelX1").Text = "5" : W(A, "tbDelY1").Text = "5" : W(A, "cbUseGra1").Checked = True
        Carpeta(A, Salida, Sub() W(A, "btIniSHP2GRD").PerformClick())
        Dim G = Grd(IO.Path.Combine(Salida, "zonas[VALOR].grd"))
        Assert.Equal({1.0F, 0, 2}, {G(1, 1), G(1, 3), G(1, 5)})

        W(A, "rbPanCon1").Checked = True
        W(A, "cbAmeDisp").SelectedIndex = 0
        W(A, "lbEscAMEs").SelectedIndex = 1
        W(A, "tbDelX3").Text = "1" : W(A, "tbDelY3").Text = "1" : W(A, "cbUseGra3").Checked = True
        Carpeta(A, Salida, Sub() W(A, "btIniExpESC").PerformClick())
        G = Grd(IO.Path.Combine(Salida, "sismo[ESC_2_INT_1_MOM_1].grd"))
        Assert.Equal({0.25F, 0.5F, 0.75F}, {G(0, 0), G(0, 1), G(0, 2)})

        Dim Per As CheckedListBox = W(A, "clbPer")
        For i As Integer = 0 To Per.Items.Count - 1
            Per.SetItemChecked(i, i < 2)
        Next
        W(A, "tbDelX2").Text = "110.57" : W(A, "tbDelY2").Text = "110.57"
        ' Without GDAL's tool the export's error box would wait on the worker thread.
        Assert.True(Environment.GetEnvironmentVariable("PATH").Split(":"c).Any(Function(X) IO.File.Exists(IO.Path.Combine(X, "gdal_translate"))), "gdal_translate (gdal-bin) is needed")
        For Each Formato As String In {"GRD", "AAIGrid"}
            W(A, "cbForExpor").SelectedIndex = Enumerable.Range(0, 9).First(Function(i) CStr(W(A, "cbForExpor").Items(i)).Contains(If(Formato = "GRD", "Surfer", "ASCII")))
            Carpeta(A, Salida, Sub() W(A, "btIniExpor").PerformClick())
        Next
        Dim Mapas As New List(Of Single(,))
        For Each T As String In {"50", "100"}
            G = Grd(IO.Path.Combine(Salida, "sismo_TR" & T & "_INT1.grd"))
            Dim Asc = IO.File.ReadAllLines(IO.Path.Combine(Salida, "sismo_TR" & T & "_INT1.asc")).Where(Function(L) Not Char.IsLetter(L.TrimStart()(0))).Reverse.Select(Function(L) L.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(X) Single.Parse(X, Globalization.CultureInfo.InvariantCulture)).ToArray).ToArray
            Assert.Equal(G.Length, Asc.Sum(Function(R) R.Length))
            For j As Integer = 0 To G.GetLength(0) - 1
                For i As Integer = 0 To G.GetLength(1) - 1
                    Assert.Equal(G(j, i), Asc(j)(i), 5)
                Next
            Next
            Mapas.Add(G)
        Next
        ' Intensity grows with the return period and eastwards, as the scenarios do.
        Assert.True(Mapas(1)(0, 0) > Mapas(0)(0, 0) AndAlso Mapas(1)(0, 1) > Mapas(1)(0, 0))
        A.Close()
    End Sub

    ' Page 0: Next writes the .cpr from the project's hazard, its library and the exposure layer's
    ' table, and moves to page 1 (the log).
    <Fact>
    Public Sub CprDelProyecto()
        Dim A As frmConfCAL = Asistente()
        W(A, "btSiguiente").PerformClick()
        Assert.Equal(1, A.ContHOJA)
        Dim Lineas() As String = IO.File.ReadAllLines(IO.Path.Combine(Dir, "proy.cpr"), Text.Encoding.Default)
        Assert.Equal({Mid("AMENAZAS" & Space(24), 1, 24) & "1", Ame, Dat, "1 ", Mid("EXPOSICIÓN" & Space(24), 1, 24) & "1",
                      IO.Path.Combine(Dir, "edificios.dbf"), Mid("MAPAS_VECTORIALES" & Space(24), 1, 24) & "0",
                      Mid("MAPAS_RASTER" & Space(24), 1, 24) & "0"}, Lineas)
        Assert.True(IO.File.Exists(IO.Path.Combine(Dir, "proy.log")))
        A.Close()
    End Sub

    ' A hazard with no vulnerability file: Next shows the validation's message and stays on page 0.
    <Fact>
    Public Sub ValidacionSinVulnerabilidad()
        Dim A As frmConfCAL = Asistente(False)
        Dim Texto As String = Mensaje(Sub() W(A, "btSiguiente").PerformClick())
        Assert.Equal(0, A.ContHOJA)
        Dim R = Function(N As String) CStr(Modulo.Assembly.GetType("CAPRAGIS.My.Resources.ModPrin").GetProperty(N, Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Nothing))
        Assert.Equal(R("PrinValCal9") & vbCrLf & "[1" & R("PrinValCal1") & SAIGView.Grillas(0).Nombre & R("PrinValCal2") & vbCrLf, Texto)
        A.Close()
    End Sub

End Class
