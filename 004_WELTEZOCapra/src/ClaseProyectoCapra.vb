Imports WELTEZO.HazardGrid
Imports WELTEZO.LossFunctions
Imports WELTEZO.RandomFunctions
Imports WELTEZO.SiteEffects
Imports WELTEZO.FileTypes
Imports Crisis.Geometry

''' <summary>
''' Cálculo probabilista del riesgo de un proyecto. Lee lee el .cpr que escribe frmConfCAL
''' (amenazas con su biblioteca de vulnerabilidad y la matriz de eventos, archivos de exposición);
''' ComputeRisk calcula, para cada archivo de exposición, evento (temporalidad) y escenario, la
''' pérdida de cada elemento y de la cartera, escribe los resultados por elemento junto a cada
''' capa de exposición y deja las curvas de pérdida y las primas en ResultadosRiesgo.
''' Campos de la tabla (.dbf) de una capa de exposición: CampoValor (valor físico expuesto),
''' CampoOcupantes (ocupantes; opcional, sin él no hay pérdida humana) y CampoClase (clave del
''' sistema estructural en cada biblioteca de vulnerabilidad).
''' </summary>
Public Class ClaseProyectoCapra

  Public Const CampoValor As String = "VALFIS"
  Public Const CampoOcupantes As String = "VALHUM"
  Public Const CampoClase As String = "SISTEMA"
  ' Puntos de la curva de pérdidas: 10 por década, desde 1/10000 del valor expuesto hasta el total
  Const NumPuntosCurva As Integer = 41

  Public Event Mensaje(ByVal Texto As String)
  Public Event TerminoProcesarExposicion(ByVal AvanceEnPorcentaje As Double)
  Public Event TerminoAmenaza(ByVal AvanceEnPorcentaje As Double)
  Public Event TerminoEscenario(ByVal AvanceEnPorcentaje As Double)
  Public Event TerminoLeerRegistro(ByVal AvanceEnPorcentaje As Double)
  Public Event TerminoEscribirRegistroRiesgo(ByVal AvanceEnPorcentaje As Double)

  ''' <summary>Archivos de amenaza abiertos, 1..n; la posición 0 no se usa.</summary>
  Public Peligro() As IAME
  ''' <summary>Archivos de exposición que se calculan, 1..NumArchivosExpo.</summary>
  Public ExpoActiva() As Boolean
  ''' <summary>Archivos de exposición sin la extensión .dbf, 1..NumArchivosExpo; la posición 0 queda vacía.</summary>
  Public Exposicion As New List(Of String)
  Public ResultadosRiesgo As ResultadosCapra

  Private Vulnerabilidad() As VulnerabilidadCAPRA
  ' Eventos en que participa cada amenaza
  Private Tempo() As Temporalidad
  Private MicroZonas As New List(Of MallaEfectosSitioSismo)
  Private Mascara As List(Of Poligono)
  Private ErrorMascara As String = ""
  Private ArchivoCpr As String = ""

  Public Sub New()
    Clear()
  End Sub

  Public ReadOnly Property NumArchivosExpo As Integer
    Get
      Return Exposicion.Count - 1
    End Get
  End Property

  Public ReadOnly Property NumTemporalidades As Integer
    Get
      If Tempo Is Nothing OrElse UBound(Tempo) < 1 Then Return 0
      Return Tempo(1).Count
    End Get
  End Property

#Region "Lectura del proyecto"

  ''' <summary>
  ''' Lee el .cpr y abre lo que nombra. La primera entrada del resultado es el nombre del .cpr; las
  ''' demás, si las hay, son los problemas encontrados.
  ''' </summary>
  Public Function Lee(ByVal Archivo As String) As String()
    Dim Problemas As New List(Of String)
    Dim Lineas() As String
    Dim n, i, h As Integer

    Clear()
    ArchivoCpr = Archivo
    Problemas.Add(Archivo)
    If Not IO.File.Exists(Archivo) Then
      Problemas.Add("No existe el archivo " & Archivo)
      Return Problemas.ToArray
    End If
    Lineas = IO.File.ReadAllLines(Archivo, System.Text.Encoding.Default)

    Dim nAme As Integer = Seccion(Lineas, n, "AMENAZAS", Problemas)
    If nAme < 0 Then Return Problemas.ToArray
    If nAme = 0 Then Problemas.Add("El proyecto no tiene amenazas")
    If n + 3 * nAme > Lineas.Length Then
      Problemas.Add("Faltan líneas de amenazas, vulnerabilidades o eventos tras la sección AMENAZAS")
      Return Problemas.ToArray
    End If
    ReDim Peligro(nAme), Vulnerabilidad(nAme), Tempo(nAme)
    For h = 1 To nAme
      Peligro(h) = AbreAmenaza(Trim(Lineas(n + h - 1)), Problemas)
      Vulnerabilidad(h) = AbreVulnerabilidad(Trim(Lineas(n + nAme + h - 1)), Peligro(h), Problemas)
    Next
    n += 2 * nAme

    ' Matriz de eventos: una línea por amenaza con un 0 o un 1 por evento
    For h = 1 To nAme
      Tempo(h) = New Temporalidad
      For Each Marca As String In Lineas(n).Split(New Char() {" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If Marca <> "0" And Marca <> "1" Then
          Problemas.Add("Línea " & n + 1 & ": la matriz de eventos solo admite 0 o 1 (" & Marca & ")")
          Return Problemas.ToArray
        End If
        Tempo(h).Add(Marca = "1")
      Next
      If Tempo(h).Count = 0 Or Tempo(h).Count <> Tempo(1).Count Then
        Problemas.Add("Línea " & n + 1 & ": la amenaza " & h & " debe tener una marca por evento, como las demás")
        Return Problemas.ToArray
      End If
      n += 1
    Next
    For t As Integer = 1 To NumTemporalidades
      Dim Primera As Integer = PrimeraAmenaza(t)
      If Primera = 0 Then
        Problemas.Add("El evento " & t & " no tiene ninguna amenaza")
      ElseIf Peligro(Primera) IsNot Nothing Then
        For h = Primera + 1 To nAme
          If Tempo(h)(t) AndAlso Peligro(h) IsNot Nothing AndAlso Peligro(h).NumScenarios <> Peligro(Primera).NumScenarios Then
            Problemas.Add("Las amenazas del evento " & t & " deben tener los mismos escenarios: " & Peligro(h).FileName)
          End If
        Next
      End If
    Next

    Dim nExp As Integer = Seccion(Lineas, n, "EXPOSICI", Problemas)
    If nExp < 0 Then Return Problemas.ToArray
    If nExp = 0 Then Problemas.Add("El proyecto no tiene archivos de exposición")
    If n + nExp > Lineas.Length Then
      Problemas.Add("Faltan archivos de exposición tras la sección EXPOSICIÓN")
      Return Problemas.ToArray
    End If
    ReDim ExpoActiva(nExp)
    For i = 1 To nExp
      Dim Dbf As String = Trim(Lineas(n + i - 1))
      If LCase(IO.Path.GetExtension(Dbf)) = ".dbf" Then Dbf = Dbf.Substring(0, Dbf.Length - 4)
      Exposicion.Add(Dbf)
      ExpoActiva(i) = True
      RevisaExposicion(Dbf, Problemas)
    Next
    n += nExp

    ' Mapas base: no intervienen en el cálculo
    For Each Nombre As String In New String() {"MAPAS_VECTORIALES", "MAPAS_RASTER"}
      Dim nMap As Integer = Seccion(Lineas, n, Nombre, Problemas)
      If nMap < 0 Then Return Problemas.ToArray
      n += nMap
    Next
    Return Problemas.ToArray
  End Function

  ' Cabecera de sección: el nombre y el número de líneas que siguen. -1 si no está.
  Private Function Seccion(ByVal Lineas() As String, ByRef n As Integer, ByVal Nombre As String, ByVal Problemas As List(Of String)) As Integer
    Dim Partes() As String = Nothing
    If n < Lineas.Length Then Partes = Lineas(n).Split(New Char() {" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
    Dim Numero As Integer
    If Partes Is Nothing OrElse Partes.Length < 2 OrElse Not UCase(Partes(0)).StartsWith(Nombre) OrElse
       Not Integer.TryParse(Partes(Partes.Length - 1), Numero) OrElse Numero < 0 Then
      Problemas.Add("Línea " & n + 1 & ": se esperaba la sección " & Nombre & " seguida del número de archivos")
      Return -1
    End If
    n += 1
    Return Numero
  End Function

  Private Function AbreAmenaza(ByVal Archivo As String, ByVal Problemas As List(Of String)) As IAME
    Dim Ame As IAME
    If Not IO.File.Exists(Archivo) Then
      Problemas.Add("No existe el archivo de amenaza " & Archivo)
      Return Nothing
    End If
    Try
      Ame = AMEFactory.getAME(Archivo)
      If Ame.OpenRead(Archivo) Then Return Ame
    Catch ex As Exception
    End Try
    Problemas.Add("No se puede leer el archivo de amenaza " & Archivo)
    Return Nothing
  End Function

  ' Biblioteca de vulnerabilidad (.dat o XML); cada función debe usar una intensidad del archivo de amenaza
  Private Function AbreVulnerabilidad(ByVal Archivo As String, ByVal Ame As IAME, ByVal Problemas As List(Of String)) As VulnerabilidadCAPRA
    Dim Vul As New VulnerabilidadCAPRA
    If Not IO.File.Exists(Archivo) Then
      Problemas.Add("No existe el archivo de vulnerabilidad " & Archivo)
      Return Nothing
    End If
    If Not Vul.Lee(Archivo) Then
      Problemas.Add("No se puede leer el archivo de vulnerabilidad " & Archivo & " " & Vul.LastError)
      Return Nothing
    End If
    If Ame IsNot Nothing Then
      For Each Clave As String In Vul.Claves
        Dim k As Integer = Vul.GetElemento(Clave).IntensityMeasure
        If k < 1 Or k > Ame.NumIntensities Then
          Problemas.Add("La clase " & Clave & " de " & Archivo & " usa la intensidad " & k & ", que no está en " & Ame.FileName)
        End If
      Next
    End If
    Return Vul
  End Function

  Private Sub RevisaExposicion(ByVal Base As String, ByVal Problemas As List(Of String))
    Dim Sh As New Shape
    If Not IO.File.Exists(Base & ".dbf") Then
      Problemas.Add("No existe el archivo de exposición " & Base & ".dbf")
    ElseIf Not Sh.OpenRead(Base) Then
      Problemas.Add("No se puede leer la capa de exposición " & Base & ".shp")
    Else
      For Each Campo As String In New String() {CampoValor, CampoClase}
        If Sh.GetFieldIndex(Campo) = 0 Then
          Problemas.Add("La tabla " & Base & ".dbf no tiene el campo " & Campo &
                        If(Campo = CampoValor, " (valor expuesto)", " (clase de vulnerabilidad)"))
        End If
      Next
    End If
    Sh.Close()
  End Sub

  Private Function PrimeraAmenaza(ByVal t As Integer) As Integer
    For h As Integer = 1 To UBound(Tempo)
      If Tempo(h)(t) Then Return h
    Next
    Return 0
  End Function

#End Region

#Region "Datos adicionales"

  Public Sub AddMicroZonaSismo(ByVal Malla As MallaEfectosSitioSismo)
    MicroZonas.Add(Malla)
  End Sub

  ''' <summary>
  ''' Polígonos (shapefile) fuera de los cuales los elementos no se calculan.
  ''' </summary>
  Public Sub SetNombrePoligonoReductor(ByVal Archivo As String)
    Dim Sh As New Shape
    Mascara = New List(Of Poligono)
    If Not Sh.OpenRead(IO.Path.ChangeExtension(Archivo, Nothing)) Then
      ErrorMascara = "No se puede leer el área de recorte " & Archivo
      Return
    End If
    For r As Integer = 1 To Sh.NumRecords
      Sh.LeeRecordSHP(r)
      For p As Integer = 1 To Sh.RecordSHP.NumParts
        Dim Pol As New Poligono(Sh.RecordSHP.NumPointsOfPart(p))
        For k As Integer = 1 To Pol.NVer
          Pol.SetVertex(k, Sh.RecordSHP.GetPoint(k, p))
        Next
        Mascara.Add(Pol)
      Next
    Next
    Sh.Close()
  End Sub

#End Region

#Region "Cálculo"

  ''' <summary>
  ''' Calcula el riesgo. Rho es la correlación entre las pérdidas de los elementos en un escenario.
  ''' Escenario 0 es el cálculo probabilista (resultados por elemento en base_Riesgo); n > 0 calcula
  ''' solo el escenario n (en base_Escenario n). La primera entrada del resultado es el nombre del
  ''' .cpr; las demás son errores.
  ''' </summary>
  Public Function ComputeRisk(ByVal Rho As Double, ByVal Escenario As Integer, ByVal ArchivoSeguros As String) As ArrayList
    Dim Errores As New ArrayList
    Dim nT As Integer = NumTemporalidades
    Dim nEsc(nT) As Integer, PerdidaEsc(nT)() As PerdidaColectivaMultiple
    Dim VTotal As New PerdidaColectivaMultiple
    Dim t, s, e, i As Integer

    Errores.Add(ArchivoCpr)
    If ErrorMascara <> "" Then Errores.Add(ErrorMascara)
    For t = 1 To nT
      nEsc(t) = If(Escenario > 0, 1, Peligro(PrimeraAmenaza(t)).NumScenarios)
      PerdidaEsc(t) = New PerdidaColectivaMultiple(nEsc(t)) {}
      For s = 1 To nEsc(t)
        PerdidaEsc(t)(s) = New PerdidaColectivaMultiple
      Next
    Next

    For e = 1 To NumArchivosExpo
      If Not ExpoActiva(e) Then Continue For
      RaiseEvent Mensaje("Exposición: " & IO.Path.GetFileName(Exposicion(e)))
      Dim Elem As List(Of Elemento) = LeeElementos(Exposicion(e))
      Dim ResFis(Elem.Count - 1), ResHum(Elem.Count - 1), VarFis(Elem.Count - 1), VarHum(Elem.Count - 1) As Double
      Dim SinClase As New List(Of String)

      For t = 1 To nT
        RaiseEvent Mensaje("Evento " & t & " de " & nT)
        For s = 1 To nEsc(t)
          Dim NumEsc As Integer = If(Escenario > 0, Escenario, s)
          Dim Frec As Double = Peligro(PrimeraAmenaza(t)).Frequency(NumEsc)
          For i = 0 To Elem.Count - 1
            If Not Elem(i).Calcular Then Continue For
            Dim P As PerdidaIndividualMultiple = PerdidaElemento(t, NumEsc, Elem(i), SinClase)
            PerdidaEsc(t)(s).AgregaIndividualMultiple(P)
            If Escenario > 0 Then
              ResFis(i) += P.Total.Esperanza : VarFis(i) += P.Total.Varianza
              ResHum(i) += P.Humana.Esperanza : VarHum(i) += P.Humana.Varianza
            Else
              ResFis(i) += Frec * P.Total.Esperanza
              ResHum(i) += Frec * P.Humana.Esperanza
            End If
          Next
          RaiseEvent TerminoEscenario(100 * s / nEsc(t))
        Next
        RaiseEvent TerminoAmenaza(100 * t / nT)
      Next

      For Each Falta As String In SinClase
        Errores.Add(Exposicion(e) & ".dbf: " & Falta)
      Next
      For i = 0 To Elem.Count - 1
        If Elem(i).Calcular Then VTotal.AgregaIndividualMultiple(Individual(0, 0, Elem(i).ValFis, 0, 0, Elem(i).ValHum))
      Next
      Try
        EscribeResultadosElementos(Exposicion(e), Escenario, Elem, ResFis, ResHum, VarFis, VarHum)
      Catch ex As Exception
        Errores.Add(Exposicion(e) & ": " & ex.Message)
      End Try
      RaiseEvent TerminoProcesarExposicion(100 * e / NumArchivosExpo)
    Next

    RaiseEvent Mensaje("Curvas de pérdida")
    ResultadosRiesgo = New ResultadosCapra(nT, NumPuntosCurva)
    Dim Peores As New ArrayList, PeoresHum As New ArrayList
    For t = 1 To nT
      Dim Ame As IAME = Peligro(PrimeraAmenaza(t))
      Dim Ra As New ResultadosAmenaza(nEsc(t), 0)
      For s = 1 To nEsc(t)
        Dim NumEsc As Integer = If(Escenario > 0, Escenario, s)
        Dim Res As New ResultadosEscenario(Ame.Frequency(NumEsc), Ame.ScenarioName(NumEsc), 0)
        Res.AgregaPerdidaDePoliza(PerdidaEsc(t)(s))
        Ra.AgregaEscenario(s, Res)
      Next
      ResultadosRiesgo.PerdidasPorAmenaza(t) = Ra
      Peores.AddRange(Ra.GetMayoresEscenarios(ClaseDePerdida.Total, 5, t, Criterio.MayorPerdida))
      PeoresHum.AddRange(Ra.GetMayoresEscenarios(ClaseDePerdida.Humana, 5, t, Criterio.MayorPerdida))
    Next
    Peores.Sort(New ComparadorEscenariosParciales(Criterio.MayorPerdida, ClaseDePerdida.Total))
    PeoresHum.Sort(New ComparadorEscenariosParciales(Criterio.MayorPerdida, ClaseDePerdida.Humana))
    ResultadosRiesgo.PeoresFisica.AddRange(Peores.GetRange(0, Math.Min(5, Peores.Count)))
    ResultadosRiesgo.PeoresHumana.AddRange(PeoresHum.GetRange(0, Math.Min(5, PeoresHum.Count)))

    For i = 1 To NumPuntosCurva
      Dim Fraccion As Double = 10 ^ ((i - NumPuntosCurva) / 10)
      ResultadosRiesgo.PerdidaAbscisasFis(i) = VTotal.Total.Expuesto * Fraccion
      ResultadosRiesgo.PerdidaAbscisasHum(i) = VTotal.Humana.Expuesto * Fraccion
      Dim TasaFis() As Double = BetaAnu(ResultadosRiesgo.PerdidaAbscisasFis(i), ClaseDePerdida.Total, ResultadosRiesgo.PerdidasPorAmenaza, Rho)
      Dim TasaHum() As Double = BetaAnu(ResultadosRiesgo.PerdidaAbscisasHum(i), ClaseDePerdida.Humana, ResultadosRiesgo.PerdidasPorAmenaza, Rho)
      For t = 0 To nT
        ResultadosRiesgo.PerdidaTasasFis(i, t) = TasaFis(t)
        ResultadosRiesgo.PerdidaTasasHum(i, t) = TasaHum(t)
      Next
    Next
    Return Errores
  End Function

  Private Class Elemento
    Public Posicion As PointType
    Public ValFis, ValHum As Double
    Public Clase As String
    Public Calcular As Boolean
  End Class

  Private Function LeeElementos(ByVal Base As String) As List(Of Elemento)
    Dim Lista As New List(Of Elemento)
    Dim Sh As New Shape
    Sh.OpenRead(Base)
    Dim iVal As Integer = Sh.GetFieldIndex(CampoValor), iHum As Integer = Sh.GetFieldIndex(CampoOcupantes),
        iCla As Integer = Sh.GetFieldIndex(CampoClase)
    For r As Integer = 1 To Sh.NumRecords
      Sh.LeeRecord(r, Nothing)
      Dim El As New Elemento
      Dim Rec As ShapeRecord = Sh.RecordSHP
      El.ValFis = ValorNumerico(Sh.RecordDBF.Valor(iVal))
      If iHum > 0 Then El.ValHum = ValorNumerico(Sh.RecordDBF.Valor(iHum))
      El.Clase = Trim(CStr(Sh.RecordDBF.Valor(iCla)))
      ' Posición: el punto, o el promedio de los vértices de la primera parte
      Dim nP As Integer = Rec.NumPointsOfPart(1)
      If nP > 1 AndAlso Rec.GetPoint(1, 1).x = Rec.GetPoint(nP, 1).x AndAlso Rec.GetPoint(1, 1).y = Rec.GetPoint(nP, 1).y Then nP -= 1
      For k As Integer = 1 To nP
        El.Posicion = El.Posicion + Rec.GetPoint(k, 1) / nP
      Next
      El.Calcular = nP > 0 And Sh.RecordDBF.Activo
      If El.Calcular And Mascara IsNot Nothing Then
        El.Calcular = Mascara.Exists(Function(Pol) Pol.InsidePol(El.Posicion))
      End If
      Lista.Add(El)
      If r Mod 100 = 0 Or r = Sh.NumRecords Then RaiseEvent TerminoLeerRegistro(100 * r / Sh.NumRecords)
    Next
    Sh.Close()
    Return Lista
  End Function

  Private Shared Function ValorNumerico(ByVal Valor As Object) As Double
    If Valor Is Nothing Then Return 0
    If TypeOf Valor Is Double Then Return CDbl(Valor)
    Return Val(CStr(Valor))
  End Function

  ''' <summary>
  ''' Pérdida de un elemento en un escenario de un evento: la de cada amenaza activa del evento,
  ''' combinadas cuando son varias.
  ''' </summary>
  Private Function PerdidaElemento(ByVal t As Integer, ByVal NumEsc As Integer, ByVal El As Elemento, ByVal SinClase As List(Of String)) As PerdidaIndividualMultiple
    Dim PorAmenaza As New List(Of PerdidaIndividualMultiple)
    PorAmenaza.Add(Nothing)
    For h As Integer = 1 To UBound(Peligro)
      If Not Tempo(h)(t) OrElse Not Peligro(h).Active Then Continue For
      Dim Item As VulnerabilityItem = Vulnerabilidad(h).GetElemento(El.Clase)
      If Item Is Nothing Then
        Dim Falta As String = "la clase '" & El.Clase & "' no está en " & Vulnerabilidad(h).FileName
        If Not SinClase.Contains(Falta) Then SinClase.Add(Falta)
        PorAmenaza.Add(Individual(0, 0, El.ValFis, 0, 0, El.ValHum))
        Continue For
      End If

      ' Intensidad en el sitio: momento 1 el valor central, momento 2 la dispersión
      Dim Ame As IAME = Peligro(h)
      Dim Intensidad As New VariableAleatoria(CType(Ame, AMEGeneral).RandomVariableType)
      Intensidad.Central = Ame.GetIntensidad(NumEsc, Item.IntensityMeasure, 1, El.Posicion, Nothing)
      If Double.IsNaN(Intensidad.Central) Or Intensidad.Central <= 0 Then
        PorAmenaza.Add(Individual(0, 0, El.ValFis, 0, 0, El.ValHum))
        Continue For
      End If
      If Ame.NumMoments >= 2 Then Intensidad.Dispersion = Ame.GetIntensidad(NumEsc, Item.IntensityMeasure, 2, El.Posicion, Nothing)
      If Ame.HazardType = TipoAmenaza.Terremoto Then Intensidad.Central *= Amplificacion(Ame, NumEsc, Item.IntensityMeasure, El.Posicion)

      Dim Fis As VariableAleatoria = Dano(Item.FVFisica, Intensidad)
      Dim Hum As VariableAleatoria = Dano(Item.FVHumana, Intensidad)
      PorAmenaza.Add(Individual(Fis.Central, Fis.Dispersion, El.ValFis, Hum.Central, Hum.Dispersion, El.ValHum))
    Next
    If PorAmenaza.Count = 2 Then Return PorAmenaza(1)
    Return PerdidaIndividualMultiple.CombinaVariasAmenazas(PorAmenaza.ToArray)
  End Function

  ''' <summary>
  ''' Daño (media y desviación) de la función de vulnerabilidad ante una intensidad incierta: la
  ''' intensidad se reduce a dos concentraciones de probabilidad y se combinan sus daños.
  ''' </summary>
  Private Shared Function Dano(ByVal Funcion As FuncionDeVulnerabilidad, ByVal Intensidad As VariableAleatoria) As VariableAleatoria
    Dim D(2) As VariableAleatoria
    If Funcion Is Nothing OrElse Funcion.NumPuntos = 0 Then Return D(0)
    Dim C() As ProbabilityConcentration = Intensidad.SacaDosConcentraciones()
    For j As Integer = 1 To 2
      D(j) = Funcion.GetVul(C(j).Value)
      D(j).Peso = C(j).Weight
    Next
    Return VariableAleatoria.CombinaMedia(D)
  End Function

  ' Factor de la microzonificación sísmica que contiene el sitio: para la aceleración en roca
  ' (intensidad 1) y el periodo de la intensidad k; 1 fuera de toda microzona.
  Private Function Amplificacion(ByVal Ame As IAME, ByVal NumEsc As Integer, ByVal k As Integer, ByVal Sitio As PointType) As Double
    For Each Mz As MallaEfectosSitioSismo In MicroZonas
      If Mz.ContainsSite(Sitio) Then
        Return Mz.getFTInterLevel(Sitio, 1, Ame.GetIntensidad(NumEsc, 1, 1, Sitio, Nothing), Math.Min(k, Mz.NumPeriodos))
      End If
    Next
    Return 1
  End Function

  ''' <summary>
  ''' Pérdidas total (toda retenida: sin pólizas) y humana a partir de los daños relativos. Sin
  ''' daño la pérdida es nula con certeza (P0 = 1); con daño 1, total (P1 = 1).
  ''' </summary>
  Private Shared Function Individual(ByVal eFis As Double, ByVal sFis As Double, ByVal vFis As Double,
                                     ByVal eHum As Double, ByVal sHum As Double, ByVal vHum As Double) As PerdidaIndividualMultiple
    Dim Fis As PerdidaIndividual = Relativa(eFis, sFis, vFis)
    Return New PerdidaIndividualMultiple(Fis, Fis, Relativa(eHum, sHum, vHum))
  End Function

  Private Shared Function Relativa(ByVal e As Double, ByVal s As Double, ByVal v As Double) As PerdidaIndividual
    If e <= 0 Then Return New PerdidaIndividual(0, 0, v, 1, 0)
    If e >= 1 Then Return New PerdidaIndividual(v, 0, v, 0, 1)
    Return New PerdidaIndividual(e * v, s * v, v, 0, 0)
  End Function

  ''' <summary>
  ''' Capa de resultados junto a la de exposición, con la misma geometría y un registro por
  ''' elemento: base_Riesgo (ID, PAE_FIS pérdida anual esperada, PAE_MIL la misma al millar del
  ''' valor, PAE_HUM víctimas anuales esperadas) o base_Escenario n (ID, PE_FIS y DE_FIS pérdida
  ''' esperada y su desviación, PE_HUM y DE_HUM las humanas).
  ''' </summary>
  Private Sub EscribeResultadosElementos(ByVal Base As String, ByVal Escenario As Integer, ByVal Elem As List(Of Elemento),
                                         ByVal ResFis() As Double, ByVal ResHum() As Double, ByVal VarFis() As Double, ByVal VarHum() As Double)
    Dim Nombres() As String
    If Escenario > 0 Then
      Nombres = New String() {"ID", "PE_FIS", "DE_FIS", "PE_HUM", "DE_HUM"}
    Else
      Nombres = New String() {"ID", "PAE_FIS", "PAE_MIL", "PAE_HUM"}
    End If
    Dim Campos(Nombres.Length - 1) As DBFFieldDescriptor
    For c As Integer = 0 To Nombres.Length - 1
      Campos(c) = New DBFFieldDescriptor(Nombres(c), "N"c, If(c = 0, 10, 20), If(c = 0, 0, 6))
    Next
    Dim Origen As New Shape, Destino As New Shape
    Origen.OpenRead(Base)
    Destino.OpenCreate(Base & If(Escenario > 0, "_Escenario " & Escenario, "_Riesgo"), Origen.ShapeType, Campos)
    For i As Integer = 0 To Elem.Count - 1
      Dim Reg As New DBFRecord(True, Nombres.Length)
      Reg.Valor(1) = CDbl(i + 1)
      If Escenario > 0 Then
        Reg.Valor(2) = ResFis(i) : Reg.Valor(3) = Math.Sqrt(VarFis(i))
        Reg.Valor(4) = ResHum(i) : Reg.Valor(5) = Math.Sqrt(VarHum(i))
      Else
        Reg.Valor(2) = ResFis(i) : Reg.Valor(3) = If(Elem(i).ValFis > 0, 1000 * ResFis(i) / Elem(i).ValFis, 0.0)
        Reg.Valor(4) = ResHum(i)
      End If
      Origen.LeeRecordSHP(i + 1)
      Destino.AddRecord(Reg, Origen.RecordSHP)
      If (i + 1) Mod 100 = 0 Or i = Elem.Count - 1 Then RaiseEvent TerminoEscribirRegistroRiesgo(100 * (i + 1) / Elem.Count)
    Next
    Destino.Close()
    Origen.Close()
  End Sub

#End Region

  ''' <summary>
  ''' Cierra los archivos de amenaza y de efectos de sitio.
  ''' </summary>
  Public Sub Close()
    If Peligro IsNot Nothing Then
      For h As Integer = 1 To UBound(Peligro)
        If Peligro(h) IsNot Nothing Then Peligro(h).Close()
        Peligro(h) = Nothing
      Next
    End If
    For Each Mz As MallaEfectosSitioSismo In MicroZonas
      Mz.Close()
    Next
    MicroZonas.Clear()
  End Sub

  Public Sub Clear()
    Close()
    ReDim Peligro(0), Vulnerabilidad(0), Tempo(0), ExpoActiva(0)
    Exposicion.Clear()
    Exposicion.Add("")
    Mascara = Nothing
    ErrorMascara = ""
    ResultadosRiesgo = Nothing
  End Sub

End Class
