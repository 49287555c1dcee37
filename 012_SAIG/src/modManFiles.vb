Imports Microsoft.Win32

Public Module modManFiles
    ''' <summary>
    ''' Base de motor (formato provider)
    ''' </summary>
    Public BaseMotor = "Microsoft.Ace.OLEDB.12.0"
    '//FUNCIONES PARA MANEJO DE PATHs DE ARCHIVOS

    ''' <summary>
    ''' Función para obtener el estado de las teclas (abajo-arriba)
    ''' </summary>
    ''' <param name="vKey">código de tecla (Keys)</param>
    ''' <returns>Devuelve el estado de la tecla abajo -> TRUE</returns>
    Public Declare Function GetAsyncKeyState Lib "user32.dll" (vKey As Integer) As UShort
    Public Function KeyStatus(Key As Keys) As Boolean
        ' Maps the physical button to the logical one when the mouse buttons are swapped.
        If Key = Keys.LButton AndAlso My.Computer.Mouse.ButtonsSwapped Then
            '  Se han swapped los botones
            Key = Keys.RButton
        ElseIf Key = Keys.RButton AndAlso My.Computer.Mouse.ButtonsSwapped Then
            Key = Keys.LButton
        End If
        ' Fuera de Windows no hay user32.dll: ninguna tecla se lee como pulsada.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
        ' The high bit &H8000 of GetAsyncKeyState means the key is down at the moment of the call.
        Return (GetAsyncKeyState(Key) And &H8000&) <> 0
    End Function

    Public Function NomFileValido(Nombre As String) As Boolean
        ' Devuelve TRUE si el nombre de archivo es válido (NO PATH)
        If (Nombre = "") Then
            Return False
        End If
        Dim Car As Char
        For Each Car In IO.Path.GetInvalidPathChars
            If InStr(Nombre, Car) > 0 Then
                Return False
            End If
        Next
        Return True
    End Function
    Function CARADIVAL(Num As Integer) As Char
        ' Devuelve el caraacter correspondiente al valor numérico en base 36
        If Num < 10 Then
            ' 0 to 9 map to "0" to "9" (48 + Num), and 10 to 35 map to "A" to "Z" (55 + 10 = 65).
            ' Values of 61 and above return Chr(0).
            Return Chr(48 + Num)
        ElseIf Num >= 10 And Num < 36 Then
            Return Chr(55 + Num)
        ElseIf Num >= 36 And Num < 61 Then
            Return Chr(72 + Num)
        Else
            Return Chr(0)
        End If
    End Function
    Public Function FileDisponible(Nombre As String) As Boolean
        ' Comprueba si un archivo NO ESTA ABIERTO
        If Not NomFileValido(Nombre) Then
            Return False
        End If
        Dim fNum As Integer = FreeFile()
        Try
            ' Append mode creates the file or opens an existing one without changing it. A file
            ' made by the check is then deleted again. Any exception (locked, denied, bad path)
            ' gives False.
            Dim Existia As Boolean = My.Computer.FileSystem.FileExists(Nombre)
            FileOpen(fNum, Nombre, OpenMode.Append)
            FileClose(fNum)
            If Not Existia Then My.Computer.FileSystem.DeleteFile(Nombre)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Static p lives for the whole process. Row 0 holds the original path, row 1 the temp copy,
    ''' row 2 the original's LastWriteTime as OADate text. Returns "" when Original does not exist.
    ''' </summary>
    Public Function NomSeguroDBF(Original As String, Optional Crear As Boolean = False) As String
        ' Si el archivo NO está abierto, devuelve aquel archivo
        ' Si está abierto, crea una copia .dbf en una carpeta temp
        Static p(2, -1) As String
        Dim i As Integer
        Dim DIRTMP As String
        Dim ArchTMP As String
        Dim TEMPORAL As System.IO.FileInfo
        If Not My.Computer.FileSystem.FileExists(Original) Then
            Return ""
        End If
        ArchTMP = ""
        DIRTMP = NombreFILE(Original)   ' Se utiliza DIRTMP como archivo ficticio
        If Len(DIRTMP) > 12 Or InStr(DIRTMP, " ") > 0 Or 1 Then
            TEMPORAL = My.Computer.FileSystem.GetFileInfo(Original)
            ' The match is case-insensitive on path. The cached copy is reused only while the
            ' original's write time is unchanged, so a rewritten file gets a new copy.
            For i = 0 To UBound(p, 2)
                If UCase(p(0, i)) = UCase(Original) Then
                    If UCase(p(2, i)) = UCase(TEMPORAL.LastWriteTime.ToOADate) Then
                        Return p(1, i)
                    End If
                End If
            Next
            ' El archivo se ha actualizado o no existía
            If i > UBound(p, 2) Or Crear Then
                ' El archivo se ha actualizado o es nuevo
                DIRTMP = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "CapraTmp") ' Path del Dir Temp
                If Not My.Computer.FileSystem.DirectoryExists(DIRTMP) Then
                    '   El directorio temporal no existe. Se crea un nuevo directorio temporal
                    Try
                        ' A failure here is swallowed, and the CopyFile below raises instead.
                        My.Computer.FileSystem.CreateDirectory(DIRTMP)
                    Catch
                    End Try
                End If
                ' El directorio temporal existe o se ha creado uno nuevo
                ArchTMP =
                    IO.Path.Combine(DIRTMP, IO.Path.ChangeExtension(IO.Path.GetRandomFileName(), ".dbf"))    ' Path del archivo con el nombre temporal
                ' Each copy gets a random 8.3 name, e.g. "k3fz0qwm.dbf".
                My.Computer.FileSystem.CopyFile(Original, ArchTMP)           ' Se copia el archivo con el nuevo nombre
                TEMPORAL = My.Computer.FileSystem.GetFileInfo(Original)   ' Se obtiene la información del archivo
                ' Entries are only appended, never removed, for the life of the process.
                i = UBound(p, 2) + 1                              ' Se añade un registro a la matriz p
                ReDim Preserve p(2, i)
                p(0, i) = Original                                ' Se guarda el nombre original
                p(1, i) = ArchTMP                                 ' Se guarda el nombre temporal
                p(2, i) = TEMPORAL.LastWriteTime.ToOADate                     ' Se guarda la fecha/hora de actualización
                Return ArchTMP
            End If
        Else
            Return Original
        End If
        Return ArchTMP
    End Function

    Public Sub EliminaArchivos(Directorio As String, Extensión As String)
        ' Extensión is a Dir pattern such as "*.dbf", appended to the directory.
        If Mid(Directorio, Len(Directorio), 1) <> "\" Then Directorio = Directorio & "\"
        Dim tstr = DIR_SER(Directorio & Extensión)
        Try
            While tstr <> ""
                My.Computer.FileSystem.DeleteFile(Directorio & tstr)
                ' Dir() with no arguments continues the last search. The first failed delete ends
                ' the loop silently, leaving the remaining files.
                tstr = Dir()
            End While
        Catch
        End Try
    End Sub
    Public Function DIR_SER(ByVal DirBUS As String,
                            Optional ByVal Atributos As FileAttribute = _
                            FileAttribute.Normal) As String
        ' Función contenedor de la función DIR para evitar un error 
        ' grave al buscar archivos o directorios que no existen
        Try
            ' "" also means no match, so callers cannot tell an error from an empty result.
            DIR_SER = Dir(DirBUS, Atributos)
        Catch ex As Exception
            DIR_SER = ""
        End Try
    End Function
    Public Function NomDirCorto(Nombre As String, Optional MaxCar As Integer = 25) As String
        ' Devuelve el nombre del directorio tipo PATH
        ' buscando ajustarse a MaxCar caracteres (25 por defecto)
        ' Ej: Nombre   nom.ext   o bien   C:\dir\dir\.....\archivo
        If Len(Nombre) <= MaxCar Then
            Return Nombre
        End If
        ' Spaces are removed before shortening, so the result differs from the input even where it
        ' would fit.
        Nombre = BuscaReemplaza(Nombre, " ", "")
        NomDirCorto = Nombre

        Dim p As Integer
        Dim pa As Integer
        Dim Dir() As String
        ReDim Dir(-1)
        p = InStr(1, Nombre, "\")
        pa = 0
        Do While p > 0

            ReDim Preserve Dir(Dir.Length)

            ' Segments are stored without the backslash, which is added back when joining below.
            Dir(Dir.Length - 1) = Mid(Nombre, pa + 1, p - pa - 1)

            pa = p
            p = InStr(p + 1, Nombre, "\")
        Loop
        ' En Dir():  Directorios ordenados según p. Ejemplo:
        '                              C:\ABC\LMN\Doc\capra.exe
        '                            Dir(0) = "C:"
        '                            Dir(1) = "\ABC"
        '                            DIR(2) = "\LMN"
        '                            DIR(3) = "\Doc"
        If Dir.Length = 0 Then
            ' No hay directorios. Sólo se incluye un archivo.
            NomDirCorto =
                Mid(Nombre, 1, CInt((MaxCar - 3) / 2)) & ".."
            ' With MaxCar 25: CInt(22 / 2) = 11 leading characters plus "..", then the last 12,
            ' giving 25. CInt rounds halves to even, so 10.5 gives 10.
            NomDirCorto =
                NomDirCorto & Mid(Nombre, Len(Nombre) - (MaxCar - Len(NomDirCorto)) + 1)
            NomDirCorto = NomDirCorto
            Exit Function
        End If
        ' Hay directorios. Se guardan en Dir(i).
        ReDim Preserve Dir(Dir.Length)
        Dir(Dir.Length - 1) = NombreFILE(Nombre)  ' Se guarda el nombre del archivo
        NomDirCorto = ""
        For p = Dir.Length - 1 To 0 Step -1
            ' Folders are kept from the file name backwards while the tail stays under 70% of
            ' MaxCar (17.5 for 25).
            If Len(NomDirCorto & "\" & Dir(p)) < MaxCar * 0.7 Then
                NomDirCorto = "\" & Dir(p) & NomDirCorto
            Else
                ' Fewer than 3 characters left for the leading part, so 5 characters are cut from
                ' the kept tail.
                If MaxCar - Len(NomDirCorto) - 3 < 3 Then
                    NomDirCorto = Mid(NomDirCorto, 1, Len(NomDirCorto) - 5)
                End If
                ' Insertar puntos suspensivos
                If NomDirCorto <> "" Then
                    ' With MaxCar 25 and tail "\Doc\capra.exe" (14 chars), the leading part is 25
                    ' - 14 - 3 = 8 characters, giving exactly 25.
                    NomDirCorto =
                        Mid(Nombre, 1, MaxCar - Len(NomDirCorto) - 3) &
                        "..." & NomDirCorto
                    Exit For
                Else
                    'Quiere decir que se ha salido del bucle antes de obtener al menos una sola carpeta
                    NomDirCorto = Mid(Nombre, 1, CInt((MaxCar - 3) / 2)) & "..."
                    ' Even the file name alone reached 70%, so the result keeps the start and end
                    ' of the path around "...".
                    NomDirCorto =
                        NomDirCorto & Mid(Nombre, Len(Nombre) - (MaxCar - Len(NomDirCorto)) + 1)
                    Exit For
                End If
            End If
        Next
        NomDirCorto = NomDirCorto
        Return NomDirCorto
    End Function
    Public Function NombreRAIZ(Archivo As String) As String
        ' Devuelve el PATH y el nombre de archivo
        ' SIN la extensión. Ejemplo:
        ' "C:\dir1\dir2\archivo.ext" --> "C:\dir1\dir2\archivo"
        Dim p As Integer
        p = InStrRev(Archivo, ".")
        If p > 0 Then
            NombreRAIZ = Mid(Archivo, 1, p - 1)
        Else
            NombreRAIZ = Archivo
        End If
        ' A dot before the last backslash belongs to a folder, so the name is returned unchanged.
        If Math.Max(InStrRev(Archivo, "\"), InStrRev(Archivo, "/")) > p Then
            NombreRAIZ = Archivo
        End If
        Return NombreRAIZ
    End Function
    Public Function NombreDIR(Archivo As String) As String
        ' Devuelve el PATH. Ejemplo:
        ' "C:\dir1\dir2\archivo.ext" --> "C:\dir1\dir2"
        Dim p As Integer
        p = Math.Max(InStrRev(Archivo, "\"), InStrRev(Archivo, "/"))
        ' With no backslash, the input is returned whole rather than "".
        If p > 0 Then
            NombreDIR = Mid(Archivo, 1, p - 1)
        Else
            NombreDIR = Archivo
        End If
        Return NombreDIR
    End Function
    Public Function NombreFILE(Archivo As String) As String
        ' Devuelve el nombre del archivo y su extensión. Ejemplo:
        '  "C:\dir1\dir2\archivo.ext" --> "archivo.ext"   Al revés de NombreDIR
        Dim p As Integer
        p = Math.Max(InStrRev(Archivo, "\"), InStrRev(Archivo, "/"))
        If p > 0 Then
            NombreFILE = Mid(Archivo, p + 1)
        Else
            NombreFILE = Archivo
        End If
        Return NombreFILE
    End Function

    Public Function NombreEXT(Archivo As String) As String
        ' Devuelve la EXTENSION del nombre
        Dim p As Integer
        ' With no dot, the whole input is returned rather than "".
        p = InStrRev(Archivo, ".")
        If p > 0 Then
            NombreEXT = Mid(Archivo, p + 1)
        Else
            NombreEXT = Archivo
        End If
        Return NombreEXT
    End Function

    ' Web Browser Control: se modifica FEATURE_BROWSER_EMULATION
    '   para que el control emule la versión de IE instalada
    '
    ' Web Browser Control Versiones desde IE7
    '
    '   IE7: 7000
    '   IE8: 8888
    '   IE9: 9999
    '   IE10: 10001
    '   IE11: 11001
    Friend Sub ConfiguraWebServer()
        ' Sets the per-user FEATURE_BROWSER_EMULATION value for this exe so the WebBrowser control
        ' runs in the emulation mode of the installed IE.
        Dim AppName As String = My.Application.Info.AssemblyName
        Dim Value As Integer
        Dim VerStr As String = ""
        Dim IEVersion As Object

        IEVersion =
            Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer").GetValue("svcUpdateVersion")

        If IEVersion Is Nothing Then
            IEVersion = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer").GetValue("Version")
        End If

        If Not IEVersion Is Nothing Then
            ' The major version is the text before the first "."; "11.0.9600" gives "11".
            VerStr = IEVersion.ToString().Substring(0, IEVersion.ToString().IndexOf("."c))

            Select Case VerStr
                Case "7"
                    ' &H1B58 = 7000, &H22B8 = 8888, &H270F = 9999, &H2711 = 10001, matching the
                    ' table above.
                    Value = &H1B58
                Case "8"
                    Value = &H22B8
                Case "9"
                    Value = &H270F
                Case "10"
                    Value = &H2711
                Case Else
                    ' A major version below 7 throws, and text that is not a number makes CInt
                    ' throw.
                    If CInt(VerStr) >= 11 Then
                        Value = 11001
                    Else
                        Throw New System.Exception("IE Version not supported")
                    End If
            End Select
        Else
            Throw New System.Exception("Registry error")
        End If

        Dim CurVer As String = "HKEY_CURRENT_USER\"
        Dim BrowseEmu As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
        Dim EmuKey As RegistryKey = Registry.CurrentUser.OpenSubKey(BrowseEmu)
        Dim ExeVersion As String = Nothing
        If EmuKey IsNot Nothing Then ExeVersion = EmuKey.GetValue(AppName & ".exe")

        ' Writes only when the value is missing or differs. The values go under HKEY_CURRENT_USER
        ' and are keyed by exe file name.
        If ExeVersion Is Nothing OrElse CInt(ExeVersion) <> Value Then
            Registry.SetValue(CurVer & BrowseEmu, AppName & ".exe", Value)
            ' The .vshost.exe entry gives the Visual Studio hosting process the same mode.
            Registry.SetValue(CurVer & BrowseEmu, AppName & ".vshost.exe", Value)
        End If
    End Sub

    '::  Rutinas para manejar listas de índices:
    '::  Por ejemplo:  75-130;60;47;55;122-98
    '::  Requiere los delimitadores coma, guión y punto y coma, que NO se pueden usar como key
    Public Function ArregloCodIndx(Lista As String, ByRef Indices As Integer()) As String
        ' Lista puede contener 1 o más secuencias o números entre comas (,) o punto y coma (;).
        ' Cada secuencia puede tener elementos individuales o secuencias separados por guiones. Ej:
        '  "30-55, 61, 1-5, 20-25; 20-23". Los índices se ordenan y se eliminan los repetidos.
        ' Se rellenan los valores de una variable de tipo integer si está definido, y se amplía
        ' dinámicamente en 1000 elementos si es necesario.
        ' Se devuelve la lista sin los caracteres no válidos. Para el ejemplo anterior:
        '    "30-55,61,1-5,20-25;20-23"
        '
        ' OBSERVACIÓN: El bucle de eliminación de repetidos es N(N-1)/2 donde N es el número de
        '              elementos a comparar. Cuando N vale 500000 tarda más de 4 minutos (Intel Q9400)
        Dim Validos() As String = {",", "-", ";"}
        ' Keeps only digits, ",", "-" and ";", so spaces and other characters are dropped from
        ' both the result and the parsing.
        ArregloCodIndx = EliminaNovalidos(Lista, Validos, True)
        ' Commas become semicolons and a final ";" is added, so every item ends with a separator.
        ' An empty list leaves only ";" and yields an empty array.
        Lista = BuscaReemplaza(ArregloCodIndx, ",", ";") & ";"
        Indices =
            New Integer(1000) {} ' Dimensión inicial. Se amplía dinámicamente si es necesario.
        Dim tstr As String
        Dim q As Integer = InStr(Lista, ";")
        Dim p As Integer
        Dim i As Integer = -1
        ' Len(Lista) > 1 stops once only the final ";" remains.
        Do While q > 0 And q <= Len(Lista) And Len(Lista) > 1
            tstr = Mid(Lista, 1, q - 1)
            If ContarApariciones(tstr, "-") = 0 Then
                'Caso de un numero solitario
                i += 1
                Indices(i) = Val(tstr)
            Else
                'Caso de subrango de indices
                Dim a As Integer = Val(Mid(tstr, 1, InStr(tstr, "-")))
                ' Only the first hyphen splits. Val stops at the next non-digit, so "1-5-9" gives
                ' 1 to 5, and Val of "75-" gives 75.
                Dim b As Integer = Val(Mid(tstr, InStr(tstr, "-") + 1))
                ' When a > b, as in "122-98", the loop runs zero times and the item adds nothing.
                For j As Integer = a To b
                    i += 1
                    Indices(i) = j
                    If i = Indices.Length - 1 Then
                        ReDim Preserve Indices(i + 1000)
                    End If
                Next j
            End If
            ' Growing whenever the last slot is reached keeps a free slot for the next write.
            If i = Indices.Length - 1 Then
                ReDim Preserve Indices(i + 1000)
            End If

            Lista = Mid(Lista, q + 1)
            q = InStr(Lista, ";")
        Loop
        ' Trimming to the used length before sorting keeps the unused zero slots out of the sort.
        ReDim Preserve Indices(i)

        Array.Sort(Indices)

        '::  Eliminar repetidos
        q = 0
        ' After sorting, duplicates are adjacent. Shifting left and stepping q back rechecks the
        ' same position, so runs of three or more collapse too. This costs O(N²).
        Do While q <= i - 1
            If Indices(q) = Indices(q + 1) Then
                For p = q + 1 To i - 1
                    Indices(p) = Indices(p + 1)
                Next p
                i -= 1
                q -= 1
            End If
            q += 1
        Loop
        ReDim Preserve Indices(i)
        Return ArregloCodIndx
    End Function
    Public Function EliminaNovalidos(Cadena As String, Validos() As String,
                                     Optional Numeros As Boolean = False) As String
        ' Devuelve el String Cadena eliminando aquellos caracteres que NO son válidos.
        ' Si el indice Numeros es TRUE, puede contener números. El array de validos se amplía
        ' en ese caso con los números de 0 a 9.
        ' USO:     NuevaCad = EliminaNovalidos(Cad,{"A","B","3"}) eliminará los caracteres de
        '       la cadena Cad que no sean las tres letras A, B o el número 3.
        If IsNothing(Validos) Then Validos = New String() _
        {}      ' En lugar de esta instrucción se podría utilizar una sobrecarga sin Validos elemento.
        If Numeros Then
            ' Se añaden los números al array validos
            Dim j As Integer = Validos.Length : ReDim Preserve Validos(j + 9)
            ' ReDim Preserve builds a new array for the local parameter, so the caller's Validos
            ' keeps its length. Digits are stored as the strings "0" to "9".
            For i As Integer = 0 To 9 : Validos(i + j) = i : Next i
        End If
        EliminaNovalidos = ""
        For i As Integer = 1 To Len(Cadena)
            For j As Integer = 0 To Validos.Length - 1
                If Validos(j) = Mid(Cadena, i, 1) Then
                    EliminaNovalidos = EliminaNovalidos & Mid(Cadena, i, 1) : Exit For
                End If
            Next j
        Next i
        EliminaNovalidos = EliminaNovalidos
        Return EliminaNovalidos
    End Function

    Public Function BuscaReemplaza(Cadena As String, Optional Key As String = ",", Optional Sal As String = ".") As String
        ' Devuelve cadena eliminando los Key (",")
        ' Reemplaza los Key por la cadena del parámetro Sal ("."). Ejemplo:
        '     "C:\Nombre.dir" = BuscaReemplaza("C:\Nombre.dir", ".")
        Dim i As Integer
        ' Needed because replacing Key with itself would never end. Key must be non-empty and Sal
        ' must not contain Key, or the loop never ends.
        If Key = Sal Then
            BuscaReemplaza = Cadena
            Exit Function
        End If
        ' The search restarts at position 1 after each replacement.
        While InStr(1, Cadena, Key) > 0 ' Mientras haya caracter a cambiar
            i = InStr(1, Cadena, Key) ' Busca la primera posición
            Cadena = Mid(Cadena, 1, i - 1) & Sal & Mid(Cadena, i + Len(Key)) ' Redefine cadena
        End While
        BuscaReemplaza = Cadena
        Return BuscaReemplaza
    End Function

    Public Function ContarApariciones(Cadena As String, Key As String) As Integer
        ContarApariciones = 0
        If Len(Key) = 0 Then Exit Function
        Dim ub As Integer
        ub = InStr(1, Cadena, Key)
        While ub > 0 And ub <= Len(Cadena)
            ' Skipping past the match counts non-overlapping occurrences: "aaa" with "aa" counts
            ' 1.
            ub = ub + Len(Key) ' Añade el número de caracteres
            ContarApariciones += 1           ' Cuenta una aparición
            ub = InStr(ub, Cadena, Key) ' Busca la próxima aparición
        End While
    End Function

    Public Function OrdenAlf(Str1 As String, Str2 As String) As Boolean
        Dim z As Integer
        ' Each letter is compared with the letter at the same place in Str2.
        For z = 1 To Math.Min(Len(Str1), Len(Str2)) ' Recorre las letras de Str1 y Str2
            If Asc(Mid(Str1, z, 1)) < Asc(Mid(Str2, z, 1)) Then Return False
            If Asc(Mid(Str1, z, 1)) > Asc(Mid(Str2, z, 1)) Then Return True
        Next z
    End Function

    Private Function SumaLetras(Texto As String) As Integer
        ' Devuelve un valor asociado a una cadena de texto. Se utiliza para ordenar,
        ' dicho valor es la suma de los valores en ASC de los caracteres de la cadena Texto.
        Texto = UCase(Texto)
        Dim i As Integer = 0
        For w = 1 To Len(Texto)
            ' Spaces are ignored and letters upper-cased, so "ab" and "BA" both give 131.
            If Mid(Texto, w, 1) <> " " Then i = i + Asc(Mid(Texto, w, 1))
        Next
        SumaLetras = i
    End Function

    Public Function Timer2Str(Tiempo As Single) As String
        Dim Horas, Minutos, Segundos As Integer
        Try
            Horas = Fix(Tiempo / 3600)
            Tiempo = Tiempo - Horas * 3600
            Minutos = Fix(Tiempo / 60)
            ' Segundos is Integer, so assigning the Single rounds. 3599.6 gives 0 h, 59 min, 60 s,
            ' carried up to "01:00:00".
            Segundos = Tiempo - Minutos * 60
            If Segundos = 60 Then
                Segundos = 0
                Minutos = Minutos + 1
            End If
            If Minutos = 60 Then
                Minutos = 0
                Horas = Horas + 1
            End If
            Timer2Str = Format(Horas, "00") & ":" & Format(Minutos, "00") & ":" & Format(Segundos, "00")
        Catch ex As Exception
            Timer2Str = ""
        End Try
        Return Timer2Str
    End Function
    Public Function FormatStr(Texto As String, Optional AnchoMax As Integer = 50) As String
        ' Devuelve el texto con saltos de carro. Dicha función se utiliza con
        ' mensajes en los que la longitud de una línea no es conveniente que supere a
        ' AnchoMax.
        Dim i As Integer
        FormatStr = ""
        While Len(Texto) > 0
            i = InStr(Texto, vbCrLf)
            ' Text with no space is returned unchanged from here on.
            If InStr(Texto, " ") = 0 Then Exit While
            If i > 0 And i <= AnchoMax + 5 Then
                ' Menor de AnchoMax: introduce el texto hasta el CRLF incluido
                FormatStr = FormatStr & Mid(Texto, 1, i + 1)
                Texto = Mid(Texto, i + 2)
            Else
                ' Mayor de AnchoMax: mete un CRLF en el primer espacio a partir de AnchoMax
                i = InStr(AnchoMax, Texto, " ")
                If i = 0 Then Exit While ' A partir de AnchoMax no hay espacio
                FormatStr = FormatStr & Mid(Texto, 1, i - 1) & vbCrLf
                Texto = Mid(Texto, i + 1)
            End If
        End While
        FormatStr = FormatStr & Texto
        FormatStr = FormatStr
    End Function
    ''' <summary>
    ''' Input must use the current culture's format. In es-ES "1.234,5" gives 1234.5, while "3.5"
    ''' loses its dot as a group separator and gives 35.
    ''' </summary>
    Public Function ValNum(Texto As String) As Double
        ' Devuelve un valor numérico. El decimal, para Val, debe ser "."
        ' Quita separadores de miles y símbolo de moneda del Texto
        Dim s As String = Application.CurrentCulture.NumberFormat.CurrencyGroupSeparator
        Texto = BuscaReemplaza(Texto, s, "")
        s = Application.CurrentCulture.NumberFormat.CurrencySymbol
        Texto = BuscaReemplaza(Texto, s, "")
        s = Application.CurrentCulture.NumberFormat.NumberGroupSeparator
        Texto = BuscaReemplaza(Texto, s, "")
        s = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' Group separators are removed before the decimal separator becomes ".", since Val only
        ' reads ".". Where the decimal separator is already ".", BuscaReemplaza returns the text
        ' unchanged.
        Texto = BuscaReemplaza(Texto, s, ".")
        Try
            ValNum = Val(Texto)
        Catch
        End Try
    End Function
    Public Sub Retardo(ByRef Tiempo As Single, _
                       Optional ByRef Eventos As Boolean = False)
        ' Retardo de X segundos. Permite, opcionalmente (Eventos = TRUE)
        ' que se ejecuten eventos relacionados con el archivo llamante
        Dim t0 As Single
        t0 = DateAndTime.Timer
        ' Timer counts seconds since midnight. At rollover the difference turns large and
        ' negative, and Math.Abs makes it large, so the wait ends there. With Eventos, DoEvents
        ' lets other handlers, including reentrant calls, run during the busy wait.
        While Math.Abs(DateAndTime.Timer - t0) < Tiempo
            If Eventos Then Application.DoEvents()
        End While
    End Sub

    Public Function Intervalo(Tiempo As Single) As Boolean
        ' t0 is one value shared by every caller, so a True for one caller restarts the interval
        ' for all. The first call compares against 0.
        Static t0 As Single
        If (DateAndTime.Timer - t0) > Tiempo Then
            t0 = DateAndTime.Timer
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub AutoCompletar(ByRef sender As Object, ByRef e As System.Windows.Forms.KeyEventArgs)
        'Rellena o selecciona el texto que ha escrito el usuario en Combo1 con cualquiera de las
        'palabras cargadas en el Combo1 que coinsida con los caracteres en Texto
        Dim Combo As ComboBox
        Dim Texto As String
        Dim v As Object
        Dim StrTmp As String
        'si es tecla modificadora
        If e.KeyValue < 31 Then
            Exit Sub
        End If
        Combo = sender
        Texto = Combo.Text
        'recorremos los items del Combo
        For Each v In Combo.Items
            'si esta cargado el combobox con algun control
            If (VarType(v) = VariantType.String) Then
                StrTmp = CStr(v)
            Else

                ' Other item types need an ItemString member. It is resolved late-bound and raises
                ' MissingMemberException if absent.
                StrTmp = v.ItemString
            End If

            'comparar ignorando mayúsculas y minúsculas
            If (InStr(UCase(StrTmp), UCase(Texto)) = 1) Then
                Combo.Text = StrTmp
                'Esta seleccionada la parte del texto introducido por el usuario,
                'de tal modo que si continua escribiendo se elimine los caracteres
                'erróneos
                Combo.SelectionStart = Len(Texto)
                Combo.SelectionLength = Len(StrTmp) - Len(Texto)
                Exit For
            End If
            'siguiente item
        Next
    End Sub

    Public Function DEC2BAS(NUM As Integer, Base As Integer,
                            Optional NumCAR As Integer = -1) As String
        DEC2BAS = ""
        Dim R As Integer
        Do
            R = NUM Mod Base
            If R > 9 Then
                DEC2BAS = Chr(R + 55) & DEC2BAS
            Else
                DEC2BAS = R & DEC2BAS
            End If
            NUM = NUM \ Base
        Loop While NUM >= Base
        ' The last quotient is always prepended, even 0, so a NUM below Base gives two digits: 5
        ' in base 16 is "05", while 255 in base 16 is "FF".
        If NUM > 9 Then
            DEC2BAS = Chr(NUM + 55) & DEC2BAS
        Else
            DEC2BAS = NUM & DEC2BAS
        End If
        ' NumCAR only pads with zeros; a longer result is kept whole.
        If NumCAR > 0 Then
            NumCAR = NumCAR - Len(DEC2BAS)
            If NumCAR > 0 Then DEC2BAS = StrDup(NumCAR, "0") & DEC2BAS
        End If
    End Function
    Public Function BAS2DEC(NUM As String, Base As Integer) As Integer
        ' Convierte un número Base 2-36 a Decimal
        BAS2DEC = 0
        Dim V As Long
        Dim Chr As String
        Dim p As Long
        For i As Long = Len(NUM) To 1 Step -1
            Chr = Mid(NUM, i, 1)
            ' Only upper-case letters work as digits: "1F" in base 16 is 1*16 + 15 = 31.
            If Asc(Chr) >= Asc("A") Then
                V = Asc(Chr) - 55
            Else
                V = ValNum(Chr)
            End If
            p = CLng(Base ^ (Len(NUM) - i))
            V = V * p
            ' The sum is Long assigned to Integer, so a value beyond Integer range raises
            ' OverflowException.
            BAS2DEC = BAS2DEC + V
        Next
    End Function
    Public Function BAS2BAS(NUMORG As String, BASEORG As Integer,
                            BASEDES As Integer,
                            Optional NUMCARDES As Integer = -1) As String
        Dim DEC = BAS2DEC(NUMORG, BASEORG)
        BAS2BAS = DEC2BAS(DEC, BASEDES, NUMCARDES)
    End Function

    '//CHECK FUNCTION
    '//CHECKS TO MAKE SURE TESTDATA WILL CONVERT TO DOUBLE
    Public Function Check(TestData As String) As Boolean
        ' True means TestData does NOT convert to Double with CDbl in the current culture. Evaluar
        ' treats True as an error.
        Try
            Dim test = CDbl(TestData) : Check = False
        Catch ex As Exception
            Check = True
        End Try
    End Function
    Public Enum TipErrorEvaluar As Short
        Ninguno = 0
        SinError = Ninguno
        Numero_Invalido = -1
        Termino_No_Identificado = -2
        Parentesis_no_Cerrados = -3
        Tipo_Dato_No_Identificado = -4
    End Enum
    ''' <summary>
    ''' Code is upper-cased and wrapped in parentheses first, so VarInd must be passed in upper case
    ''' to match a token. On most errors the function leaves with result 0 and the code in
    ''' ErrorInfo. A number with two decimal points returns -1 instead.
    ''' </summary>
    Public Function Evaluar(Code As String, X As Double, ByRef ErrorInfo As TipErrorEvaluar, Optional VarInd As String = "X") As Double
        ' Evalúa la expresión Code. Si se especifica VarInd, sustituye ésta las apariciones
        ' del número X. Ejemplo:
        '    Resultado = Evaluar("cos(alfa)", angulo, ,"alfa")
        ' La variable ErrorInfo contiene error = 0 si no hay error. Si hay error, sale de la
        ' función con un valor nulo, indicando el tipo de error en ErrorInfo.
        ErrorInfo = TipErrorEvaluar.Ninguno : Code = UCase("(" & Code & ")")
        'Constantes PI() y RND()
        Code = BuscaReemplaza(Code, "PI()", Str(Math.PI))
        ' PI() and RND() are replaced by number text before tokenizing (Str writes "." as decimal
        ' whatever the culture), so they are read as plain numbers. Each call draws a new Rnd()
        ' value.
        Code = BuscaReemplaza(Code, "RND()", Str(Rnd()))
        'Handles scientific notation "E"
        Dim i, j, k As Integer
        ' An E followed by an optional sign and digits becomes a power of ten, e.g. "2.5E-3"
        ' becomes "2.5*(10^(-3))". BuscaReemplaza replaces every copy of the same exponent text at
        ' once.
        i = InStr(Code, "E")
        Do While i > 0
            ' Only an E right after a digit or "." starts an exponent; the E of a name such as EXP
            ' is passed over.
            If Not Mid(Code, i - 1, 1) Like "[0-9.]" Then i = InStr(i + 1, Code, "E") : Continue Do
            For j = i + 1 To Len(Code)
                Dim chr = Mid(Code, j, 1)
                If chr <> "+" Or j <> i + 1 Then 'check for "+" as the first character in sciNot
                    If chr <> "-" Or j <> i + 1 Then 'check for "-" as the first character in sciNot
                        If Asc(chr) < Asc("0") Or Asc(chr) > Asc("9") Then '9
                            'If the character in question isa special character then
                            k = CShort(Mid(Code, i + 1, j - 1 - i))
                            Code =
                                BuscaReemplaza(Code, Mid(Code, i, j - i), "*(10^(" & CStr(k) & "))")
                            Exit For
                        End If
                    End If
                End If
            Next
            i = InStr(Code, "E")
        Loop
        '
        '   Evaluación de términos. Se guardan en la
        '   matriz "Trm" los distintos elementos de la
        '   expresión, y se sustituye la variable por su
        '   valor.
        '   Contador "j" incrementado en 1 por cada elem.
        '
        Dim s As String, u As Integer, n As Short, Trm(1000) As String
        Dim pSv As Short, Pp As Short, Pu As Short, Su As Short, Ini As Short
        ' Tokens start at index 1 so Trm(j - 1) can always be read. More than 1000 tokens raises
        ' IndexOutOfRangeException.
        j = 1

        k = 1
        s = Mid(Code, CInt(k), 1)
        Do
            If s >= "A" And s <= "Z" Then 'letters
                While s Like "[A-Z]"
                    Trm(j) = Trm(j) & s
                    k += 1 : s = Mid(Code, CInt(k), 1)
                End While
                ' The variable token is replaced by the text of X, so it is later read as a
                ' number.
                If Trm(j) = VarInd Then Trm(j) = X
                j += 1
            ElseIf (s >= "0" And s <= "9") Or s = "." Then 'numbers
                'Checks for only one decimal in number
                Dim pnts = 0
                While s Like "[0-9.]"
                    If s = "." Then
                        pnts = pnts + 1
                        If pnts > 1 Then
                            ErrorInfo = TipErrorEvaluar.Numero_Invalido
                            ' This path returns -1 as the result rather than leaving it at 0.
                            Return CShort(ErrorInfo)
                        End If
                    End If
                    Trm(j) = Trm(j) & s
                    k += 1 : s = Mid(Code, CInt(k), 1)
                End While
                ' Number text is read with "." as decimal whatever the culture.
                Trm(j) = Val(Trm(j))
                j += 1
            ElseIf s = "^" Or s = "*" Or s = "/" Or s = "(" _
                Or s = ")" Then
                ' ^, *, /, (, )
                Trm(j) = s
                If Trm(j) = "(" Then Pu += 1
                If Trm(j) = ")" Then Pu -= 1

                k += 1
                j += 1
            ElseIf s = "-" Then
                ' A minus after an operator, "(" or MOD is unary and becomes NEG. Otherwise it is
                ' subtraction.
                If Trm(j - 1) = "+" Or Trm(j - 1) = "-" Or
                        Trm(j - 1) = "^" Or Trm(j - 1) = "*" Or
                        Trm(j - 1) = "/" Or Trm(j - 1) = "(" Or
                        Trm(j - 1) = "MOD" Then
                    Trm(j) = "NEG"
                Else
                    Trm(j) = "-"
                End If
                k += 1
                j += 1
            ElseIf s = "+" Then
                ' A unary plus is dropped: j is not advanced, so no token is stored.
                If Trm(j - 1) <> "+" And Trm(j - 1) <> "-" And
                        Trm(j - 1) <> "^" And Trm(j - 1) <> "*" And
                        Trm(j - 1) <> "/" And Trm(j - 1) <> "(" And
                        Trm(j - 1) <> "MOD" Then
                    Trm(j) = "+"
                    j += 1
                End If

                k += 1
            ElseIf s = " " Then
                ' Should only show up between NEG and any number
                k += 1
            Else
                ErrorInfo = TipErrorEvaluar.Termino_No_Identificado
                Exit Function
            End If

            s = Mid(Code, CInt(k), 1)
        Loop Until k > Len(Code)

        ' Pu is openings minus closings, so only the totals are checked.
        If Pu <> 0 Then
            ErrorInfo = TipErrorEvaluar.Parentesis_no_Cerrados
            Exit Function
        Else
            u = j - 1
            Do
                For k = 1 To u
                    ' pSv ends as the last "(" before the first ")", so the group being reduced is
                    ' always an innermost one.
                    If Trm(k) = "(" Then pSv = k
                    If Trm(k) = ")" Then Pp = k : Exit For
                Next
                ' Precedence passes over the innermost group: 1 functions, 2 ^, 3 NEG, 4 * and /,
                ' 5 MOD, 6 + and -. Because NEG comes after ^, "-2^2" gives -4. Because each pass
                ' scans left to right, "8/4/2" gives 1 and "2^3^2" gives 64.
                For n = 1 To 6
                    j = pSv
                    Do
                        Su = 0
                        Select Case n
                            Case 1 'FUNCTIONS
                                ' A function takes only the single term after it, so "SIN 2*3" is
                                ' sin(2)*3. A parenthesised argument works because the inner group
                                ' is reduced to one value before the enclosing group runs this
                                ' pass. Angles are in radians.
                                If Trm(j) = "SIN" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Sin(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "COS" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Cos(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "TAN" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                               TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Tan(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "ASIN" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                               TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Asin(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "ACOS" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                               TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Acos(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "ATAN" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Atan(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "EXP" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Exp(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "LN" Then
                                    ' Negative arguments are rejected. Zero reaches Math.Log and
                                    ' gives negative infinity.
                                    If Check(CStr(Trm(j + 1))) _
                                        Or Trm(j + 1) < 0 Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Log(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "LOG" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                               TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    ' LOG rejects zero and negative arguments with
                                    ' Numero_Invalido.
                                    If Trm(j + 1) <= 0 Then ErrorInfo = _
                                                TipErrorEvaluar.Numero_Invalido : Exit Function
                                    Trm(j) = Math.Log10(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "RND" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Rnd(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "SGN" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Sign(CDbl(Trm(j + 1))) : Su = 1
                                End If
                                If Trm(j) = "SQR" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Sqrt(Trm(j + 1)) : Su = 1
                                End If
                                If Trm(j) = "INT" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                               TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Int(CDbl(Trm(j + 1))) : Su = 1
                                End If
                                If Trm(j) = "ABS" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = Math.Abs(CDbl(Trm(j + 1))) : Su = 1
                                End If
                            Case 2 'EXPONENTS
                                If Trm(j) = "^" Then
                                    If Trm(j + 1) = "NEG" Then
                                        If Check(CStr(Trm(j - 1))) Or Check(CStr(Trm(j + 2))) _
                                                 Then ErrorInfo = _
                                                    TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                        ' NEG has not been resolved yet in pass 2, so a negative
                                        ' exponent is handled here: "2^-1" gives 0.5 and removes
                                        ' three slots.
                                        Trm(j - 1) = Trm(j - 1) ^ (-Trm(j + 2)) : Su = 3
                                    Else
                                        If Check(CStr(Trm(j - 1))) Or Check(CStr(Trm(j + 1))) _
                                                  Then ErrorInfo = _
                                                     TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                        Trm(j - 1) = Trm(j - 1) ^ Trm(j + 1) : Su = 2
                                    End If
                                End If
                            Case 3 'NEGATION
                                If Trm(j) = "NEG" Then
                                    If Check(CStr(Trm(j + 1))) Then ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j) = -Trm(j + 1) : Su = 1
                                End If
                            Case 4 'MULTIPLICATION & DIVISION
                                If Trm(j) = "*" Then
                                    If Check(CStr(Trm(j - 1))) Or Check(CStr(Trm(j + 1))) Then _
                                    ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j - 1) = Trm(j - 1) * Trm(j + 1) : Su = 2
                                End If
                                If Trm(j) = "/" Then
                                    If Check(CStr(Trm(j - 1))) Or Check(CStr(Trm(j + 1))) Then _
                                    ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j - 1) = Trm(j - 1) / Trm(j + 1) : Su = 2
                                End If
                            Case 5 'DIVISION MODULUS
                                If Trm(j) = "MOD" Then
                                    If Check(CStr(Trm(j - 1))) Or Check(CStr(Trm(j + 1))) Then _
                                    ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j - 1) = Trm(j - 1) Mod Trm(j + 1) : Su = 2
                                End If
                            Case 6 'ADDITION & SUBTRACTION
                                If Trm(j) = "+" Then
                                    If Check(CStr(Trm(j - 1))) Or Check(CStr(Trm(j + 1))) Then _
                                    ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    ' Terms are stored as strings, and + between two strings
                                    ' concatenates, so both sides go through ValNum here. The
                                    ' other operators convert their operands to Double implicitly.
                                    Trm(j - 1) = ValNum(Trm(j - 1)) + ValNum(Trm(j + 1)) : Su = 2
                                End If
                                If Trm(j) = "-" Then
                                    If Check(CStr(Trm(j - 1))) Or Check(CStr(Trm(j + 1))) Then _
                                    ErrorInfo = _
                                                TipErrorEvaluar.Tipo_Dato_No_Identificado : Exit Function
                                    Trm(j - 1) = Trm(j - 1) - Trm(j + 1) : Su = 2
                                End If
                        End Select
                        If Su <> Nothing Then
                            If Su = 1 Then _
                                         Ini = j + 1
                            If Su = 2 Or Su = 3 Then Ini = j
                            ' Su is the number of slots removed: 1 for a function or NEG, 2 for a
                            ' binary operator, 3 for ^ followed by NEG. u, Pp and j move back by
                            ' Su so the scan resumes at the result.
                            For k = Ini To u
                                Trm(k) = Trm(k + Su)
                            Next
                            u = u - Su
                            Pp = Pp - Su
                            j = j - Su
                        End If
                        j += 1
                        If Err.Number <> Nothing Then
                            If Check(CStr(Trm(j))) Then _
                                    Trm(j) = 0
                            ErrorInfo = CShort(Err.Number)
                            Err.Clear()
                        End If
                    Loop Until j > Pp
                Next
                ' After the six passes the group must be exactly "( value )". Anything else, such
                ' as two adjacent numbers in "(2 3)", is Numero_Invalido.
                If Pp - pSv > 2 Or Check(CStr(Trm(pSv + 1))) Then _
                        ErrorInfo = _
                            TipErrorEvaluar.Numero_Invalido : Exit Function
                ' The value replaces the "(" slot and the shift by 2 drops the value's old slot
                ' and the ")".
                Trm(pSv) = Trm(pSv + 1)
                For k = pSv + 1 To u
                    Trm(k) = Trm(k + 2)
                Next
                u = u - 2
            Loop Until u <= 1
            ' The outer parentheses added at the start mean the last group collapses into Trm(1).
            ' Its string is converted to Double on return.
            Evaluar = Trm(1)
        End If
    End Function

    ''' <summary>
    ''' Ancho en pixeles de un texto escrito con la fuente dada
    ''' </summary>
    Public Function AnchoTxt(Texto As String, Fuente As Font) As Integer
        Return TextRenderer.MeasureText(Texto, Fuente).Width
    End Function

    ''' <summary>
    ''' Ensancha la lista desplegable del combo hasta su elemento más largo
    ''' </summary>
    Public Sub AnchoCombo(Combo As ComboBox)
        Dim Ancho As Integer = Combo.Width
        For Each Item As Object In Combo.Items
            Ancho = Math.Max(Ancho, AnchoTxt(Combo.GetItemText(Item), Combo.Font) + SystemInformation.VerticalScrollBarWidth)
        Next
        Combo.DropDownWidth = Ancho
    End Sub

End Module
