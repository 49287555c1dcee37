Imports System.Drawing
Imports System.Windows.Forms
Imports WELTEZO.FileTypes
Imports WELTEZO.RandomFunctions

<CLSCompliant(True)>
Public Module Clases

	''' <summary>
	''' A seismic source: vertices, triangulation, seismicity model and the beta and Mu
	''' concentrations used by GetPoissonRates. Slot 0 of the vertex, triangle and concentration
	''' arrays goes unused, except in PolAte and Imo, where it is the default.
	''' </summary>
	<Serializable()>
	Public Class RegionSismo

		''' <summary>
		''' This is 1.5·ln(10), about 3.454, so exp(CteD·M) equals 10^(1.5·M). Both MomentRate
		''' properties use it together with CteC.
		''' </summary>
		Public Shared CteD As Double = 1.5 * System.Math.Log(10)
		Public Shared CteC As Double = 1.1220184543019652E+16

		' Poligono envolvente
		Public Vertices As Geometry.Poligono

		' Triangulos en que se divide
		<Xml.Serialization.XmlIgnore()>
		Public Tri() As Geometry.Triangulo

		' Triangulos normalizados
		<Xml.Serialization.XmlIgnore()>
		Public TriKN() As Geometry.Triangulo

		' Datos sobre la sismicidad y modelo
		Public DatPoiss As SismicidadPoisson
		Public DatCarac As SismicidadCaracteristica

		' Modelos de atenuacion preferidos por poligono
		Public Imo() As Short
		Public PolAte() As Geometry.Poligono

		' Espectro en magnitud
		Private mvarMu() As ProbabilityConcentration

		' Variacion del recip. del modulo de ruptura
		Private mvarBeta() As ProbabilityConcentration

		' Propiedades
		Private mvarNombreReg As String

		Private mvarTipoFuente As GeneralFunctions.Enumerations.TipoSource
		Private mvarModel As GeneralFunctions.Enumerations.TipoProceso
		Private mvarActiva As Boolean

		Private mvarRrup_K1 As Double
		Private mvarRrup_K2 As Double

		Private mvarArea As Double

		' Para graficar
		Public Seleccionada As Boolean

		' Numero maximo de focos
		Public Shared Max_Focos As Short = 8000

		' Numero maximo de vertices para las fuentes
		Public Shared Max_Vertices As Short = 2000

		' Numero maximo de regiones especiales de atenuacion
		Public Shared Max_RegEspAt As Short = 20

		' Constructores
		Public Sub New()

		End Sub

		Public Sub New(Nver As Integer, Nate As Short)

			Dim Nv As Integer
			Dim I As Integer

			mvarNombreReg = ""
			mvarTipoFuente = GeneralFunctions.Enumerations.TipoSource.Areal
			mvarModel = GeneralFunctions.Enumerations.TipoProceso.Poisson
			mvarActiva = False

			' Default Youngs constants. With them the radius K1·exp(K2·M) is about 5.64 for M
			' 6, since exp(1.1513·6) ≈ 1000.
			mvarRrup_K1 = 0.005642
			mvarRrup_K2 = 1.1513

			ReDim mvarMu(0)
			ReDim mvarBeta(0)

			' Negative counts are treated as 0.
			Nv = System.Math.Max(0, Nver)

			Vertices = New Geometry.Poligono(Nv)
			ReDim Tri(Nv)
			ReDim TriKN(Nv)

			' Slot 0 is filled too, so Iguala and RedimVertices can dereference every element.
			For I = 0 To Nv
				Tri(I) = New Geometry.Triangulo
				TriKN(I) = New Geometry.Triangulo
			Next

			DatCarac = New SismicidadCaracteristica
			DatPoiss = New SismicidadPoisson

			Nv = System.Math.Max(0, Nate)

			ReDim PolAte(Nv)

			For I = 0 To Nv
				PolAte(I) = New Geometry.Poligono(0)
			Next

			ReDim Imo(Nv)

			For I = 0 To Nv
				Imo(I) = 0
			Next

		End Sub

		' Triangula el cascaron
		Public Function Triangula() As ArrayList

			' Rebuilds Tri and TriKN from Vertices for the current source type, then
			' recomputes the area. An empty returned list means success. Tri and TriKN are not
			' written to XML, so this must run again after loading.
			Dim errores As New ArrayList
			Select Case TipoFuente

				Case GeneralFunctions.Enumerations.TipoSource.Areal
					Dim Tr() As Geometry.Triangulo = Vertices.Triangulate(errores)

					' On failure Tri, TriKN and the area are left as they were.
					If Tr Is Nothing Then Return errores

					' n vertices give n - 2 triangles, stored at 1..n-2; slot 0 is left empty.
					Dim Maxim As Integer = Vertices.Nver - 2
					ReDim Tri(Maxim)
					ReDim TriKN(Maxim)

					For I As Integer = 1 To Maxim
						Tri(I) = New Geometry.Triangulo
						TriKN(I) = New Geometry.Triangulo
						Tri(I).Iguala(Tr(I))
						' TriKN holds the same triangle normalized relative to the first
						' vertex. Distance routines expect sites in that same frame.
						TriKN(I) = Tri(I).KiloNormalizaTriangulo(Vertices.Vertice(1))
					Next
				Case GeneralFunctions.Enumerations.TipoSource.Line
					Dim NverMenos1 As Integer
					NverMenos1 = Vertices.Nver - 1
					ReDim Tri(NverMenos1)
					ReDim TriKN(NverMenos1)
					For j = 1 To NverMenos1
						Tri(j) = New Geometry.Triangulo
						TriKN(j) = New Geometry.Triangulo
						' Each segment from j to j+1 is stored as a degenerate triangle whose
						' last two vertices coincide, so n vertices give n - 1 segments.
						Tri(j) = Geometry.Triangulo.LlenaConVertices(Vertices.Vertice(j), Vertices.Vertice(j + 1), Vertices.Vertice(j + 1))
						TriKN(j) = Tri(j).KiloNormalizaTriangulo(Vertices.Vertice(1))
					Next
				Case GeneralFunctions.Enumerations.TipoSource.Puntual
					Dim Nver As Integer
					Nver = Vertices.Nver
					ReDim Tri(Nver)
					ReDim TriKN(Nver)
					For j = 1 To Nver
						Tri(j) = New Geometry.Triangulo
						TriKN(j) = New Geometry.Triangulo
						' Each point of the source becomes a triangle with three equal
						' vertices.
						Tri(j) = Geometry.Triangulo.LlenaConVertices(Vertices.Vertice(j), Vertices.Vertice(j), Vertices.Vertice(j))
						TriKN(j) = Tri(j).KiloNormalizaTriangulo(Vertices.Vertice(1))
					Next
			End Select

			' ComputeArea reads TriKN, so it must run after the loops above.
			ComputeArea()

			Return errores

		End Function

		' Computes the area of the source, in km^2
		Public Sub ComputeArea()

			' The result depends on the source type: the sum of triangle areas for areal
			' sources, total segment length for lines, and the number of points for point
			' sources (three points give 3). Units therefore differ by type.
			Dim A As Double = 0.0
			Dim Nlados As Integer = 0
			Dim I As Integer

			Nlados = Vertices.Nver

			Select Case mvarTipoFuente

				Case GeneralFunctions.Enumerations.TipoSource.Areal
					For I = 1 To Nlados - 2
						A += TriKN(I).Area
					Next I
				Case GeneralFunctions.Enumerations.TipoSource.Line
					For I = 1 To Nlados - 1
						A += (TriKN(I).Vertice(1) - TriKN(I).Vertice(2)).Magnitud
					Next I
				Case GeneralFunctions.Enumerations.TipoSource.Puntual
					A = Nlados
			End Select

			mvarArea = A

		End Sub

		' Type of model
		Public Property Model() As GeneralFunctions.Enumerations.TipoProceso
			Get
				Return mvarModel
			End Get
			Set(ByVal m As GeneralFunctions.Enumerations.TipoProceso)
				mvarModel = m
			End Set
		End Property

		' Tipo de fuente
		Public Property TipoFuente() As GeneralFunctions.Enumerations.TipoSource
			Get
				Return mvarTipoFuente
			End Get
			Set(ByVal value As GeneralFunctions.Enumerations.TipoSource)
				mvarTipoFuente = value
			End Set

		End Property

		' Area of the region
		Public ReadOnly Property Area() As Double
			Get
				' Recomputed from TriKN on every read, so it reflects the last triangulation,
				' not later vertex edits.
				ComputeArea()
				Area = mvarArea
			End Get
		End Property

		' Mus
		Default Public ReadOnly Property Mu(ByVal index As Integer) As ProbabilityConcentration
			Get
				Mu = mvarMu(index)
			End Get
		End Property

		' Numero de Mus
		Public ReadOnly Property NumMu() As Integer
			Get
				' UBound excludes the unused slot 0, so one concentration gives 1 and the
				' initial ReDim(0) gives 0.
				If mvarMu Is Nothing Then
					NumMu = 0
				Else
					NumMu = UBound(mvarMu)
				End If
			End Get
		End Property

		' Valor esperado de las concentraciones de Mu
		Public ReadOnly Property EMuTrunc() As Double
			Get
				EMuTrunc = ProbabilityConcentration.MomentosDeConcentraciones(mvarMu, 1)
			End Get
		End Property

		' Betas
		Public ReadOnly Property Beta(ByVal index As Integer) As ProbabilityConcentration
			Get
				Beta = mvarBeta(index)
			End Get
		End Property

		' Numero de Betas
		Public ReadOnly Property Nbeta() As Integer
			Get
				If mvarBeta Is Nothing Then
					Nbeta = 0
				Else
					Nbeta = UBound(mvarBeta)
				End If
			End Get
		End Property

		' Constante K1 de Youngs para el calculo de Rrup
		Public Property Rrup_K1() As Double
			Get
				Rrup_K1 = mvarRrup_K1
			End Get
			Set(ByVal value As Double)
				mvarRrup_K1 = value
			End Set
		End Property

		' Constante K2 de Youngs para el calculo de Rrup
		Public Property Rrup_K2() As Double
			Get
				Rrup_K2 = mvarRrup_K2
			End Get
			Set(ByVal value As Double)
				mvarRrup_K2 = value
			End Set
		End Property

		' Numero de poligonos a tener en cuenta
		Public ReadOnly Property Npolate() As Short
			Get
				' Slot 0 of PolAte and Imo is the default used when the site falls in no
				' polygon, so the count excludes it.
				If PolAte Is Nothing Then
					Npolate = 0
				Else
					Npolate = UBound(PolAte)
				End If
			End Get
		End Property

		' Esta activa la Region ?
		Public Property Activa() As Boolean
			Get
				Activa = mvarActiva
			End Get
			Set(ByVal value As Boolean)
				mvarActiva = value
			End Set
		End Property

		' Nombre de la region
		Public Property NombreReg() As String
			Get
				NombreReg = mvarNombreReg
			End Get
			Set(ByVal value As String)
				mvarNombreReg = value
			End Set
		End Property

		' Redimensiona arreglo de vertices
		Public Sub RedimVertices(ByVal newNv As Short)
			Dim I As Integer
			Dim Nold As Integer

			' A new empty polygon replaces Vertices, so old coordinates are not kept, while
			' Tri and TriKN keep their entries. Triangula must run after the new vertices are
			' filled.
			Nold = Vertices.Nver
			Vertices = New Geometry.Poligono(newNv)
			ReDim Preserve Tri(newNv)
			ReDim Preserve TriKN(newNv)

			If newNv > Nold Then
				For I = Nold + 1 To newNv
					Tri(I) = New Geometry.Triangulo
					TriKN(I) = New Geometry.Triangulo
				Next
			End If
		End Sub

		' Redimensiona arreglo de poligonos
		Public Sub RedimPoligonos(ByVal newnpolate As Short)
			Dim I As Integer
			Dim Nold As Integer

			Nold = Npolate
			' ReDim Preserve keeps existing polygons and models; new Imo entries start at 0.
			ReDim Preserve PolAte(newnpolate)
			If newnpolate > Nold Then
				For I = Nold + 1 To newnpolate
					PolAte(I) = New Geometry.Poligono(0)
				Next
			End If
			ReDim Preserve Imo(newnpolate)

		End Sub

		' Iguala regiones
		Public Sub Iguala(ByVal R As RegionSismo)

			Dim Nver As Integer
			Dim Nplo As Integer
			Dim Ntri As Integer
			Dim I As Integer

			' Tri and TriKN are copied over indices 1..Nver of R, or fewer when R holds fewer
			' triangles. Seleccionada is not copied.
			Nver = R.Vertices.Nver
			Nplo = R.Npolate
			Ntri = R.Vertices.Nver
			If R.Tri IsNot Nothing Then Ntri = System.Math.Min(Ntri, UBound(R.Tri))

			mvarNombreReg = R.mvarNombreReg
			mvarTipoFuente = R.mvarTipoFuente

			' Vertices del cascaron a 2D
			Vertices = New Geometry.Poligono(Nver)
			Vertices.IgualaCon(R.Vertices)

			ReDim Tri(Ntri)
			ReDim TriKN(Ntri)

			For I = 1 To Ntri
				Tri(I) = New Geometry.Triangulo
				Tri(I).Iguala(R.Tri(I))

				TriKN(I) = New Geometry.Triangulo
				TriKN(I).Iguala(R.TriKN(I))
			Next I

			mvarModel = R.mvarModel
			DatPoiss.Iguala(R.DatPoiss)
			DatCarac.Iguala(R.DatCarac)
			mvarActiva = R.mvarActiva

			ReDim PolAte(Nplo)
			ReDim Imo(Nplo)

			For I = 0 To Nplo
				PolAte(I) = New Geometry.Poligono(0)
				PolAte(I).IgualaCon(R.PolAte(I))
				Imo(I) = R.Imo(I)
			Next

			mvarRrup_K1 = R.mvarRrup_K1
			mvarRrup_K2 = R.mvarRrup_K2

			ReDim mvarMu(R.NumMu)
			For I = 0 To R.NumMu
				mvarMu(I) = R.mvarMu(I)
			Next I

			ReDim mvarBeta(R.Nbeta)
			For I = 0 To R.Nbeta
				mvarBeta(I) = R.mvarBeta(I)
			Next

		End Sub

		' Saca la distancia focal minima a una fuente
		Public Function SacaPosDistFocalMinima(ByVal P As Geometry.PointType) As ParamJB
			' Calcula distancia focal minima a una region y los vectores unitarios de los triangulos
			Dim Di As Double
			' P must be in the same normalized frame as TriKN. Ties keep the first triangle or
			' segment found, because the test is strict.
			Dim DiMin As Double = 1.0E+20
			Dim PInt As New Geometry.PointType
			Dim PMin As New Geometry.PointType
			Dim PM As New Geometry.PointType

			Dim ImMin As Integer
			Dim Eu As Double
			Dim ET As New Geometry.Triangulo
			Dim I As Integer

			Select Case mvarTipoFuente

				Case GeneralFunctions.Enumerations.TipoSource.Areal
					DiMin = 1.0E+20
					For I = 1 To Vertices.Nver - 2
						' Distancia del punto al triangulo
						Di = TriKN(I).MinDistToSite(P, PInt)

						' Actualiza valores minimos
						If Di < DiMin Then
							DiMin = Di
							ImMin = I
							PMin.IgualaCon(PInt)
						End If
					Next I

					' Unit vectors come from the closest triangle only.
					ET = TriKN(ImMin).SacaVectoresUnitarios

				Case GeneralFunctions.Enumerations.TipoSource.Line

					DiMin = 1.0E+20

					For I = 1 To Vertices.Nver - 1
						' Distancia del punto al segmento
						Di = P.MinDistToSegment(New Geometry.Segmento(TriKN(I).Vertice(1), TriKN(I).Vertice(2)), PInt)

						' Actualiza valores minimos
						If Di < DiMin Then
							DiMin = Di
							PMin.IgualaCon(PInt)
							ImMin = I
						End If
					Next I

					ET = TriKN(ImMin).SacaVectoresSegmento

				Case GeneralFunctions.Enumerations.TipoSource.Puntual
					For I = 1 To Vertices.Nver
						Di = (P - TriKN(I).Vertice(1)).Magnitud

						If Di < DiMin Then
							DiMin = Di
							PMin.IgualaCon(TriKN(I).Vertice(1))
						End If
					Next I

					' A point source has no plane, so an empty triangle supplies the unit
					' vectors.
					ET = New Geometry.Triangulo

			End Select

			' PMin is moved to the depth of P, so only the horizontal offset remains.
			Eu = (New Geometry.PointType(PMin.x, PMin.y, P.z) - P).Magnitud

			' The focus carries epicentral distance Eu, focal distance DiMin, disaggregation
			' distance 0 and weight 1.
			SacaPosDistFocalMinima = New ParamJB(ET, PMin, Eu, DiMin, 0, 1)
		End Function

		' Acomoda los triangulos en el plano
		Private Sub AcomodaTriangulos(ByVal Plan As Short, ByVal xy(,) As Double, ByVal ixy3(,) As Short)

			Dim I As Integer
			Dim U As New Geometry.PointType
			Dim V As New Geometry.PointType
			Dim W As New Geometry.PointType

			' Rows 1 to 3 of xy hold coordinates in the order used for triangulation, and
			' ixy3(k, I) is the xy column of vertex k of triangle I. Plans 2 and 3 negate row
			' 2 back into z.
			For I = 1 To Vertices.Nver - 2
				Select Case Plan
					Case 1
						U.x = xy(1, ixy3(1, I))
						U.y = xy(2, ixy3(1, I))
						U.z = xy(3, ixy3(1, I))
						V.x = xy(1, ixy3(2, I))
						V.y = xy(2, ixy3(2, I))
						V.z = xy(3, ixy3(2, I))
						W.x = xy(1, ixy3(3, I))
						W.y = xy(2, ixy3(3, I))
						W.z = xy(3, ixy3(3, I))
					Case 2
						U.x = xy(1, ixy3(1, I))
						U.z = -xy(2, ixy3(1, I))
						U.y = xy(3, ixy3(1, I))
						V.x = xy(1, ixy3(2, I))
						V.z = -xy(2, ixy3(2, I))
						V.y = xy(3, ixy3(2, I))
						W.x = xy(1, ixy3(3, I))
						W.z = -xy(2, ixy3(3, I))
						W.y = xy(3, ixy3(3, I))
					Case 3
						U.y = xy(1, ixy3(1, I))
						U.z = -xy(2, ixy3(1, I))
						U.x = xy(3, ixy3(1, I))
						V.y = xy(1, ixy3(2, I))
						V.z = -xy(2, ixy3(2, I))
						V.x = xy(3, ixy3(2, I))
						W.y = xy(1, ixy3(3, I))
						W.z = -xy(2, ixy3(3, I))
						W.x = xy(3, ixy3(3, I))
				End Select

				Tri(I) = Geometry.Triangulo.LlenaConVertices(U, V, W)
			Next
		End Sub

		' Asegura que la numeracion del cascaron sea coherente (antihorario y convexo)
		Private Function NumeracionBien() As Boolean
			Dim Nv As Integer

			Dim I As Integer
			Dim J As Integer
			Dim X(4) As Double
			Dim Y(4) As Double

			Dim AreaPO As Double
			Dim XC As Double
			Dim YC As Double
			Dim RO As Double

			Dim i1 As Double
			Dim i2 As Double

			' variables para hacer el test de convexidad
			Dim X12 As Double
			Dim X32 As Double
			Dim Y12 As Double
			Dim Y32 As Double
			Dim x2 As Double
			Dim x3 As Double
			Dim x4 As Double
			Dim Y2 As Double
			Dim y3 As Double
			Dim z3 As Double

			Dim Phi As Double
			Dim CosP As Double
			Dim SinP As Double
			Dim a32 As Double
			Dim a22 As Double
			Dim a12 As Double
			Dim b32 As Double
			Dim b22 As Double
			Dim b12 As Double

			' Se asegura que el cascaron este numerado en contrarreloj.
			' Si esta numerado en contrarreloj el area es Positiva
			' Este es un test cheapo, solo funciona para cascarones convexos
			Nv = Vertices.Nver

			' El cascaron debe tener al menos 3 vertices
			If Nv < 3 Then Return False

			' -------------------------------------------------
			' Clasifica el contorno externo del cascaron en al menos una de las tres proyecciones 
			' y se asegure que este numerado en antihorario y que sea un poligono convexo. 
			' Si el poligono no es convexo en al menos una de las proyecciones de al menos uno de sus vertices entocnes esta mal numerado
			' o no es convexo, decae y sale a la rutina que busca fallas geometricas
			' Calcula el area del poligono proyectado, si es negativa esta mal numerado y sale a la rutina 
			' -------------------------------------------------

			NumeracionBien = False
			' Signed area of the projection, positive for counterclockwise order. The unit
			' square (0,0),(1,0),(1,1),(0,1) gives +1, and listed clockwise it gives -1.
			AreaPO = 0.0#

			For J = 1 To Vertices.Nver
				I = J + 1
				If I > Vertices.Nver Then I = 1

				X(2) = Vertices.Vertice(J).x
				Y(2) = Vertices.Vertice(J).y
				X(1) = Vertices.Vertice(I).x
				Y(1) = Vertices.Vertice(I).y

				AreaPO = AreaPO + (Y(1) - Y(2)) * (X(1) + X(2)) / 2.0#
			Next J

			If AreaPO < 0.0# Then
				Return False
			End If

			For J = 1 To Nv
				I = J + 1
				If I > Nv Then I = 1
				Dim K As Integer
				K = I + 1
				If K > Nv Then K = 1

				Call Geometry.basFuentes.Circum(Vertices.Vertice(J).x, Vertices.Vertice(J).y, Vertices.Vertice(I).x, Vertices.Vertice(I).y, Vertices.Vertice(K).x, Vertices.Vertice(K).y, XC, YC, RO)
				' Triples whose circumradius is outside (0, 1e14) are skipped, so nearly
				' collinear corners are not judged.
				If RO > 0.0# And RO < 1.0E+14 Then
					X12 = Vertices.Vertice(J).x - Vertices.Vertice(I).x
					X32 = Vertices.Vertice(K).x - Vertices.Vertice(I).x
					Y12 = Vertices.Vertice(J).y - Vertices.Vertice(I).y
					Y32 = Vertices.Vertice(K).y - Vertices.Vertice(I).y

					i1 = X12 * Y32 - X32 * Y12
					' Only corners where the cross product of (J - I) and (K - I) is negative
					' are examined further, by rotating about the circumcentre and comparing
					' angles.
					If i1 < 0# Then
						x2 = Vertices.Vertice(J).x - XC
						x3 = Vertices.Vertice(I).x - XC
						x4 = Vertices.Vertice(K).x - XC
						Y2 = Vertices.Vertice(J).y - YC
						y3 = Vertices.Vertice(I).y - YC
						z3 = Vertices.Vertice(K).y - YC

						Phi = Math.Math.Atn2(x2, Y2)
						SinP = System.Math.Sin(Phi)
						CosP = System.Math.Cos(Phi)

						b32 = CosP * x3 + SinP * y3
						b22 = CosP * x4 + SinP * z3
						b12 = -SinP * x3 + CosP * y3
						a12 = -SinP * x4 + CosP * z3

						i1 = Math.Math.Atn2(b32, b12)
						i2 = Math.Math.Atn2(b22, a12)

						' The result becomes True only when at least one corner reached this
						' test and passed. A polygon where no corner gets here returns False.
						If i1 < i2 Then
							NumeracionBien = True
						Else
							NumeracionBien = False
							Exit Function
						End If
					End If
				End If
			Next J

		End Function

		' Rutina para transformar las fuentes a un plano
		Private Function SePuedeEnPlano(ByRef IPLANO As Short) As Boolean

			Dim W1 As Double
			Dim Z1 As Double

			Dim I As Integer
			Dim J As Integer
			Dim K As Integer

			Dim X12 As Double
			Dim X32 As Double
			Dim Y12 As Double
			Dim Y12B As Double
			Dim Y32B As Double
			Dim Y32 As Double
			Dim Z12 As Double
			Dim Z32 As Double

			Dim XY12 As Double
			Dim Z12_3 As Double
			Dim XY32 As Double
			Dim Z32_3 As Double

			Dim A12 As Double
			Dim A22 As Double
			Dim B12 As Double
			Dim B22 As Double

			Dim AxX As Double
			Dim AxY As Double
			Dim AxZ As Double
			Dim D As Double

			Dim Angulo12 As Double
			Dim Angulo32 As Double

			' Works on a copy so the vertices of this region are not altered.
			Dim participe As New RegionSismo(Vertices.Nver, Npolate)
			participe.Iguala(Me)

			SePuedeEnPlano = False

			' Projects onto plane IPLANO: 1 keeps (x, y), 2 uses (x, -z) and 3 uses (y, -z),
			' with z set to 0.
			For I = 1 To Vertices.Nver
				Select Case IPLANO
					Case 1
						W1 = participe.Vertices.Vertice(I).x
						Z1 = participe.Vertices.Vertice(I).y
					Case 2
						W1 = participe.Vertices.Vertice(I).x
						Z1 = -participe.Vertices.Vertice(I).z
					Case 3
						W1 = participe.Vertices.Vertice(I).y
						Z1 = -participe.Vertices.Vertice(I).z
				End Select

				participe.Vertices.SetVertex(I, New Geometry.PointType(W1, Z1, 0.0))
			Next

			For I = 1 To participe.Vertices.Nver

				J = I + 1
				If J > participe.Vertices.Nver Then J = 1

				K = J + 1
				If K > participe.Vertices.Nver Then K = 1

				X12 = participe.Vertices.Vertice(I).x - participe.Vertices.Vertice(J).x
				Y12 = participe.Vertices.Vertice(I).y - participe.Vertices.Vertice(J).y
				Z12 = participe.Vertices.Vertice(I).z - participe.Vertices.Vertice(J).z
				XY12 = System.Math.Sqrt(X12 ^ 2 + Y12 ^ 2 + Z12 ^ 2)

				X32 = participe.Vertices.Vertice(K).x - participe.Vertices.Vertice(J).x
				Y32 = participe.Vertices.Vertice(K).y - participe.Vertices.Vertice(J).y
				Z32 = participe.Vertices.Vertice(K).z - participe.Vertices.Vertice(J).z
				XY32 = System.Math.Sqrt(X32 ^ 2 + Y32 ^ 2 + Z32 ^ 2)

				' Consecutive repeated vertices give a zero-length edge and reject the plane.
				If XY32 = 0.0 Or XY12 = 0.0 Then Exit Function

				' After projection every z is 0, so only the third component, Y32B, can be
				' nonzero, and AxZ is ±1 whenever Z32_3 is not 0.
				Y12B = Y12 * Z32 - Y32 * Z12
				Z12_3 = -(X12 * Z32 - X32 * Z12)
				Y32B = X12 * Y32 - X32 * Y12
				Z32_3 = System.Math.Sqrt(Y12B ^ 2 + Z12_3 ^ 2 + Y32B ^ 2)

				If Z32_3 = 0.0 Then

					' Vuelve a probar pero en 2D
					A12 = participe.Vertices.Vertice(J).x - participe.Vertices.Vertice(I).x
					B12 = participe.Vertices.Vertice(J).y - participe.Vertices.Vertice(I).y
					X32 = participe.Vertices.Vertice(K).x - participe.Vertices.Vertice(I).x
					Y32 = participe.Vertices.Vertice(K).y - participe.Vertices.Vertice(I).y

					A22 = System.Math.Sqrt(A12 * A12 + B12 * B12)
					XY32 = System.Math.Sqrt(X32 * X32 + Y32 * Y32)

					Angulo12 = Math.Math.Atn2(A12, B12)
					Angulo32 = Math.Math.Atn2(X32, Y32)

					If Angulo12 <> Angulo32 Then Exit Function

					If XY32 <= A22 Then Exit Function

					' Debe normalizar a uno para los W extraidos
				Else
					AxX = Y12B / Z32_3
					AxY = Z12_3 / Z32_3
					AxZ = Y32B / Z32_3

					If System.Math.Abs(AxZ) < 0.00001 Then Exit Function
				End If
			Next I

			SePuedeEnPlano = True

		End Function

		Private Function TriangulacionOld(ByRef Plan As Short, ByRef Orden(,) As Boolean) As Boolean

			Dim J As Integer
			Dim I As Short
			Dim Ierr As Integer

			Dim Nver As Short
			Dim XY(3, Vertices.Nver) As Double
			Dim IXY(3, Vertices.Nver) As Short

			Dim IL(Vertices.Nver) As Short
			Dim IP As Short

			Dim participe As New RegionSismo(Vertices.Nver, Npolate)

			Nver = Vertices.Nver
			participe.Iguala(Me)

			' Planes 1, 2 and 3 are tried in that order, and the first that projects and has
			' correct numbering is triangulated. Orden(p, 1) records whether plane p projects
			' and Orden(p, 2) whether its numbering passed, so Orden needs at least (3, 2).
			' Plan is 0 on failure.
			Plan = 0
			I = 1

			If SePuedeEnPlano(I) Then

				Orden(1, 1) = True

				For J = 1 To Nver
					XY(1, J) = Vertices.Vertice(J).x
					XY(2, J) = Vertices.Vertice(J).y
					XY(3, J) = Vertices.Vertice(J).z

					IL(J) = J
				Next J

				If participe.NumeracionBien Then
					Call Geometry.basFuentes.Deldivide(Nver, IL, XY, Ierr, IXY)

					TriangulacionOld = True

					Orden(1, 2) = True
					Plan = 1
					AcomodaTriangulos(Plan, XY, IXY)

					Exit Function

				End If

				Orden(1, 2) = False

			End If

			I = 2

			If SePuedeEnPlano(I) Then

				Orden(2, 1) = True

				For J = 1 To Nver

					' For plane 2 the second coordinate is z. participe receives the same
					' permuted coordinates, so NumeracionBien tests that projection.
					XY(1, J) = Vertices.Vertice(J).x
					XY(2, J) = Vertices.Vertice(J).z
					XY(3, J) = Vertices.Vertice(J).y
					' convierte los Vertices a coordenadas en 2D para la triangulacion

					participe.Vertices.SetVertex(J, New Geometry.PointType(Vertices.Vertice(J).x, Vertices.Vertice(J).z, Vertices.Vertice(J).y))
					IL(J) = J

				Next J

				If participe.NumeracionBien Then

					Call Geometry.basFuentes.Deldivide(Nver, IL, XY, Ierr, IXY)
					' triangulacion semi-optima en 2D

					TriangulacionOld = True

					Orden(2, 2) = True
					Plan = 2
					AcomodaTriangulos(Plan, XY, IXY)

					Exit Function

				End If

				Orden(2, 2) = False

			End If

			I = 3

			If SePuedeEnPlano(I) Then

				Orden(3, 1) = True

				For J = 1 To Nver

					XY(1, J) = Vertices.Vertice(J).y
					XY(2, J) = Vertices.Vertice(J).z
					XY(3, J) = Vertices.Vertice(J).x
					' convierte los Vertices a coordenadas en 2D para la triangulacion

					participe.Vertices.SetVertex(J, New Geometry.PointType(Vertices.Vertice(J).y, Vertices.Vertice(J).z, Vertices.Vertice(J).x))
					IL(J) = J

				Next J

				If participe.NumeracionBien Then

					Call Geometry.basFuentes.Deldivide(Nver, IL, XY, Ierr, IXY)
					' triangulacion semi-optima en 2D

					TriangulacionOld = True

					Orden(3, 2) = True
					Plan = 3
					AcomodaTriangulos(Plan, XY, IXY)

					Exit Function

				End If

				Orden(3, 2) = False

			End If

			TriangulacionOld = False
			Plan = 0

		End Function

		Public Function GetPreferredModel(SitioActual As Geometry.PointType) As Integer
			Dim J As Integer

			' A negative index means the site is in none of the polygons, so slot 0 supplies
			' the default model.
			J = Geometry.Poligono.InsideArrayOfPolygons(SitioActual, Me.PolAte, False)

			If J >= 0 Then
				GetPreferredModel = Me.Imo(J)
			Else
				GetPreferredModel = Me.Imo(0)
			End If
		End Function

		' Calculo de las tasas de excedencia de la region en el sitio SitioActual para osc Ord()
		Public Function GetPoissonRates(ByVal SitioActualKN As Geometry.PointType,
								   ByVal Ord() As Attenuation.Attenuation.Ordenadas, ByVal ModAt As Attenuation.Attenuation.ModeloAtenuacion,
								   ByVal Epis As SubRecursiva, ByVal Neps As Integer,
								   ByVal MallaDes As MallaCalculo,
								   ByVal FileEps As Short, ByVal FileDes As Short) As HazardResults

			' Variables de calculo
			Dim K As Integer
			Dim I As Integer
			Dim ID As Integer
			Dim IoV As Integer
			Dim J As Integer
			Dim IFoco As Integer
			Dim L As Integer
			Dim IoA As Integer
			Dim Nclase As Integer

			Dim M As Double
			Dim DLal As Double
			Dim UnaAceleracion As Double
			Dim Prod As Double
			Dim DT As Double
			Dim VelInt As Double
			Dim AceInt As Double
			Dim P As Double
			Dim Contr As Double
			Dim Temp As Double
			Dim Suma As Double
			Dim Epsi As Double
			Dim ALi As Double
			Dim ALs As Double

			' matrices de acumulacion
			Dim AcumEsp(Attenuation.Attenuation.Ordenadas.NA, Neps) As Double
			Dim AcumVar(Attenuation.Attenuation.Ordenadas.NA) As Double

			Dim NumFocos As Integer = Epis.NumFocos

			Dim DitoF As Double
			Dim Distancia(HazardModel.NM) As Double
			Dim Varia(HazardModel.NM) As VariableAleatoria
			Dim FAM(HazardModel.NM) As Double
			Dim Deriva(HazardModel.NM) As Double
			Dim FuEps(HazardModel.NM, Neps) As Double

			' Define matrices de resultados de la desagregacion
			Dim Norepresent As Integer
			' Ordinates are visited from 1 to UBound(Ord), so Ord(0) is never read. Results
			' are sized from MallaDes: Nla bounds the magnitude bins and Nlo the distance
			' bins. HazardModel.NmDes - 1 and HazardModel.NrDes must fit within them.
			Norepresent = UBound(Ord)

			' variable que guarda los resultados y la desagregacion
			Dim Resultados As New HazardResults(Attenuation.Attenuation.Ordenadas.NA, Norepresent, Neps, MallaDes.Nla, MallaDes.Nlo)

			' Everything below is accumulated per unit of Lambda0 and scaled by KoLam only at
			' the end and in the disaggregation weight. The integrands therefore do not depend
			' on the activity rate.
			Dim KoLam As Double = DatPoiss.Lambda0
			Dim M0 As Double = DatPoiss.M0

			' Lazo sobre las oscilaciones
			For I = 1 To Norepresent
				Array.Clear(AcumEsp, 0, AcumEsp.Length)
				Array.Clear(AcumVar, 0, AcumVar.Length)

				' lazo sobre los focos
				For IFoco = 1 To NumFocos
					DitoF = Epis.Focos(IFoco).SacaProf(SitioActualKN)

					' lazo sobre las variaciones de beta
					For K = 1 To Me.Nbeta

						' lazo sobre las magnitudes maximas
						For L = 1 To Me.NumMu
							' NM magnitudes run from M0 to Mu(L) inclusive, so the step is the
							' range divided by NM - 1. For example M0 4.5, Mu 7.5 and NM 31
							' give steps of 0.1.
							DLal = (Me.Mu(L).Value - M0) / (HazardModel.NM - 1)
							Prod = Me.Beta(K).Value / (System.Math.Exp(-Me.Beta(K).Value * M0) - System.Math.Exp(-Me.Beta(K).Value * Me.Mu(L).Value))

							' Paso 01  Begin 
							For J = 1 To HazardModel.NM
								M = M0 + (J - 1) * DLal
								' Resquicio is passed as the disaggregation type, so this call
								' also stores the focal distance as the focus's DistDesagrega.
								' Step 3 reads that value, so this call must come first.
								Distancia(J) = Epis.Focos(IFoco).SacaRDCalaca(Me.TipoFuente, Me.Rrup_K1, Me.Rrup_K2, ModAt.TipoDis,
																		SitioActualKN, M, GeneralFunctions.Enumerations.TipoDistancia.Resquicio, False)
								' Varia depends on the period of ordinate I, so it is rebuilt
								' for every ordinate.
								Varia(J) = ModAt.Calaca(Ord(I).T, M, Distancia(J), DitoF)
							Next J
							' Paso 01 End 

							' Paso 02  Begin 
							For ID = 1 To Attenuation.Attenuation.Ordenadas.NA
								UnaAceleracion = Ord(I).IntensityLevel(ID)

								For J = 1 To HazardModel.NM
									M = M0 + (J - 1) * DLal
									Temp = Me.Beta(K).Value
									Suma = Me.Mu(L).Value
									' Contr weights magnitude M for this beta and Mu, and FAM
									' is the exceedance probability times that weight.
									Contr = Math.Math.PM(M, M0, Temp, Suma)
									P = Varia(J).ProbEx(UnaAceleracion)
									FAM(J) = P * Contr

									' Deriva multiplies by P once more. Its integral is the
									' second-moment term that feeds AnuVar.
									Deriva(J) = FAM(J) * P

									If FileEps = 1 Then
										Dim TruncOrig As Boolean = Varia(J).Truncada
										Dim XminOrig As Double = Varia(J).Xmin
										Dim XmaxOrig As Double = Varia(J).Xmax
										For IoV = 1 To Neps
											' Epsilon levels are 1.0, 1.5, 2.0 and so on. The
											' ground motion is capped at
											' Central·exp(Epsi·Dispersion).
											Epsi = 1.0 + (IoV - 1) * 0.5

											Varia(J).Truncada = True
											Varia(J).Xmin = 0
											Varia(J).Xmax = Varia(J).Central * System.Math.Exp(Epsi * Varia(J).Dispersion)

											P = Varia(J).ProbEx(UnaAceleracion)
											FuEps(J, IoV) = P * Contr
										Next IoV
										Varia(J).Truncada = TruncOrig
										Varia(J).Xmin = XminOrig
										Varia(J).Xmax = XmaxOrig
									End If
								Next J

								' Simpson integration over magnitude with step DLal. Column 0
								' of AcumEsp keeps the untruncated result, and columns 1..Neps
								' hold the truncated ones.
								AceInt = Math.Math.SimpsonTercioVector(FAM, HazardModel.NM, DLal)
								VelInt = Math.Math.SimpsonTercioVector(Deriva, HazardModel.NM, DLal)
								' The beta, Mu and focus weights multiply each term, so
								' together they act as the weight of this branch.
								AcumEsp(ID, 0) = AcumEsp(ID, 0) + AceInt * Me.Beta(K).Weight * Me.Mu(L).Weight * Epis.Focos(IFoco).Peso
								AcumVar(ID) = AcumVar(ID) + VelInt * Me.Beta(K).Weight * Me.Mu(L).Weight * Epis.Focos(IFoco).Peso

								If FileEps = 1 Then
									For IoV = 1 To Neps
										AceInt = Math.Math.SimpsonTercioMatriz(FuEps, IoV, HazardModel.NM, DLal)
										VelInt = Math.Math.SimpsonTercioVector(Deriva, HazardModel.NM, DLal)
										AcumEsp(ID, IoV) = AcumEsp(ID, IoV) + AceInt * Me.Beta(K).Weight * Me.Mu(L).Weight * Epis.Focos(IFoco).Peso
									Next IoV
								End If

								' Paso 03  Begin 
								' Clasifica la distancia en la bin correspondiente 
								If FileDes = 1 Then
									' Distance bins come from the longitude axis of MallaDes.
									' With Loi 0 and Dlo 20, a distance of 45 gives Int(2.25)
									' + 1 = 3. Out-of-range values are clamped to the first or
									' last bin.
									Nclase = Int((Epis.Focos(IFoco).DistDesagrega - MallaDes.Loi) / MallaDes.Dlo) + 1
									If Nclase > HazardModel.NrDes Then Nclase = HazardModel.NrDes
									If Nclase < 1 Then Nclase = 1

									' KoLam is included here, so Desagrega holds annual rates
									' on the same scale as AnuEsp, not fractions.
									Prod = Me.Beta(K).Weight * Me.Mu(L).Weight * Epis.Focos(IFoco).Peso * KoLam

									For J = 1 To HazardModel.NmDes - 1
										' Calcula los limites de integracion
										ALi = MallaDes.Latitud(J)
										ALs = MallaDes.Latitud(J + 1)

										' The last bin is widened up to the top of the
										' integration grid, so magnitudes above the grid's
										' last latitude are still counted.
										If J = HazardModel.NmDes - 1 Then
											M = M0 + (HazardModel.NM - 1) * DLal
											If ALs < M Then ALs = M
										End If

										' calcula la contribucion de la region
										DT = Math.Math.CalContriV(ALi, ALs, FAM, M0, DLal, HazardModel.NM)

										' No acumula las contribuciones relativas
										Resultados.Desagrega(I, J, Nclase, ID) = Resultados.Desagrega(I, J, Nclase, ID) + System.Math.Max(0.0, DT) * Prod

									Next J

								End If
								' Paso 03  End 

							Next ID
							' Paso 02  End 

						Next L
					Next K
				Next IFoco

				' Agrega la suma de las tasas anuales excedidas
				For IoA = 1 To Attenuation.Attenuation.Ordenadas.NA
					For K = 0 To Neps
						' AnuEsp scales with Lambda0 and AnuVar with Lambda0 squared, as a
						' second moment of a quantity proportional to Lambda0 must.
						Resultados.AnuEsp(IoA, I, K) = AcumEsp(IoA, K) * KoLam
					Next K
					Resultados.AnuVar(IoA, I) = AcumVar(IoA) * KoLam * KoLam
				Next IoA

			Next I

			GetPoissonRates = Resultados

		End Function


		Public Sub DibujoTriangulación(ByRef Pictured As PictureBox, G_Pictured As Graph.Graficas.GRAPH_MOS, Plan As Short, ByRef Lcolor As Color)

			' Dibuja la triangulacion
			Dim I As Integer
			Dim x() As Double
			Dim y() As Double

			ReDim x(3)
			ReDim y(3)

			' Dibuja los triangulos
			If mvarTipoFuente = GeneralFunctions.Enumerations.TipoSource.Areal Then
				' Triangulates again on every draw, so the picture matches the current
				' vertices.
				Dim errores As ArrayList = Triangula()

				If errores.Count <= 0 Then
					' Dibuja la triangulacion
					Dim ColorTri As Color
					For I = 1 To Vertices.Nver - 2
						Select Case Plan
							Case 1
								x(1) = Tri(I).Vertice(1).x
								x(2) = Tri(I).Vertice(2).x
								x(3) = Tri(I).Vertice(3).x
								y(1) = Tri(I).Vertice(1).y
								y(2) = Tri(I).Vertice(2).y
								y(3) = Tri(I).Vertice(3).y
							Case 2
								x(1) = Tri(I).Vertice(1).x
								x(2) = Tri(I).Vertice(2).x
								x(3) = Tri(I).Vertice(3).x
								y(1) = -Tri(I).Vertice(1).z
								y(2) = -Tri(I).Vertice(2).z
								y(3) = -Tri(I).Vertice(3).z
							Case 3
								x(1) = Tri(I).Vertice(1).y
								x(2) = Tri(I).Vertice(2).y
								x(3) = Tri(I).Vertice(3).y
								y(1) = -Tri(I).Vertice(1).z
								y(2) = -Tri(I).Vertice(2).z
								y(3) = -Tri(I).Vertice(3).z
						End Select


						' Slender triangles, by IsSlender(15) on the normalized triangle, get
						' a separate colour.
						If Tri(I).KiloNormalizaTriangulo(Tri(I).Vertice(1)).IsSlender(15) Then
							ColorTri = System.Drawing.Color.DarkOliveGreen
						Else
							ColorTri = Lcolor
						End If


						G_Pictured.PolyArreglo(Pictured, x, y, 3,
											   ColorTri, System.Drawing.Color.Black, 1, False, False)
					Next I
				ElseIf Plan = 1 Then
					' The error box appears only when drawing plane 1, so drawing other planes
					' does not repeat it.
					Dim Error_Msg As String = "Impossible to triangulate source " & Me.NombreReg & vbCrLf
					For J = 1 To errores.Count
						Error_Msg &= errores(J - 1).ToString & vbCrLf
					Next
					MsgBox(Error_Msg, MsgBoxStyle.Exclamation, "Error")
				End If
			End If

		End Sub

		' Dibuja la region y su triangulacion
		Public Sub DibujaRegion(ByRef Caja As PictureBox, ByRef G_Caja As Graph.Graficas.GRAPH_MOS,
								ByRef PLANO As Short, ByVal PintoCirculos As Boolean, ByVal IndTriang As Boolean, ByRef Ncolor As Color,
								ByVal FuenteActiva As Color, ByVal Fuente As Color)

			' Dibuja los Vertices del cascaron
			Dim x() As Double
			Dim y() As Double
			Dim Nver As Integer
			Dim I As Integer

			Nver = Vertices.Nver

			If Nver = 0 Then Exit Sub

			' Dibuja los Vertices y el nombre de la falla
			ReDim x(Nver)
			ReDim y(Nver)

			Select Case PLANO
				Case 1
					For I = 1 To Nver
						x(I) = Vertices.Vertice(I).x
						y(I) = Vertices.Vertice(I).y
					Next I
				Case 2
					For I = 1 To Nver
						x(I) = Vertices.Vertice(I).x
						y(I) = -Vertices.Vertice(I).z
					Next I
				Case 3
					For I = 1 To Nver
						x(I) = Vertices.Vertice(I).y
						' y se cambia por z para que las verticales siempre giren en la misma direccion
						' independientemente del plano
						y(I) = -Vertices.Vertice(I).z
					Next I
			End Select

			Select Case mvarTipoFuente

				Case GeneralFunctions.Enumerations.TipoSource.Areal
					G_Caja.PolyArreglo(Caja, x, y, Nver, Ncolor, Ncolor, 1, Not mvarActiva, True)
					' The first vertex is circled in FuenteActiva and the second in Fuente,
					' showing where numbering starts and which way it runs.
					If PintoCirculos Then G_Caja.CirculoMOS(Caja, x(1), y(1), FuenteActiva, 6)
					If PintoCirculos Then G_Caja.CirculoMOS(Caja, x(2), y(2), Fuente, 6)
					If IndTriang Then DibujoTriangulación(Caja, G_Caja, PLANO, Ncolor)
				Case GeneralFunctions.Enumerations.TipoSource.Line
					G_Caja.PolyLineaMOS(Caja, x, y, Nver, Ncolor, 1)
					If PintoCirculos Then G_Caja.CirculoMOS(Caja, x(1), y(1), FuenteActiva, 6)
				Case GeneralFunctions.Enumerations.TipoSource.Puntual
					For I = 1 To Nver
						G_Caja.CirculoMOS(Caja, x(I), y(I), Ncolor, 3)
					Next I
			End Select

		End Sub

		' Estima las concentraciones de betas
		Public Sub SacaConcentracionesBeta()

			' Numero de concentraciones
			Dim Numca As Integer

			' varianza del recipiente
			Dim VarRc As Double

			' Valor esperado del recipiente
			Dim EsRc As Double

			Dim Epia As Double

			Numca = 2

			' A coefficient of variation of 0.1 or less is treated as a fixed beta: one
			' concentration at EBeta with weight 1.
			If DatPoiss.cBeta <= 0.1 Then
				ReDim mvarBeta(1)
				mvarBeta(1).Value = DatPoiss.EBeta
				mvarBeta(1).Weight = 1
				Exit Sub
			End If

			VarRc = DatPoiss.cBeta

			ReDim mvarBeta(Numca)

			' EsRc = 1/cBeta² and Epia = EsRc/EBeta, so EsRc/Epia equals EBeta; cBeta 0.2 and
			' EBeta 2 give 25 and 12.5. The array returned by LAGUER replaces the one
			' dimensioned above.
			EsRc = 1.0# / VarRc / VarRc
			Epia = EsRc / DatPoiss.EBeta
			mvarBeta = Math.Math.LAGUER(Numca, EsRc, Epia)

		End Sub

		' Estima las concentraciones de Mu
		Public Sub SacaConcentracionesMu(ByVal MMinDes As Double, ByVal MMaxDes As Double)
			Dim J As Integer

			' ordenadas reducidas de la normal para Ncn = 10
			Dim XGauss() As Double = {0.0, -4.859, -3.581, -2.484, -1.466, -0.4849, 0.4849, 1.466, 2.484, 3.581, 4.859}

			' pesos de la normal para Ncn = 10
			Dim PesoGauss() As Double = {0.0, 0.000004311, 0.0007581, 0.01911, 0.1355, 0.3446,
									  0.3446, 0.1355, 0.01911, 0.0007581, 0.000004311}

			Dim Emagx As Double
			Dim Desem As Double
			Dim M1 As Double
			Dim M2 As Double
			Dim SumPes As Double
			Dim ImMenor As Integer
			Dim ImMayor As Integer
			Dim NpesoDes(10) As Double
			Dim Xmags(10) As Double


			' Copia las magnitudes mu del modelo de poisson
			Emagx = DatPoiss.Emu
			Desem = DatPoiss.sMu
			M1 = DatPoiss.M1
			M2 = DatPoiss.M2

			' Trata el caso hipotetico de que en el modelo de poisson todo fuera un numero definido
			If M1 = M2 Or Desem = 0.0 Then
				ReDim mvarMu(1)
				mvarMu(1).Weight = 1
				mvarMu(1).Value = Emagx
				Exit Sub
			End If

			' Saca las magnitudes de la discretizacion
			SumPes = 0.0
			' Ten nodes at Emu + XGauss·sMu; for Emu 7.0 and sMu 0.3 they run from about 5.54
			' to 8.46.
			For J = 1 To 10

				' Magnitudes de la concentracion
				Xmags(J) = XGauss(J) * Desem + Emagx

				' Los pesos nulos no pueden contribuir a la discretizacion
				If Xmags(J) < M1 Or Xmags(J) > M2 Or Xmags(J) < DatPoiss.M0 Then
					' Nodes below M1 or M0, or above M2, get weight 0. The nodes ascend and
					' the allowed range is an interval, so the surviving nodes form one block.
					' With M2 8.0 in the example above, the top nodes 8.07 and 8.46 drop out.
					NpesoDes(J) = 0
				Else
					NpesoDes(J) = PesoGauss(J)
				End If

				SumPes = SumPes + NpesoDes(J)

			Next

			' Asegura que los pesos sumen 1
			For J = 1 To 10
				' The surviving weights are rescaled to sum to 1. If none survives, SumPes is
				' 0 and the weights become NaN.
				NpesoDes(J) = NpesoDes(J) / SumPes
			Next J

			' Determina la primera concentracion util
			For J = 1 To 10
				If NpesoDes(J) > 0.0 Then
					ImMenor = J
					Exit For
				End If
			Next J

			' Determina la ultima concentracion util
			For J = 10 To 1 Step -1
				If NpesoDes(J) > 0.0 Then
					ImMayor = J
					Exit For
				End If
			Next J

			' Only the block from the first to the last nonzero node is kept, stored from slot
			' 1.
			ReDim mvarMu(ImMayor - ImMenor + 1)

			' garantiza que M0 este entre los limites
			If DatPoiss.M0 < MMinDes Then MMinDes = DatPoiss.M0

			For J = 1 To NumMu
				mvarMu(J).Value = Xmags(J + ImMenor - 1)
				mvarMu(J).Weight = NpesoDes(J + ImMenor - 1)
				' busca el maximo
				If mvarMu(J).Value > MMaxDes Then MMaxDes = mvarMu(J).Value
			Next J
		End Sub

		' Devuelve la cantidad de eventos entre dos magnitudes
		Public Function GetPoissonLambda(ByVal m1 As Double, ByVal m2 As Double) As Double

			' Rate of events between m1 and m2, positive when m1 < m2. Any other model returns
			' 0.
			Select Case Model

				Case GeneralFunctions.Enumerations.TipoProceso.Poisson
					GetPoissonLambda = DatPoiss.Lambda(m1) - DatPoiss.Lambda(m2)

				Case GeneralFunctions.Enumerations.TipoProceso.Caracteristico
					GetPoissonLambda = DatCarac.Lambda(m1) - DatCarac.Lambda(m2)

			End Select

		End Function

		Public Function GetShapeRecord() As ShapeRecord

			' An unknown source type is written as a polygon.
			Select Case TipoFuente

				Case GeneralFunctions.Enumerations.TipoSource.Areal
					GetShapeRecord = New ShapeRecord(ShapeRecord.ShapeTypes.PolygonZ)
				Case GeneralFunctions.Enumerations.TipoSource.Line
					GetShapeRecord = New ShapeRecord(ShapeRecord.ShapeTypes.PolyLineZ)
				Case GeneralFunctions.Enumerations.TipoSource.Puntual
					GetShapeRecord = New ShapeRecord(ShapeRecord.ShapeTypes.PointZ)
				Case Else
					GetShapeRecord = New ShapeRecord(ShapeRecord.ShapeTypes.PolygonZ)

			End Select

			For I As Integer = 1 To Vertices.Nver
				GetShapeRecord.AddPoint(Me.Vertices.Vertice(I), 0.0)
			Next

		End Function

		Public Function GetDBFRecord(ByVal index As Integer) As DBFRecord
			Dim Area As Double
			GetDBFRecord = New DBFRecord(True, 9)

			GetDBFRecord.Valor(1) = index
			' The name field holds at most 25 characters, so longer names are cut.
			If NombreReg.Length <= 25 Then
				GetDBFRecord.Valor(2) = NombreReg
			Else
				GetDBFRecord.Valor(2) = NombreReg.Substring(0, 25)
			End If


			' Area is in km² only for areal sources; it is a length for lines and a count for
			' points. Fields 7 and 8 divide by it, and being Double division, a zero area
			' gives Infinity or NaN rather than an error.
			Area = Me.Area
			Select Case Model
				Case GeneralFunctions.Enumerations.TipoProceso.Poisson
					GetDBFRecord.Valor(3) = DatPoiss.Lambda0
					GetDBFRecord.Valor(4) = DatPoiss.EBeta
					GetDBFRecord.Valor(5) = DatPoiss.M0
					GetDBFRecord.Valor(6) = DatPoiss.Emu
					GetDBFRecord.Valor(7) = DatPoiss.Lambda0 / Area
					' Rate of events above magnitude 6 per unit of Area.
					GetDBFRecord.Valor(8) = DatPoiss.Lambda(6) / Area

				Case GeneralFunctions.Enumerations.TipoProceso.Caracteristico

					' The characteristic model has no beta, so field 4 is 0 and field 3 is the
					' mean rate 1/EMt.
					GetDBFRecord.Valor(3) = 1 / DatCarac.EMt
					GetDBFRecord.Valor(4) = 0
					GetDBFRecord.Valor(5) = DatCarac.M0
					GetDBFRecord.Valor(6) = DatCarac.Mu
					GetDBFRecord.Valor(7) = 1 / DatCarac.EMt / Area
					GetDBFRecord.Valor(8) = DatCarac.Lambda(6) / Area

			End Select

			GetDBFRecord.Valor(9) = Area


		End Function

		Public ReadOnly Property MomentRate() As Double

			Get
				Select Case Model

					Case GeneralFunctions.Enumerations.TipoProceso.Poisson

						MomentRate = DatPoiss.MomentRate

					Case GeneralFunctions.Enumerations.TipoProceso.Caracteristico

						MomentRate = DatCarac.MomentRate

					Case Else
						MomentRate = 0

				End Select
			End Get
		End Property

	End Class

	''' <summary>
	''' Computation sites, either a regular grid of 1-based lines from Loi, Lai in steps Dlo,
	''' Dla, or a site list. GetPoissonRates also uses it as the magnitude-distance grid for
	''' disaggregation.
	''' </summary>
	<CLSCompliant(True)>
	Public Class MallaCalculo

		' Restricciones al tamano de la malla

		Private mvarTipoSites As GeneralFunctions.Enumerations.TipoSitios
		' Grilla que define los sitios de calculo
		Private mvarLoi As Double           ' longitud de la malla
		Private mvarLai As Double           ' latitud de la malla
		Private mvarNlo As Short            ' numero de puntos en la direccion longitudinal
		Private mvarNla As Short            ' numero de puntos en la direccion latitudinal
		Private mvarDla As Double           ' latitud de la malla
		Private mvarDlo As Double           ' longitud de la malla
		Private mvarSiteList As Lista      ' Lista de ciudades

		' Poligono de reduccion
		Private mvarPolGrid() As Geometry.Poligono

		' Maximo numero de poligonos
		Public Shared Max_Poligonos As Short = 20

		Public Function NombreTipoSitios() As String
			Select Case mvarTipoSites
				Case GeneralFunctions.Enumerations.TipoSitios.GRID
					Return "Grid"
				Case GeneralFunctions.Enumerations.TipoSitios.LISTA
					Return "List of sites"
				Case Else
					Return "Wrong type"
			End Select

		End Function

		Public Sub New()

			mvarTipoSites = GeneralFunctions.Enumerations.TipoSitios.GRID

			mvarLoi = 0.0#
			mvarLai = 0.0#
			mvarNlo = 1
			mvarNla = 1
			mvarDla = 0.0#
			mvarDlo = 0.0#
			mvarSiteList = New Lista

			mvarTipoSites = GeneralFunctions.Enumerations.TipoSitios.GRID
			mvarLoi = 0.0#
			mvarLai = 0.0#
			mvarNla = 1
			mvarNlo = 1
			mvarDla = 0.0#
			mvarDlo = 0.0#
			mvarSiteList = New Lista
			' Slot 0 of the reduction polygons is unused, so NPolGrid counts 1..N.
			ReDim mvarPolGrid(0)

		End Sub

		Public Sub LlenaMalla(ByVal Tipo As GeneralFunctions.Enumerations.TipoSitios,
							  ByVal LongIni As Double, ByVal LatIni As Double, ByVal NLong As Short,
							  ByVal NLat As Short, ByVal DLong As Double, ByVal DLat As Double, ByVal Arch As String)

			mvarTipoSites = Tipo
			' Grilla que define los sitios de calculo
			mvarLoi = LongIni           ' longitud de la malla
			mvarLai = LatIni           ' latitud de la malla
			mvarNla = NLat            ' numero de puntos en la direccion latitudinal
			mvarNlo = NLong            ' numero de puntos en la direccion longitudinal
			mvarDla = DLat           ' latitud de la malla
			mvarDlo = DLong           ' longitud de la malla
			mvarSiteList.PonArchivo(Arch)

		End Sub

		Public Sub ClearLista()
			mvarSiteList.Clear()
		End Sub

		Public Property ArchivoLista() As String
			Get
				ArchivoLista = mvarSiteList.Archivo
			End Get
			Set(ByVal value As String)
				mvarSiteList.PonArchivo(value)
			End Set
		End Property

		' Propiedades
		Public Property Nlo() As Short
			Get
				' A site list is handled as one row, with Nlo the number of sites and Nla
				' equal to 1, so (ILon, ILat) loops serve both kinds. The setter only matters
				' in grid mode.
				If TipoSites = GeneralFunctions.Enumerations.TipoSitios.LISTA Then
					Nlo = mvarSiteList.NumerodeSitios
				Else
					Nlo = mvarNlo
				End If
			End Get
			Set(ByVal newNum As Short)
				mvarNlo = newNum
			End Set
		End Property
		Public Property Nla() As Short
			Get
				If TipoSites = GeneralFunctions.Enumerations.TipoSitios.LISTA Then
					Nla = 1
				Else
					Nla = mvarNla
				End If
			End Get
			Set(ByVal index As Short)
				mvarNla = index
			End Set
		End Property
		Public Property Loi() As Double
			Get
				Loi = mvarLoi
			End Get
			Set(ByVal index As Double)
				mvarLoi = index
			End Set
		End Property
		Public Property Lai() As Double
			Get
				Lai = mvarLai
			End Get
			Set(ByVal index As Double)
				mvarLai = index
			End Set
		End Property
		Public Property Dla() As Double
			Get
				Dla = mvarDla
			End Get
			Set(ByVal index As Double)
				mvarDla = index
			End Set
		End Property
		Public Property Dlo() As Double
			Get
				Dlo = mvarDlo
			End Get
			Set(ByVal index As Double)
				mvarDlo = index
			End Set
		End Property
		Public Property PoligonosReductores() As Geometry.Poligono()
			Get
				Return mvarPolGrid
			End Get
			Set(ByVal newgrids As Geometry.Poligono())
				mvarPolGrid = newgrids
			End Set
		End Property
		Default Public ReadOnly Property PolGrid(ByVal index As Integer) As Geometry.Poligono
			Get
				Return mvarPolGrid(index)
			End Get
		End Property
		Public ReadOnly Property Site_List() As Lista
			Get
				Site_List = mvarSiteList
			End Get
		End Property
		Public Property TipoSites() As GeneralFunctions.Enumerations.TipoSitios
			Get
				TipoSites = mvarTipoSites
			End Get
			Set(ByVal newtipo As GeneralFunctions.Enumerations.TipoSitios)
				mvarTipoSites = newtipo
			End Set
		End Property

		Public ReadOnly Property NPolGrid() As Integer
			Get
				If mvarPolGrid Is Nothing Then
					Return 0
				Else
					Return UBound(mvarPolGrid)
				End If
			End Get
		End Property

		' La malla esta vacia ?
		Public Function EstaVacia() As Boolean
			' Sale si la malla esta definida
			If mvarTipoSites = GeneralFunctions.Enumerations.TipoSitios.GRID Then
				' A grid counts as empty only when both steps and both counts are 0.
				If mvarDla = 0.0# And mvarDlo = 0.0# And Nla = 0 And Nlo = 0 Then
					EstaVacia = True
				Else
					EstaVacia = False
				End If
			Else
				If mvarSiteList.NumerodeSitios <= 0 Then
					EstaVacia = True
				Else
					EstaVacia = False
				End If
			End If
		End Function

		' Se calculo el punto ?
		Public Function PuntoFueCalculado(ByVal Sitio As Geometry.PointType) As Boolean
			Dim Inddd As Point

			' For a list, a site counts as computed only on an exact coordinate match.
			If mvarTipoSites = GeneralFunctions.Enumerations.TipoSitios.LISTA Then
				Inddd = New Point
				Inddd = SacaIndices(Sitio, WELTEZO.FileTypes.TipoInterpolacion.Indices)
				If Inddd.X = -1 Or Inddd.Y = -1 Then
					PuntoFueCalculado = False
				Else
					PuntoFueCalculado = True
				End If
			Else
				' Primero determina si el punto esta en la malla
				If Not PerteneceMalla(Sitio) Then
					PuntoFueCalculado = False
				ElseIf DentroPoligonosReductores(Sitio) = 0 Then
					PuntoFueCalculado = False
				Else
					PuntoFueCalculado = True
				End If

			End If

		End Function

		Public Sub PonTipoSitios(ByVal tipo As GeneralFunctions.Enumerations.TipoSitios)
			mvarTipoSites = tipo
		End Sub

		Public Sub AddPolygon()

			Dim I As Integer

			I = Me.NPolGrid

			' Adding stops at Max_Poligonos with a message. The new slot holds an empty
			' polygon.
			If I = Max_Poligonos Then
				MsgBox("Only " & Max_Poligonos & " grid-reduction polygons are supported. This polygon will not be added")
				Exit Sub
			End If

			ReDim Preserve mvarPolGrid(I + 1)
			mvarPolGrid(I + 1) = New Geometry.Poligono(0)

		End Sub

		Public Sub RemovePolygon(ByVal index As Integer)

			Dim I As Integer
			Dim nold As Integer

			nold = Me.NPolGrid

			' Later polygons are shifted down by copying their contents, then the last slot is
			' dropped. The index runs 1..NPolGrid.
			For I = index + 1 To nold
				mvarPolGrid(I - 1).IgualaCon(mvarPolGrid(I))
			Next I

			ReDim Preserve mvarPolGrid(nold - 1)

		End Sub

		' Saca la longitud del punto
		Public Function Longitud(ByVal I As Integer) As Double

			Dim X As Double

			X = mvarLoi + (I - 1) * mvarDlo
			Longitud = X

		End Function

		' Saca la latitud del punto
		Public Function Latitud(ByVal J As Integer) As Double

			Dim y As Double

			y = mvarLai + (J - 1) * mvarDla
			Latitud = y

		End Function

		' Coordenadas de un sitio de la malla
		Public Function LongLat(ByVal ILon As Integer, ByVal ILat As Integer) As Geometry.PointType

			Dim xs As Double
			Dim ys As Double

			' For a list, ILon selects the site and ILat is ignored.
			If Me.TipoSites = GeneralFunctions.Enumerations.TipoSitios.GRID Then
				xs = Longitud(ILon)
				ys = Latitud(ILat)
			Else
				xs = Site_List.Sitio(ILon).Posicion.x
				ys = Site_List.Sitio(ILon).Posicion.y
			End If
			LongLat = New Geometry.PointType(xs, ys, 0)
		End Function

		' Latitud final de la malla
		Public ReadOnly Property Laf() As Double
			Get
				Laf = mvarLai + (Nla - 1) * mvarDla
			End Get
		End Property

		' Longitud final de la malla
		Public ReadOnly Property Lof() As Double
			Get
				Lof = mvarLoi + (Nlo - 1) * mvarDlo
			End Get
		End Property

		' Determina si el punto pertenece a la malla
		Public Function PerteneceMalla(ByVal sitio As Geometry.PointType) As Boolean

			' Bounds are inclusive and hold for either sign of the steps, since the tests use
			' (x - Loi)(x - Lof) ≤ 0. With Loi -100, Lof -98 and x -99 the product is -1.
			If Not PerteneceEnX(sitio.x) Then
				PerteneceMalla = False
			ElseIf Not PerteneceEnY(sitio.y) Then
				PerteneceMalla = False
			Else
				PerteneceMalla = True
			End If

		End Function

		' Determina si el punto pertenece a la malla
		Public Function PerteneceEnX(ByVal x As Double) As Boolean

			' Determina si el punto pertenece a la malla
			If (x - mvarLoi) * (x - Lof) > 0 Then
				PerteneceEnX = False
			Else
				PerteneceEnX = True
			End If

		End Function

		' Determina si el punto pertenece a la malla
		Public Function PerteneceEnY(ByVal y As Double) As Boolean

			' Determina si el punto pertenece a la malla
			If (y - mvarLai) * (y - Laf) > 0 Then
				PerteneceEnY = False
			Else
				PerteneceEnY = True
			End If

		End Function

		' Revisa si el punto no esta en el poligono de reduccion de tamano (si lo hubiere)
		Public Function DentroPoligonosReductores(ByVal sitio As Geometry.PointType) As Integer
			Return Geometry.Poligono.InsideArrayOfPolygons(sitio, mvarPolGrid, False)
		End Function

		' Localiza los indices para un punto dado
		Public Function SacaIndices(ByVal P0 As Geometry.PointType, ByVal Tipo As WELTEZO.FileTypes.TipoInterpolacion) As Point

			Dim NK As Integer
			Dim NL As Integer
			Dim Dis As Double
			Dim DisMin As Double

			If TipoSites = GeneralFunctions.Enumerations.TipoSitios.LISTA Then
				Select Case Tipo
					Case WELTEZO.FileTypes.TipoInterpolacion.Indices, WELTEZO.FileTypes.TipoInterpolacion.Igualmente_Espaciados
						' Indices and Igualmente_Espaciados need an exact coordinate match;
						' otherwise the result is (-1, -1).
						For NK = 1 To mvarSiteList.NumerodeSitios
							If mvarSiteList.Sitio(NK).Posicion.x = P0.x And mvarSiteList.Sitio(NK).Posicion.y = P0.y Then
								SacaIndices = New Point(NK, 1)
								Exit Function
							End If
						Next
						SacaIndices = New Point(-1, -1)

					Case WELTEZO.FileTypes.TipoInterpolacion.Cercania
						DisMin = 1.0E+20
						' Picks the nearest site after KiloNormaliza. An empty list returns
						' (0, 1).
						For NK = 1 To mvarSiteList.NumerodeSitios
							Dis = mvarSiteList.Sitio(NK).Posicion.KiloNormaliza(P0).Magnitud()
							If Dis < DisMin Then
								DisMin = Dis
								NL = NK
							End If
						Next

						SacaIndices = New Point(NL, 1)

				End Select
			Else
				Select Case Tipo
					Case WELTEZO.FileTypes.TipoInterpolacion.Igualmente_Espaciados

						' Floors and caps at Nlo - 1 and Nla - 1, so the cell from NK to NK+1
						' and NL to NL+1 used for interpolation exists.
						If mvarDlo = 0 Then
							NK = 1
						Else
							NK = Int((P0.x - mvarLoi) / mvarDlo) + 1
						End If

						If mvarDla = 0 Then
							NL = 1
						Else
							NL = Int((P0.y - mvarLai) / mvarDla) + 1
						End If

						If NK < 1 Then NK = 1
						If NL < 1 Then NL = 1

						If NK >= Nlo Then NK = Nlo - 1
						If NL >= Nla Then NL = Nla - 1

						SacaIndices = New Point(NK, NL)

					Case WELTEZO.FileTypes.TipoInterpolacion.Cercania, WELTEZO.FileTypes.TipoInterpolacion.Indices
						' CInt rounds halves to even, so 2.5 steps give NK 3 and 3.5 steps
						' give NK 5.
						If mvarDlo = 0 Then
							NK = 1
						Else
							NK = CInt((P0.x - mvarLoi) / mvarDlo) + 1
						End If

						If mvarDla = 0 Then
							NL = 1
						Else
							NL = CInt((P0.y - mvarLai) / mvarDla) + 1
						End If

						If NK < 1 Then NK = 1
						If NL < 1 Then NL = 1

						If NK >= Nlo Then NK = Nlo
						If NL >= Nla Then NL = Nla

						SacaIndices = New Point(NK, NL)

				End Select
			End If
		End Function

		' Interpola los pesos de la malla cuadrada en los 4 puntos que rodean el punto, Valida para la malla espaciada normalmente.
		Public Function SacaPesos4pts(ByVal X As Double, ByVal Y As Double, ByRef Kini As Integer, ByRef Lini As Integer) As Double()

			Dim Dx1 As Double
			Dim Dx As Double
			Dim Dy1 As Double
			Dim Dy As Double

			Dim Pesos(4) As Double

			' Bilinear weights for the corners (Kini, Lini), (Kini+1, Lini), (Kini+1, Lini+1)
			' and (Kini, Lini+1), summing to 1. With Loi 0, Dlo 1, X 2.25 and Dy 0.5 they are
			' 0.375, 0.125, 0.125 and 0.375. Dlo and Dla must be nonzero.
			Dx1 = (X - mvarLoi) / mvarDlo
			Kini = Int(Dx1) + 1
			' Points past the last line keep Kini at Nlo - 1 and get Dx above 1, which
			' extrapolates with a negative weight.
			If Kini > Nlo - 1 Then Kini = Nlo - 1
			Dx = Dx1 - Kini + 1
			Dx1 = 1.0 - Dx

			Dy1 = (Y - mvarLai) / mvarDla
			Lini = Int(Dy1) + 1
			If Lini > Nla - 1 Then Lini = Nla - 1
			Dy = Dy1 - Lini + 1
			Dy1 = 1.0 - Dy

			Pesos(1) = Dx1 * Dy1
			Pesos(2) = Dx * Dy1
			Pesos(3) = Dx * Dy
			Pesos(4) = Dx1 * Dy
			SacaPesos4pts = Pesos

		End Function

		' Revisa la consitencia del tamano de la malla
		Public Function RevisaMalla(ByRef List1 As ListBox, ByRef Letrero As String) As Integer

			Dim MalaMal As Integer
			Dim Buena As Integer

			' In grid mode each of four checks adds 1, and a readable list adds 4, so a full
			' pass scores 4. Messages go to both List1 and Letrero.
			MalaMal = 0
			If TipoSites = GeneralFunctions.Enumerations.TipoSitios.GRID Then
				If Nla < 1 Then
					Buena = 0
					List1.Items.Add("Wrong number of lines of the grid of sites, in the latitude direction")
					Letrero = Letrero & "Wrong number of lines of the grid of sites, in the latitude direction" & vbCr
				Else
					Buena = 1
				End If
				MalaMal = MalaMal + Buena

				' With one line the step is not checked and Buena keeps the count check's
				' value, so a single line passes.
				If Nla > 1 Then
					If Dla <= 0.0# Then
						Buena = 0
						List1.Items.Add("Wrong latitude increment in the grid of sites")
						Letrero = Letrero & "Wrong latitude increment in the grid of sites" & vbCr
					Else
						Buena = 1
					End If
				End If
				MalaMal = MalaMal + Buena

				If Nlo < 1 Then
					Buena = 0
					List1.Items.Add("Wrong number of lines of the grid of sites, in the longitude direction")
					Letrero = Letrero & "Wrong number of lines of the grid of sites, in the longitude direction" & vbCr
				Else
					Buena = 1
				End If
				MalaMal = MalaMal + Buena

				If Nlo > 1 Then
					If Dlo <= 0.0# Then
						Buena = 0
						List1.Items.Add("Wrong longitude increment in the grid of sites")
						Letrero = Letrero & "Wrong longitude increment in the grid of sites" & vbCr
					Else
						Buena = 1
					End If
				End If
				MalaMal = MalaMal + Buena

			Else
				' Reads the list file again, which clears and reloads the sites.
				If Not Site_List.LeeArchSitios("MySelf") Then
					Buena = 0
					List1.Items.Add("File with list of computation sites cannot be found or contains no computation sites")
					Letrero = Letrero & "File with list of computation sites cannot be found or contains no computation sites" & vbCr
				Else
					Buena = 4
				End If
				MalaMal = MalaMal + Buena
			End If

			RevisaMalla = MalaMal

		End Function

		' Texto con las coordenadas del sitio
		Public Function SitioToString(ByVal Ilon As Integer, ByVal Ilat As Integer) As String
			Dim Sitio As Geometry.PointType
			Dim Sms = ""
			Sitio = LongLat(Ilon, Ilat)
			Sms = GeneralFunctions.Text.NumberRightJustified(Sitio.x, "#0.0000", 10) & "   " & GeneralFunctions.Text.NumberRightJustified(Sitio.y, "#0.0000", 10)
			If TipoSites = GeneralFunctions.Enumerations.TipoSitios.LISTA Then
				Sms = Sms & "  " & Site_List.Sitio(Ilon).Ciudad & "  " & Site_List.Sitio(Ilon).Estado
			End If
			SitioToString = Sms
		End Function

	End Class


	''' <summary>
	''' Background map stored as closed figures in a GraphicsPath, read from an ASCII file or a
	''' polygon shapefile.
	''' </summary>
	<CLSCompliant(True)>
	Public Class Mapita
		' Mapa a ser dibujado
		Private mvarRegionPath As Drawing2D.GraphicsPath
		Private mvarArchivo As String

		' maximo numero de puntos en los arreglos de pantalla
		Public Shared Max_Vertices As Integer = 1264000

		Public Sub New()

			' The path keeps map coordinates; Dibuja draws a transformed clone.
			mvarRegionPath = New Drawing2D.GraphicsPath
			mvarRegionPath.Reset()
			mvarArchivo = ""

		End Sub

		Public Property Archivo() As String
			Get
				Return mvarArchivo
			End Get
			Set(ByVal value As String)
				mvarArchivo = value
			End Set
		End Property

		Public ReadOnly Property Cuadro() As RectangleF
			Get
				Dim Cuadrito As RectangleF
				Cuadrito = mvarRegionPath.GetBounds
				Cuadro = Cuadrito
			End Get
		End Property

		Public Function ClonaRegion() As Drawing2D.GraphicsPath
			ClonaRegion = mvarRegionPath.Clone
		End Function

		' Dibuja el mapa en el control G_Picture1
		Public Sub Dibuja(ByRef Picture1 As PictureBox, ByRef G_Picture1 As Graph.Graficas.GRAPH_MOS,
						  ByVal Nfrontera As Color, ByVal Nrelleno As Color, ByVal Ancho As Short)

			Dim bru As SolidBrush
			Dim Marcolor As Drawing2D.GraphicsPath
			Dim g As Drawing.Graphics
			Dim pen1 As Pen
			Dim Escala As Drawing2D.Matrix
			Dim EscX As Single
			Dim TrasE As Single
			Dim EscY As Single
			Dim TrasN As Single
			Dim TrasX As Single
			Dim TrasY As Single

			' IsEmpty depends only on the file name and whether that file still exists, not on
			' the path contents.
			If IsEmpty() Then Exit Sub

			' Crea objetos graficos
			bru = New SolidBrush(Nrelleno)
			pen1 = New Pen(Nfrontera)

			' clona el marco
			Marcolor = ClonaRegion()

			Windows.Forms.Cursor.Current = Cursors.WaitCursor

			' Calcula la matriz de escalamiento y traslado
			EscX = G_Picture1.EscalaPixels.Width / G_Picture1.EscalaLogica.Width
			TrasN = 0.0
			TrasX = -G_Picture1.EscalaLogica.Left * EscX

			EscY = G_Picture1.EscalaPixels.Height / G_Picture1.EscalaLogica.Height
			TrasE = 0.0
			TrasY = -G_Picture1.EscalaLogica.Top * EscY

			' Crea una matriz con los escalamientos de la grafica
			Escala = New Drawing2D.Matrix(EscX, TrasN, TrasE, EscY, TrasX, TrasY)

			' La transforma con el objeto
			Marcolor.Transform(Escala)

			g = Graphics.FromImage(G_Picture1.BM)

			' Dibuja el marco
			g.FillPath(bru, Marcolor)
			g.DrawPath(pen1, Marcolor)

			G_Picture1.Muestra(Picture1)

			g.Dispose()

			bru.Dispose()
			pen1.Dispose()

			Marcolor.Dispose()

			Windows.Forms.Cursor.Current = Cursors.Default

		End Sub

		Public Function IsEmpty() As Boolean
			If mvarArchivo = "" Then
				IsEmpty = True
			Else
				If My.Computer.FileSystem.FileExists(mvarArchivo) Then
					IsEmpty = False
				Else
					IsEmpty = True
				End If
			End If
		End Function

		' Puede leer archivos tanto en formato ascii como shape
		Public Function LeeMapaFile(Optional ByVal ArchMapa As String = "MySelf") As Boolean

			' "MySelf" means rereading the current file. The name is cleared first, so a
			' failed read leaves the map marked empty.
			If ArchMapa = "MySelf" Then ArchMapa = mvarArchivo

			LeeMapaFile = False
			mvarArchivo = ""

			If ArchMapa = "" Then
				LeeMapaFile = False
				Exit Function
			End If

			' Sale si el archivo no existe
			If Not My.Computer.FileSystem.FileExists(ArchMapa) Then
				MsgBox("Map file " & ArchMapa & " does not exist", MsgBoxStyle.Critical, "Problems reading map file")
				LeeMapaFile = False
				Exit Function
			End If

			If UCase(GeneralFunctions.Text.SacaExtension(ArchMapa)) = "SHP" Then
				LeeMapaFile = LeeSHP(ArchMapa)
			Else
				LeeMapaFile = LeeASCII(ArchMapa)
			End If

		End Function

		' Lectura de un archivo en formato shape
		Public Function LeeSHP(ByVal ArchMapa As String) As Boolean

			Dim S As New Shape

			' Le quita a archmapa la extension
			Dim ArchiNE As String
			Dim Cflota As Double

			ArchiNE = GeneralFunctions.Text.QuitaExtension(ArchMapa)
			Windows.Forms.Cursor.Current = Cursors.WaitCursor

			If Not S.OpenRead(ArchiNE) Then
				MsgBox("Errors in file " & ArchMapa, MsgBoxStyle.Critical, "Reading shape file")
				S.Close()
				LeeSHP = False
				Exit Function
			End If

			If S.ShapeType <> 5 Then ' Es poligono
				MsgBox("File " & ArchMapa & " does not contain polygons", MsgBoxStyle.Critical, "Reading shape file")
				S.Close()
				LeeSHP = False
				Exit Function
			End If

			Cflota = DateAndTime.Timer

			' Transforma el shape a mapita
			Try
				From_SHP_to_Mapita(S)
			Catch
				S.Close()
				Throw
			End Try

			Cflota = DateAndTime.Timer - Cflota

			Windows.Forms.Cursor.Current = Cursors.Default
			mvarArchivo = ArchMapa

			S.Close()

			LeeSHP = True

		End Function

		' Lee el archivo de mapa en formato ascii
		Public Function LeeASCII(ByVal ArchMapa As String) As Boolean

			Dim J As Integer
			Dim K As Integer
			Dim V As Integer
			Dim Estotre As Integer
			Dim NumVe As Integer
			Dim IFile As Integer

			Dim PM As PointF
			Dim pv As PointF

			mvarRegionPath.Reset()
			Windows.Forms.Cursor.Current = Cursors.WaitCursor

			Try
				' carga el mapa en un objeto mapa
				IFile = FreeFile()

				FileOpen(IFile, ArchMapa, OpenMode.Input)
				' Layout: the number of figures, then for each figure one line that is read
				' and discarded, the point count V, and V x, y pairs. Each figure is closed
				' back to its first point.
				Input(IFile, Estotre)

				NumVe = 0
				For J = 1 To Estotre

					LineInput(IFile)
					Input(IFile, V)

					NumVe = NumVe + V

					' The figure that would exceed Max_Vertices is dropped whole; earlier
					' figures stay.
					If NumVe > Max_Vertices Then
						MsgBox("The map file contains more than " & Max_Vertices & ". It will be truncated to this number of points", MsgBoxStyle.Information)
						Exit For
					End If

					mvarRegionPath.StartFigure()

					Input(IFile, PM.X)
					Input(IFile, PM.Y)

					For K = 2 To V

						Input(IFile, pv.X)
						Input(IFile, pv.Y)

						mvarRegionPath.AddLine(PM, pv)
						PM.X = pv.X
						PM.Y = pv.Y
					Next K

					mvarRegionPath.CloseFigure()

				Next J

				FileClose(IFile)

				Windows.Forms.Cursor.Current = Cursors.Default
				mvarArchivo = ArchMapa

				LeeASCII = True

			Catch ex As Exception

				Windows.Forms.Cursor.Current = Cursors.Default

				MsgBox("The following error was found reading map file " & ArchMapa & ": " & ex.Message, MsgBoxStyle.Critical, "Problems reading map file")
				FileClose(IFile)
				' A partial path may remain, but with the name cleared IsEmpty is True and
				' nothing is drawn.
				mvarArchivo = ""
				LeeASCII = False

			End Try

		End Function

		Public Sub From_SHP_to_Mapita(ByVal S As Shape)

			Dim I As Integer
			Dim J As Integer
			Dim K As Integer

			Dim Cont As Integer
			Dim Estotre As Integer
			Dim V As Integer
			Dim Psup As Geometry.PointType
			Dim Pinf As Geometry.PointType
			Dim Lleno As Boolean
			Lleno = False

			mvarRegionPath.Reset()

			Cont = 0
			For I = 1 To S.NumRecords
				S.LeeRecordSHP(I)
				Estotre = S.RecordSHP.NumParts
				For J = 1 To Estotre
					' Each part becomes one closed figure. Points are converted to Single,
					' which keeps about seven significant digits.
					V = S.RecordSHP.NumPointsOfPart(J)
					' Revisa que los poligonos no tengan mas de Max_Vertices puntos
					Cont = Cont + V
					' The cap counts points across all records, and Lleno also ends the record
					' loop.
					If Cont > Max_Vertices Then
						MsgBox("The map file contains more than " & Max_Vertices & ". It will be truncated to this number of points", MsgBoxStyle.Information)
						Lleno = True
						Exit For
					End If

					mvarRegionPath.StartFigure()

					Psup = S.RecordSHP.GetPoint(1, J)

					For K = 2 To V
						Pinf = S.RecordSHP.GetPoint(K, J)
						mvarRegionPath.AddLine(CSng(Psup.x), CSng(Psup.y), CSng(Pinf.x), CSng(Pinf.y))
						' Toma los valores
						Psup.x = Pinf.x
						Psup.y = Pinf.y
					Next K

					mvarRegionPath.CloseFigure()

				Next J

				If Lleno Then Exit For

			Next I

		End Sub

	End Class


	''' <summary>
	''' Site list with 1-based entries, read from an ASCII file or a point shapefile.
	''' </summary>
	<CLSCompliant(True)>
	Public Class Lista

		' Punto de referencia de la lista
		' ________________________________

		Private mvarSitio() As DatoCiudad
		Private mvarArchivo As String

		' Maximo numero de sitios
		Public Shared Max_Sitios As Integer = 500

		Public Sub New()
			mvarArchivo = ""
			' Slot 0 is a placeholder, and sites live at 1..NumerodeSitios.
			ReDim mvarSitio(0)
		End Sub

		' Elemento de la lista
		Default Public ReadOnly Property Sitio(ByVal index As Integer) As DatoCiudad
			Get
				Sitio = mvarSitio(index)
			End Get
		End Property

		' Archivo con la lista
		Public ReadOnly Property Archivo() As String
			Get
				Archivo = mvarArchivo
			End Get
		End Property

		' Bounds
		Public ReadOnly Property Bounds() As RectangleF
			Get
				Dim Pmax As Geometry.PointType = New Geometry.PointType
				Dim Pmin As Geometry.PointType = New Geometry.PointType

				' The arguments go in the reverse order of the parameter names, so the local
				' Pmax receives the minima and Pmin the maxima. FromLTRB thus gets the minima
				' as left and top and the maxima as right and bottom. An empty list leaves
				' both points as newly created.
				SacaMaxMinLista(Pmin, Pmax)

				Bounds = RectangleF.FromLTRB(Pmax.x, Pmax.y, Pmin.x, Pmin.y)

			End Get
		End Property

		' Numero de sitios en la lista
		Public ReadOnly Property NumerodeSitios() As Integer
			Get
				If mvarSitio Is Nothing Then
					NumerodeSitios = 0
				Else
					NumerodeSitios = UBound(mvarSitio)
				End If
				If NumerodeSitios < 0 Then NumerodeSitios = 0
			End Get
		End Property

		Public Sub AddSitio(ByVal newSitio As DatoCiudad)

			Dim I As Integer

			I = NumerodeSitios

			' Beyond Max_Sitios the site is refused with a message; otherwise a new DatoCiudad
			' is built from it.
			If I = Max_Sitios Then
				MsgBox("Only " & Max_Sitios & " sites are supported in the list. This site will not be added")
				Exit Sub
			End If

			ReDim Preserve mvarSitio(I + 1)
			mvarSitio(I + 1) = New DatoCiudad(newSitio)

		End Sub

		' Limpia el archivo
		Public Sub Clear()
			' Crea una ciudad nula eliminando las restantes
			mvarArchivo = ""
			ReDim mvarSitio(0)
		End Sub

		' Saca los maximos y minimos de la lista
		Public Sub SacaMaxMinLista(ByRef Pmax As Geometry.PointType, ByRef Pmin As Geometry.PointType)

			Dim I As Integer
			Dim n As Integer

			n = NumerodeSitios

			If n <= 0 Then Exit Sub

			Pmax = New Geometry.PointType(-1.0E+20, -1.0E+20, 0.0)
			Pmin = New Geometry.PointType(1.0E+20, 1.0E+20, 0.0)

			For I = 1 To n

				Pmax.x = System.Math.Max(Pmax.x, Sitio(I).Posicion.x)
				Pmax.y = System.Math.Max(Pmax.y, Sitio(I).Posicion.y)
				Pmin.x = System.Math.Min(Pmin.x, Sitio(I).Posicion.x)
				Pmin.y = System.Math.Min(Pmin.y, Sitio(I).Posicion.y)

			Next I

		End Sub

		Public Sub PonArchivo(ByVal Arch As String)
			mvarArchivo = Arch
		End Sub

		Public Function IsEmpty() As Boolean
			If mvarArchivo = "" Then
				IsEmpty = True
			Else
				If My.Computer.FileSystem.FileExists(mvarArchivo) Then
					IsEmpty = False
				Else
					IsEmpty = True
				End If
			End If
		End Function

		' Puede leer archivos tanto en formato ascii como shape
		Public Function LeeArchSitios(Optional ByVal ArchSitios As String = "MySelf") As Boolean

			If ArchSitios = "MySelf" Then ArchSitios = mvarArchivo

			' The list is cleared before reading, so any failure leaves it empty with no file
			' name.
			LeeArchSitios = False
			mvarArchivo = ""
			Clear()

			If ArchSitios = "" Then
				LeeArchSitios = False
				Exit Function
			End If

			' Sale si el archivo no existe
			If My.Computer.FileSystem.FileExists(ArchSitios) = False Then
				MsgBox("List file " & ArchSitios & " does not exist", MsgBoxStyle.Critical, "Problems reading list file")
				LeeArchSitios = False
				Exit Function
			End If

			If UCase(GeneralFunctions.Text.SacaExtension(ArchSitios)) = "SHP" Then
				LeeArchSitios = LeeSHP(ArchSitios)
			Else
				LeeArchSitios = LeeASCII(ArchSitios)
			End If

		End Function

		Public Sub From_SHP_to_Lista(ByVal S As Shape)
			' Transforma a las ciudades de un objeto Shape file a una lista de ciudades

			' Declara variables
			Dim Ciu As New DatoCiudad
			Dim PG As New Geometry.PointType
			Dim Ptempo As New Geometry.PointType
			Dim I As Integer
			Dim I_Campo_City As Integer
			Dim I_Campo_State As Integer
			Dim Ciudad As String
			Dim Estado As String

			' Limpia este objeto
			Clear()

			Dim J As Integer
			J = S.NumCampos

			' Busca los campos de ciudad y estado
			For I = 1 To J
				' Field names match regardless of case. If a name repeats, the last field
				' wins.
				If UCase(S.Field(I).Nombre) = "CITY" Then
					I_Campo_City = I
				End If
				If UCase(S.Field(I).Nombre) = "STATE" Then
					I_Campo_State = I
				End If
			Next I

			' Busca pares ciudad y estado
			J = S.NumRecords
			For I = 1 To J

				S.LeeRecord(I, Nothing)

				PG = S.RecordSHP.GetPoint(1, 0)
				Ptempo = New Geometry.PointType(PG.x, PG.y, 0)
				Ciu = New DatoCiudad(Ptempo, "", "")
				AddSitio(Ciu)
				If NumerodeSitios < I Then Exit For

				' Without City or State fields, names default to "City n" and "State 1".
				If I_Campo_City = 0 And I_Campo_State = 0 Then
					Estado = "State 1"
					Ciudad = "City " & I
					mvarSitio(I) = New DatoCiudad(mvarSitio(I).Posicion, Ciudad, Estado)
				Else

					If I_Campo_City <> 0 Then
						Ciudad = Trim(S.RecordDBF.Valor(I_Campo_City))
					Else
						Ciudad = "City " & I
					End If

					If I_Campo_State <> 0 Then
						Estado = Trim(S.RecordDBF.Valor(I_Campo_State))
					Else
						Estado = "State 1"
					End If

					mvarSitio(I) = New DatoCiudad(mvarSitio(I).Posicion, Ciudad, Estado)

				End If

			Next I

		End Sub

		' Lectura de un archivo en formato shape
		Public Function LeeSHP(ByVal ArchSitios As String) As Boolean

			Dim S As New Shape

			' Le quita a archmapa la extension
			Dim ArchiNE As String
			ArchiNE = GeneralFunctions.Text.QuitaExtension(ArchSitios)

			Windows.Forms.Cursor.Current = Cursors.WaitCursor
			If Not S.OpenRead(ArchiNE) Then
				MsgBox("Errors reading file " & ArchSitios, MsgBoxStyle.Critical, "Reading shape file")
				S.Close()
				LeeSHP = False
				Exit Function
			End If

			' Verifica que el archivo de sitios solo tenga puntos
			If S.ShapeType <> 1 Then
				MsgBox("File " & ArchSitios & " does not contain points", MsgBoxStyle.Critical, "Reading shape file")
				S.Close()
				LeeSHP = False
				Exit Function
			End If

			' Lee todo el archivo
			Try
				From_SHP_to_Lista(S)
			Catch
				S.Close()
				Throw
			End Try

			' Ajusta el cursor
			Windows.Forms.Cursor.Current = Cursors.Default
			mvarArchivo = ArchSitios

			S.Close()
			LeeSHP = True

		End Function

		' Lee archivo ascii
		Public Function LeeASCII(ByVal ArchSitios As String) As Boolean

			Dim I As Integer
			Dim Ifile As Integer
			Dim Nciu As Integer

			If ArchSitios = "MySelf" Then ArchSitios = mvarArchivo

			Clear()
			If ArchSitios = "" Then
				LeeASCII = False
				Exit Function
			End If

			' Sale si el archivo no existe
			If My.Computer.FileSystem.FileExists(ArchSitios) = False Then
				MsgBox("List file " & ArchSitios & " does not exist", MsgBoxStyle.Critical, "Problems reading list file")
				LeeASCII = False
				Exit Function
			End If

			' carga la lista
			Try
				Ifile = FreeFile()

				FileOpen(Ifile, ArchSitios, OpenMode.Input)
				' Layout: the site count, then state, city, x and y for each site, with state
				' first.
				Input(Ifile, Nciu)

				' Limita por la capacidad del objeto
				If Nciu > Max_Sitios Then
					' Only the first Max_Sitios sites are read and the rest of the file is
					' ignored.
					Nciu = Max_Sitios
					MsgBox("The number of sites was truncated to " & Max_Sitios, MsgBoxStyle.Information, "Reading list file")
				End If

				' lee los campos
				Dim StateII As String = ""
				Dim CityII As String = ""
				Dim Pci As New Geometry.PointType
				Dim Ciu As New DatoCiudad

				' Limpia el objeto
				Clear()

				' Lee los sitios
				For I = 1 To Nciu
					Input(Ifile, StateII)
					Input(Ifile, CityII)
					Input(Ifile, Pci.x)
					Input(Ifile, Pci.y)

					Ciu = New DatoCiudad(Pci, CityII, StateII)
					AddSitio(Ciu)
				Next I

				' Cierra el archivo
				FileClose(Ifile)

				mvarArchivo = ArchSitios
				LeeASCII = True

			Catch ex As Exception

				MsgBox("The following error was found reading list file " & ArchSitios & ": " & ex.Message, MsgBoxStyle.Critical, "Problems reading map file")
				FileClose(Ifile)
				mvarArchivo = ""
				LeeASCII = False

			End Try

		End Function

		' Dibuja los sitios; si el punto esta cerca de un sitio lo pinta en color activo y regresa su nombre
		Public Function Dibuja(ByVal X As Double, ByVal Y As Double, ByRef P As PictureBox,
							   ByRef G_P As Graph.Graficas.GRAPH_MOS, ByVal Ciudad As Color, ByVal CiudadActiva As Color) As String

			Dim Rapidez As Double
			Dim DisMin As Double
			Dim J As Integer
			Dim K As Integer

			Dibuja = ""

			If IsEmpty() Then Exit Function

			' Dibuja las ciudades
			For J = 1 To NumerodeSitios
				G_P.CirculoMOS(P, Sitio(J).Posicion.x, Sitio(J).Posicion.y, Ciudad, 5)
			Next J

			' Calcula la tolerancia en que tiene que caer el punto
			Rapidez = System.Math.Abs(0.02 * G_P.EscalaLogica.Height)

			' Busca la mas cercana
			For K = 1 To NumerodeSitios
				DisMin = System.Math.Sqrt((X - Sitio(K).Posicion.x) ^ 2 + (Y - Sitio(K).Posicion.y) ^ 2)
				' The first site within tolerance in list order is taken, which is not
				' necessarily the closest.
				If DisMin < Rapidez Then
					Dibuja = Sitio(K).Ciudad & ", " & Sitio(K).Estado

					' Pinta el sitio en color activo
					G_P.CirculoMOS(P, Sitio(K).Posicion.x, Sitio(K).Posicion.y, CiudadActiva, 5)

					' Sale del lazo
					Exit For

				End If

			Next K

			G_P.Muestra(P)

		End Function

	End Class


	''' <summary>
	''' A focus: unit vectors of the nearest triangle or segment, the centroid, and the
	''' epicentral, focal and disaggregation distances.
	''' </summary>
	<CLSCompliant(True)>
	Public Class ParamJB
		' Vectores unitarios del plano que define al triangulo del segmento mas cercano
		Private e1 As Geometry.PointType
		Private e2 As Geometry.PointType
		Private e3 As Geometry.PointType

		' Centroide del triangulo
		Public Centroide As Geometry.PointType

		' Variables para el computo de las distancias
		Private REpi As Double
		Private RFoc As Double
		Private RDes As Double

		' Peso del evento
		Private mvarPeso As Double

		' Magnitud a que sucede este evento
		Private mvarMagnitud As Double

		Public Sub SetCentro(p As Geometry.PointType)
			Centroide.IgualaCon(p)
		End Sub

		' Iguala
		Public Sub IgualaCon(newParam As ParamJB)
			' Magnitud is not copied.
			e1.IgualaCon(newParam.e1)
			e2.IgualaCon(newParam.e2)
			e3.IgualaCon(newParam.e3)
			Centroide.IgualaCon(newParam.Centroide)

			REpi = newParam.REpi
			RFoc = newParam.RFoc
			RDes = newParam.RDes
			mvarPeso = newParam.mvarPeso

		End Sub

		' Magnitude
		Public Property Magnitud As Double
			Get
				Return mvarMagnitud
			End Get
			Set(value As Double)
				mvarMagnitud = value
			End Set
		End Property

		' Vectores unitarios
		Default Public ReadOnly Property VectorUnitario(ByVal index As Integer) As Geometry.PointType
			Get
				Select Case index
					Case 1
						Return e1
					Case 2
						Return e2
					Case 3
						Return e3
					Case Else
						Throw New IndexOutOfRangeException("Unit vector " & index & " does not exist")
				End Select
			End Get
		End Property

		Public ReadOnly Property Centro() As Geometry.PointType
			Get
				Return Me.Centroide
			End Get
		End Property

		' Peso del evento
		Public ReadOnly Property Peso() As Double

			Get
				Peso = mvarPeso
			End Get

		End Property

		' Distancia utilizada para la desagregacion
		Public ReadOnly Property DistDesagrega() As Double

			Get
				DistDesagrega = RDes
			End Get

		End Property

		' Inicializacion de la clase
		Public Sub New()
			e1 = New Geometry.PointType
			e2 = New Geometry.PointType
			e3 = New Geometry.PointType
			Centroide = New Geometry.PointType
			REpi = 0.0#
			RFoc = 0.0#
			RDes = 0.0#
			mvarPeso = 0.0#
			mvarMagnitud = 0.0#
		End Sub

		' Inicializacion de la clase
		Public Sub New(newT As Geometry.Triangulo, newCen As Geometry.PointType, Epi As Double, Foc As Double, Des As Double, newPeso As Double)
			' The three vertices of newT are read as the unit vectors e1, e2 and e3, not as
			' points. Magnitud stays 0.
			e1 = New Geometry.PointType(newT.Vertice(1))
			e2 = New Geometry.PointType(newT.Vertice(2))
			e3 = New Geometry.PointType(newT.Vertice(3))
			Centroide = New Geometry.PointType(newCen)
			REpi = Epi
			RFoc = Foc
			RDes = Des
			mvarPeso = newPeso
		End Sub

		Public Function SacaRDCalaca(ByVal TipoRegion As GeneralFunctions.Enumerations.TipoSource,
											 ByVal K1 As Double, ByVal K2 As Double,
											 ByVal TipoDis As GeneralFunctions.Enumerations.TipoDistancia, ByVal Sitio As Geometry.PointType, ByVal Mag As Double,
											 ByVal TipoDistDes As GeneralFunctions.Enumerations.TipoDistancia,
											 Optional ByVal FuerzaCalculodeDistancias As Boolean = False) As Double
			Dim rho As Double
			Dim ProjCen As Geometry.PointType = New Geometry.PointType()


			' Without FuerzaCalculodeDistancias the stored RFoc and REpi are used as they are.
			' With it both are recomputed from the centroid, REpi at the site's depth.
			If FuerzaCalculodeDistancias Then

				' Ajusta la distancia focal al sitio de observacion
				Me.RFoc = (Me.Centroide - Sitio).Magnitud

				' Saca el proyectado del foco sobre la superficie 
				ProjCen = New Geometry.PointType(Me.Centroide.x, Me.Centroide.y, Sitio.z)

				' Computes the epi distance
				Me.REpi = (Sitio - ProjCen).Magnitud

			End If

			Select Case TipoDis

				' Resquicio as the hazard distance is handled as focal distance.
				Case GeneralFunctions.Enumerations.TipoDistancia.Focal_RF, GeneralFunctions.Enumerations.TipoDistancia.Resquicio
					rho = Me.RFoc

				Case GeneralFunctions.Enumerations.TipoDistancia.Epicentral_RE
					rho = Me.REpi

				Case GeneralFunctions.Enumerations.TipoDistancia.JoyneBoore_RJB
					rho = Me.RJB(Sitio, Mag, TipoRegion, K1, K2)

				Case GeneralFunctions.Enumerations.TipoDistancia.Ruptura_RRup
					rho = Me.RRup(Sitio, Mag, TipoRegion, K1, K2)

				Case Else
					rho = Me.RFoc
			End Select

			' Saca la distancia que va a utilizar la desagregacion

			Select Case TipoDistDes

				' Sets RDes as a side effect, reusing rho when the two types match. Other
				' TipoDistDes values leave RDes unchanged.
				Case GeneralFunctions.Enumerations.TipoDistancia.Resquicio

					Me.RDes = RFoc

				Case GeneralFunctions.Enumerations.TipoDistancia.Epicentral_RE

					Me.RDes = REpi

				Case GeneralFunctions.Enumerations.TipoDistancia.JoyneBoore_RJB

					If TipoDis = GeneralFunctions.Enumerations.TipoDistancia.JoyneBoore_RJB Then
						Me.RDes = rho
					Else
						Me.RDes = Me.RJB(Sitio, Mag, TipoRegion, K1, K2)
					End If

				Case GeneralFunctions.Enumerations.TipoDistancia.Ruptura_RRup

					If TipoDis = GeneralFunctions.Enumerations.TipoDistancia.Ruptura_RRup Then
						Me.RDes = rho
					Else
						Me.RDes = Me.RRup(Sitio, Mag, TipoRegion, K1, K2)
					End If

			End Select

			Return rho

		End Function

		' Computes the minimum distance from the triangle to the surface projection of the site
		Public Function RJB(ByVal Sitio As Geometry.PointType, ByVal Mag As Double, TipoSource As GeneralFunctions.Enumerations.TipoSource, ByVal K1 As Double, K2 As Double) As Double

			Select Case TipoSource

				Case GeneralFunctions.Enumerations.TipoSource.Areal

					Return RJBArea(Sitio, Mag, K1, K2)

				Case GeneralFunctions.Enumerations.TipoSource.Line

					Return RrupLine(Sitio, Mag, K1, K2, True)

				Case GeneralFunctions.Enumerations.TipoSource.Puntual

					Return Me.REpi

				Case Else

					Return 0.0

			End Select

		End Function

		' Computes the minimum distance from the triangle to the surface projection of the site
		Public Function RJBArea(ByVal Sitio As Geometry.PointType, ByVal Mag As Double, ByVal K1 As Double, ByVal K2 As Double) As Double

			' Calcula la distancia Joyner-Boore para un triangulo

			Dim I As Integer

			Dim PSi As New Geometry.PointType
			Dim Pmi As New Geometry.PointType
			Dim ProjSiti As New Geometry.PointType
			Dim Pmin As New Geometry.PointType

			Dim Ra As Double
			Dim Di As Double
			Dim D_Min As Double
			Dim Ai As Double
			Dim Theta As Double
			Dim Ds As Double
			Dim I_Min As Integer


			Dim Poli As New Geometry.Poligono(11)

			If Me.REpi <= 0.0 Then

				' Distancia de 10 m para el caso atravezado
				Return 0.01

			Else

				' With the default constants and Mag 6, Ra is about 5.64, so the shortcut
				' below applies once REpi exceeds about 226.
				Ra = K1 * System.Math.Exp(K2 * Mag)

				' Caso en que la distancia del cascaron es mucha mayor que el diametro del cascaron
				' se estima con el centroide
				If Ra / REpi < 0.025 Then
					Return REpi
				End If

				' Para cada segmento sobre el circulo de radio Ra haga:
				PSi = Sitio - Centroide

				' Angulo entre los puntos del circulo
				Theta = 0.6283185308

				' Ten steps of Theta cover a full turn (10 × 0.6283 ≈ 2π). AntiRota places the
				' circle in the triangle's plane about the centroid, at the site's depth.
				For I = 1 To 10
					Ai = (I - 1) * Theta
					Pmi.x = Ra * System.Math.Cos(Ai)
					Pmi.y = Ra * System.Math.Sin(Ai)
					Pmi.z = 0

					Pmin.IgualaCon(Pmi.AntiRota(e1, e2, e3))
					Pmin.z = PSi.z
					Poli.SetVertex(I, Pmin)

				Next I

				' Cierra el poligono
				Poli.SetVertex(11, Poli.Vertice(1))

				' Revisa si el punto esta dentro del poligono envolvente
				' Retorna 10 m si el sitio esta dentro del circulo
				If Poli.InsidePol(PSi) Then
					Return 0.01
				End If

				' Saca la distancia y la hace minima
				D_Min = 1.0E+20
				' Minimum over the ten edges; vertex 11 repeats vertex 1.
				For I = 1 To 10

					Di = PSi.MinDistToSegment(New Geometry.Segmento(Poli.Vertice(I), Poli.Vertice(I + 1)), ProjSiti)

					If Di < D_Min Then
						D_Min = Di
					End If
				Next I

				Return D_Min

			End If

		End Function

		' Computes the rupture distance
		Public Function RRup(ByVal Sitio As Geometry.PointType, ByVal Mag As Double, TipoSource As GeneralFunctions.Enumerations.TipoSource, ByVal K1 As Double, K2 As Double) As Double

			Select Case TipoSource

				Case GeneralFunctions.Enumerations.TipoSource.Areal

					Return RrupArea(Sitio, Mag, K1, K2)

				Case GeneralFunctions.Enumerations.TipoSource.Line

					Return RrupLine(Sitio, Mag, K1, K2, False)

				Case GeneralFunctions.Enumerations.TipoSource.Puntual

					Return Me.REpi

				Case Else

					Return 0.0

			End Select

		End Function

		' Rrup del triangulo
		Public Function RrupArea(ByVal Sitio As Geometry.PointType, ByVal Mag As Double, ByVal K1 As Double, ByVal K2 As Double) As Double

			Dim B As Geometry.PointType
			Dim A As New Geometry.PointType
			Dim A1 As New Geometry.PointType
			Dim B1 As New Geometry.PointType
			Dim ProjSiti As New Geometry.PointType
			Dim Pmin As New Geometry.PointType

			Dim Dd As Double
			Dim Ra As Double

			' Radio del circulo de mismo area que genera el terremoto
			Ra = K1 * System.Math.Exp(K2 * Mag)

			' Si el radio del area es menor que el 2.5 % de Rfoc retorna Rfoc
			If Ra / RFoc < 0.025 Then
				Return RFoc
			End If

			' Determina la posicion relativa del sitio respecto al Centroide de la region
			B = (Sitio - Centroide)
			A = (Centroide - Centroide)

			' Pasa la distancia hacia un sistema de coordenadas donde el triangulo es el plano xy
			B1 = B.Rota(e1, e2, e3)
			A1 = A.Rota(e1, e2, e3)

			' Si el circulo esta atravesado en el plano, regresa la componente de altura
			' (profundidad de la atravesada).
			Dim Dst As Double
			' Dst is the in-plane distance from the centroid to the site in the triangle's
			' frame, and B1.z is the offset normal to that plane.
			Dst = System.Math.Sqrt((B1.x - A1.x) ^ 2 + (B1.y - A1.y) ^ 2)

			If Dst <= Ra Then

				' Retorna solo la distancia en profundidad
				Return System.Math.Abs(B1.z)

			Else

				Dim DD1 As Double
				Dim DD2 As Double
				Dim Ktemp As Double

				' B and Pmin are the two points of the circle on the line from the centre
				' toward the site, and the nearer one is returned. For Ra 5, Dst 20 and B1.z
				' 10 the result is √(15² + 10²) ≈ 18.0.
				Ktemp = Ra / Dst

				B = (B1 - A1) * Ktemp + A1
				Pmin = (B1 - A1) * -Ktemp + A1

				' Los proyecta al plano del triangulo
				B.z = 0
				Pmin.z = 0

				' Saca la distancia del circulo al sitio
				DD1 = (B - B1).Magnitud      ' distancia para el primer punto
				DD2 = (Pmin - B1).Magnitud   ' distancia para el segundo punto
				Return System.Math.Min(DD1, DD2)

			End If

		End Function

		' Rrup of the triangle based on a line
		Public Function RrupLine(ByVal Sitio As Geometry.PointType, ByVal Mag As Double, ByVal K3 As Double, ByVal K4 As Double, CalculaJB As Boolean) As Double
			Dim ProjSiti As New Geometry.PointType
			Dim r As Double
			Dim D As Double
			Dim b As Double
			Dim Y1 As New Geometry.PointType
			Dim Y2 As New Geometry.PointType
			Dim x As New Geometry.PointType
			Dim Yminn As New Geometry.PointType
			Dim Pmin As New Geometry.PointType

			' radio del circulo de mismo area que genera el terremoto
			r = K3 * System.Math.Exp(K4 * Mag)

			If REpi <= 0.0 Then
				RrupLine = 0.01
				Exit Function
			End If

			' Si el radio es menor que el 2.5 % de REpi retorna REpi
			If r / REpi < 0.025 Then
				RrupLine = REpi
				Exit Function
			End If

			' Computes the shortest distance to the rupture line
			' Longitud del segmento
			x = e2 - e1
			' Length of the fault segment

			b = x.Magnitud

			' Que porcentaje se le resta y que porcentaje se le suma al punto principal
			Dim Tua As Double
			Dim Me1 As Double
			Dim Mas1 As Double

			' Models a rupture of length r centred on the midpoint of e1→e2. For b 20 and r 10
			' the fractions are 0.75 and 0.25, covering the middle half. When r exceeds b the
			' fractions leave 0..1 and the segment reaches past e1 and e2.
			Tua = r / 2 / b
			Mas1 = (0.5 + Tua)
			Me1 = (0.5 - Tua)

			Y1 = x * Mas1 + e1
			Y2 = x * Me1 + e1

			If CalculaJB Then
				Y1.z = Sitio.z  ' Para el caso de JB
				Y2.z = Sitio.z
			End If

			' Measured from the site taken relative to the centroid.
			RrupLine = (Sitio - Centroide).MinDistToSegment(New Geometry.Segmento(Y1, Y2), Yminn)

		End Function

		' Devuelve la profundidad
		Public Function SacaProf(ByVal Sitio As Geometry.PointType) As Double
			' Always non-negative: only the vertical separation.
			SacaProf = System.Math.Abs(Centroide.z - Sitio.z)
		End Function

		' Establece el peso
		Public Sub SetPeso(ByVal newPeso As Double)
			mvarPeso = newPeso
		End Sub

	End Class

	<CLSCompliant(True)>
	Public Class DatoCiudad

		' Info de la ciudad

		Private mvarPosicion As Geometry.PointType ' localizacion
		Private mvarCiudad As String ' Nombre de la ciudad
		Private mvarEstado As String ' estado en que se localiza

		' Propiedades
		Public ReadOnly Property Ciudad() As String
			Get
				Ciudad = mvarCiudad
			End Get
		End Property
		Public ReadOnly Property Estado() As String
			Get
				Estado = mvarEstado
			End Get
		End Property

		Public ReadOnly Property Posicion() As Geometry.PointType
			Get
				Posicion = mvarPosicion
			End Get
		End Property

		Public Sub New()
			mvarPosicion = New Geometry.PointType
			mvarPosicion = New Geometry.PointType
			mvarCiudad = ""
			mvarEstado = ""

		End Sub

		Public Sub New(ByVal newPosicion As Geometry.PointType, ByVal newCiudad As String, ByVal newEstado As String)

			mvarPosicion = New Geometry.PointType
			mvarPosicion = New Geometry.PointType(newPosicion)
			mvarCiudad = newCiudad
			mvarEstado = newEstado

		End Sub

		Public Sub New(ByVal newCiudad As DatoCiudad)

			mvarPosicion = New Geometry.PointType
			' The copy constructor gives each site its own PointType.
			mvarPosicion.IgualaCon(newCiudad.mvarPosicion)
			mvarCiudad = newCiudad.mvarCiudad
			mvarEstado = newCiudad.mvarEstado

		End Sub
	End Class

	<CLSCompliant(True)>
	Public Structure EscenarioSismico
		Public Nombre As String
		Public RegionOrigen As Integer
		Public FrecuenciaAnual As Double
		Public Magnitud As Double
		Public Foco As ParamJB
		Public RegTri As RegionSismo
		Public Active As Boolean

		Public Sub Initialize()
			' Must be called before use, because a structure's reference fields start as
			' Nothing. RegTri is not set here.
			Me.Nombre = ""
			Me.RegionOrigen = 0
			Me.FrecuenciaAnual = 0.0
			Me.Magnitud = 0.0
			Me.Foco = New ParamJB
			Me.Active = True
		End Sub
	End Structure

	<CLSCompliant(True)>
	Public Structure HazardResults
		' Mean annual rate of exceedance of Na Spectral ordinates Per site,
		' for the Nt spectral ordinates and epistemic epsilons
		Public AnuEsp(,,) As Double

		' Variance of the mean annual rate of exceedance of the Na Spectral
		' ordinates Per site
		Public AnuVar(,) As Double

		' Disaggregation of the hazard
		Public Desagrega(,,,) As Double

		' Target spectra
		Public SisMaxAce(,) As Double
		Public SisMaxMag(,) As Double
		Public SisMaxDis(,) As Double
		Public SisMaxSrc(,) As Double

		Public Sub New(ByVal Na As Integer, ByVal Nt As Integer, ByVal Neps As Integer, ByVal NMDes As Integer, ByVal NrDes As Integer)
			' Column 0 of the Neps dimension holds the untruncated rate, and 1..Neps hold the
			' truncated ones.
			ReDim AnuEsp(Na, Nt, Neps)
			ReDim AnuVar(Na, Nt)
			ReDim Desagrega(Nt, NMDes, NrDes, Na)
			ReDim SisMaxAce(Neps, Nt)
			ReDim SisMaxMag(Neps, Nt)
			ReDim SisMaxDis(Neps, Nt)
			ReDim SisMaxSrc(Neps, Nt)
		End Sub

	End Structure


	' Clase que contiene los datos estadisticos del modelo sismico de Poisson
	<CLSCompliant(True)>
	Public Structure SismicidadPoisson
		Public Lambda0 As Double        ' Tasa media anual de ocurrencia de sismos con m > m0
		Public EBeta As Double          ' Valor esperado de beta
		Public cBeta As Double          ' coeficiente de variacion de beta
		Public Emu As Double           ' Valor esperado de Mu
		Public sMu As Double           ' desviacion estandar de Mu
		Public M0 As Double            ' magnitud minima del catalogo
		Public M1 As Double            ' Maxima magnitud observada
		Public M2 As Double            ' Maxima magnitud posible

		' Tasa de sismos con magnitud mayor que mag
		Public Function Lambda(ByVal mag As Double) As Double
			Dim Laux2 As Double
			Dim C1 As Double
			Dim C3 As Double
			Dim C2 As Double
			' Truncated exponential with Emu as the upper limit, so Lambda(M0) = Lambda0 and
			' Lambda(Emu) = 0. For Lambda0 2, EBeta 2, M0 4, Emu 8 and mag 5 the result is
			' about 0.270. EBeta = 0 gives 0/0.
			C1 = System.Math.Exp(-Me.EBeta * Me.Emu)
			C2 = System.Math.Exp(-Me.EBeta * Me.M0)
			C3 = System.Math.Exp(-Me.EBeta * mag)
			Laux2 = Me.Lambda0 * (C3 - C1) / (C2 - C1)
			Lambda = Laux2
		End Function


		' Iguala dos clases
		Public Sub Iguala(ByVal old As SismicidadPoisson)
			Lambda0 = old.Lambda0
			EBeta = old.EBeta
			cBeta = old.cBeta
			Emu = old.Emu
			sMu = old.sMu
			M0 = old.M0
			M1 = old.M1
			M2 = old.M2
		End Sub

		' Valida la informacion
		Public Function Valida(ByRef List1 As ListBox, ByVal K As Integer) As Integer
			Dim Letrero As String
			' Returns the number of checks passed, 5 when all hold. Messages go to List1.
			Valida = 0

			Dim N As Integer

			N = 0

			If Lambda0 <= 0.0 Then
				Letrero = "The Lambda(0) value can´t be less or equal than zero, in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If
			Valida = Valida + N

			If Me.EBeta <= 0.0 Then
				Letrero = "The beta value can´t be less or equal to zero, in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If
			Valida = Valida + N

			If Me.cBeta < 0.0 Then
				Letrero = "The coeficient of variation of beta can´t be less than zero, in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If
			Valida = Valida + N

			If Me.M0 >= Me.Emu Then
				Letrero = "The threshold magnitude can´t be grater or equal than the maximum magnitude, in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If
			Valida = Valida + N

			' 4.859 is the widest node used in SacaConcentracionesMu, so M1 must be reachable
			' by that discretization.
			If Me.Emu + 4.859 * Me.sMu < Me.M1 Or Me.M1 > Me.M2 Then
				Letrero = "The maximum observed magnitude is too large compared to the expected maximum magnitude or the lower limit of Mu is greater than it's upper limitin source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If
			Valida = Valida + N
		End Function

		' Salida del momento sismico anual liberado de la fuente
		Public ReadOnly Property MomentRate() As Double
			Get
				Dim K As Double
				Dim C3 As Double

				K = 0.0#

				' En el modelo de Poisson principal
				C3 = RegionSismo.CteC * Lambda0 * EBeta / (System.Math.Exp(-EBeta * M0) - System.Math.Exp(-EBeta * Emu))
				' When EBeta equals CteD the exponent vanishes and the integral reduces to
				' C3·(Emu - M0), which avoids a division by zero.
				If EBeta <> RegionSismo.CteD Then
					K = C3 / (EBeta - RegionSismo.CteD) * (System.Math.Exp((-EBeta + RegionSismo.CteD) * M0) - System.Math.Exp((-EBeta + RegionSismo.CteD) * Emu))
				Else
					K = C3 * (Emu - M0)
				End If

				MomentRate = K
			End Get

		End Property
	End Structure

	' Clase con los parametros del modelo sismico caracteristico
	<CLSCompliant(True)>
	Public Structure SismicidadCaracteristica
		Public EMt As Double     ' mean of the return period 
		Public sMt As Double     ' standard deviation of the return period
		Public T0 As Double      ' Tiempo transcurrido desde el ultimo caracteristico            
		Public D As Double       ' Constante de la ecuacion para la magnitud esperada
		Public F As Double       ' Pendiente de la ecuacion para la magnitud esperada
		Public M0 As Double      ' magnitud minima esperada para el caracteristico     
		Public Mu As Double      ' magnitud maxima esperada para el caracteristico    

		' Iguala dos clases
		Public Sub Iguala(ByVal old As SismicidadCaracteristica)
			EMt = old.EMt
			sMt = old.sMt
			T0 = old.T0
			D = old.D
			F = old.F
			M0 = old.M0
			Mu = old.Mu
		End Sub

		' Tasa de excedencia de la magnitud con distribucion lognormal
		Public Function Lambda(ByVal Mag As Double) As Double
			Dim RN As New VariableAleatoria(TipoDistribucion.Lognormal)

			' retorna el numero medio de ocurencias en el rango
			RN.Llena(EMag, sMt, M0, Mu, 0.0, TipoDistribucion.Lognormal, True)
			' Rate above Mag is the exceedance probability of a magnitude centred on EMag with
			' dispersion sMt, divided by the mean recurrence time EMt.
			Lambda = RN.ProbEx(Mag) / EMt
		End Function

		' Verifica que los datos sean correctos
		Public Function Valida(ByRef List1 As ListBox, ByVal K As Integer) As Integer
			Dim Letrero As String

			Dim N As Integer
			' Returns the number of checks passed out of 5.
			N = 0

			If Me.EMt <= 0.0# Then

				Letrero = "The median value of the time between characteristic earthquakes, can´t be less or equal to zero, in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If
			Valida = N

			If Me.T0 <= 0.0# Then
				Letrero = "The time elapsed since the last ocurrence of a characteristic earthquake, can´t be less or equal to zero, in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If

			Valida = Valida + N

			If Me.sMt <= 0.0# Then
				Letrero = "Standard deviation of the magnitude of a characteristic earthquake can´t be less or equal to zero, in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If

			Valida = Valida + N

			If Me.M0 >= Me.Mu Then
				Letrero = "Minimum possible magnitude of a CE can´t be grater or equal than maximum magnitude, of the CE in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If

			Valida = Valida + N

			' Magnitud esperada del caracteristico
			Dim Y As Double
			If Me.T0 <> 0.0 Then
				Y = Me.D + Me.F * System.Math.Log(Me.T0)
			Else
				Y = Me.D
			End If
			If Y > Me.Mu Or Y < Me.M0 Then
				Letrero = "Expected magnitude of the Characteristic Earthquake must be between M0 and Mu in source number " & K
				List1.Items.Add(Letrero)
				N = 0
			Else
				N = 1
			End If

			Valida = Valida + N
		End Function

		' Caculo de la magnitud media del evento
		Public ReadOnly Property EMag() As Double
			Get
				' The expected magnitude D + F·ln(T0) is clamped to [M0, Mu]. T0 must be
				' positive for the logarithm.
				EMag = System.Math.Min(System.Math.Max(D + F * System.Math.Log(T0), M0), Mu)
			End Get
		End Property

		' Salida del momento sismico anual liberado de la fuente
		Public ReadOnly Property MomentRate() As Double
			Get
				Dim A As Double, B As Double
				Dim EMB As Double
				' Calcula la tasa de liberacion de momento con la distribucion
				' lognormal de la magnitud dado T0

				Dim P As New VariableAleatoria(TipoDistribucion.Lognormal)
				P.Central = EMag
				P.Dispersion = Me.sMt

				' Corrige la tasa para considerar solo las magnitudes entre M0 y Mu
				EMB = 1.0 / EMt / (P.ProbNoEx(Mu) - P.ProbNoEx(M0))

				Dim UU As Double
				' The shift is CteD·sMt². Completing the square gives exp(CteD·Central +
				' CteD²·sMt²/2), which is the exp((UU² - Central²)/2sMt²) factor below, and
				' PID supplies the probabilities at the shifted centre.
				UU = P.Central + RegionSismo.CteD * sMt ^ 2
				Dim PID As New VariableAleatoria(TipoDistribucion.Lognormal)
				PID.Central = UU
				PID.Dispersion = P.Dispersion

				' Calcula el moment rate
				MomentRate = EMB * RegionSismo.CteC * System.Math.Exp((UU ^ 2 - P.Central ^ 2) / 2 / P.Dispersion ^ 2) * (PID.ProbNoEx(Mu) - PID.ProbNoEx(M0))
			End Get


		End Property

	End Structure 'SismicidadCaracteristica

End Module
