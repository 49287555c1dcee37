''' <summary>
''' Utilidades de texto para leer los archivos de datos y escribir resultados.
''' </summary>
<CLSCompliant(True)>
Public Module Text

    ''' <summary>
    ''' Parte Linea en palabras separadas por blancos, tabuladores o comas y las deja en Tokens desde
    ''' el índice 1 (los números como Double, leídos con punto decimal; el resto como texto sin
    ''' comillas). Devuelve el número de palabras. Tokens crece si no caben.
    ''' </summary>
    Public Function Descifra(ByVal Linea As String, ByRef Tokens As Object()) As Integer
        Dim Palabras() As String = (Linea & "").Split(New Char() {" "c, ControlChars.Tab, ","c}, StringSplitOptions.RemoveEmptyEntries)
        If Tokens Is Nothing OrElse UBound(Tokens) < Palabras.Length Then ReDim Preserve Tokens(Palabras.Length)
        For i As Integer = 1 To Palabras.Length
            Dim Valor As Double
            Dim Palabra As String = Palabras(i - 1).Trim(""""c)
            If Double.TryParse(Palabra, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Valor) Then
                Tokens(i) = Valor
            Else
                Tokens(i) = Palabra
            End If
        Next
        Return Palabras.Length
    End Function

    ''' <summary>Da formato a x y lo alinea a la derecha en Ancho caracteres (más si no cabe).</summary>
    Public Function NumberRightJustified(ByVal x As Double, ByVal Formato As String, ByVal Ancho As Integer) As String
        Return Format(x, Formato).PadLeft(Ancho)
    End Function

    ''' <summary>Extensión de un nombre de archivo, sin el punto ("" si no tiene).</summary>
    Public Function SacaExtension(ByVal Archivo As String) As String
        Return IO.Path.GetExtension(Archivo).TrimStart("."c)
    End Function

    ''' <summary>El nombre de archivo, con su carpeta, sin la extensión.</summary>
    Public Function QuitaExtension(ByVal Archivo As String) As String
        Dim Ext As String = IO.Path.GetExtension(Archivo)
        Return Archivo.Substring(0, Archivo.Length - Ext.Length)
    End Function

End Module
