Namespace Crisis.Geometry

	''' <summary>
	''' Triangle in 3-D with vertices 1 to 3. SacaVectores* return a triangle whose "vertices" are
	''' the vectors e1, e2, e3 of the local frame used by PointType.Rota and AntiRota.
	''' </summary>
	<Serializable()>
	Public Class Triangulo

		Private mvarV(3) As PointType

		Public ReadOnly Property Vertice(ByVal I As Integer) As PointType
			Get
				Return mvarV(I)
			End Get
		End Property

		Public Shared Function LlenaConVertices(ByVal a As PointType, ByVal b As PointType, ByVal c As PointType) As Triangulo
			Dim T As New Triangulo
			T.mvarV(1) = a
			T.mvarV(2) = b
			T.mvarV(3) = c
			Return T
		End Function

		Public Sub Iguala(ByVal T As Triangulo)
			For I As Integer = 1 To 3
				mvarV(I) = T.mvarV(I)
			Next
		End Sub

		' El mismo triangulo con los vertices en km respecto a Origen
		Public Function KiloNormalizaTriangulo(ByVal Origen As PointType) As Triangulo
			Return LlenaConVertices(mvarV(1).KiloNormaliza(Origen), mvarV(2).KiloNormaliza(Origen), mvarV(3).KiloNormaliza(Origen))
		End Function

		' Area; con EnKm las coordenadas son grados y se pasan a km desde el primer vertice
		Public Function Area(Optional ByVal EnKm As Boolean = False) As Double
			If EnKm Then Return KiloNormalizaTriangulo(mvarV(1)).Area
			Return PointType.Cruz(mvarV(2) - mvarV(1), mvarV(3) - mvarV(1)).Magnitud / 2
		End Function

		Public Function Centroide() As PointType
			Return (mvarV(1) + mvarV(2) + mvarV(3)) / 3
		End Function

		' Cuatro triangulos por los puntos medios de los lados, en los indices 1 a 4
		Public Function DivideEn4() As Triangulo()
			Dim Res(4) As Triangulo
			Dim M12 As PointType = (mvarV(1) + mvarV(2)) / 2
			Dim M23 As PointType = (mvarV(2) + mvarV(3)) / 2
			Dim M31 As PointType = (mvarV(3) + mvarV(1)) / 2
			Res(1) = LlenaConVertices(mvarV(1), M12, M31)
			Res(2) = LlenaConVertices(M12, mvarV(2), M23)
			Res(3) = LlenaConVertices(M31, M23, mvarV(3))
			Res(4) = LlenaConVertices(M12, M23, M31)
			Return Res
		End Function

		' Distancia minima de P al triangulo; Proyeccion recibe el punto mas cercano del triangulo
		Public Function MinDistToSite(ByVal P As PointType, ByRef Proyeccion As PointType) As Double
			Dim N As PointType = PointType.Cruz(mvarV(2) - mvarV(1), mvarV(3) - mvarV(1))
			Dim N2 As Double = PointType.Punto(N, N)
			Dim D As Double
			Dim Q As New PointType

			' Si la proyeccion sobre el plano cae dentro del triangulo es el punto mas cercano
			If N2 > 0.0 Then
				Q = P - N * (PointType.Punto(P - mvarV(1), N) / N2)
				Dim Dentro As Boolean = True
				For I As Integer = 1 To 3
					Dim J As Integer = I Mod 3 + 1
					If PointType.Punto(PointType.Cruz(mvarV(J) - mvarV(I), Q - mvarV(I)), N) < 0.0 Then Dentro = False
				Next
				If Dentro Then
					Proyeccion = Q
					Return (P - Q).Magnitud
				End If
			End If

			' Si no, el punto mas cercano esta en uno de los lados
			Dim DMin As Double = Double.MaxValue
			For I As Integer = 1 To 3
				D = P.MinDistToSegment(New Segmento(mvarV(I), mvarV(I Mod 3 + 1)), Q)
				If D < DMin Then
					DMin = D
					Proyeccion = Q
				End If
			Next
			Return DMin
		End Function

		' e1 a lo largo del lado 1-2, e3 normal al plano del triangulo, e2 = e3 x e1
		Public Function SacaVectoresUnitarios() As Triangulo
			Dim E1 As PointType = mvarV(2) - mvarV(1)
			Dim E3 As PointType = PointType.Cruz(E1, mvarV(3) - mvarV(1))
			E1 = E1 / E1.Magnitud
			E3 = E3 / E3.Magnitud
			Return LlenaConVertices(E1, PointType.Cruz(E3, E1), E3)
		End Function

		' Para un segmento (vertices 1 y 2): e1 y e2 son sus extremos respecto a su punto medio,
		' e3 el vector unitario de 1 a 2
		Public Function SacaVectoresSegmento() As Triangulo
			Dim M As PointType = (mvarV(1) + mvarV(2)) / 2
			Dim D As PointType = mvarV(2) - mvarV(1)
			Return LlenaConVertices(mvarV(1) - M, mvarV(2) - M, D / D.Magnitud)
		End Function

		' Verdadero si algun angulo interior es menor que AnguloMin (grados) o el triangulo es degenerado
		Public Function IsSlender(ByVal AnguloMin As Double) As Boolean
			For I As Integer = 1 To 3
				Dim A As PointType = mvarV(I Mod 3 + 1) - mvarV(I)
				Dim B As PointType = mvarV((I + 1) Mod 3 + 1) - mvarV(I)
				Dim LL As Double = A.Magnitud * B.Magnitud
				If LL = 0.0 Then Return True
				Dim Cosen As Double = System.Math.Max(-1.0, System.Math.Min(1.0, PointType.Punto(A, B) / LL))
				If System.Math.Acos(Cosen) * 180.0 / System.Math.PI < AnguloMin Then Return True
			Next
			Return False
		End Function

	End Class

End Namespace
