' Stand-in for System.Data.OleDb.OleDbCommand, OleDbParameterCollection, OleDbParameter and
' OleDbType with the OLE DB provider ACE/Jet, which Mono lacks (see OleDbConnection.vb). The SQL
' is run by MotorSQL.vb; "?" markers take the parameters by position, as in OLE DB.
Imports System.Globalization

Public Class OleDbCommand

    Public Property Connection As OleDbConnection
    Public Property CommandText As String = ""
    Public ReadOnly Property Parameters As New OleDbParameterCollection

    Public Function ExecuteNonQuery() As Integer
        Return MotorSQL.Ejecutar(Me)
    End Function

    Public Function ExecuteReader() As OleDbDataReader
        Return New OleDbDataReader(MotorSQL.Consultar(Me))
    End Function

    ' The statements run at once and hold nothing, so there is nothing to prepare, cancel or free.
    Public Sub Prepare()
    End Sub

    Public Sub Cancel()
    End Sub

    Public Sub Dispose()
    End Sub

End Class

Public Class OleDbParameterCollection

    Private ReadOnly Lista As New List(Of OleDbParameter)

    Public Function Add(Nombre As String, Tipo As OleDbType, Tamano As Integer) As OleDbParameter
        Dim P As New OleDbParameter With {.Nombre = Nombre, .Tipo = Tipo, .Tamano = Tamano}
        Lista.Add(P)
        Return P
    End Function

    Default Public ReadOnly Property Item(Indice As Integer) As OleDbParameter
        Get
            Return Lista(Indice)
        End Get
    End Property

    Friend ReadOnly Property Count As Integer
        Get
            Return Lista.Count
        End Get
    End Property

End Class

Public Class OleDbParameter

    Public Property Value As Object
    Friend Nombre As String, Tipo As OleDbType, Tamano As Integer

    ''' <summary>The value in the parameter's type, as the provider binds it (text cut to its size).</summary>
    Friend Function Convertido() As Object
        If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
        Dim C As CultureInfo = CultureInfo.InvariantCulture
        Select Case Tipo
            Case OleDbType.VarChar
                Dim T As String = Convert.ToString(Value, C)
                Return If(Tamano > 0 AndAlso T.Length > Tamano, T.Substring(0, Tamano), T)
            Case OleDbType.Integer : Return Convert.ToInt32(Value, C)
            Case OleDbType.Single : Return Convert.ToSingle(Value, C)
            Case OleDbType.Double : Return Convert.ToDouble(Value, C)
            Case OleDbType.Date : Return Convert.ToDateTime(Value, C)
            Case Else : Return Convert.ToDecimal(Value, C)
        End Select
    End Function

End Class

Public Enum OleDbType
    [Integer] = 3
    [Single] = 4
    [Double] = 5
    Currency = 6
    [Date] = 7
    [Decimal] = 14
    VarChar = 200
End Enum
