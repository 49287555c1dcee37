<CLSCompliant(True)>
Public Interface IRandomGeneral
    ''' <summary>
    ''' Get the name of the class of the random variable
    ''' </summary>
    ReadOnly Property MiClase() As String

    ''' <summary>
    ''' Mean of the variable
    ''' </summary>
    ReadOnly Property Media() As Double
    ''' <summary>
    ''' Standard deviation (sqrt of variance)
    ''' </summary>
    ReadOnly Property DesviacionEstandar() As Double


End Interface

<CLSCompliant(True)>
Public Interface IRandomParticular
    ''' <summary>
    ''' Minimum non-zero probability value
    ''' </summary>
    ReadOnly Property Xmin() As Double
    ''' <summary>
    ''' Maximum non-zero probability value
    ''' </summary>
    ReadOnly Property Xmax() As Double
    ''' <summary>
    ''' First moment 
    ''' </summary>
    ReadOnly Property Momento1() As Double
    ''' <summary>
    ''' Second raw moment 
    ''' </summary>
    ReadOnly Property Momento2() As Double
    ''' <summary>
    ''' Third raw moment 
    ''' </summary>
    ReadOnly Property Momento3() As Double
    ''' <summary>
    ''' Cumulative distribution function
    ''' </summary>
    Function Distribucion(ByVal x As Double) As Double
    ''' <summary>
    ''' Inverse cumulative distribution function
    ''' </summary>
    ''' <param name="prob">Exceedance probability (between 0 and 1)</param>
    Function DistribucionInversa(ByVal prob As Double) As Double
    ''' <summary>
    ''' Get the name of the random variable
    ''' </summary>
    ReadOnly Property MiNombre() As String

End Interface

<Serializable(), CLSCompliant(True)> Public Enum TipoDistribucion
    Normal = 1 ' Normal distribution
    LogNormal = 2 'Lognormal distribution
    Beta = 3
    Gamma = 4
End Enum

''' <summary>
''' Represents any random variable
''' </summary>
''' <remarks>
''' Although this class includes several methods and auxiliary functions, other options may be preferred instead of this one. 
''' Depending of the array of random variables needed to work with, it may be a good idea to define a vector
''' of random variables directly. In example:
''' Dim RV(3) as <see cref="WELTEZO.RandomFunctions.Normal">Normal</see>, which certainly allows for the use
''' of any other method that has been defined in the specific random variable class.<BR/>
''' However, if the range of random variable classes is not fixed a priori, it might be a good idea,
''' to resolve to this structure. The easiest way to use this class is in combination with the 
''' <see cref="WELTEZO.RandomFunctions.RVContainer">RVContainer</see> class. 
''' </remarks>
<Serializable(), CLSCompliant(True)> Public Structure VariableAleatoria ' random variable
    ''' <summary>
    ''' Central parameter of the distribution. 
    ''' </summary>
    ''' <remarks>
    ''' For normal-type distributions this is the mean parameter. For log-normal, it is the 
    ''' exponential of the mean of the parameter whose exponential determines the distribution. For
    ''' Gamma distributions, it is the average.
    ''' </remarks>
    Public Central As Double
    ''' <summary>
    ''' Dispersion parameter of the distribution
    ''' </summary>
    ''' <remarks>
    ''' In normal-type distributions this corresponds to the standard deviation, in log-normal
    ''' it corresponds to the standard deviation of the parameter whose exponential determines
    ''' the distribution. In Gamma distributions, this is the standard deviation parameter.
    ''' </remarks>

    Public Dispersion As Double 'stdev, convert to coeff of variation

    Public Xmin As Double ' Minimum value that can be taken by the random variable
    Public Xmax As Double ' maximum value that can be taken by the random variable
    ''' <summary>
    ''' Weight of this variable when several are combined in CombinaMedia.
    ''' </summary>
    Public Peso As Double 'constante de no relevancia para das variables
    Public Tipo As TipoDistribucion ' normal, lognormal , beta o gamma
    Public Truncada As Boolean 'si se trunco para no tener valores fuera de ciertos rangos

    ''' <summary>
    ''' All numeric fields start at zero and the variable is untruncated.
    ''' </summary>
    Public Sub New(ByVal Tipo As TipoDistribucion)
        Me.Llena(0, 0, 0, 0, 0, Tipo, False)

    End Sub

    Public Overloads Sub Llena(ByVal newMedia As Double, ByVal newSigma As Double, ByVal newXmin As Double, ByVal newXmax As Double, ByVal newPeso As Double, ByVal newtipo As TipoDistribucion, ByVal newTruncada As Boolean)
        Central = newMedia
        Dispersion = newSigma
        Xmin = newXmin
        Xmax = newXmax
        Peso = newPeso
        Tipo = newtipo
        Truncada = newTruncada

    End Sub
    ''' <summary>
    ''' Returns the quantities associated to a given probability of exceedance
    ''' </summary>
    Public Function InverseCDF(ByVal prob As Double) As Double

        ' prob is matched against ProbNoEx, so it acts as a non-exceedance probability here.
        If Not Truncada Then
            InverseCDF = UntruncatedInverseCDF(prob)
        Else
            ' Uses bracketing.
            Dim lx As Double = Xmin
            ' The bracket starts at Xmin and Xmax with CDF 0 and 1, which is what ProbNoEx returns
            ' at and beyond the truncation bounds.
            Dim lpx As Double = 0
            Dim rx As Double = Xmax
            Dim rpx As Double = 1
            Dim tol As Double = 0.00001
            Dim nx As Double = 0
            Dim npx As Double

            Do
                ' False-position step: x is interpolated linearly between the two bracket points
                ' at the target probability. The loop exits only when the CDF is within 1e-5 of
                ' prob.
                nx = lx + (rx - lx) / (rpx - lpx) * (prob - lpx)

                npx = ProbNoEx(nx)

                If Math.Abs(npx - prob) <= tol Then Exit Do

                If npx < prob Then
                    lx = nx
                    lpx = npx
                Else
                    rx = nx
                    rpx = npx
                End If
            Loop

            Return nx

        End If

    End Function

    ''' <summary>
    ''' Returns the quantities associated to a given probability of exceedance
    ''' </summary>
    Private Function UntruncatedInverseCDF(ByVal prob As Double) As Double

        Dim Ystar As Double, TTT As Double

        Select Case Tipo
            Case TipoDistribucion.Normal
                ' Standard normal quantile scaled by the standard deviation; prob 0.5 gives z
                ' about 0, so the result is Central.
                TTT = FNorInv(prob)
                UntruncatedInverseCDF = Central + Dispersion * TTT

            Case TipoDistribucion.LogNormal
                TTT = FNorInv(prob)
                ' Central is the median here, so the quantile is Central times exp(z*Dispersion);
                ' Central 2, Dispersion 0.5 and z 1 give 2*e^0.5, about 3.30.
                UntruncatedInverseCDF = Math.Exp(TTT * Dispersion) * Central

            Case TipoDistribucion.Beta, TipoDistribucion.Gamma
                ' Uses bracketing.
                Dim lx As Double = 0
                Dim lpx As Double = 0
                ' Beta lives on [0, 1]. For Gamma the upper bracket takes the CDF as 1 at the mean
                ' plus ten standard deviations, e.g. Central 2 and Dispersion 0.5 give 7.
                Dim rx As Double = CType(IIf((Tipo = TipoDistribucion.Beta), 1.0#, Me.Central + 10 * Me.Dispersion), Double)
                Dim rpx As Double = 1
                ' Tolerance is on probability and is looser than in the truncated branch of
                ' InverseCDF.
                Dim tol As Double = 0.0001
                Dim npx As Double

                Do
                    Ystar = lx + (rx - lx) / (rpx - lpx) * (prob - lpx)

                    npx = ProbNoEx(Ystar)

                    If Math.Abs(npx - prob) <= tol Then Exit Do

                    If npx < prob Then
                        lx = Ystar
                        lpx = npx
                    Else
                        rx = Ystar
                        rpx = npx
                    End If
                Loop


                UntruncatedInverseCDF = Ystar

            Case Else
                ' Unrecognized types give 0 rather than an error.
                UntruncatedInverseCDF = 0

        End Select

    End Function


    ''' <summary>
    ''' 1-ProbNoex(x)
    ''' </summary>
    Public Function ProbEx(ByVal x As Double) As Double
        '1-noexcedencia
        ProbEx = 1 - Me.ProbNoEx(x)

    End Function
    ''' <summary>
    ''' Cumulative distribution function for the random variable. If the random variable is truncated, 
    ''' formerly truncated behavior is replicated for the truncated intervals.
    ''' </summary>
    ''' <remarks>For truncated random variables, as a first approximation we may assume that the behavior 
    ''' of the random variable within its truncated range is the same as in the untruncated one. This 
    ''' may be erroneous in general situations, although it may approximately be true if the differences
    ''' between the truncated probabilities and 0 and 1 for the lower and truncated values of the distribution
    ''' are neligible. Based on the latter we compute the relationship between prob-pmin and prob-pmax where
    ''' we take into account the truncation parameters, pmax and pmin stand for the probabilities at Xmax and
    ''' Xmin as given by the cumulative distribution function of the untruncated verion of random variable.<BR/>
    ''' In any case the diferencew will be neglible in general. Eventually we may change to a different approach 
    ''' using a normalization of the approximated Beta function to range from Xmin to Xmax, however, the inversion
    ''' of this latter function is not directly obtained. In order to do this the Beta function should be numerically
    ''' inverted solving the incomplete Beta integral between Xmin and the value of the random variable which represent the
    ''' probability of occurrence</remarks>
    Public Overloads Function ProbNoEx(ByVal x As Double) As Double
        'se utiliza para obtener la probabilidad de que no se exceda x
        Dim lp As Double

        lp = Me.ProbNoExSinTruncar(x)

        If Not Me.Truncada Then
            ProbNoEx = lp
        Else
            ' Outside the truncation bounds the probability is pinned to 0 or 1.
            If x <= Me.Xmin Then
                ProbNoEx = 0

            ElseIf x >= Me.Xmax Then
                ProbNoEx = 1

            Else
                'Take into account that x>Xmin and x<Xmax
                Dim Pmin As Double, Pmax As Double
                Pmin = Me.ProbNoExSinTruncar(Me.Xmin)
                Pmax = Me.ProbNoExSinTruncar(Me.Xmax)
                ' Pmax below Pmin raises an exception; equal values fall through to a result of 0.
                If Pmax < Pmin Then Throw New InvalidCastException("Pmax<=Pmin when computing truncated probabilities")

                'Relationship between probability, pmax and pmin
                If Pmax > Pmin Then
                    ' Rescales the untruncated CDF onto the truncated range, e.g. Pmin 0.1, Pmax
                    ' 0.9 and lp 0.3 give 0.25.
                    ProbNoEx = (lp - Pmin) / (Pmax - Pmin)
                Else
                    ProbNoEx = 0
                End If

                'ProbNoEx(min)=0, ProbNoEx(pmax)=1
            End If
        End If

    End Function
    ''' <summary>
    ''' Two point discretization of the random variable adjusting the first three moments of the original distribution.
    ''' It positions both the first point (prob=w1) blnd the second point (prob=1-w1) according to them being
    ''' located on opposite sides of the mean and such that pmin(second point)=0. In order to define pmin(first point),
    ''' it sets the variance from the mean of the discrete distribution to be equal to the variance of the continuos distribution. 
    ''' The third moment is obtained as the remainder minimizing the error between the third moment of the discrete
    ''' and continuos distribution. see <paramref>DosConc</paramref>
    ''' </summary>
    ''' <remarks>Uses ProbabilityConcentration for both moments 2 &amp; 3</remarks>
    Public Function SacaDosConcentraciones() As ProbabilityConcentration()
        'Enmienda para permitir estos calculos con varianza nula

        Dim M1 As Double, M2 As Double, M3 As Double,
            S1 As Double, S2 As Double, lTipo As Double

        ' With zero dispersion all weight sits on Central; the second point has weight 0, so its
        ' value does not matter.
        If Me.Dispersion = 0 Then
            'Enmienda para permitir estos calculos con varianza nula
            Dim Conc(2) As ProbabilityConcentration

            Conc(1).Value = Me.Central
            Conc(2).Value = Me.Central
            Conc(1).Weight = 1
            Conc(2).Weight = 0
            Return Conc
        ElseIf Me.Tipo = TipoDistribucion.LogNormal AndAlso Me.Central <= 0 Then
            Dim Conc(2) As ProbabilityConcentration
            ' we set null distribution. 
            Conc(1).Value = 0
            Conc(2).Value = 0
            Conc(1).Weight = 1
            Conc(2).Weight = 0
            Return Conc
        Else
            Select Case Me.Tipo
                Case TipoDistribucion.LogNormal
                    Dim mu As Double = Me.Central
                    Dim w2 As Double = Me.Dispersion ^ 2
                    ' Raw moments are E[X^n] = Central^n*exp(n^2*w2/2), giving the factors 1/2, 2
                    ' and 4.5 for n = 1, 2 and 3.
                    M1 = mu * Math.Exp(w2 / 2)
                    M2 = mu * mu * Math.Exp(2 * w2)
                    M3 = mu * mu * mu * Math.Exp(4.5 * w2)
                Case TipoDistribucion.Gamma
                    Dim alfa As Double
                    ' Shape alfa = (mean/sd)^2 and rate lTipo = alfa/mean; each raw moment is the
                    ' previous one times (alfa + n)/rate. Mean 2 and sd 1 give alfa 4, rate 2, M2
                    ' = 5 and M3 = 15.
                    alfa = (Me.Central / Me.Dispersion) ^ 2
                    lTipo = alfa / Me.Central

                    M1 = Me.Central
                    M2 = M1 * (alfa + 1) / lTipo
                    M3 = M2 * (alfa + 2) / lTipo
                Case TipoDistribucion.Normal
                    ' A negative Dispersion reaches the Else branch and yields a single point at
                    ' Central.
                    If Me.Dispersion > 0 Then
                        M1 = Me.Central
                        M2 = Me.Central ^ 2 + Me.Dispersion ^ 2
                        ' Raw third moment of a normal: mu^3 + 3*mu*sigma^2.
                        M3 = Me.Central ^ 3 + 3 * Me.Central * Me.Dispersion ^ 2
                    Else
                        Dim Conc(2) As ProbabilityConcentration
                        Conc(1) = New ProbabilityConcentration
                        Conc(2) = New ProbabilityConcentration
                        Conc(1).Value = Me.Central
                        Conc(2).Value = Me.Central
                        Conc(1).Weight = 1
                        Conc(2).Weight = 0
                        Return Conc
                    End If
                Case TipoDistribucion.Beta
                    ' S1 and S2 receive the Beta shape parameters a and b; the third raw moment
                    ' follows M3 = M2*(a + 2)/(a + b + 2).
                    ObtenerAyBdeBeta(Me.Central, Me.Dispersion, S1, S2)
                    M1 = Me.Central
                    M2 = Me.Central ^ 2 + Me.Dispersion ^ 2
                    M3 = M2 * (2 + S1) / (2 + S1 + S2)

                Case Else
                    Throw New Exception("Random variable is not of an implemented type. Concentrations cannot be computed")
            End Select
            ' DosConc returns its two points in slots 1 and 2.
            SacaDosConcentraciones = DosConc(M1, M2, M3)
        End If

    End Function

    ''' <summary>
    ''' Probability of occurrence (of i up to N-1) in a Poisson process of intensity lambda during a 
    ''' time interval T.
    ''' </summary>
    ''' <remarks>The total sum of the probabilities should be 1, or something near to that</remarks>
    Public Shared Function ProbPoisson(ByVal n As Integer, ByVal lambda As Double, ByVal T As Double) As Double()
        ' This function works up to N=150
        ' Vector with the Poisson Probabilities (up to N-1)
        Dim Lamda As Double 'lamda= lambda*T in the classic Poisson law
        ' Henne has n + 1 entries, for 0 through n events; m holds Lamda^i and k holds i!.
        Dim Henne(n) As Double, i As Integer, m As Double, k As Double, ENLamda As Double
        m = 1 ' auxi variable
        k = 1 ' "
        Lamda = lambda * T
        ' Lamda = lambda*T; lambda 2 and T 1.5 give Lamda 3, P(0) = e^-3, about 0.0498, and P(1)
        ' about 0.149.
        ENLamda = Math.Exp(-Lamda) ' e^-Lamda
        For i = 0 To n
            Henne(i) = ENLamda * m / k '-> e^-Lamda*Lambda^i/i! 
            m = m * Lamda
            ' k is a factorial held in Double, which overflows beyond 170!; this bounds the usable
            ' n.
            k = k * (i + 1)
        Next
        Return Henne

    End Function


    ''' <summary>
    ''' Cumulative Gamma distribution computed by the usual gammaseries method
    ''' </summary>
    Public Shared Function GammaAcumulada(ByVal x As Double, ByVal a As Double) As Double


        ' Returns the regularized lower incomplete gamma P(a, x), with 0 for negative x or
        ' non-positive a. The series is used below x = a + 1 and the continued fraction above,
        ' where each converges quickly.
        If (x < 0.0#) Or (a <= 0#) Then
            GammaAcumulada = 0
        ElseIf (x < (a + 1.0#)) Then
            'Use the series representation.
            GammaAcumulada = GamSer(a, x)

        Else
            'Use the Continued Function method
            GammaAcumulada = 1.0# - GammContFrac(a, x)
        End If

    End Function


    Public Shared Function FNorInv(ByVal P As Double) As Double

        Dim X As Double, W As Double, Q As Double
        ' The approximation works on the tail probability Q <= 0.5 and restores the sign
        ' afterwards, negative for P <= 0.5.
        If P <= 0.5 Then
            Q = P
        Else
            Q = 1 - P
        End If

        'COMPUTE THE INITIAL ESTIMATE OF X.
        W = Math.Sqrt(Math.Log(1 / Q / Q))
        ' Rational approximation in W = sqrt(-2 ln Q). P = 0.5 gives W about 1.1774 and a fraction
        ' of about 1.1774, so X is about 0.
        X = W - (2.515517 + 0.802853 * W + 0.010328 * W * W) / (1 + 1.432788 * W + 0.189269 * W * W + 0.001308 * W * W * W)

        'COMPUTE THE FINAL VALUE OF X.
        'Si p<=0.5 --->X negativa
        If P <= 0.5 Then
            FNorInv = -X
        Else
            FNorInv = X
        End If

    End Function
    ''' <summary>
    ''' Cumulative normal distribution.
    ''' Adapted from Handbook of Math Functions, Abramowitz &amp; Stegun
    ''' </summary>
    Public Shared Function FNorAc(ByRef Arg As Double) As Double


        ' Arg is ByRef but is only read.
        Dim T, z, zt, y As Double

        'Calculando la función normal standar acumulada
        'Adaptada del Handbook of Math Functions, Abramowitz & Stegun

        T = 1 / (1 + 0.2316419 * Math.Abs(Arg))
        z = T * T
        zt = z * T
        ' The polynomial in T gives the upper-tail area for |Arg|; 0.3989423 is 1/sqrt(2*pi), the
        ' density at 0. Arg = 0 gives a tail of about 0.5.
        y = T * 0.31938153 + z * -0.356563782 + zt * 1.781477937 +
            z * z * -1.821255978 + z * zt * 1.330274429
        y = 0.3989423 * Math.Exp(-0.5 * Arg * Arg) * y
        ' The tail is computed for |Arg|, so non-negative arguments return its complement.
        If Arg >= 0 Then
            Return 1 - y
        Else
            Return y
        End If


    End Function
    ''' <summary>
    ''' FBeta
    ''' </summary>
    Public Shared Function BetaAcumulada(ByVal a As Double, ByVal b As Double, ByVal x As Double) As Double

        Dim BT As Double

        ' Beta CDF on [0, 1], fixed at 0 and 1 outside the open interval.
        If (x >= 1) Then
            BetaAcumulada = 1
        ElseIf x <= 0 Then
            BetaAcumulada = 0
        Else
            ' BT = x^a*(1 - x)^b/B(a, b), formed in logs so the gamma functions themselves are
            ' never evaluated.
            BT = Math.Exp(GAMMLN(a + b) - GAMMLN(a) -
                GAMMLN(b) + a * Math.Log(x) +
                b * Math.Log(1 - x))

            ' Below (a + 1)/(a + b + 2) the continued fraction converges fast; above it the
            ' symmetry I_x(a, b) = 1 - I_(1-x)(b, a) is used.
            If (x < (a + 1) / (a + b + 2)) Then
                BetaAcumulada = BT * BetaCF(a, b, x) / a
            Else
                BetaAcumulada = 1 - BT * BetaCF(b, a, 1 - x) / b
            End If

        End If

    End Function

    ''' <summary>
    ''' returns the value ln(Gamma(X)), for X~->0. Full accuracy is obtained for Xx>0
    ''' </summary>
    Public Shared Function GAMMLN(ByVal XX As Double) As Double
        'obtiene el logaritmo natural de la funcion gamma de un valor
        'gammln=ln(gamma(XX))
        ' from numerical recipes

        '#Coefficients
        Dim cof(6) As Double, x As Double, Tmp As Double,
            Ser As Double, i As Integer

        ' cof(0) is never read; the loop uses cof(1) to cof(6).
        cof(1) = 76.18009173
        cof(2) = -86.50532033
        cof(3) = 24.01409822
        cof(4) = -1.231739516
        cof(5) = 0.00120858003
        cof(6) = -0.00000536382

        ' The series is built in x = XX - 1; 2.50662827465 is sqrt(2*pi). GAMMLN(1) and GAMMLN(2)
        ' come out near 0.
        x = XX - 1
        Tmp = x + 5.5
        Tmp = (x + 0.5) * Math.Log(Tmp) - Tmp
        Ser = 1

        For i = 1 To 6
            x = x + 1
            Ser = Ser + cof(i) / x
        Next

        GAMMLN = Tmp + Math.Log(2.50662827465 * Ser)
    End Function
    ''' <summary>
    ''' From a total media (e) and standard deviation (sdv) is obtained the resulting beta's parameters
    ''' </summary>
    Public Shared Sub ObtenerAyBdeBeta(ByVal E As Double, ByVal Sdv As Double, ByRef A As Double, ByRef B As Double)

        Dim C As Double

        ' Method of moments on [0, 1], with C the squared coefficient of variation. A is positive
        ' only when Sdv^2 < E*(1 - E). E = 0.5 and Sdv = 0.1 give C = 0.04 and A = B = 12.
        C = (Sdv / E) ^ 2
        'USA METODO DE LOS MOMENTOS PARA ESTIMAR a y b DEL MODELO BETA

        A = (1 - E - E * C) / C
        B = A * (1 - E) / E

    End Sub

    ''' <summary>
    ''' Combines a weighted mixture in which the Peso values act as weights; index 0 is skipped.
    ''' </summary>
    Public Shared Function CombinaMedia(ByVal P() As VariableAleatoria) As VariableAleatoria

        ' FUNCTION FOR CALCULATION M1 AND M2 (TOTAL MEAN AND STDEV) FROM P() VECTOR

        Dim M1 As Double, i As Integer, m2 As Double, m3 As Double
        Dim NewItem As VariableAleatoria
        Dim N As Integer = UBound(P, 1)

        M1 = 0.0#
        m3 = 0.0#
        m2 = 0.0#

        For i = 1 To N
            M1 = M1 + P(i).Central * P(i).Peso
            ' Total variance is the weighted within-variance (m3) plus the spread of the means (m2
            ' - M1^2). Means 1 and 3, sd 1 and weights 0.5 give M1 = 2 and variance 2.
            m3 = m3 + P(i).Dispersion * P(i).Dispersion * P(i).Peso
            m2 = m2 + P(i).Central ^ 2 * P(i).Peso
        Next i

        NewItem.Central = M1
        ' Abs keeps a small negative rounding of m2 - M1^2 out of Sqrt. Only Central and
        ' Dispersion are set; the other fields keep their defaults.
        NewItem.Dispersion = Math.Sqrt(m3 + Math.Abs(m2 - M1 ^ 2))

        Return NewItem

    End Function

    Public Shared Function SacaDosConcentraciones(ByVal Rv As IRandom) As ProbabilityConcentration()

        ' For a zero or negative standard deviation a single point at the mean is returned.
        If Rv.DesviacionEstandar > 0 Then
            Return DosConc(Rv.Momento1, Rv.Momento2, Rv.Momento3)
        Else
            Dim Conc(2) As ProbabilityConcentration
            Conc(1) = New ProbabilityConcentration
            Conc(2) = New ProbabilityConcentration
            'como el peso es nulo, el valor de la segunda concentracion no afecta
            Conc(1).Value = Rv.Momento1
            Conc(2).Value = 0
            Conc(1).Weight = 1
            Conc(2).Weight = 0
            Return Conc
        End If

    End Function

    ''' <summary>
    ''' Inverse cumulative distribution function of any random variable, obtained numerically
    ''' by bracketing around the mean.
    ''' </summary>
    Public Shared Function DistribucionInversaGeneral(ByVal randomVar As IRandom, ByVal prob As Double) As Double

        ' Probabilities at or beyond 0 and 1 map straight to the support bounds.
        If prob >= 1 Then
            DistribucionInversaGeneral = randomVar.Xmax
        ElseIf prob <= 0 Then
            DistribucionInversaGeneral = randomVar.Xmin
        Else
            Dim paso As Double = 0.5
            Dim sigma As Double = randomVar.DesviacionEstandar
            Dim media As Double = randomVar.Media
            ' Starting offset of sqrt(1/(1 - prob)) standard deviations on the side of prob; prob
            ' 0.9 gives about 3.16, and prob 0.5 gives 0, starting at the mean.
            Dim t As Double = Math.Sqrt(1 / (1 - prob))
            t = t * Math.Sign(prob - 0.5)

            ' lower bound
            Dim lx As Double = media + t * sigma
            Dim lpx As Double = 0
            ' Steps down by half a standard deviation until the CDF is at or below prob, so (lx,
            ' lpx) is a valid lower bracket.
            Do
                lpx = randomVar.Distribucion(lx)
                If lpx <= prob Then Exit Do
                lx = lx - paso * sigma
            Loop

            ' upper bound
            Dim rx As Double = lx + paso * sigma
            Dim rpx As Double = 0
            ' Starts half a step above the lower bound and steps up until the CDF reaches prob.
            Do
                rpx = randomVar.Distribucion(rx)
                If rpx >= prob Then Exit Do
                rx = rx + paso * sigma
            Loop

            Dim npx As Double, nx As Double
            Dim tol As Double = 0.0001
            Do
                nx = lx + (rx - lx) / (rpx - lpx) * (prob - lpx)
                npx = randomVar.Distribucion(nx)

                ' The stopping test is relative to prob, so small probabilities are met more
                ' tightly in absolute terms.
                If Math.Abs(npx - prob) / prob <= tol Then Exit Do

                If npx < prob Then
                    lx = nx
                    lpx = npx
                Else
                    rx = nx
                    rpx = npx
                End If
            Loop

            DistribucionInversaGeneral = nx
        End If

    End Function
#Region "Funciones muy optimizadas"

    ''' <summary>
    ''' Sums x^n/(a(a+1)...(a+n)) and scales by e^-x*x^a/Gamma(a). Without convergence the result
    ''' is 0.
    ''' </summary>
    Private Shared Function GamSer(ByVal a As Double, ByVal x As Double) As Double
        'Returns the incomplete gamma function P(a,x) evaluated by its series
        'representation as gamser().

        '{Numerical recipes}
        Const EPS As Double = 0.0000003
        Dim gln, ap, sum, Del As Double

        If x < 0.0# Then
            GamSer = 0
        ElseIf (x = 0.0#) Then
            GamSer = 0
        Else
            gln = GAMMLN(a)
            ap = a
            sum = 1.0# / a
            Del = 1.0# / a

            Do While Del > 0
                ap = ap + 1.0#
                Del = (Del * x) / ap
                sum = sum + Del
                If Math.Abs(Del) < (Math.Abs(sum) * EPS) Then
                    GamSer = sum * Math.Exp(-x + a * Math.Log(x) - gln)
                    Exit Function
                End If

            Loop
            GamSer = 0
            'PROBLEMS WITH THIS ROUTINE FOR THE MOMENT; EXIT WITHOUT RESULT

        End If

    End Function


    ''' <summary>
    ''' Continued fraction for Q(a, x) by modified Lentz steps, with FPMIN replacing near-zero
    ''' denominators. Without convergence within ITMAX the result is 0, so GammaAcumulada then
    ''' returns 1.
    ''' </summary>
    Private Shared Function GammContFrac(ByVal a As Double, ByVal x As Double) As Double

        'Returns incomplete Gamma function Q(a,x) evaluated by its continued fraction
        'repretation as gammcf().
        '#Numerical recipes
        '#Number of interations; a large shape (small coefficient of variation) needs more than 100
        Const ITMAX As Integer = 10000
        'Relative accuracy
        Const EPS As Double = 0.0000003
        Const FPMIN As Double = 1.0E-30
        Dim gln, b, c, Del, d, h As Double
        Dim i As Integer, eq As Double

        gln = GAMMLN(a)
        'Set up for evaluating continued fraction by modi

        '#fied Lentz's method with b0=0
        b = x + 1 - a
        'Start with a large number
        c = 1 / FPMIN
        d = 1 / b
        h = d
        For i = 1 To ITMAX
            eq = -i * (i - a)
            b = b + 2
            d = eq * d + b
            'error if 0
            If Math.Abs(d) < FPMIN Then d = FPMIN
            c = b + eq / c
            If (Math.Abs(c) < FPMIN) Then c = FPMIN
            d = 1 / d

            Del = d * c
            h = Del * h
            If (Math.Abs(Del - 1) < EPS) Then
                GammContFrac = Math.Exp(-x + a * Math.Log(x) - gln) * h
                Exit Function
            End If

        Next
        GammContFrac = 0

    End Function

    'la siguiente es la función beta cuyos valores vienen mezclados
    Private Shared Function BetaCF(ByVal a As Double, ByVal B As Double, ByVal X As Double) As Double

        'Continued fraction used to evaluate the incomplete Beta function
        '#Numerical recipes
        Const MAXIT As Integer = 100
        '#Relative accuracy
        Const EPS As Double = 0.00001

        Dim m As Integer, em As Double, tem As Double, d As Double
        Dim am, bm, az, bz, ap, bp, app, bpp, aold As Double
        Dim qab, qap, qam As Double

        am = 1
        bm = 1
        az = 1
        qab = a + B
        qap = a + 1
        qam = a - 1
        ' Each pass renormalizes by bpp, which keeps the terms bounded; this is why bz is reset to
        ' 1.
        bz = 1 - qab * X / qap

        m = 1
        Do
            em = m
            tem = em + em
            d = em * (B - m) * X / ((qam + tem) * (a + tem))
            ap = az + d * am
            bp = bz + d * bm
            d = -(a + em) * (qab + em) * X / ((a + tem) * (qap + tem))
            app = ap + d * az
            bpp = bp + d * bz
            aold = az
            am = ap / bpp
            bm = bp / bpp
            az = app / bpp
            bz = 1
            'Are we done?
            If (Math.Abs(az - aold) < EPS) Then Exit Do
            m = m + 1
        Loop While m < MAXIT

        BetaCF = az

    End Function


    ''' <summary>
    ''' Builds a two-point distribution whose first three raw moments equal M1, M2 and M3. The
    ''' points sit in slots 1 and 2; slot 0 is unused.
    ''' </summary>
    Public Shared Function DosConc(ByVal M1 As Double, ByVal M2 As Double, ByVal M3 As Double) As ProbabilityConcentration()

        ' import funcion desde Video_Prn para poder usar desde aquí 16/02/2015

        'returning dos concentraciones
        ' m1, m2 and m3 are the 1st, 2nd & 3rd moments

        Dim den, xa, xb As Double
        Dim w1, w2 As Double
        Dim Conc(2) As ProbabilityConcentration

        'Si la varianza sale negativa o nula, una sola concentracion en la media
        If M2 - M1 * M1 <= 0 Then
            Conc(1).Value = M1
            Conc(1).Weight = 1.0#
            Conc(2).Value = M1
            Conc(2).Weight = 0.0#
            Return Conc
        End If

        ' den is the discriminant of the quadratic whose roots are the two points.
        den = (M3 ^ 2 - 6 * M3 * M2 * M1 - 3 * M2 ^ 2 * M1 ^ 2 +
            4 * M1 ^ 3 * M3 + 4 * M2 ^ 3)

        ' Written as Not (den >= 0) so that a NaN den also takes this branch, which returns both
        ' weights as 0.
        If Not (den >= 0) Then
            xa = 0
            xb = 0
            w1 = 0
            w2 = 0
            Conc(1).Value = xa
            Conc(1).Weight = w1

            Conc(2).Value = xb
            Conc(2).Weight = w2

            Return Conc
        End If

        ' For M1 = 0, M2 = 1 and M3 = 0 (standard normal moments), den = 4, xa = -1, xb = 1, and
        ' the weights are 0.5 each.
        xa = (-M3 + M2 * M1 + Math.Pow(den, 0.5)) * 0.5 / (M1 * M1 - M2)
        xb = (-M3 + M2 * M1 - Math.Pow(den, 0.5)) * 0.5 / (M1 * M1 - M2)

        If xa = xb Then
            w1 = 1
            w2 = 0
        Else
            ' The weights sum to 1 and reproduce the mean: w1*xa + w2*xb = M1.
            w2 = (xa - M1) / (xa - xb)
            w1 = -(xb - M1) / (xa - xb)
        End If

        Conc(1).Value = xa
        Conc(1).Weight = w1
        Conc(2).Value = xb
        Conc(2).Weight = w2

        Return Conc

    End Function

#End Region
    Private Function ProbNoExSinTruncar(ByVal x As Double) As Double
        'se utiliza para obtener la probabilidad de que no se exceda x

        Dim A As Double, B As Double, Y As Double

        Select Case Me.Tipo
            Case TipoDistribucion.Gamma 'Gamma
                ' Gamma has no mass at or below 0; zero dispersion gives a step at Central.
                If x <= 0 Or Me.Central <= 0 Then
                    ProbNoExSinTruncar = 0
                    Exit Function

                ElseIf Me.Dispersion = 0 Then
                    If x >= Me.Central Then
                        ProbNoExSinTruncar = 1
                    Else
                        ProbNoExSinTruncar = 0
                    End If
                    Exit Function
                End If

                ' Gamma shape is 1/cov^2 and Gamma/Central is the rate; mean 2 and sd 1 give shape
                ' 4 and rate 2, so x = 2 is evaluated as P(4, 4).
                Dim cov As Double = Me.Dispersion / Me.Central
                Dim Gamma As Double = 1 / cov / cov

                ProbNoExSinTruncar = Me.GammaAcumulada(Gamma / Me.Central * x, Gamma)

            Case TipoDistribucion.Normal 'Normal
                Y = (x - Me.Central) / Me.Dispersion
                ProbNoExSinTruncar = FNorAc(Y)

            Case TipoDistribucion.Beta 'Beta
                Me.ObtenerAyBdeBeta(Me.Central, Me.Dispersion, A, B)
                ' x is passed directly as the Beta argument, so the support is [0, 1].
                ProbNoExSinTruncar = Me.BetaAcumulada(A, B, x)

            Case TipoDistribucion.LogNormal 'Lognormal 
                If x <= 0 Then
                    ProbNoExSinTruncar = 0
                ElseIf Me.Central <= 0 Then
                    ' A non-positive Central is treated as all mass at 0, consistent with
                    ' SacaDosConcentraciones.
                    ProbNoExSinTruncar = 1
                Else
                    ' Central is the median, so log(x/Central)/Dispersion is standard normal.
                    Y = Math.Log(x / Me.Central) / Me.Dispersion
                    ProbNoExSinTruncar = FNorAc(Y)
                End If

            Case Else
                Throw New InvalidCastException("An attempt has been made to compute exceedance probabilities for a non-implemented distribution")

        End Select

    End Function
End Structure
