Namespace Crisis.Geometry

	''' <summary>
	''' Triangulation of source polygons in a plane (rows 1 and 2 of XY) and circumcircles.
	''' </summary>
	Public Module basFuentes

		' Circulo por tres puntos: centro (XC, YC) y radio R. Para puntos alineados R = 1E+20.
		Public Sub Circum(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double,
						  ByVal X3 As Double, ByVal Y3 As Double, ByRef XC As Double, ByRef YC As Double, ByRef R As Double)
			Dim Ax As Double = X2 - X1, Ay As Double = Y2 - Y1
			Dim Bx As Double = X3 - X1, By As Double = Y3 - Y1
			Dim D As Double = 2.0 * (Ax * By - Ay * Bx)
			If D = 0.0 Then
				XC = X1 : YC = Y1 : R = 1.0E+20
				Exit Sub
			End If
			Dim A2 As Double = Ax * Ax + Ay * Ay
			Dim B2 As Double = Bx * Bx + By * By
			Dim Ux As Double = (By * A2 - Ay * B2) / D
			Dim Uy As Double = (Ax * B2 - Bx * A2) / D
			XC = X1 + Ux
			YC = Y1 + Uy
			R = System.Math.Sqrt(Ux * Ux + Uy * Uy)
		End Sub

		''' <summary>
		''' Divides the polygon whose vertices are the XY columns IL(1..NVer), counterclockwise in
		''' (XY(1, k), XY(2, k)), into NVer - 2 triangles. IXY(1..3, t) receives the XY columns of
		''' triangle t, t = 1..NVer - 2, each counterclockwise. On each side a-b the third vertex is
		''' the one that sees a-b under the largest angle (empty circumcircle, as Delaunay) among
		''' those whose triangle fits in the polygon. Ierr: 0 correct, 1 fewer than 3 vertices,
		''' 2 no triangle fits (self-crossing or clockwise polygon).
		''' </summary>
		Public Sub Deldivide(ByVal NVer As Short, ByVal IL() As Short, ByVal XY(,) As Double, ByRef Ierr As Integer, ByVal IXY(,) As Short)
			Ierr = 0
			If NVer < 3 Then
				Ierr = 1
				Exit Sub
			End If

			Dim NTri As Integer = 0
			Dim Pila As New Stack(Of List(Of Short))
			Dim L0 As New List(Of Short)
			For I As Integer = 1 To NVer
				L0.Add(IL(I))
			Next
			Pila.Push(L0)

			While Pila.Count > 0
				Dim L As List(Of Short) = Pila.Pop()
				Dim N As Integer = L.Count
				If N < 3 Then Continue While
				Dim A As Short = L(0), B As Short = L(1)

				' Candidatos a la izquierda de a-b, del mayor al menor angulo en el vertice
				Dim Cand As New List(Of KeyValuePair(Of Double, Integer))
				For J As Integer = 2 To N - 1
					Dim K As Short = L(J)
					If Orienta(XY, A, B, K) > 0.0 Then
						Dim Ang As Double = Angulo(XY, A, K, B)
						Cand.Add(New KeyValuePair(Of Double, Integer)(-Ang, J))
					End If
				Next
				Cand.Sort(Function(p, q) p.Key.CompareTo(q.Key))

				Dim JSel As Integer = -1
				For Each C In Cand
					If Cabe(XY, L, C.Value) Then
						JSel = C.Value
						Exit For
					End If
				Next
				If JSel < 0 Then
					Ierr = 2
					Exit Sub
				End If

				NTri += 1
				IXY(1, NTri) = A
				IXY(2, NTri) = B
				IXY(3, NTri) = L(JSel)

				' Subpoligonos b..k (lado k-b) y k..a (lado a-k), cada uno empezando por el nuevo lado
				Dim L1 As New List(Of Short) From {L(JSel)}
				L1.AddRange(L.GetRange(1, JSel - 1))
				Dim L2 As New List(Of Short) From {A}
				L2.AddRange(L.GetRange(JSel, N - JSel))
				Pila.Push(L1)
				Pila.Push(L2)
			End While
		End Sub

		' Doble del area con signo de (a, b, c): positiva si c esta a la izquierda de a-b
		Private Function Orienta(ByVal XY(,) As Double, ByVal A As Integer, ByVal B As Integer, ByVal C As Integer) As Double
			Return (XY(1, B) - XY(1, A)) * (XY(2, C) - XY(2, A)) - (XY(2, B) - XY(2, A)) * (XY(1, C) - XY(1, A))
		End Function

		' Angulo a-k-b en el vertice k
		Private Function Angulo(ByVal XY(,) As Double, ByVal A As Integer, ByVal K As Integer, ByVal B As Integer) As Double
			Dim Ux As Double = XY(1, A) - XY(1, K), Uy As Double = XY(2, A) - XY(2, K)
			Dim Vx As Double = XY(1, B) - XY(1, K), Vy As Double = XY(2, B) - XY(2, K)
			Return System.Math.Atan2(System.Math.Abs(Ux * Vy - Uy * Vx), Ux * Vx + Uy * Vy)
		End Function

		' El triangulo L(0), L(1), L(J) cabe en el poligono L: no contiene otro vertice y
		' ningun lado del poligono cruza sus lados nuevos L(1)-L(J) y L(J)-L(0)
		Private Function Cabe(ByVal XY(,) As Double, ByVal L As List(Of Short), ByVal J As Integer) As Boolean
			Dim A As Integer = L(0), B As Integer = L(1), K As Integer = L(J)
			Dim N As Integer = L.Count
			For I As Integer = 2 To N - 1
				If I <> J Then
					Dim P As Integer = L(I)
					If Orienta(XY, A, B, P) >= 0.0 And Orienta(XY, B, K, P) >= 0.0 And Orienta(XY, K, A, P) >= 0.0 Then Return False
				End If
			Next
			For I As Integer = 0 To N - 1
				Dim P As Integer = L(I), Q As Integer = L((I + 1) Mod N)
				If Cruzan(XY, B, K, P, Q) Or Cruzan(XY, K, A, P, Q) Then Return False
			Next
			Return True
		End Function

		' Los segmentos a-b y p-q se cruzan en un punto interior de ambos
		Private Function Cruzan(ByVal XY(,) As Double, ByVal A As Integer, ByVal B As Integer, ByVal P As Integer, ByVal Q As Integer) As Boolean
			If A = P Or A = Q Or B = P Or B = Q Then Return False
			Dim D1 As Double = Orienta(XY, A, B, P), D2 As Double = Orienta(XY, A, B, Q)
			Dim D3 As Double = Orienta(XY, P, Q, A), D4 As Double = Orienta(XY, P, Q, B)
			Return ((D1 > 0.0 And D2 < 0.0) Or (D1 < 0.0 And D2 > 0.0)) And ((D3 > 0.0 And D4 < 0.0) Or (D3 < 0.0 And D4 > 0.0))
		End Function

	End Module

End Namespace
