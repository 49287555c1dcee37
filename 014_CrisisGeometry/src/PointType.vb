Namespace Crisis.Geometry

	''' <summary>
	''' Point or vector in 3-D: x = longitude or km, y = latitude or km, z = depth (km). A value
	''' type, so assignment and ByVal passing copy it.
	''' </summary>
	<Serializable()>
	Public Structure PointType

		Public x As Double
		Public y As Double
		Public z As Double

		' Kilometres per degree of a great circle (radius 6371 km)
		Private Const KmPorGrado As Double = 6371.0 * System.Math.PI / 180.0

		Public Sub New(ByVal newX As Double, ByVal newY As Double, ByVal newZ As Double)
			x = newX
			y = newY
			z = newZ
		End Sub

		Public Sub New(ByVal p As PointType)
			x = p.x
			y = p.y
			z = p.z
		End Sub

		Public Sub IgualaCon(ByVal p As PointType)
			x = p.x
			y = p.y
			z = p.z
		End Sub

		Public Function Magnitud() As Double
			Return System.Math.Sqrt(x * x + y * y + z * z)
		End Function

		' Longitud y latitud en grados -> km al este y al norte de Origen; la profundidad queda igual
		Public Function KiloNormaliza(ByVal Origen As PointType) As PointType
			Return New PointType((x - Origen.x) * KmPorGrado * System.Math.Cos(Origen.y * System.Math.PI / 180.0),
								 (y - Origen.y) * KmPorGrado, z)
		End Function

		' Coordenadas en el sistema local de los vectores unitarios e1, e2, e3
		Public Function Rota(ByVal e1 As PointType, ByVal e2 As PointType, ByVal e3 As PointType) As PointType
			Return New PointType(Punto(Me, e1), Punto(Me, e2), Punto(Me, e3))
		End Function

		' Inversa de Rota: de coordenadas locales (e1, e2, e3) a globales
		Public Function AntiRota(ByVal e1 As PointType, ByVal e2 As PointType, ByVal e3 As PointType) As PointType
			Return e1 * x + e2 * y + e3 * z
		End Function

		' Distancia minima al segmento S; Proyeccion recibe el punto mas cercano del segmento
		Public Function MinDistToSegment(ByVal S As Segmento, ByRef Proyeccion As PointType) As Double
			Dim D As PointType = S.P2 - S.P1
			Dim L2 As Double = Punto(D, D)
			Dim t As Double = 0.0
			If L2 > 0.0 Then t = System.Math.Max(0.0, System.Math.Min(1.0, Punto(Me - S.P1, D) / L2))
			Proyeccion = S.P1 + D * t
			Return (Me - Proyeccion).Magnitud
		End Function

		' Producto escalar
		Friend Shared Function Punto(ByVal a As PointType, ByVal b As PointType) As Double
			Return a.x * b.x + a.y * b.y + a.z * b.z
		End Function

		' Producto vectorial
		Friend Shared Function Cruz(ByVal a As PointType, ByVal b As PointType) As PointType
			Return New PointType(a.y * b.z - a.z * b.y, a.z * b.x - a.x * b.z, a.x * b.y - a.y * b.x)
		End Function

		Public Shared Operator +(ByVal a As PointType, ByVal b As PointType) As PointType
			Return New PointType(a.x + b.x, a.y + b.y, a.z + b.z)
		End Operator

		Public Shared Operator -(ByVal a As PointType, ByVal b As PointType) As PointType
			Return New PointType(a.x - b.x, a.y - b.y, a.z - b.z)
		End Operator

		Public Shared Operator *(ByVal a As PointType, ByVal c As Double) As PointType
			Return New PointType(a.x * c, a.y * c, a.z * c)
		End Operator

		Public Shared Operator /(ByVal a As PointType, ByVal c As Double) As PointType
			Return New PointType(a.x / c, a.y / c, a.z / c)
		End Operator

	End Structure

End Namespace
