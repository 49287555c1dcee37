' Console entry point that runs clProcesar.FormatDBF on each file named on the command line, or,
' with no arguments, on every .dbf under the executable's folder and its subfolders, printing one
' line per processed file.
Imports System.Collections.ObjectModel

Module modUnico

    Public Sub Main()
        ' Element 0 is the program itself, so files start at index 1 and fewer than 2 elements
        ' means no arguments.
        Dim Campos() As String = Environment.GetCommandLineArgs
        Dim Objeto As New clProcesar
        Console.WriteLine("Iniciando aplicacion de verificacion de formato para bases de datos dBase IV")
        If Campos.Length < 2 Then
            Dim Lista As ReadOnlyCollection(Of String)
            Lista = My.Computer.FileSystem.GetFiles(My.Computer.FileSystem.GetParentPath(Reflection.Assembly.GetExecutingAssembly.Location), FileIO.SearchOption.SearchAllSubDirectories, "*.dbf")
            If Lista.Count = 0 Then
                Console.WriteLine("No existen archivos por procesar!")
                Exit Sub
            End If
            For i As Integer = 0 To Lista.Count - 1
                ' An exception is reported and the next file still runs; a False result prints
                ' nothing, and the closing message appears unless no file was found.
                Try
                    If Objeto.FormatDBF(Lista(i)) Then
                        Console.WriteLine("Archivo procesado satisfactoriamente: " & Lista(i))
                    End If
                Catch ex As Exception
                    Console.WriteLine("Error al procesar el archivo: " & Lista(i))
                End Try
            Next
        Else
            For i As Integer = 1 To Campos.Length - 1
                Try
                    If Objeto.FormatDBF(Campos(i)) Then
                        Console.WriteLine("Archivo procesado satisfactoriamente: " & Campos(i))
                    End If
                Catch ex As Exception
                    Console.WriteLine("Error al procesar el archivo: " & Campos(i))
                End Try
            Next
        End If
        Console.WriteLine("Proceso finalizado satisfactoriamente")
    End Sub

End Module
