Imports System.IO
Imports System.Text
Imports FormatDBF
Imports Xunit

' 010 FormatDBF: the repair of a DBF table (read through the dBASE IV provider, rebuilt in an
' Access file made from TmpAcc.tmd, written back with SELECT INTO) on files the tests write.
Public Class FormatDBFTests
    Implements IDisposable

    Private ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "FormatDBFTests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Carpeta)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Carpeta, True)
    End Sub

    ' A dBASE III file: fields given as "NAME,type,width,decimals"; each record is its flag
    ' (" " or "*" for deleted) followed by the fields' fixed-width text.
    Private Shared Sub EscribeDBF(Archivo As String, Campos As String(), Registros As String())
        Dim Anchos As Integer() = Campos.Select(Function(C) CInt(C.Split(","c)(2))).ToArray()
        Using E As New BinaryWriter(File.Create(Archivo))
            E.Write(New Byte() {3, 124, 1, 1}) : E.Write(Registros.Length)
            E.Write(CShort(33 + 32 * Campos.Length)) : E.Write(CShort(1 + Anchos.Sum())) : E.Write(New Byte(19) {})
            For Each C As String In Campos
                Dim P As String() = C.Split(","c), D(31) As Byte
                Encoding.ASCII.GetBytes(P(0), 0, P(0).Length, D, 0)
                D(11) = AscW(P(1)(0)) : D(16) = CByte(P(2)) : D(17) = CByte(P(3))
                E.Write(D)
            Next
            E.Write(CByte(&HD))
            For Each R As String In Registros
                E.Write(Encoding.ASCII.GetBytes(R))
            Next
            E.Write(CByte(&H1A))
        End Using
    End Sub

    ' Each record of a DBF as "NAME:type" -> trimmed text.
    Private Shared Function LeeDBF(Archivo As String) As List(Of Dictionary(Of String, String))
        Dim B As Byte() = File.ReadAllBytes(Archivo), Res As New List(Of Dictionary(Of String, String))
        Dim LargoCab As Integer = BitConverter.ToInt16(B, 8), LargoReg As Integer = BitConverter.ToInt16(B, 10)
        For r As Integer = 0 To BitConverter.ToInt32(B, 4) - 1
            Dim Fila As New Dictionary(Of String, String), P As Integer = LargoCab + r * LargoReg + 1
            For f As Integer = 32 To LargoCab - 2 Step 32
                Fila(Encoding.ASCII.GetString(B, f, 11).TrimEnd(ChrW(0)) & ":" & ChrW(B(f + 11))) = Encoding.ASCII.GetString(B, P, B(f + 16)).Trim()
                P += B(f + 16)
            Next
            Res.Add(Fila)
        Next
        Return Res
    End Function

    <Fact>
    Public Sub FormatDBF_RebuildsTheTableInPlace()
        Dim Archivo As String = Path.Combine(Carpeta, "Manzanas Centro.dbf")
        EscribeDBF(Archivo, {"NOMBRE,C,10,0", "VALOR,N,8,2", "FECHA,D,8,0", "ACTIVO,L,1,0"},
                   {" " & "Ana".PadRight(10) & "12.50".PadLeft(8) & "20240131T",
                    "*" & "Borrado".PadRight(10) & "1.00".PadLeft(8) & "20240101F",
                    " " & "Luis".PadRight(10) & Space(8) & "20231231F"})

        Assert.True(New clProcesar().FormatDBF(Archivo))

        ' The deleted record is gone; text, number and date keep their kinds; the logical field,
        ' like every type without its own branch, becomes an integer column.
        Dim Filas = LeeDBF(Archivo)
        Assert.Equal(2, Filas.Count)
        Assert.Equal({"NOMBRE:C", "VALOR:N", "FECHA:D", "ACTIVO:N"}, Filas(0).Keys.ToArray())
        Assert.Equal("Ana", Filas(0)("NOMBRE:C"))
        Assert.Equal(12.5, Double.Parse(Filas(0)("VALOR:N"), Globalization.CultureInfo.InvariantCulture))
        Assert.Equal("20240131", Filas(0)("FECHA:D"))
        Assert.NotEqual(0, CInt(Filas(0)("ACTIVO:N")))
        Assert.Equal("Luis", Filas(1)("NOMBRE:C"))
        Assert.Equal("", Filas(1)("VALOR:N"))
        Assert.Equal(0, CInt(Filas(1)("ACTIVO:N")))

        ' A table with fields and no records is left as it was. A temporary copy that is gone is
        ' made again, and the check that a file is free keeps what it holds.
        Dim Vacia As String = Path.Combine(Carpeta, "vacia.dbf"), Proc As New clProcesar
        EscribeDBF(Vacia, {"NOMBRE,C,10,0"}, {})
        Dim Antes As Byte() = File.ReadAllBytes(Vacia)
        Assert.False(Proc.FormatDBF(Vacia))
        Assert.Equal(Antes, File.ReadAllBytes(Vacia))
        File.Delete(Proc.NomSeguroDBF(Archivo))
        Assert.True(File.Exists(Proc.NomSeguroDBF(Archivo)))
        Assert.True(Proc.FileDisponible(Vacia))
        Assert.Equal(Antes, File.ReadAllBytes(Vacia))
    End Sub

    <Fact>
    Public Sub Table2MDB_ExcludesAndShortensColumns_MDB2DBF_WritesThem()
        Dim Tabla As New DataTable("DATOS")
        Tabla.Columns.Add("PERD ANUAL(TOT)", GetType(Double))
        Tabla.Columns.Add("PERD ANUAL(TOT)2", GetType(Double))
        Tabla.Columns.Add("VISHA314A", GetType(Integer))
        Tabla.Columns.Add("ZONA", GetType(String))
        Tabla.Columns.Add("AREA", GetType(Single))
        Tabla.Columns.Add("COSTO", GetType(Decimal))
        Tabla.Rows.Add(1.25, 6.5, 7, "Norte", 2.5F, 3.75D)
        Tabla.Rows.Add(DBNull.Value, 0.5, 8, "Sur", 4.0F, 1D)
        Dim Proc As New clProcesar, Mdb As String = Path.Combine(Carpeta, "datos.mdb"), Dbf As String = Path.Combine(Carpeta, "datos.dbf")

        Assert.True(Proc.Table2MDB(Tabla, "DATOS", Mdb, {"VISHA314*"}, "Microsoft.Jet.OLEDB.4.0", True, 10))
        Assert.True(Proc.MDB2DBF(Mdb, "DATOS", Dbf, "Microsoft.Jet.OLEDB.4.0"))

        ' The excluded column gets no field, a name that shortens to the one just before it ends in
        ' "0" instead, and the values stay with their own columns.
        Dim Filas = LeeDBF(Dbf)
        Assert.Equal({"PERDANUALT:N", "PERDANUAL0:N", "ZONA:C", "AREA:N", "COSTO:N"}, Filas(0).Keys.ToArray())
        Assert.Equal({"1.25", "6.5", "Norte", "2.5", "3.75"}, Filas(0).Values.Select(Function(V) If(V.Contains("."), V.TrimEnd("0"c), V)).ToArray())
        Assert.Equal({"", "0.5", "Sur", "4.", "1."}, Filas(1).Values.Select(Function(V) If(V.Contains("."), V.TrimEnd("0"c), V)).ToArray())
        ' Without the Access file there is nothing to export.
        Assert.False(Proc.MDB2DBF(Path.Combine(Carpeta, "falta.mdb"), "DATOS", Dbf, "Microsoft.Jet.OLEDB.4.0"))
    End Sub

End Class
