' Stand-in for the program's licence check (the SystemCAPRA library, which can't be had on this machine).
' No licence can be present here, so every call refuses: it tells the user so and ends the program.
' There is no key, setting, date or switch that lets it pass.
Public Class SysCAPRA

    Private Const MensajeSinLicencia As String = "No hay licencia de CAPRA GIS en este equipo. El programa termina."

    ''' <summary>The check made at start-up with the running application.</summary>
    Public Shared Sub SystemTest(ByVal Aplicacion As Object)
        Rechaza()
    End Sub

    ''' <summary>The check made on an exposure or layer file before it is used in a calculation.</summary>
    Public Shared Sub SystemTest(ByVal Archivo As String, ByVal NumObjetos As Integer)
        Rechaza()
    End Sub

    ''' <summary>The check made before each calculation.</summary>
    Public Shared Sub VerSystemTest()
        Rechaza()
    End Sub

    Private Shared Sub Rechaza()
        Console.Error.WriteLine(MensajeSinLicencia)
        Environment.Exit(1)
    End Sub

End Class
