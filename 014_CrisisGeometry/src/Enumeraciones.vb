Namespace WELTEZO.FileTypes

	''' <summary>
	''' How a value is taken from a grid (ModGRN) or how a site is located in a grid or list of
	''' sites (Clases.MallaCalculo.SacaIndices). Nearest is the same as VecinoMasCercano.
	''' </summary>
	Public Enum TipoInterpolacion
		Bilineal = 1
		Bicubica = 2
		VecinoMasCercano = 3
		Nearest = 3
		Indices = 4
		Igualmente_Espaciados = 5
		Cercania = 6
	End Enum

	''' <summary>
	''' Formats that ModGRN.WriteToFile can write; v11 is the Surfer 6 binary grid ("DSBB").
	''' </summary>
	Public Enum VersionesGRNSoportadas
		v11 = 11
	End Enum

	Public Module Enumeraciones

		''' <summary>
		''' What the values of a grid are. Stored as Int32 in the AME headers.
		''' </summary>
		Public Enum TipoVariable
			IntensidadesSismo = 1
			Periodo = 2
		End Enum

		''' <summary>
		''' Bytes that each grid value takes in a file: every variable is kept as a Single.
		''' </summary>
		Public Function TamañoEnBytes(ByVal Tipo As TipoVariable) As Integer
			Return 4
		End Function

	End Module

End Namespace
