' Stand-in for the Windows script host's regular expression object (the COM class VBScript.RegExp,
' which can't be had here). CreateObject("VBScript.RegExp") finds this class by its ProgId; it has
' only the members the program uses and tests with .NET's regular expressions in ECMAScript mode,
' the syntax of the script host's expressions.
<Runtime.InteropServices.ProgId("VBScript.RegExp")>
Public Class RegExp

    Public Property Pattern As String = ""
    Public Property IgnoreCase As Boolean
    ' All matches or the first only: Test's answer is the same either way.
    Public Property [Global] As Boolean

    ''' <summary>True when the pattern matches somewhere in the text.</summary>
    Public Function Test(ByVal Texto As String) As Boolean
        Dim Opciones As Text.RegularExpressions.RegexOptions = Text.RegularExpressions.RegexOptions.ECMAScript
        If IgnoreCase Then Opciones = Opciones Or Text.RegularExpressions.RegexOptions.IgnoreCase
        Return Text.RegularExpressions.Regex.IsMatch(Texto, Pattern, Opciones)
    End Function

End Class
