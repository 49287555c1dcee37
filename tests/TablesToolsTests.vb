Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The main window's search, filter and statistics panels on a layer whose table the test writes,
' and the Tools menu's linked programs, behind the licence check.
Public Class TablesToolsTests
    Inherits VentanaPrincipal

    Private Shared ReadOnly Nombres As String() = {"CASA", "LOTE", "CASA", "PARQUE", "CASA"}
    Private Shared ReadOnly Valores As Double() = {1, 2, 4, 7, 11}

    ' Five squares side by side with a text field NOMBRE and a number field VALOR, loaded as the
    ' project's only layer with its table; the tools' tab Panel (0 layers, 1 search and filter,
    ' 2 statistics) is brought up as the user's click on its tab does.
    Private Function Predios(ByVal Panel As Integer) As SAIGView.Capa
        Dim b As String = IO.Path.Combine(Dir, "predios")
        Dim s As New Shape
        s.OpenCreate(b, ShapeRecord.ShapeTypes.Polygon, {Nothing, New DBFFieldDescriptor("NOMBRE", "C"c, 10, 0), New DBFFieldDescriptor("VALOR", "N"c, 10, 2)})
        For i As Integer = 0 To 4
            Dim r As New ShapeRecord(ShapeRecord.ShapeTypes.Polygon)
            For Each p As PointType In {New PointType(20 * i, 0, 0), New PointType(20 * i, 10, 0), New PointType(20 * i + 10, 10, 0), New PointType(20 * i + 10, 0, 0), New PointType(20 * i, 0, 0)}
                r.AddPoint(p, 0)
            Next
            Dim d As New DBFRecord(True, 2)
            d.Valor(1) = Nombres(i)
            d.Valor(2) = Valores(i)
            s.AddRecord(d, r)
        Next
        s.Close()
        IO.File.WriteAllText(b & ".xml", "<metadata/>")
        F.LoadFiles({b & ".shp"})
        F.Actual_PLANO()
        SAIGView.CentrarVentana(New Drawing.PointF(0, 0), New Drawing.PointF(90, 10))
        SAIGView.Redibujar()
        Application.DoEvents()
        CType(M("TutorOBJ"), Tutoring).ActiveTabTools(Panel)
        Return SAIGView.Capas(0)
    End Function

    Private Function Campo(ByVal Nombre As String) As Object
        Return GetType(frmPrincipal).GetField(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(F)
    End Function

    ' Searching NOMBRE = "casa" finds records 0, 2 and 4; next and previous walk them, selecting the
    ' record's row and object. An empty value only gives its message and keeps the last result.
    <Fact>
    Public Sub BusquedaRecorreLosRegistros()
        Dim Capa = Predios(1)
        C("cbTablasDisp1").SelectedIndex = 0
        C("cbParBus").SelectedItem = "NOMBRE"
        C("cbComBUS").SelectedItem = "Igual a"
        C("txBusCri").Text = "casa"
        C("btBuscar").PerformClick()
        Assert.Equal({0, 2, 4}, Campo("IndResBus"))
        Dim Tabla As DataGrid = Capa.TablaAsociada
        Assert.Equal(0, Tabla.Item(Tabla.CurrentRowIndex, 0))
        Assert.False(C("btAntReg").Enabled)
        C("btSigReg").PerformClick()
        Assert.Equal(1, Campo("PosAct"))
        Assert.Equal(2, Tabla.Item(Tabla.CurrentRowIndex, 0))
        Assert.Equal(SAIGView.TipoSelección.Total, Capa.CapPoliLineas(2).Seleccionada)
        C("btSigReg").PerformClick()
        Assert.False(C("btSigReg").Enabled)
        C("btAntReg").PerformClick()
        C("btAntReg").PerformClick()
        Assert.Equal(0, Campo("PosAct"))
        Assert.Equal(0, Tabla.Item(Tabla.CurrentRowIndex, 0))

        C("btSigReg").PerformClick()
        C("txBusCri").Text = ""
        C("btBuscar").PerformClick()
        Assert.Equal("Escriba el valor que desea buscar.", C("EstadoMensaje").Text)
        Assert.Equal({0, 2, 4}, Campo("IndResBus"))
        Assert.Equal(1, Campo("PosAct"))
        Assert.Empty(Errores)
    End Sub

    ' NOMBRE = CASA and VALOR > 3: with Y only records 2 and 4 stay visible, with O all but record
    ' 1; unchecking the filter shows every object again.
    <Fact>
    Public Sub FiltroOcultaLosDemasObjetos()
        Dim Capa = Predios(1)
        C("cbTablasDisp3").SelectedIndex = 0
        For Each Cond In {({"NOMBRE", "Igual a", "CASA"}), ({"VALOR", "Mayor que", "3"})}
            C("cbParFIL").SelectedItem = Cond(0)
            C("cbOpeFIL").SelectedItem = Cond(1)
            C("tbValFilt").Text = Cond(2)
            C("btFilAgre").PerformClick()
        Next
        Dim Visibles = Function() Enumerable.Range(0, 5).Where(Function(i) CInt(Capa.ShapeAsoc.DBFTabla.Rows(i)("VISHA314")) = 1 And Not Capa.CapPoliLineas(i).Hide).ToArray()
        For Each Caso In {(C("rbTipFil1"), {2, 4}), (C("rbTipFil2"), {0, 2, 3, 4})}
            Caso.Item1.Checked = True
            C("chActFiltro").Checked = True
            Assert.Equal(Caso.Item2, Visibles())
            C("chActFiltro").Checked = False
            Assert.Equal({0, 1, 2, 3, 4}, Visibles())
        Next
        Assert.Empty(Errores)
    End Sub

    ' VALOR 1, 2, 4, 7, 11: maximum 11, minimum 1, mean 5, deviation sqrt(66 / 4); Sturges gives
    ' CInt(1 + 3.3 log10 6) = 4 classes of width 2.5 holding 2, 1, 1, 1 values. EstTmp.tmp holds
    ' them with the skewness and kurtosis, read as CopDatEst_Click reads it.
    <Fact>
    Public Sub EstadisticasDeUnCampoNumerico()
        Predios(2)
        C("cbTablasDisp2").SelectedIndex = 0
        C("cbVarAna").SelectedItem = "VALOR"
        Assert.Equal({"11.00", "1.00", "5.00", "4.06"}, {C("txMaxEst").Text, C("txMinEst").Text, C("txPromEst").Text, C("txDesEst").Text})
        Assert.NotNull(C("pbGrafEst").Image)
        Assert.Equal(4D, C("NumClases").Value)

        Dim Arc As Integer = FreeFile(), Lon As Integer, Est(,) As Single, Media, DesEst, Asim, Curt As Single
        FileOpen(Arc, IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "EstTmp.tmp"), OpenMode.Binary)
        FileGet(Arc, Lon)
        Dim Serie As String = Space(Lon)
        FileGet(Arc, Serie)
        FileGet(Arc, Lon)
        ReDim Est(2, Lon)
        FileGet(Arc, Est)
        FileGet(Arc, Media) : FileGet(Arc, DesEst) : FileGet(Arc, Asim) : FileGet(Arc, Curt)
        FileClose(Arc)
        Assert.Equal("VALOR", Serie)
        Assert.Equal(3, Lon)
        Dim Limites = {1, 3.5, 6, 8.5}, Frecuencias = {0.4, 0.2, 0.2, 0.2}
        For h As Integer = 0 To 3
            Assert.Equal(Limites(h), Est(0, h), 4)
            Assert.Equal(Frecuencias(h), Est(2, h), 5)
        Next
        Assert.Equal(22, Est(1, 3), 4)
        Assert.Equal(5, Media, 5)
        Assert.Equal(Math.Sqrt(16.5), DesEst, 5)
        Assert.Equal(132 / 5 / 16.5 ^ 1.5, Asim, 5)
        Assert.Equal(1650 / 5 / 16.5 ^ 2 - 3, Curt, 5)

        C("AutoRango").Checked = False
        C("NumClases").Value = 2
        Assert.Equal("1.00", C("txMinEst").Text)
        Assert.Empty(Errores)

        ' A blank VALOR is left out of the values and matches no search.
        Dim Blanco As String = IO.Path.Combine(Dir, "blanco"), S As New Shape
        S.OpenCreate(Blanco, ShapeRecord.ShapeTypes.Point, {Nothing, New DBFFieldDescriptor("VALOR", "N"c, 10, 2)})
        For Each V As Object In New Object() {3.0, Nothing}
            Dim R As New ShapeRecord(ShapeRecord.ShapeTypes.Point), D As New DBFRecord(True, 1)
            R.AddPoint(New PointType(0, 0, 0), 0)
            D.Valor(1) = V
            S.AddRecord(D, R)
        Next
        S.Close()
        Assert.Equal({3.0}, Modulo.GetMethod("ValoresDBF").Invoke(Nothing, {Blanco & ".dbf", "VALOR"}))
        Assert.Equal({0}, Modulo.GetMethod("IdFiltroDBF").Invoke(Nothing, {Blanco & ".dbf", "VALOR", "Diferente de", "4"}))
    End Sub

    ' A program added to the risk group appears in its menu; Remove all empties the group. The
    ' groups' settings are put back as they were.
    <Fact>
    Public Sub ProgramaVinculadoEnSuMenu()
        Vinculos(Sub()
                     C("miElimTodRie").PerformClick()
                     Dim Exe As String = IO.Path.Combine(Dir, "Riesgo.exe")
                     F.AdicionarVinculo("HERR_RIE", Exe)
                     Dim Menu As MenuItem = C("miApliRie")
                     Assert.Equal(4, Menu.MenuItems.Count)
                     Assert.Equal(Exe, Menu.MenuItems(3).Tag)
                     Assert.Equal("Riesgo", Menu.MenuItems(3).Text)
                     Assert.Equal(Exe, C("tsmiRie").DropDownItems(0).Tag)
                     C("miElimTodRie").PerformClick()
                     Assert.Equal(3, Menu.MenuItems.Count)
                     Assert.Equal(0, C("tsmiRie").DropDownItems.Count)
                     Assert.Equal("0", GetSetting("CAPRASIG", "CONFIGURACION", "TOT_HERR_RIE"))
                 End Sub)
    End Sub

End Class
