' Builds a computed-field expression of the form "NAME = expression" in a calculator-style dialog
' and hands it back through Funcion. Once btOK fixes the field name, every button click (through
' ControlBotones) and every accepted key press (through ControlTeclas) goes to CaracterEnviado.
' CaracterEnviado checks the token against the last character of rtbSalCal and appends it, pushing
' the previous text onto Undos and re-highlighting through FormatearTexto. Field references come
' from the cbTabla/cbCampo combos filled from Tablas and are inserted as [table!field], optionally
' wrapped in the checked statistic. On accept, ValidarFun trial-evaluates the expression; Funcion
' then holds the full text, or an empty string when cancelled.
Imports System.Globalization
Imports System.Threading

Public Class frmCalCam
    ''' <summary>
    ''' Result read by the caller after the dialog closes: the whole "NAME = expression" text on
    ''' accept, empty on cancel.
    ''' </summary>
    Public Funcion As String
    ''' <summary>
    ''' Item order of cbTabla follows this array, so cbTabla.SelectedIndex indexes it directly to
    ''' find the Columnas shown in cbCampo.
    ''' </summary>
    Public Tablas() As Tabla = {}
    ''' <summary>
    ''' Field names the user may not choose, compared case-insensitively after spaces are turned
    ''' into underscores.
    ''' </summary>
    Public Prohibidos() As String = {}
    ''' <summary>
    ''' When True, the first cbTabla entry accepts only plain references and every other entry only
    ''' references wrapped in a statistic; when False both forms work for any entry.
    ''' </summary>
    Public ModAgrupar As Boolean = False
    ''' <summary>
    ''' Stack of earlier expression texts, newest last; GrabarUndo pushes, btUndo_Click pops,
    ''' btClear empties it.
    ''' </summary>
    Private Undos() As String = {}
    ''' <summary>
    ''' Set while cbEstad1_Click updates the statistic boxes, so a nested call returns at once.
    ''' </summary>
    Private af As Boolean
    ' Bold font of the highlighted parts, made once per dialog and released with it: the box
    ' keeps the font it is given (Mono draws with it later), so it must not be disposed sooner.
    Private FuenteSel As Font
    Public Structure Tabla
        Dim ID As Integer, Nombre As String, Columnas() As String
    End Structure
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Dim i As Integer
        ' Spaces become underscores before the check, so "area total" is compared and kept as
        ' "area_total".
        tbNomCampo.Text = BuscaReemplaza(tbNomCampo.Text, " ", "_")
        For i = 0 To Prohibidos.Length - 1
            If UCase(Prohibidos(i)) = UCase(tbNomCampo.Text) Then
                MsgBox(FormatStr(My.Resources.ModVentanas.CalCamTxt1, 50), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next i
        ' Later code relies on this "NAME = " prefix: ValidarFun reads from two characters after
        ' "=", FormatearTexto highlights only after "=", and the trailing space is what lets a
        ' function or reference be the first token.
        rtbSalCal.Text = tbNomCampo.Text & " = "
        GroupBox1.Enabled = True
        GroupBox2.Enabled = True
        GroupBox3.Enabled = True
        btClear.Enabled = True
        btOK.Enabled = False
        tbNomCampo.Enabled = False
        btAceptar.Enabled = True
        btAplicar.Focus()
    End Sub
    ''' <summary>
    ''' The button caption is the token, so relabelling by cbInvFun changes what gets inserted.
    ''' </summary>
    Private Sub ControlBotones(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CaracterEnviado(sender.text)
    End Sub
    ''' <summary>
    ''' Each rule compares the new token with the last character of the expression; a failed rule
    ''' shows its message and jumps to Salir with the text unchanged, and only a token passing every
    ''' rule is appended.
    ''' </summary>
    Private Sub CaracterEnviado(ByVal Cadena As String)
        Dim i, pi, pc As Integer, Caracter, SubCad As String, Operador() As String = {"*", "-", "+", "/", "^"}, Opcion As Boolean
        ' Captions longer than five characters are ignored; "ENTER" is exactly five and is handled
        ' below.
        If Len(Cadena) > 5 Then
            btAplicar.Focus()
            Exit Sub
        End If
        ' ENTER inserts the selected field, wrapped in the first checked statistic box, e.g. a box
        ' captioned SUMA gives SUMA([table!field]).
        If UCase(Cadena) = "ENTER" Then
            Cadena = ""
            Dim Cajas() As CheckBox = {cbEstad1, cbEstad2, cbEstad3, cbEstad4, cbEstad5, cbEstad6}
            For i = 0 To Cajas.Length - 1
                If Cajas(i).Checked Then
                    If UCase(cbTabla.Text) <> "" And UCase(cbCampo.Text) <> "" Then
                        ' In grouping mode the first table cannot be aggregated.
                        If ModAgrupar And cbTabla.SelectedIndex = 0 Then
                            Beep()
                            lbMensaje.Text = My.Resources.ModVentanas.CalCamTxt2
                            Exit Sub
                        End If
                        Cadena = Cajas(i).Text & "(" & "[" & cbTabla.Text & "!" & cbCampo.Text & "]" & ")"
                    End If
                    Exit For
                End If
            Next i
            ' No box checked: in grouping mode a plain reference is allowed only from the first
            ' table.
            If i >= Cajas.Length Then
                If Not ModAgrupar Or cbTabla.SelectedIndex = 0 Then
                    Cadena = "[" & cbTabla.Text & "!" & cbCampo.Text & "]"
                Else
                    Beep()
                    lbMensaje.Text = My.Resources.ModVentanas.CalCamTxt2
                    Exit Sub
                End If
            End If
        ElseIf UCase(Cadena) = "X^Y" Then
            Cadena = "^"
        ElseIf UCase(Cadena) = "PI" Then
            Cadena = Cadena & "()"
        ElseIf UCase(Cadena) = "RND" Then
            Cadena = Cadena & "()"
        ElseIf Len(Cadena) > 1 Then
            Cadena = Cadena & "("
        End If
        ' A decimal point or exponent mark must follow a digit, not ")".
        If Cadena = "." Or Cadena = "E" Then
            Caracter = Mid$(rtbSalCal.Text, Len(rtbSalCal.Text))
            If Caracter = ")" Then
                lbMensaje.Text = My.Resources.ModVentanas.CalCamErr1
                GoTo Salir
            ElseIf Not (Asc(Caracter) >= 48 And Asc(Caracter) <= 57) Then
                lbMensaje.Text = My.Resources.ModVentanas.CalCamErr2
                GoTo Salir
            End If
            ' Walks back through the trailing number, stopping at its first non-digit after
            ' checking it. With "A = 1.5", a new "." meets the existing "." and is refused; with
            ' "A = 2E-5", a "." reaches "E-" and is refused, so exponents stay integral.
            For i = Len(rtbSalCal.Text) To 1 Step -1
                Caracter = Mid$(rtbSalCal.Text, i, 1)
                If Caracter = Cadena Then
                    lbMensaje.Text = My.Resources.ModVentanas.CalCamErr1
                    GoTo Salir
                End If
                If i > 1 Then
                    If (Mid$(rtbSalCal.Text, i - 1, 2) = "E-" Or Mid$(rtbSalCal.Text, i - 1, 2) = "E+" Or Caracter = "E") And Cadena = "." Then
                        lbMensaje.Text = My.Resources.ModVentanas.CalCamErr3
                        GoTo Salir
                    End If
                End If
                If Not (Asc(Caracter) >= 48 And Asc(Caracter) <= 57) Then Exit For
            Next i
        End If
        ' A digit cannot directly follow a closing parenthesis.
        If Len(Cadena) = 1 AndAlso (Asc(Cadena) >= 48 And Asc(Cadena) <= 57) Then
            Caracter = Mid$(rtbSalCal.Text, Len(rtbSalCal.Text))
            If Caracter = ")" Then
                lbMensaje.Text = My.Resources.ModVentanas.CalCamErr1
                GoTo Salir
            End If
        End If
        ' ")" needs more "(" than ")" already in the text, and cannot close an empty group or
        ' follow an operator.
        If Cadena = ")" Then
            pi = 0                                          'CONTAR EL # DE PARENTESIS ABIERTOS
            pc = 0                                          'CONTAR EL # DE PARENTESIS CERRADOS
            For i = Len(rtbSalCal.Text) To 1 Step -1
                If Mid$(rtbSalCal.Text, i, 1) = "(" Then pi = pi + 1
                If Mid$(rtbSalCal.Text, i, 1) = ")" Then pc = pc + 1
            Next i
            If pi <= pc Then
                lbMensaje.Text = My.Resources.ModVentanas.CalCamErr4
                GoTo Salir
            End If
            Caracter = Mid$(rtbSalCal.Text, Len(rtbSalCal.Text))
            If Caracter = "(" Then
                lbMensaje.Text = My.Resources.ModVentanas.CalCamErr5
                GoTo Salir
            End If
            For i = 0 To Operador.Length - 1
                If Caracter = Operador(i) Then
                    lbMensaje.Text = My.Resources.ModVentanas.CalCamErr6
                    GoTo Salir
                End If
            Next i
        End If
        ' Functions, references, PI() and RND() must start a term: after an operator, "(" or the
        ' space of "NAME = ".
        If Len(Cadena) > 1 Then
            Caracter = Mid$(rtbSalCal.Text, Len(rtbSalCal.Text))
            If Not (Caracter = "*" Or Caracter = "(" Or Caracter = "+" Or Caracter = "-" Or Caracter = "/" Or Caracter = "^" Or Caracter = " ") Then
                lbMensaje.Text = My.Resources.ModVentanas.CalCamErr7
                GoTo Salir
            End If
        End If
        ' A binary operator cannot follow another operator, the leading space or "("; "-" may also
        ' act as a sign, so it is refused only after "-" or "+".
        For i = 0 To Operador.Length - 1
            If Operador(i) = Cadena Then
                Caracter = Mid$(rtbSalCal.Text, Len(rtbSalCal.Text))
                If Cadena <> "-" Then
                    For pi = 0 To Operador.Length - 1
                        If Operador(pi) = Caracter Then
                            lbMensaje.Text = My.Resources.ModVentanas.CalCamErr8
                            GoTo Salir
                        End If
                    Next pi
                    If Caracter = " " And Cadena <> "-" Then
                        lbMensaje.Text = My.Resources.ModVentanas.CalCamErr9
                        GoTo Salir
                    End If
                    If Caracter = "(" And Cadena <> "-" Then
                        lbMensaje.Text = My.Resources.ModVentanas.CalCamErr8
                        GoTo Salir
                    End If
                Else
                    If Cadena = "-" And (Caracter = "-" Or Caracter = "+") Then
                        lbMensaje.Text = My.Resources.ModVentanas.CalCamErr8
                        GoTo Salir
                    End If
                End If
            End If
        Next i
        ' "(" is appended to the operator list for this check; the loop runs past the end, giving
        ' the error, unless the last character is *, +, /, ^ or "(".
        If Cadena = "(" Then
            ReDim Preserve Operador(Operador.Length)
            Operador(Operador.Length - 1) = "("
            Caracter = Mid$(rtbSalCal.Text, Len(rtbSalCal.Text))
            For i = 0 To Operador.Length - 1
                If Caracter = Operador(i) And Operador(i) <> "-" Then Exit For
            Next i
            If i > Operador.Length - 1 Then
                lbMensaje.Text = My.Resources.ModVentanas.CalCamErr10
                GoTo Salir
            End If
        End If
        ' The old text is pushed before being replaced, so undo restores the state before this
        ' token.
        Cadena = rtbSalCal.Text & Cadena
        GrabarUndo()
        rtbSalCal.Text = Cadena
        FormatearTexto()
        lbMensaje.Text = ""
Salir:
        btAplicar.Focus()
    End Sub
    ''' <summary>
    ''' Only keys on btAplicar and the two combos arrive here, which is why focus is kept on
    ''' btAplicar.
    ''' </summary>
    Private Sub ControlTeclas(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btAplicar.KeyPress, cbTabla.KeyPress, cbCampo.KeyPress
        Dim Caracter As String
        Dim Codigo As Integer, Opcion As Boolean
        Caracter = UCase(e.KeyChar)
        Codigo = Asc(Caracter)
        ' Backspace undoes the last token instead of deleting a character.
        If Codigo = 8 Then btUndo_Click(Nothing, Nothing) : Exit Sub
        If Codigo >= 48 And Codigo <= 57 Then Opcion = True
        If Codigo >= 42 And Codigo <= 43 Then Opcion = True
        ' Codes 42-43 are "*" and "+", 45-57 cover "-", ".", "/" and the digits; "^" has no key
        ' and must come from its button.
        If Codigo >= 45 And Codigo <= 57 Then Opcion = True      'AQUI SE HA AGREGADO MAS CARACTER
        If Caracter = "(" Then Opcion = True
        If Caracter = ")" Then Opcion = True
        If Caracter = "E" Then Opcion = True
        If Opcion Then CaracterEnviado(Caracter)
    End Sub
    ''' <summary>
    ''' Stores the current text as the newest undo entry by growing the array by one.
    ''' </summary>
    Public Sub GrabarUndo()
        ReDim Preserve Undos(Undos.Length)
        Undos(Undos.Length - 1) = rtbSalCal.Text
        btUndo.Enabled = True
    End Sub
    ''' <summary>
    ''' Re-applies highlighting over the whole expression each call, working on an upper-cased copy
    ''' so matching ignores case while positions still line up with the box.
    ''' </summary>
    Public Sub FormatearTexto()
        Dim i, j As Integer, Texto As String, Par(0 To 27) As String
        Texto = UCase(rtbSalCal.Text)
        Par(0) = "SIN("
        Par(1) = "ASIN("
        Par(2) = "COS("
        Par(3) = "ACOS("
        Par(4) = "TAN("
        Par(5) = "ATAN("
        Par(6) = "EXP("
        Par(7) = "LN("
        Par(8) = "LOG("
        Par(9) = "SGN("
        Par(10) = "ABS("
        Par(11) = "INT("
        Par(12) = "MOD("
        Par(13) = "SQR("
        Par(14) = "RND("
        Par(15) = "PI("
        Par(16) = "("
        Par(17) = ")"
        Par(18) = "+"
        Par(19) = "-"
        Par(20) = "*"
        Par(21) = "/"
        Par(22) = "PROM("
        Par(23) = "MAX("
        Par(24) = "MIN("
        Par(25) = "SDEV("
        Par(26) = "SUMA("
        Par(27) = "CONTAR("
        ' Created on first use and reused; released in frmCalCam_Disposed.
        If FuenteSel Is Nothing Then FuenteSel = New Font(rtbSalCal.Font.FontFamily, rtbSalCal.Font.Size + 1, FontStyle.Bold)
        For i = 0 To Par.Length - 1
            ' Search starts just past the first "=", so the field name is never highlighted.
            j = InStr(InStr(1, Texto, "=") + 1, Texto, Par(i))
            ' Every occurrence is made yellow and bold; "SIN(" also matches inside "ASIN(", which
            ' only repaints text that list entry covers anyway.
            While j > 0 And j <= Len(Texto)
                rtbSalCal.SelectionStart = j - 1
                rtbSalCal.SelectionLength = Len(Par(i))
                rtbSalCal.SelectionColor = Color.Yellow
                rtbSalCal.SelectionStart = j - 1
                rtbSalCal.SelectionLength = Len(Par(i))
                rtbSalCal.SelectionFont = FuenteSel
                j = InStr(j + Len(Par(i)), Texto, Par(i))
            End While
        Next i
        ' The zoom is set again here after each text change, then the caret is sent to the end so
        ' the latest token is in view.
        rtbSalCal.ZoomFactor = 0.9
        rtbSalCal.SelectionStart = rtbSalCal.TextLength
        rtbSalCal.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' Sets lbMensaje and returns False on the first problem found; the Comando argument is not
    ''' read.
    ''' </summary>
    Private Function ValidarFun(ByVal Comando As String) As Boolean
        Dim I_Par As Integer, F_Par As Integer, Texto As String, Agr() As String, Ayuda As String, i As Integer, j As Integer
        Dim FunContar() As String = {"PROM(", "MAX(", "MIN(", "SDEV(", "SUMA(", "CONTAR("}
        Dim ERR_P As TipErrorEvaluar
        ' Skips "= " after the name; with only "NAME = " the rest is empty and is refused.
        Texto = UCase(Mid$(rtbSalCal.Text, InStr(rtbSalCal.Text, "=") + 2))
        If Texto = "" Then
            lbMensaje.Text = My.Resources.ModVentanas.CalCamErr11
            ValidarFun = False
            Exit Function
        End If
        ' Only totals are compared here; their order was already enforced while typing.
        I_Par = ContarApariciones(Texto, "(")
        F_Par = ContarApariciones(Texto, ")")
        If I_Par <> F_Par Then
            lbMensaje.Text = My.Resources.ModVentanas.CalCamErr12
            ValidarFun = False
            Exit Function
        End If
        GoTo Salto1
' Takes the first [...] reference and replaces it with X, repeating until no "[" remains, so every
' field reference becomes the placeholder X.
Loop1:
        I_Par = InStr(1, Texto, "[")
        F_Par = InStr(1, Texto, "]")
        Ayuda = Mid$(Texto, I_Par, F_Par - I_Par + 1)
        Texto = BuscaReemplaza(Texto, Ayuda, "X")
Salto1:
        If InStr(1, Texto, "[") > 0 Then GoTo Loop1
        ' Aggregates become a parenthesised factor, e.g. "PROM(X)+2" becomes "1*(X)+2", so Evaluar
        ' parses them as plain arithmetic.
        For i = 0 To FunContar.Length - 1
            Texto = BuscaReemplaza(Texto, FunContar(i), "1*(")
        Next i
        ' X is tried with a random positive value, then a negative one; the expression is refused
        ' only when both trials return 0 with an error, so one that fails for just one sign still
        ' passes.
        If Evaluar(Texto, Rnd(10), ERR_P, "X") = 0 And ERR_P <> TipErrorEvaluar.SinError Then
            If Evaluar(Texto, -Rnd(10), ERR_P, "X") = 0 And ERR_P <> TipErrorEvaluar.SinError Then
                lbMensaje.Text = My.Resources.ModVentanas.CalCamErr13
                ValidarFun = False
                Exit Function
            End If
        End If
        ValidarFun = True
    End Function
    Private Sub btUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUndo.Click
        If Undos.Length = 0 Then Exit Sub
        rtbSalCal.Text = Undos(Undos.Length - 1)
        ' Shrinks the array by one; with one entry left this gives ReDim(-1), an empty array, and
        ' the button is disabled.
        ReDim Preserve Undos(Undos.Length - 2)
        If Undos.Length = 0 Then btUndo.Enabled = False
        FormatearTexto()
        btAplicar.Focus()
    End Sub
    Private Sub frCalCampos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim mithread As Thread = Thread.CurrentThread()
        Dim UIRegional As CultureInfo = mithread.CurrentCulture
        Dim UILenguaje As CultureInfo = mithread.CurrentUICulture
        Dim i As Integer, ID As String, ArchivoAyuda As String
        ' Culture tags not starting with "es" get the English help file.
        If UCase(Mid$(mithread.CurrentCulture.IetfLanguageTag, 1, 2)) <> "ES" Then
            ArchivoAyuda = "CAPRA-GIS(EN).chm"
        Else
            ArchivoAyuda = "CAPRA-GIS.chm"
        End If
        hpAyuda.HelpNamespace = DIR_APP & "\" & ArchivoAyuda
        ' Every calculator button shares ControlBotones, so its caption alone decides the token.
        AddHandler btNum0.Click, AddressOf ControlBotones
        AddHandler btNum1.Click, AddressOf ControlBotones
        AddHandler btNum2.Click, AddressOf ControlBotones
        AddHandler btNum3.Click, AddressOf ControlBotones
        AddHandler btNum4.Click, AddressOf ControlBotones
        AddHandler btNum5.Click, AddressOf ControlBotones
        AddHandler btNum6.Click, AddressOf ControlBotones
        AddHandler btNum7.Click, AddressOf ControlBotones
        AddHandler btNum8.Click, AddressOf ControlBotones
        AddHandler btNum9.Click, AddressOf ControlBotones
        AddHandler btOpeMat1.Click, AddressOf ControlBotones
        AddHandler btOpeMat2.Click, AddressOf ControlBotones
        AddHandler btOpeMat3.Click, AddressOf ControlBotones
        AddHandler btOpeMat4.Click, AddressOf ControlBotones
        AddHandler btOpeMat5.Click, AddressOf ControlBotones
        AddHandler btOpeMat6.Click, AddressOf ControlBotones
        AddHandler btFun1.Click, AddressOf ControlBotones
        AddHandler btFun2.Click, AddressOf ControlBotones
        AddHandler btFun3.Click, AddressOf ControlBotones
        AddHandler btFun4.Click, AddressOf ControlBotones
        AddHandler btFun5.Click, AddressOf ControlBotones
        AddHandler btFun6.Click, AddressOf ControlBotones
        AddHandler btFun7.Click, AddressOf ControlBotones
        AddHandler btFun8.Click, AddressOf ControlBotones
        AddHandler btPi.Click, AddressOf ControlBotones
        AddHandler btAperIni.Click, AddressOf ControlBotones
        AddHandler btAperFin.Click, AddressOf ControlBotones
        AddHandler btAplicar.Click, AddressOf ControlBotones
        rtbSalCal.ZoomFactor = 0.9
        cbTabla.Items.Clear()
        For i = 0 To Tablas.Length - 1
            ' IDs are zero-padded to two digits, e.g. ID 3 shows as "03 | NAME".
            ID = Format(Tablas(i).ID, "00")
            cbTabla.Items.Add(ID & " | " & UCase(NomDirCorto(NombreRAIZ(NombreFILE(Tablas(i).Nombre)), 25)))
        Next i
        AnchoCombo(cbTabla)
        ' Selecting the first table raises SelectedIndexChanged, which fills cbCampo.
        If cbTabla.Items.Count > 0 Then cbTabla.SelectedIndex = 0
        btAplicar.Focus()
    End Sub
    ''' <summary>
    ''' Swaps the eight function captions between direct and inverse sets; since captions are the
    ''' tokens, "ASin" inserts "ASin(", "x^y" inserts "^" and "Rnd" inserts "Rnd()".
    ''' </summary>
    Private Sub cbInvFun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInvFun.Click
        If cbInvFun.Checked Then
            cbInvFun.ForeColor = Color.Fuchsia
            btFun1.Text = "ASin"
            btFun2.Text = "ACos"
            btFun3.Text = "ATan"
            btFun4.Text = "Ln"
            btFun5.Text = "Log"
            btFun6.Text = "Abs"
            btFun7.Text = "Mod"
            btFun8.Text = "Rnd"
        Else
            cbInvFun.ForeColor = Color.FromArgb(255, 128, 0)
            btFun1.Text = "Sin"
            btFun2.Text = "Cos"
            btFun3.Text = "Tan"
            btFun4.Text = "Exp"
            btFun5.Text = "x^y"
            btFun6.Text = "Sgn"
            btFun7.Text = "Int"
            btFun8.Text = "Sqr"
        End If
        btAplicar.Focus()
    End Sub
    ''' <summary>
    ''' Releases the highlight font only with the dialog, after rtbSalCal no longer draws with it.
    ''' </summary>
    Private Sub frmCalCam_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If FuenteSel IsNot Nothing Then FuenteSel.Dispose()
    End Sub
    Private Sub btCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelar.Click
        ' An empty Funcion tells the caller the dialog was cancelled. Closing the modal dialog leaves
        ' the instance and Funcion readable (hiding it left the owner disabled under Mono).
        Funcion = ""
        Me.Close()
    End Sub
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        ' ValidarFun has already set the message; the dialog stays open for correction.
        If ValidarFun(rtbSalCal.Text) = False Then Beep() : btAplicar.Focus() : Exit Sub
        Funcion = rtbSalCal.Text
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the dialog to its starting state: expression and undo history gone, editing groups
    ''' disabled, name entry enabled again.
    ''' </summary>
    Private Sub btClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClear.Click
        rtbSalCal.Text = ""
        GroupBox1.Enabled = False
        GroupBox2.Enabled = False
        GroupBox3.Enabled = False
        GroupBox4.Enabled = True
        btUndo.Enabled = False
        btAceptar.Enabled = False
        btOK.Enabled = True
        tbNomCampo.Enabled = True
        ReDim Undos(-1)
    End Sub
    ''' <summary>
    ''' Keeps the expression box from holding focus, so it cannot be edited directly and keystrokes
    ''' reach ControlTeclas through btAplicar.
    ''' </summary>
    Private Sub rtbSalCal_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbSalCal.GotFocus
        btAplicar.Focus()
    End Sub
    Private Sub rtbSalCal_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbSalCal.MouseClick
        btAplicar.Focus()
    End Sub
    ''' <summary>
    ''' Lets at most one statistic box stay checked, as with radio buttons but allowing none, and
    ''' colours the checked one.
    ''' </summary>
    Private Sub cbEstad1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEstad1.Click, cbEstad2.Click, cbEstad3.Click, cbEstad4.Click, cbEstad5.Click, cbEstad6.Click
        Dim i As Integer
        Dim Estad() As CheckBox = {cbEstad1, cbEstad2, cbEstad3, cbEstad4, cbEstad5, cbEstad6}
        If af Then Exit Sub
        af = True
        For i = 0 To Estad.Length - 1
            If Not Estad(i) Is sender And Estad(i).Checked Then Estad(i).Checked = False
            If Estad(i).Checked Then
                Estad(i).ForeColor = Color.Olive
            Else
                Estad(i).ForeColor = Color.FromArgb(128, 64, 0)
            End If
        Next i
        btAplicar.Focus()
        af = False
    End Sub
    ''' <summary>
    ''' Both combos share this handler, but only a table change reloads the field list; with no
    ''' table selected cbCampo stays empty, otherwise its first column is selected.
    ''' </summary>
    Private Sub cbTabla_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTabla.SelectedIndexChanged, cbCampo.SelectedIndexChanged
        Dim i As Integer
        If sender Is cbTabla Then
            cbCampo.Items.Clear()
            If cbTabla.SelectedIndex <> -1 Then
                For i = 0 To Tablas(cbTabla.SelectedIndex).Columnas.Length - 1
                    cbCampo.Items.Add(Tablas(cbTabla.SelectedIndex).Columnas(i))
                Next i
                If cbCampo.Items.Count > 0 Then cbCampo.SelectedIndex = 0
                AnchoCombo(cbCampo)
            End If
        End If
        btAplicar.Focus()
    End Sub
End Class
