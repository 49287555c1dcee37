Namespace WELTEZO.FileTypes

	''' <summary>
	''' One column of a dBASE III table: Tipo "N" (number, with Decimales) or "C" (text).
	''' </summary>
	Public Class DBFFieldDescriptor

		Public Nombre As String
		Friend Tipo As Char
		Friend Longitud As Integer
		Friend Decimales As Integer

		Public Sub New(ByVal Nombre As String, ByVal Tipo As Char, ByVal Longitud As Integer, ByVal Decimales As Integer)
			Me.Nombre = Nombre
			Me.Tipo = Char.ToUpper(Tipo)
			Me.Longitud = Longitud
			Me.Decimales = Decimales
		End Sub

	End Class

	''' <summary>
	''' One row of a dBASE table. Valor runs from 1 to the number of fields: Double for numbers
	''' (Nothing when blank), String for the rest. Activo False marks the row deleted.
	''' </summary>
	Public Class DBFRecord

		Public Valor() As Object
		Public Activo As Boolean

		Public Sub New(ByVal Activo As Boolean, ByVal NumCampos As Integer)
			Me.Activo = Activo
			ReDim Valor(NumCampos)
		End Sub

	End Class

End Namespace
