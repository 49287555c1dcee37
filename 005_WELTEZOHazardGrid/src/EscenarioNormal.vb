Imports Crisis.Geometry
Imports WELTEZO.FileTypes

''' <summary>
''' Scenario given as one regular grid per intensity and moment, mvarGrids(1..NumIntensities,
''' 1..NumMoments). File layout: name (String), frequency (Double), then for each intensity and
''' each moment a grid header followed by its Nx * Ny values (ModGRN.Write).
''' </summary>
Public Class EscenarioNormal

	Public Nombre As String = ""
	Public Frecuencia As Double
	Public mvarGrids(,) As ModGRN

	Public Sub New()
		ReDim mvarGrids(0, 0)
	End Sub

	Public ReadOnly Property NumIntensities As Integer
		Get
			Return UBound(mvarGrids, 1)
		End Get
	End Property

	Public ReadOnly Property NumMoments As Integer
		Get
			Return UBound(mvarGrids, 2)
		End Get
	End Property

	Public Sub Write(ByVal fs As IO.FileStream)
		Dim bw As New IO.BinaryWriter(fs)
		bw.Write(Nombre)
		bw.Write(Frecuencia)
		For i As Integer = 1 To NumIntensities
			For j As Integer = 1 To NumMoments
				mvarGrids(i, j).Write(fs)
			Next
		Next
		bw.Flush()
	End Sub

	Public Sub Read(ByVal fs As IO.FileStream, ByVal tipo As Enumeraciones.TipoVariable, ByVal numInt As Integer, ByVal numMom As Integer)
		Dim br As New IO.BinaryReader(fs)
		Nombre = br.ReadString
		Frecuencia = br.ReadDouble
		ReDim mvarGrids(numInt, numMom)
		For i As Integer = 1 To numInt
			For j As Integer = 1 To numMom
				Dim g As New ModGRN(tipo)
				g.Read(fs)
				mvarGrids(i, j) = g
			Next
		Next
	End Sub

	Public Sub Close()
		Nombre = ""
		Frecuencia = 0
		ReDim mvarGrids(0, 0)
	End Sub

End Class
