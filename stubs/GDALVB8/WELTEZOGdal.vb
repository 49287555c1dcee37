' Stand-in for WELTEZO.GDALVB8.WELTEZOGdal, the program's wrapper of the GDAL library (libgdalvb),
' which can't be had here. It hands the work on to GDAL's own tool gdal_translate (Debian: gdal-bin):
' the grid is written to a temporary Surfer binary grid, which GDAL reads, and converted to the
' format that DIR_APP\FWTools\ForDisp.txt names (GDAL driver short name, e.g. GTiff, AAIGrid).
Imports WELTEZO.FileTypes

Public Class WELTEZOGdal

    Private Herramienta As String

    ''' <summary>DirGDAL: folder of the GDAL tools; "" takes gdal_translate from the PATH.</summary>
    Public Sub New(ByVal DirGDAL As String)
        Herramienta = If(DirGDAL = "", "gdal_translate", IO.Path.Combine(DirGDAL, "gdal_translate"))
    End Sub

    ''' <summary>
    ''' Writes Grid to Archivo in the GDAL format Formato, with Titulo as its TITLE metadata item and
    ''' the simple public properties of Meta (if any) as further metadata items. Throws with GDAL's
    ''' message when the conversion fails.
    ''' </summary>
    Public Sub ConvertGRD(ByVal Grid As ModGRN, ByVal Formato As String, ByVal Archivo As String, ByVal Titulo As String, ByVal Meta As Object)
        Dim Tmp As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".grd")
        Try
            Grid.WriteToFile(Tmp, VersionesGRNSoportadas.v11)
            Dim Args As String = "-q -of " & Formato & " -mo " & Comillas("TITLE=" & Titulo)
            If Meta IsNot Nothing Then
                For Each P As Reflection.PropertyInfo In Meta.GetType().GetProperties()
                    If P.CanRead AndAlso P.GetIndexParameters().Length = 0 AndAlso (P.PropertyType.IsPrimitive OrElse P.PropertyType Is GetType(String)) Then
                        Args &= " -mo " & Comillas(P.Name.ToUpperInvariant() & "=" & Convert.ToString(P.GetValue(Meta, Nothing), Globalization.CultureInfo.InvariantCulture))
                    End If
                Next
            End If
            ' The program joins paths with "\", which MONO_IOMAP maps for Mono's own files only, not for gdal_translate.
            Args &= " " & Comillas(Tmp) & " " & Comillas(Archivo.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Dim PI As New ProcessStartInfo(Herramienta, Args) With {.UseShellExecute = False, .RedirectStandardError = True, .CreateNoWindow = True}
            Using Pr As Process = Process.Start(PI)
                Dim Err As String = Pr.StandardError.ReadToEnd()
                Pr.WaitForExit()
                If Pr.ExitCode <> 0 Then Throw New Exception("gdal_translate (" & Formato & "): " & Err.Trim())
            End Using
        Finally
            If IO.File.Exists(Tmp) Then IO.File.Delete(Tmp)
        End Try
    End Sub

    Private Shared Function Comillas(ByVal S As String) As String
        Return """" & S.Replace("""", "\""") & """"
    End Function

End Class
