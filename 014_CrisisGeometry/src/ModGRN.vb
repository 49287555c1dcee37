Namespace WELTEZO.FileTypes

	''' <summary>
	''' Regular grid of values kept in memory, read from and written to a Surfer 6 binary grid
	''' (GridHeader). Nodes are indexed from 1: node (1, 1) is at (Xlo, Ylo), node (Nx, Ny) at
	''' (Xhi, Yhi). A Structure: a field declared without New is ready to read a file.
	''' </summary>
	Public Structure ModGRN

		Private mvarHeader As GridHeader
		Private mvarZ(,) As Single
		Private mvarTipo As Enumeraciones.TipoVariable

		Public Sub New(ByVal Tipo As Enumeraciones.TipoVariable)
			mvarTipo = Tipo
		End Sub

		''' <summary>
		''' An empty grid (values 0) of Nx by Ny nodes. SetZValue widens Zlo and Zhi, so they can
		''' start at 1E+20 and -1E+20.
		''' </summary>
		Public Sub New(ByVal Tipo As Enumeraciones.TipoVariable, ByVal Nx As Integer, ByVal Ny As Integer,
					   ByVal Xlo As Double, ByVal Xhi As Double, ByVal Ylo As Double, ByVal Yhi As Double,
					   ByVal Zlo As Double, ByVal Zhi As Double)
			mvarTipo = Tipo
			mvarHeader = New GridHeader
			mvarHeader.Nx = Nx : mvarHeader.Ny = Ny
			mvarHeader.Xlo = Xlo : mvarHeader.Xhi = Xhi
			mvarHeader.Ylo = Ylo : mvarHeader.Yhi = Yhi
			mvarHeader.Zlo = Zlo : mvarHeader.Zhi = Zhi
			ReDim mvarZ(Nx - 1, Ny - 1)
		End Sub

		Public ReadOnly Property MyGridHeader() As GridHeader
			Get
				Return mvarHeader
			End Get
		End Property

		Public ReadOnly Property Nx() As Integer
			Get
				Return mvarHeader.Nx
			End Get
		End Property

		Public ReadOnly Property Ny() As Integer
			Get
				Return mvarHeader.Ny
			End Get
		End Property

		Public ReadOnly Property Xlo() As Double
			Get
				Return mvarHeader.Xlo
			End Get
		End Property

		Public ReadOnly Property Xhi() As Double
			Get
				Return mvarHeader.Xhi
			End Get
		End Property

		Public ReadOnly Property Ylo() As Double
			Get
				Return mvarHeader.Ylo
			End Get
		End Property

		Public ReadOnly Property Yhi() As Double
			Get
				Return mvarHeader.Yhi
			End Get
		End Property

		Public ReadOnly Property Zlo() As Double
			Get
				Return mvarHeader.Zlo
			End Get
		End Property

		Public ReadOnly Property Zhi() As Double
			Get
				Return mvarHeader.Zhi
			End Get
		End Property

		Public ReadOnly Property Dx() As Double
			Get
				Return mvarHeader.Dx
			End Get
		End Property

		Public ReadOnly Property Dy() As Double
			Get
				Return mvarHeader.Dy
			End Get
		End Property

		Public Function InsideGrid(ByVal P As Crisis.Geometry.PointType) As Boolean
			If mvarHeader Is Nothing Then Return False
			Return mvarHeader.InsideGrid(P)
		End Function

		Public Function GetZ(ByVal Ix As Integer, ByVal Jy As Integer) As Single
			Return mvarZ(Ix - 1, Jy - 1)
		End Function

		Public Sub SetZValue(ByVal Ix As Integer, ByVal Jy As Integer, ByVal Z As Double)
			mvarZ(Ix - 1, Jy - 1) = CSng(Z)
			If Z < mvarHeader.Zlo Then mvarHeader.Zlo = Z
			If Z > mvarHeader.Zhi Then mvarHeader.Zhi = Z
		End Sub

		Public Function GetCoordinates(ByVal Ix As Integer, ByVal Jy As Integer) As Crisis.Geometry.PointType
			Return New Crisis.Geometry.PointType(Xlo + (Ix - 1) * Dx, Ylo + (Jy - 1) * Dy, 0)
		End Function

		''' <summary>
		''' Node indices (from 1) for a point; (-1, -1) outside the grid. VecinoMasCercano, Nearest,
		''' Cercania and Indices give the nearest node; the other modes give the lower-left node of
		''' the cell that holds the point (at most Nx - 1, Ny - 1).
		''' </summary>
		Public Function SacaIndices(ByVal P As Crisis.Geometry.PointType, ByVal Tipo As TipoInterpolacion) As System.Drawing.Point
			If Not InsideGrid(P) Then Return New System.Drawing.Point(-1, -1)
			Dim Cercano As Boolean = (Tipo = TipoInterpolacion.VecinoMasCercano Or Tipo = TipoInterpolacion.Cercania Or Tipo = TipoInterpolacion.Indices)
			Return New System.Drawing.Point(Indice(P.x, Xlo, Dx, Nx, Cercano), Indice(P.y, Ylo, Dy, Ny, Cercano))
		End Function

		Private Shared Function Indice(ByVal X As Double, ByVal X0 As Double, ByVal D As Double, ByVal N As Integer, ByVal Cercano As Boolean) As Integer
			If D = 0 Then Return 1
			Dim K As Integer
			If Cercano Then
				K = CInt((X - X0) / D) + 1
				If K > N Then K = N
			Else
				K = Int((X - X0) / D) + 1
				If K > N - 1 Then K = N - 1
			End If
			If K < 1 Then K = 1
			Return K
		End Function

		''' <summary>
		''' Value at a point; NaN outside the grid. Bilineal (and Igualmente_Espaciados) weighs the
		''' four nodes of the cell, Bicubica the sixteen around it (cubic convolution), the other
		''' modes take the nearest node.
		''' </summary>
		Public Function GetZValue(ByVal P As Crisis.Geometry.PointType, Optional ByVal Tipo As TipoInterpolacion = TipoInterpolacion.Bilineal) As Double
			If Not InsideGrid(P) Then Return Double.NaN
			Select Case Tipo
				Case TipoInterpolacion.Bilineal, TipoInterpolacion.Igualmente_Espaciados, TipoInterpolacion.Bicubica
					Dim C As System.Drawing.Point = SacaIndices(P, TipoInterpolacion.Bilineal)
					If Nx < 2 Or Ny < 2 Then Return GetZ(C.X, C.Y)
					' Fractions of the cell, 0 at its lower-left node
					Dim Tx As Double = (P.x - Xlo) / Dx - (C.X - 1)
					Dim Ty As Double = (P.y - Ylo) / Dy - (C.Y - 1)
					If Tipo = TipoInterpolacion.Bicubica Then
						Dim Suma As Double = 0
						For J As Integer = -1 To 2
							Dim Fila As Double = 0
							For I As Integer = -1 To 2
								Fila += PesoCubico(Tx - I) * Nodo(C.X + I, C.Y + J)
							Next
							Suma += PesoCubico(Ty - J) * Fila
						Next
						Return Suma
					End If
					Return (1 - Tx) * (1 - Ty) * GetZ(C.X, C.Y) + Tx * (1 - Ty) * GetZ(C.X + 1, C.Y) +
						   Tx * Ty * GetZ(C.X + 1, C.Y + 1) + (1 - Tx) * Ty * GetZ(C.X, C.Y + 1)
				Case Else
					Dim C As System.Drawing.Point = SacaIndices(P, TipoInterpolacion.VecinoMasCercano)
					Return GetZ(C.X, C.Y)
			End Select
		End Function

		' Node value with the indices held inside the grid (edge nodes repeat outward)
		Private Function Nodo(ByVal Ix As Integer, ByVal Jy As Integer) As Double
			Return GetZ(System.Math.Max(1, System.Math.Min(Nx, Ix)), System.Math.Max(1, System.Math.Min(Ny, Jy)))
		End Function

		' Cubic convolution kernel (a = -0.5) at distance S from a node
		Private Shared Function PesoCubico(ByVal S As Double) As Double
			S = System.Math.Abs(S)
			If S <= 1 Then Return 1.5 * S ^ 3 - 2.5 * S ^ 2 + 1
			If S < 2 Then Return -0.5 * S ^ 3 + 2.5 * S ^ 2 - 4 * S + 2
			Return 0
		End Function

		Public Sub Clear()
			mvarHeader = Nothing
			mvarZ = Nothing
		End Sub

		Public Sub ReadGRNFromFile(ByVal FileName As String)
			Using fs As New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
				Read(fs)
			End Using
		End Sub

		Public Sub WriteToFile(ByVal FileName As String, ByVal Version As VersionesGRNSoportadas)
			Using fs As New IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)
				Write(fs)
			End Using
		End Sub

		''' <summary>
		''' Reads a grid (header and values) at the current position of a stream, as the AME files
		''' hold them.
		''' </summary>
		Public Sub Read(ByVal fs As IO.Stream)
			mvarHeader = GridHeader.Read(fs)
			ReDim mvarZ(Nx - 1, Ny - 1)
			Dim br As New IO.BinaryReader(fs)
			For J As Integer = 0 To Ny - 1
				For I As Integer = 0 To Nx - 1
					mvarZ(I, J) = br.ReadSingle
				Next
			Next
		End Sub

		Public Sub Write(ByVal fs As IO.Stream)
			Dim bw As New IO.BinaryWriter(fs)
			mvarHeader.Write(bw)
			For J As Integer = 0 To Ny - 1
				For I As Integer = 0 To Nx - 1
					bw.Write(mvarZ(I, J))
				Next
			Next
			bw.Flush()
		End Sub

	End Structure

End Namespace
