Namespace Global.WELTEZO.CopiaProfunda

    ''' <summary>
    ''' Copia profunda de objetos serializables (los resultados de pérdidas lo son).
    ''' </summary>
    <CLSCompliant(True)>
    Public Class CopiaProfunda
        Public Shared Function SuperClon(Of T)(ByVal Objeto As T) As T
            Using ms As New IO.MemoryStream
                Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
                bf.Serialize(ms, Objeto)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), T)
            End Using
        End Function
    End Class

End Namespace
