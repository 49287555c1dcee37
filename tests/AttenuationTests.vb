Imports Crisis.Attenuation
Imports Crisis.GeneralFunctions
Imports WELTEZO.RandomFunctions
Imports Xunit

Public Class AttenuationTests

    ' A table of magnitudes 5, 6, 7 and distances 1, 10, 100 (code 4: rupture distance) at periods 0.1 s
    ' (one sigma, 0.5) and 1 s (sigmas 0.4, 0.6, 0.8 by magnitude). Interpolation is linear in ln A,
    ' magnitude, ln R and period: at M 6.5 and R 10 the median is the geometric mean of the two
    ' magnitude nodes, √(100·400) = 200 at 0.1 s and √(20·80) = 40 at 1 s; at 0.55 s it is √(200·40),
    ' with sigma (0.5 + (0.6 + 0.8)/2)/2.
    <Fact>
    Public Sub LeeUnaTablaDeAtenuacion()
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "h2_atenuacion_" & Guid.NewGuid().ToString("N") & ".ate")
        IO.File.WriteAllText(archivo, String.Join(vbCrLf, {
            "5,7,3",
            "1 100 3 4",
            "0.1 0.5 0 0",
            "50,20,5", "200,100,30", "800,400,100",
            "1.0 0 0 0",
            "10,5,1", "40,20,5", "160,80,20",
            "0.4,0.6,0.8"}))
        Try
            Dim ord(1) As Ordenadas
            ord(1).Llena(1, 1000, 0.1, "gal")
            Dim m As New ModeloAtenuacion With {.NombreModelo = archivo}
            Assert.Equal("", m.LeeTablaAtenuacion(ord))
            Assert.Equal(2, m.NumPeriodos)
            Assert.Equal(Enumerations.TipoDistancia.Ruptura_RRup, m.TipoDis)

            Dim a As VariableAleatoria = m.Calaca(0.1, 6.5, 10, 0)
            Assert.Equal(200, a.Central, 1.0E-9)
            Assert.Equal(0.5, a.Dispersion, 1.0E-12)
            a = m.Calaca(0.55, 6.5, 10, 0)
            Assert.Equal(Math.Sqrt(200 * 40), a.Central, 1.0E-9)
            Assert.Equal(0.6, a.Dispersion, 1.0E-12)
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

End Class
