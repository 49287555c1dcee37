Imports WELTEZO.LossFunctions
Imports WELTEZO.Seguro
Imports Xunit

Public Class LossFunctionsTests

    ' Exposed 100, P0 = 0.2, P1 = 0.1 and a uniform loss in between: E = 0.7·50 + 0.1·100 = 45,
    ' E[L²] = 0.7·10000/3 + 0.1·10000, so σ² = 3333.33 - 2025.
    Private Shared Function ConMasas() As PerdidaIndividual
        Return New PerdidaIndividual(45, Math.Sqrt(10000 / 3 - 2025), 100, 0.2, 0.1)
    End Function

    ' Uniform on 0..100 with no masses: E = 50, σ = 100/√12.
    Private Shared Function Uniforme() As PerdidaIndividual
        Return New PerdidaIndividual(50, 100 / Math.Sqrt(12), 100, 0, 0)
    End Function

    Private Shared Function Multiple(p As PerdidaIndividual) As PerdidaIndividualMultiple
        Return New PerdidaIndividualMultiple(p, p, PerdidaIndividual.Nula)
    End Function

    ' P(L > x) = P1 + 0.7·(1 - x/100) inside, 1 - P0 at 0 and nothing past the exposed value; the Beta in
    ' between is the uniform one (a = b = 1).
    <Fact>
    Public Sub ProbExcedenciaDeUnElemento()
        Dim p As PerdidaIndividual = ConMasas()
        Dim a, b As Double
        p.ObtenerABFicticia(a, b)
        Assert.Equal(1, a, 1.0E-9)
        Assert.Equal(1, b, 1.0E-9)
        Assert.Equal(0.8, p.ProbExcedencia(0), 1.0E-9)
        Assert.Equal(0.625, p.ProbExcedencia(25), 1.0E-9)
        Assert.Equal(0.45, p.ProbExcedencia(50), 1.0E-9)
        Assert.Equal(0, p.ProbExcedencia(100))
        Assert.Equal(1, p.ProbExcedencia(-1))
    End Sub

    ' Damage ratios 0.2 (σ 0.1, P0 0.5) and 0.5 (σ 0.2, P0 0.1, P1 0.2) on the same 100: the undamaged
    ' fraction is 0.8·0.5 = 0.4, its second moment (0.64 + 0.01)·(0.25 + 0.04) = 0.1885.
    <Fact>
    Public Sub CombinaDosAmenazas()
        Dim porAmenaza() As PerdidaIndividualMultiple = {Nothing,
            Multiple(New PerdidaIndividual(20, 10, 100, 0.5, 0)),
            Multiple(New PerdidaIndividual(50, 20, 100, 0.1, 0.2))}
        Dim c As PerdidaIndividual = PerdidaIndividualMultiple.CombinaVariasAmenazas(porAmenaza).Total
        Assert.Equal(60, c.Esperanza, 1.0E-9)
        Assert.Equal(100 * Math.Sqrt(0.1885 - 0.16), c.DesviacionEstandar, 1.0E-9)
        Assert.Equal(100, c.ValorExpuesto)
        Assert.Equal(0.05, c.P0, 1.0E-12)
        Assert.Equal(0.2, c.P1, 1.0E-12)
    End Sub

    ' Uniform loss on 0..100 through two layers, 0-50 (retention 40 %, coinsurance 25 %: 0.3 retained)
    ' and 50-150: E[min(L,50)] = 37.5, the rest 12.5. Retained g = 0.3·min(L,50) + (L-50)+:
    ' E = 23.75, E[g²] = 37.5 + (65³ - 15³)/300.
    <Fact>
    Public Sub AplicaLasCapasDeUnaPoliza()
        Dim cartera As New PerdidaColectivaMultiple
        cartera.AgregaIndividualMultiple(Multiple(Uniforme()))
        Dim poliza As New CabezaPoliza(TiposPoliza.Bruta, 2)
        poliza.Capas(1).Llena(50, 40, 25, 0)
        poliza.Capas(2).Llena(100, 100, 0, 0)
        Dim espCapas() As Double = Nothing
        Dim neta As PerdidaColectivaMultiple = cartera.AplicaLimitePoliza(poliza, 0.5, espCapas)
        Assert.Equal(37.5, espCapas(1), 1.0E-4)
        Assert.Equal(12.5, espCapas(2), 1.0E-4)
        Assert.Equal(50, neta.Total.Esperanza, 1.0E-4)
        Assert.Equal(100 / Math.Sqrt(12), neta.Total(0.5), 1.0E-3)
        Assert.Equal(23.75, neta.Retenida.Esperanza, 1.0E-4)
        Assert.Equal(Math.Sqrt(37.5 + (65 ^ 3 - 15 ^ 3) / 300 - 23.75 ^ 2), neta.Retenida(0.5), 1.0E-3)
        Assert.Equal(65, neta.Retenida.Expuesto, 1.0E-9)

        ' One layer of 50 caps the loss: what reaches the limit (half the time) is a total loss of the layer.
        Dim una As New CabezaPoliza(TiposPoliza.Bruta, 1)
        una.Capas(1).Llena(50, 100, 0, 0)
        Dim limitada As PerdidaColectivaMultiple = cartera.AplicaLimitePoliza(una, 0.5, espCapas)
        Assert.Equal(37.5, limitada.Total.Esperanza, 1.0E-4)
        Assert.Equal(50, limitada.Total.Expuesto, 1.0E-9)
        Assert.Equal(0.5, limitada.Total.P1, 1.0E-9)
    End Sub

    ' Scenario 1 (frequency 0.01): two uniform elements fully correlated (ρ = 1) are uniform on 0..200;
    ' scenario 2 (0.002): the element with masses. At 50: 0.01·0.75 + 0.002·0.45 = 0.0084 a year.
    <Fact>
    Public Sub CurvaDePerdidasDeUnaCartera()
        Dim amenaza As New ResultadosAmenaza(2, 0)
        Dim esc1 As New ResultadosEscenario(0.01, "uno", 0)
        esc1.AgregaPerdidaIndividual(Multiple(Uniforme()))
        esc1.AgregaPerdidaIndividual(Multiple(Uniforme()))
        amenaza.AgregaEscenario(1, esc1)
        Dim esc2 As New ResultadosEscenario(0.002, "dos", 0)
        esc2.AgregaPerdidaIndividual(Multiple(ConMasas()))
        amenaza.AgregaEscenario(2, esc2)

        Dim amenazas() As ResultadosAmenaza = {Nothing, amenaza.SuperClon()}
        Dim tasas() As Double = BetaAnu(50, ClaseDePerdida.Total, amenazas, 1)
        Assert.Equal(0.0084, tasas(0), 1.0E-12)
        Assert.Equal(0.0084, tasas(1), 1.0E-12)
        Assert.Equal(0.01 + 0.002 * 0.8, BetaAnu(0, ClaseDePerdida.Total, amenazas, 1)(0), 1.0E-12)
        Assert.Equal(50, NuaBeta(0.0084, 200, ClaseDePerdida.Total, amenazas, 1, 0), 1.0E-4)
    End Sub

End Class
