Imports Crisis.Geometry
Imports WELTEZO.Capra
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports WELTEZO.LossFunctions
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions
Imports Xunit

' Input of every test: an AME with two scenarios (frequencies 0.01 and 0.002) on a 3 x 3 grid over
' 0..2 x 0..2 whose intensity is 0.125 x scenario x node column; a library with class A (physical
' MDR = I, human = I/2) and class B (physical MDR = I/2, no human loss), no deviations; three point
' elements: (0,0) A value 1000 occupants 10, (1,1) B 2000 / 20, (2,0) A 4000 / 0.
' Scenario 1: losses 125, 250, 1500 (1875), human 0.625; scenario 2: 250, 500, 3000 (3750), 1.25.
Public Class RiskEngineTests
    Implements IDisposable

    Private ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "h9_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(Dir, True)
    End Sub

    Private Function Campo(ByVal Tabla As Shape, ByVal Registro As Integer, ByVal Nombre As String) As Double
        Tabla.LeeRecord(Registro, Nothing)
        Return CDbl(Tabla.RecordDBF.Valor(Tabla.GetFieldIndex(Nombre)))
    End Function

    ' The batch run's path: Lee, ComputeRisk, EscribeResultados. Loss curve: rate 0.012 below 1875,
    ' 0.002 up to 3750, 0 beyond; expected annual loss 0.01 x 1875 + 0.002 x 3750 = 26.25; per element
    ' 1.75, 3.5 and 21 (per mil 1.75, 1.75, 5.25), human 0.00875 for the first.
    <Fact>
    Public Sub CalculoProbabilista()
        Dim cpr As New ClaseProyectoCapra
        Dim problemas() As String = cpr.Lee(Riesgo(Dir))
        Assert.Equal(1, problemas.Length)
        Assert.Equal(1, cpr.NumTemporalidades)
        Dim errores As ArrayList = cpr.ComputeRisk(0.5, 0, "")
        Assert.Equal(1, errores.Count)
        Dim raiz As String = IO.Path.Combine(Dir, "proyecto")
        cpr.ResultadosRiesgo.EscribeResultados(raiz, ClaseDePerdida.Total, True)
        cpr.Close()

        Dim lineas() As String = IO.File.ReadAllLines(raiz & "_Total.res", System.Text.Encoding.Default)
        Dim k As Integer = Array.FindIndex(lineas, Function(l) l.Contains("Curva de p")) + 2
        Dim puntos As Integer = 0
        Do While lineas(k).Trim <> ""
            Dim n() As String = lineas(k).Split(New Char() {" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
            Dim x As Double = Double.Parse(n(0)), tasa As Double = Double.Parse(n(1))
            Assert.Equal(If(x < 1875, 0.01, 0) + If(x < 3750, 0.002, 0), tasa, 6)
            k += 1 : puntos += 1
        Loop
        Assert.Equal(cpr.ResultadosRiesgo.NumPuntosDeCurva, puntos)
        Dim total As String = lineas(Array.FindIndex(lineas, Function(l) l.Contains("Todas las temporalidades")) + 1)
        Assert.Contains("$26.25", total)

        Dim res As New Shape
        Assert.True(res.OpenRead(IO.Path.Combine(Dir, "edificios_Riesgo")))
        Assert.Equal(3, res.NumRecords)
        Dim pae() As Double = {1.75, 3.5, 21}, mil() As Double = {1.75, 1.75, 5.25}, hum() As Double = {0.00875, 0, 0}
        For e As Integer = 1 To 3
            Assert.Equal(e, Campo(res, e, "ID"))
            Assert.Equal(pae(e - 1), Campo(res, e, "PAE_FIS"), 5)
            Assert.Equal(mil(e - 1), Campo(res, e, "PAE_MIL"), 5)
            Assert.Equal(hum(e - 1), Campo(res, e, "PAE_HUM"), 5)
        Next
        res.Close()
    End Sub

    ' The wizard's single-scenario run (scenario 2) with a seismic micro-zone around the first element
    ' (site period 0.3, transfer function 2): its intensity doubles to 0.5, so its losses are 500 and
    ' 2.5; the others keep 500 and 3000.
    <Fact>
    Public Sub CalculoDeUnEscenarioConEfectosDeSitio()
        Dim cpr As New ClaseProyectoCapra
        Assert.Single(cpr.Lee(Riesgo(Dir)))
        Dim zona As String = IO.Path.Combine(Dir, "zona")
        Dim g As New ModGRN(Enumeraciones.TipoVariable.Periodo, 2, 2, -0.5, 0.5, -0.5, 0.5, 1.0E+20, -1.0E+20)
        Dim m As New WELTEZO.SiteEffects.MallaEfectosSitioSismo
        m.OpenCreate(zona, 1, {0, 0.1}, {0, 0.5})
        For c As Integer = 1 To 4
            g.SetZValue((c - 1) Mod 2 + 1, (c - 1) \ 2 + 1, 0.3)
            Dim ft As New WELTEZO.SiteEffects.FTSitioSismo(1, {0, 0.1}, {0, 0.5})
            ft.SetFTValue(1, 1, 1, 2)
            m.AddEfectosPunto(ft)
        Next
        m.Close()
        g.WriteToFile(zona & ".grd", VersionesGRNSoportadas.v11)
        m = New WELTEZO.SiteEffects.MallaEfectosSitioSismo
        Assert.Empty(m.OpenRead(zona))
        cpr.AddMicroZonaSismo(m)

        Assert.Single(cpr.ComputeRisk(0.5, 2, ""))
        cpr.Close()
        Dim res As New Shape
        Assert.True(res.OpenRead(IO.Path.Combine(Dir, "edificios_Escenario 2")))
        Dim pe() As Double = {500, 500, 3000}, peh() As Double = {2.5, 0, 0}
        For e As Integer = 1 To 3
            Assert.Equal(pe(e - 1), Campo(res, e, "PE_FIS"), 5)
            Assert.Equal(0, Campo(res, e, "DE_FIS"), 5)
            Assert.Equal(peh(e - 1), Campo(res, e, "PE_HUM"), 5)
        Next
        res.Close()
    End Sub

    ' A .cpr naming a missing hazard file and a missing library, with an exposure table lacking the
    ' class field: Lee lists all three problems after the file name.
    <Fact>
    Public Sub CprMalFormado()
        Dim archivo As String = Riesgo(Dir, "OTRO")
        Dim lineas() As String = IO.File.ReadAllLines(archivo, System.Text.Encoding.Default)
        lineas(1) &= ".no" : lineas(2) &= ".no"
        IO.File.WriteAllLines(archivo, lineas, System.Text.Encoding.Default)
        Dim problemas() As String = New ClaseProyectoCapra().Lee(archivo)
        Assert.Equal(4, problemas.Length)
        Assert.Contains("sismo.ame.no", problemas(1))
        Assert.Contains("vul.dat.no", problemas(2))
        Assert.Contains("SISTEMA", problemas(3))
    End Sub

End Class
