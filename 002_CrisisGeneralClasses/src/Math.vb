Namespace Math

    ''' <summary>
    ''' Numerical helpers of the seismicity integrals in Clases (called as Math.Math.X). Arrays are
    ''' 1-based like the callers': f(1..n) samples a function at M0, M0 + h, ... M0 + (n - 1)·h.
    ''' </summary>
    Public Module Math

        ''' <summary>Angle of the vector (x, y) in radians, in (-π, π]; note the order of the arguments.</summary>
        Public Function Atn2(ByVal x As Double, ByVal y As Double) As Double
            Return System.Math.Atan2(y, x)
        End Function

        ''' <summary>
        ''' Density of magnitude M in the exponential law truncated between M0 and Mu with slope
        ''' beta; it integrates to 1, so rates are Lambda0 times its integral. 0 outside [M0, Mu].
        ''' </summary>
        Public Function PM(ByVal M As Double, ByVal M0 As Double, ByVal Beta As Double, ByVal Mu As Double) As Double
            If M < M0 Or M > Mu Then Return 0
            Return Beta * System.Math.Exp(-Beta * M) / (System.Math.Exp(-Beta * M0) - System.Math.Exp(-Beta * Mu))
        End Function

        ''' <summary>
        ''' Simpson's 1/3 rule over f(1..n) with step h. An even n takes the 3/8 rule on the last
        ''' three intervals; n = 2 is a trapezoid.
        ''' </summary>
        Public Function SimpsonTercioVector(ByVal f() As Double, ByVal n As Integer, ByVal h As Double) As Double
            If n < 2 Then Return 0
            If n = 2 Then Return h * (f(1) + f(2)) / 2
            Dim nS As Integer = n
            Dim suma As Double = 0
            If n Mod 2 = 0 Then
                nS = n - 3
                suma = 3 * h / 8 * (f(n - 3) + 3 * f(n - 2) + 3 * f(n - 1) + f(n))
            End If
            For j As Integer = 1 To nS - 2 Step 2
                suma += h / 3 * (f(j) + 4 * f(j + 1) + f(j + 2))
            Next
            Return suma
        End Function

        ''' <summary>SimpsonTercioVector over column col of f(1..n, col).</summary>
        Public Function SimpsonTercioMatriz(ByVal f(,) As Double, ByVal col As Integer, ByVal n As Integer, ByVal h As Double) As Double
            Dim v(n) As Double
            For j As Integer = 1 To n
                v(j) = f(j, col)
            Next
            Return SimpsonTercioVector(v, n, h)
        End Function

        ''' <summary>
        ''' Integral between magnitudes ALi and ALs of f(1..n), sampled from M0 with step h and
        ''' taken as linear between samples; the part of [ALi, ALs] outside the samples adds 0.
        ''' </summary>
        Public Function CalContriV(ByVal ALi As Double, ByVal ALs As Double, ByVal f() As Double, ByVal M0 As Double,
                                   ByVal h As Double, ByVal n As Integer) As Double
            Dim suma As Double = 0
            If h <= 0 Then Return 0
            For j As Integer = 1 To n - 1
                Dim x1 As Double = M0 + (j - 1) * h
                Dim a As Double = System.Math.Max(ALi, x1)
                Dim b As Double = System.Math.Min(ALs, x1 + h)
                If b > a Then
                    Dim fa As Double = f(j) + (f(j + 1) - f(j)) * (a - x1) / h
                    Dim fb As Double = f(j) + (f(j + 1) - f(j)) * (b - x1) / h
                    suma += (fa + fb) / 2 * (b - a)
                End If
            Next
            Return suma
        End Function

        ''' <summary>
        ''' Gauss–Laguerre concentrations (slots 1..n) of a Gamma variable with shape a and rate b
        ''' (mean a/b). The two-point rule is the one matching the first three moments, which 007
        ''' gives for a Gamma variable; only n = 2 is used.
        ''' </summary>
        Public Function LAGUER(ByVal n As Integer, ByVal a As Double, ByVal b As Double) As WELTEZO.RandomFunctions.ProbabilityConcentration()
            If n <> 2 Then Throw New ArgumentOutOfRangeException("n", "LAGUER computes two concentrations")
            Dim v As New WELTEZO.RandomFunctions.VariableAleatoria(WELTEZO.RandomFunctions.TipoDistribucion.Gamma)
            v.Central = a / b
            v.Dispersion = System.Math.Sqrt(a) / b
            Return v.SacaDosConcentraciones()
        End Function

    End Module

End Namespace
