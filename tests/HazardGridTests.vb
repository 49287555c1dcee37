Imports Crisis.Geometry
Imports Crisis.GeneralClasses
Imports Crisis.GeneralFunctions
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions
Imports Xunit

Public Class HazardGridTests

    Private Shared Function Temporal() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "h6_" & Guid.NewGuid().ToString("N") & ".ame")
    End Function

    ' Two scenarios of one 3 x 3 grid on 0..2 x 0..2 (value 10·scenario + node x index), written by
    ' AMENormal and read back through the factory: names, frequencies, the nearest node's value and
    ' NaN outside the grid, and the value range over both scenarios.
    <Fact>
    Public Sub AMENormalEscritoYLeidoPorLaFabrica()
        Dim archivo As String = Temporal()
        Try
            Amenaza(archivo, {0.001, 0.002}, 3, 3, 2, 2, Function(s, i) 10 * s + i, "Escenario ")

            Dim leido As IAME = AMEFactory.getAME(archivo)
            Assert.IsType(Of AMENormal)(leido)
            Assert.True(DirectCast(leido, IAMEParticular).OpenRead(archivo))
            Assert.Equal(2, leido.NumScenarios)
            Assert.Equal(TipoAmenaza.Terremoto, leido.HazardType)
            Assert.Equal("Escenario 2", leido.ScenarioName(2))
            Assert.Equal(0.002, leido.Frequency(2))
            Assert.Equal(23.0, leido.GetIntensidad(2, 1, 1, New PointType(1.9, 0.2, 0), Nothing))
            Assert.Equal(12.0, leido.GetIntensidad(1, 1, 1, New PointType(1.1, 1.0, 0), Nothing))
            Assert.True(Double.IsNaN(leido.GetIntensidad(1, 1, 1, New PointType(2.5, 1.0, 0), Nothing)))
            Dim cotas As GridHeader = leido.GetBoundsXYZ(1, 1)
            Assert.Equal(11.0, cotas.Zlo)
            Assert.Equal(23.0, cotas.Zhi)
            leido.Close()
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

    ' Two sections of two points on the unit square; lognormal medians 0.2 at x = 0 and 0.4 at
    ' x = 1 (sigma 0.5), two scenarios of frequency 0.01. At T = 100 years the exceedance
    ' probability is 0.5, so the map holds the median: 0.2, 0.3 halfway, 0.4, and Zini outside.
    <Fact>
    Public Sub MapasDeAmenazaDeUnAMELineal()
        Dim archivo As String = Temporal()
        Try
            Dim x() As Double = {0, 0, 1, 0, 1}
            Dim y() As Double = {0, 0, 0, 1, 1}
            Dim z(4, 1, 2) As Double
            For k As Integer = 1 To 4
                z(k, 1, 1) = 0.2 + 0.2 * x(k)
                z(k, 1, 2) = 0.5
            Next
            Dim ame As New AMELineal(1, 2, TipoAmenaza.Sismo, TipoDistribucion.LogNormal, New MetaDatosCAPRA)
            ame.OpenWrite(archivo)
            ame.AddScenario(New EscenarioLineal(x, y, z, 2, 0.01, "A"))
            ame.AddScenario(New EscenarioLineal(x, y, z, 2, 0.01, "B"))
            ame.Close()

            Dim leido As IAME = AMEFactory.getAME(archivo)
            Assert.IsType(Of AMELineal)(leido)
            Assert.True(leido.OpenRead(archivo))
            Dim malla As New Clases.MallaCalculo
            malla.LlenaMalla(Enumerations.TipoSitios.GRID, 0, 0, 4, 2, 0.5, 1, "")
            Dim mapas() As ModGRN = leido.ComputeHazardMaps(malla, 1, {0, 100}, 60, 0.1, 0.5, Nothing)
            leido.Close()

            Assert.Equal(0.2, mapas(1).GetZ(1, 1), 2)
            Assert.Equal(0.3, mapas(1).GetZ(2, 2), 2)
            Assert.Equal(0.4, mapas(1).GetZ(3, 1), 2)
            Assert.Equal(0.1, mapas(1).GetZ(4, 1), 6)
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

    ' A parametric AME with one attenuation table (magnitudes 5-7, rupture distance 1-100 km, one
    ' period 0.1 s) and one scenario of magnitude 6.5 at depth 0: written, read back through the
    ' factory, and at 10 km from the epicentre the median is the table's 200 and the sigma 0.5.
    <Fact>
    Public Sub AMEParametricoEscritoYLeido()
        Dim tabla As String = Temporal() & ".ate"
        Dim archivo As String = Temporal()
        IO.File.WriteAllLines(tabla, {"5,7,3", "1 100 3 4", "0.1 0.5 0 0", "50,20,5", "200,100,30", "800,400,100"})
        Try
            Dim ord(1) As Crisis.Attenuation.Attenuation.Ordenadas
            ord(1).Llena(1, 1000, 0.1, "gal")
            Dim m As New Crisis.Attenuation.Attenuation.ModeloAtenuacion With {.NombreModelo = tabla}
            Assert.Equal("", m.LeeTablaAtenuacion(ord))
            Dim ame As New AMEParametrico(New MetaDatosCAPRA, {m, m}, {0, 0.1})
            ame.OpenWrite(archivo)
            Dim area As New GridHeader With {.Nx = 11, .Ny = 11, .Xlo = -1, .Xhi = 1, .Ylo = -1, .Yhi = 1}
            ame.AddScenario(New EscenarioParametrico(Nothing, "M6.5", 0.003, area, 1, 6.5, New PointType(0, 0, 0)))
            ame.Close()

            Dim leido As IAME = AMEFactory.getAME(archivo)
            Assert.IsType(Of AMEParametrico)(leido)
            Assert.True(leido.OpenRead(archivo))
            Assert.Equal(0.003, leido.Frequency(1))
            Dim sitio As New PointType(10 / (6371 * System.Math.PI / 180), 0, 0)
            Assert.Equal(200, leido.GetIntensidad(1, 1, 1, sitio, Nothing), 6)
            Assert.Equal(0.5, leido.GetIntensidad(1, 1, 2, sitio, Nothing), 12)
            Assert.True(Double.IsNaN(leido.GetIntensidad(1, 1, 1, New PointType(2, 0, 0), Nothing)))
            leido.Close()
        Finally
            IO.File.Delete(tabla)
            IO.File.Delete(archivo)
        End Try
    End Sub

End Class
