' Rewrites a dBase IV file in place by passing it through an Access database. FormatDBF copies the
' original to a temporary path through NomSeguroDBF and reads it over OLE DB. It then writes the
' rows into a fresh .mdb with Table2MDB, exports that table back to a new .dbf with MDB2DBF, and
' copies the result over the original. Each OLE DB provider in its list is tried in turn until one
' gets through every step. The path helpers NombreFILE, NombreDIR and NombreRAIZ split paths for
' these steps, and FileDisponible with NomFileValido checks the target before Table2MDB builds its
' database from a template beside the executable.
Imports System.Data.OleDb

Public Class clProcesar

    ''' <summary>
    ''' Returns True only when one provider completes the read, the Access round trip and the
    ''' export; a missing file returns False at once, and exceptions not caught here, from Fill,
    ''' DeleteFile or CopyFile, reach the caller.
    ''' </summary>
    Public Function FormatDBF(Archivo As String) As Boolean
        FormatDBF = False
        If Not My.Computer.FileSystem.FileExists(Archivo) Then Exit Function
        ' Order matters: ACE is tried first, and Jet 4.0 only when a step with ACE ends in
        ' Continue For.
        Dim Motores() As String = {"Microsoft.Ace.OLEDB.12.0", "Microsoft.Jet.OLEDB.4.0"}
        Dim Conex As OleDbConnection
        Dim Data As New DataSet, AdapData As OleDbDataAdapter
        Dim DirDBF, ArchDBF As String, Tabla As String
        '
        'ABRE LA TABLA DBF CON LOS REGISTROS ORIGINALES
        '
        For i As Integer = 0 To Motores.Length - 1
            'directorio temporal
            ArchDBF = NomSeguroDBF(Archivo)
            'Directorio real al que se le extrae el formato DBF
            DirDBF = NombreDIR(ArchDBF)
            'nombre de la Tabla DBF
            Tabla = NombreRAIZ(NombreFILE(ArchDBF))
            '
            Dim Cadena As String
            'Conexión OLEDB a la DBF
            Conex = New OleDbConnection
            ' For dBase the Data Source is the folder and each .dbf in it is a table named by its
            ' file root, e.g. "...\EvsavanTmp\14300525.dbf" gives folder "...\EvsavanTmp" and
            ' table "14300525".
            Cadena = """" & DirDBF & """"
            Cadena = "Provider=" & Motores(i) & ";Data Source=" & Cadena & ";Extended Properties=dBASE IV;User ID=Admin;Password= "
            Conex.Close()
            Conex.ConnectionString = Cadena
            Try
                ' A provider that is not installed or cannot open the folder fails here, and the
                ' next one is tried.
                Conex.Open()
            Catch exs As Exception
                Conex.Close() : Conex.Dispose()
                Continue For
            End Try
            '
            'SELECCIONA TODOS LOS REGISTROS DE LA TABLA ORIGINAL DBF
            '
            Cadena = "SELECT * FROM [" & Tabla & "]"
            AdapData = New OleDbDataAdapter(Cadena, Conex)
            AdapData.Fill(Data)
            AdapData.Dispose()
            'Cierra y destruye las instancias de conected y adaptadaor
            Conex.Close() : Conex.Dispose()
            '
            'Destruye la tabla temporal
            '
            My.Computer.FileSystem.DeleteFile(ArchDBF)
            '
            'CREA UN ARCHIVO MDB EN MEMORIA LA TABLA AHORA YA SIN INDICES
            '
            Dim drDBF As DataTable = Data.Tables(0)
            ' The .mdb sits beside the temporary copy with the same root, e.g. "...\14300525.mdb",
            ' and SobreEscribir True replaces any earlier one; with no patterns and no AnchoCOL,
            ' every column keeps its own name.
            If Not Table2MDB(drDBF, NombreRAIZ(Tabla), NombreRAIZ(ArchDBF) & ".mdb", New String() {}, Motores(i), True) Then Continue For
            '
            'CREA UN ARCHIVO DBF CON NOMBRES DE CAMPO DE 10 LETRAS SIN INDICES GENERADO DESDE MDB
            '
            If Not MDB2DBF(NombreRAIZ(ArchDBF) & ".mdb", NombreRAIZ(Tabla), ArchDBF, Motores(i)) Then Continue For
            '
            'PROCESO EXITOSO, SHI !!!
            '
            My.Computer.FileSystem.CopyFile(ArchDBF, Archivo, True)
            FormatDBF = True
            Exit Function
        Next
        'todas las alternativas de motor han fallado
        FormatDBF = False
    End Function

    ''' <summary>
    ''' Exports table TablaMBD of the Access file MBD to a dBase IV file at DBF; returns False if
    ''' MBD is missing, an existing DBF cannot be deleted, or the connection or export throws.
    ''' </summary>
    Public Function MDB2DBF(MBD As String, TablaMBD As String, DBF As String, BaseMotor As String) As Boolean
        Dim Connd As New OleDbConnection, ComOlegDB As New OleDbCommand
        If Not My.Computer.FileSystem.FileExists(MBD) Then MDB2DBF = False : Exit Function
        If My.Computer.FileSystem.FileExists(DBF) Then
            Try
                My.Computer.FileSystem.DeleteFile(DBF)
            Catch ex As Exception
                MDB2DBF = False
                Exit Function
            End Try
        End If
        '
        'Conecta to MDB y Crea las DBF
        '
        Dim Cadena, ArchMDB, DirDBF, NameTabDBF As String
        ArchMDB = """" & MBD & """"
        ' Same connection string as in Table2MDB, with the provider name set in quotes.
        Cadena = "Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Registry Path=;Jet OLEDB:Database Locking Mode=1;Jet OLEDB:"
        Cadena += "Database Password=;Data Source=" & ArchMDB
        Cadena += ";Password=;Jet OLEDB:Engine Type=5;Jet OLEDB:Global Bulk Transactions=1;Provider="
        Cadena = Cadena & """" & BaseMotor & """"
        Cadena += ";Jet OLEDB:System database=;Jet OLEDB:SFP=False;Extended Properties=;"
        Cadena += "Mode=ReadWrite;Jet OLEDB:New Database Password=;Jet OLEDB:Create System Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;User ID=Admin;Jet OLEDB:Encrypt Database=False"
        Connd.ConnectionString = Cadena
        Try
            Connd.Open()
            '
            'crea tabla en archivo DBF
            '
            If Not My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.GetParentPath(Reflection.Assembly.GetExecutingAssembly.Location) & "\Temp") Then
                My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.GetParentPath(Reflection.Assembly.GetExecutingAssembly.Location) & "\Temp")
            End If
            ' GetTempFileName only supplies a unique name, e.g. "tmpA7.tmp", so the target becomes
            ' "<exe folder>\Temp\tmpA7.tmp"; any file of that name already there is removed.
            DirDBF = My.Computer.FileSystem.GetParentPath(Reflection.Assembly.GetExecutingAssembly.Location) & "\Temp\" & NombreFILE(My.Computer.FileSystem.GetTempFileName())
            If My.Computer.FileSystem.FileExists(DirDBF) Then My.Computer.FileSystem.DeleteFile(DirDBF)
            ' A dBase target is addressed by folder plus file root, here folder "<exe
            ' folder>\Temp" and table "tmpA7".
            NameTabDBF = NombreRAIZ(NombreFILE(DirDBF))
            DirDBF = NombreDIR(DirDBF)
            ' SELECT INTO with a [dBase IV;DATABASE=folder] prefix makes the engine create the
            ' .dbf and copy all rows in one statement.
            Cadena = "SELECT * INTO [dBase IV;DATABASE=" & DirDBF & "].[" & NameTabDBF & "] FROM [" & TablaMBD & "]"
            ComOlegDB.Connection = Connd
            ComOlegDB.CommandText = Cadena
            ComOlegDB.ExecuteNonQuery()
        Catch ex As Exception
            Connd.Close()
            ComOlegDB.Cancel()
            Connd.Dispose()
            ComOlegDB.Dispose()
            Connd = Nothing : ComOlegDB = Nothing
            MDB2DBF = False
            Exit Function
        End Try
        Connd.Close()
        ComOlegDB.Cancel()
        Connd.Dispose()
        ComOlegDB.Dispose()
        Connd = Nothing : ComOlegDB = Nothing
        ' The engine names the new file after the table, e.g. "tmpA7.dbf", and that file is copied
        ' to DBF; a CopyFile error here reaches the caller.
        My.Computer.FileSystem.CopyFile(DirDBF & "\" & NameTabDBF & ".dbf", DBF)
        MDB2DBF = True
    End Function

    ''' <summary>
    ''' Writes the rows of Tabla into a new table NomTabla of an Access file, each column typed from
    ''' its first non-empty value. Returns False when Archivo is not usable or Tabla has no rows,
    ''' and throws on database errors once the file is open. CamposExcluir holds Like patterns of
    ''' columns to skip, and AnchoCOL, if given, caps the length of column names.
    ''' </summary>
    Public Function Table2MDB(ByRef Tabla As DataTable, NomTabla As String, Archivo As String, CamposExcluir() As String, BaseMotor As String, Optional SobreEscribir As Boolean = True, Optional AnchoCOL As Object = Nothing) As Boolean
        'VERIFICA EXISTENCIA DEL ARCHIVO
        Dim Cadena As String, Conec As OleDbConnection, Coman As OleDbCommand
        Dim Archiv As String, Ln As Integer, Num As Integer, h As Integer
        Dim Campo As Object
        Dim TipoCampos() As OleDbType = {}, NombCampos() As String = {}
        Dim campos As String, valors As String, info() As Boolean = Nothing
        ' Separators removed, in this order, from a name longer than AnchoCOL before it is cut.
        Dim NomCadena() As String = {" ", "_", "-", "(", ")", ".", ",", ";"}
        Dim v As Integer
        ' FileDisponible leaves an existing Archivo as it is, so without SobreEscribir that
        ' database is reused.
        If Not FileDisponible(Archivo) Then Table2MDB = False : Exit Function
        If (SobreEscribir) Or Not My.Computer.FileSystem.FileExists(Archivo) Then
            If My.Computer.FileSystem.FileExists(Archivo) Then My.Computer.FileSystem.DeleteFile(Archivo)
            ' TmpAcc.tmd beside the executable is copied as the starting database, and the schema
            ' is built into it below.
            My.Computer.FileSystem.CopyFile(My.Computer.FileSystem.GetParentPath(Reflection.Assembly.GetExecutingAssembly.Location) & "\TmpAcc.tmd", Archivo)
        End If
        If NomTabla = "" Then NomTabla = "TABLA1"
        'crea un archivo de acces
        Archiv = """" & Archivo & """"
        Cadena = "Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Registry Path=;Jet OLEDB:Database Locking Mode=1;Jet OLEDB:"
        Cadena += "Database Password=;Data Source=" & Archiv
        Cadena += ";Password=;Jet OLEDB:Engine Type=5;Jet OLEDB:Global Bulk Transactions=1;Provider="
        Cadena = Cadena & """" & BaseMotor & """"
        Cadena += ";Jet OLEDB:System database=;Jet OLEDB:SFP=False;Extended Properties=;"
        Cadena += "Mode=ReadWrite;Jet OLEDB:New Database Password=;Jet OLEDB:Create System Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;User ID=Admin;Jet OLEDB:Encrypt Database=False"
        Coman = New OleDbCommand
        Conec = New OleDbConnection
        Conec.Close()
        Conec.ConnectionString = Cadena
        Conec.Open()
        'crea tabla en archivo MDB
        Coman.Connection = Conec
        ' The table starts with no columns; each kept column is added by its own ALTER TABLE
        ' below.
        Coman.CommandText = "CREATE TABLE [" & NomTabla & "]"
        Coman.ExecuteNonQuery()
        Try
            ' Tabla.DataSet is Nothing for a table outside a DataSet, and the empty Catch swallows
            ' that case.
            Tabla.AcceptChanges()
            Tabla.DataSet.AcceptChanges()
        Catch
        End Try
        Ln = Tabla.Rows.Count
        ' An empty table fails, since its columns would be lost; the Access table is created but
        ' no columns are added.
        If Ln <= 0 Then Conec.Close() : Coman.Cancel() : Conec.Dispose() : Coman.Dispose() : Table2MDB = False : Exit Function
        ' info(n) records whether column n is kept, so the row loop can fill parameters in order
        ' while skipping excluded columns.
        ReDim Preserve info(Tabla.Columns.Count - 1)
        '
        'crea una tabla en MDB
        '
        campos = "INSERT INTO [" & NomTabla & "] ("
        valors = " VALUES ("
        For Num = 0 To Tabla.Columns.Count - 1
            Archiv = Tabla.Columns(Num).ColumnName
            info(Num) = True
            For h = 0 To CamposExcluir.Length - 1
                ' Case-insensitive Like match, e.g. pattern "ID*" excludes "IdCliente"; GoTo skips
                ' the rest of that column's setup.
                If UCase(Archiv) Like UCase(CamposExcluir(h)) Then info(Num) = False : GoTo Continua
            Next
            If Not IsNothing(AnchoCOL) Then
                h = 0
                ' E.g. AnchoCOL 10 and "FECHA_DE_ALTA" (13): removing "_" gives "FECHADEALTA"
                ' (11), no other separator shortens it, and Mid cuts it to "FECHADEALT".
                While Len(Archiv) > AnchoCOL And h <= NomCadena.Length - 1
                    Archiv = BuscaReemplaza(Archiv, NomCadena(h), "")
                    h += 1
                End While
                If Len(Archiv) > AnchoCOL Then Archiv = Mid(Archiv, 1, AnchoCOL)
                For h = 0 To NombCampos.Length - 1
                    v = 0
                    ' A name equal to an earlier one, ignoring case, is cut to AnchoCOL-1
                    ' characters and given the suffix 0, 1, 2... from CARADIVAL until it differs,
                    ' e.g. "FECHADEALT" becomes "FECHADEAL0".
                    While UCase(Archiv) = UCase(NombCampos(h)) And CARADIVAL(v) <> ""
                        Archiv = Mid(Archiv, 1, AnchoCOL - 1) & CARADIVAL(v)
                        v += 1
                    End While
                Next
            End If
            ' Both arrays grow by one per kept column, so their indexes match the parameter
            ' positions.
            ReDim Preserve TipoCampos(TipoCampos.Length) : ReDim Preserve NombCampos(NombCampos.Length)
            NombCampos(NombCampos.Length - 1) = Archiv
            campos = campos & "[" & Archiv & "],"
            valors = valors & "?,"
            '
            've que tipo de campo es 
            'siempre busca el primer contenido del campo y si no hay ninguno entonces pues por defecto dice que es int
            '
            Cadena = "ALTER TABLE [" & NomTabla & "] ADD [" & Archiv & "]"
            ' Walks down the column to the first value that is neither Empty nor Null, and its
            ' VarType picks the Access type below; Boolean, Long or Byte values, and a column
            ' holding only Nulls, fall to int.
            h = 0
            Do
                Campo = Tabla.Rows(h)(Num) : h += 1
            Loop While VarType(Campo) = VariantType.Empty Or VarType(Campo) = VariantType.Null And h <= Ln - 1
            'si es fecha
            If VarType(Campo) = VariantType.Date Then
                Cadena += " datetime"
                TipoCampos(TipoCampos.Length - 1) = OleDbType.Date
                'si es cadena
            ElseIf VarType(Campo) = VariantType.Char Or VarType(Campo) = VariantType.String Then
                Cadena += " varchar"
                TipoCampos(TipoCampos.Length - 1) = OleDbType.VarChar
            ElseIf VarType(Campo) = VariantType.Single Then
                Cadena += " real"
                TipoCampos(TipoCampos.Length - 1) = OleDbType.Single
            ElseIf VarType(Campo) = VariantType.Decimal Then
                Cadena += " decimal"
                TipoCampos(TipoCampos.Length - 1) = OleDbType.Decimal
                'si es real
            ElseIf VarType(Campo) = VariantType.Double Then
                Cadena += " float"
                TipoCampos(TipoCampos.Length - 1) = OleDbType.Double
                'si es moneda
            ElseIf VarType(Campo) = VariantType.Currency Then
                Cadena += " money"
                TipoCampos(TipoCampos.Length - 1) = OleDbType.Currency
            Else
                'si no, entonces lo considera un campo int32 de access,s
                Cadena += " int"
                TipoCampos(TipoCampos.Length - 1) = OleDbType.Integer
            End If
            Coman.CommandText = Cadena
            Coman.ExecuteNonQuery()
Continua:
        Next
        ' Drops the trailing comma of each list, e.g. "([A],[B]," becomes "([A],[B]" before the
        ' closing parenthesis.
        campos = Mid(campos, 1, Len(campos) - 1)
        valors = Mid(valors, 1, Len(valors) - 1)
        campos = campos & ") " & valors & ")"
        Coman.CommandText = campos
        For Num = 0 To NombCampos.Length - 1
            ' OleDb binds "?" placeholders by position, so the names only label the parameters;
            ' each gets size 255.
            Coman.Parameters.Add(NombCampos(Num), TipoCampos(Num), 255)
        Next
        ' Prepared once, then executed per row with new parameter values.
        Coman.Prepare()
        For Ln = 0 To Tabla.Rows.Count - 1
            v = 0
            For Num = 0 To Tabla.Columns.Count - 1
                If info(Num) Then
                    ' v counts only kept columns, matching the order in which parameters were
                    ' added.
                    Coman.Parameters(v).Value = Tabla.Rows(Ln)(Num) : v += 1
                End If
            Next
            Coman.ExecuteNonQuery()
        Next
        Coman.Cancel()
        Conec.Close()
        Conec.Dispose()
        Coman.Dispose()
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try
        Table2MDB = True
    End Function

    ''' <summary>
    ''' Copies Original to a new file in "&lt;temp&gt;\EvsavanTmp" named by the time of day and
    ''' returns that path, or "" if Original is missing; repeated calls for an unchanged file return
    ''' the same copy.
    ''' </summary>
    Public Function NomSeguroDBF(Original As String) As String
        NomSeguroDBF = ""
        'temporal de resguardo
        Static Temp(,) As String = New String(2, -1) {}
        Dim d As String
        Dim i As Integer, Info As IO.FileInfo
        If Not My.Computer.FileSystem.FileExists(Original) Then Exit Function
        NomSeguroDBF = ""
        d = NombreFILE(Original)
        If Len(d) > 12 Or InStr(d, " ") > 0 Or True Then
            'mira en la tabla temporal de zeguro para ver si ya tiene la equivalencia del nombre original con el generado
            Info = My.Computer.FileSystem.GetFileInfo(Original)
            ' A cached copy is reused only when both the path and the last write time match and
            ' the copy is still there; otherwise i ends past UBound.
            For i = 0 To UBound(Temp, 2)
                If UCase(Temp(0, i)) = UCase(Original) Then
                    If UCase(Temp(2, i)) = UCase(Info.LastWriteTime.ToOADate) AndAlso My.Computer.FileSystem.FileExists(Temp(1, i)) Then
                        NomSeguroDBF = Temp(1, i)
                        Exit For
                    End If
                End If
            Next
            'si llego hasta el final, significa que no lo ha encontrado
            If i > UBound(Temp, 2) Then
                'Definicion de nuevo nombre del archivo temporal con el que se va a trabajar
                d = My.Computer.FileSystem.SpecialDirectories.Temp & "\EvsavanTmp"
                If My.Computer.FileSystem.DirectoryExists(d) = False Then
                    Try
                        My.Computer.FileSystem.CreateDirectory(d)
                    Catch
                    End Try
                End If
                '
                'genera un nombre de archivo temporal deifnitivo
                '
                While My.Computer.FileSystem.FileExists(d & "\" & Format(Now, "HHmmssff") & ".dbf")
                    Retardo(0.1F)
                End While
                d = d & "\" & Format(Now, "HHmmssff") & ".dbf"
                '
                'copia el archivo con nombre original adaptado
                '
                My.Computer.FileSystem.CopyFile(Original, d)
                Info = My.Computer.FileSystem.GetFileInfo(Original)
                i = UBound(Temp, 2) + 1
                ' ReDim Preserve can only grow the last dimension, which is why each entry is a
                ' column rather than a row.
                ReDim Preserve Temp(2, i)
                Temp(0, i) = Original
                Temp(1, i) = d
                Temp(2, i) = Info.LastWriteTime.ToOADate
                NomSeguroDBF = d
            End If
            Exit Function
        End If
        NomSeguroDBF = Original
    End Function

    ''' <summary>
    ''' Returns the part after the last "\" or "/", e.g. "C:\a\b.dbf" gives "b.dbf"; without a
    ''' separator the input is returned.
    ''' </summary>
    Public Function NombreFILE(Archivo As String) As String
        Dim Px As Integer
        ' Under Mono, GetTempFileName gives "/tmp/tmp1A2B.tmp", so "/" ends a folder too.
        Px = InStrRev(Replace(Archivo, "/", "\"), "\")
        If Px > 0 Then
            NombreFILE = Mid(Archivo, Px + 1)
        Else
            NombreFILE = Archivo
        End If
        NombreFILE = NombreFILE
    End Function

    ''' <summary>
    ''' Returns the part before the last "\", e.g. "C:\a\b.dbf" gives "C:\a"; with no "\" the input
    ''' comes back whole, and "/" is not treated as a separator.
    ''' </summary>
    Public Function NombreDIR(Archivo As String) As String
        Dim Px As Integer
        Px = InStrRev(Archivo, "\")
        If Px > 0 Then
            NombreDIR = Mid(Archivo, 1, Px - 1)
        Else
            NombreDIR = Archivo
        End If
        NombreDIR = NombreDIR
    End Function

    ''' <summary>
    ''' Strips the last extension, e.g. "C:\a\b.dbf" gives "C:\a\b"; if the last dot is in a folder
    ''' name, as in "C:\v1.2\tabla", the path is returned unchanged.
    ''' </summary>
    Public Function NombreRAIZ(Archivo As String) As String
        Dim Px As Integer
        Px = InStrRev(Archivo, ".")
        If Px > 0 Then
            NombreRAIZ = Mid(Archivo, 1, Px - 1)
        Else
            NombreRAIZ = Archivo
        End If
        If InStrRev(Archivo, "\") > Px Then NombreRAIZ = Archivo
        NombreRAIZ = NombreRAIZ
    End Function

    ''' <summary>
    ''' Busy-waits Tiempo seconds on Timer, the seconds since midnight; Math.Abs turns the large
    ''' negative jump at midnight into a large gap, so the wait ends rather than running on.
    ''' </summary>
    Public Sub Retardo(ByRef Tiempo As Single, Optional ByRef Eventos As Boolean = False)
        Dim Antes As Single
        Antes = Timer
        While Math.Abs(Timer - Antes) < Tiempo
        End While
    End Sub

    ''' <summary>
    ''' True when Nombre has no invalid path characters and can be opened for append, which needs
    ''' its folder to exist and the file to be writable.
    ''' </summary>
    Public Function FileDisponible(Nombre As String) As Boolean
        Dim Cadena As Integer
        If Not NomFileValido(Nombre) Then FileDisponible = False : Exit Function
        Cadena = FreeFile()
        Try
            ' Opening for Append keeps the content of an existing file; a file made by the check
            ' is deleted again.
            Dim Existia As Boolean = My.Computer.FileSystem.FileExists(Nombre)
            FileOpen(Cadena, Nombre, OpenMode.Append)
            FileClose(Cadena)
            If Not Existia Then My.Computer.FileSystem.DeleteFile(Nombre)
            FileDisponible = True
        Catch ex As Exception
            FileDisponible = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces every Key in Cadena with Sal, searching again from the start after each change,
    ''' e.g. "1,5,0" gives "1.5.0"; with Key equal to Sal the loop would never end, hence the early
    ''' return.
    ''' </summary>
    Public Function BuscaReemplaza(Cadena As String, Optional Key As String = ",", Optional Sal As String = ".") As String
        Dim g As Integer
        If Key = Sal Then BuscaReemplaza = Cadena : Exit Function
        While InStr(1, Cadena, Key) > 0
            g = InStr(1, Cadena, Key)
            Cadena = Mid(Cadena, 1, g - 1) & Sal & Mid(Cadena, g + Len(Key))
        End While
        BuscaReemplaza = Cadena
    End Function

    Public Function NomFileValido(Nombre As String) As Boolean
        'valida si es valido o no un nombre de archivo
        If Nombre = "" Then NomFileValido = False : Exit Function
        For Each C As Char In IO.Path.GetInvalidPathChars()
            If InStr(Nombre, C) > 0 Then NomFileValido = False : Exit Function
        Next
        NomFileValido = True
    End Function

    ''' <summary>
    ''' 0–9 map to "0"–"9" and 10–35 to "A"–"Z" (Chr(55 + 10) is "A"); from 61 on it returns
    ''' Nothing.
    ''' </summary>
    Public Function CARADIVAL(Num As Integer) As Char
        If Num < 10 Then CARADIVAL = Chr(48 + Num) : Exit Function
        If Num >= 10 And Num < 36 Then CARADIVAL = Chr(55 + Num) : Exit Function
        If Num >= 36 And Num < 61 Then CARADIVAL = Chr(72 + Num) : Exit Function
        CARADIVAL = Nothing
    End Function

End Class
