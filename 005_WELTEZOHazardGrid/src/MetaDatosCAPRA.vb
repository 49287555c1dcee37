Namespace Global.WELTEZO.MetadatosCAPRA

	''' <summary>
	''' Metadata of an AME file, kept in binary in its header: a tag, then the geographic bounds,
	''' which AddScenario widens with every scenario added.
	''' </summary>
	<Serializable>
	Public Class MetaDatosCAPRA

		Private Const Etiqueta As String = "MetaDatosCAPRA"

		Public Property WestBound As Double
		Public Property EastBound As Double
		Public Property NorthBound As Double
		Public Property SouthBound As Double

		Public Function SuperClon() As MetaDatosCAPRA
			Return CType(Me.MemberwiseClone, MetaDatosCAPRA)
		End Function

		Public Sub escribirBinario(ByVal bw As IO.BinaryWriter)
			bw.Write(Etiqueta)
			bw.Write(WestBound)
			bw.Write(EastBound)
			bw.Write(NorthBound)
			bw.Write(SouthBound)
		End Sub

		''' <summary>
		''' False when the stream does not hold metadata at its position.
		''' </summary>
		Public Function leerBinario(ByVal br As IO.BinaryReader) As Boolean
			Try
				If br.ReadString <> Etiqueta Then Return False
				WestBound = br.ReadDouble
				EastBound = br.ReadDouble
				NorthBound = br.ReadDouble
				SouthBound = br.ReadDouble
				Return True
			Catch ex As IO.IOException
				Return False
			End Try
		End Function

	End Class

End Namespace
