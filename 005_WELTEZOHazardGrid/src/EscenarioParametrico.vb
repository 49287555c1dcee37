Imports Crisis.Geometry
Imports Crisis.Graph2
Imports Crisis.Attenuation.Attenuation
Imports Crisis.GeneralFunctions.Enumerations
Imports WELTEZO.FileTypes
Imports WELTEZO.RandomFunctions

''' <summary>
''' Attenuation models (Atenua.mvarAtMod, from 1) and spectral periods (Atenua.mvarPeriodo, one
''' per intensity, from 1) shared by the scenarios of a parametric AME. Written right after the
''' AME header: number of models (Int32); per model its name (String), TipoBuiltIn (Int16),
''' CoefUnidades and WAmaxBI (Double), number of parameters (Int32) and the parameters
''' (Double), then for tables (TipoBuiltIn 0) the binary table; then the periods (Double).
''' </summary>
Public Class DatosExtraParametrico

	Friend mvarAtMod() As ModeloAtenuacion
	Friend mvarPeriodo() As Double

	Public Sub New()
		ReDim mvarAtMod(0)
		ReDim mvarPeriodo(0)
	End Sub

	Public Sub Write(ByVal bw As IO.BinaryWriter)
		bw.Write(UBound(mvarAtMod))
		For i As Integer = 1 To UBound(mvarAtMod)
			With mvarAtMod(i)
				bw.Write(If(.NombreModelo, ""))
				bw.Write(.TipoBuiltIn)
				bw.Write(.CoefUnidades)
				bw.Write(.WAmaxBI)
				Dim nPar As Integer = If(.Parametros Is Nothing, 0, UBound(.Parametros))
				bw.Write(nPar)
				For k As Integer = 1 To nPar
					bw.Write(.Parametros(k))
				Next
				If .TipoBuiltIn = 0 Then .WriteTablaBinaria(bw)
			End With
		Next
		For k As Integer = 1 To UBound(mvarPeriodo)
			bw.Write(mvarPeriodo(k))
		Next
	End Sub

	''' <summary>
	''' The built-in models (MODBI) must be initialized before.
	''' </summary>
	Public Sub Read(ByVal br As IO.BinaryReader, ByVal numInt As Integer)
		Dim n As Integer = br.ReadInt32
		ReDim mvarAtMod(n)
		For i As Integer = 1 To n
			mvarAtMod(i).Initialize(0, 0, 0)
			mvarAtMod(i).NombreModelo = br.ReadString
			mvarAtMod(i).TipoBuiltIn = br.ReadInt16
			mvarAtMod(i).CoefUnidades = br.ReadDouble
			mvarAtMod(i).WAmaxBI = br.ReadDouble
			Dim nPar As Integer = br.ReadInt32
			ReDim mvarAtMod(i).Parametros(Math.Max(nPar, 3))
			For k As Integer = 1 To nPar
				mvarAtMod(i).Parametros(k) = br.ReadDouble
			Next
			Dim errores As ArrayList = mvarAtMod(i).LlenaTablaAtenuacionBinaria(br, Nothing)
			If errores.Count > 0 Then Throw New IO.InvalidDataException(CStr(errores(0)))
		Next
		ReDim mvarPeriodo(numInt)
		For k As Integer = 1 To numInt
			mvarPeriodo(k) = br.ReadDouble
		Next
	End Sub

End Class

''' <summary>
''' Scenario given by its source: an earthquake of magnitude Magnitud with hypocentre Foco
''' (longitude, latitude in degrees, depth in km), whose intensities come from attenuation
''' model Modelo of the AME. Moment 1 is the median, moment 2 the dispersion (log standard
''' deviation). The grid header gives the area where the scenario has values.
''' File layout: name (String), frequency (Double), grid header, model (Int32), magnitude,
''' longitude, latitude and depth (Double).
''' </summary>
Public Class EscenarioParametrico

	Private mvarDatos As DatosExtraParametrico
	Private mvarNombre As String = ""
	Private mvarFrecuencia As Double
	Private mvarCabecera As New GridHeader
	Private mvarModelo As Integer
	Private mvarMagnitud As Double
	Private mvarFoco As PointType

	Public Sub New(ByVal datos As DatosExtraParametrico)
		mvarDatos = datos
	End Sub

	Public Sub New(ByVal datos As DatosExtraParametrico, ByVal nombre As String, ByVal frecuencia As Double, ByVal cabecera As GridHeader,
				   ByVal modelo As Integer, ByVal magnitud As Double, ByVal foco As PointType)
		Me.New(datos)
		mvarNombre = nombre
		mvarFrecuencia = frecuencia
		mvarCabecera = cabecera
		mvarModelo = modelo
		mvarMagnitud = magnitud
		mvarFoco = foco
	End Sub

	Public ReadOnly Property Name As String
		Get
			Return mvarNombre
		End Get
	End Property

	Public ReadOnly Property Frequency As Double
		Get
			Return mvarFrecuencia
		End Get
	End Property

	Public Function CurrentScenarioHeader(ByVal intensidad As Integer, ByVal momento As Integer) As GridHeader
		Return mvarCabecera
	End Function

	''' <summary>
	''' Median (momento 1) or dispersion (momento 2) of the intensity of period number
	''' intensidad at p.
	''' </summary>
	Public Function GetIntensity(ByVal p As PointType, ByVal intensidad As Integer, ByVal momento As Integer) As Double
		Dim Repi As Double = New PointType(p.x, p.y, 0).KiloNormaliza(New PointType(mvarFoco.x, mvarFoco.y, 0)).Magnitud
		Dim R As Double
		Select Case mvarDatos.mvarAtMod(mvarModelo).TipoDis
			Case TipoDistancia.Repi, TipoDistancia.Rjb
				R = Repi
			Case Else
				R = Math.Sqrt(Repi * Repi + mvarFoco.z * mvarFoco.z)
		End Select
		Dim va As VariableAleatoria = mvarDatos.mvarAtMod(mvarModelo).Calaca(mvarDatos.mvarPeriodo(intensidad), mvarMagnitud, R, mvarFoco.z)
		If momento = 1 Then Return va.Central Else Return va.Dispersion
	End Function

	Public Sub Write(ByVal fs As IO.FileStream)
		Dim bw As New IO.BinaryWriter(fs)
		bw.Write(mvarNombre)
		bw.Write(mvarFrecuencia)
		mvarCabecera.Write(bw)
		bw.Write(mvarModelo)
		bw.Write(mvarMagnitud)
		bw.Write(mvarFoco.x)
		bw.Write(mvarFoco.y)
		bw.Write(mvarFoco.z)
		bw.Flush()
	End Sub

	''' <summary>
	''' Reads name and frequency of the scenario at the stream position and returns its length
	''' in bytes.
	''' </summary>
	Public Function GetLengthNextScenario(ByVal fs As IO.FileStream) As Long
		Dim pos0 As Long = fs.Position
		Dim br As New IO.BinaryReader(fs)
		mvarNombre = br.ReadString
		mvarFrecuencia = br.ReadDouble
		GridHeader.Read(fs)
		Return fs.Position - pos0 + 4 + 4 * 8
	End Function

	Public Sub Read(ByVal fs As IO.FileStream, ByVal numInt As Integer)
		Dim br As New IO.BinaryReader(fs)
		mvarNombre = br.ReadString
		mvarFrecuencia = br.ReadDouble
		mvarCabecera = GridHeader.Read(fs)
		mvarModelo = br.ReadInt32
		mvarMagnitud = br.ReadDouble
		mvarFoco = New PointType(br.ReadDouble, br.ReadDouble, br.ReadDouble)
	End Sub

	Public Sub Close()
		mvarNombre = ""
		mvarFrecuencia = 0
		mvarCabecera = New GridHeader
	End Sub

	Public Sub DrawBitMap(ByVal g As GraficaWELTEZO, ByVal intensidad As Integer, ByVal momento As Integer, ByVal ce As ColorStructure)
		AMEGeneral.Pinta(g, ce, mvarCabecera.Zlo, mvarCabecera.Zhi,
						 Function(p) If(mvarCabecera.InsideGrid(p), GetIntensity(p, intensidad, momento), Double.NaN))
	End Sub

End Class
