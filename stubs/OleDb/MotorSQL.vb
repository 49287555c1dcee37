' Part of the stand-in for the OLE DB provider ACE/Jet (see OleDbConnection.vb): the small SQL
' engine for the statements the program sends:
'   SELECT * | items FROM [t] [WHERE condition], items being columns or COUNT/SUM/MAX/MIN/AVG/VAR
'   with AS names, the condition comparisons joined by AND/OR/NOT;
'   SELECT * INTO [dBase IV;DATABASE=folder].[t] FROM [t] (writes a .dbf);
'   CREATE TABLE [t], ALTER TABLE [t] ADD [c] type, INSERT INTO [t] ([c],...) VALUES (?,...)
'   (these three on an Access database).
Imports System.Globalization

Friend Class MotorSQL

    Private Class Nodo
        ' v value, c column, p parameter, f aggregate, b binary operator, n NOT, m minus
        Public Clase As Char, Valor As Object, A As Nodo, B As Nodo
    End Class

    Private ReadOnly Cultura As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly Piezas As New List(Of String), Clases As New List(Of Char)
    Private Pos, NumParam As Integer
    Private ReadOnly Comando As OleDbCommand

    Private Sub New(Cmd As OleDbCommand)
        If Cmd.Connection Is Nothing OrElse Not Cmd.Connection.Abierta Then Throw New InvalidOperationException("The command requires an open and available Connection.")
        Comando = Cmd
        Trocear(Cmd.CommandText)
    End Sub

    Friend Shared Function Consultar(Cmd As OleDbCommand) As DataTable
        Dim M As New MotorSQL(Cmd)
        If M.Ver() <> "SELECT" Then Throw New InvalidOperationException("The command is not a query: " & Cmd.CommandText)
        Return M.Seleccionar()
    End Function

    Friend Shared Function Ejecutar(Cmd As OleDbCommand) As Integer
        Dim M As New MotorSQL(Cmd)
        If M.Ver() = "SELECT" Then Return M.Seleccionar().Rows.Count
        Dim Base As DataSet = Cmd.Connection.Base
        If Base Is Nothing Then Throw New NotSupportedException("Only SELECT is run on a dBASE folder: " & Cmd.CommandText)
        Dim Orden As String = M.Tomar()
        Select Case Orden
            Case "CREATE"
                M.Exigir("TABLE")
                Dim Nombre As String = M.Nombre()
                M.Fin()
                If Base.Tables.Contains(Nombre) Then Throw New InvalidOperationException("Table '" & Nombre & "' already exists.")
                Base.Tables.Add(Nombre)
            Case "ALTER"
                M.Exigir("TABLE")
                Dim Tabla As DataTable = Cmd.Connection.Tabla(M.Nombre())
                M.Exigir("ADD")
                Dim Columna As String = M.Nombre()
                Dim Tipo As Type = M.TipoSQL()
                M.Fin()
                If Tabla.Columns.Contains(Columna) Then Throw New InvalidOperationException("Field '" & Columna & "' already exists in table '" & Tabla.TableName & "'.")
                Tabla.Columns.Add(Columna, Tipo)
            Case "INSERT"
                M.Exigir("INTO")
                Dim Tabla As DataTable = Cmd.Connection.Tabla(M.Nombre())
                Dim Columnas As New List(Of String)
                If M.Ver() = "(" Then Columnas = M.Lista(Function() M.Nombre())
                If Columnas.Count = 0 Then Columnas = Tabla.Columns.Cast(Of DataColumn).Select(Function(C) C.ColumnName).ToList()
                M.Exigir("VALUES")
                Dim Valores As List(Of Nodo) = M.Lista(Function() M.Expresion())
                M.Fin()
                If Valores.Count <> Columnas.Count Then Throw New InvalidOperationException("Number of query values and destination fields are not the same.")
                Dim Fila As DataRow = Tabla.NewRow()
                For i As Integer = 0 To Columnas.Count - 1
                    If Not Tabla.Columns.Contains(Columnas(i)) Then Throw New InvalidOperationException("The INSERT INTO statement contains the unknown field name '" & Columnas(i) & "'.")
                    Fila(Columnas(i)) = M.Evaluar(Valores(i), Nothing)
                Next
                Tabla.Rows.Add(Fila)
            Case Else
                Throw New NotSupportedException("Statement not supported by the stand-in: " & Cmd.CommandText)
        End Select
        Cmd.Connection.Cambios = True
        Return If(Orden = "INSERT", 1, 0)
    End Function

#Region "Piezas"

    Private Sub Trocear(Sql As String)
        Dim i As Integer = 0
        Do While i < Sql.Length
            Dim C As Char = Sql(i), Fin As Integer = i + 1
            If Char.IsWhiteSpace(C) Then
                i += 1 : Continue Do
            ElseIf C = "["c Or C = "'"c Then
                ' A bracketed name or a quoted text; the closing character doubled stands for itself.
                Dim Cierre As Char = If(C = "["c, "]"c, "'"c), T As New Text.StringBuilder
                Do
                    If Fin >= Sql.Length Then Throw New InvalidOperationException("Syntax error in: " & Sql)
                    If Sql(Fin) = Cierre Then
                        If Fin + 1 < Sql.Length AndAlso Sql(Fin + 1) = Cierre Then T.Append(Cierre) : Fin += 2 : Continue Do
                        Exit Do
                    End If
                    T.Append(Sql(Fin)) : Fin += 1
                Loop
                Piezas.Add(T.ToString()) : Clases.Add(If(C = "["c, "n"c, "s"c)) : i = Fin + 1
                Continue Do
            ElseIf Char.IsDigit(C) Or (C = "."c And Fin < Sql.Length AndAlso Char.IsDigit(Sql(Fin))) Then
                Do While Fin < Sql.Length AndAlso (Char.IsDigit(Sql(Fin)) Or Sql(Fin) = "."c Or
                        ((Sql(Fin) = "E"c Or Sql(Fin) = "e"c) And Fin + 1 < Sql.Length) Or
                        ((Sql(Fin) = "+"c Or Sql(Fin) = "-"c) And (Sql(Fin - 1) = "E"c Or Sql(Fin - 1) = "e"c)))
                    Fin += 1
                Loop
                Clases.Add("d"c)
            ElseIf Char.IsLetter(C) Or C = "_"c Then
                Do While Fin < Sql.Length AndAlso (Char.IsLetterOrDigit(Sql(Fin)) Or Sql(Fin) = "_"c)
                    Fin += 1
                Loop
                Clases.Add("w"c)
            Else
                ' A double quote or a # also lands here as a one-character operator piece, so
                ' "text" and #date# literals, which Jet SQL reads as text and date values, end in
                ' a syntax error in Primario.
                If Fin < Sql.Length AndAlso {"<>", "<=", ">="}.Contains(Sql.Substring(i, 2)) Then Fin += 1
                Clases.Add("o"c)
            End If
            Piezas.Add(Sql.Substring(i, Fin - i)) : i = Fin
        Loop
        If Piezas.Count > 0 AndAlso Piezas(Piezas.Count - 1) = ";" Then Piezas.RemoveAt(Piezas.Count - 1) : Clases.RemoveAt(Clases.Count - 1)
    End Sub

    ''' <summary>The piece at the current position, upper-cased unless it is a name or a text.</summary>
    Private Function Ver(Optional Salto As Integer = 0) As String
        If Pos + Salto >= Piezas.Count Then Return ""
        If Clases(Pos + Salto) = "n"c Or Clases(Pos + Salto) = "s"c Then Return Piezas(Pos + Salto)
        Return UCase(Piezas(Pos + Salto))
    End Function

    Private Function Tomar() As String
        Tomar = Ver() : Pos += 1
    End Function

    Private Sub Exigir(Pieza As String)
        If Pos >= Piezas.Count OrElse Clases(Pos) = "n"c OrElse Ver() <> Pieza Then Throw Sintaxis()
        Pos += 1
    End Sub

    Private Sub Fin()
        If Pos < Piezas.Count Then Throw Sintaxis()
    End Sub

    Private Function Sintaxis() As Exception
        Return New InvalidOperationException("Syntax error in: " & Comando.CommandText)
    End Function

    ''' <summary>A bracketed or plain name; of a qualified name ([t].[c]) the last part.</summary>
    Private Function Nombre() As String
        If Pos >= Piezas.Count OrElse (Clases(Pos) <> "n"c And Clases(Pos) <> "w"c) Then Throw Sintaxis()
        Dim Res As String = Piezas(Pos)
        Pos += 1
        If Ver() = "." AndAlso Pos + 1 < Piezas.Count AndAlso Clases(Pos) = "o"c Then Pos += 1 : Res = Nombre()
        Return Res
    End Function

    Private Function Lista(Of T)(Elemento As Func(Of T)) As List(Of T)
        Dim Res As New List(Of T)
        Exigir("(")
        Do
            Res.Add(Elemento())
        Loop While Ver() = "," AndAlso Tomar() = ","
        Exigir(")")
        Return Res
    End Function

    Private Function TipoSQL() As Type
        Select Case Tomar()
            Case "DATETIME" : Return GetType(Date)
            Case "VARCHAR" : Return GetType(String)
            Case "REAL" : Return GetType(Single)
            Case "DECIMAL", "MONEY" : Return GetType(Decimal)
            Case "FLOAT" : Return GetType(Double)
            Case "INT" : Return GetType(Integer)
        End Select
        ' TEXT, LONG, DOUBLE and the other Jet type names throw here, and a length as in
        ' VARCHAR(50) then fails in Fin, while Jet DDL accepts all of them.
        Throw Sintaxis()
    End Function

#End Region

#Region "Expresiones"

    ''' <summary>Conditions joined by OR; each a series joined by AND (Operador "AND").</summary>
    Private Function Expresion(Optional Operador As String = "OR") As Nodo
        Dim Termino As Func(Of Nodo) = If(Operador = "OR", Function() Expresion("AND"), AddressOf Negacion)
        Dim N As Nodo = Termino()
        Do While Ver() = Operador AndAlso Clases(Pos) = "w"c
            Pos += 1
            N = New Nodo With {.Clase = "b"c, .Valor = Operador, .A = N, .B = Termino()}
        Loop
        Return N
    End Function

    Private Function Negacion() As Nodo
        If Ver() = "NOT" AndAlso Clases(Pos) = "w"c Then Pos += 1 : Return New Nodo With {.Clase = "n"c, .A = Negacion()}
        Dim N As Nodo = Primario()
        ' Only the six comparisons are read after a value, so binary arithmetic (+, -, *, /),
        ' LIKE, IN, BETWEEN and IS NULL, which Jet SQL takes, are left unread and end in a syntax
        ' error.
        If Pos < Piezas.Count AndAlso Clases(Pos) = "o"c AndAlso {"=", "<>", "<", ">", "<=", ">="}.Contains(Ver()) Then
            N = New Nodo With {.Clase = "b"c, .Valor = Tomar(), .A = N, .B = Primario()}
        End If
        Return N
    End Function

    Private Function Primario() As Nodo
        If Pos >= Piezas.Count Then Throw Sintaxis()
        Dim Clase As Char = Clases(Pos), Texto As String = Ver()
        If Clase = "d"c Then Pos += 1 : Return New Nodo With {.Clase = "v"c, .Valor = Double.Parse(Texto, NumberStyles.Float, Cultura)}
        If Clase = "s"c Then Pos += 1 : Return New Nodo With {.Clase = "v"c, .Valor = Texto}
        If Clase = "n"c Then Return New Nodo With {.Clase = "c"c, .Valor = Nombre()}
        If Clase = "w"c Then
            If Texto = "NULL" Then Pos += 1 : Return New Nodo With {.Clase = "v"c, .Valor = DBNull.Value}
            ' Jet's other aggregates (FIRST, LAST, STDEV, STDEVP, VARP) are not recognised: their
            ' name is read as a column, and the parenthesis after it ends in a syntax error.
            If Ver(1) = "(" AndAlso {"COUNT", "SUM", "MAX", "MIN", "AVG", "VAR"}.Contains(Texto) Then
                Pos += 2
                Dim N As New Nodo With {.Clase = "f"c, .Valor = Texto}
                If Ver() = "*" Then Pos += 1 Else N.A = Expresion()
                Exigir(")")
                Return N
            End If
            Return New Nodo With {.Clase = "c"c, .Valor = Nombre()}
        End If
        Pos += 1
        Select Case Texto
            Case "?"
                NumParam += 1
                Return New Nodo With {.Clase = "p"c, .Valor = NumParam - 1}
            Case "-"
                Return New Nodo With {.Clase = "m"c, .A = Primario()}
            Case "("
                Dim N As Nodo = Expresion()
                Exigir(")")
                Return N
        End Select
        Throw Sintaxis()
    End Function

    Private Function Evaluar(N As Nodo, Fila As DataRow) As Object
        Select Case N.Clase
            Case "v"c : Return N.Valor
            Case "c"c : Return Fila(CStr(N.Valor))
            Case "p"c
                If N.Valor >= Comando.Parameters.Count Then Throw New InvalidOperationException("No value given for one or more required parameters.")
                Return Comando.Parameters(N.Valor).Convertido()
            Case "m"c
                Dim V As Object = Evaluar(N.A, Fila)
                Return If(IsDBNull(V), V, -CDbl(V))
            Case "n"c
                Dim V As Object = Evaluar(N.A, Fila)
                Return If(IsDBNull(V), V, Not CBool(V))
            Case "b"c
                Dim X As Object = Evaluar(N.A, Fila), Y As Object = Evaluar(N.B, Fila)
                ' NULL counts as false in AND and OR here, so NULL AND TRUE gives False and NOT of
                ' it gives True, where Jet gives Null for both and a WHERE with that NOT drops the
                ' row.
                If N.Valor = "AND" Then Return Cierto(X) AndAlso Cierto(Y)
                If N.Valor = "OR" Then Return Cierto(X) OrElse Cierto(Y)
                If IsDBNull(X) Or IsDBNull(Y) Then Return DBNull.Value
                Dim R As Integer = Comparar(X, Y)
                Select Case N.Valor
                    Case "=" : Return R = 0
                    Case "<>" : Return R <> 0
                    Case "<" : Return R < 0
                    Case ">" : Return R > 0
                    Case "<=" : Return R <= 0
                    Case Else : Return R >= 0
                End Select
        End Select
        Throw New InvalidOperationException("Cannot have aggregate function in expression: " & Comando.CommandText)
    End Function

    Private Shared Function Cierto(V As Object) As Boolean
        Return Not IsDBNull(V) AndAlso CBool(V)
    End Function

    Private Shared Function Comparar(X As Object, Y As Object) As Integer
        If EsNumero(X) And EsNumero(Y) Then Return CDbl(X).CompareTo(CDbl(Y))
        If TypeOf X Is Date And TypeOf Y Is Date Then Return CDate(X).CompareTo(CDate(Y))
        ' A number against a text value falls through to a case-insensitive text comparison here,
        ' where Jet stops with a data type mismatch in the criteria expression.
        Return String.Compare(CStr(X), CStr(Y), StringComparison.CurrentCultureIgnoreCase)
    End Function

    Private Shared Function EsNumero(V As Object) As Boolean
        Select Case Type.GetTypeCode(V.GetType())
            Case TypeCode.Boolean, TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return True
        End Select
        Return False
    End Function

#End Region

#Region "SELECT"

    ''' <summary>Runs SELECT ... [INTO ...] FROM ... [WHERE ...] and returns its rows.</summary>
    Private Function Seleccionar() As DataTable
        Exigir("SELECT")
        Dim Todo As Boolean = Ver() = "*" AndAlso Clases(Pos) = "o"c
        Dim Elementos As New List(Of Nodo), Titulos As New List(Of String)
        If Todo Then
            Pos += 1
        Else
            Do
                Elementos.Add(Expresion())
                If Ver() = "AS" AndAlso Clases(Pos) = "w"c Then Pos += 1 : Titulos.Add(Nombre()) Else Titulos.Add(Nothing)
            Loop While Ver() = "," AndAlso Tomar() = ","
        End If
        Dim Destino As String = Nothing, CarpetaDestino As String = Nothing
        If Ver() = "INTO" AndAlso Clases(Pos) = "w"c Then
            Pos += 1
            ' [dBase IV;DATABASE=folder].[table]: the external database comes as a bracketed name.
            Dim Externa As String = Piezas(Pos)
            Pos += 1 : Exigir(".")
            Destino = Nombre()
            If Not UCase(Externa).StartsWith("DBASE") Then Throw New NotSupportedException("SELECT INTO is run only into a dBASE folder: " & Comando.CommandText)
            Dim Ruta As String = ""
            OleDbConnection.Partes(Externa).TryGetValue("DATABASE", Ruta)
            CarpetaDestino = OleDbConnection.RutaLocal(Ruta)
        End If
        Exigir("FROM")
        Dim Fuente As DataTable = Comando.Connection.Tabla(Nombre())
        Dim Condicion As Nodo = Nothing
        If Ver() = "WHERE" AndAlso Clases(Pos) = "w"c Then Pos += 1 : Condicion = Expresion()
        ' ORDER BY, GROUP BY, HAVING or a JOIN after the source table leave pieces unread, so Fin
        ' throws a syntax error where Jet would run the query.
        Fin()

        If Todo Then
            For Each C As DataColumn In Fuente.Columns
                Elementos.Add(New Nodo With {.Clase = "c"c, .Valor = C.ColumnName}) : Titulos.Add(Nothing)
            Next
        End If
        Dim Filas As List(Of DataRow) = Fuente.Rows.Cast(Of DataRow).Where(Function(F) F.RowState <> DataRowState.Deleted AndAlso (Condicion Is Nothing OrElse Cierto(Evaluar(Condicion, F)))).ToList()
        Dim Res As New DataTable(Fuente.TableName)
        For i As Integer = 0 To Elementos.Count - 1
            Dim N As Nodo = Elementos(i)
            If N.Clase = "c"c AndAlso Not Fuente.Columns.Contains(N.Valor) Then Throw New InvalidOperationException("No value given for one or more required parameters.")
            Dim Titulo As String = If(Titulos(i), If(N.Clase = "c"c, Fuente.Columns(CStr(N.Valor)).ColumnName, "Expr100" & i))
            Res.Columns.Add(Titulo, Tipo(N, Fuente))
        Next
        If Elementos.Exists(Function(N) N.Clase = "f"c) Then
            If Not Elementos.TrueForAll(Function(N) N.Clase = "f"c) Then Throw New InvalidOperationException("You tried to execute a query that does not include the specified expression as part of an aggregate function.")
            Res.Rows.Add(Elementos.Select(Function(N) Agregado(N, Filas)).ToArray())
        Else
            For Each F As DataRow In Filas
                Res.Rows.Add(Elementos.Select(Function(N) Evaluar(N, F)).ToArray())
            Next
        End If
        Res.AcceptChanges()

        If Destino IsNot Nothing Then
            Dim Archivo As String = OleDbConnection.ArchivoTabla(CarpetaDestino, Destino, False)
            If IO.File.Exists(Archivo) Then Throw New InvalidOperationException("Table '" & Destino & "' already exists.")
            ArchivoDBF.Escribir(Archivo, Res)
        End If
        Return Res
    End Function

    Private Shared Function Tipo(N As Nodo, Fuente As DataTable) As Type
        Select Case N.Clase
            Case "c"c : Return Fuente.Columns(CStr(N.Valor)).DataType
            Case "f"c
                If N.Valor = "COUNT" Then Return GetType(Integer)
                If (N.Valor = "MAX" Or N.Valor = "MIN") And N.A IsNot Nothing Then Return Tipo(N.A, Fuente)
                Return GetType(Double)
            Case "v"c : Return If(IsDBNull(N.Valor), GetType(Object), N.Valor.GetType())
            Case "m"c : Return GetType(Double)
            Case "b"c, "n"c : Return GetType(Boolean)
        End Select
        Return GetType(Object)
    End Function

    Private Function Agregado(N As Nodo, Filas As List(Of DataRow)) As Object
        If N.A Is Nothing Then Return Filas.Count
        Dim Valores As List(Of Object) = Filas.Select(Function(F) Evaluar(N.A, F)).Where(Function(V) Not IsDBNull(V)).ToList()
        If N.Valor = "COUNT" Then Return Valores.Count
        If Valores.Count = 0 Then Return DBNull.Value
        Select Case N.Valor
            Case "MAX" : Return Valores.Aggregate(Function(X, Y) If(Comparar(Y, X) > 0, Y, X))
            Case "MIN" : Return Valores.Aggregate(Function(X, Y) If(Comparar(Y, X) < 0, Y, X))
        End Select
        Dim Numeros As List(Of Double) = Valores.Select(Function(V) CDbl(V)).ToList()
        Select Case N.Valor
            Case "SUM" : Return Numeros.Sum()
            Case "AVG" : Return Numeros.Average()
        End Select
        If Numeros.Count < 2 Then Return DBNull.Value
        Dim Media As Double = Numeros.Average()
        Return Numeros.Sum(Function(X) (X - Media) ^ 2) / (Numeros.Count - 1)
    End Function

#End Region

End Class
