Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The wizard's results (frmConfCAL pages 1 to 3) on the main window behind the licence check, on
' Datos.Riesgo's input (see RiskEngineTests): PAE_FIS 1.75, 3.5 and 21 for the points (0,0),
' (1,1) and (2,0).
Public Class ResultsTests
    Inherits VentanaPrincipal

    Private Const Inst As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic

    Private Shared Function W(ByVal O As Object, ByVal Nombre As String) As Object
        Return O.GetType().GetProperty(Nombre, Inst).GetValue(O, Nothing)
    End Function

    Private Shared Sub Llama(ByVal A As frmConfCAL, ByVal Metodo As String)
        GetType(frmConfCAL).GetMethod(Metodo, Inst).Invoke(A, Nothing)
    End Sub

    ' The project (hazard with its library, exposure selected, multi-hazard) saved as proy.cpv and
    ' the wizard shown; with Calcular, page 1's run after its licence checks (as WizardTests).
    Private Function Asistente(ByVal Calcular As Boolean) As frmConfCAL
        Riesgo(Dir)
        F.LoadFiles({IO.Path.Combine(Dir, "sismo.ame"), IO.Path.Combine(Dir, "edificios.shp")})
        SAIGView.Grillas(0).SelRiesgo = SAIGView.YesNo.Yes
        SAIGView.Grillas(0).Vulnerabilidad = IO.Path.Combine(Dir, "vul.dat")
        SAIGView.Capas(0).Infraestructura = True
        SAIGView.Capas(0).SelRiesgo = True
        Dim P As ClsProyCAPRA = M("Proyecto")
        P.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo
        P.EvenMulti(0, 0) = 1
        Assert.True(P.Save(IO.Path.Combine(Dir, "proy.cpv")))
        Dim A As New frmConfCAL
        A.Show(F)
        Application.DoEvents()
        If Not Calcular Then Return A
        W(A, "btSiguiente").PerformClick()
        GetType(frmConfCAL).GetProperty("Cpr", Inst).SetValue(A, New WELTEZO.Capra.ClaseProyectoCapra)
        GetType(frmConfCAL).GetField("ArchSAL", Inst).SetValue(A, IO.Path.Combine(Dir, "proy.cpr"))
        Llama(A, "ProsCALCULO")
        F.VINCULAR_RESULTADOS()
        Llama(A, "CrearListaSalidas")
        Return A
    End Function

    ' Runs Accion while a timer works the first dialog of type T (named Nombre) it opens with Llenar.
    Private Shared Sub Dialogo(Of T As Form)(ByVal Accion As Action, ByVal Llenar As Action(Of T), Optional ByVal Nombre As String = Nothing)
        Dim Hecho As Boolean = False
        Dim Tm As New Timer With {.Interval = 100}
        AddHandler Tm.Tick, Sub()
                                Dim D As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(X) X.Visible And X.GetType.Name = If(Nombre, GetType(T).Name))
                                If D Is Nothing Or Hecho Then Exit Sub
                                Hecho = True
                                Llenar(D)
                            End Sub
        Tm.Start()
        Accion()
        Tm.Dispose()
        Assert.True(Hecho)
    End Sub

    ' A formula typed in frmCalCam: the field's name, then its steps ("n!FIELD" enters table n's
    ' field, "cbEstadN" ticks that statistic first, anything else is a button).
    Private Shared Sub Formula(ByVal D As frmCalCam, ByVal Campo As String, ByVal ParamArray Pasos() As String)
        W(D, "tbNomCampo").Text = Campo
        W(D, "btOK").PerformClick()
        For Each P As String In Pasos
            If P.Contains("!") Then
                W(D, "cbTabla").SelectedIndex = CInt(P.Split("!"c)(0))
                W(D, "cbCampo").SelectedItem = P.Split("!"c)(1)
                W(D, "btAplicar").PerformClick()
            ElseIf P.StartsWith("cbEstad") Then
                W(D, P).Checked = True
            Else
                CType(D.Controls.Find(P, True)(0), Button).PerformClick()
            End If
        Next
        W(D, "btAceptar").PerformClick()
    End Sub

    Private Shared Function Columna(ByVal Archivo As String, ByVal Campo As String) As Double()
        Dim T As New Shape
        Assert.True(T.OpenRead(IO.Path.ChangeExtension(Archivo, Nothing)))
        Dim V(T.NumRecords - 1) As Double
        For i As Integer = 1 To T.NumRecords
            T.LeeRecord(i, Nothing)
            V(i - 1) = CDbl(T.RecordDBF.Valor(T.GetFieldIndex(Campo)))
        Next
        T.Close()
        Return V
    End Function

    ' Under Spanish (es-CO, decimal comma) the .fvu's "0.5" is still a half: the same losses.
    <Fact>
    Public Sub CalculoEnEspanol()
        Dim Cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-CO")
        Try
            Asistente(True).Close()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Cultura
        End Try
        Assert.Equal({1.75, 3.5, 21}, Columna(IO.Path.Combine(Dir, "edificios_Riesgo.dbf"), "PAE_FIS").Select(Function(V) Math.Round(V, 5)))
    End Sub

    ' Page 2: the zoom to the cell whose mean is nearest a value is shown with the statistics; 2
    ' finds the cell of the point (0,0), mean 1.75.
    <Fact>
    Public Sub ZoomAlValor()
        Dim A As frmConfCAL = Asistente(True)
        W(A, "btSiguiente").PerformClick()
        W(A, "cbArcResul").SelectedIndex = 0
        W(A, "cbDatAnal").SelectedItem = "PAE_FIS"
        Assert.True(W(A, "btCent").Visible)
        W(A, "cbValProm").Text = "2"
        Dialogo(Of Form)(Sub() W(A, "btCent").PerformClick(), Sub(D) D.DialogResult = DialogResult.Yes, "MessageBoxForm")
        Assert.EndsWith(": 1.75]", W(A, "lbMensaje").Text)
        A.Close()
    End Sub

    ' Page 3: Max(PAE_FIS) of the result table by zone (the first holding (0,0) and (1,1), the
    ' second (2,0)) is 3.5 and 21; the layer lending its shapes keeps them.
    <Fact>
    Public Sub AgrupacionDeResultados()
        Dim A As frmConfCAL = Asistente(True)
        A.ContHOJA = 3
        Llama(A, "Actualizar_Hoja")
        Dim Zonas As String = IO.Path.Combine(Dir, "zonas2")
        Dim s As New Shape
        s.OpenCreate(Zonas, ShapeRecord.ShapeTypes.Polygon, {Nothing, New DBFFieldDescriptor("ZONA", "N"c, 4, 0)})
        For Each Z In {({-1.0, 1.5}), ({1.5, 3.0})}
            Dim r As New ShapeRecord(ShapeRecord.ShapeTypes.Polygon)
            For Each P In {({Z(0), -1}), ({Z(0), 3}), ({Z(1), 3}), ({Z(1), -1}), ({Z(0), -1})}
                r.AddPoint(New PointType(P(0), P(1), 0), 0)
            Next
            Dim d As New DBFRecord(True, 1)
            d.Valor(1) = Z(0)
            s.AddRecord(d, r)
        Next
        s.Close()
        GetType(frmConfCAL).GetField("NomShaReunion2", Inst).SetValue(A, Zonas & ".shp")
        Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape2").PerformClick(), Sub(D) Formula(D, "MAXIMO", "cbEstad2", "2!PAE_FIS"))
        W(A, "btAplicarFun2").PerformClick()
        Assert.Equal({3.5, 21}, Columna(Zonas & ".shp", "MAXIMO"))
        Assert.Equal(IO.Path.Combine(Dir, "edificios.shp"), SAIGView.Capas(0).ShapeAsoc.Archivo)
        A.Close()
    End Sub

    ' Page 3: a column computed on the loaded exposure layer is in its .dbf once the project is saved.
    <Fact>
    Public Sub ColumnaGuardada()
        Dim A As frmConfCAL = Asistente(False)
        A.ContHOJA = 3
        Llama(A, "Actualizar_Hoja")
        Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape1").PerformClick(), Sub(D) Formula(D, "DOBLE", "0!VALFIS", "btOpeMat3", "btNum2"))
        W(A, "btAplicarFun1").PerformClick()
        A.Close()
        C("mnuGuarProy").PerformClick()
        Assert.Equal({2000.0, 4000, 8000}, Columna(IO.Path.Combine(Dir, "edificios.dbf"), "DOBLE"))
    End Sub

    ' Temporary copies of tables made one after another each get a name of their own.
    <Fact>
    Public Sub CopiasTemporales()
        Dim Dbf As String = IO.Path.ChangeExtension(Zonas(), ".dbf")
        Dim Copias As New List(Of String)
        For i As Integer = 1 To 20
            Dim Otra As String = IO.Path.Combine(Dir, "t" & i & ".dbf")
            IO.File.Copy(Dbf, Otra)
            Copias.Add(modManFiles.NomSeguroDBF(Otra))
        Next
        Assert.Equal(20, Copias.Distinct.Count)
        Assert.All(Copias, Sub(X) Assert.True(IO.File.Exists(X)))
    End Sub

End Class
