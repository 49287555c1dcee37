Namespace WELTEZO.FileTypes

	''' <summary>
	''' ESRI shapefile: geometry (.shp, index .shx) and attributes (.dbf, dBASE III). Names are
	''' given without extension. OpenRead gives access to any record by number (from 1) through
	''' LeeRecordSHP / LeeRecord; OpenCreate, AddRecord and Close write a new one.
	''' </summary>
	Public Class Shape

		Private mvarShp As IO.FileStream
		Private mvarShx As IO.FileStream
		Private mvarDbf As IO.FileStream
		Private mvarTipo As Integer
		''' <summary>
		''' Set only by OpenCreate; it tells Close to rewrite the three headers and append the .dbf
		''' end byte before closing the streams.
		''' </summary>
		Private mvarEscribiendo As Boolean
		' Posicion en el .shp de cada registro
		Private mvarPosiciones As New List(Of Long)
		''' <summary>
		''' Field descriptors in file order; callers count fields from 1, so field K sits at list
		''' index K - 1.
		''' </summary>
		Private mvarCampos As New List(Of DBFFieldDescriptor)
		''' <summary>
		''' When reading, this is the row count from the .dbf header. When writing, AddRecord
		''' increments it per row and Close stores it in the rewritten header.
		''' </summary>
		Private mvarNumRegDBF As Integer
		''' <summary>
		''' The .dbf header length and row length give each row's offset: header + (I - 1) * row
		''' length. The row length includes the one-byte deletion flag.
		''' </summary>
		Private mvarLongCabeceraDBF As Integer
		Private mvarLongRegistroDBF As Integer
		Private mvarRecordSHP As ShapeRecord
		Private mvarRecordDBF As DBFRecord
		' Limites x, y, z, m de lo escrito
		Private mvarMin(3) As Double, mvarMax(3) As Double

		''' <summary>
		''' Code page 1252 is used for .dbf names and values, matching the language byte written by
		''' EscribeCabeceraDBF.
		''' </summary>
		Private Shared ReadOnly Codificacion As Text.Encoding = Text.Encoding.GetEncoding(1252)
		''' <summary>
		''' Invariant culture keeps '.' as the decimal point when numeric fields are parsed and
		''' formatted, whatever the machine's locale.
		''' </summary>
		Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

		Public ReadOnly Property ShapeType() As Integer
			Get
				Return mvarTipo
			End Get
		End Property

		Public ReadOnly Property NumRecords() As Integer
			Get
				Return mvarPosiciones.Count
			End Get
		End Property

		Public ReadOnly Property NumCampos() As Integer
			Get
				Return mvarCampos.Count
			End Get
		End Property

		Public ReadOnly Property Field(ByVal I As Integer) As DBFFieldDescriptor
			Get
				Return mvarCampos(I - 1)
			End Get
		End Property

		Public ReadOnly Property RecordSHP() As ShapeRecord
			Get
				Return mvarRecordSHP
			End Get
		End Property

		Public ReadOnly Property RecordDBF() As DBFRecord
			Get
				Return mvarRecordDBF
			End Get
		End Property

		' Campo por nombre (sin distinguir mayusculas), desde 1; 0 si no esta
		Public Function GetFieldIndex(ByVal Nombre As String) As Integer
			For I As Integer = 1 To NumCampos
				' On duplicate names the first match wins.
				If UCase(mvarCampos(I - 1).Nombre) = UCase(Nombre) Then Return I
			Next
			Return 0
		End Function

#Region "Lectura"

		''' <summary>
		''' Opens BaseName.shp and, when present, BaseName.dbf. False if the .shp is missing or not
		''' a shapefile.
		''' </summary>
		Public Function OpenRead(ByVal BaseName As String) As Boolean
			' Closing first finishes any earlier write and empties the position and field lists
			' before new positions are collected.
			Close()
			If Not IO.File.Exists(BaseName & ".shp") Then Return False
			Try
				mvarShp = New IO.FileStream(BaseName & ".shp", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
				Dim br As New IO.BinaryReader(mvarShp)
				' A file whose first big-endian integer is not 9994 throws; the Catch then closes
				' the streams and returns False.
				If LeeEnteroBE(br) <> 9994 Then Throw New IO.InvalidDataException(BaseName & ".shp")
				mvarShp.Position = 24
				' Offset 24 holds the file length in 16-bit words, so it is doubled to bytes.
				' Capping it at the real stream length keeps an overstated header from driving the
				' scan past the end.
				Dim Fin As Long = System.Math.Min(2L * LeeEnteroBE(br), mvarShp.Length)
				mvarShp.Position = 32
				' The shape type is little-endian, unlike the length fields, so it is read
				' directly.
				mvarTipo = br.ReadInt32
				' Recorre las cabeceras de los registros
				Dim Pos As Long = 100
				' Records start after the 100-byte header, each with an 8-byte header (number,
				' content length in words). For example, a record at 100 with length 10 takes 8 +
				' 20 bytes, so the next one starts at 128.
				Do While Pos + 8 <= Fin
					mvarPosiciones.Add(Pos)
					mvarShp.Position = Pos + 4
					Pos += 8 + 2L * LeeEnteroBE(br)
				Loop

				If IO.File.Exists(BaseName & ".dbf") Then
					mvarDbf = New IO.FileStream(BaseName & ".dbf", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
					Dim bd As New IO.BinaryReader(mvarDbf)
					mvarDbf.Position = 4
					mvarNumRegDBF = bd.ReadInt32
					mvarLongCabeceraDBF = bd.ReadInt16
					mvarLongRegistroDBF = bd.ReadInt16
					mvarDbf.Position = 32
					' Descriptors are 32 bytes each from offset 32; the loop stops at the 0x0D
					' terminator or at the end of the header.
					Do While mvarDbf.Position + 32 <= mvarLongCabeceraDBF
						Dim Desc() As Byte = bd.ReadBytes(32)
						If Desc(0) = &HD Then Exit Do
						Dim Nombre As String = Codificacion.GetString(Desc, 0, 11)
						' The name is 11 zero-padded bytes, cut at the first NUL.
						If Nombre.IndexOf(Chr(0)) >= 0 Then Nombre = Nombre.Substring(0, Nombre.IndexOf(Chr(0)))
						mvarCampos.Add(New DBFFieldDescriptor(Nombre.Trim, Chr(Desc(11)), Desc(16), Desc(17)))
					Loop
				End If
				Return True
			Catch ex As Exception
				' Any failure, such as a bad code or a truncated file, leaves the object closed
				' and empty.
				Close()
				Return False
			End Try
		End Function

		Public Sub LeeRecordSHP(ByVal I As Integer)
			Dim br As New IO.BinaryReader(mvarShp)
			' Records are numbered from 1. The +4 skips the record number, and Fin marks the end
			' of the content from its length in words.
			mvarShp.Position = mvarPosiciones(I - 1) + 4
			Dim Fin As Long = mvarShp.Position + 4 + 2L * LeeEnteroBE(br)
			Dim Tipo As Integer = br.ReadInt32
			Dim R As New ShapeRecord(CType(Tipo, ShapeRecord.ShapeTypes))
			If R.EsPunto Then
				Dim P As New Crisis.Geometry.PointType(br.ReadDouble, br.ReadDouble, 0)
				If R.TieneZ Then P.z = br.ReadDouble
				Dim M As Double = 0
				' The measure is optional, so it is read only if 8 bytes remain before Fin;
				' otherwise it stays 0.
				If R.TieneM And mvarShp.Position + 8 <= Fin Then M = br.ReadDouble
				R.AddPoint(P, M)
			ElseIf Tipo = 3 Or Tipo = 5 Or Tipo = 13 Or Tipo = 15 Or Tipo = 23 Or Tipo = 25 Then
				' Skips the bounding box of four doubles.
				mvarShp.Position += 32
				Dim NP As Integer = br.ReadInt32, N As Integer = br.ReadInt32
				For K As Integer = 1 To NP
					R.Partes.Add(br.ReadInt32)
				Next
				For K As Integer = 1 To N
					R.Puntos.Add(New Crisis.Geometry.PointType(br.ReadDouble, br.ReadDouble, 0))
					' A 0 per point keeps M parallel to Puntos even when the file has no measures.
					R.M.Add(0)
				Next
				If R.TieneZ Then
					' Skips the z range (two doubles) before the z values.
					mvarShp.Position += 16
					For K As Integer = 0 To N - 1
						R.Puntos(K) = New Crisis.Geometry.PointType(R.Puntos(K).x, R.Puntos(K).y, br.ReadDouble)
					Next
				End If
				' Las medidas son opcionales
				If R.TieneM And mvarShp.Position + 16 + 8L * N <= Fin Then
					' Measures are read only when the whole block (range plus 8 bytes per point)
					' fits before Fin.
					mvarShp.Position += 16
					For K As Integer = 0 To N - 1
						R.M(K) = br.ReadDouble
					Next
				End If
			End If
			mvarRecordSHP = R
		End Sub

		''' <summary>
		''' Reads geometry and attributes of record I. The program passes Nothing as Opciones; no
		''' other value is used.
		''' </summary>
		Public Sub LeeRecord(ByVal I As Integer, ByVal Opciones As Object)
			LeeRecordSHP(I)
			mvarRecordDBF = New DBFRecord(True, NumCampos)
			If mvarDbf Is Nothing Or I > mvarNumRegDBF Then Exit Sub
			' Example: with header 97 and row length 21, row 3 starts at 97 + 2 * 21 = 139.
			mvarDbf.Position = mvarLongCabeceraDBF + CLng(I - 1) * mvarLongRegistroDBF
			Dim Reg() As Byte = New IO.BinaryReader(mvarDbf).ReadBytes(mvarLongRegistroDBF)
			mvarRecordDBF.Activo = (Reg(0) <> AscW("*"c))
			' Values start after the flag byte and are laid back to back in descriptor order.
			Dim Pos As Integer = 1
			For K As Integer = 1 To NumCampos
				Dim C As DBFFieldDescriptor = mvarCampos(K - 1)
				Dim Texto As String = Codificacion.GetString(Reg, Pos, C.Longitud)
				Pos += C.Longitud
				Select Case C.Tipo
					Case "N"c, "F"c
						Dim V As Double
						' A blank or unparseable number leaves Valor(K) unset.
						If Double.TryParse(Texto.Trim, Globalization.NumberStyles.Float, Inv, V) Then mvarRecordDBF.Valor(K) = V
					Case "C"c
						' Character fields keep their leading spaces; only the trailing padding is
						' dropped.
						mvarRecordDBF.Valor(K) = Texto.TrimEnd
					Case Else
						mvarRecordDBF.Valor(K) = Texto.Trim
				End Select
			Next
		End Sub

#End Region

#Region "Escritura"

		''' <summary>
		''' Creates Nombre.shp, .shx and .dbf for records of type TipoShape (ESRI code). The
		''' fields are the entries of Campos that are not Nothing (the program leaves slot 0 empty).
		''' </summary>
		Public Sub OpenCreate(ByVal Nombre As String, ByVal TipoShape As Integer, ByVal Campos() As DBFFieldDescriptor)
			Close()
			mvarTipo = TipoShape
			For Each C As DBFFieldDescriptor In Campos
				If C IsNot Nothing Then mvarCampos.Add(C)
			Next
			For K As Integer = 0 To 3
				' Limits start inverted so the first point sets them. Min > Max afterwards means
				' nothing was written.
				mvarMin(K) = Double.MaxValue : mvarMax(K) = Double.MinValue
			Next
			mvarShp = New IO.FileStream(Nombre & ".shp", IO.FileMode.Create, IO.FileAccess.ReadWrite)
			mvarShx = New IO.FileStream(Nombre & ".shx", IO.FileMode.Create, IO.FileAccess.ReadWrite)
			mvarDbf = New IO.FileStream(Nombre & ".dbf", IO.FileMode.Create, IO.FileAccess.ReadWrite)
			mvarEscribiendo = True
			' These zeros reserve the header; Close writes the real one once the length and bounds
			' are known.
			mvarShp.Write(New Byte(99) {}, 0, 100)
			mvarShx.Write(New Byte(99) {}, 0, 100)
			' The header is 32 fixed bytes, 32 per field and 1 terminator, so 2 fields give 97.
			mvarLongCabeceraDBF = 32 + 32 * NumCampos + 1
			mvarLongRegistroDBF = 1
			For Each C As DBFFieldDescriptor In mvarCampos
				mvarLongRegistroDBF += C.Longitud
			Next
			' Written with the count reset by Close (0); Close rewrites it with the final count.
			EscribeCabeceraDBF()
			Dim bw As New IO.BinaryWriter(mvarDbf)
			For Each C As DBFFieldDescriptor In mvarCampos
				Dim Desc(31) As Byte
				Dim Nom() As Byte = Codificacion.GetBytes(C.Nombre)
				' Names are cut to 10 bytes so byte 10 stays zero as terminator.
				Array.Copy(Nom, Desc, System.Math.Min(10, Nom.Length))
				Desc(11) = CByte(AscW(C.Tipo))
				Desc(16) = CByte(C.Longitud)
				Desc(17) = CByte(C.Decimales)
				bw.Write(Desc)
			Next
			bw.Write(CByte(&HD))
			bw.Flush()
		End Sub

		Public Sub AddRecord(ByVal RecDBF As DBFRecord, ByVal RecSHP As ShapeRecord)
			' Contenido del registro del .shp
			Dim ms As New IO.MemoryStream
			Dim bw As New IO.BinaryWriter(ms)
			' The record is rebuilt in the file's type, not RecSHP's, so the layout and the
			' presence of Z and M follow OpenCreate.
			Dim R As New ShapeRecord(CType(mvarTipo, ShapeRecord.ShapeTypes))
			CopiaPartes(RecSHP, R)
			' A record without points is written as the bare type code 0.
			If R.Puntos.Count = 0 Then
				bw.Write(0)
			ElseIf R.EsPunto Then
				' Point types write only the first point.
				bw.Write(mvarTipo)
				Dim P As Crisis.Geometry.PointType = R.Puntos(0)
				bw.Write(P.x) : bw.Write(P.y)
				If R.TieneZ Then bw.Write(P.z)
				If R.TieneM Then bw.Write(R.M(0))
			Else
				bw.Write(mvarTipo)
				Dim Min() As Double = {Double.MaxValue, Double.MaxValue, Double.MaxValue, Double.MaxValue}
				Dim Max() As Double = {Double.MinValue, Double.MinValue, Double.MinValue, Double.MinValue}
				Limites(R, Min, Max)
				' Box order: xmin, ymin, xmax, ymax.
				bw.Write(Min(0)) : bw.Write(Min(1)) : bw.Write(Max(0)) : bw.Write(Max(1))
				bw.Write(R.Partes.Count) : bw.Write(R.Puntos.Count)
				For Each K As Integer In R.Partes
					bw.Write(K)
				Next
				For Each P As Crisis.Geometry.PointType In R.Puntos
					bw.Write(P.x) : bw.Write(P.y)
				Next
				If R.TieneZ Then
					bw.Write(Min(2)) : bw.Write(Max(2))
					For Each P As Crisis.Geometry.PointType In R.Puntos
						bw.Write(P.z)
					Next
				End If
				If R.TieneM Then
					bw.Write(Min(3)) : bw.Write(Max(3))
					For Each M As Double In R.M
						bw.Write(M)
					Next
				End If
			End If
			' The file-wide bounds always take z and m, even for types without them.
			Limites(R, mvarMin, mvarMax)
			bw.Flush()
			Dim Contenido() As Byte = ms.ToArray

			' The position is taken before writing; the .shx stores it halved, as a word offset.
			mvarPosiciones.Add(mvarShp.Position)
			Dim ws As New IO.BinaryWriter(mvarShp)
			EscribeEnteroBE(ws, mvarPosiciones.Count)
			' Content is made only of 4- and 8-byte values, so its byte length is even and halving
			' gives exact words.
			EscribeEnteroBE(ws, Contenido.Length \ 2)
			ws.Write(Contenido)
			ws.Flush()
			Dim wx As New IO.BinaryWriter(mvarShx)
			EscribeEnteroBE(wx, CInt(mvarPosiciones(mvarPosiciones.Count - 1) \ 2))
			EscribeEnteroBE(wx, Contenido.Length \ 2)
			wx.Flush()

			' Fila del .dbf
			Dim wd As New IO.BinaryWriter(mvarDbf)
			wd.Write(CByte(AscW(If(RecDBF.Activo, " "c, "*"c))))
			For K As Integer = 1 To NumCampos
				Dim V As Object = Nothing
				' Fields beyond RecDBF.Valor's upper bound are written as blanks.
				If K <= UBound(RecDBF.Valor) Then V = RecDBF.Valor(K)
				wd.Write(Codificacion.GetBytes(TextoCampo(mvarCampos(K - 1), V)))
			Next
			wd.Flush()
			mvarNumRegDBF += 1
		End Sub

		' Puntos por partes; los anillos de un poligono se cierran, y uno solo va en sentido horario
		Private Shared Sub CopiaPartes(ByVal Origen As ShapeRecord, ByVal Destino As ShapeRecord)
			For J As Integer = 1 To Origen.NumParts
				Dim N As Integer = Origen.NumPointsOfPart(J)
				' Empty parts are dropped.
				If N = 0 Then Continue For
				Dim Inicio As Integer = Origen.Partes(J - 1)
				Dim Pts As List(Of Crisis.Geometry.PointType) = Origen.Puntos.GetRange(Inicio, N)
				Dim Ms As List(Of Double) = Origen.M.GetRange(Inicio, N)
				If Destino.EsPoligono Then
					' An open ring is closed by repeating its first point and measure.
					If Pts(0).x <> Pts(N - 1).x Or Pts(0).y <> Pts(N - 1).y Then
						Pts.Add(Pts(0)) : Ms.Add(Ms(0))
					End If
					' Area2 is twice the signed area by the shoelace sum, positive when
					' counterclockwise. For example, the closed square (0,0),(1,0),(1,1),(0,1)
					' gives 2, so a single-ring polygon like it is reversed to clockwise. Rings of
					' multi-part polygons keep their order.
					Dim Area2 As Double = 0
					For K As Integer = 0 To Pts.Count - 2
						Area2 += Pts(K).x * Pts(K + 1).y - Pts(K + 1).x * Pts(K).y
					Next
					If Origen.NumParts = 1 And Area2 > 0 Then Pts.Reverse() : Ms.Reverse()
				End If
				' Part starts are 0-based indexes into the concatenated point list.
				Destino.Partes.Add(Destino.Puntos.Count)
				Destino.Puntos.AddRange(Pts)
				Destino.M.AddRange(Ms)
			Next
		End Sub

		' Amplia Min y Max (x, y, z, m) con los puntos de R
		Private Shared Sub Limites(ByVal R As ShapeRecord, ByVal Min() As Double, ByVal Max() As Double)
			For K As Integer = 0 To R.Puntos.Count - 1
				' This needs M to have as many entries as Puntos.
				Dim V() As Double = {R.Puntos(K).x, R.Puntos(K).y, R.Puntos(K).z, R.M(K)}
				For C As Integer = 0 To 3
					Min(C) = System.Math.Min(Min(C), V(C))
					Max(C) = System.Math.Max(Max(C), V(C))
				Next
			Next
		End Sub

		' Valor de un campo con su longitud: numeros a la derecha, texto a la izquierda
		Private Shared Function TextoCampo(ByVal C As DBFFieldDescriptor, ByVal V As Object) As String
			Dim S As String = ""
			If C.Tipo = "N"c Or C.Tipo = "F"c Then
				If V IsNot Nothing AndAlso Not IsDBNull(V) Then
					' Menos decimales si no cabe; asteriscos si ni asi cabe
					For D As Integer = C.Decimales To 0 Step -1
						S = CDbl(V).ToString("F" & D, Inv)
						If S.Length <= C.Longitud Then Exit For
					Next
					If S.Length > C.Longitud Then S = New String("*"c, C.Longitud)
				End If
				' A missing number becomes all spaces.
				Return S.PadLeft(C.Longitud)
			End If
			If V IsNot Nothing AndAlso Not IsDBNull(V) Then S = CStr(V)
			' Text is padded or cut to the field length.
			Return S.PadRight(C.Longitud).Substring(0, C.Longitud)
		End Function

		Private Sub EscribeCabeceraDBF()
			Dim bw As New IO.BinaryWriter(mvarDbf)
			mvarDbf.Position = 0
			bw.Write(CByte(3))
			' The date is written as year minus 1900, then month and day.
			bw.Write(CByte(Now.Year - 1900)) : bw.Write(CByte(Now.Month)) : bw.Write(CByte(Now.Day))
			bw.Write(mvarNumRegDBF)
			bw.Write(CShort(mvarLongCabeceraDBF))
			bw.Write(CShort(mvarLongRegistroDBF))
			Dim Resto(19) As Byte
			Resto(17) = &H57        ' Codigo de idioma: ANSI 1252
			bw.Write(Resto)
			bw.Flush()
		End Sub

		' Cabecera de 100 bytes del .shp y del .shx
		Private Sub EscribeCabeceraSHP(ByVal fs As IO.FileStream)
			' The length is taken before seeking, so the header records the whole file, in words.
			Dim Largo As Long = fs.Length
			fs.Position = 0
			Dim bw As New IO.BinaryWriter(fs)
			EscribeEnteroBE(bw, 9994)
			bw.Write(New Byte(19) {})
			EscribeEnteroBE(bw, CInt(Largo \ 2))
			bw.Write(1000)
			bw.Write(mvarTipo)
			' Min > Max only if no points were added; all bounds are then written as 0.
			Dim Vacio As Boolean = mvarMin(0) > mvarMax(0)
			For Each K As Integer In New Integer() {0, 1}
				bw.Write(If(Vacio, 0.0, mvarMin(K)))
			Next
			For Each K As Integer In New Integer() {0, 1}
				bw.Write(If(Vacio, 0.0, mvarMax(K)))
			Next
			' After the x-y box come zmin, zmax, mmin, mmax.
			For Each K As Integer In New Integer() {2, 3}
				bw.Write(If(Vacio, 0.0, mvarMin(K)))
				bw.Write(If(Vacio, 0.0, mvarMax(K)))
			Next
			bw.Flush()
		End Sub

#End Region

		''' <summary>
		''' Ends a read or a write; a write gets its final headers here.
		''' </summary>
		Public Sub Close()
			If mvarEscribiendo Then
				EscribeCabeceraSHP(mvarShp)
				EscribeCabeceraSHP(mvarShx)
				EscribeCabeceraDBF()
				' Header writing left the stream near its start, so it seeks to the end before the
				' 0x1A end byte.
				mvarDbf.Seek(0, IO.SeekOrigin.End)
				mvarDbf.WriteByte(&H1A)
			End If
			For Each fs As IO.FileStream In New IO.FileStream() {mvarShp, mvarShx, mvarDbf}
				If fs IsNot Nothing Then fs.Close()
			Next
			' These resets let the same object be opened again; OpenCreate re-initializes the
			' limits.
			mvarShp = Nothing : mvarShx = Nothing : mvarDbf = Nothing
			mvarEscribiendo = False
			mvarPosiciones.Clear()
			mvarCampos.Clear()
			mvarNumRegDBF = 0
			mvarTipo = 0
		End Sub

		Private Shared Function LeeEnteroBE(ByVal br As IO.BinaryReader) As Integer
			Dim B() As Byte = br.ReadBytes(4)
			' Shapefile codes and lengths are big-endian; the bytes are reversed before
			' BitConverter converts them.
			Array.Reverse(B)
			Return BitConverter.ToInt32(B, 0)
		End Function

		Private Shared Sub EscribeEnteroBE(ByVal bw As IO.BinaryWriter, ByVal V As Integer)
			Dim B() As Byte = BitConverter.GetBytes(V)
			Array.Reverse(B)
			bw.Write(B)
		End Sub

	End Class

End Namespace
