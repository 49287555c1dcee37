Imports System.Drawing
Imports Crisis.Geometry
Imports Crisis.Graph2
Imports Crisis.Attenuation.Attenuation
Imports WELTEZO.FileTypes
Imports WELTEZO.RandomFunctions
Imports WELTEZO.SiteEffects

''' <summary>
''' What the three kinds of AME share: header fields, scenario names, frequencies and offsets,
''' and the work done through the general members (bounds, grids, hazard maps, drawing).
''' An AME file starts with the class tag (MyClassName), then each kind's header, then the
''' scenarios one after another; mvarPointers(i) is scenario i's stream position plus one.
''' </summary>
Public MustInherit Class AMEGeneral
	Implements IAMEGeneral

	Protected mvarNumIntensities As Integer
	Protected mvarNumMoments As Integer
	Protected mvarNumScenarios As Integer
	Protected mvarHazardType As TipoAmenaza
	Protected mvarRandomType As TipoDistribucion
	Protected mvarMetaDatos As New WELTEZO.MetadatosCAPRA.MetaDatosCAPRA
	Protected mvarCurrentScenarioNumber As Integer
	Protected mvarFileName As String = ""
	Protected mvarFs As IO.FileStream
	Protected mvarNombreEscenarios() As String
	Protected mvarFrecuencias() As Double
	Protected mvarPointers() As Long
	Private mvarActive As Boolean = True

	''' <summary>
	''' Progress of a long computation, in percent.
	''' </summary>
	Public Event Avance(ByVal Porcentaje As Double)

	''' <summary>
	''' Visual Basic lets only the declaring class raise Avance, so derived classes report progress
	''' through this method.
	''' </summary>
	Protected Sub disparaEvento(ByVal Porcentaje As Double)
		RaiseEvent Avance(Porcentaje)
	End Sub

	Public ReadOnly Property MyClassName As String
		Get
			' Gives the name of the runtime subclass, not AMEGeneral. For example, an AMELineal
			' instance returns "AMELineal".
			Return Me.GetType.Name
		End Get
	End Property

	Public Property Active As Boolean Implements IAMEGeneral.Active
		Get
			Return mvarActive
		End Get
		Set(ByVal value As Boolean)
			mvarActive = value
		End Set
	End Property

	Public ReadOnly Property FileName As String Implements IAMEGeneral.FileName
		Get
			Return mvarFileName
		End Get
	End Property

	Public ReadOnly Property HazardType As TipoAmenaza Implements IAMEGeneral.HazardType
		Get
			Return mvarHazardType
		End Get
	End Property

	Public ReadOnly Property Metadata As WELTEZO.MetadatosCAPRA.MetaDatosCAPRA Implements IAMEGeneral.Metadata
		Get
			Return mvarMetaDatos
		End Get
	End Property

	Public ReadOnly Property NumScenarios As Integer Implements IAMEGeneral.NumScenarios
		Get
			Return mvarNumScenarios
		End Get
	End Property

	Public ReadOnly Property NumIntensities As Integer Implements IAMEGeneral.NumIntensities
		Get
			Return mvarNumIntensities
		End Get
	End Property

	Public ReadOnly Property NumMoments As Integer Implements IAMEGeneral.NumMoments
		Get
			Return mvarNumMoments
		End Get
	End Property

	Public ReadOnly Property RandomVariableType As TipoDistribucion
		Get
			Return mvarRandomType
		End Get
	End Property

	Public ReadOnly Property ScenarioName(ByVal NumScenario As Integer) As String Implements IAMEGeneral.ScenarioName
		Get
			Return mvarNombreEscenarios(NumScenario)
		End Get
	End Property

	Public ReadOnly Property Frequency(ByVal NumScenario As Integer) As Double Implements IAMEGeneral.Frequency
		Get
			Return mvarFrecuencias(NumScenario)
		End Get
	End Property

	Public ReadOnly Property CurrentScenarioNumber As Integer Implements IAMEGeneral.CurrentScenarioNumber
		Get
			Return mvarCurrentScenarioNumber
		End Get
	End Property

	Public ReadOnly Property currentScenarioFrequency As Double
		Get
			' Indexes mvarFrecuencias by mvarCurrentScenarioNumber. ComputeHazardMaps reads it
			' right after ReadScenario(NumEsc) and uses it as that scenario's frequency.
			Return mvarFrecuencias(mvarCurrentScenarioNumber)
		End Get
	End Property

	Public MustOverride Sub ReadScenario(ByVal NumScenario As Integer) Implements IAMEGeneral.ReadScenario

	Public MustOverride Function GetOnlyScenarioGridHeader(ByVal numScenario As Integer) As GridHeader

	Default Public MustOverride ReadOnly Property CurrentScenarioGridHeader(ByVal NumIntensity As Integer, ByVal NumMoment As Integer) As GridHeader Implements IAMEGeneral.CurrentScenarioGridHeader

	Public MustOverride Function GetIntensidad(ByVal NumScenario As Integer, ByVal NumInt As Integer, ByVal NumMoment As Integer,
											   ByVal Posicion As PointType, ByVal Argumentos() As Double) As Double Implements IAMEGeneral.GetIntensidad

	''' <summary>
	''' Extent and value range of one intensity and moment over all the scenarios. Loads each
	''' scenario in turn.
	''' </summary>
	Public Function GetBoundsXYZ(ByVal NumIntensity As Integer, ByVal NumMoment As Integer) As GridHeader Implements IAMEGeneral.GetBoundsXYZ
		' Stays Nothing, and Nothing is returned, when there are no scenarios.
		Dim res As GridHeader = Nothing
		For i As Integer = 1 To NumScenarios
			' Loads every scenario in turn, so the last scenario is left current afterwards.
			ReadScenario(i)
			Dim gh As GridHeader = CurrentScenarioGridHeader(NumIntensity, NumMoment)
			If res Is Nothing Then
				' Clones the first header so that widening it never changes the scenario's own
				' header. Nx, Ny, Dx and Dy stay those of the first scenario. For example, X
				' ranges 0..10 and 5..20 give 0..20.
				res = gh.SuperClon
			Else
				res.Xlo = Math.Min(res.Xlo, gh.Xlo)
				res.Xhi = Math.Max(res.Xhi, gh.Xhi)
				res.Ylo = Math.Min(res.Ylo, gh.Ylo)
				res.Yhi = Math.Max(res.Yhi, gh.Yhi)
				res.Zlo = Math.Min(res.Zlo, gh.Zlo)
				res.Zhi = Math.Max(res.Zhi, gh.Zhi)
			End If
		Next
		Return res
	End Function

	''' <summary>
	''' Values of the scenario at the nodes of its grid header, Grid(1..Nx, 1..Ny); NaN outside
	''' the scenario.
	''' </summary>
	Public Overridable Sub GetIntensityGrid(ByRef Grid(,) As Double, ByVal numScenario As Integer, ByVal numIntensity As Integer, ByVal numMoment As Integer) Implements IAMEGeneral.GetIntensityGrid
		' Skips the reload when the scenario is already current.
		If numScenario <> mvarCurrentScenarioNumber Then ReadScenario(numScenario)
		Dim gh As GridHeader = CurrentScenarioGridHeader(numIntensity, numMoment)
		' Indices run 0..Nx and 0..Ny. Row 0 and column 0 are never filled and stay 0.
		ReDim Grid(gh.Nx, gh.Ny)
		For i As Integer = 1 To gh.Nx
			For j As Integer = 1 To gh.Ny
				' Node i lies at Xlo + (i - 1) * Dx. For example, Xlo = 100, Dx = 0.5 and i = 3
				' give x = 101.
				Grid(i, j) = GetIntensidad(numScenario, numIntensity, numMoment, New PointType(gh.Xlo + (i - 1) * gh.Dx, gh.Ylo + (j - 1) * gh.Dy, 0), Nothing)
			Next
		Next
	End Sub

	''' <summary>
	''' Intensity with return period ReturnPeriod(k) (k from 1) at every node of ComputationGrid:
	''' the exceedance rates of all scenarios (moment 1 central value, moment 2 dispersion) are
	''' summed with their frequencies on NumIntensityPoints levels and inverted at 1/T. Nodes that
	''' no scenario covers get Zini.
	''' </summary>
	Public Overridable Function ComputeHazardMaps(ByVal ComputationGrid As Crisis.GeneralClasses.Clases.MallaCalculo,
												  ByVal NumIntensity As Integer, ByVal ReturnPeriod() As Double,
												  ByVal NumIntensityPoints As Integer, ByVal Zini As Double,
												  ByVal Zfin As Double, ByVal SiteEffects() As MallaEfectosSitioSismo) As ModGRN() Implements IAMEGeneral.ComputeHazardMaps
		' Element 0 of ReturnPeriod is ignored. An array with only element 0 gives 0 periods and
		' returns Nothing.
		Dim NumPeriods As Integer = UBound(ReturnPeriod, 1)
		If NumPeriods <= 0 Then Return Nothing

		' Same intensity levels as AMELineal.ComputeHazardMaps.
		Dim Ordenadas As New Ordenadas
		' The levels reach three times Zfin and start at a third of Zini. When Zini <= 0 they
		' start at Zmax/1000 instead. For example, Zini = 30 and Zfin = 100 give 10..300, and Zini
		' = 0 gives 0.3..300.
		Dim Zmax As Double = Zfin * 3
		Ordenadas.Llena(If(Zini <= 0, Zmax / 1000, Zini / 3), Zmax, 1, "Nothing")
		Ordenadas.SetNA(NumIntensityPoints)

		Dim nx As Integer = ComputationGrid.Nlo, ny As Integer = ComputationGrid.Nla
		' The first index runs over longitude (Nlo) and the second over latitude (Nla), which is
		' why the loops below use j for longitude and i for latitude.
		Dim Tasas(nx, ny, NumIntensityPoints) As Double
		Dim Cubierto(nx, ny) As Boolean
		Dim UnaV As New VariableAleatoria(RandomVariableType)
		For NumEsc As Integer = 1 To NumScenarios
			ReadScenario(NumEsc)
			For j As Integer = 1 To nx
				For i As Integer = 1 To ny
					Dim p As PointType = ComputationGrid.LongLat(j, i)
					UnaV.Central = GetIntensidad(NumEsc, NumIntensity, 1, p, Nothing)
					' NaN means the scenario does not cover the point. Such a point adds no rate
					' and does not mark the node as covered.
					If Double.IsNaN(UnaV.Central) Then Continue For
					Cubierto(j, i) = True
					' Files with a single moment give a dispersion of 0.
					UnaV.Dispersion = If(NumMoments >= 2, GetIntensidad(NumEsc, NumIntensity, 2, p, Nothing), 0.0)
					For k As Integer = 1 To NumIntensityPoints
						' Adds each scenario's exceedance probability at level k, weighted by its
						' frequency. For example, probabilities 0.5 and 1 with frequencies 0.01
						' and 0.002 give 0.005 + 0.002 = 0.007.
						Tasas(j, i, k) += UnaV.ProbEx(Ordenadas.IntensityLevel(k)) * currentScenarioFrequency
					Next
				Next
			Next
			' / is floating division here, so scenario 1 of 4 reports 25.
			disparaEvento(NumEsc / NumScenarios * 100)
		Next

		' Mapas(0) is never set. Maps for periods <= 0 also stay Nothing, so callers must check
		' each entry.
		Dim Mapas(NumPeriods) As ModGRN
		Dim ProbArray(NumIntensityPoints), IntArray(NumIntensityPoints) As Double
		Dim nd As Integer
		For k As Integer = 1 To NumIntensityPoints
			' The interpolation runs on the logarithm of the intensity levels.
			IntArray(k) = Math.Log(Ordenadas.IntensityLevel(k))
		Next
		For per As Integer = 1 To NumPeriods
			If ReturnPeriod(per) <= 0 Then Continue For
			Mapas(per) = New ModGRN(Enumeraciones.TipoVariable.IntensidadesSismo, nx, ny,
									ComputationGrid.Loi, ComputationGrid.Lof, ComputationGrid.Lai, ComputationGrid.Laf, 1.0E+20, -1.0E+20)
			For j As Integer = 1 To nx
				For i As Integer = 1 To ny
					' Nodes that no scenario covered keep Zini.
					Dim z As Double = Zini
					If Cubierto(j, i) Then
						For k As Integer = 1 To NumIntensityPoints
							ProbArray(k) = Tasas(j, i, k)
						Next
						' Finds the log intensity whose summed rate equals 1/T. For example, T =
						' 500 gives a rate of 0.002.
						z = Crisis.GeneralFunctions.Interpolation.AInterpola(IntArray, ProbArray, NumIntensityPoints, 1 / ReturnPeriod(per), nd)
					End If
					Mapas(per).SetZValue(j, i, z)
				Next
			Next
		Next
		Return Mapas
	End Function

	Public Overridable Function DrawPureBitMap(ByVal width As Integer, ByVal height As Integer, ByVal zoom As BoundingBox, ByVal numEscenario As Integer, ByVal numIntensity As Integer, ByVal numMoment As Integer, ByVal ce As ColorStructure) As Bitmap
		' Starts from a white background. Pixels that DrawBitMap leaves unpainted keep it.
		Dim g As New GraficaWELTEZO(zoom, width, height, Color.White, New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular, GraphicsUnit.Point))
		DrawBitMap(g, numEscenario, numIntensity, numMoment, ce)
		Return g.BM
	End Function

	Public Overridable Sub DrawBitMap(ByRef grafWELTEZO As GraficaWELTEZO, ByVal numEscenario As Integer, ByVal numIntensity As Integer, ByVal numMoment As Integer, ByVal ce As ColorStructure)
		If numEscenario <> mvarCurrentScenarioNumber Then ReadScenario(numEscenario)
		Dim gh As GridHeader = CurrentScenarioGridHeader(numIntensity, numMoment)
		' The colour scale is the scenario's own Zlo..Zhi, so the same colour can stand for
		' different values in different scenarios.
		Pinta(grafWELTEZO, ce, gh.Zlo, gh.Zhi, Function(p) GetIntensidad(numEscenario, numIntensity, numMoment, p, Nothing))
	End Sub

	''' <summary>
	''' Colours every pixel of g whose value is not NaN, on the scale Zlo..Zhi.
	''' </summary>
	Friend Shared Sub Pinta(ByVal g As GraficaWELTEZO, ByVal ce As ColorStructure, ByVal Zlo As Double, ByVal Zhi As Double, ByVal Valor As Func(Of PointType, Double))
		' Reuses an existing bitmap, which lets several calls paint onto one image. A new bitmap
		' is created only when none exists.
		If g.BM Is Nothing Then g.BM = New Bitmap(g.EscalaPixels.Width, g.EscalaPixels.Height)
		For kX As Integer = 0 To g.EscalaPixels.Width - 1
			For kY As Integer = 0 To g.EscalaPixels.Height - 1
				Dim z As Double = Valor(New PointType(g.PixToLogX(kX), g.PixToLogY(kY), 0))
				' Pixels with NaN keep their previous colour. GetColor takes the high bound before
				' the low bound.
				If Not Double.IsNaN(z) Then g.BM.SetPixel(kX, kY, ce.GetColor(z, Zhi, Zlo))
			Next
		Next
	End Sub

	''' <summary>
	''' Shows the metadata of the file in a property grid.
	''' </summary>
	Public Sub DisplayMetadata() Implements IAMEGeneral.DisplayMetadata
		' Using disposes the form once the modal dialog closes. The property grid is disposed with
		' it, as a child control.
		Using f As New Windows.Forms.Form
			Dim pg As New Windows.Forms.PropertyGrid
			pg.Dock = Windows.Forms.DockStyle.Fill
			pg.SelectedObject = mvarMetaDatos
			f.Text = IO.Path.GetFileName(mvarFileName)
			f.Controls.Add(pg)
			f.ShowDialog()
		End Using
	End Sub

End Class

Partial Class AMELineal
	''' <summary>
	''' EscenarioLineal returns NaN outside its triangles, which is the value the general members
	''' here treat as not covered.
	''' </summary>
	Protected mvarEscLin As EscenarioLineal
End Class

Partial Class AMEParametrico
	''' <summary>
	''' Holds the models and periods shared by every scenario. An EscenarioParametrico built on this
	''' object looks up its model number and each intensity's period here, so
	''' DatosExtraParametrico.Read must run before any scenario is evaluated.
	''' </summary>
	Protected Atenua As DatosExtraParametrico
	''' <summary>
	''' Holds one scenario at a time. Its grid header is the same for every intensity and moment,
	''' and DrawBitMap paints NaN outside that header.
	''' </summary>
	Protected mvarEscPar As EscenarioParametrico
End Class
