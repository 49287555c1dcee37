' Stores a set of hazard scenarios in one binary file; each scenario holds one full grid for every
' intensity and moment pair, and values are looked up with nearest-cell sampling. Writing follows
' the order OpenWrite, then AddScenario for each scenario, then Close, which rewrites the header
' with the final count and bounds. OpenRead walks the file once, computing each scenario's byte
' length from its first grid header, and records offsets, names and frequencies. Only one scenario
' is kept in memory; ReadScenario swaps it, and out-of-range indices throw.
Option Strict On

Imports WELTEZO.FileTypes
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions
Imports Crisis.Attenuation.Attenuation
Imports WELTEZO.SiteEffects
Imports Crisis.Geometry
Imports WELTEZO.ModeloEstocastico


''' <summary>
''' This class holds a set of scenarios, where each scenario specifies values for intensities and moments
''' </summary>
''' <remarks></remarks>
Public Class AMENormal
	Inherits AMEGeneral
	Implements IAME


	''' <summary>
	''' Records the unit of the stored values; it also sets the byte size of each grid cell when
	''' scenario lengths are computed.
	''' </summary>
	Dim mvarVariableType As Enumeraciones.TipoVariable
	Dim mvarScenario As EscenarioNormal
	Public Sub New()
		mvarHazardType = TipoAmenaza.Vacia
		' Starts with an empty offset array until OpenRead sizes it.
		ReDim mvarPointers(-1)
		mvarScenario = New EscenarioNormal
	End Sub

	Public Sub New(ByVal newHazardType As TipoAmenaza, ByVal numInt As Integer, ByVal numMom As Integer,
				   ByVal newRandomType As TipoDistribucion, ByVal newVariableType As WELTEZO.FileTypes.Enumeraciones.TipoVariable,
				   ByVal newMetadatos As WELTEZO.MetadatosCAPRA.MetaDatosCAPRA)
		mvarHazardType = newHazardType
		mvarNumIntensities = numInt
		mvarNumMoments = numMom
		mvarNumScenarios = 0
		mvarRandomType = newRandomType
		mvarVariableType = newVariableType
		mvarMetaDatos = newMetadatos.SuperClon()
		mvarCurrentScenarioNumber = 0

		mvarScenario = New EscenarioNormal
		' With zero scenarios this creates slots 0 and 1.
		ReDim mvarPointers(NumScenarios + 1)

	End Sub
#Region "Write. Header shared by the three types of AME"

	Sub WriteHead(ByVal bw As IO.BinaryWriter) Implements IAME.WriteHead
		bw.Write(MyClassName)
		mvarMetaDatos.escribirBinario(bw)
		' Unlike the linear form, the variable type is written before the hazard type, and
		' ReadHead must read it in that same place.
		bw.Write(CInt(mvarVariableType))
		bw.Write(CShort(mvarHazardType))
		bw.Write(CInt(mvarRandomType))
		bw.Write(mvarNumIntensities)
		bw.Write(mvarNumScenarios)
		bw.Write(mvarNumMoments)

	End Sub

	Sub ReadHead(br As IO.BinaryReader) Implements IAME.ReadHead
		Dim aux As String = br.ReadString
		Dim aux2 As Integer
		If (aux <> MyClassName) Then
			Throw New InvalidCastException("Reading AME of the wrong class: " & aux)
		End If
		If Not mvarMetaDatos.leerBinario(br) Then
			Throw New InvalidCastException("Errors reading metadata " & aux)
		End If
		aux2 = br.ReadInt32
		mvarVariableType = CType(aux2, Enumeraciones.TipoVariable)
		Dim auxHazard As Short = br.ReadInt16
		mvarHazardType = CType(auxHazard, TipoAmenaza)

		aux2 = br.ReadInt32
		mvarRandomType = CType(aux2, TipoDistribucion)
		mvarNumIntensities = br.ReadInt32
		mvarNumScenarios = br.ReadInt32
		mvarNumMoments = br.ReadInt32
	End Sub
#End Region

#Region "Functions exclusively for a AMENormal"
	''' <summary>
	''' Adds a new scenario to the existing escenarios AMENormal
	''' </summary>
	''' <param name="Esc">Scenario to be added</param>
	''' <remarks></remarks>
	Public Sub AddScenario(ByVal Esc As EscenarioNormal)
		' OpenWrite must have been called first; scenarios are appended in order, and their
		' position in the file gives their number.
		Esc.Write(mvarFS)
		mvarNumScenarios += 1
		Dim Bb As New BoundingBox
		For i = 1 To Esc.NumIntensities
			For j = 1 To Esc.NumMoments
				' Bounds are widened over every intensity and moment grid, not just the first.
				mvarMetaDatos.WestBound = Math.Min(mvarMetaDatos.WestBound, Esc.mvarGrids(i, j).Xlo)
				mvarMetaDatos.EastBound = Math.Max(mvarMetaDatos.EastBound, Esc.mvarGrids(i, j).Xhi)
				mvarMetaDatos.NorthBound = Math.Max(mvarMetaDatos.NorthBound, Esc.mvarGrids(i, j).Yhi)
				mvarMetaDatos.SouthBound = Math.Min(mvarMetaDatos.SouthBound, Esc.mvarGrids(i, j).Ylo)
			Next
		Next
	End Sub

	Private Function GetLenghtNextScenario(ByRef nombre As String, ByRef frecuencia As Double) As Long
		Dim c = New IO.BinaryReader(mvarFS)
		Dim pos0 As Long = mvarFS.Position
		Dim newNombre As String = c.ReadString
		Dim newFrecu = c.ReadDouble
		' Counts the bytes taken by the name string, including its length prefix, plus the
		' frequency.
		Dim lenScenario As Long = mvarFS.Position - pos0		'length of the scenario name+ the frecuencia
		nombre = newNombre
		frecuencia = newFrecu
		Dim HeaderTest As GridHeader = GridHeader.Read(mvarFS)
		' CLng keeps Nx*Ny*size from overflowing Int32. For example, a 100 by 50 grid with 4-byte
		' cells and a 60-byte header takes 20060 bytes.
		Dim lengthRead As Long = HeaderTest.HeaderLength + CLng(HeaderTest.Nx) * HeaderTest.Ny * Enumeraciones.TamañoEnBytes(mvarVariableType)
		' Assumes every grid in the scenario has the first grid's dimensions; with 2 intensities
		' and 2 moments the example above gives 80240 bytes plus the name and frequency.
		Return lenScenario + NumIntensities * NumMoments * lengthRead

	End Function


	Public Sub OpenWrite(ByVal fileName As String)
		mvarFileName = fileName
		mvarFS = New IO.FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)
		Dim bw = New IO.BinaryWriter(mvarFS)
		WriteHead(bw)

	End Sub
	''' <summary>
	''' Properry that tells us if the variables stored are meters, MMI, m/s-1, .....
	''' Useful to know when computing the damage function as the damage function is different for intensity and intensity-moment
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property VariableType As Enumeraciones.TipoVariable
		Get
			Return mvarVariableType
		End Get
	End Property

	Public Function OpenRead(ByVal Archivo As String) As Boolean Implements IAME.OpenRead

		If Not IO.File.Exists(Archivo) Then
			Return False
		End If

		Dim i As Integer
		mvarFileName = Archivo

		mvarFS = New IO.FileStream(Archivo, IO.FileMode.Open, IO.FileAccess.Read)
		Dim br = New IO.BinaryReader(mvarFS)
		Try
			ReadHead(br)

			ReDim mvarPointers(0 To mvarNumScenarios + 1)
			ReDim mvarFrecuencias(0 To mvarNumScenarios)
			ReDim mvarNombreEscenarios(0 To mvarNumScenarios)
			' Offsets are stored as position+1 and have 1 subtracted when seeking.
			mvarPointers(1) = mvarFS.Position + 1

			For i = 1 To mvarNumScenarios
				mvarFS.Position = mvarPointers(i) - 1
				' The ByRef arguments fill the name and frequency arrays directly.
				Dim nextScenarioLength = GetLenghtNextScenario(mvarNombreEscenarios(i), mvarFrecuencias(i))
				mvarPointers(i + 1) = mvarPointers(i) + nextScenarioLength
			Next

			ReadScenario(1)
			Return True

		Catch
			Close()
			Return False

		End Try

	End Function


	Public ReadOnly Property CurrentScenario As Object Implements IAME.CurrentScenario
		Get
			Return mvarScenario
		End Get
	End Property

	Public Sub Close() Implements IAME.Close
		If mvarFS IsNot Nothing Then
			If mvarFS.CanWrite Then
				' The header is rewritten in place at offset 0 and must keep its original byte
				' length, or it would run into the first scenario.
				mvarFS.Position = 0
				Dim bw = New IO.BinaryWriter(mvarFS)
				WriteHead(bw)

			End If
			mvarFS.Close()
		End If
		mvarFileName = ""
		mvarScenario.Close()
		' Resetting the current number means the next read reloads a scenario even if it has the
		' same number.
		mvarCurrentScenarioNumber = 0
		ReDim mvarNombreEscenarios(0)
		ReDim mvarFrecuencias(0)
		ReDim mvarPointers(0)
	End Sub

	Public Overrides Sub ReadScenario(ByVal NumScenario As Integer)
		If NumScenario = mvarCurrentScenarioNumber Then Exit Sub

		' Unlike the linear form, an invalid scenario number throws instead of being ignored.
		If NumScenario < 1 Or NumScenario > mvarNumScenarios Then
			Throw New IndexOutOfRangeException("An attempt has been made to read an unexistent scenario, number " & CStr(NumScenario))
		End If

		mvarFS.Position = mvarPointers(NumScenario) - 1
		mvarScenario.Read(mvarFS, mvarVariableType, mvarNumIntensities, mvarNumMoments)

		mvarCurrentScenarioNumber = NumScenario
	End Sub

	'it does a coomplete file read so its slow; if it is repeatedly called, consider writing the code so that it allows it to read just from the grid header
	Public Overrides Function GetOnlyScenarioGridHeader(ByVal numScenario As Integer) As GridHeader
		If numScenario = mvarCurrentScenarioNumber Then
			Return CurrentScenarioGridHeader(1, 1)
		End If
		' Skips the name and frequency to read only the first grid's header; the loaded scenario
		' is unchanged.
		mvarFS.Position = mvarPointers(numScenario) - 1
		Dim br = New IO.BinaryReader(mvarFS)
		Dim nom As String = br.ReadString
		Dim frecu = br.ReadDouble

		Return GridHeader.Read(mvarFS)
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
			' Reads from the loaded scenario only, so callers must call ReadScenario first.
			Return mvarScenario.mvarGrids(NumIntensity, NumMoment).MyGridHeader			'verify that exist, otherwise problems
		End Get
	End Property


	Public Overrides Function GetIntensidad(ByVal NumScenario As Integer, ByVal NumInt As Integer, _
									 ByVal NumMoment As Integer, ByVal Posicion As PointType,
									 ByVal Argumentos() As Double) As Double

		If NumScenario <= 0 Or NumScenario > mvarNumScenarios Then
			Throw New IndexOutOfRangeException("At attempt has been made to compute for an unexistant escenario, number=" & CStr(NumScenario))
		End If
		If NumInt <= 0 Or NumInt > Me.NumIntensities Then
			Throw New IndexOutOfRangeException("At attempt has been made to compute for an unexistant intensity, number=" & CStr(NumInt))
		End If
		If NumMoment <= 0 Or NumMoment > Me.NumMoments Then
			Throw New IndexOutOfRangeException("At attempt has been made to compute for an unexistant moment, number=" & CStr(NumMoment))
		End If
		If NumScenario <> mvarCurrentScenarioNumber Then ReadScenario(NumScenario)
		If Not Me.CurrentScenarioGridHeader(NumInt, NumMoment).InsideGrid(Posicion) Then
			Return Double.NaN
		Else
			' Takes the nearest cell's value, with no smoothing between cells.
			Return mvarScenario.mvarGrids(NumInt, NumMoment).GetZValue(Posicion, TipoInterpolacion.Nearest)
		End If

	End Function

	Public Overrides Sub GetIntensityGrid(ByRef Grid(,) As Double, ByVal numScenario As Integer, ByVal numIntensity As Integer, ByVal numMoment As Integer)
		If numScenario <> mvarCurrentScenarioNumber Then ReadScenario(numScenario)
		Dim currentGH As GridHeader = mvarScenario.mvarGrids(numIntensity, numMoment).MyGridHeader
		' The array is sized to Nx by Ny and filled from index 1, so row 0 and column 0 stay zero;
		' the first index runs along x.
		ReDim Grid(currentGH.Nx, currentGH.Ny)

		For i = 1 To currentGH.Nx
			For j = 1 To currentGH.Ny
				Grid(i, j) = CDbl(mvarScenario.mvarGrids(numIntensity, numMoment).GetZ(i, j))
			Next
		Next
	End Sub


End Class
