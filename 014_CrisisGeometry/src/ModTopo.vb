Namespace Crisis.Geometry

	''' <summary>
	''' A surface (terrain heights, exposure factors) read from a Surfer binary grid and sampled
	''' at points.
	''' </summary>
	Public Class ModTopo

		Private mvarGrid As WELTEZO.FileTypes.ModGRN

		''' <summary>
		''' Reads the grid; returns the error messages (none when it was read).
		''' </summary>
		Public Function IniciaTopo(ByVal FileName As String) As ArrayList
			Dim Mensajes As New ArrayList
			If Not IO.File.Exists(FileName) Then
				Mensajes.Add("No existe el archivo " & FileName)
				Return Mensajes
			End If
			Try
				mvarGrid.ReadGRNFromFile(FileName)
			Catch ex As Exception
				mvarGrid.Clear()
				Mensajes.Add("Error leyendo " & FileName & ": " & ex.Message)
			End Try
			Return Mensajes
		End Function

		Public ReadOnly Property GeneralHeader() As WELTEZO.FileTypes.GridHeader
			Get
				Return mvarGrid.MyGridHeader
			End Get
		End Property

		' NaN fuera de la malla
		Public Function SacaAltitud(ByVal P As PointType, ByVal Tipo As WELTEZO.FileTypes.TipoInterpolacion) As Double
			Return mvarGrid.GetZValue(P, Tipo)
		End Function

	End Class

End Namespace
