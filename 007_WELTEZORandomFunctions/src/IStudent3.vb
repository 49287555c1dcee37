Option Strict On

''' <summary>
''' Class representing a member of the family of generalized Student distributions defined by their
''' first three moments. This variable may be truncated.
''' The distribution has three parameters
''' in addition to the truncation ones: Mu, Beta and K, being Mu the position, Beta the scale and K the order
''' of the distribution. The distribution is not defined for values of K lower than 3/2, K=3/2 corresponds 
''' to the normalization equivalent to the standard Cauchy distribution)</summary>
''' <remarks>
''' In the usual fashion, this random variable is designed to be a truncated version of a 
''' <para>x=mu+beta*t used in an untruncated form, getting a random variable with variance given
''' By k.comercial form: Student with a mean of 1 kN and a coefficient of variation of 30%</para></remarks>
Public Class IStudent3 : Inherits GenRandom : Implements IRandom
    ''' <summary>
    ''' mean parameter of the distribution
    ''' </summary>
    Private mvarMu As Double = 0
    ''' <summary>
    ''' scaling parameter of the distribution
    ''' </summary>
    Private mvarBeta As Double = 1
    ''' <summary>
    ''' order parameter of the distribution
    ''' </summary>
    Private mvarK As Double = 5
    'minimum value possible for X
    Private mvarXmin As Double = Double.NegativeInfinity
    'maximum value possible for X
    Private mvarXmax As Double = Double.PositiveInfinity
    'Indicates whether x is truncated in the lower side (True) or not (False).
    Private mvarTruncadaIzquierda As Boolean = False
    'Indicates whether x is truncated in the upper side (True) or not (False).
    Private mvarTruncadaDerecha As Boolean = False
    ''' <summary>
    ''' CDF values at the bounds; 0 and 1 leave the normalization unchanged on an untruncated side.
    ''' </summary>
    Private mvarPmin0 As Double = 0
    Private mvarPmax0 As Double = 1

    'to compute the first Moment
    Private mvarPmin1 As Double = 0
    ''' <summary>
    ''' The partial first and third moment terms vanish on an untruncated side, hence the default 0.
    ''' </summary>
    Private mvarPmax1 As Double = 0

    'to compute the second moment
    Private mvarPmin2 As Double = 0
    ''' <summary>
    ''' Evaluated with the defaults Beta 1 and K 5, giving 1/7; the constructor recomputes it.
    ''' </summary>
    Private mvarPmax2 As Double = Math.Pow(mvarBeta, 2) / (2 * mvarK - 3)

    'to compute the third moment
    Private mvarPmin3 As Double = 0
    Private mvarPmax3 As Double = 0

    Public Sub New(ByVal Mu As Double, ByVal Beta As Double,
                   ByVal K As Double, Optional ByVal Xmin As Double = Double.NegativeInfinity, Optional ByVal Xmax As Double = Double.PositiveInfinity)

        ' Equal bounds are rejected; swapped bounds are reordered below instead.
        If Xmax = Xmin Then Throw New System.InvalidCastException("Xmax y Xmin tienen que ser diferentes")
        If Beta <= 0 Then Throw New System.InvalidCastException("Sigma tiene que ser positiva")
        Me.mvarMu = Mu
        Me.mvarBeta = Beta
        Me.mvarK = K
        Me.mvarPmax2 = Math.Pow(Me.mvarBeta, 2) / (2 * Me.mvarK - 3)

        'Ensure that Xmax is indeed bigger than Xmin
        Me.mvarXmax = System.Math.Max(Xmax, Xmin)
        Me.mvarXmin = System.Math.Min(Xmax, Xmin)


        ' Constants for the partial first, second and third central moments, with the gamma ratios
        ' taken from GAMMLN differences. Paux2 = Beta^2/(2K - 3) is the untruncated variance.
        Dim Paux1 As Double = -(mvarBeta * Math.Exp(VariableAleatoria.GAMMLN(mvarK - 1) - VariableAleatoria.GAMMLN(K - 0.5))) / 2 / Math.Sqrt(Math.PI)
        Dim Paux2 As Double = (mvarBeta ^ 2) / (2 * mvarK - 3)
        Dim Paux3 As Double = -(mvarBeta ^ 3 * Math.Exp(VariableAleatoria.GAMMLN(mvarK - 2) - VariableAleatoria.GAMMLN(K - 0.5))) / 2 / Math.Sqrt(Math.PI)

        If mvarXmin <> Double.NegativeInfinity Then
            mvarTruncadaIzquierda = True

            ' Standardized value t = (x - Mu)/Beta; Caja = 1/(1 + t^2) is the incomplete Beta
            ' argument.
            Dim XStudent As Double = (mvarXmin - Mu) / mvarBeta

            Dim Caja As Double = 1 / (1 + XStudent * XStudent)

            'Paux1=-1/2*Iteta(X)*beta(a,b)
            'PAux3=Alpha*Beta^2*Iteta(X)*Beta(a,B)
            'Paux3=-1/2*(alpha+1)*Beta^3*Iteta(X)*Beta(a,B)
            Me.mvarPmin1 = Paux1 * (Caja ^ (Me.mvarK - 1))
            Me.mvarPmin3 = Paux3 * (1 + XStudent * XStudent * (Me.mvarK - 1)) * (Caja ^ (Me.mvarK - 1))

            ' For t <= 0 the CDF is half the incomplete Beta at Caja; for t > 0 its mirror is
            ' used. t = 0 gives Caja = 1 and a CDF of 0.5.
            If XStudent <= 0 Then
                'Para el computo de los primeros momentos
                Me.mvarPmin0 = 1 / 2 * VariableAleatoria.BetaAcumulada(Me.mvarK - 1 / 2, 1 / 2, Caja)
                Me.mvarPmin2 = Paux2 * 1 / 2 * VariableAleatoria.BetaAcumulada(Me.mvarK - 3 / 2, 3 / 2, Caja)

            Else

                Me.mvarPmin0 = 1 - 1 / 2 * VariableAleatoria.BetaAcumulada(Me.mvarK - 1 / 2, 1 / 2, Caja)
                Me.mvarPmin2 = Paux2 * (1 - 1 / 2 * VariableAleatoria.BetaAcumulada(Me.mvarK - 3 / 2, 3 / 2, Caja))

            End If


        End If


        If Me.mvarXmax <> Double.PositiveInfinity Then

            Me.mvarTruncadaDerecha = True

            Dim Xstudent As Double = (Me.mvarXmax - Mu) / mvarBeta

            Dim Caja As Double = 1 / (1 + Xstudent * Xstudent)
            Me.mvarPmax1 = Paux1 * (Caja ^ (mvarK - 1))
            Me.mvarPmax3 = Paux3 * (1 + Xstudent * Xstudent * (mvarK - 1)) * (Caja ^ (mvarK - 1))

            If Xstudent <= 0 Then
                'Para el computo de los primeros momentos
                Me.mvarPmax0 = 1 / 2 * VariableAleatoria.BetaAcumulada(Me.mvarK - 1 / 2, 1 / 2, Caja)
                Me.mvarPmax2 = Paux2 * 1 / 2 * VariableAleatoria.BetaAcumulada(Me.mvarK - 3 / 2, 3 / 2, Caja)
            Else
                Me.mvarPmax0 = 1 - 1 / 2 * VariableAleatoria.BetaAcumulada(Me.mvarK - 1 / 2, 1 / 2, Caja)
                Me.mvarPmax2 = Paux2 * (1 - 1 / 2 * VariableAleatoria.BetaAcumulada(Me.mvarK - 3 / 2, 3 / 2, Caja))
            End If

        End If


    End Sub
    Public Shared Function NewStudentFromMoments(ByVal Media As Double, ByVal Sigma As Double, ByVal K As Double) As IStudent3
        ' en el momento no se controlaria aquí medias y varianzas negativas, ver si se puede controlar algo en esta clase o ir a la Is3 y 
        'alli comentamos que las no negativas son necesarias
        Dim Beta As Double = Sigma * Math.Sqrt(2 * K - 3)

        ' Beta = Sigma*sqrt(2K - 3) makes the variance Beta^2/(2K - 3) equal Sigma^2; Sigma 1 and
        ' K 5 give Beta of about 2.646.
        Return New IStudent3(Media, Beta, K, Double.NegativeInfinity, Double.PositiveInfinity)

    End Function
    Public Function Distribucion(ByVal x As Double) As Double Implements IRandom.Distribucion
        'Si x<=Xmin ---> Dist(x)=0
        If x <= mvarXmin Then
            Return 0
        ElseIf x >= mvarXmax Then
            Return 1
        Else

            Dim Xstudent As Double = (x - mvarMu) / mvarBeta
            Dim caja As Double = 1 / (1 + Xstudent * Xstudent)
            Dim sumatoria As Double = 0


            If Xstudent < 0 Then
                sumatoria = 1 / 2 * VariableAleatoria.BetaAcumulada(mvarK - 1 / 2, 1 / 2, caja)
            Else
                sumatoria = 1 - 1 / 2 * VariableAleatoria.BetaAcumulada(mvarK - 1 / 2, 1 / 2, caja)

            End If


            If Not (mvarTruncadaIzquierda Or mvarTruncadaDerecha) Then
                Return sumatoria
            Else

                ' Rescales the untruncated CDF between Pmin0 and Pmax0 onto the truncated range.
                Dim NewSuma As Double = (sumatoria - Me.mvarPmin0) / (Me.mvarPmax0 - Me.mvarPmin0)
                NewSuma = System.Math.Max(0, NewSuma)
                NewSuma = System.Math.Min(1, NewSuma)
                ' ninguna prob puede ser mayor que uno o menor que cero
                Return NewSuma
            End If
        End If


    End Function


    Public Function DistribucionInversa(ByVal prob As Double) As Double Implements IRandom.DistribucionInversa

        ' Inversion goes through the general bracketing search around the mean.
        Return VariableAleatoria.DistribucionInversaGeneral(Me, prob)

    End Function
    Public ReadOnly Property MiNombre() As String Implements IRandom.MiNombre
        Get
            Return "Student3"

        End Get
    End Property

    Public ReadOnly Property Momento1() As Double Implements IRandom.Momento1
        Get
            ' Mu plus the partial first central moment divided by the probability mass between the
            ' bounds.
            Return Me.mvarMu + (mvarPmax1 - mvarPmin1) / (mvarPmax0 - mvarPmin0)
        End Get
    End Property


    Public ReadOnly Property Momento2() As Double Implements IRandom.Momento2
        Get
            ' E[X^2] = E[(X - Mu)^2] + 2*Mu*E[X] - Mu^2.
            Return ((mvarPmax2 - mvarPmin2) / (mvarPmax0 - mvarPmin0)) -
                    (mvarMu * mvarMu) + 2 * mvarMu * Me.Momento1


        End Get
    End Property
    Public ReadOnly Property Momento3() As Double Implements IRandom.Momento3
        Get

            ' E[X^3] = E[(X - Mu)^3] + 3*Mu*E[X^2] - 3*Mu^2*E[X] + Mu^3.
            Return ((mvarPmax3 - mvarPmin3) / (mvarPmax0 - mvarPmin0)) +
                3 * mvarMu * Momento2 -
                3 * mvarMu * mvarMu * Momento1 +
                mvarMu ^ 3

        End Get
    End Property

    Public ReadOnly Property Xmax() As Double Implements IRandom.Xmax
        Get
            Return Me.mvarXmax

        End Get
    End Property
    Public ReadOnly Property Xmin() As Double Implements IRandom.Xmin
        Get
            Return Me.mvarXmin

        End Get
    End Property

End Class
