' Stand-in for AccessDatabaseEngine_X64.exe, the installer of the OLE DB provider ACE 12.0 that the
' program starts once, on its first 64-bit run. Nothing can be installed here: the provider's work is
' done by the OleDb stand-in (stubs/OleDb) that the program is built with. It only says so.
Module Instalador

    Sub Main(ByVal Argumentos() As String)
        Console.WriteLine("AccessDatabaseEngine_X64 " & String.Join(" ", Argumentos) & ": stand-in for the installer of the OLE DB provider ACE; nothing to install, the program uses the OleDb stand-in.")
    End Sub

End Module
