Namespace Crisis.Geometry

	''' <summary>
	''' Polygon with vertices 1 to NVer; slot 0 is unused.
	''' </summary>
	<Serializable()>
	Public Class Poligono

		' Public so that XmlSerializer writes the vertices of the sources (HazardModel.ExportToXml)
		Public Puntos() As PointType
		Private mvarNombre As String = ""

		' XmlSerializer needs it
		Public Sub New()
			ReDim Puntos(0)
		End Sub

		Public Sub New(ByVal N As Integer)
			ReDim Puntos(System.Math.Max(0, N))
		End Sub

		Public ReadOnly Property NVer() As Integer
			Get
				If Puntos Is Nothing Then Return 0
				Return UBound(Puntos)
			End Get
		End Property

		Public ReadOnly Property Vertice(ByVal I As Integer) As PointType
			Get
				Return Puntos(I)
			End Get
		End Property

		' Un indice mayor que NVer agrega vertices hasta I
		Public Sub SetVertex(ByVal I As Integer, ByVal P As PointType)
			If I > NVer Then ReDim Preserve Puntos(I)
			Puntos(I) = P
		End Sub

		Public Sub Clear()
			ReDim Puntos(0)
		End Sub

		Public Sub Nombra(ByVal Nombre As String)
			mvarNombre = Nombre
		End Sub

		Public Sub IgualaCon(ByVal P As Poligono)
			Puntos = CType(P.Puntos.Clone, PointType())
			mvarNombre = P.mvarNombre
		End Sub

		' Punto dentro del poligono en planta (x, y), por paridad de cruces
		Public Function InsidePol(ByVal P As PointType) As Boolean
			Dim Dentro As Boolean = False
			Dim N As Integer = NVer
			Dim J As Integer = N
			For I As Integer = 1 To N
				Dim A As PointType = Puntos(I), B As PointType = Puntos(J)
				If (A.y > P.y) <> (B.y > P.y) Then
					If P.x < A.x + (P.y - A.y) * (B.x - A.x) / (B.y - A.y) Then Dentro = Not Dentro
				End If
				J = I
			Next
			Return Dentro
		End Function

		''' <summary>
		''' Index (from 1, or from 0 with DesdeCero) of the first polygon of Polis that holds P; 0
		''' if none holds it; -1 if the array has no polygon to test.
		''' </summary>
		Public Shared Function InsideArrayOfPolygons(ByVal P As PointType, ByVal Polis() As Poligono, ByVal DesdeCero As Boolean) As Integer
			Dim Inicio As Integer = If(DesdeCero, 0, 1)
			If Polis Is Nothing OrElse UBound(Polis) < Inicio Then Return -1
			For I As Integer = Inicio To UBound(Polis)
				If Polis(I) IsNot Nothing AndAlso Polis(I).InsidePol(P) Then Return I
			Next
			Return 0
		End Function

		''' <summary>
		''' Triangles 1 to NVer - 2 covering the polygon, with the vertices' 3-D coordinates. The
		''' polygon is triangulated in the coordinate plane that its normal (taken in km) is
		''' closest to, in either orientation. Nothing on failure, with the reason in Errores.
		''' </summary>
		Public Function Triangulate(ByRef Errores As ArrayList) As Triangulo()
			If Errores Is Nothing Then Errores = New ArrayList
			Dim N As Integer = NVer
			If N < 3 Then
				Errores.Add("The polygon needs at least 3 vertices to be triangulated")
				Return Nothing
			End If

			' Normal de Newell del poligono en km
			Dim Nor As New PointType
			For I As Integer = 1 To N
				Dim A As PointType = Puntos(I).KiloNormaliza(Puntos(1))
				Dim B As PointType = Puntos(I Mod N + 1).KiloNormaliza(Puntos(1))
				Nor = Nor + New PointType((A.y - B.y) * (A.z + B.z), (A.z - B.z) * (A.x + B.x), (A.x - B.x) * (A.y + B.y))
			Next

			' Plano de proyeccion: se omite la componente mayor de la normal
			Dim Ejes() As Integer
			Dim Signo As Double
			If System.Math.Abs(Nor.z) >= System.Math.Abs(Nor.x) And System.Math.Abs(Nor.z) >= System.Math.Abs(Nor.y) Then
				Ejes = {1, 2} : Signo = Nor.z
			ElseIf System.Math.Abs(Nor.y) >= System.Math.Abs(Nor.x) Then
				Ejes = {3, 1} : Signo = Nor.y
			Else
				Ejes = {2, 3} : Signo = Nor.x
			End If
			If Signo = 0.0 Then
				Errores.Add("The polygon has no area to triangulate")
				Return Nothing
			End If

			Dim XY(3, N) As Double
			Dim IL(N) As Short
			Dim IXY(3, N) As Short
			For I As Integer = 1 To N
				Dim K As PointType = Puntos(I).KiloNormaliza(Puntos(1))
				Dim C() As Double = {0.0, K.x, K.y, K.z}
				XY(1, I) = C(Ejes(0))
				XY(2, I) = C(Ejes(1))
				' Deldivide quiere el poligono en sentido antihorario en el plano
				IL(I) = CShort(If(Signo > 0.0, I, N + 1 - I))
			Next

			Dim Ierr As Integer
			basFuentes.Deldivide(CShort(N), IL, XY, Ierr, IXY)
			If Ierr <> 0 Then
				Errores.Add("The polygon could not be triangulated: its sides cross or a vertex repeats")
				Return Nothing
			End If

			Dim Res(N - 2) As Triangulo
			For T As Integer = 1 To N - 2
				Res(T) = Triangulo.LlenaConVertices(Puntos(IXY(1, T)), Puntos(IXY(2, T)), Puntos(IXY(3, T)))
			Next
			Return Res
		End Function

	End Class

End Namespace
