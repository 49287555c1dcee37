Option Strict On
Option Explicit On
Option Infer Off

''' <summary>ESTRUCTURA CAPA
''' Contiene los datos que definen una capa en un contrato de Reaseguro
''' </summary>
<Serializable()> _
<CLSCompliant(True)> _
Public Structure Capa

    ''' <summary>La cantidad máxima que da la capa.</summary>
    Public Limite As Double
    ''' <summary>La retención de la capa.</summary>
    Public Retencion As Double
    ''' <summary>El coaseguro que aplica el reasegurador.</summary>
    Public Coaseguro As Double
    ''' <summary>El importe de prima que le corresponde al reasegurador en concepto de esta capa, en primas se sigue considerando una capa.</summary>
    Public Prima As Double


    ''' <summary>
    ''' Collects one message per broken rule, and an empty list means the layer passed. Retention
    ''' and coinsurance are percentages that must lie from 0 to 100, the limit must be above zero,
    ''' and Prima is not checked.
    ''' </summary>
    Public Function ValidaCapa() As ArrayList
        Dim salida As New ArrayList
        If Limite <= 0 Then salida.Add(My.Resources.Idioma.LimiteCapaMenorIgualCero)
        If Retencion < 0 Then salida.Add(My.Resources.Idioma.RetencionCapaMenorQueCero)
        If Retencion > 100 Then salida.Add(My.Resources.Idioma.RetencionCapaMayorQue100)
        If Coaseguro < 0 Then salida.Add(My.Resources.Idioma.CoaseguroCapaMenorQueCero)
        If Coaseguro > 100 Then salida.Add(My.Resources.Idioma.CoaseguroCapaMayorQue100)
        Return salida
    End Function


    ''' <summary>ESCRIBE BINARIO
    ''' Escribe los datos de la capa en el binary writer pasado como parámetro
    ''' </summary>
    ''' <param name="bw">El BinaryWriter que almacena los datos.</param>
    Public Sub EscribeBinario(ByVal bw As IO.BinaryWriter)
        ' Writes four Doubles, 32 bytes, in this fixed order. LeeBinario reads them back in the
        ' same order, so a change here must be matched there.
        With bw
            .Write(Limite)
            .Write(Retencion)
            .Write(Coaseguro)
            .Write(Prima)
        End With
    End Sub


    ''' <summary>LEE BINARIO
    ''' Carga los datos de la capa, devuelve una capa que se ha creado usando el binary reader pasado como parámetro.
    ''' </summary>
    ''' <param name="br">El BinaryReader con los datos.</param>
    Public Shared Function LeeBinario(ByVal br As IO.BinaryReader) As Capa
        ' Reads in the order EscribeBinario writes. If the stream ends early, BinaryReader throws
        ' EndOfStreamException. The values read are not validated.
        Dim Limite As Double, Retencion As Double, Coaseguro As Double, Prima As Double
        With br
            Limite = .ReadDouble
            Retencion = .ReadDouble
            Coaseguro = .ReadDouble
            Prima = .ReadDouble
        End With
        Dim salida As New Capa
        salida.Limite = Limite
        salida.Retencion = Retencion
        salida.Coaseguro = Coaseguro
        salida.Prima = Prima
        Return salida
    End Function


    ''' <summary>LLENA
    ''' Llena los datos de la capa
    ''' </summary>
    ''' <param name="newLimite">El nuevo valor a usar como límite.</param>
    ''' <param name="newRetencion">El nuevo valor de retención.</param>
    ''' <param name="newCoaseguro">El valor a cargar para el coaseguro.</param>
    ''' <param name="newPrima">El importe de prima.</param>
    Public Overloads Sub Llena(ByVal newLimite As Double, ByVal newRetencion As Double, ByVal newCoaseguro As Double, ByVal newPrima As Double)
        Limite = newLimite
        Retencion = newRetencion
        Coaseguro = newCoaseguro
        Prima = newPrima
    End Sub


    ''' <summary>FACTOR RETENIDO
    ''' Factor de retención de la capa. Es lo mismo que la retención de la capa neta de coaseguro. Es un valor de 0 a 1.
    ''' </summary>
    Public ReadOnly Property FactorRetenido() As Double
        Get
           ' Both percentages become fractions, so retention 40 with coinsurance 25 gives 0.4 ×
           ' 0.75 = 0.3. The result stays within 0 to 1 only when ValidaCapa reports nothing.
           Return Retencion / 100.0# * (1 - Coaseguro / 100.0#)
        End Get
    End Property

End Structure
