Namespace WELTEZO.FileTypes

	''' <summary>
	''' Header of a Surfer 6 binary grid: the signature "DSBB", the node counts Nx and Ny (Int16),
	''' then Xlo, Xhi, Ylo, Yhi, Zlo, Zhi (Double): 56 bytes. The Nx * Ny Single values follow, row
	''' by row from Ylo, with X changing fastest.
	''' </summary>
	Public Class GridHeader

		Public Nx As Integer
		Public Ny As Integer
		Public Xlo As Double
		Public Xhi As Double
		Public Ylo As Double
		Public Yhi As Double
		Public Zlo As Double
		Public Zhi As Double

		Private Const Firma As String = "DSBB"

		Public ReadOnly Property HeaderLength() As Long
			Get
				Return 56
			End Get
		End Property

		''' <summary>
		''' Reads a header at the current position of the stream, which is left on the first value.
		''' </summary>
		Public Shared Function Read(ByVal fs As IO.Stream) As GridHeader
			Dim br As New IO.BinaryReader(fs)
			Dim Sig As String = System.Text.Encoding.ASCII.GetString(br.ReadBytes(4))
			If Sig <> Firma Then Throw New IO.InvalidDataException("Not a binary grid (DSBB): " & Sig)
			Dim GH As New GridHeader
			GH.Nx = br.ReadInt16
			GH.Ny = br.ReadInt16
			GH.Xlo = br.ReadDouble
			GH.Xhi = br.ReadDouble
			GH.Ylo = br.ReadDouble
			GH.Yhi = br.ReadDouble
			GH.Zlo = br.ReadDouble
			GH.Zhi = br.ReadDouble
			Return GH
		End Function

		Public Sub Write(ByVal bw As IO.BinaryWriter)
			bw.Write(System.Text.Encoding.ASCII.GetBytes(Firma))
			bw.Write(CShort(Nx))
			bw.Write(CShort(Ny))
			bw.Write(Xlo)
			bw.Write(Xhi)
			bw.Write(Ylo)
			bw.Write(Yhi)
			bw.Write(Zlo)
			bw.Write(Zhi)
		End Sub

		' Node spacing; 0 for a single node
		Public ReadOnly Property Dx() As Double
			Get
				If Nx > 1 Then Return (Xhi - Xlo) / (Nx - 1) Else Return 0
			End Get
		End Property

		Public ReadOnly Property Dy() As Double
			Get
				If Ny > 1 Then Return (Yhi - Ylo) / (Ny - 1) Else Return 0
			End Get
		End Property

		' Edges count as inside
		Public Function InsideGrid(ByVal P As Crisis.Geometry.PointType) As Boolean
			Return P.x >= Xlo And P.x <= Xhi And P.y >= Ylo And P.y <= Yhi
		End Function

		Public Function ToBoundingBox() As Crisis.Geometry.BoundingBox
			Dim BB As New Crisis.Geometry.BoundingBox
			BB.Xmin = Xlo
			BB.Xmax = Xhi
			BB.Ymin = Ylo
			BB.Ymax = Yhi
			Return BB
		End Function

		Public Function SuperClon() As GridHeader
			Return CType(Me.MemberwiseClone, GridHeader)
		End Function

	End Class

End Namespace
