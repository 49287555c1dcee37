Namespace WELTEZO.FileTypes

	''' <summary>
	''' Geometry of one shapefile record: points grouped in parts. Parts and points are counted
	''' from 1; GetPoint(k, 0) reads a point record.
	''' </summary>
	Public Class ShapeRecord

		''' <summary>
		''' ESRI shape type codes
		''' </summary>
		Public Enum ShapeTypes
			NullShape = 0
			Point = 1
			PolyLine = 3
			Polygon = 5
			PointZ = 11
			PolyLineZ = 13
			PolygonZ = 15
			PointM = 21
			PolyLineM = 23
			PolygonM = 25
		End Enum

		Friend Tipo As ShapeTypes
		' Inicio de cada parte en la lista de puntos (desde 0)
		Friend Partes As New List(Of Integer)
		Friend Puntos As New List(Of Crisis.Geometry.PointType)
		Friend M As New List(Of Double)

		Public Sub New(ByVal Tipo As ShapeTypes)
			Me.Tipo = Tipo
		End Sub

		' Agrega un punto a la ultima parte (la primera si no hay)
		Public Sub AddPoint(ByVal P As Crisis.Geometry.PointType, ByVal ValorM As Double)
			If Partes.Count = 0 Then Partes.Add(0)
			Puntos.Add(P)
			M.Add(ValorM)
		End Sub

		Public ReadOnly Property NumParts() As Integer
			Get
				Return Partes.Count
			End Get
		End Property

		Public Function NumPointsOfPart(ByVal Parte As Integer) As Integer
			If Parte < 1 Then Parte = 1
			If Parte > Partes.Count Then Return 0
			Dim Fin As Integer = If(Parte < Partes.Count, Partes(Parte), Puntos.Count)
			Return Fin - Partes(Parte - 1)
		End Function

		Public Function GetPoint(ByVal K As Integer, ByVal Parte As Integer) As Crisis.Geometry.PointType
			If Parte < 1 Then Parte = 1
			Return Puntos(Partes(Parte - 1) + K - 1)
		End Function

		Friend ReadOnly Property TieneZ() As Boolean
			Get
				Return Tipo = ShapeTypes.PointZ Or Tipo = ShapeTypes.PolyLineZ Or Tipo = ShapeTypes.PolygonZ
			End Get
		End Property

		Friend ReadOnly Property TieneM() As Boolean
			Get
				Return TieneZ Or Tipo = ShapeTypes.PointM Or Tipo = ShapeTypes.PolyLineM Or Tipo = ShapeTypes.PolygonM
			End Get
		End Property

		Friend ReadOnly Property EsPunto() As Boolean
			Get
				Return Tipo = ShapeTypes.Point Or Tipo = ShapeTypes.PointZ Or Tipo = ShapeTypes.PointM
			End Get
		End Property

		Friend ReadOnly Property EsPoligono() As Boolean
			Get
				Return Tipo = ShapeTypes.Polygon Or Tipo = ShapeTypes.PolygonZ Or Tipo = ShapeTypes.PolygonM
			End Get
		End Property

	End Class

End Namespace
