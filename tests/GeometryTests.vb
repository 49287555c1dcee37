Imports Crisis.Geometry
Imports Xunit

Public Class GeometryTests

	Private Shared Function P(x As Double, y As Double, Optional z As Double = 0) As PointType
		Return New PointType(x, y, z)
	End Function

	' L shape (2x2 square without its upper right quarter), area 3, concave at (1, 1)
	Private Shared Function FormaL(Optional horario As Boolean = False) As Poligono
		Dim v() As PointType = {P(0, 0), P(2, 0), P(2, 1), P(1, 1), P(1, 2), P(0, 2)}
		If horario Then Array.Reverse(v)
		Dim pol As New Poligono(0)
		For i As Integer = 0 To 5
			pol.SetVertex(i + 1, v(i))
		Next
		Return pol
	End Function

	<Fact>
	Public Sub TriangleAreaAndCentroid()
		Dim t As Triangulo = Triangulo.LlenaConVertices(P(0, 0), P(4, 0), P(0, 4))
		Assert.Equal(8.0, t.Area, 9)
		Assert.Equal(4.0 / 3, t.Centroide.x, 9)
		Assert.Equal(4.0 / 3, t.Centroide.y, 9)
		' 1 degree of latitude by 10 km of depth, in km: 111.19 km x 10 km / 2
		Dim v As Triangulo = Triangulo.LlenaConVertices(P(0, 0, 0), P(0, 1, 0), P(0, 1, 10))
		Assert.Equal(555.97, v.Area(True), 2)
	End Sub

	<Fact>
	Public Sub PointInPolygon()
		Dim pol As Poligono = FormaL()
		Assert.True(pol.InsidePol(P(0.5, 1.5)))
		Assert.False(pol.InsidePol(P(1.5, 1.5)))
		' Index of the containing polygon from 1, 0 when none holds it, -1 when there is none to test
		Dim polis() As Poligono = {New Poligono(0), pol}
		Assert.Equal(1, Poligono.InsideArrayOfPolygons(P(0.5, 0.5), polis, False))
		Assert.Equal(0, Poligono.InsideArrayOfPolygons(P(1.5, 1.5), polis, False))
		Assert.Equal(-1, Poligono.InsideArrayOfPolygons(P(0.5, 0.5), {New Poligono(0)}, False))
		' The main program's angle-sum test on the same L, given as a flat x,y array
		Dim Dentro = GetType(CAPRAGIS.frmPrincipal).Assembly.GetType("CAPRAGIS.ModPrincipal").GetMethod("DentroPolilinea")
		Dim L As Double() = {0, 0, 2, 0, 2, 1, 1, 1, 1, 2, 0, 2}
		Assert.True(Dentro.Invoke(Nothing, {L, 0.5F, 1.5F}))
		Assert.False(Dentro.Invoke(Nothing, {L, 1.5F, 1.5F}))
	End Sub

	<Fact>
	Public Sub DistanceToSegmentAndTriangle()
		Dim proy As PointType
		Dim s As New Segmento(P(0, 0), P(4, 0))
		Assert.Equal(3.0, P(2, 3).MinDistToSegment(s, proy), 9)
		Assert.Equal(2.0, proy.x, 9)
		' Beyond the end the nearest point is the end itself
		Assert.Equal(System.Math.Sqrt(10), P(5, 3).MinDistToSegment(s, proy), 9)
		Assert.Equal(4.0, proy.x, 9)
		' Above the triangle the distance is the height; beside it, the distance to the nearest side
		Dim t As Triangulo = Triangulo.LlenaConVertices(P(0, 0), P(4, 0), P(0, 4))
		Assert.Equal(5.0, t.MinDistToSite(P(1, 1, 5), proy), 9)
		Assert.Equal(System.Math.Sqrt(8), t.MinDistToSite(P(4, 4), proy), 9)
		Assert.Equal(2.0, proy.y, 9)
	End Sub

	<Theory>
	<InlineData(False)>
	<InlineData(True)>
	Public Sub ConcavePolygonTriangulation(horario As Boolean)
		Dim pol As Poligono = FormaL(horario)
		Dim errores As New ArrayList
		Dim tris() As Triangulo = pol.Triangulate(errores)
		Assert.Equal(4, UBound(tris))
		Dim suma As Double = 0
		For i As Integer = 1 To 4
			suma += tris(i).Area
			Assert.True(pol.InsidePol(tris(i).Centroide))
		Next
		Assert.Equal(3.0, suma, 9)
		Assert.Empty(errores)
	End Sub

	<Fact>
	Public Sub CrossingPolygonIsNotTriangulated()
		Dim pol As New Poligono(5)
		Dim v() As PointType = {P(0, 0), P(4, 0), P(4, 3), P(2, -1), P(0, 3)}
		For i As Integer = 0 To 4
			pol.SetVertex(i + 1, v(i))
		Next
		Dim errores As New ArrayList
		Assert.Null(pol.Triangulate(errores))
		Assert.Single(errores)
	End Sub

End Class
