' Stores a set of hazard scenarios in one binary file; each scenario's values are held per point,
' and values at a location come from triangular interpolation. To write, build with the
' parameterised constructor, call OpenWrite, call AddScenario once per scenario, then call Close,
' which rewrites the header with the final scenario count and bounds. To read, use the empty
' constructor and call OpenRead, which walks the file once to record each scenario's offset, name
' and frequency, then loads scenario 1. Only one scenario is held in memory at a time, and
' ReadScenario swaps it on demand. ComputeHazardMaps combines every scenario's exceedance
' probabilities into one map per return period.
Option Strict On

Imports WELTEZO.HazardGrid.ComputationPoints
Imports WELTEZO.RandomFunctions
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.FileTypes
Imports Crisis.Attenuation.Attenuation
Imports WELTEZO.SiteEffects
Imports Crisis.Geometry
Imports Crisis.Graph2
Imports System.Drawing


Public Class AMELineal
	Inherits AMEGeneral
	Implements IAME

	''' <summary>
	''' Use this constructor for writing: it sets the dimensions and metadata that WriteHead will
	''' store, and starts with no scenarios.
	''' </summary>
	Public Sub New(ByVal numInt As Integer, ByVal numMom As Integer,
				   ByVal newHazard As TipoAmenaza,
				   ByVal newRandomType As TipoDistribucion,
				   ByVal newMetadata As WELTEZO.MetadatosCAPRA.MetaDatosCAPRA)

		mvarNumIntensities = numInt
		mvarNumMoments = numMom
		mvarHazardType = newHazard
		mvarRandomType = newRandomType
		mvarMetaDatos = newMetadata.SuperClon()
		mvarCurrentScenarioNumber = 0
		mvarEscLin = New EscenarioLineal(numInt, numMom)
		mvarNumScenarios = 0
	End Sub

	''' <summary>
	''' Use this constructor for reading: OpenRead overwrites every header field from the file.
	''' </summary>
	Public Sub New()
		mvarEscLin = New EscenarioLineal(0, 0)
	End Sub

	Public Sub OpenWrite(ByVal Archivo As String)
		mvarFileName = Archivo
		mvarCurrentScenarioNumber = 0
		mvarFs = New IO.FileStream(Archivo, IO.FileMode.Create, IO.FileAccess.Write)
		Dim bw = New IO.BinaryWriter(mvarFs)
		' The header goes out first as a placeholder holding zero scenarios; Close seeks back and
		' writes it again with the real count and bounds.
		WriteHead(bw)

	End Sub

#Region "Write. Header shared by the three types of AME"

	Sub WriteHead(ByVal bw As IO.BinaryWriter) Implements IAME.WriteHead
		bw.Write(MyClassName)
		mvarMetaDatos.escribirBinario(bw)
		bw.Write(CShort(mvarHazardType))
		bw.Write(CInt(mvarRandomType))
		bw.Write(mvarNumIntensities)
		bw.Write(mvarNumScenarios)
		bw.Write(mvarNumMoments)
	End Sub

	''' <summary>
	''' Fields must be read in exactly the order WriteHead wrote them: class name, metadata, hazard
	''' as Int16, distribution as Int32, then the intensity, scenario and moment counts.
	''' </summary>
	Sub ReadHead(br As IO.BinaryReader) Implements IAME.ReadHead
		Dim aux As String = br.ReadString
		Dim aux2 As Integer
		If aux <> MyClassName Then
			Throw New InvalidCastException("Reading AME of the wrong class: " & aux)
		End If
		If Not mvarMetaDatos.leerBinario(br) Then
			Throw New InvalidCastException("Errors reading metadata " & aux)
		End If
		Dim short2 As Short = br.ReadInt16
		mvarHazardType = CType(short2, TipoAmenaza)
		aux2 = br.ReadInt32
		mvarRandomType = CType(aux2, TipoDistribucion)
		mvarNumIntensities = br.ReadInt32
		mvarNumScenarios = br.ReadInt32
		mvarNumMoments = br.ReadInt32
	End Sub
#End Region


#Region "Lineal AME related functions"
	Public Sub AddScenario(ByVal newEsc As EscenarioLineal)
		Try
			' Each scenario is appended directly after the previous one, so OpenWrite must have
			' been called first, and the file order defines the scenario numbers.
			newEsc.Write(mvarFs)
			mvarNumScenarios += 1
			Dim newGH As GridHeader = New GridHeader
			' Only the header of intensity 1, moment 1 widens the metadata bounds; the bounds only
			' grow from whatever values the metadata already held.
			newGH = newEsc.CurrentScenarioHeader(1, 1).SuperClon		 'Gets a gridHeader so that we can obtain the boundingbox
			mvarMetaDatos.WestBound = Math.Min(mvarMetaDatos.WestBound, newGH.Xlo)
			mvarMetaDatos.EastBound = Math.Max(mvarMetaDatos.EastBound, newGH.Xhi)
			mvarMetaDatos.NorthBound = Math.Max(mvarMetaDatos.NorthBound, newGH.Yhi)
			mvarMetaDatos.SouthBound = Math.Min(mvarMetaDatos.SouthBound, newGH.Ylo)
		Catch ex As Exception
			Throw New InvalidCastException("Trying to add a wrong escenario in Lineal AME v2")
		End Try

	End Sub

	Private Function GetLenghtNextScenario() As Long
		mvarEscLin.GetLengthNextScenario(mvarFs)

	End Function


	Public Sub Close() Implements IAME.Close
		If mvarFs IsNot Nothing Then
			If mvarFs.CanWrite Then
				' The header is overwritten in place, so the rewrite fits only if it takes the
				' same number of bytes as the one OpenWrite wrote.
				mvarFs.Position = 0
				Dim bw = New IO.BinaryWriter(mvarFs)
				WriteHead(bw)

			End If
			mvarFs.Close()
		End If
		mvarFileName = ""
		ReDim mvarNombreEscenarios(0)
		ReDim mvarFrecuencias(0)
		ReDim mvarPointers(0)
		mvarEscLin.Close()
	End Sub


	Public Function OpenRead(ByVal Archivo As String) As Boolean Implements IAME.OpenRead
		If Not IO.File.Exists(Archivo) Then
			Return False
		End If

		Dim i As Integer
		mvarFileName = Archivo

		mvarFs = New IO.FileStream(Archivo, IO.FileMode.Open, IO.FileAccess.Read)
		Dim br = New IO.BinaryReader(mvarFs)
		ReadHead(br)

		' Offsets are stored 1-based as position+1, and slot NumScenarios+1 holds the end of the
		' last scenario.
		ReDim mvarPointers(0 To mvarNumScenarios + 1)
		ReDim mvarNombreEscenarios(0 To mvarNumScenarios)
		ReDim mvarFrecuencias(0 To mvarNumScenarios)
		' For example, if the header ends at byte 120, pointer 1 is 121; a 5000-byte first
		' scenario makes pointer 2 equal 5121, and reading seeks to 5120.
		mvarPointers(1) = mvarFs.Position + 1


		For i = 1 To mvarNumScenarios
			mvarFs.Position = mvarPointers(i) - 1
			mvarEscLin = New EscenarioLineal(NumIntensities, NumMoments)
			' Each scenario's length is measured from the stream, and its name and frequency are
			' captured on the way so they can be listed without a full read.
			Dim lenScenario = mvarEscLin.GetLengthNextScenario(mvarFs)
			mvarPointers(i + 1) = mvarPointers(i) + lenScenario
			mvarNombreEscenarios(i) = mvarEscLin.Name
			mvarFrecuencias(i) = mvarEscLin.Frecuencia
		Next
		' Resetting the current number to 0 ensures ReadScenario(1) is not skipped as already
		' loaded.
		mvarCurrentScenarioNumber = 0
		ReadScenario(1)
		Return True

	End Function


	Public ReadOnly Property CurrentScenario As Object Implements IAME.CurrentScenario
		Get
			Return mvarEscLin

		End Get
	End Property

	Public Overrides Sub ReadScenario(ByVal NumScenario As Integer)
		If NumScenario = mvarCurrentScenarioNumber Then Exit Sub
		' Out-of-range numbers are ignored silently, leaving the previously loaded scenario in
		' place.
		If NumScenario <= 0 Or NumScenario > Me.NumScenarios Then Exit Sub

		mvarFs.Position = mvarPointers(NumScenario) - 1
		mvarEscLin.Read(mvarFs, Me.NumIntensities, Me.NumMoments)
		mvarCurrentScenarioNumber = NumScenario

	End Sub

	'it does a coomplete file read so its slow; if it is repeatedly called, consider writing the code so that it allows it to read just from the grid header
	Public Overrides Function GetOnlyScenarioGridHeader(ByVal numScenario As Integer) As GridHeader
		If mvarCurrentScenarioNumber = numScenario Then
			Return Me.CurrentScenarioGridHeader(1, 1)
		Else
			' Skips the scenario name and frequency that precede the first grid header, then reads
			' only that header; the stream position moves, but the loaded scenario is unchanged.
			mvarFs.Position = mvarPointers(numScenario) - 1
			Dim br = New IO.BinaryReader(mvarFs)
			Dim nom As String = br.ReadString
			Dim valor As Double = br.ReadDouble
			Dim newGH As New GridHeader
			newGH = GridHeader.Read(mvarFs)
			Return newGH
		End If
	End Function

#End Region

	''' <summary>
	''' Property that gives us the header of the grid for the intensity and moment selected on the currently selected grid
	''' </summary>
	''' <param name="NumIntensity">Index for the required intensity </param>
	''' <param name="NumMoment">Index for the required moment</param>
	''' <value></value>
	''' <remarks></remarks>
	Default Public Overrides ReadOnly Property CurrentScenarioGridHeader(ByVal NumIntensity As Integer, ByVal NumMoment As Integer) As GridHeader
		Get
			Return mvarEscLin.CurrentScenarioHeader(NumIntensity, NumMoment)			'verify that exist, otherwise problems
		End Get
	End Property


	Public Overrides Function GetIntensidad(ByVal NumScenario As Integer,
											ByVal NumInt As Integer, ByVal NumMoment As Integer,
											ByVal Posicion As PointType, ByVal Argumentos() As Double) As Double
		' Invalid scenario, intensity or moment indices return -10000 instead of throwing.
		If NumScenario <= 0 Or NumScenario > Me.NumScenarios Then
			Return -10000
		End If
		If NumInt <= 0 Or NumInt > Me.NumIntensities Then
			Return -10000
		End If
		If NumMoment <= 0 Or NumMoment > Me.NumMoments Then
			Return -10000
		End If
		If NumScenario <> mvarCurrentScenarioNumber Then ReadScenario(NumScenario)
		' Points outside the requested grid give NaN; callers such as ComputeHazardMaps replace
		' it.
		If Not Me.CurrentScenarioGridHeader(NumInt, NumMoment).InsideGrid(Posicion) Then
			Return Double.NaN
		Else
			Return mvarEscLin.GetZValueTriangular(Posicion, NumInt, NumMoment)
		End If
	End Function


	Public Overrides Function ComputeHazardMaps(ByVal ComputationGrid As Crisis.GeneralClasses.Clases.MallaCalculo,
												 ByVal NumIntensity As Integer, ByVal ReturnPeriod() As Double,
												 ByVal NumIntensityPoints As Integer, ByVal Zini As Double,
												 ByVal Zfin As Double, ByVal SiteEffects() As MallaEfectosSitioSismo) As ModGRN()

		' Return periods are read from index 1 to UBound, so element 0 is ignored.
		Dim NumPeriods = UBound(ReturnPeriod, 1)
		Dim Ordenadas As Crisis.Attenuation.Attenuation.Ordenadas, esaux As Double, Zini2 As Double
		If NumPeriods <= 0 Then Return Nothing

		Ordenadas = New Crisis.Attenuation.Attenuation.Ordenadas
		' The intensity levels run up to three times Zfin. With Zfin=2 and Zini=0 they start at
		' 0.006; with Zini=0.3 they start at 0.1.
		esaux = Zfin * 3
		Zini2 = Zini
		If Zini2 <= 0 Then							   'mas 3 sigmas
			Zini2 = esaux / 1000
		Else
			Zini2 = Zini / 3
		End If

		Ordenadas.Llena(Zini2, esaux, 1, "Nothing")
		Call Crisis.Attenuation.Attenuation.Ordenadas.SetNA(NumIntensityPoints)


		'first read of a scenario, in order to get the grid within which the calculations will take place

		ReadScenario(1)
		'could be more sophisticated and create an intermediate grid dense enough for meeting the spatial variation in the scenarios
		'here assuming that tha scenarios cover the exact same polygon with the same spacing


		Dim LongArray() = mvarEscLin.ArregloX
		Dim LatArray() = mvarEscLin.ArregloY
		Dim NumPoints = mvarEscLin.NumPuntos
		Dim NumPointsScenario = mvarEscLin.NumPuntosPorSeccion
		' Holds, for each point and intensity level, the annual exceedance rate summed over all
		' scenarios.
		Dim ProbsExSinFrec(NumPoints, NumIntensityPoints) As Double
		Dim UnaV As VariableAleatoria = New VariableAleatoria(RandomVariableType)

		For NumEsc = 1 To Me.NumScenarios
			'Reads NUMESC escenario and CALCULATES INTENSIDADES Y VULNERABILIDADES
			ReadScenario(NumEsc)
			For j = 1 To NumPoints
				' Moment 1 is used as the central value and moment 2 as the dispersion, so the
				' file needs at least two moments.
				UnaV.Central = mvarEscLin(j, NumIntensity, 1)
				UnaV.Dispersion = mvarEscLin(j, NumIntensity, 2)
				For i = 1 To NumIntensityPoints  'puntos de la curva KLUW
					Dim Intensidad As Double = Ordenadas.IntensityLevel(i)
					' Each scenario adds its exceedance probability weighted by its own frequency;
					' ReadScenario just above makes that frequency the current scenario's.
					ProbsExSinFrec(j, i) = ProbsExSinFrec(j, i) + UnaV.ProbEx(Intensidad) * currentScenarioFrequency
				Next
			Next
			' Reports progress as the percentage of scenarios processed.
			disparaEvento(CDbl(NumEsc / NumScenarios) * 100)
		Next NumEsc

		Dim auxHazard(NumPoints, NumPeriods, 1) As Double
		Dim ProbArray(NumIntensityPoints), IntArray(NumIntensityPoints) As Double
		Dim NumDAux As Integer

		For k = 1 To NumPeriods
			If ReturnPeriod(k) > 0 Then
				For j = 1 To NumPoints
					For i = 1 To NumIntensityPoints
						ProbArray(i) = ProbsExSinFrec(j, i)
						' Interpolation runs over log intensity, taking the level whose summed
						' rate equals 1/T; for T=475 the target rate is about 0.0021.
						IntArray(i) = Math.Log(Ordenadas.IntensityLevel(i))
					Next
					auxHazard(j, k, 1) = Crisis.GeneralFunctions.Interpolation.AInterpola(IntArray, ProbArray, NumIntensityPoints, 1 / ReturnPeriod(k), NumDAux)
				Next
			End If
		Next

		'creates and initializes a temporal interpolated lineal AME. Needed because in this way the interpolation
		'uses the same code as in the rest of functions, and apart from that, could be used later to compute impact, risk, ....

		Dim TempArch = ( _
			 My.Application.Info.DirectoryPath & "\temporal.ame")
		' A one-scenario temporary file with one intensity per return period lets the same
		' interpolation used by GetIntensidad resample the results onto the computation grid.
		Dim TempAME As AMELineal = New AMELineal(NumPeriods, 1, mvarHazardType, mvarRandomType, New WELTEZO.MetadatosCAPRA.MetaDatosCAPRA)

		TempAME.OpenWrite(TempArch)
		Dim TempEsc As EscenarioLineal = New EscenarioLineal( _
			LongArray, LatArray, auxHazard, NumPointsScenario, 1, "Name")
		TempAME.AddScenario(TempEsc)
		TempAME.Close()
		' The writer is closed first so that its header holds the final count; a fresh reader
		' instance then opens the file.
		TempAME = New AMELineal
		TempAME.OpenRead(TempArch)

		'Creates the array of Modgrn's. Loads them with the intensities interpolated for the cumulated perioods

		Dim auxMods() As ModGRN
		ReDim auxMods(NumPeriods)

		For k = 1 To NumPeriods
			If ReturnPeriod(k) > 0 Then
				auxMods(k) = New ModGRN(Enumeraciones.TipoVariable.IntensidadesSismo, _
				ComputationGrid.Nlo, ComputationGrid.Nla, _
				ComputationGrid.Loi, ComputationGrid.Lof, ComputationGrid.Lai, ComputationGrid.Laf, _
				1.0E+20, -(1.0E+20))
				For j = 1 To ComputationGrid.Nlo
					For i = 1 To ComputationGrid.Nla
						Dim aPoint As PointType = ComputationGrid.LongLat(j, i)
						' Scenario 1 with intensity k holds the hazard for return period k.
						esaux = TempAME.GetIntensidad(1, k, 1, _
							aPoint, Nothing)
						' Cells outside the scenario grid take Zini.
						If Double.IsNaN(esaux) Then esaux = Zini
						auxMods(k).SetZValue(j, i, esaux)
					Next
				Next
			Else
				' Non-positive return periods leave Nothing in their slot, and slot 0 is never
				' filled.
				auxMods(k) = Nothing
			End If
		Next
		TempAME.Close()
		ComputeHazardMaps = auxMods

	End Function

	Public Overrides Function DrawPureBitMap(ByVal width As Integer, ByVal height As Integer, ByVal zoom As BoundingBox, ByVal numEscenario As Integer, ByVal numIntensity As Integer, ByVal numMoment As Integer, ByVal ce As ColorStructure) As Bitmap
		If numEscenario <> mvarCurrentScenarioNumber Then Me.ReadScenario(numEscenario)
		' Draws on a new white canvas covering the zoom box, after loading the requested scenario
		' if needed.
		Dim aux As GraficaWELTEZO = New GraficaWELTEZO(zoom, width, height, Color.White, New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular, GraphicsUnit.Point))
		mvarEscLin.DrawBitMap(aux, numIntensity, numMoment, ce)
		Return aux.BM

	End Function

	Public Overrides Sub DrawBitMap(ByRef grafWELTEZO As GraficaWELTEZO, ByVal numEscenario As Integer, ByVal numIntensity As Integer, ByVal numMoment As Integer, ByVal ce As Crisis.Graph2.ColorStructure)
		If numEscenario <> mvarCurrentScenarioNumber Then Me.ReadScenario(numEscenario)
		mvarEscLin.DrawBitMap(grafWELTEZO, numIntensity, numMoment, ce)
	End Sub

End Class
