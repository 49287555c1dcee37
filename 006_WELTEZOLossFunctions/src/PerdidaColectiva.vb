''' <summary>
''' Esta clase se usa para representar la pérdida agregada (colectiva) hasta el momento, en un análisis secuencial,
''' de la cartera.
''' </summary>
''' <remarks>Las dos pérdidas individuales más significativas son la acumulada hasta el momento, y la
''' generada por la última póliza. Esta pérdida está más cerca de ser normal gausiana, y la determinación
''' de sus cuantiles es mucho más sencilla. De ahí la motivación para esta clase, que está necesariamente
''' ligada a la anterior </remarks>
<CLSCompliant(True), Serializable()>
Public Class PerdidaColectiva
    ''' <summary>
    ''' Running sums over the added losses. SumaSigma adds standard deviations and SumaVar adds
    ''' variances, and Sigma(rho) mixes the two.
    ''' </summary>
    Friend mvarSumaEP, mvarSumaSigma, mvarSumaVar, mvarSumaExp As Double
    ''' <summary>
    ''' These are combined by multiplication, so they start at 1, the neutral value.
    ''' </summary>
    Friend mvarPP0, mvarPP1 As Double

    ReadOnly Property SumaSigma As Double
        Get
            Return mvarSumaSigma
        End Get
    End Property
    ReadOnly Property SumaVar As Double
        Get
            Return mvarSumaVar
        End Get
    End Property

    ''' <summary>
    ''' rho blends independence with full correlation. For sigmas 3 and 4, SumaVar is 25 and
    ''' SumaSigma is 7. Then rho=0 gives 5, rho=1 gives 7, and rho=0.5 gives sqrt(12.5+24.5), about
    ''' 6.08.
    ''' </summary>
    Default ReadOnly Property Sigma(rho As Double) As Double
        Get
            Return Math.Sqrt((1 - rho) * mvarSumaVar + rho * mvarSumaSigma ^ 2)
        End Get
    End Property
    ReadOnly Property Esperanza As Double
        Get
            Return mvarSumaEP
        End Get
    End Property
    ReadOnly Property Expuesto As Double
        Get
            Return mvarSumaExp
        End Get
    End Property
    ReadOnly Property P0 As Double
        Get
            Return mvarPP0
        End Get
    End Property
    ReadOnly Property P1 As Double
        Get
            Return mvarPP1
        End Get
    End Property

    ''' <summary>
    ''' Writes six doubles in a fixed order that LeerBinario reads back in the same order.
    ''' </summary>
    Public Sub GuardaBinario(bw As IO.BinaryWriter)
        bw.Write(Me.mvarSumaEP)
        bw.Write(Me.mvarSumaSigma)
        bw.Write(Me.mvarSumaVar)
        bw.Write(Me.mvarSumaExp)
        bw.Write(Me.mvarPP0)
        bw.Write((Me.mvarPP1))
    End Sub

    Public Sub LeerBinario(br As IO.BinaryReader)
        Me.mvarSumaEP = br.ReadDouble
        Me.mvarSumaSigma = br.ReadDouble
        Me.mvarSumaVar = br.ReadDouble
        Me.mvarSumaExp = br.ReadDouble
        Me.mvarPP0 = br.ReadDouble
        Me.mvarPP1 = br.ReadDouble
    End Sub


    Sub New(newSumaE As Double,
            newSumaSigma As Double,
            newSumaVar As Double,
            newSumaExp As Double,
            newP0 As Double,
            newP1 As Double)
        mvarSumaEP = newSumaE
        mvarSumaSigma = newSumaSigma
        mvarSumaVar = newSumaVar
        mvarSumaExp = newSumaExp
        mvarPP0 = newP0
        mvarPP1 = newP1
    End Sub

    ''' <summary>
    ''' Zero sums and unit products make this the neutral element. Adding it to another loss leaves
    ''' that loss unchanged, as do Clear and Nula.
    ''' </summary>
    Sub New()
        mvarSumaEP = 0
        mvarSumaSigma = 0
        mvarSumaVar = 0
        mvarSumaExp = 0
        mvarPP0 = 1.0#
        mvarPP1 = 1.0#
    End Sub

    ''' <summary>
    ''' Sums are added and the two probabilities are multiplied, so adding the empty loss changes
    ''' nothing.
    ''' </summary>
    Public Sub AgregaPerdidaPorPoliza(p1 As PerdidaColectiva)
        Me.mvarSumaEP = p1.mvarSumaEP + Me.mvarSumaEP
        Me.mvarSumaSigma = p1.mvarSumaSigma + Me.mvarSumaSigma
        Me.mvarSumaVar = p1.mvarSumaVar + Me.mvarSumaVar
        Me.mvarSumaExp = p1.mvarSumaExp + Me.mvarSumaExp
        Me.mvarPP0 = p1.mvarPP0 * Me.mvarPP0
        Me.mvarPP1 = p1.mvarPP1 * Me.mvarPP1
    End Sub
    Public Sub IgualaCon(newP As PerdidaColectiva)
        Me.mvarSumaEP = newP.mvarSumaEP
        Me.mvarSumaSigma = newP.mvarSumaSigma
        Me.mvarSumaVar = newP.mvarSumaVar
        Me.mvarSumaExp = newP.mvarSumaExp
        Me.mvarPP0 = newP.mvarPP0
        Me.mvarPP1 = newP.mvarPP1
    End Sub

    Public Sub Clear()
        mvarSumaEP = 0
        mvarSumaSigma = 0
        mvarSumaVar = 0
        mvarSumaExp = 0
        mvarPP0 = 1.0#
        mvarPP1 = 1.0#
    End Sub

    ''' <summary>
    ''' Returns a new object. Mean and sigma scale by c and variance by c squared, so Sigma(rho)
    ''' scales by c when c is positive. Exposure and the probabilities are left as they are.
    ''' </summary>
    Public Shared Operator *(P As PerdidaColectiva, c As Double) As PerdidaColectiva
        Return New PerdidaColectiva(P.mvarSumaEP * c,
                                    P.mvarSumaSigma * c,
                                    P.mvarSumaVar * c * c,
                                    P.mvarSumaExp,
                                    P.mvarPP0,
                                    P.mvarPP1)

    End Operator

    Public Sub AgregaIndividual(pInd As PerdidaIndividual)
        mvarSumaEP += pInd.Esperanza
        mvarSumaSigma += pInd.DesviacionEstandar
        mvarSumaVar += pInd.Varianza
        mvarSumaExp += pInd.ValorExpuesto
        mvarPP0 *= pInd.P0
        mvarPP1 *= pInd.P1
    End Sub


    ''' <summary>
    ''' Devuelve una póliza nula, elemento neutro para la suma  
    ''' </summary>
    Public Shared Function Nula() As PerdidaColectiva
        Return New PerdidaColectiva
    End Function

    ''' <summary>
    ''' The standard deviation of the result is Sigma(rho), not either stored sum alone.
    ''' </summary>
    Public Function ConvierteEnIndividual(rho As Double) As PerdidaIndividual
        Return New PerdidaIndividual(Me.mvarSumaEP, Me.Sigma(rho), Me.mvarSumaExp, mvarPP0, mvarPP1)

    End Function

    ''' <summary>
    ''' Mean, exposure and probabilities come from the post-policy loss. Both spread sums are scaled
    ''' by fact so that Sigma(rho) of the result equals newSigma; for example, oldSigma 10 and
    ''' newSigma 6 give fact 0.6 and a variance factor of 0.36. A zero oldSigma sets both spread
    ''' sums to 0.
    ''' </summary>
    Public Function CorrigePorPoliza(PerdidaDespuesDePoliza As PerdidaIndividual,
                                     rho As Double) As PerdidaColectiva
        Dim oldSigma As Double = Me.Sigma(rho),
            newSigma As Double = PerdidaDespuesDePoliza.DesviacionEstandar,
            fact As Double = 0
        If oldSigma > 0 Then
            fact = newSigma / oldSigma
        End If
        Return New PerdidaColectiva(PerdidaDespuesDePoliza.Esperanza,
                                    mvarSumaSigma * fact,
                                    mvarSumaVar * fact ^ 2,
                                    PerdidaDespuesDePoliza.ValorExpuesto,
                                    PerdidaDespuesDePoliza.P0,
                                    PerdidaDespuesDePoliza.P1)

    End Function

    ''' <summary>
    ''' Scaling SumaSigma by factor and SumaVar by its square multiplies Sigma(rho) by the factor
    ''' for any rho.
    ''' </summary>
    Public Sub EscalaSigmaPorFactor(factor As Double)
        mvarSumaSigma *= factor
        mvarSumaVar = mvarSumaVar * factor * factor
    End Sub
End Class
