' Stand-in for System.Data.OleDb.OleDbDataReader with the OLE DB provider ACE/Jet, which Mono
' lacks (see OleDbConnection.vb): reads forward through the rows a SELECT gave.

Public Class OleDbDataReader

    Private ReadOnly Tabla As DataTable
    Private Fila As Integer = -1

    Friend Sub New(Resultado As DataTable)
        Tabla = Resultado
    End Sub

    Public Function Read() As Boolean
        Fila += 1
        Return Fila < Tabla.Rows.Count
    End Function

    Public ReadOnly Property FieldCount As Integer
        Get
            Return Tabla.Columns.Count
        End Get
    End Property

    Public Function GetName(Indice As Integer) As String
        Return Tabla.Columns(Indice).ColumnName
    End Function

    Public Function GetFieldType(Indice As Integer) As Type
        Return Tabla.Columns(Indice).DataType
    End Function

    Public Function GetValue(Indice As Integer) As Object
        Return Tabla.Rows(Fila)(Indice)
    End Function

    Default Public ReadOnly Property Item(Indice As Integer) As Object
        Get
            Return Tabla.Rows(Fila)(Indice)
        End Get
    End Property

    Default Public ReadOnly Property Item(Nombre As String) As Object
        Get
            Return Tabla.Rows(Fila)(Nombre)
        End Get
    End Property

    ''' <summary>
    ''' Read after Close returns False in this stub, whereas the ADO.NET reader throws
    ''' InvalidOperationException when Read is called on a closed reader.
    ''' </summary>
    Public Sub Close()
        Fila = Tabla.Rows.Count
    End Sub

End Class
