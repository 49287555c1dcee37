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

    Friend ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "h9_" & Guid.NewGuid().ToString("N"))

    Friend Function Proyecto(Optional ByVal ConClase As Boolean = True) As String
        IO.Directory.CreateDirectory(Dir)
        Dim ame As String = IO.Path.Combine(Dir, "sismo.ame")
        Dim a As New AMENormal(TipoAmenaza.Sismo, 1, 1, TipoDistribucion.LogNormal, Enumeraciones.TipoVariable.IntensidadesSismo, New MetaDatosCAPRA)
        a.OpenWrite(ame)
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
            a.AddScenario(esc)
        Next
        a.Close()

        Dim fvuA As String = IO.Path.Combine(Dir, "a.fvu"), fvuB As String = IO.Path.Combine(Dir, "b.fvu")
        IO.File.WriteAllLines(fvuA, {"A", "Fisica", "2", "0 0 0", "1 1 0", "Humana", "2", "0 0 0", "1 0.5 0"})
        IO.File.WriteAllLines(fvuB, {"B", "Fisica", "2", "0 0 0", "1 0.5 0", "Humana", "2", "0 0 0", "1 0 0"})
        Dim dat As String = IO.Path.Combine(Dir, "vul.dat")
        IO.File.WriteAllLines(dat, {"Biblioteca", "2", "A, 1, " & fvuA, "B, 1, " & fvuB})

        Dim expo As String = IO.Path.Combine(Dir, "edificios")
        Dim sh As New Shape
        sh.OpenCreate(expo, 1, {New DBFFieldDescriptor("VALFIS", "N"c, 12, 2), New DBFFieldDescriptor("VALHUM", "N"c, 8, 0),
                                New DBFFieldDescriptor(If(ConClase, "SISTEMA", "OTRO"), "C"c, 10, 0)})
        Dim datos(,) As Object = {{0.0, 0.0, 1000.0, 10.0, "A"}, {1.0, 1.0, 2000.0, 20.0, "B"}, {2.0, 0.0, 4000.0, 0.0, "A"}}
        For e As Integer = 0 To 2
            Dim r As New ShapeRecord(ShapeRecord.ShapeTypes.Point)
            r.AddPoint(New PointType(CDbl(datos(e, 0)), CDbl(datos(e, 1)), 0), 0)
            Dim d As New DBFRecord(True, 3)
            d.Valor(1) = datos(e, 2) : d.Valor(2) = datos(e, 3) : d.Valor(3) = datos(e, 4)
            sh.AddRecord(d, r)
        Next
        sh.Close()

        Dim cpr As String = IO.Path.Combine(Dir, "proyecto.cpr")
        IO.File.WriteAllLines(cpr, {Mid("AMENAZAS" & Space(24), 1, 24) & "1", ame, dat, "1",
                                    Mid("EXPOSICIÓN" & Space(24), 1, 24) & "1", expo & ".dbf",
                                    Mid("MAPAS_VECTORIALES" & Space(24), 1, 24) & "0",
                                    Mid("MAPAS_RASTER" & Space(24), 1, 24) & "0"}, System.Text.Encoding.Default)
        Return cpr
    End Function

    Private Function Campo(ByVal Tabla As Shape, ByVal Registro As Integer, ByVal Nombre As String) As Double
        Tabla.LeeRecord(Registro, Nothing)
        Return CDbl(Tabla.RecordDBF.Valor(Tabla.GetFieldIndex(Nombre)))
    End Function

    ' The batch run's path: Lee, ComputeRisk, EscribeResultados. Loss curve: rate 0.012 below 1875,
    ' 0.002 up to 3750, 0 beyond; expected annual loss 0.01 x 1875 + 0.002 x 3750 = 26.25; per element
    ' 1.75, 3.5 and 21 (per mil 1.75, 1.75, 5.25), human 0.00875 for the first.
    <Fact>
    Public Sub CalculoProbabilista()
        Try
            Dim cpr As New ClaseProyectoCapra
            Dim problemas() As String = cpr.Lee(Proyecto())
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
            Assert.Contains(Format(26.25, "currency"), total)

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
        Finally
            IO.Directory.Delete(Dir, True)
        End Try
    End Sub

    ' The wizard's single-scenario run (scenario 2) with a seismic micro-zone around the first element
    ' (site period 0.3, transfer function 2): its intensity doubles to 0.5, so its losses are 500 and
    ' 2.5; the others keep 500 and 3000.
    <Fact>
    Public Sub CalculoDeUnEscenarioConEfectosDeSitio()
        Try
            Dim cpr As New ClaseProyectoCapra
            Assert.Single(cpr.Lee(Proyecto()))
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
        Finally
            IO.Directory.Delete(Dir, True)
        End Try
    End Sub

    ' A .cpr naming a missing hazard file and a missing library, with an exposure table lacking the
    ' class field: Lee lists all three problems after the file name.
    <Fact>
    Public Sub CprMalFormado()
        Try
            Dim archivo As String = Proyecto(ConClase:=False)
            Dim lineas() As String = IO.File.ReadAllLines(archivo, System.Text.Encoding.Default)
            lineas(1) &= ".no" : lineas(2) &= ".no"
            IO.File.WriteAllLines(archivo, lineas, System.Text.Encoding.Default)
            Dim problemas() As String = New ClaseProyectoCapra().Lee(archivo)
            Assert.Equal(4, problemas.Length)
            Assert.Contains("sismo.ame.no", problemas(1))
            Assert.Contains("vul.dat.no", problemas(2))
            Assert.Contains("SISTEMA", problemas(3))
        Finally
            IO.Directory.Delete(Dir, True)
        End Try
    End Sub

End Class
