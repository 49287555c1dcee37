' Adds computed fields to a destination table by joining other shapefiles to its polygons,
' together with the progress helper and some selection handlers of the same form.
' btAplicarFun2_Click reads each "Name = expression" line of lbComAgrup and parses the
' "[n|table!field]" references, optionally wrapped in Prom, Max, Min, SDev, Suma or Contar. It
' then opens every referenced DBF and shapefile, assigns each source polygon to a destination
' polygon by its centroid, and aggregates the source values per destination row. Finally it
' evaluates the substituted expressions into new Double columns and writes the destination DBF.
' The table number n uses the same scheme as cbShapeDest: ArcPosPro entries first, then TabVinAdi.
Option Strict Off
Option Explicit On
Imports SAIG
Imports WELTEZO.Aplicacion.CAPRA
Imports WELTEZO.LossFunctions
Imports WELTEZO.Aplicacion.CAPRA.ClsGeneral
Imports WELTEZO.Aplicacion.CAPRA.WeltezoException
Imports TutorCLASS.clsGlobales
Imports CrisisGeneralFunctions.frmGeneralPlay
Imports CrisisGeneralFunctions.GeneralFunctions
Imports System.Globalization.CultureInfo
Partial Public Class frmConfCAL
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs the whole pipeline in one pass: parse, open tables, spatial join, aggregate, evaluate,
    ''' save, refresh, release. NomShaReunion2 must already name the destination table, which
    ''' becomes index 0 of every per-table array.
    ''' </summary>
    Private Sub btAplicarFun2_Click(sender As Object, e As EventArgs) Handles btAplicarFun2.Click
        Dim i As Integer, j As Integer, intCont As Integer
        Dim m As Integer, u As Integer, a As Integer
        ' This is the last index of the command list, so the per-command loops run from 0 to
        ' NumComs inclusive.
        Dim NumComs As Integer = lbComAgrup.Items.Count - 1
        Dim strTemp As String, strTablRAIZ As String, strTemp2 As String
        Dim ValorCampo As Double, varValor As Double
        Dim SisConError() As Boolean
        Dim MEC As ModManFiles.TipErrorEvaluar
        Dim TabVinDBF() As System.Data.DataTable
        Dim MyConection() As OleDbConnection
        Dim DsDatos() As System.Data.DataSet
        Dim DadaptDatos() As OleDbDataAdapter
        Dim tbGrid As DataGrid
        ' The position in this array is the aggregate code used by the Select Case blocks below: 0
        ' average, 1 max, 2 min, 3 deviation, 4 sum, 5 count.
        Dim FunsAgrup() As String = {"Prom(", "Max(", "Min(", "SDev(", "Suma(", "Contar("}
        Dim ShapesVin(-1) As clsShapeFile
        Dim PolInc() As PolsInc
        Dim ptoCent As System.Drawing.PointF
        Dim NumEncon As Integer
        Dim dcColumnas As System.Data.DataColumn
        Dim DescFuns() As DescFuncion
        Dim TabZonas() As String

        ReDim TabZonas(0)

        If lbComAgrup.Items.Count = 0 Then
            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt79
            Exit Sub
        End If

        ' Saving the project
        If Proyecto.Archivo <> "" Then
            ' The project is saved before any table is touched.
            Proyecto.Save(Proyecto.Archivo)
        End If
        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt71
        Me.Refresh()
        WinOcupada()


        ' Slot 0 is reserved for the destination; tables found in the expressions are appended
        ' after it without duplicates.
        TabZonas(0) = NomShaReunion2
        ReDim DescFuns(NumComs)
        For j = 0 To NumComs
            m = 1
            ' Example: for "Dens = Suma([1|b!Pop]) / [0|a!Area]", the first "[" is at 13 and its
            ' "]" at 21, so m becomes 22. Mid(item, 14, 7) then gives "1|b!Pop", Campo becomes
            ' "Pop" and strTablRAIZ becomes "1".
            u = InStr(m, lbComAgrup.Items(j), "[")
            ReDim DescFuns(j).Campos(-1)
            Do While u > 0
                ' Adds one Campos entry for each bracketed reference, in the order the references
                ' appear.
                ReDim Preserve DescFuns(j).Campos(DescFuns(j).Campos.Length)
                m = InStr(u, lbComAgrup.Items(j), "]") + 1
                strTablRAIZ = Mid(lbComAgrup.Items(j), u + 1, m - u - 2)

                DescFuns(j).Campos(DescFuns(j).Campos.Length - 1).NomComp = "[" & strTablRAIZ & "]"
                For a = 0 To FunsAgrup.Length - 1
                    ' Checks whether the text directly before "[" is one of the aggregate
                    ' prefixes. Example: in "Max([3|a!Pop])" the "[" is at position 5, so Mid from
                    ' 1 for 4 characters gives "Max(". NomComp becomes "Max([3|a!Pop])", the exact
                    ' text (prefix as written, frmCalCam writes "MAX(") later replaced in the
                    ' expression, so a ")" is assumed right after the "]".
                    If UCase(Mid(lbComAgrup.Items(j), Math.Max(1, u - Len(FunsAgrup(a))), Len(FunsAgrup(a)))) = UCase(FunsAgrup(a)) Then
                        DescFuns(j).Campos(DescFuns(j).Campos.Length - 1).NomComp = Mid(lbComAgrup.Items(j), u - Len(FunsAgrup(a)), Len(FunsAgrup(a))) & DescFuns(j).Campos(DescFuns(j).Campos.Length - 1).NomComp & ")"
                        Exit For
                    End If
                Next
                DescFuns(j).Campos(DescFuns(j).Campos.Length - 1).Campo = Mid(strTablRAIZ, InStr(strTablRAIZ, "!") + 1)
                strTablRAIZ = Mid(strTablRAIZ, 1, InStr(strTablRAIZ, "|") - 1)

                ' The next "[" is searched from m before m is reused as the counter of the table
                ' loops below; swapping these steps would lose the scan position.
                u = InStr(m, lbComAgrup.Items(j), "[")

                ' Example: with three ArcPosPro entries, number 1 picks ArcPosPro(1) and number 4
                ' picks TabVinAdi(1).
                a = Val(strTablRAIZ)
                If a <= ArcPosPro.Length - 1 Then
                    strTemp = ArcPosPro(a)
                    For m = 0 To TabZonas.Length - 1
                        If UCase(TabZonas(m)) = UCase(strTemp) Then
                            DescFuns(j).Campos(DescFuns(j).Campos.Length - 1).IDTabla = m
                            Exit For
                        End If
                    Next
                Else
                    a = a - ArcPosPro.Length
                    strTemp = TabVinAdi(a)
                    For m = 0 To TabZonas.Length - 1
                        If UCase(TabZonas(m)) = UCase(strTemp) Then
                            DescFuns(j).Campos(DescFuns(j).Campos.Length - 1).IDTabla = m
                            Exit For
                        End If
                    Next
                End If
                ' When the table loop ends without a match, m equals TabZonas.Length, so the table
                ' is appended and gets the new last index.
                If m > TabZonas.Length - 1 Then
                    ReDim Preserve TabZonas(TabZonas.Length)
                    TabZonas(TabZonas.Length - 1) = strTemp
                    DescFuns(j).Campos(DescFuns(j).Campos.Length - 1).IDTabla = TabZonas.Length - 1
                End If
            Loop
        Next

        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt72
        Me.Refresh()

        ReDim SisConError(TabZonas.Length - 1)
        ReDim MyConection(TabZonas.Length - 1)
        ReDim DsDatos(TabZonas.Length - 1)
        ReDim DadaptDatos(TabZonas.Length - 1)
        ReDim TabVinDBF(TabZonas.Length - 1)
        For j = 0 To TabZonas.Length - 1
            ' ConectarDBF fills the connection, dataset, adapter and table through its arguments,
            ' opening the file named by the root name plus ".dbf". The returned flag decides later
            ' which tables are written and released.
            SisConError(j) = ConectarDBF(NombreRAIZ(TabZonas(j)) & ".dbf", MyConection(j), DsDatos(j), DadaptDatos(j), TabVinDBF(j))
        Next
        ReDim ShapesVin(TabZonas.Length - 1)
        For j = 0 To TabZonas.Length - 1
            For i = 0 To SAIGView.Capas.Count
                ' Reuses the shape already loaded by a view layer, also for the layer's result table
                ' (Proyecto.ArchivoSalida), which has no shapes of its own. The file is opened only
                ' when no layer matches, which shows as i running past Capas.Count.
                If UCase(NombreRAIZ(TabZonas(j))) = UCase(NombreRAIZ(SAIGView.Capas(i).ShapeAsoc.Archivo)) Or Array.IndexOf(Proyecto.ArchivoSalida(SAIGView.Capas(i)), TabZonas(j)) >= 0 Then
                    ShapesVin(j) = SAIGView.Capas(i).ShapeAsoc
                    Exit For
                End If
            Next
            If i > SAIGView.Capas.Count Then
                ShapesVin(j) = New clsShapeFile
                ShapesVin(j).Open(TabZonas(j))
            End If
        Next
        ' Entry 0, the destination, is not initialised; only tables 1 and up are matched to
        ' destination polygons.
        ReDim PolInc(TabZonas.Length - 1)
        For j = 1 To TabZonas.Length - 1
            ' There is one slot per shape, since TotalShapes is the last shape index. The slot is
            ' later indexed by DBF row number, so row a is taken to be shape a.
            ReDim PolInc(j).Indices(ShapesVin(j).TotalShapes)
            For u = 0 To ShapesVin(j).TotalShapes
                ' -1 marks a shape not yet assigned to any destination polygon.
                PolInc(j).Indices(u) = -1
            Next
            ' TotEncon counts matches starting from -1, so it holds the index of the last match
            ' and equals TotalShapes once every shape is assigned.
            PolInc(j).TotEncon = -1
        Next

        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt78
        FrmPrin.pbProgreso.Value = 0
        FrmPrin.pbProgreso.Visible = True
        NumEncon = 0
        For i = 0 To ShapesVin(0).TotalShapes
            For j = 1 To TabZonas.Length - 1
                ' Skips a table whose shapes are all assigned. Example: with 5 shapes (TotalShapes
                ' 4), after 5 matches TotEncon is 4 and no more centroid tests run.
                If PolInc(j).TotEncon < ShapesVin(j).TotalShapes Then
                    For u = 0 To ShapesVin(j).TotalShapes
                        If PolInc(j).Indices(u) = -1 Then
                            ptoCent = ShapesVin(j).Centroide(u)
                            ' The first destination polygon in index order that contains the
                            ' centroid takes the shape. Shapes whose centroid lies in no polygon
                            ' stay at -1 and are never aggregated.
                            If ShapesVin(0).PuntoDentro(i, ptoCent) Then
                                PolInc(j).Indices(u) = i
                                NumEncon = NumEncon + 1
                                PolInc(j).TotEncon = PolInc(j).TotEncon + 1
                                lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt78 & " [" & NumEncon & "]"
                            End If
                        End If
                    Next
                End If
            Next
            ' Reports the share of destination polygons processed; for example, i = 49 of 200
            ' polygons gives 24.5.
            AvanceProg(100 * i / (ShapesVin(0).TotalShapes + 1))
        Next

        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt38

        For i = 0 To NumComs
            strTemp2 = Mid(lbComAgrup.Items(i), InStr(1, lbComAgrup.Items(i), " =") + 2)
            For m = 0 To DescFuns(i).Campos.Length - 1
                If m > DescFuns(i).Campos.Length - 1 Then Exit For
                For u = 0 To UBound(FunsAgrup)
                    ' A reference counts as aggregated when its NomComp contains one of the
                    ' prefixes in any letter case. u then selects the statistic.
                    If InStr(UCase(DescFuns(i).Campos(m).NomComp), UCase(FunsAgrup(u))) > 0 Then
                        intCont = 0
                        DescFuns(i).Campos(m).Tipo = True
                        ' Estad gets one value per destination row, and row j is matched to
                        ' destination polygon j. Slots that are never written stay at 0.
                        ReDim DescFuns(i).Campos(m).Estad(TabVinDBF(0).Rows.Count - 1)
                        ' TotEncon still at -1 means that no shape of this table fell inside any
                        ' polygon, so every Estad slot stays 0.
                        If PolInc(DescFuns(i).Campos(m).IDTabla).TotEncon <> -1 Then
                            For j = 0 To TabVinDBF(0).Rows.Count - 1
                                ' The max and min seeds lie outside any normal data range, so the
                                ' first value compared always replaces them.
                                Select Case u
                                    Case 1 : varValor = -1.0E+200
                                    Case 2 : varValor = 1.0E+200
                                    Case Else : varValor = 0.0#
                                End Select
                                intCont = 0
                                ValorCampo = 0
                                For a = 0 To TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows.Count - 1
                                    ' Only source rows assigned to destination polygon j take part
                                    ' in its statistic.
                                    If PolInc(DescFuns(i).Campos(m).IDTabla).Indices(a) = j Then
                                        Select Case u
                                            Case 0  'Promedio
                                                If TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a).IsNull(DescFuns(i).Campos(m).Campo) Then Continue For
                                                varValor = varValor + ValNum(TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a)(DescFuns(i).Campos(m).Campo))
                                                intCont = intCont + 1
                                            Case 1  'Maximo
                                                ' For max and min, intCont rises only when a value
                                                ' replaces the current extreme; here it just signals
                                                ' that at least one row matched.
                                                If varValor >= ValNum(TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a)(DescFuns(i).Campos(m).Campo)) Then Continue For
                                                varValor = ValNum(TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a)(DescFuns(i).Campos(m).Campo))
                                                intCont = intCont + 1
                                            Case 2  'Minimo
                                                If varValor <= ValNum(TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a)(DescFuns(i).Campos(m).Campo)) Then Continue For
                                                varValor = ValNum(TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a)(DescFuns(i).Campos(m).Campo))
                                                intCont = intCont + 1
                                            Case 3  'Desviacion estandar
                                                'Para calcular la desviacion estandar se realizan 2 pasos; en el primer buclo se halla el promedio, en el 2
                                                '  se calcula la sumatoria de sqr de la resta de cada valor menos el promedio; se halla el promedio de esto
                                                '  para finalmente hallar la raiz de este promedio.
                                                If TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a).IsNull(DescFuns(i).Campos(m).Campo) Then Continue For
                                                varValor = varValor + ValNum(TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a)(DescFuns(i).Campos(m).Campo))
                                                intCont = intCont + 1

                                            Case 4
                                                If TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a).IsNull(DescFuns(i).Campos(m).Campo) Then Continue For
                                                varValor = varValor + ValNum(TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a)(DescFuns(i).Campos(m).Campo))
                                                intCont = intCont + 1
                                            Case 5 'Contar
                                                ' Count ignores the value and counts the non-null
                                                ' cells of the field.
                                                If TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a).IsNull(DescFuns(i).Campos(m).Campo) Then Continue For
                                                intCont = intCont + 1
                                        End Select
                                    End If
                                Next
                                ' Rows with no contributing value keep 0 in Estad, which becomes
                                ' "0" in the expression.
                                If intCont <> 0 Then
                                    Select Case u
                                        Case 0  'Promedio
                                            ' Example: matched values 3 and 5 give 8 / 2 = 4.
                                            DescFuns(i).Campos(m).Estad(j) = varValor / intCont
                                        Case 1  'Maximo
                                            DescFuns(i).Campos(m).Estad(j) = varValor
                                        Case 2  'Minimo
                                            DescFuns(i).Campos(m).Estad(j) = varValor
                                        Case 3  'Desviacion estandar
                                            'Para calcular la desviacion estandar se realizan 2 pasos; en el primer buclo se halla el promedio, en el 2
                                            '  se calcula la sumatoria de sqr de la resta de cada valor menos el promedio; se halla el promedio de esto
                                            '  para finalmente hallar la raiz de este promedio.
                                            If intCont = 0 Then Exit Select
                                            ' The first pass summed the values, so dividing gives
                                            ' the mean that the second pass subtracts.
                                            varValor = varValor / intCont
                                            ValorCampo = 0
                                            For a = 0 To TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows.Count - 1
                                                If PolInc(DescFuns(i).Campos(m).IDTabla).Indices(a) <> j Then Continue For
                                                If TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a).IsNull(DescFuns(i).Campos(m).Campo) Then Continue For
                                                ValorCampo = ValorCampo + (ValNum(TabVinDBF(DescFuns(i).Campos(m).IDTabla).Rows(a)(DescFuns(i).Campos(m).Campo)) - varValor) ^ 2
                                            Next
                                            ' Sample deviation, dividing by n - 1. Example: 2, 4
                                            ' and 6 give mean 4 and squared deviations 4 + 0 + 4 =
                                            ' 8; 8 / 2 = 4, so the result is 2.
                                            ' A single value leaves the slot at 0.
                                            If intCont > 1 Then
                                                varValor = Math.Sqrt(ValorCampo / (intCont - 1))
                                            Else
                                                intCont = 0
                                                varValor = 0
                                            End If
                                            DescFuns(i).Campos(m).Estad(j) = varValor
                                        Case 4  'Sumatoria
                                            DescFuns(i).Campos(m).Estad(j) = varValor
                                        Case 5  'Contar
                                            DescFuns(i).Campos(m).Estad(j) = intCont
                                    End Select
                                End If
                                ' Reports progress through the destination rows for the current
                                ' aggregated reference; the bar restarts for each one.
                                AvanceProg(100 * j / TabVinDBF(0).Rows.Count)
                            Next
                        End If
                    End If
                Next
            Next
        Next


        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt89
        ' añaden los campos a la tabla de destino
        For i = 0 To NumComs
            ' The text before " =" names a new Double column on the destination table.
            ' DataTable.Columns.Add throws if a column with that name already exists.
            strTemp = Mid(lbComAgrup.Items(i), 1, InStr(1, lbComAgrup.Items(i), " =") - 1)
            ' The expression begins right after the "=", so it may keep a leading space.
            strTemp2 = Mid(lbComAgrup.Items(i), InStr(1, lbComAgrup.Items(i), " =") + 2)
            dcColumnas = New System.Data.DataColumn(strTemp)
            dcColumnas.DataType = System.Type.GetType("System.Double")
            TabVinDBF(0).Columns.Add(dcColumnas)
            ' The untouched expression is kept in strTemp so each row starts its replacements from
            ' the original text.
            strTemp = strTemp2
            For j = 0 To TabVinDBF(0).Rows.Count - 1
                strTemp2 = strTemp
                For m = 0 To DescFuns(i).Campos.Length - 1
                    If DescFuns(i).Campos(m).Tipo Then
                        ' InvariantCulture writes "." as the decimal separator whatever the system
                        ' locale is, so a value such as 2.5 reaches Evaluar as written.
                        strTemp2 = BuscaReemplaza(strTemp2, DescFuns(i).Campos(m).NomComp, Convert.ToString(DescFuns(i).Campos(m).Estad(j), InvariantCulture))
                    Else
                        ' A plain reference is filled from destination row j by field name,
                        ' whatever table number it carried.
                        strTemp2 = BuscaReemplaza(strTemp2, DescFuns(i).Campos(m).NomComp, Convert.ToString(TabVinDBF(0).Rows(j)(DescFuns(i).Campos(m).Campo), InvariantCulture))
                    End If
                Next
                Try
                    ' If evaluation or storing throws, the error is swallowed and the new cell
                    ' keeps its empty value.
                    ValorCampo = Evaluar(strTemp2, 0.0, MEC, "X")
                    ' aquí se almacena el valor en el DBF
                    TabVinDBF(0).Rows(j).BeginEdit()
                    TabVinDBF(0).Rows(j)(dcColumnas) = ValorCampo
                    TabVinDBF(0).Rows(j).EndEdit()
                Catch
                End Try

                AvanceProg(100 * j / TabVinDBF(0).Rows.Count)
            Next
        Next
        '.. Cerrando la conexión con la tabla de destino...
        Call TabVinDBF(0).AcceptChanges()
        ' AcceptChanges marks every row as unchanged; the table is saved later by Table2DBF rather
        ' than through the adapter.
        Call TabVinDBF(0).DataSet.AcceptChanges()

        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt76
        Me.Refresh()

        ' avisando que se han cambiado los datos del shape destino
        For i = 0 To SAIGView.Capas.Count
            ' This check compares full file names, while the grid lookup below compares root
            ' names.
            If UCase(NomShaReunion2) = UCase(SAIGView.Capas(i).ShapeAsoc.Archivo) Then
                SAIGView.Capas(i).ShapeAsoc.CambiosDBF = True
            End If
        Next

        'actualizando la tabla si está abierta...
        tbGrid = Nothing
        For i = 0 To SAIGView.Capas.Count
            ' Looks for the view layer showing the destination so that its open data grid can be
            ' refreshed.
            If UCase(NombreRAIZ(TabZonas(0))) = UCase(NombreRAIZ(SAIGView.Capas(i).ShapeAsoc.Archivo)) Then
                tbGrid = SAIGView.Capas(i).TablaAsociada
                Exit For
            End If
        Next
        If IsNothing(tbGrid) Then
            ' When no layer shows the destination, only a status message is set.
            FrmPrin.EstadoMensaje.Text = My.Resources.ModVentanas.ConPlayTxt77
        Else
            For i = 0 To FrmPrin.tabDatos.TabPages.Count - 1
                If FrmPrin.tabDatos.TabPages(i) Is tbGrid.Parent Then
                    FrmPrin.tabDatos.SelectedIndex = i
                    Exit For
                End If
            Next
            ' The tab page holding the grid is selected first, then FrmPrin's refresh handler is
            ' called directly.
            Call FrmPrin.btActDat_Click(Nothing, Nothing)
        End If

        Try
            Call TabVinDBF(0).EndInit()
        Catch
        End Try
        For i = 0 To SisConError.Length - 1
            If SisConError(i) Then
                If i = 0 Then
                    ' The destination is written as its root name plus ".DBF", and only when its
                    ' connection flag is set.
                    Call ModPrincipal.Table2DBF(TabVinDBF(0), NombreRAIZ(NomShaReunion2) & ".DBF", True)
                End If
                ' A layer's shapes, lent to its result table, stay open.
                If ShapesVin(i).Archivo = TabZonas(i) Then ShapesVin(i).Close()

                ' Adapter, table, dataset and connection are released only for tables whose
                ' ConectarDBF flag is set.
                DadaptDatos(i).Dispose()
                TabVinDBF(i).Dispose()
                DsDatos(i).Dispose()
                MyConection(i).Close()
                MyConection(i).Dispose()
                '.. Release the adapter, connection, datasets, and so forth...
            End If
        Next
        ' Dropping the array references and then running finalisation and collection twice lets
        ' the DBF handles go before the method returns.
        DadaptDatos = Nothing
        TabVinDBF = Nothing
        DsDatos = Nothing
        MyConection = Nothing
        TabZonas = Nothing

        DescFuns = Nothing
        ShapesVin = Nothing

        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try

        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try

        ' Clearing the command list and disabling the button stops a second click from adding the
        ' same columns again.
        btAplicarFun2.Enabled = False
        lbComAgrup.Items.Clear()
        FrmPrin.pbProgreso.Value = 0
        FrmPrin.pbProgreso.Visible = False

        FrmPrin.EstadoMensaje.Text = ""
        WinLibre()


    End Sub
    ''' <summary>
    ''' Clamps the value to 0–100 and assigns it to the progress bar; under Option Strict Off the
    ''' Double converts implicitly.
    ''' </summary>
    Private Sub AvanceProg(ByVal Valor As Double)
        ' A Static initialiser runs only once, so t keeps the time of the last message pump across
        ' calls and across runs.
        Static t As Single = DateAndTime.Timer

        If Valor < 0 Then Valor = 0
        If Valor > 100 Then Valor = 100

        FrmPrin.pbProgreso.Value = Valor
        ' Messages are pumped about once every five seconds, which keeps the window responsive
        ' without a DoEvents call per row. WinOcupada is applied again after each pump.
        If DateAndTime.Timer - t > 5 Then
            Application.DoEvents()
            WinOcupada()
            t = DateAndTime.Timer
        End If
    End Sub
    ''' <summary>
    ''' Keeps NomShaReunion in step with the selected table, using the same ArcPosPro-then-TabVinAdi
    ''' numbering as the expression references.
    ''' </summary>
    Private Sub cbShapeDest_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbShapeDest.SelectedIndexChanged
        Static PosAct As Integer = -1
        ' Carg blocks re-entry, because setting SelectedIndex back to PosAct raises this event
        ' again.
        Static Carg As Boolean = False
        If Carg = False Then

            Carg = True

            ' A non-empty command is protected: confirming clears it, refusing restores the
            ' previous selection.
            If tbComando.Text <> "" And Not PosAct = cbShapeDest.SelectedIndex Then
                If MsgBox(modManFiles.FormatStr(My.Resources.ModVentanas.ConPlayTxt88, 50), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = vbYes Then
                    tbComando.Text = ""
                Else
                    cbShapeDest.SelectedIndex = PosAct
                End If
            End If
            PosAct = cbShapeDest.SelectedIndex
            If cbShapeDest.SelectedIndex <= ArcPosPro.Length - 1 Then
                NomShaReunion = ArcPosPro(cbShapeDest.SelectedIndex)
            Else
                ' Example: with three ArcPosPro entries, index 4 selects TabVinAdi(1).
                NomShaReunion = TabVinAdi(cbShapeDest.SelectedIndex - ArcPosPro.Length)
            End If


            Carg = False
        End If
    End Sub
    ''' <summary>
    ''' Fills the scenario, intensity and moment lists for the selected grid; NumEsc, NumInt and
    ''' NumMom are last indexes, so the displayed numbers run from 1 to count.
    ''' </summary>
    Private Sub cbAmeDisp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbAmeDisp.SelectedIndexChanged
        Dim i As Integer, Escenarios(), cadena As String, res As Single

        lbEscAMEs.Items.Clear()

        With SAIGView.Grillas(cbAmeDisp.SelectedIndex)
            ReDim Escenarios(.NumEsc)
            ' Pad width is Fix(Log10(count)) + 1. Example: 100 scenarios give Log10 = 2 and width
            ' 3, so labels run "001" to "100"; 9 scenarios give width 1.
            res = .NumEsc + 1
            res = Math.Log10(res)
            res = Fix(res) + 1
            cadena = New String("0", res)

            For i = 0 To .NumEsc
                Escenarios(i) = Format(i + 1, cadena) & " | " & .NomEscenario(i)
            Next
            lbEscAMEs.Items.AddRange(Escenarios)
            If lbEscAMEs.Items.Count > 0 Then lbEscAMEs.SelectedIndex = 0

            lbEscIntAMEs.Items.Clear()
            cbInten.Items.Clear()
            ' The extra first entry shifts cbInten, so its item k is intensity k and item 0 means
            ' all of them.
            cbInten.Items.Add("Todas las intensidades")
            For i = 0 To .NumInt
                lbEscIntAMEs.Items.Add(i + 1)
                cbInten.Items.Add(i + 1)
            Next
            If lbEscIntAMEs.Items.Count > 0 Then lbEscIntAMEs.SelectedIndex = 0

            lbEscMomAMEs.Items.Clear()
            For i = 0 To .NumMom
                lbEscMomAMEs.Items.Add(i + 1)
            Next
            If lbEscMomAMEs.Items.Count > 0 Then lbEscMomAMEs.SelectedIndex = 0

            ' Only grids whose TipoObj is "AME" enable the export groups; any other type disables
            ' them and shows a message.
            If .TipoObj = "AME" Then
                gbExpAme.Enabled = True
                gbExpEsc.Enabled = True
                lbMensaje.Text = ""
            Else
                gbExpAme.Enabled = False
                gbExpEsc.Enabled = False
                lbMensaje.Text = My.Resources.ModVentanas.VenConfExp1
            End If
            If cbInten.Items.Count > 0 Then cbInten.SelectedIndex = 0
        End With

    End Sub
    ''' <summary>
    ''' Lists the field names of the layer at the same index as the combo, so the combo must follow
    ''' the order of SAIGView.Capas.
    ''' </summary>
    Private Sub cbSHP2GRD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSHP2GRD.SelectedIndexChanged
        clbCamposGRD.Items.Clear()
        If cbSHP2GRD.SelectedIndex >= 0 Then
            With SAIGView.Capas(cbSHP2GRD.SelectedIndex)
                ' Field names are loaded only when none are cached yet.
                If .NomDatos.Length = 0 Then
                    .ActualizarCampos()
                End If
                Dim i As Integer
                For i = 0 To .NomDatos.Length - 1
                    clbCamposGRD.Items.Add(.NomDatos(i))
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' Shared by three checkboxes; sender is late-bound, which Option Strict Off allows, and each
    ''' box updates the X and Y labels of its own grid group.
    ''' </summary>
    Private Sub cbGridGrados_CheckedChanged(sender As Object, e As EventArgs) Handles cbUseGra3.CheckedChanged, cbUseGra2.CheckedChanged, cbUseGra1.CheckedChanged
        Dim un As String
        ' A checked box shows degrees, an unchecked one shows kilometres.
        If sender.Checked Then un = "°" Else un = "Km"

        If sender Is cbUseGra1 Then
            lbGrillaX1.Text = My.Resources.ModVentanas.ConPlayTxt102 & " X(" & un & ")"
            lbGrillaY1.Text = My.Resources.ModVentanas.ConPlayTxt102 & " Y(" & un & ")"
            Exit Sub
        ElseIf sender Is cbUseGra2 Then
            lbGrillaX2.Text = My.Resources.ModVentanas.ConPlayTxt102 & " X(" & un & ")"
            lbGrillaY2.Text = My.Resources.ModVentanas.ConPlayTxt102 & " Y(" & un & ")"
            Exit Sub
        ElseIf sender Is cbUseGra3 Then
            lbGrillaX3.Text = My.Resources.ModVentanas.ConPlayTxt102 & " X(" & un & ")"
            lbGrillaY3.Text = My.Resources.ModVentanas.ConPlayTxt102 & " Y(" & un & ")"
        End If
    End Sub
End Class
