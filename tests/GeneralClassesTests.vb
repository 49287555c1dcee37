Imports Crisis.GeneralClasses
Imports Crisis.Geometry
Imports WELTEZO.SiteEffects
Imports Xunit

Public Class GeneralClassesTests

    ' One areal Poisson source (a triangle of 1° legs at 15 km depth): Lambda0 2, beta 2, cv of
    ' beta 0.2, Mu 8, M0 4. Lambda(m) = 2·(e^-2m − e^-16)/(e^-8 − e^-16), so Lambda(6) = 2/(e^4 + 1)
    ' = 0.0359724 and the bins [4, 6] and [6, 8] carry 1.9640276 and 0.0359724 events a year.
    Private Shared Function ModeloDePrueba(ByVal archivo As String, ByVal numFuentes As Integer) As HazardModel
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        IO.File.WriteAllText(archivo, String.Join(vbCrLf, {
            "CRISIS data",
            "1,0,0,0,0,0",
            "Prueba",
            numFuentes & ",0,1,10",
            "0.0,1,1000,gal",
            "500,5,11,50,100,500,1000,2500",
            "-76,3,0.5,0.5,5,5",
            "0",
            "Zona1",
            "1,0,0",
            "3",
            "-75,4,15", "-74,4,15", "-75,5,15",
            "2,2,0.2,8,0.2,6,4",
            "0",
            "Empty", "Empty"}))
        Dim h As New HazardModel
        h.SetDataFile(archivo)
        Return h
    End Function

    <Fact>
    Public Sub LeeFuenteYTasasDePoisson()
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "h5_" & Guid.NewGuid().ToString("N") & ".dat")
        Try
            Dim h As HazardModel = ModeloDePrueba(archivo, 1)
            Assert.Equal(0, UBound(h.LeeDatos()))
            Assert.Equal(1, CInt(h.Nreg))
            Assert.Equal(1, h.NT)
            Assert.Equal(9.0, h.Reg(1).DatPoiss.M2, 12)      ' Emu + 5·sMu when the line has 7 values
            Assert.Equal(3, h.Reg(1).Vertices.NVer)

            ' Magnitudes 5 and 7; the triangle (he ≈ 78 km) splits once below TamMin 60 into four
            ' foci of a quarter of the area each.
            Dim esc() As Clases.EscenarioSismico = h.GeneraEventSet(0, 2, 60)
            Assert.Equal(8, UBound(esc))
            For i As Integer = 1 To 8
                Dim esperado As Double = If(i Mod 2 = 1, 1.9640275801 / 4, 0.0359724199 / 4)
                Assert.Equal(If(i Mod 2 = 1, 5.0, 7.0), esc(i).Magnitud, 12)
                Assert.Equal(esperado, esc(i).FrecuenciaAnual, 9)
            Next
            ' The older generation: magnitudes 4, 16/3, 20/3 and 8, weighted 1, 2, 2, 1 by half a
            ' step of 4/3 on the density 2·2·e^-2(m − 4).
            esc = h.GeneraEscenariosAntiguo(0)
            Assert.Equal(4 / 3 * 2 * (1 + 2 * System.Math.Exp(-8 / 3) + 2 * System.Math.Exp(-16 / 3) + System.Math.Exp(-8)), esc.Skip(1).Sum(Function(E) E.FrecuenciaAnual), 6)

            ' Beta as a Gamma variable of cv 0.2 goes to two concentrations with its mean 2 and
            ' variance (0.2·2)².
            h.CalculaMallaDesagregacion()
            Dim r As Clases.RegionSismo = h.Reg(1)
            Assert.Equal(2, r.Nbeta)
            Dim w, m1, m2 As Double
            For k As Integer = 1 To 2
                w += r.Beta(k).Weight
                m1 += r.Beta(k).Weight * r.Beta(k).Value
                m2 += r.Beta(k).Weight * r.Beta(k).Value ^ 2
            Next
            Assert.Equal(1.0, w, 12)
            Assert.Equal(2.0, m1, 12)
            Assert.Equal(0.16, m2 - m1 * m1, 9)
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub LeeDatosRechazaMasFuentesQueElLimite()
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "h5_" & Guid.NewGuid().ToString("N") & ".dat")
        Try
            Dim h As HazardModel = ModeloDePrueba(archivo, HazardModel.NREGMAX + 1)
            Dim err() As String = h.LeeDatos()
            Assert.Equal(1, UBound(err))
            Assert.Equal("Number of sources exceeds the limit of " & HazardModel.NREGMAX, err(1))
            Assert.Equal(0, CInt(h.Nreg))
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

    ' A 2×2 site-period grid (0.8 s everywhere: soil type 2) with one earthquake type, levels 0.1 and
    ' 0.3 and periods 0.1, 0.5, 1.0 whose transfer functions are 2, 3, 4 at level 1 and 5, 6, 7 at
    ' level 2. Asked periods are interpolated linearly: 0.7 s gives 0.6·3 + 0.4·4 = 3.4; beyond the
    ' last period the last value stays.
    <Fact>
    Public Sub EfectosDeSitioInterpolaPeriodos()
        Dim baseName As String = IO.Path.Combine(IO.Path.GetTempPath(), "h5_ft_" & Guid.NewGuid().ToString("N"))
        Try
            Using bw As New IO.BinaryWriter(IO.File.Create(baseName & ".grd"))
                bw.Write(System.Text.Encoding.ASCII.GetBytes("DSBB"))
                bw.Write(CShort(2)) : bw.Write(CShort(2))
                For Each v As Double In {0.0, 1.0, 0.0, 1.0, 0.8, 0.8}
                    bw.Write(v)
                Next
                For k As Integer = 1 To 4
                    bw.Write(CSng(0.8))
                Next
            End Using
            Dim acel() As Double = {0, 0.1, 0.3}
            Dim periodos() As Double = {0, 0.1, 0.5, 1.0}
            Dim ft As New FTSitioSismo(1, acel, periodos)
            For n As Integer = 1 To 2
                For p As Integer = 1 To 3
                    ft.SetFTValue(1, n, p, 3 * n + p - 2)
                Next
            Next
            Dim malla As New MallaEfectosSitioSismo
            malla.OpenCreate(baseName, 1, acel, periodos)
            For k As Integer = 1 To 4
                malla.AddEfectosPunto(ft)
            Next
            malla.Close()

            Assert.Equal(0, MallaEfectosSitioSismo.Validate(baseName).Count)
            malla = New MallaEfectosSitioSismo
            Assert.Equal(0, malla.OpenRead(baseName).Count)
            Dim es As FTSitioSismo = CType(malla.GetSiteEffectsFromGrid(New PointType(0.4, 0.6, 0), {0, 0.7, 2.0}), FTSitioSismo)
            Assert.Equal(2, CInt(es.TipoDeSuelo))
            Assert.Equal(3.4, es.GetFTValue(1, 1, 1), 5)
            Assert.Equal(6.4, es.GetFTValue(1, 2, 1), 5)
            Assert.Equal(7.0, es.GetFTValue(1, 2, 2), 5)
            ' Level 0.2 halfway: (3.4 + 6.4) / 2.
            Assert.Equal(4.9, malla.GetFTInterLevelAndPeriod(New PointType(0.4, 0.6, 0), 1, 0.2, 0.7), 5)
            ' At and above the top level 0.3, that level's value.
            Assert.Equal(6.4, malla.GetFTInterLevelAndPeriod(New PointType(0.4, 0.6, 0), 1, 0.3, 0.7), 5)
            Assert.Equal(6.4, malla.GetFTInterLevelAndPeriod(New PointType(0.4, 0.6, 0), 1, 0.4, 0.7), 5)
            malla.Close()
        Finally
            IO.File.Delete(baseName & ".grd")
            IO.File.Delete(baseName & ".ft")
        End Try
    End Sub

End Class
