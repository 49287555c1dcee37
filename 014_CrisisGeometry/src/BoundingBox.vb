Namespace Crisis.Geometry

	''' <summary>
	''' Rectangle in x (longitude) and y (latitude). The limits are fields so they can be passed ByRef.
	''' </summary>
	Public Class BoundingBox

		Public Xmin As Double
		Public Xmax As Double
		Public Ymin As Double
		Public Ymax As Double

		' Verdadero si los rectangulos se tocan o se traslapan
		Public Function Intersects(ByVal B As BoundingBox) As Boolean
			Return B.Xmin <= Xmax And B.Xmax >= Xmin And B.Ymin <= Ymax And B.Ymax >= Ymin
		End Function

	End Class

End Namespace
