' Part of the stand-in for the OLE DB provider ACE/Jet (see OleDbConnection.vb): the dBASE IV ISAM.
' Reads and writes .dbf files in the dBASE III/IV layout (no memo files). As with Jet, character
' fields come back without trailing blanks, numeric fields as Double, deleted records are skipped.
Imports System.Globalization
Imports System.IO
Imports System.Text

Friend Module ArchivoDBF

    Private ReadOnly Cultura As CultureInfo = CultureInfo.InvariantCulture

    Private Function Codigo() As Encoding
        Try
            Return Encoding.GetEncoding(1252)
        Catch
            Return Encoding.GetEncoding(28591)
        End Try
    End Function

    Public Function Leer(Archivo As String, Nombre As String) As DataTable
        Dim Tabla As New DataTable(Nombre)
        Dim Cod As Encoding = Codigo()
        Dim Tipos As New List(Of Char), Anchos As New List(Of Integer)
        Using Lector As New BinaryReader(New FileStream(Archivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Lector.ReadBytes(4)
            Dim NumReg As Integer = Lector.ReadInt32()
            Dim LargoCab As Integer = Lector.ReadUInt16()
            Dim LargoReg As Integer = Lector.ReadUInt16()
            Lector.ReadBytes(20)
            Do While Lector.BaseStream.Position + 32 <= LargoCab
                Dim Desc() As Byte = Lector.ReadBytes(32)
                If Desc(0) = &HD Then Exit Do
                Dim Nom As String = Cod.GetString(Desc, 0, 11)
                If Nom.IndexOf(ChrW(0)) >= 0 Then Nom = Nom.Substring(0, Nom.IndexOf(ChrW(0)))
                Dim Tipo As Char = Char.ToUpper(ChrW(Desc(11)))
                Tipos.Add(Tipo) : Anchos.Add(Desc(16))
                Select Case Tipo
                    Case "N"c, "F"c : Tabla.Columns.Add(Nom.Trim(), GetType(Double))
                    Case "D"c : Tabla.Columns.Add(Nom.Trim(), GetType(Date))
                    Case "L"c : Tabla.Columns.Add(Nom.Trim(), GetType(Boolean))
                    Case Else : Tabla.Columns.Add(Nom.Trim(), GetType(String))
                End Select
            Loop
            Lector.BaseStream.Position = LargoCab
            Tabla.BeginLoadData()
            For r As Integer = 1 To NumReg
                Dim Reg() As Byte = Lector.ReadBytes(LargoReg)
                If Reg.Length < LargoReg Then Exit For
                If Reg(0) = AscW("*"c) Then Continue For
                Dim Valores(Tipos.Count - 1) As Object, P As Integer = 1
                For c As Integer = 0 To Tipos.Count - 1
                    Valores(c) = Valor(Cod.GetString(Reg, P, Anchos(c)), Tipos(c))
                    P += Anchos(c)
                Next
                Tabla.Rows.Add(Valores)
            Next
            Tabla.EndLoadData()
        End Using
        Tabla.AcceptChanges()
        Return Tabla
    End Function

    Private Function Valor(Texto As String, Tipo As Char) As Object
        Dim T As String = Texto.Trim(" "c, ChrW(0))
        Select Case Tipo
            Case "N"c, "F"c
                Dim D As Double
                If Double.TryParse(T, NumberStyles.Float, Cultura, D) Then Return D
            Case "D"c
                Dim F As Date
                If Date.TryParseExact(T, "yyyyMMdd", Cultura, DateTimeStyles.None, F) Then Return F
            Case "L"c
                If T <> "" AndAlso "TtYy".IndexOf(T(0)) >= 0 Then Return True
                If T <> "" AndAlso "FfNn".IndexOf(T(0)) >= 0 Then Return False
            Case "C"c
                Return Texto.TrimEnd(" "c, ChrW(0))
            Case Else
                ' A memo field (type M) falls here and comes back as the trimmed block-number text
                ' stored in its record, not as the memo's own text, which Jet's dBASE ISAM reads
                ' from the .dbt file.
                Return T
        End Select
        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Writes a new .dbf from the table: text as C (as wide as its longest value), integers as N(11),
    ''' other numbers as N(20) with as many decimals as the widest integer part leaves, dates as D,
    ''' booleans as L. Field names are cut to the 10 characters dBASE allows.
    ''' </summary>
    Public Sub Escribir(Archivo As String, Tabla As DataTable)
        Dim Cod As Encoding = Codigo()
        Dim N As Integer = Tabla.Columns.Count
        Dim Tipos(N - 1) As Char, Anchos(N - 1) As Integer, Decs(N - 1) As Integer, Noms(N - 1) As String
        Dim Filas As List(Of DataRow) = Tabla.Rows.Cast(Of DataRow).Where(Function(F) F.RowState <> DataRowState.Deleted).ToList()
        For c As Integer = 0 To N - 1
            Noms(c) = Left(Tabla.Columns(c).ColumnName, 10)
            For k As Integer = 0 To c - 1
                If String.Equals(Noms(k), Noms(c), StringComparison.OrdinalIgnoreCase) Then Throw New InvalidOperationException("Field '" & Noms(c) & "' already exists in table.")
            Next
            Dim Valores As List(Of Object) = Filas.Select(Function(F) F(c)).Where(Function(V) Not IsDBNull(V)).ToList()
            Select Case Type.GetTypeCode(Tabla.Columns(c).DataType)
                Case TypeCode.Boolean : Tipos(c) = "L"c : Anchos(c) = 1
                Case TypeCode.DateTime : Tipos(c) = "D"c : Anchos(c) = 8
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32
                    Tipos(c) = "N"c : Anchos(c) = 11
                Case TypeCode.Int64, TypeCode.UInt64 : Tipos(c) = "N"c : Anchos(c) = 20
                Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Dim Enteros As Integer = 1
                    For Each V As Object In Valores
                        If Math.Abs(CDbl(V)) < 1.0E+18 Then Enteros = Math.Max(Enteros, Math.Truncate(Math.Abs(CDbl(V))).ToString(Cultura).Length)
                    Next
                    Tipos(c) = "N"c : Anchos(c) = 20 : Decs(c) = Math.Max(0, Math.Min(15, 18 - Enteros))
                Case Else
                    Tipos(c) = "C"c
                    Anchos(c) = Math.Min(254, Math.Max(1, Valores.Select(Function(V) Convert.ToString(V, Cultura).Length).DefaultIfEmpty(1).Max()))
            End Select
        Next
        Using Escritor As New BinaryWriter(File.Create(Archivo))
            Escritor.Write(New Byte() {3, CByte(Today.Year - 1900), CByte(Today.Month), CByte(Today.Day)})
            Escritor.Write(Filas.Count)
            Escritor.Write(CShort(32 + 32 * N + 1))
            Escritor.Write(CShort(1 + Anchos.Sum()))
            Escritor.Write(New Byte(19) {})
            For c As Integer = 0 To N - 1
                Dim Desc(31) As Byte
                Cod.GetBytes(Noms(c), 0, Noms(c).Length, Desc, 0)
                Desc(11) = AscW(Tipos(c)) : Desc(16) = Anchos(c) : Desc(17) = Decs(c)
                Escritor.Write(Desc)
            Next
            Escritor.Write(CByte(&HD))
            For Each Fila As DataRow In Filas
                Escritor.Write(CByte(AscW(" "c)))
                For c As Integer = 0 To N - 1
                    Escritor.Write(Cod.GetBytes(Texto(Fila(c), Tipos(c), Anchos(c), Decs(c))))
                Next
            Next
            Escritor.Write(CByte(&H1A))
        End Using
    End Sub

    Private Function Texto(V As Object, Tipo As Char, Ancho As Integer, Dec As Integer) As String
        Dim T As String = ""
        If Not IsDBNull(V) Then
            Select Case Tipo
                Case "L"c : T = If(CBool(V), "T", "F")
                Case "D"c : T = CDate(V).ToString("yyyyMMdd", Cultura)
                Case "N"c
                    ' A Single goes through its shortest text, so 0.1F is written 0.1 and not 0.100000001.
                    Dim D As Double = If(TypeOf V Is Single, Double.Parse(CSng(V).ToString("R", Cultura), Cultura), CDbl(V))
                    T = D.ToString("F" & Dec, Cultura)
                    If T.Length > Ancho Then T = New String("*"c, Ancho)
                    Return T.PadLeft(Ancho)
                Case Else : T = Convert.ToString(V, Cultura)
            End Select
        End If
        If T.Length > Ancho Then T = T.Substring(0, Ancho)
        Return T.PadRight(Ancho)
    End Function

End Module
