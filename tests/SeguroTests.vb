Imports WELTEZO.Seguro
Imports Xunit

Public Class SeguroTests

    ''' <summary>
    ''' Condicion sets the rubro, its insurable value, who pays and the combined-limit type
    ''' directly, and passes the layer's limit, retention and coinsurance to Condiciones.Llena with
    ''' a fourth argument of 0.
    ''' </summary>
    Private Shared Function Condicion(rubro As TiposRubro, asegurable As Double, paga As QuienPaga, limite As Double,
                                      retencion As Double, coaseguro As Double, luc As TiposLimiteCombinado) As CondicionesDeSeguro
        Dim c As New CondicionesDeSeguro With {.Rubro = rubro, .Asegurable = asegurable, .Paga = paga, .LimiteCombinado = luc}
        c.Condiciones.Llena(limite, retencion, coaseguro, 0)
        Return c
    End Function

    ' Each rubro's messages carry its name; an uninsured rubro (the client pays) has none of its own.
    <Fact>
    Public Sub ValidaCoherenciaDaLosMensajesPorRubro()
        Dim ind As TiposLimiteCombinado = TiposLimiteCombinado.LimitesIndependientes
        ' The building layer's limit 0, retention 120 and coinsurance -5 each break a range,
        ' giving the three messages prefixed "Edificio:".
        Dim edif As CondicionesDeSeguro = Condicion(TiposRubro.Edificio, 0, QuienPaga.Asegurador, 0, 120, -5, ind)
        ' One empty instance stands in for each of the three unused positions.
        Dim nada As New CondicionesDeSeguro
        Dim cont As CondicionesDeSeguro = Condicion(TiposRubro.Contenidos, 0, QuienPaga.Cliente, 0, 0, 0, ind)
        ' Every rubro's insurable value is 0, which gives the null total message; the -1 gives the
        ' occupants message.
        Dim d As New DatosSeguro(edif, cont, nada, nada, nada, -1, TiposPoliza.Independientes, 0)
        Assert.Equal(New String() {
            "Edificio: El límite de la capa debe ser mayor que cero.",
            "Edificio: La retención de la capa no puede ser mayor que 100.",
            "Edificio: El coaseguro de la capa no puede ser menor que cero.",
            "El valor asegurable total de la póliza es nulo.",
            "El número de ocupantes no puede ser menor que cero."}, d.ValidaCoherencia().ToArray())
    End Sub

    ' Contenidos and consecuenciales share a combined limit (23), so they count only through the combinado:
    ' edificio min(1000, 800)·50%·(1 - 20%) = 320, plus combinado min(1500, 1200)·10% = 120.
    <Fact>
    Public Sub ValorRetenidoSumaLoIndemnizableFueraDelLUC()
        Dim luc As TiposLimiteCombinado = TiposLimiteCombinado.ContConsec
        Dim a As QuienPaga = QuienPaga.Asegurador
        Dim d As New DatosSeguro(Condicion(TiposRubro.Edificio, 1000, a, 800, 50, 20, luc),
                                 Condicion(TiposRubro.Contenidos, 500, a, 1000, 100, 0, luc),
                                 Condicion(TiposRubro.Consecuencial, 1000, a, 1000, 100, 0, luc),
                                 New CondicionesDeSeguro,
                                 Condicion(TiposRubro.Combinado, 1500, a, 1200, 10, 0, luc),
                                 3, TiposPoliza.Independientes, 0)
        ' The total is 1000 + 500 + 1000 from edificio, contenidos and consecuencial; the
        ' combinado's 1500 is not added to it.
        Assert.Equal(2500, d.ValorAsegurable, 1.0E-9)
        Assert.Equal(440, d.ValorRetenido, 1.0E-9)
    End Sub

End Class
