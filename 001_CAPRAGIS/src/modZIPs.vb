' Extracts files from ZIP archives and builds them, through the System.IO.Packaging API. UnZip
' writes each stored part under a target folder. MakeZip opens or creates an archive and passes
' each source file, with its in-archive folder, to AddToArchive, which stores the bytes as a
' compressed part. Both close the package at the end, and that is when the archive is written out.
Imports System.IO
Module modZIPs
    Public Function UnZip(strZipFileName As String, strLocation As String) As Boolean
        Dim NewFile As String

        Dim package As Packaging.Package = Packaging.ZipPackage.Open(strZipFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite)
        For Each part As Packaging.PackagePart In package.GetParts()
            Dim relativePath As String = part.Uri.OriginalString.Substring(1)
            ' Skips the core-properties (.psmdcp) and relationship (_rels) parts, which the
            ' package adds itself, so only user files are extracted.
            If Path.GetExtension(relativePath) <> ".psmdcp" AndAlso relativePath.IndexOf("_rels") <= -1 Then
                ' Undoes the escaping of the part name made when packing.
                relativePath = Uri.UnescapeDataString(relativePath)
                relativePath = relativePath.Replace("/", "\")
                NewFile = strLocation & "\" & relativePath
                Dim baseFull As String = Path.GetFullPath(strLocation & "\")
                If Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then baseFull = baseFull & Path.DirectorySeparatorChar
                ' Entries whose full path resolves outside strLocation are skipped silently rather
                ' than written.
                If Not Path.GetFullPath(NewFile).StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim outStream As Stream = part.GetStream()
                ' Reads the entire part into memory before writing it.
                Dim inBuffer As Byte() = New BinaryReader(outStream).ReadBytes(outStream.Length())
                If My.Computer.FileSystem.DirectoryExists(NombreDIR(NewFile)) = False Then My.Computer.FileSystem.CreateDirectory(NombreDIR(NewFile))
                System.IO.File.WriteAllBytes(strLocation & "\" & relativePath, inBuffer)
            End If
        Next
        package.Close()
        Return True
    End Function
    Public Function MakeZip(strFileNames() As String, PathDestino() As String, ByVal strZipFileName As String, Optional ByRef Progreso As System.Windows.Forms.ProgressBar = Nothing) As Boolean
        Try
            Dim package As Packaging.Package = Packaging.ZipPackage.Open(strZipFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite)
            For i = 0 To strFileNames.Length - 1
                strFileNames(i) = Trim(strFileNames(i))
                PathDestino(i) = BuscaReemplaza(Trim(PathDestino(i)), "\", "/")
                AddToArchive(package, strFileNames(i), PathDestino(i))
                ' Progress is computed before the step completes: with 4 files it shows 0, 25, 50
                ' and 75, so it never reaches 100 inside the loop.
                If IsNothing(Progreso) = False Then Progreso.Value = 100 * i / strFileNames.Length
            Next
            package.Close()

        Catch ex As Exception
            ' Any failure returns False without closing the package.
            Return False
        End Try

        Return True
    End Function
    Private Sub AddToArchive(zip As Packaging.Package, fileToAdd As String, Optional DirLoc As String = "")
        Dim uriFileName As Uri
        Dim zipFileName As String = fileToAdd
        If DirLoc <> "" Then
            ' A trailing slash is ensured, so "docs" plus "a.txt" gives the part URI
            ' "/docs/a.txt".
            If Mid(DirLoc, Len(DirLoc)) <> "/" Then DirLoc = DirLoc & "/"
            uriFileName = Packaging.PackUriHelper.CreatePartUri(New Uri("/" & DirLoc & Path.GetFileName(zipFileName), UriKind.Relative))
        Else
            uriFileName = Packaging.PackUriHelper.CreatePartUri(New Uri("/" & Path.GetFileName(zipFileName), UriKind.Relative))
        End If
        ' Every part gets the same application/zip content type, whatever the file holds.
        Dim contentType As String = System.Net.Mime.MediaTypeNames.Application.Zip
        Dim zipPackagePart As Packaging.PackagePart = zip.CreatePart(uriFileName, contentType, Packaging.CompressionOption.Normal)
        Dim fileBytes As Byte() = System.IO.File.ReadAllBytes(fileToAdd)
        zipPackagePart.GetStream().Write(fileBytes, 0, fileBytes.Length)
    End Sub
End Module
