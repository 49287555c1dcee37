Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions
Imports Xunit

' The calculation wizard (frmConfCAL) on the main window behind the licence check. Inputs as in
' RiskEngineTests: an AME with two scenarios (frequencies 0.01, 0.002) on a 3 x 3 grid over 0..2 x
' 0..2, intensity 0.125 x scenario x node column; library classes A (MDR = I) and B (MDR = I/2);
' three points (0,0) A 1000, (1,1) B 2000, (2,0) A 4000.
Public Class WizardTests
    Inherits VentanaPrincipal

    Private Const Inst As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
    Private Ame, Dat, Shp As String

    Private Shared Function W(ByVal O As Object, ByVal Nombre As String) As Object
        Return O.GetType().GetProperty(Nombre, Inst).GetValue(O, Nothing)
    End Function

    ' The project: hazard and exposure loaded, the exposure layer selected, multi-hazard with the
    ' hazard in event 1, saved as proy.cpv; the wizard shown (not modal).
    Private Function Asistente(Optional ByVal ConVulnerabilidad As Boolean = True) As frmConfCAL
        Ame = IO.Path.Combine(Dir, "sismo.ame")
        Dim am As New AMENormal(TipoAmenaza.Sismo, 1, 1, TipoDistribucion.LogNormal, Enumeraciones.TipoVariable.IntensidadesSismo, New MetaDatosCAPRA)
        am.OpenWrite(Ame)
        For s As Integer = 1 To 2
            Dim g As New ModGRN(Enumeraciones.TipoVariable.IntensidadesSismo, 3, 3, 0, 2, 0, 2, 1.0E+20, -1.0E+20)
            For i As Integer = 1 To 3
                For j As Integer = 1 To 3
                    g.SetZValue(i, j, 0.125 * s * i)
                Next
            Next
            Dim esc As New EscenarioNormal With {.Nombre = "E" & s, .Frecuencia = If(s = 1, 0.01, 0.002)}
            ReDim esc.mvarGrids(1, 1)
            esc.mvarGrids(1, 1) = g
            am.AddScenario(esc)
        Next
        am.Close()
        Dim fvuA As String = IO.Path.Combine(Dir, "a.fvu"), fvuB As String = IO.Path.Combine(Dir, "b.fvu")
        IO.File.WriteAllLines(fvuA, {"A", "Fisica", "2", "0 0 0", "1 1 0", "Humana", "2", "0 0 0", "1 0.5 0"})
        IO.File.WriteAllLines(fvuB, {"B", "Fisica", "2", "0 0 0", "1 0.5 0", "Humana", "2", "0 0 0", "1 0 0"})
        Dat = IO.Path.Combine(Dir, "vul.dat")
        IO.File.WriteAllLines(Dat, {"Biblioteca", "2", "A, 1, " & fvuA, "B, 1, " & fvuB})
        Shp = IO.Path.Combine(Dir, "edificios.shp")
        Dim sh As New Shape
        sh.OpenCreate(IO.Path.Combine(Dir, "edificios"), 1, {New DBFFieldDescriptor("VALFIS", "N"c, 12, 2), New DBFFieldDescriptor("VALHUM", "N"c, 8, 0), New DBFFieldDescriptor("SISTEMA", "C"c, 10, 0)})
        Dim datos(,) As Object = {{0.0, 0.0, 1000.0, 10.0, "A"}, {1.0, 1.0, 2000.0, 20.0, "B"}, {2.0, 0.0, 4000.0, 0.0, "A"}}
        For e As Integer = 0 To 2
            Dim r As New ShapeRecord(ShapeRecord.ShapeTypes.Point)
            r.AddPoint(New PointType(CDbl(datos(e, 0)), CDbl(datos(e, 1)), 0), 0)
            Dim d As New DBFRecord(True, 3)
            d.Valor(1) = datos(e, 2) : d.Valor(2) = datos(e, 3) : d.Valor(3) = datos(e, 4)
            sh.AddRecord(d, r)
        Next
        sh.Close()

        F.LoadFiles({Ame, Shp})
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

    ' Runs Accion and returns the text of the message box it shows (answered Yes by a timer).
    Private Shared Function Mensaje(ByVal Accion As Action) As String
        Dim Texto As String = Nothing
        Dim T As New Timer With {.Interval = 100}
        AddHandler T.Tick, Sub()
                               For Each Fo As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If Fo.GetType.Name = "MessageBoxForm" Then
                                       Texto = CStr(Fo.GetType.GetField("msgbox_text", Inst).GetValue(Fo))
                                       Fo.DialogResult = DialogResult.Yes
                                   End If
                               Next
                           End Sub
        T.Start()
        Accion()
        T.Stop()
        T.Dispose()
        Return Texto
    End Function

    ' Lets the window's timers run until Listo holds (at most a minute).
    Private Shared Sub Espera(ByVal Listo As Func(Of Boolean))
        Dim Fin As Date = Now.AddMinutes(1)
        While Not Listo() AndAlso Now < Fin
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(Listo())
    End Sub

    ' Page 1's run after its licence checks (btCAPPLAY's VerSystemTest and tmFinCal's SystemTest end
    ' the program here): the calculation's body, then the end timer's joining of results; page 2 reads the result table's statistics
    ' of PAE_FIS (1.75, 3.5, 21: see RiskEngineTests) and its histogram (3 classes by Sturges' rule:
    ' 2/3, 0, 1/3), and colours the layer by that result field.
    ' Discard results then removes the outputs.
    <Fact>
    Public Sub CalculoYEstadisticas()
        Dim A As frmConfCAL = Asistente()
        W(A, "btSiguiente").PerformClick()
        Dim T As Type = GetType(frmConfCAL)
        T.GetProperty("Cpr", Inst).SetValue(A, New WELTEZO.Capra.ClaseProyectoCapra)
        T.GetField("ArchSAL", Inst).SetValue(A, IO.Path.Combine(Dir, "proy.cpr"))
        T.GetMethod("ProsCALCULO", Inst).Invoke(A, Nothing)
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
        A.Close()

        ' Discarding the results (confirmed) deletes the outputs and keeps the inputs.
        Dim Salidas = {"edificios_Riesgo.dbf", "proy_Total.res", "proy_Humana.res", "proy.log"}.Select(Function(X) IO.Path.Combine(Dir, X))
        Assert.All(Salidas, Sub(X) Assert.True(IO.File.Exists(X), X))
        Assert.NotNull(Mensaje(Sub() F.btCAPDESP_Click(Nothing, Nothing)))
        Assert.Equal(0, M("Proyecto").Totalcálculo)
        Assert.All(Salidas, Sub(X) Assert.False(IO.File.Exists(X), X))
        Assert.True(IO.File.Exists(IO.Path.Combine(Dir, "edificios.dbf")) AndAlso IO.File.Exists(IO.Path.Combine(Dir, "proy.cpr")))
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
