Namespace Crisis.Geometry

	''' <summary>
	''' Segment between two points. A value type, so an array of segments needs no New per element.
	''' </summary>
	<Serializable()>
	Public Structure Segmento

		Friend P1 As PointType
		Friend P2 As PointType

		Public Sub New(ByVal a As PointType, ByVal b As PointType)
			P1 = a
			P2 = b
		End Sub

		Public Sub Iguala(ByVal S As Segmento)
			P1 = S.P1
			P2 = S.P2
		End Sub

		' Longitud; con EnKm las coordenadas son grados y se pasan a km desde el primer extremo
		Public Function Length(Optional ByVal EnKm As Boolean = False) As Double
			If EnKm Then Return (P2.KiloNormaliza(P1) - P1.KiloNormaliza(P1)).Magnitud
			Return (P2 - P1).Magnitud
		End Function

		Public Function Centroide() As PointType
			Return (P1 + P2) / 2
		End Function

		' Cuatro segmentos iguales, en los indices 1 a 4
		Public Shared Function DivideEn4(ByVal S As Segmento) As Segmento()
			Dim Res(4) As Segmento
			Dim D As PointType = (S.P2 - S.P1) / 4
			For I As Integer = 1 To 4
				Res(I) = New Segmento(S.P1 + D * (I - 1), S.P1 + D * I)
			Next
			Return Res
		End Function

	End Structure

End Namespace
