Namespace Crisis.Geometry

	''' <summary>
	''' Regions read from a polygon shapefile, each with the value of one field of its DBF row.
	''' </summary>
	Public Class claseRegion

		' Anillos (partes) de cada region y su atributo
		Private mvarAnillos As List(Of Poligono())
		Private mvarAtributos As List(Of Object)

		Public Sub New()
			Me.New(0)
		End Sub

		Private Sub New(ByVal NumInicial As Integer)
			mvarAnillos = New List(Of Poligono())(NumInicial)
			mvarAtributos = New List(Of Object)(NumInicial)
		End Sub

		''' <summary>
		''' One region per record of an open polygon shapefile, with the value of field Campo.
		''' NumInicial is the room first reserved for regions; more are added as needed. Problems
		''' go to Mensajes.
		''' </summary>
		Public Shared Function CreaDeShape(ByVal Shp As WELTEZO.FileTypes.Shape, ByVal NumInicial As Integer, ByVal Campo As String, ByVal Mensajes As ArrayList) As claseRegion
			Dim R As New claseRegion(NumInicial)
			Dim iCampo As Integer = Shp.GetFieldIndex(Campo)
			If iCampo = 0 Then
				Mensajes.Add("El shape no contiene el campo " & Campo)
				Return R
			End If
			If Shp.ShapeType <> 5 And Shp.ShapeType <> 15 And Shp.ShapeType <> 25 Then
				Mensajes.Add("El shape no contiene poligonos")
				Return R
			End If
			For I As Integer = 1 To Shp.NumRecords
				Shp.LeeRecord(I, Nothing)
				Dim Rec As WELTEZO.FileTypes.ShapeRecord = Shp.RecordSHP
				Dim Anillos(Rec.NumParts - 1) As Poligono
				For J As Integer = 1 To Rec.NumParts
					Anillos(J - 1) = New Poligono(0)
					For K As Integer = 1 To Rec.NumPointsOfPart(J)
						Anillos(J - 1).SetVertex(K, Rec.GetPoint(K, J))
					Next
				Next
				R.mvarAnillos.Add(Anillos)
				R.mvarAtributos.Add(Shp.RecordDBF.Valor(iCampo))
			Next
			Return R
		End Function

		''' <summary>
		''' Attribute of the first region (in file order) that holds P, or Nothing. A point inside
		''' an even number of a region's rings lies in a hole.
		''' </summary>
		Public Function SacaAtributoPreferido(ByVal P As PointType) As Object
			For I As Integer = 0 To mvarAnillos.Count - 1
				Dim Dentro As Boolean = False
				For Each A As Poligono In mvarAnillos(I)
					If A.InsidePol(P) Then Dentro = Not Dentro
				Next
				If Dentro Then Return mvarAtributos(I)
			Next
			Return Nothing
		End Function

	End Class

End Namespace
