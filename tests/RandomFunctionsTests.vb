Imports WELTEZO.RandomFunctions
Imports Xunit

Public Class RandomFunctionsTests

    ' K = 2 is Student's t with 3 degrees of freedom in s = (x - Mu)/Beta: F(s) = 1/2 + (s/(1 + s²) + atan s)/π,
    ' so F at Mu + Beta is 3/4 + 1/(2π).
    <Fact>
    Public Sub StudentDistribucionYSuInversa()
        Dim v As New IStudent3(1, 2, 2)
        Dim p As Double = 0.75 + 1 / (2 * Math.PI)
        Assert.Equal(0.5, v.Distribucion(1), 1.0E-6)
        Assert.Equal(p, v.Distribucion(3), 1.0E-6)
        Assert.Equal(1 - p, v.Distribucion(-1), 1.0E-6)
        Assert.Equal(3, VariableAleatoria.DistribucionInversaGeneral(v, p), 0.01)
        Assert.Equal(-1, v.DistribucionInversa(1 - p), 0.001)
    End Sub

    ' Truncated at Mu only the upper half is left: F(Mu + Beta) = (p - 1/2)/(1/2), and the mean is
    ' Mu + Beta·E|s| = 1 + 2·(2/π).
    <Fact>
    Public Sub StudentTruncada()
        Dim v As New IStudent3(1, 2, 2, 1)
        Assert.Equal(0, v.Distribucion(0.5))
        Assert.Equal(0.5 + 1 / Math.PI, v.Distribucion(3), 1.0E-6)
        Assert.Equal(1 + 4 / Math.PI, v.Media, 1.0E-9)
        Assert.Equal(3, v.DistribucionInversa(0.5 + 1 / Math.PI), 0.01)
    End Sub

    ' Mean 10 and σ 2, symmetric: the two concentrations are 10 - 2 and 10 + 2, weight 1/2 each.
    <Fact>
    Public Sub DosConcentracionesDeUnaStudent()
        Dim v As IStudent3 = IStudent3.NewStudentFromMoments(10, 2, 3)
        Assert.Equal(2, v.DesviacionEstandar, 1.0E-9)
        Dim c() As ProbabilityConcentration = VariableAleatoria.SacaDosConcentraciones(v)
        Assert.Equal(8, c(1).Value, 1.0E-9)
        Assert.Equal(12, c(2).Value, 1.0E-9)
        Assert.Equal(0.5, c(1).Weight, 1.0E-9)
        Assert.Equal(0.5, c(2).Weight, 1.0E-9)
    End Sub

    ' A large shape (a small coefficient of variation) needs more than 100 terms, by the series below
    ' a + 1 and by the continued fraction above: P(400, 400) = 0.50665, P(10000, 10001) = 0.50532.
    <Fact>
    Public Sub GammaConPocaDispersion()
        Assert.Equal(0.50665, VariableAleatoria.GammaAcumulada(400, 400), 4)
        Assert.Equal(0.50532, VariableAleatoria.GammaAcumulada(10001, 10000), 4)
    End Sub

End Class
