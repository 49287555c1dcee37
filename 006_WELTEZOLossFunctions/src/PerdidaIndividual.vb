''' <summary>
''' Pérdida aleatoria de un elemento expuesto: esperanza, desviación estándar, valor expuesto y las
''' probabilidades de pérdida nula (P0) y de pérdida total (P1). Entre esas dos masas la pérdida,
''' en fracción del valor expuesto, sigue una Beta cuyos parámetros salen de los momentos restantes.
''' </summary>
<CLSCompliant(True), Serializable()>
Public Class PerdidaIndividual
    Friend mvarEsperanza, mvarSigma, mvarExpuesto As Double
    Friend mvarP0, mvarP1 As Double

    ' Subintervalos (con dos puntos de Gauss cada uno) al integrar la probabilidad de excedencia
    Private Const NumIntervalos As Integer = 200

    ''' <summary>
    ''' La pérdida nula: sin valor expuesto, con P0 y P1 en 1 porque se combinan multiplicando.
    ''' </summary>
    Sub New()
        mvarP0 = 1.0#
        mvarP1 = 1.0#
    End Sub

    Sub New(newEsperanza As Double, newSigma As Double, newExpuesto As Double, newP0 As Double, newP1 As Double)
        mvarEsperanza = newEsperanza
        mvarSigma = newSigma
        mvarExpuesto = newExpuesto
        mvarP0 = newP0
        mvarP1 = newP1
    End Sub

    ReadOnly Property Esperanza As Double
        Get
            Return mvarEsperanza
        End Get
    End Property
    ReadOnly Property DesviacionEstandar As Double
        Get
            Return mvarSigma
        End Get
    End Property
    ReadOnly Property Varianza As Double
        Get
            Return mvarSigma ^ 2
        End Get
    End Property
    ReadOnly Property ValorExpuesto As Double
        Get
            Return mvarExpuesto
        End Get
    End Property
    ReadOnly Property P0 As Double
        Get
            Return mvarP0
        End Get
    End Property
    ReadOnly Property P1 As Double
        Get
            Return mvarP1
        End Get
    End Property
    ReadOnly Property CoeficienteDeVariacion As Double
        Get
            If mvarEsperanza = 0 Then Return 0
            Return mvarSigma / mvarEsperanza
        End Get
    End Property

    Public Sub IgualaCon(newP As PerdidaIndividual)
        mvarEsperanza = newP.mvarEsperanza
        mvarSigma = newP.mvarSigma
        mvarExpuesto = newP.mvarExpuesto
        mvarP0 = newP.mvarP0
        mvarP1 = newP.mvarP1
    End Sub

    ''' <summary>
    ''' Devuelve una pérdida nula, elemento neutro para la suma
    ''' </summary>
    Public Shared Function Nula() As PerdidaIndividual
        Return New PerdidaIndividual
    End Function

    ''' <summary>
    ''' Suma de dos pérdidas independientes: esperanzas, varianzas y valores expuestos se suman; P0 y
    ''' P1 se multiplican.
    ''' </summary>
    Public Shared Operator +(A As PerdidaIndividual, B As PerdidaIndividual) As PerdidaIndividual
        Return New PerdidaIndividual(A.mvarEsperanza + B.mvarEsperanza,
                                     Math.Sqrt(A.mvarSigma ^ 2 + B.mvarSigma ^ 2),
                                     A.mvarExpuesto + B.mvarExpuesto,
                                     A.mvarP0 * B.mvarP0,
                                     A.mvarP1 * B.mvarP1)
    End Operator

    ''' <summary>
    ''' La misma pérdida en fracción del valor expuesto (que pasa a ser 1). Sin valor expuesto se
    ''' devuelve una copia.
    ''' </summary>
    Public Function ToRelative() As PerdidaIndividual
        If mvarExpuesto <= 0 Then Return New PerdidaIndividual(mvarEsperanza, mvarSigma, mvarExpuesto, mvarP0, mvarP1)
        Return New PerdidaIndividual(mvarEsperanza / mvarExpuesto, mvarSigma / mvarExpuesto, 1.0#, mvarP0, mvarP1)
    End Function

    ''' <summary>
    ''' Probabilidad, media y varianza (en fracción del valor expuesto) de la parte continua, la que
    ''' queda entre las masas de pérdida nula y total.
    ''' </summary>
    Private Sub ParteContinua(ByRef pc As Double, ByRef m As Double, ByRef v As Double)
        pc = 1 - mvarP0 - mvarP1
        If pc <= 0 Or mvarExpuesto <= 0 Then
            pc = 0 : m = 0 : v = 0
            Return
        End If
        Dim e As Double = mvarEsperanza / mvarExpuesto, s As Double = mvarSigma / mvarExpuesto
        m = (e - mvarP1) / pc
        v = (s * s + e * e - mvarP1) / pc - m * m
    End Sub

    ''' <summary>
    ''' Parámetros a y b de la Beta de la parte continua; 0 y 0 cuando esa parte se reduce a un punto.
    ''' Una varianza mayor que la máxima de una Beta con esa media se toma como casi la máxima.
    ''' </summary>
    Public Sub ObtenerABFicticia(ByRef a As Double, ByRef b As Double)
        Dim pc, m, v As Double
        ParteContinua(pc, m, v)
        If pc <= 0 Or m <= 0 Or m >= 1 Or v <= 0 Then
            a = 0 : b = 0
        Else
            RandomFunctions.VariableAleatoria.ObtenerAyBdeBeta(m, Math.Sqrt(Math.Min(v, 0.999 * m * (1 - m))), a, b)
        End If
    End Sub

    ''' <summary>
    ''' Probabilidad de que la pérdida supere x: 1 - P0 en 0, P1 más la cola de la Beta entre 0 y el
    ''' valor expuesto, y 0 desde el valor expuesto.
    ''' </summary>
    Public Function ProbExcedencia(x As Double) As Double
        If x < 0 Then Return 1
        If x >= mvarExpuesto Then Return 0
        Dim pc, m, v, a, b As Double
        ParteContinua(pc, m, v)
        If pc <= 0 Then Return mvarP1
        ObtenerABFicticia(a, b)
        If a <= 0 Or b <= 0 Then
            ' Parte continua concentrada en su media
            Return mvarP1 + If(x / mvarExpuesto < m, pc, 0)
        End If
        Return mvarP1 + pc * (1 - RandomFunctions.VariableAleatoria.BetaAcumulada(a, b, x / mvarExpuesto))
    End Function

    ''' <summary>
    ''' Combina las pérdidas de un mismo elemento por varias amenazas independientes (posiciones 1 en
    ''' adelante): cada amenaza daña lo que dejan las demás, así que la fracción no dañada es el
    ''' producto de las fracciones no dañadas. Nula si lo es para todas; total si lo es para alguna.
    ''' Las amenazas sin valor expuesto no cuentan.
    ''' </summary>
    Public Shared Function CombinaAmenazas(PorAmenaza As PerdidaIndividual()) As PerdidaIndividual
        Dim Expuesto As Double = 0
        For i As Integer = 1 To UBound(PorAmenaza)
            Expuesto = Math.Max(Expuesto, PorAmenaza(i).mvarExpuesto)
        Next
        ' M1 y M2: primer y segundo momento de la fracción no dañada
        Dim M1 As Double = 1, M2 As Double = 1, PP0 As Double = 1, NoP1 As Double = 1
        For i As Integer = 1 To UBound(PorAmenaza)
            With PorAmenaza(i)
                If .mvarExpuesto > 0 Then
                    Dim e As Double = .mvarEsperanza / .mvarExpuesto, s As Double = .mvarSigma / .mvarExpuesto
                    M1 *= 1 - e
                    M2 *= (1 - e) ^ 2 + s ^ 2
                    PP0 *= .mvarP0
                    NoP1 *= 1 - .mvarP1
                End If
            End With
        Next
        Return New PerdidaIndividual(Expuesto * (1 - M1), Expuesto * Math.Sqrt(Math.Max(M2 - M1 ^ 2, 0)), Expuesto, PP0, 1 - NoP1)
    End Function

    ''' <summary>
    ''' Aplica las capas de la póliza, una encima de otra desde 0 (cada una cubre hasta su Limite): la
    ''' pérdida total pasa a ser la que cae en las capas y la retenida la parte FactorRetenido de cada
    ''' capa. EspCapas(1..NumCapas) recibe la pérdida esperada en cada capa. La humana no se toca aquí.
    ''' </summary>
    Public Function AplicaCapasMultiple(Cabpol As Seguro.CabezaPoliza, ByRef EspCapas() As Double) As PerdidaIndividualMultiple
        Dim n As Integer = Cabpol.NumCapas
        Dim Inf(n), Sup(n), Todo(n), Retenido(n) As Double
        Dim Tope As Double = 0
        ReDim EspCapas(n)
        For k As Integer = 1 To n
            Inf(k) = Math.Min(Tope, mvarExpuesto)
            Tope += Cabpol.Capas(k).Limite
            Sup(k) = Math.Min(Tope, mvarExpuesto)
            Todo(k) = 1
            Retenido(k) = Cabpol.Capas(k).FactorRetenido
        Next
        Return New PerdidaIndividualMultiple(Transforma(Inf, Sup, Todo, EspCapas), Transforma(Inf, Sup, Retenido, Nothing), Nula)
    End Function

    ''' <summary>
    ''' La pérdida g(L) = suma de Pend(k) por la parte de L entre Inf(k) y Sup(k). Sus momentos salen
    ''' de integrar la probabilidad de excedencia: E[g] = ∫ g' S y E[g²] = ∫ 2 g g' S.
    ''' </summary>
    Private Function Transforma(Inf() As Double, Sup() As Double, Pend() As Double, EspCapas() As Double) As PerdidaIndividual
        Dim M1, M2, G As Double
        Dim z As Double = mvarExpuesto, w As Double = 0
        For k As Integer = 1 To UBound(Inf)
            If Sup(k) <= Inf(k) Then Continue For
            Dim h As Double = (Sup(k) - Inf(k)) / NumIntervalos, EnCapa As Double = 0
            For i As Integer = 0 To 2 * NumIntervalos - 1
                ' Dos puntos de Gauss por subintervalo, sin tocar los extremos donde S salta
                Dim x As Double = Inf(k) + h * ((i \ 2) + 0.5 + If(i Mod 2 = 0, -0.5, 0.5) / Math.Sqrt(3))
                Dim S As Double = ProbExcedencia(x) * h / 2
                EnCapa += S
                M2 += 2 * (G + Pend(k) * (x - Inf(k))) * Pend(k) * S
            Next
            If EspCapas IsNot Nothing Then EspCapas(k) = EnCapa
            M1 += Pend(k) * EnCapa
            G += Pend(k) * (Sup(k) - Inf(k))
            If Pend(k) > 0 Then
                ' g es nula hasta el primer tramo con pendiente y constante desde el último
                z = Math.Min(z, Inf(k))
                w = Sup(k)
            End If
        Next
        Dim PP1 As Double = If(w <= 0, 1, If(w >= mvarExpuesto, mvarP1, ProbExcedencia(w)))
        Return New PerdidaIndividual(M1, Math.Sqrt(Math.Max(M2 - M1 ^ 2, 0)), G, 1 - ProbExcedencia(z), PP1)
    End Function

End Class
