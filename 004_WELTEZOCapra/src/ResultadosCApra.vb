Imports WELTEZO.LossFunctions
''' <summary>
''' Class to accumulate results from a Capra run. 
''' It encapsulates the individual LossEstimators for each hazard. (risk matrix of loss)
''' The global loss curve for each vulnerability type and the risk with the collective values.
''' </summary>
Public Class ResultadosCapra
  ''' <summary>
  ''' Passed to ConvierteEnIndividual for every scenario written to the report.
  ''' </summary>
  Const Rho = 0.2
  ''' <summary>
  ''' The loss curve and the premiums are written in one form whatever the culture, the one
  ''' frmResultados reads.
  ''' </summary>
  Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

#Region "Miembros públicos"
  ''' <summary>
  ''' Por temporalidad. Las temporalidades van numeradas del 1 al intemp
  ''' </summary>
  Public PerdidasPorAmenaza() As ResultadosAmenaza

  Public PerdidaAbscisasFis() As Double
  Public PerdidaAbscisasHum() As Double

  ''' <summary>
  ''' First index is the curve point (1..NumPuntosDeCurva), second the temporality
  ''' (1..NumTemporalidades). Column 0 is printed under "Total" and can be read by NuABeta with
  ''' indexCurva 0.
  ''' </summary>
  Public PerdidaTasasFis(,) As Double
  Public PerdidaTasasHum(,) As Double

  ''' <summary>
  ''' lOS 5 peores escenarios como totales de todas las temporalidades. Físico
  ''' </summary>
  Public PeoresFisica As New ArrayList

  ''' <summary>
  ''' lOS 5 peores escenarios como totales de todas las temporalidades. Humano
  ''' </summary>
  Public PeoresHumana As New ArrayList
#End Region


  ''' <summary>
  ''' número de puntos de la curva de pérdidas den todas las temporalidades. Es constante.
  ''' </summary>
  Public ReadOnly Property NumPuntosDeCurva As Integer
    Get
      If PerdidaAbscisasFis Is Nothing Then
        Return 0
      Else
        ' Slot 0 is unused, so the point count is UBound, not Length.
        Return UBound(PerdidaAbscisasFis)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Número de temporalidades
  ''' </summary>
  Public ReadOnly Property NumTemporalidades As Integer
    Get
      If PerdidasPorAmenaza Is Nothing Then
        Return 0
      Else
        Return UBound(PerdidasPorAmenaza)
      End If
    End Get
  End Property

#Region "Métodos públicos"
  ''' <summary>
  ''' Class to accumulate results from a Capra run. 
  ''' It encapsulates the individual LossEstimators for each hazard. (risk matrix of loss)
  ''' </summary>
  Public Sub New(numTemporalities As Integer,
                 numValoresPerdida As Integer)
    ' Every array gets an extra slot 0. PerdidasPorAmenaza entries stay Nothing until assigned,
    ' and PrimaTotal and EscribeResultados dereference each of 1..NumTemporalidades.
    ReDim PerdidasPorAmenaza(numTemporalities)
    ReDim PerdidaAbscisasFis(numValoresPerdida)
    ReDim PerdidaTasasFis(numValoresPerdida, numTemporalities)
    ReDim PerdidaAbscisasHum(numValoresPerdida)
    ReDim PerdidaTasasHum(numValoresPerdida, numTemporalities)
  End Sub


  Public ReadOnly Property PrimaTotal As PrimaMultiple
    Get
      ' Starts from a cleared premium and adds one per temporality through the PrimaMultiple +
      ' operator.
      Dim suma As New PrimaMultiple
      suma.Clear()
      For i As Integer = 1 To NumTemporalidades
        suma += PerdidasPorAmenaza(i).Prima
      Next

      Return suma
    End Get
  End Property

  ''' <summary> ''' escribe los resultados en un archivo.</summary>
  ''' <param name="ArchivoBase">Se añade el sufijo según las clases de pérdida</param>
  Public Sub EscribeResultados(ArchivoBase As String,
                               clase As ClaseDePerdida,
                               Optional PMLPorAmenaza As Boolean = True)


    Dim nd As Integer
    Dim i, j, k As Integer
    Dim nombreArchivoSalida As String

    ' Example: ArchivoBase "run" with ClaseDePerdida.Total writes "run_Total.res". An existing
    ' file is overwritten.
    nombreArchivoSalida = ArchivoBase & "_" & clase.ToString & ".res"

    nd = FreeFile()

    FileOpen(nd, nombreArchivoSalida, OpenMode.Output, OpenAccess.Write)
    Try

    PrintLine(nd, "No. de temporalidades:             " & NumTemporalidades)
    PrintLine(nd, "No. de puntos:               " & NumPuntosDeCurva)
    PrintLine(nd, "                             ")
    PrintLine(nd, "Escenarios de todas las temporalidades. Lás pérdidas incluyen todos los archivos de exposición")
    PrintLine(nd, "Temporalidad            Escenario                           Frecuencia       EP          VarP        a           b          EXP")
    For i = 1 To NumTemporalidades
      Dim ex As String
      For k = 1 To PerdidasPorAmenaza(i).NumEscenarios
        ' Scenarios with no exposed value for this class are left out of the listing.
        If PerdidasPorAmenaza(i).Perdida(k).PorClase(clase).Expuesto > 0 Then
          Dim a As Double, b As Double

          Dim RO As PerdidaIndividual = PerdidasPorAmenaza(i).Perdida(k).PorClase(clase).ConvierteEnIndividual(Rho)
          RO.ObtenerABFicticia(a, b)
          ' The name is cut to 40 characters so the numeric columns start at TAB(60).
          ex = "   " & Format$(i, "00") & "    " & Format$(k, "00000") & "  " & Mid(PerdidasPorAmenaza(i).NombreEscenario(k), 1, 40) & " "
          Print(nd, ex, TAB(60),
                      Format$(PerdidasPorAmenaza(i).Frecuencia(k), " 0.00000E+00") &
                      Format$(RO.Esperanza, " 0.00000E+00") &
                      Format$(RO.DesviacionEstandar ^ 2, " 0.00000E+00") &
                      Format$(a, " 0.00000E+00") &
                      Format$(b, " 0.00000E+00") &
                      Format$(RO.ValorExpuesto, " 0.00000E+00"))

          PrintLine(nd, " ")
        End If
      Next
    Next
    PrintLine(nd, "  ")
    PrintLine(nd, "  ")
    PrintLine(nd, "Curva de pérdidas globales (todos los archivos de exposición")
    Print(nd, "Pérdida        Total    ")
    ' The same flag controls the header and the rows, so the per-temporality columns stay
    ' aligned.
    If PMLPorAmenaza Then
      For i = 1 To NumTemporalidades
        Print(nd, "Temporalidad " & i & "  ")
      Next
    End If
    PrintLine(nd, "  ")


    For i = 1 To NumPuntosDeCurva
      Select Case clase
        Case ClaseDePerdida.Total
          Print(nd, PerdidaAbscisasFis(i).ToString("0.00E+00", Inv), PerdidaTasasFis(i, 0).ToString("0.00E+00", Inv) & "   ")
        Case ClaseDePerdida.Humana
          Print(nd, PerdidaAbscisasHum(i).ToString("0.00E+00", Inv), PerdidaTasasHum(i, 0).ToString("0.00E+00", Inv) & "   ")
      End Select

      If PMLPorAmenaza Then
        For j = 1 To NumTemporalidades
          Select Case clase
            Case ClaseDePerdida.Total
              Print(nd, PerdidaTasasFis(i, j).ToString("0.00E+00", Inv) & "   ")

            Case ClaseDePerdida.Humana
              Print(nd, PerdidaTasasHum(i, j).ToString("0.00E+00", Inv) & "   ")
          End Select
        Next
      End If
      PrintLine(nd, "  ")
    Next
    PrintLine(nd, "  ")
    PrintLine(nd, "  ")
    PrintLine(nd, "Primas")
    For i = 1 To NumTemporalidades
      PrintLine(nd, "  ")
      PrintLine(nd, "Amenaza ", i)
      PrintLine(nd, "Prima total  :", PerdidasPorAmenaza(i).Prima.PorClase(clase).ToString("$#,##0.00", Inv))
    Next
    PrintLine(nd, "  ")
    PrintLine(nd, "Todas las temporalidades y archivos de exposición")
    Dim u = PrimaTotal
    PrintLine(nd, "Prima total  :", u.PorClase(clase).ToString("$#,##0.00", Inv))
    PrintLine(nd, "  ")

    PrintLine(nd, "  ")
    PrintLine(nd, "Escenarios críticos")
    PrintLine(nd, " N   Esc   Tmp     Frec      E(P)    Nombre")
    ' At most five critical scenarios are written, taken from index 0 of the lists.
    For i = 1 To Math.Min(5, If(clase = ClaseDePerdida.Humana, PeoresHumana.Count, PeoresFisica.Count))
      Dim mejorEscenario As New ResultadosEscenarioParciales(New PerdidaColectivaMultiple, 0, "", 0, 0)


      Select Case clase
        Case ClaseDePerdida.Total
          mejorEscenario = PeoresFisica(i - 1)

        Case ClaseDePerdida.Humana
          mejorEscenario = PeoresHumana(i - 1)

      End Select
      PrintLine(nd, Format(i, "000") & "  " &
              Format(mejorEscenario.Tempo, "000") & "  " &
              Format(mejorEscenario.Escenario, "00000") & "  " &
              Format(mejorEscenario.Frecuencia, "scientific") & "  " & Format(mejorEscenario.Perdida.PorClase(clase).Esperanza, "scientific") & "  " &
              mejorEscenario.Nombre)
    Next

    Finally
    FileClose(nd)
    End Try

  End Sub
  ''' <summary>
  ''' Devuelve el valor de la pérdida del ciclo al superarse la tasa objetivo
  ''' Realiza simplemente una de interpolación logar{itmica.
  ''' </summary>
  Public Function NuABeta(tasaObjetivo As Double, indexCurva As Integer, clase As ClaseDePerdida) As Double
    ' indexCurva 0 is allowed and selects column 0.
    If indexCurva < 0 Or indexCurva > NumTemporalidades Then Throw New IndexOutOfRangeException("No existe la amenaza " & CStr(indexCurva))
    Dim comienzo As Integer = 0
    Dim x(NumPuntosDeCurva) As Double, y(NumPuntosDeCurva) As Double
    For i As Integer = 1 To NumPuntosDeCurva
      Select Case clase
        Case ClaseDePerdida.Total
          x(i) = PerdidaAbscisasFis(i)
          y(i) = PerdidaTasasFis(i, indexCurva)
        Case ClaseDePerdida.Humana
          x(i) = PerdidaAbscisasHum(i)
          y(i) = PerdidaTasasHum(i, indexCurva)
      End Select
      ' Stops at the first non-positive rate. The logarithms below need positive rates and
      ' losses, so comienzo is the last usable point.
      If y(i) <= 0 Then Exit For
      comienzo = i
    Next

    ReDim Preserve x(comienzo)
    ReDim Preserve y(comienzo)

    ' With fewer than two usable points there is no segment to interpolate, so 0 is returned.
    If comienzo < 2 Then Return 0
    ' Outside the usable rate range the result is clamped to the first or last loss, with no
    ' extrapolation.
    If tasaObjetivo > y(1) Then Return x(1)
    If tasaObjetivo < y(comienzo) Then Return x(comienzo)


    For i As Integer = 1 To comienzo - 1
      ' A product <= 0 means the target lies between y(i) and y(i+1), endpoints included.
      If (tasaObjetivo - y(i)) * (tasaObjetivo - y(i + 1)) <= 0 Then
        'Interpolamos
        Dim denom As Double = Math.Log(y(i + 1) / y(i))
        Dim nomin As Double = Math.Log(x(i + 1) / x(i))

        ' Fits y = y(i)·(x/x(i))^-beta on the segment and inverts it. Example: x = 1 and 10, y =
        ' 0.1 and 0.01 give beta = 1, and a target of 0.05 returns 2.
        Dim beta As Double = -denom / nomin
        Return x(i) * (y(i) / tasaObjetivo) ^ (1 / beta)
      End If

    Next
    ' Reached only when no consecutive pair of rates brackets the target.
    Throw New IndexOutOfRangeException("Falla inesperada en NuABeta " & CStr(indexCurva))

  End Function
#End Region

End Class
