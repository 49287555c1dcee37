Imports WELTEZO.HazardGrid


''' <summary>
''' Flags are kept at indices 1..Count; slot 0 exists but is never written by Add or SetValue.
''' </summary>
Public Class Temporalidad

#Region "Internal state"
  Private mvarTempo() As Boolean

  ''' <summary>
  ''' Initializes all tempos to false
  ''' </summary>
  Sub New(numTempos As Integer)
    ' Allocates numTempos+1 slots, all False, so Count equals numTempos.
    ReDim mvarTempo(numTempos)
  End Sub


  Public Sub New()
    ReDim mvarTempo(0)
  End Sub

  Public Sub Clear()
    ReDim mvarTempo(0)
  End Sub

  Public Sub Add(valor As Boolean)
    ' On an empty instance UBound is 0, so the first Add lands at index 1.
    Dim n As Integer = UBound(mvarTempo)
    ReDim Preserve mvarTempo(n + 1)
    mvarTempo(n + 1) = valor
  End Sub

  Public Sub SetValue(numTemporalidad As Integer, [value] As Boolean)
    ' Only 1..Count is accepted; index 0 is rejected even though it exists.
    If numTemporalidad < 1 Or numTemporalidad > UBound(mvarTempo) Then Throw New IndexOutOfRangeException("No existe la temporalidad solicitada")
    mvarTempo(numTemporalidad) = value
  End Sub

  Public ReadOnly Property Count As Integer
    Get
      Return UBound(mvarTempo)
    End Get
  End Property

  Public ReadOnly Property TrueCount As Integer
    Get
      Dim total As Integer = 0
      For i As Integer = 1 To UBound(mvarTempo)
        If mvarTempo(i) Then total += 1
      Next
      Return total
    End Get
  End Property

  Default Public ReadOnly Property Elemento(index As Integer) As Boolean
    Get
      ' Index 0 and out-of-range indices both yield False.
      If index < 0 Or index > UBound(mvarTempo) Then
        'No genera error. Devuelve False
        Elemento = False
      Else
        Elemento = mvarTempo(index)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Tras neste método, crea una nueva Temporalidad, en la cual, todas las amenazas
  ''' distintas a la que se pasa en actual, están inactivas, mientras que la amenaza actual es activa.
  ''' Por construcción, al analizar un hazard data file se definen ntempo temporalidades.
  ''' Todas ellas son activas. en otros procesos de la aplicación (p e el archivo de salida)
  ''' puede ser necesario generar un archivo de exposición similar al que se usa para
  ''' procesar la curva de pérdidas conjunta, pero adaptado para una sola temporalidad.
  ''' </summary>
  Public Shared Function DefaultTemporalidad(ByVal n As Integer, ByVal actual As Integer) As Temporalidad

    ' Example: n = 3, actual = 2 gives False, True, False at indices 1..3.
    DefaultTemporalidad = New Temporalidad
    For i As Integer = 1 To n
      DefaultTemporalidad.Add(i = actual)
    Next

  End Function
#End Region


End Class
