' Adds a computed numeric column to the main table, NomShaReunion, from a formula typed in
' tbComando as "Column = expression". Bracketed tokens in the expression name a field of the main
' table or of a linked table. The click handler resolves each token to a table, opens every table
' through ConectarDBF, and works out from ConfVinc how each linked table joins the main one.
' Aggregate tokens such as Prom([...]) are computed once over a whole table and folded into the
' formula text first; the remaining tokens are then filled in row by row and the result is passed
' to Evaluar. Finally the main table is written back with Table2DBF, its layer is flagged and its
' grid refreshed, and every opened source is released.
Imports System.Data.OleDb
Imports SAIG

Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

    Dim d As Single

    ''' <summary>
    ''' Does the whole job in one pass between WinOcupada and WinLibre: parse the tokens, open the
    ''' tables, resolve the links, fold the aggregates, evaluate each row, save and clean up. If the
    ''' text before " =" already names a column of the main table, only a message is shown and no
    ''' column is added.
    ''' </summary>
    Private Sub btAplicarFun1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAplicarFun1.Click
        Dim i, j, k, l As Integer
        Dim NomTab As String
        Dim lin As String

        ' Files to open. Entry 0 is always the main table, and every other file appears once, so
        ' several tokens on the same table share one connection.
        Dim ArchColaborador(0) As String
        ' One column per bracketed token, six rows: 0 the text to replace in the formula, 1 the
        ' index into ArchColaborador, 2 the field name, 3 and 4 the ConfVinc rows naming the
        ' linked and the main table, 5 the ConfVinc column of the link. It starts with no columns
        ' and grows by ReDim Preserve, which may resize only the last dimension.
        Dim NomColaborador(5, -1) As String
        Dim TabColaborador() As DataTable
        Dim ConBD() As OleDbConnection
        Dim dtsBD() As DataSet
        Dim daBD() As OleDbDataAdapter
        Dim ConBDbien() As Boolean
        Dim Columna As DataColumn
        Dim Resultado As Double
        Dim TipError As TipErrorEvaluar
        Dim dgLista As DataGrid

        Dim ini, fin As Integer
        ' conrgvalo(token, row) marks rows of a linked table already matched to a main row, so in
        ' a key join each linked row is used at most once.
        Dim conrgvalo(,) As Boolean
        Dim cuenta As Double

        Dim FunVal() As String

        Dim resto, resto11 As String
        Dim b As String

        Dim LinTra As Integer

        ' Order matters: the index of each name here is the Case number that computes it below.
        FunVal = {"Prom(", "Max(", "Min(", "SDev(", "Suma(", "Contar("}


        ' Saves the project to its current file, if it has one, before any table is opened.
        If Proyecto.Archivo <> "" Then Proyecto.Save(Proyecto.Archivo)
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt71
        Me.Refresh()

        WinOcupada()

        ' Scans the formula left to right. i is the position of the next "[" and j the position
        ' just after its "]"; the text between them goes into NomTab.
        j = 1
        i = InStr(j, tbComando.Text, "[")
        ArchColaborador(0) = NomShaReunion
        Do While i > 0
            ReDim Preserve NomColaborador(5, UBound(NomColaborador, 2) + 1)
            j = InStr(i, tbComando.Text, "]") + 1
            NomTab = Mid(tbComando.Text, i + 1, j - i - 2)

            NomColaborador(0, UBound(NomColaborador, 2)) = "[" & NomTab & "]"

            ' Looks at the characters just before "[" for a function name, ignoring case, and
            ' widens the key to e.g. "Prom([...])" so the whole call is replaced by its value. The
            ' ")" must follow "]" directly. Start stays at 1 or more for a short field name.
            For k = 0 To FunVal.Length - 1
                If UCase(Mid(tbComando.Text, Math.Max(1, i - Len(FunVal(k))), Len(FunVal(k)))) = UCase(FunVal(k)) Then
                    NomColaborador(0, UBound(NomColaborador, 2)) = FunVal(k) & NomColaborador(0, UBound(NomColaborador, 2)) & ")"
                    Exit For
                End If
            Next

            NomColaborador(1, UBound(NomColaborador, 2)) = "" '> cuando 0 está vacío
            ' Row 2 takes everything after the first "!", or the whole token when there is none;
            ' "[2|x!AREA]" gives the field "AREA".
            NomColaborador(2, UBound(NomColaborador, 2)) = Mid(NomTab, InStr(NomTab, "!") + 1)


            ' Keeps the part before the first "|", the table number; for "[2|x!AREA]" that is "2".
            NomTab = Mid(NomTab, 1, InStr(NomTab, "|") - 1)

            ' The next "[" is found now because j is reused below as a loop index.
            i = InStr(j, tbComando.Text, "[")
            ' Val of a non-numeric prefix is 0, so such tokens also point to the main table.
            ' Numbers up to ArcPosPro.Length - 1 pick from ArcPosPro, and larger ones pick from
            ' TabVinAdi after ArcPosPro.Length is subtracted. With 3 entries in ArcPosPro, 4
            ' selects TabVinAdi(1).
            k = Val(NomTab)
            If k = 0 Then
                NomColaborador(1, UBound(NomColaborador, 2)) = 0 '> cuando 0 está vacío
                ' Setting j to 0 skips the append test below for the main table.
                j = 0
            Else

                If k <= ArcPosPro.Length - 1 Then
                    resto = ArcPosPro(k)
                    For j = 0 To ArchColaborador.Length - 1
                        If UCase(ArchColaborador(j)) = UCase(resto) Then
                            NomColaborador(1, UBound(NomColaborador, 2)) = j
                            Exit For
                        End If
                    Next
                Else
                    k = k - ArcPosPro.Length

                    resto = TabVinAdi(k)
                    For j = 0 To ArchColaborador.Length - 1
                        If UCase(ArchColaborador(j)) = UCase(resto) Then
                            NomColaborador(1, UBound(NomColaborador, 2)) = j
                            Exit For
                        End If
                    Next
                End If
            End If

            ' A search loop that finds no match leaves j one past the end, so the file is appended
            ' and the token points to the new entry.
            If j > ArchColaborador.Length - 1 Then
                ReDim Preserve ArchColaborador(ArchColaborador.Length)
                ArchColaborador(ArchColaborador.Length - 1) = resto
                NomColaborador(1, UBound(NomColaborador, 2)) = ArchColaborador.Length - 1
            End If

        Loop
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt72
        Me.Refresh()
        '> Prepara los datos

        ReDim ConBDbien(ArchColaborador.Length - 1)
        ReDim ConBD(ArchColaborador.Length - 1)
        ReDim dtsBD(ArchColaborador.Length - 1)
        ReDim daBD(ArchColaborador.Length - 1)
        ReDim TabColaborador(ArchColaborador.Length - 1)


        ' ConBDbien(j) records whether the file opened; only those files are released at the end.
        For j = 0 To ArchColaborador.Length - 1
            ConBDbien(j) = ConectarDBF(ArchColaborador(j), ConBD(j), dtsBD(j), daBD(j), TabColaborador(j))
        Next j

        ' The new column is named by the text before the first " =". The search ignores case and
        ' leaves i past the last column when no column has that name.
        NomTab = Mid(tbComando.Text, 1, InStr(1, tbComando.Text, " =") - 1)
        For i = 0 To TabColaborador(0).Columns.Count - 1
            If UCase(NomTab) = UCase(TabColaborador(0).Columns(i).ColumnName) Then
                Exit For
            End If
        Next

        ' A name match means the column already exists, so the message is shown and the formula is
        ' not applied.
        If Not i > TabColaborador(0).Columns.Count - 1 Then
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt73
        Else
            ' The expression is everything after " =", trimmed.
            lin = Trim(Mid(tbComando.Text, InStr(1, tbComando.Text, " =") + 2))

            Columna = New DataColumn(NomTab)
            Columna.DataType = Type.GetType("System.Double")


            ' The new Double column starts null in every existing row.
            TabColaborador(0).Columns.Add(Columna)

            FrmPrin.pbProgreso.Value = 0
            FrmPrin.pbProgreso.Visible = True
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt74
            Me.Refresh()
            Cursor = Cursors.WaitCursor


            ' Starts with room for 100001 rows per token; the row loop enlarges it when a linked
            ' table is bigger.
            ReDim conrgvalo(Math.Max(UBound(TabColaborador, 1), UBound(NomColaborador, 2)), 100000)

            ' For each token on another table, finds the first ConfVinc column whose rows 1 and 3
            ' name this table on one side and the main table on the other, ignoring case. Rows 3
            ' to 5 stay -1 for main-table tokens and when no such link exists.
            For i = 0 To UBound(NomColaborador, 2)
                NomColaborador(3, i) = -1
                NomColaborador(4, i) = -1
                NomColaborador(5, i) = -1

                If NomColaborador(1, i) <> 0 Then
                    For j = 0 To UBound(ConfVinc, 2)
                        ini = -1
                        fin = -1

                        If UCase(ConfVinc(1, j)) = UCase(ArchColaborador(NomColaborador(1, i))) Then fin = 1
                        If UCase(ConfVinc(3, j)) = UCase(ArchColaborador(NomColaborador(1, i))) Then fin = 3

                        If UCase(ConfVinc(1, j)) = UCase(ArchColaborador(0)) Then ini = 1
                        If UCase(ConfVinc(3, j)) = UCase(ArchColaborador(0)) Then ini = 3

                        ' fin and ini give the ConfVinc row holding each table name. The key field
                        ' of that side is in the next row, read later as ConfVinc(fin + 1, k) and
                        ' ConfVinc(ini + 1, k).
                        If fin > 0 And ini > 0 Then
                            NomColaborador(3, i) = fin
                            NomColaborador(4, i) = ini
                            NomColaborador(5, i) = j
                            Exit For
                        End If
                    Next j
                End If
            Next i

            ' First pass: each aggregate token is computed once over its whole table from non-null
            ' values only, and k counts the values that contributed.
            For i = 0 To UBound(NomColaborador, 2)

                ' The For bound was fixed when the loop started, so after tokens are removed i can
                ' pass the current last column and the loop must stop.
                If i > UBound(NomColaborador, 2) Then Exit For

                '> averigua si tiene alguna función y la calcula y la reemplaza primero
                For l = 0 To UBound(FunVal, 1)
                    ' The function name is matched anywhere in the token text, ignoring case, and
                    ' the first match in FunVal order wins.
                    If InStr(UCase(NomColaborador(0, i)), UCase(FunVal(l))) > 0 Then
                        '> 1RO Calcula el valor de la función
                        k = 0
                        Select Case l
                            Case 0
                                '> PROMEDIO
                                Resultado = 0
                                For j = 0 To TabColaborador(NomColaborador(1, i)).Rows.Count - 1
                                    If Not TabColaborador(NomColaborador(1, i)).Rows(j).IsNull(NomColaborador(2, i)) Then
                                        Resultado = Resultado + ValNum(TabColaborador(NomColaborador(1, i)).Rows(j).Item(NomColaborador(2, i)))
                                        k = k + 1
                                    End If
                                Next
                                If k <> 0 Then Resultado = Resultado / k
                            Case 1
                                '> MAXIMO
                                Resultado = -1.0E+200
                                For j = 0 To TabColaborador(NomColaborador(1, i)).Rows.Count - 1
                                    If Not TabColaborador(NomColaborador(1, i)).Rows(j).IsNull(NomColaborador(2, i)) Then
                                        If Resultado < ValNum(TabColaborador(NomColaborador(1, i)).Rows(j).Item(NomColaborador(2, i))) Then
                                            Resultado = ValNum(TabColaborador(NomColaborador(1, i)).Rows(j).Item(NomColaborador(2, i)))
                                            k = k + 1
                                        End If
                                    End If
                                Next
                            Case 2
                                '> MINIMO
                                Resultado = 1.0E+200
                                For j = 0 To TabColaborador(NomColaborador(1, i)).Rows.Count - 1
                                    If Not TabColaborador(NomColaborador(1, i)).Rows(j).IsNull(NomColaborador(2, i)) Then
                                        If Resultado > ValNum(TabColaborador(NomColaborador(1, i)).Rows(j).Item(NomColaborador(2, i))) Then
                                            Resultado = ValNum(TabColaborador(NomColaborador(1, i)).Rows(j).Item(NomColaborador(2, i)))
                                            k = k + 1
                                        End If
                                    End If
                                Next
                            Case 3
                                '> DESV ESTANDAR
                                Resultado = 0
                                For j = 0 To TabColaborador(NomColaborador(1, i)).Rows.Count - 1
                                    If Not TabColaborador(NomColaborador(1, i)).Rows(j).IsNull(NomColaborador(2, i)) Then
                                        Resultado = Resultado + ValNum(TabColaborador(NomColaborador(1, i)).Rows(j).Item(NomColaborador(2, i)))
                                        k = k + 1
                                    End If
                                Next
                                If k <> 0 Then
                                    Resultado = Resultado / k
                                    cuenta = 0
                                    For j = 0 To TabColaborador(NomColaborador(1, i)).Rows.Count - 1
                                        If Not TabColaborador(NomColaborador(1, i)).Rows(j).IsNull(NomColaborador(2, i)) Then
                                            cuenta = cuenta + Math.Abs(ValNum(TabColaborador(NomColaborador(1, i)).Rows(j).Item(NomColaborador(2, i))) - Resultado) ^ 2
                                        End If
                                    Next
                                    If k > 1 Then
                                        Resultado = Math.Sqrt(cuenta / (k - 1))
                                    Else
                                        k = 0
                                    End If
                                End If
                            Case 4
                                '> SUMAT
                                Resultado = 0
                                For j = 0 To TabColaborador(NomColaborador(1, i)).Rows.Count - 1
                                    If Not TabColaborador(NomColaborador(1, i)).Rows(j).IsNull(NomColaborador(2, i)) Then
                                        Resultado = Resultado + ValNum(TabColaborador(NomColaborador(1, i)).Rows(j).Item(NomColaborador(2, i)))
                                        k = k + 1
                                    End If
                                Next
                            Case 5
                                '> CONTAR
                                For j = 0 To TabColaborador(NomColaborador(1, i)).Rows.Count - 1
                                    If Not TabColaborador(NomColaborador(1, i)).Rows(j).IsNull(NomColaborador(2, i)) Then
                                        k = k + 1
                                    End If
                                Next
                                ' A count of zero leaves k at 0, so the token is not replaced.
                                Resultado = k

                        End Select
                        '> 2DO Reemplaza los valores 
                        If k <> 0 Then

                            ' Both the formula and the token are uppercased for the replacement,
                            ' so from the first folded aggregate on the whole formula is
                            ' uppercase. InvariantCulture writes the number with a period as the
                            ' decimal separator whatever the user's locale.
                            lin = BuscaReemplaza(UCase(lin), UCase(NomColaborador(0, i)), Convert.ToString(Resultado, Globalization.CultureInfo.InvariantCulture))

                            ' The aggregate is now a constant in the formula, so its token is
                            ' dropped from the list by shifting later columns left, leaving only
                            ' per-row tokens. The token moved into i is looked at next.
                            For k = i To UBound(NomColaborador, 2) - 1
                                For j = 0 To 5
                                    NomColaborador(j, k) = NomColaborador(j, k + 1)
                                Next
                            Next
                            ReDim Preserve NomColaborador(5, UBound(NomColaborador, 2) - 1)
                            i = i - 1

                            Exit For
                        End If
                    End If
                Next

            Next

            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt75
            Me.Refresh()


            ' Second pass: for each main row, a copy of the formula has each remaining token
            ' replaced by a value and is then evaluated.
            For i = 0 To TabColaborador(0).Rows.Count - 1
                Try
                    ' BeginEdit and EndEdit are wrapped so a row that refuses editing is still
                    ' computed.
                    TabColaborador(0).Rows(i).BeginEdit()
                Catch
                End Try

                b = lin

                For j = 0 To UBound(NomColaborador, 2)

                    ' Grows the used-row flags along their last dimension when this linked table
                    ' has more rows than the flags can hold.
                    If TabColaborador(NomColaborador(1, j)).Rows.Count > UBound(conrgvalo, 2) Then ReDim Preserve conrgvalo(UBound(conrgvalo, 1), UBound(conrgvalo, 2) + TabColaborador(NomColaborador(1, j)).Rows.Count)

                    If NomColaborador(1, j) = 0 Then
                        ' A main-table token takes this row's field; a null value converts to an
                        ' empty string.
                        b = BuscaReemplaza(b, NomColaborador(0, j), Convert.ToString(TabColaborador(NomColaborador(1, j)).Rows(i).Item(NomColaborador(2, j)), Globalization.CultureInfo.InvariantCulture))
                    Else
                        fin = NomColaborador(3, j)
                        ini = NomColaborador(4, j)
                        k = NomColaborador(5, j)


                        ' Link type 0 pairs rows by position, so a main row past the end of the
                        ' linked table keeps its token. A table with no link (k = -1) keeps it too.
                        If k >= 0 AndAlso ConfVinc(0, k) = 0 Then
                            ' Si es de "1 MUchos" debe copiar los valores todo el tiempo
                            If i < TabColaborador(NomColaborador(1, j)).Rows.Count Then
                                b = BuscaReemplaza(b, NomColaborador(0, j), Convert.ToString(TabColaborador(NomColaborador(1, j)).Rows(i).Item(NomColaborador(2, j)), Globalization.CultureInfo.InvariantCulture))
                            End If

                        ElseIf fin > 0 And ini > 0 Then
                            ' Si es de "1 a 1 " debe copiar solo el valor correspondiente al registro
                            resto = UCase(TabColaborador(0).Rows(i)(ConfVinc(ini + 1, k)))


                            ' Key join: the main row's key, uppercased, is compared with the key
                            ' of each linked row not yet used. The first equal row supplies the
                            ' value and is marked, so a second main row with the same key takes
                            ' the next matching linked row. With no match the token stays.
                            For LinTra = 0 To TabColaborador(NomColaborador(1, j)).Rows.Count - 1
                                If Not conrgvalo(j, LinTra) Then
                                    resto11 = UCase(TabColaborador(NomColaborador(1, j)).Rows(LinTra)(ConfVinc(fin + 1, k)))

                                    If resto = resto11 Then
                                        conrgvalo(j, LinTra) = True
                                        b = BuscaReemplaza(b, NomColaborador(0, j), Convert.ToString(TabColaborador(NomColaborador(1, j)).Rows(LinTra).Item(NomColaborador(2, j)), Globalization.CultureInfo.InvariantCulture))
                                        Exit For
                                    End If
                                End If
                            Next

                        End If

                    End If

                Next j


                '> reemplaza y evalua
                Try
                    ' If Evaluar or the assignment throws, the exception is swallowed and the cell
                    ' keeps its initial null.
                    Resultado = Evaluar(b, 0, TipError, "X")
                    TabColaborador(0).Rows(i).Item(Columna) = Resultado
                Catch
                End Try


                ' Percent done: at row 50 of 200 this passes 25.
                AvanceProg(100 * i / TabColaborador(0).Rows.Count)

                Try
                    TabColaborador(0).Rows(i).EndEdit()
                Catch
                End Try

            Next i

            '> acepta los nuevos cambios
            TabColaborador(0).AcceptChanges()
            ' Accepting changes on the table and its DataSet marks every row unchanged; the file
            ' itself is written later by Table2DBF.
            TabColaborador(0).DataSet.AcceptChanges()


            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt76
            Me.Refresh()

            '> Cambia el estado para que waya a reemplazarlo

            For j = 0 To SAIGView.Capas.Count
                ' Flags the layer whose shapefile is the main table as having changed table data.
                If UCase(NomShaReunion) = UCase(SAIGView.Capas(j).ShapeAsoc.Archivo) Then SAIGView.Capas(j).ShapeAsoc.CambiosDBF = True
            Next

            TabColaborador(0).AcceptChanges()
            TabColaborador(0).DataSet.AcceptChanges()

            '> Prepara los datos
            dgLista = Nothing

            For j = 0 To SAIGView.Capas.Count
                ' Looks for the layer with the same root name as the main table to get the grid
                ' that shows it.
                If UCase(NombreRAIZ(ArchColaborador(0))) = UCase(NombreRAIZ(SAIGView.Capas(j).ShapeAsoc.Archivo)) Then
                    dgLista = SAIGView.Capas(j).TablaAsociada
                    Exit For
                End If
            Next

            If IsNothing(dgLista) Then
                FrmPrin.EstadoMensaje.Text = My.Resources.ModVentanas.ConPlayTxt77
            Else

                For i = 0 To FrmPrin.tabDatos.TabPages.Count - 1
                    ' Brings the tab hosting that grid to the front before btActDat_Click
                    ' refreshes it.
                    If FrmPrin.tabDatos.TabPages(i) Is dgLista.Parent Then
                        FrmPrin.tabDatos.SelectedIndex = i
                        Exit For
                    End If
                Next i

                FrmPrin.btActDat_Click(Nothing, Nothing)
            End If

        End If


        Try
            TabColaborador(0).EndInit()
        Catch
        End Try

        ' Only the sources that opened are released. The main table is written back to a .DBF
        ' named after the root of NomShaReunion in both branches, including when the column
        ' already existed and nothing was computed.
        For j = 0 To ConBDbien.Length - 1
            If ConBDbien(j) Then
                If j = 0 Then
                    Table2DBF(TabColaborador(0), NombreRAIZ(NomShaReunion) & ".DBF", True)
                End If
                daBD(j).Dispose()
                TabColaborador(j).Dispose()
                dtsBD(j).Dispose()
                ConBD(j).Close()
                ConBD(j).Dispose()
            End If
        Next
        daBD = Nothing
        TabColaborador = Nothing
        dtsBD = Nothing
        ConBD = Nothing
        conrgvalo = Nothing

        ArchColaborador = Nothing
        NomColaborador = Nothing

        dgLista = Nothing

        ' Two rounds of waiting for finalizers and collecting, so objects finalized in the first
        ' round can be reclaimed in the second.
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch : End Try
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch : End Try
        ' After a run the button is disabled, the progress bar and status text are reset, and
        ' WinLibre frees the window.
        btAplicarFun1.Enabled = False
        FrmPrin.pbProgreso.Value = 0
        FrmPrin.pbProgreso.Visible = False
        FrmPrin.EstadoMensaje.Text = ""
        WinLibre()
    End Sub

End Class
