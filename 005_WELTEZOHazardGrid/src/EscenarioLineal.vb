Imports Crisis.Geometry
Imports Crisis.Graph2
Imports WELTEZO.FileTypes

''' <summary>
''' Scenario of scattered points laid out in sections of NumPuntosPorSeccion points each (point
''' k of section s is number (s - 1) * NumPuntosPorSeccion + k, from 1). Consecutive sections
''' make quadrilaterals split in two triangles, in which values are interpolated linearly.
''' File layout: name (String), frequency (Double), grid header of intensity 1 moment 1 (bounds
''' of the points; Nx points per section, Ny sections), NumPuntos and NumPuntosPorSeccion
''' (Int32), x and y of every point (Double pairs), then the values (Double) for each intensity,
''' each moment, each point.
''' </summary>
Public Class EscenarioLineal

	Private mvarNumInt, mvarNumMom As Integer
	Private mvarNombre As String = ""
	Private mvarFrecuencia As Double
	Private mvarNumPuntos, mvarPorSeccion As Integer
	Private mvarX(), mvarY() As Double
	Private mvarZ(,,) As Double
	Private mvarCabeceras(,) As GridHeader

	Public Sub New(ByVal numInt As Integer, ByVal numMom As Integer)
		mvarNumInt = numInt
		mvarNumMom = numMom
	End Sub

	''' <summary>
	''' x, y from index 1; z(point, intensity, moment) from index 1.
	''' </summary>
	Public Sub New(ByVal x() As Double, ByVal y() As Double, ByVal z(,,) As Double, ByVal nPorSeccion As Integer, ByVal frec As Double, ByVal nombre As String)
		mvarNumPuntos = UBound(x)
		mvarNumInt = UBound(z, 2)
		mvarNumMom = UBound(z, 3)
		mvarPorSeccion = nPorSeccion
		mvarFrecuencia = frec
		mvarNombre = nombre
		mvarX = CType(x.Clone, Double())
		mvarY = CType(y.Clone, Double())
		mvarZ = CType(z.Clone, Double(,,))
		HazCabeceras()
	End Sub

	Public ReadOnly Property Name As String
		Get
			Return mvarNombre
		End Get
	End Property

	Public ReadOnly Property Frecuencia As Double
		Get
			Return mvarFrecuencia
		End Get
	End Property

	Public ReadOnly Property NumPuntos As Integer
		Get
			Return mvarNumPuntos
		End Get
	End Property

	Public ReadOnly Property NumPuntosPorSeccion As Integer
		Get
			Return mvarPorSeccion
		End Get
	End Property

	Public ReadOnly Property ArregloX As Double()
		Get
			Return mvarX
		End Get
	End Property

	Public ReadOnly Property ArregloY As Double()
		Get
			Return mvarY
		End Get
	End Property

	Default Public ReadOnly Property Valor(ByVal punto As Integer, ByVal intensidad As Integer, ByVal momento As Integer) As Double
		Get
			Return mvarZ(punto, intensidad, momento)
		End Get
	End Property

	Public Function CurrentScenarioHeader(ByVal intensidad As Integer, ByVal momento As Integer) As GridHeader
		Return mvarCabeceras(intensidad, momento)
	End Function

	' Bounds of the points and range of each intensity and moment.
	Private Sub HazCabeceras()
		ReDim mvarCabeceras(mvarNumInt, mvarNumMom)
		For i As Integer = 1 To mvarNumInt
			For j As Integer = 1 To mvarNumMom
				Dim gh As New GridHeader
				gh.Nx = mvarPorSeccion
				gh.Ny = mvarNumPuntos \ Math.Max(mvarPorSeccion, 1)
				gh.Xlo = Double.MaxValue : gh.Ylo = Double.MaxValue : gh.Zlo = Double.MaxValue
				gh.Xhi = Double.MinValue : gh.Yhi = Double.MinValue : gh.Zhi = Double.MinValue
				For k As Integer = 1 To mvarNumPuntos
					gh.Xlo = Math.Min(gh.Xlo, mvarX(k)) : gh.Xhi = Math.Max(gh.Xhi, mvarX(k))
					gh.Ylo = Math.Min(gh.Ylo, mvarY(k)) : gh.Yhi = Math.Max(gh.Yhi, mvarY(k))
					gh.Zlo = Math.Min(gh.Zlo, mvarZ(k, i, j)) : gh.Zhi = Math.Max(gh.Zhi, mvarZ(k, i, j))
				Next
				mvarCabeceras(i, j) = gh
			Next
		Next
	End Sub

	Public Sub Write(ByVal fs As IO.FileStream)
		Dim bw As New IO.BinaryWriter(fs)
		bw.Write(mvarNombre)
		bw.Write(mvarFrecuencia)
		mvarCabeceras(1, 1).Write(bw)
		bw.Write(mvarNumPuntos)
		bw.Write(mvarPorSeccion)
		For k As Integer = 1 To mvarNumPuntos
			bw.Write(mvarX(k))
			bw.Write(mvarY(k))
		Next
		For i As Integer = 1 To mvarNumInt
			For j As Integer = 1 To mvarNumMom
				For k As Integer = 1 To mvarNumPuntos
					bw.Write(mvarZ(k, i, j))
				Next
			Next
		Next
		bw.Flush()
	End Sub

	''' <summary>
	''' Reads name, frequency and sizes of the scenario at the stream position and returns its
	''' length in bytes.
	''' </summary>
	Public Function GetLengthNextScenario(ByVal fs As IO.FileStream) As Long
		Dim pos0 As Long = fs.Position
		Dim br As New IO.BinaryReader(fs)
		mvarNombre = br.ReadString
		mvarFrecuencia = br.ReadDouble
		GridHeader.Read(fs)
		Dim n As Integer = br.ReadInt32
		br.ReadInt32()
		Return fs.Position - pos0 + 16L * n + 8L * n * mvarNumInt * mvarNumMom
	End Function

	Public Sub Read(ByVal fs As IO.FileStream, ByVal numInt As Integer, ByVal numMom As Integer)
		Dim br As New IO.BinaryReader(fs)
		mvarNumInt = numInt
		mvarNumMom = numMom
		mvarNombre = br.ReadString
		mvarFrecuencia = br.ReadDouble
		GridHeader.Read(fs)
		mvarNumPuntos = br.ReadInt32
		mvarPorSeccion = br.ReadInt32
		ReDim mvarX(mvarNumPuntos), mvarY(mvarNumPuntos), mvarZ(mvarNumPuntos, numInt, numMom)
		For k As Integer = 1 To mvarNumPuntos
			mvarX(k) = br.ReadDouble
			mvarY(k) = br.ReadDouble
		Next
		For i As Integer = 1 To numInt
			For j As Integer = 1 To numMom
				For k As Integer = 1 To mvarNumPuntos
					mvarZ(k, i, j) = br.ReadDouble
				Next
			Next
		Next
		HazCabeceras()
	End Sub

	Public Sub Close()
		mvarNombre = ""
		mvarFrecuencia = 0
		mvarNumPuntos = 0
		mvarX = Nothing
		mvarY = Nothing
		mvarZ = Nothing
		mvarCabeceras = Nothing
	End Sub

	''' <summary>
	''' Value at p interpolated in the triangle of the sections that contains it; NaN when no
	''' triangle does.
	''' </summary>
	Public Function GetZValueTriangular(ByVal p As PointType, ByVal intensidad As Integer, ByVal momento As Integer) As Double
		If mvarPorSeccion < 2 Then Return Double.NaN
		Dim nSec As Integer = mvarNumPuntos \ mvarPorSeccion
		For s As Integer = 1 To nSec - 1
			For k As Integer = 1 To mvarPorSeccion - 1
				Dim a As Integer = (s - 1) * mvarPorSeccion + k
				Dim c As Integer = a + mvarPorSeccion
				Dim z As Double = EnTriangulo(p, a, a + 1, c, intensidad, momento)
				If Double.IsNaN(z) Then z = EnTriangulo(p, a + 1, c + 1, c, intensidad, momento)
				If Not Double.IsNaN(z) Then Return z
			Next
		Next
		Return Double.NaN
	End Function

	' Linear interpolation with barycentric weights, NaN outside the triangle a, b, c.
	Private Function EnTriangulo(ByVal p As PointType, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal i As Integer, ByVal j As Integer) As Double
		Const Tol As Double = 0.000000001
		Dim det As Double = (mvarY(b) - mvarY(c)) * (mvarX(a) - mvarX(c)) + (mvarX(c) - mvarX(b)) * (mvarY(a) - mvarY(c))
		If det = 0 Then Return Double.NaN
		Dim la As Double = ((mvarY(b) - mvarY(c)) * (p.x - mvarX(c)) + (mvarX(c) - mvarX(b)) * (p.y - mvarY(c))) / det
		Dim lb As Double = ((mvarY(c) - mvarY(a)) * (p.x - mvarX(c)) + (mvarX(a) - mvarX(c)) * (p.y - mvarY(c))) / det
		Dim lc As Double = 1 - la - lb
		If la < -Tol Or lb < -Tol Or lc < -Tol Then Return Double.NaN
		Return la * mvarZ(a, i, j) + lb * mvarZ(b, i, j) + lc * mvarZ(c, i, j)
	End Function

	Public Sub DrawBitMap(ByVal g As GraficaWELTEZO, ByVal intensidad As Integer, ByVal momento As Integer, ByVal ce As ColorStructure)
		Dim gh As GridHeader = mvarCabeceras(intensidad, momento)
		AMEGeneral.Pinta(g, ce, gh.Zlo, gh.Zhi, Function(p) GetZValueTriangular(p, intensidad, momento))
	End Sub

End Class
