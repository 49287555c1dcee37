''' <summary>
''' Computes, for one loss class, the rate at which a loss amount X is exceeded, and inverts that
''' rate to find the X that gives a target rate. BetaAnuUnaAmenaza handles one hazard: for each
''' scenario, it turns the aggregate loss into a PerdidaIndividual using correlation rho, then sums
''' frequency times exceedance probability. BetaAnu applies this to each active hazard. It puts each
''' hazard's rate in slots 1..n and their sum in slot 0. NuaBeta and NuaBetaUnaAmenaza narrow a
''' bracket [X1, X2] by interpolating linearly in log(rate), and stop when the rate or X changes by
''' less than 1e-8 relative.
''' </summary>
<CLSCompliant(True)>
Public Module PMLFunctions

#Region " Funciones de Esperanza Limitada "

    Public Function BetaAnu(X As Double,
                                   Clase As ClaseDePerdida,
                                   Amenazas() As ResultadosAmenaza,
                                   rho As Double) As Double()
        ' Hazards are read from index 1 up to UBound, so element 0 of Amenazas is never used.
        ' Inactive hazards leave their slot at 0 and add nothing to R(0).
        Dim cAmenazas As Integer = UBound(Amenazas)
        Dim R(cAmenazas) As Double
        Dim i As Integer
        For i = 1 To cAmenazas
            If Amenazas(i).Activa Then
                R(i) = BetaAnuUnaAmenaza(X, Clase, Amenazas(i), rho)
                R(0) += R(i)
            End If
        Next i
        BetaAnu = R
    End Function


    Public Function NuaBeta(Yobj As Double,
                                   Lim As Double,
                                   Clase As ClaseDePerdida,
                                   Amenazas() As ResultadosAmenaza,
                                   rho As Double,
                                   XTanteo As Double) As Double
        ' A non-positive limit returns 0 without evaluating any rate.
        If Lim <= 0 Then
            Return 0
        End If
        Const Tolerancia As Double = 0.00000001
        Dim X1, X2, X As Double
        Dim Y1, Y2 As Double
        Dim YTanteo, Err As Double

        ' The starting bracket runs from just above zero to just below Lim. The rate at the upper
        ' end is floored at 1e-20 so that Math.Log(Y2) stays finite when nothing exceeds the
        ' limit.
        X1 = Tolerancia
        Y1 = BetaAnu(X1, Clase, Amenazas, rho)(0)
        X2 = Lim * 0.99999995

        Y2 = Math.Max(BetaAnu(X2, Clase, Amenazas, rho)(0), 1.0E-20)
        ' Because the rate falls as X grows, a target above the rate at the smallest X cannot be
        ' reached, so the smallest X is returned.
        If Yobj > Y1 Then
            Return Tolerancia
        End If

        ' With a positive guess, the bracket is rebuilt around it. The divisor is squared on each
        ' pass: 1.2, 1.44, 2.0736 and so on. For a guess of 100, X1 tries 83.3, then 69.4, then
        ' 48.2, until its rate rises above the target.
        If XTanteo > 0 Then
            Dim Cociente As Double = 1.2
            Do
                X1 = XTanteo / Cociente
                Y1 = BetaAnu(X1, Clase, Amenazas, rho)(0)
                If Y1 > Yobj Then Exit Do
                Cociente *= Cociente
            Loop

            Cociente = 1.2
            Do
                ' The upper end grows the same way but is capped at Lim. It stops once its rate
                ' drops below the target.
                X2 = Math.Min(XTanteo * Cociente, Lim)
                Y2 = Math.Max(BetaAnu(X2, Clase, Amenazas, rho)(0), 1.0E-20)
                If Y2 < Yobj Then Exit Do
                Cociente *= Cociente
            Loop
        End If

        Dim LimAnt As Double = Lim
        Do
            ' Interpolation in log(rate). For example, with Y1=0.1 at X1=10, Y2=0.001 at X2=30 and
            ' Yobj=0.01, X = 10 + ln(0.1)*20/ln(0.01) = 20.
            X = X1 + (Math.Log(Yobj) - Math.Log(Y1)) * (X2 - X1) / (Math.Log(Y2) - Math.Log(Y1))
            If X > Lim Then
                X = 0.9999999 * Lim
            End If
            YTanteo = 0
            YTanteo = BetaAnu(X, Clase, Amenazas, rho)(0) + YTanteo
            ' A zero rate would make the next logarithm undefined, so it is replaced with 0.9
            ' times the current upper-end rate.
            If YTanteo = 0 Then
                YTanteo = 0.9 * Y2
            End If
            ' Err is the relative move of X from the previous iterate; on the first pass the
            ' previous value is Lim.
            Err = Math.Abs(X - LimAnt) / LimAnt
            If (Math.Abs(YTanteo - Yobj) / Yobj < Tolerancia) _
            Or (Err < Tolerancia) Then
                Exit Do
            End If

            LimAnt = X
            ' The new point replaces whichever end lies on the same side of the target, so the
            ' target stays bracketed.
            If (YTanteo - Yobj) * (Y1 - Yobj) > 0 Then
                Y1 = YTanteo
                X1 = X
            Else
                Y2 = YTanteo
                X2 = X
            End If
        Loop
        If X > Lim Then X = Lim
        NuaBeta = X
    End Function

    ''' <summary>
    ''' Same search for a single hazard, without a starting guess. The upper end is set exactly to
    ''' Lim and assumed to have rate 1e-20 rather than being evaluated.
    ''' </summary>
    Public Function NuaBetaUnaAmenaza(Yobj As Double,
                                   Lim As Double,
                                   Clase As ClaseDePerdida,
                                   Amenaza As ResultadosAmenaza,
                                   rho As Double) As Double
        If Lim <= 0 Then
            Return 0
        End If
        Const Tolerancia As Double = 0.00000001
        Dim X1, X2, X As Double
        Dim Y1, Y2 As Double
        Dim YTanteo, Err As Double

        X1 = Tolerancia
        Y1 = BetaAnuUnaAmenaza(X1, Clase, Amenaza, rho)
        X2 = Lim
        Y2 = 1.0E-20
        If Yobj > Y1 Then
            Return Tolerancia
        End If

        Dim LimAnt As Double = Lim
        Do
            X = X1 + (Math.Log(Yobj) - Math.Log(Y1)) * (X2 - X1) / (Math.Log(Y2) - Math.Log(Y1))
            If X > Lim Then
                X = 0.9999999 * Lim
            End If
            YTanteo = 0
            YTanteo = BetaAnuUnaAmenaza(X, Clase, Amenaza, rho) + YTanteo
            If YTanteo = 0 Then
                YTanteo = 0.9 * Y2
            End If
            Err = Math.Abs(X - LimAnt) / LimAnt
            If (Math.Abs(YTanteo - Yobj) / Yobj < Tolerancia) _
            Or (Err < Tolerancia) Then
                Exit Do
            End If

            LimAnt = X
            If (YTanteo - Yobj) * (Y1 - Yobj) > 0 Then
                Y1 = YTanteo
                X1 = X
            Else
                Y2 = YTanteo
                X2 = X
            End If
        Loop
        If X > Lim Then X = Lim
        Return X
    End Function

    Public Function BetaAnuUnaAmenaza(X As Double,
                                             Clase As ClaseDePerdida,
                                             Amenaza As ResultadosAmenaza,
                                             rho As Double) As Double
        Dim nSub As Integer
        Dim Result As Double = 0.0#

        ' If Clase matches no case, Periodo keeps its previous value. On the first scenario that
        ' value is the empty loss, which the check below skips because its sums are 0.
        Dim Periodo As New PerdidaColectiva
        For nSub = 1 To Amenaza.NumEscenarios
            Select Case Clase
                Case ClaseDePerdida.Total
                    Periodo = Amenaza.Perdida(nSub).mvarTotal
                Case ClaseDePerdida.Retenida
                    Periodo = Amenaza.Perdida(nSub).mvarRetenida
                Case ClaseDePerdida.Humana
                    Periodo = Amenaza.Perdida(nSub).mvarHumana
            End Select
            ' Scenarios with zero exposure or zero expected loss add nothing to the rate.
            If Periodo.mvarSumaExp > 0 And Periodo.mvarSumaEP > 0 Then
                Dim Agregada As PerdidaIndividual
                Agregada = Periodo.ConvierteEnIndividual(rho)
                Result = Result + Amenaza.Frecuencia(nSub) * Agregada.ProbExcedencia(X)
                ' A NaN sum stops at a debugger break.
                If Double.IsNaN(Result) Then
                    Diagnostics.Debugger.Break()
                End If
            End If
        Next
        BetaAnuUnaAmenaza = Result
    End Function

#End Region

End Module
