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

    Private Shared Sub Llama(ByVal A As frmConfCAL, ByVal Metodo As String)
        GetType(frmConfCAL).GetMethod(Metodo, Inst).Invoke(A, Nothing)
    End Sub

    ' The project (hazard with its library, exposure selected, multi-hazard) saved as proy.cpv and
    ' the wizard shown; with Calcular, page 1's run after its licence checks (as WizardTests).
    Private Function Asistente(ByVal Calcular As Boolean) As frmConfCAL
        ProyectoDeRiesgo()
        Dim A As New frmConfCAL
        A.Show(F)
        Application.DoEvents()
        If Not Calcular Then Return A
        CalculoDelAsistente(A)
        F.VINCULAR_RESULTADOS()
        Llama(A, "CrearListaSalidas")
        Return A
    End Function

    ' Under Spanish (es-CO, decimal comma) the .fvu's "0.5" is still a half: the same losses.
    <Fact>
    Public Sub CalculoEnEspanol()
        EnIdioma("es-CO", Sub() Asistente(True).Close())
        Assert.Equal({1.75, 3.5, 21}, WizardTests.Columna(IO.Path.Combine(Dir, "edificios_Riesgo.dbf"), "PAE_FIS").Select(Function(V) Math.Round(V, 5)))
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
        WizardTests.Dialogo(Of Form)(Sub() W(A, "btCent").PerformClick(), Sub(D) D.DialogResult = DialogResult.Yes, "MessageBoxForm")
        Assert.EndsWith(": 1.75]", W(A, "lbMensaje").Text)
        A.Close()
    End Sub

    ' Page 3 under Spanish: Max(PAE_FIS) of the result table by zone (the first holding (0,0) and
    ' (1,1), the second (2,0)) is 3.5 and 21, and SDev is 1.237 and, for the single value, 0; the
    ' layer lending its shapes keeps them.
    <Fact>
    Public Sub AgrupacionDeResultados()
        Dim A As frmConfCAL = Asistente(True)
        A.ContHOJA = 3
        Llama(A, "Actualizar_Hoja")
        Dim Zonas As String = ZonasDeRiesgo(Dir)
        GetType(frmConfCAL).GetField("NomShaReunion2", Inst).SetValue(A, Zonas)
        WizardTests.Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape2").PerformClick(), Sub(D) WizardTests.Formula(D, "MAXIMO", "cbEstad2", "2!PAE_FIS"))
        WizardTests.Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape2").PerformClick(), Sub(D) WizardTests.Formula(D, "DESV", "cbEstad4", "2!PAE_FIS"))
        EnIdioma("es-CO", Sub() W(A, "btAplicarFun2").PerformClick())
        Assert.Equal({3.5, 21}, WizardTests.Columna(Zonas, "MAXIMO"))
        Assert.Equal({1.237, 0}, WizardTests.Columna(Zonas, "DESV").Select(Function(V) Math.Round(V, 3)))
        Assert.Equal(IO.Path.Combine(Dir, "edificios.shp"), SAIGView.Capas(0).ShapeAsoc.Archivo)
        A.Close()
    End Sub

    ' Page 3 under Spanish: a column computed on the loaded exposure layer (MEDIO = VALFIS * 0.5) is
    ' in its .dbf once the project is saved; so is one of two aggregates, Max(VALFIS) - Min(VALFIS).
    <Fact>
    Public Sub ColumnaGuardada()
        Dim A As frmConfCAL = Asistente(False)
        A.ContHOJA = 3
        Llama(A, "Actualizar_Hoja")
        WizardTests.Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape1").PerformClick(), Sub(D) WizardTests.Formula(D, "MEDIO", "0!VALFIS", "btOpeMat3", "btNum0", "btOpeMat6", "btNum5"))
        EnIdioma("es-CO", Sub() W(A, "btAplicarFun1").PerformClick())
        WizardTests.Dialogo(Of frmCalCam)(Sub() W(A, "btCalShape1").PerformClick(), Sub(D) WizardTests.Formula(D, "RANGO", "cbEstad2", "0!VALFIS", "btOpeMat2", "cbEstad3", "0!VALFIS"))
        W(A, "btAplicarFun1").PerformClick()
        A.Close()
        C("mnuGuarProy").PerformClick()
        Assert.Equal({500.0, 1000, 2000}, WizardTests.Columna(IO.Path.Combine(Dir, "edificios.dbf"), "MEDIO"))
        Assert.Equal({3000.0, 3000, 3000}, WizardTests.Columna(IO.Path.Combine(Dir, "edificios.dbf"), "RANGO"))
    End Sub

    ' A formula's numbers under Spanish: PI() and the typed "0.5" keep their decimals; the E of EXP
    ' is no exponent.
    <Fact>
    Public Sub FormulaEnEspanol()
        Dim Resultado As Double, Fallo As modManFiles.TipErrorEvaluar
        EnIdioma("es-CO", Sub() Resultado = modManFiles.Evaluar("PI() * 0.5", 0, Fallo))
        Assert.Equal(Math.PI / 2, Resultado, 10)
        Assert.Equal(modManFiles.TipErrorEvaluar.Ninguno, Fallo)
        Assert.Equal(21.0, modManFiles.Evaluar("EXP(0) + 2E1", 0, Fallo), 10)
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
