' Stand-in for System.Data.OleDb.OleDbDataAdapter with the OLE DB provider ACE/Jet, which Mono
' lacks (see OleDbConnection.vb): Fill loads the rows of its SELECT into a DataSet table, opening
' and closing the connection when it was closed, as ADO.NET does.

Public Class OleDbDataAdapter

    Private ReadOnly Comando As New OleDbCommand

    Public Sub New(Consulta As String, Conexion As OleDbConnection)
        Comando.CommandText = Consulta
        Comando.Connection = Conexion
    End Sub

    Public Function Fill(Datos As DataSet) As Integer
        Return Fill(Datos, "Table")
    End Function

    Public Function Fill(Datos As DataSet, Tabla As String) As Integer
        Dim Abrir As Boolean = Not Comando.Connection.Abierta
        If Abrir Then Comando.Connection.Open()
        Try
            Dim Resultado As DataTable = MotorSQL.Consultar(Comando)
            Resultado.AcceptChanges()
            If Datos.Tables.Contains(Tabla) Then
                Datos.Tables(Tabla).Merge(Resultado, False, MissingSchemaAction.Add)
            Else
                Resultado.TableName = Tabla
                Datos.Tables.Add(Resultado)
            End If
            Return Resultado.Rows.Count
        Finally
            If Abrir Then Comando.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' No insert, update or delete command is ever set, so like ADO.NET it has nothing to send for
    ''' a table without changes and refuses a table with changes.
    ''' </summary>
    Public Function Update(Datos As DataSet, Tabla As String) As Integer
        If Not Datos.Tables.Contains(Tabla) Then Throw New InvalidOperationException("Update unable to find TableMapping['" & Tabla & "'] or DataTable '" & Tabla & "'.")
        If Datos.Tables(Tabla).GetChanges() IsNot Nothing Then Throw New InvalidOperationException("Update requires a valid UpdateCommand when passed DataRow collection with modified rows.")
        Return 0
    End Function

    Public Sub Dispose()
    End Sub

End Class
