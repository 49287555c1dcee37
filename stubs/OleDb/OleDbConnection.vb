' Stand-in for System.Data.OleDb.OleDbConnection with the OLE DB provider ACE/Jet
' (Microsoft.Ace.OLEDB.12.0 or Microsoft.Jet.OLEDB.4.0), which Mono lacks. A connection is either
' a dBASE IV folder ("Extended Properties=dBASE IV", Data Source = the folder, each .dbf file a
' table named by its root) or an Access database. The Access database is the stand-in's own format:
' a DataSet named BaseAcceso written as XML with its schema (TmpAcc.tmd is an empty one). Its
' changes are written back on Close.
Imports System.IO

Public Class OleDbConnection

    Private Const NombreBase As String = "BaseAcceso"
    Public Property ConnectionString As String = ""
    Friend Carpeta As String
    Friend Base As DataSet
    Friend Cambios As Boolean
    Private Archivo As String

    Friend ReadOnly Property Abierta As Boolean
        Get
            Return Carpeta IsNot Nothing OrElse Base IsNot Nothing
        End Get
    End Property

    Public Sub Open()
        Dim Valores As Dictionary(Of String, String) = Partes(ConnectionString)
        Dim Proveedor As String = ""
        Valores.TryGetValue("Provider", Proveedor)
        If Not {"MICROSOFT.ACE.OLEDB.12.0", "MICROSOFT.JET.OLEDB.4.0"}.Contains(UCase(Proveedor)) Then
            Throw New InvalidOperationException("The '" & Proveedor & "' provider is not registered on the local machine.")
        End If
        Dim Origen As String = "", Extendidas As String = ""
        Valores.TryGetValue("Data Source", Origen)
        Valores.TryGetValue("Extended Properties", Extendidas)
        Origen = RutaLocal(Origen)
        If UCase(Extendidas).StartsWith("DBASE") Then
            If Not Directory.Exists(Origen) Then Throw New IOException("'" & Origen & "' is not a valid path.")
            Carpeta = Origen
            Exit Sub
        End If
        If Not File.Exists(Origen) Then Throw New FileNotFoundException("Could not find file '" & Origen & "'.")
        Dim Datos As New DataSet
        Try
            Datos.ReadXml(Origen, XmlReadMode.ReadSchema)
        Catch ex As Exception
            Throw New InvalidOperationException("Unrecognized database format '" & Origen & "'.", ex)
        End Try
        If Datos.DataSetName <> NombreBase Then Throw New InvalidOperationException("Unrecognized database format '" & Origen & "'.")
        Base = Datos : Archivo = Origen : Cambios = False
    End Sub

    Public Sub Close()
        If Base IsNot Nothing AndAlso Cambios Then Base.WriteXml(Archivo, XmlWriteMode.WriteSchema)
        Base = Nothing : Carpeta = Nothing : Cambios = False
    End Sub

    Public Sub Dispose()
        Close()
    End Sub

    ''' <summary>The table as it stands: read from its .dbf file, or the Access table itself.</summary>
    Friend Function Tabla(Nombre As String) As DataTable
        If Carpeta IsNot Nothing Then Return ArchivoDBF.Leer(ArchivoTabla(Carpeta, Nombre, True), Nombre)
        If Not Base.Tables.Contains(Nombre) Then Throw NoExiste(Nombre)
        Return Base.Tables(Nombre)
    End Function

    Friend Shared Function NoExiste(Nombre As String) As Exception
        Return New InvalidOperationException("The Microsoft Access database engine could not find the object '" & Nombre & "'.")
    End Function

    ''' <summary>The .dbf file of a table in a dBASE folder; names are matched ignoring case, as on Windows.</summary>
    Friend Shared Function ArchivoTabla(Carpeta As String, Nombre As String, Existente As Boolean) As String
        If Nombre.EndsWith(".dbf", StringComparison.OrdinalIgnoreCase) Then Nombre = Nombre.Substring(0, Nombre.Length - 4)
        For Each F As String In Directory.GetFiles(Carpeta)
            If String.Equals(Path.GetFileName(F), Nombre & ".dbf", StringComparison.OrdinalIgnoreCase) Then Return F
        Next
        If Existente Then Throw NoExiste(Nombre)
        Return Path.Combine(Carpeta, Nombre & ".dbf")
    End Function

    ''' <summary>Quotes removed; on Unix a Windows path's backslashes become slashes.</summary>
    Friend Shared Function RutaLocal(Ruta As String) As String
        Ruta = If(Ruta, "").Trim().Trim(""""c)
        If Path.DirectorySeparatorChar = "/"c Then Ruta = Ruta.Replace("\"c, "/"c)
        Return Ruta
    End Function

    ''' <summary>Key=value pairs split at semicolons outside double quotes.</summary>
    Friend Shared Function Partes(Cadena As String) As Dictionary(Of String, String)
        Dim Res As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim Trozo As New Text.StringBuilder, Comillas As Boolean
        For Each C As Char In If(Cadena, "") & ";"
            If C = """"c Then Comillas = Not Comillas
            If C = ";"c And Not Comillas Then
                Dim T As String = Trozo.ToString() : Trozo.Clear()
                If T.IndexOf("="c) > 0 Then Res(T.Substring(0, T.IndexOf("="c)).Trim()) = T.Substring(T.IndexOf("="c) + 1).Trim().Trim(""""c)
            Else
                Trozo.Append(C)
            End If
        Next
        Return Res
    End Function

End Class
