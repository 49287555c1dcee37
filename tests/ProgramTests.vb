Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.Capra
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports WELTEZO.LossFunctions
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions
Imports Xunit

' The program's own classes behind its licence check (which the tests never call), under Xvfb:
' the project file (.cpv) with the map it holds, and the batch calculation with its results
' window. The tests write their data: shapefiles, a Surfer grid, an AME, a library, a .cpr.
Public Class ProgramTests
    Inherits VistaEnForma

    ' A project with a layer and a grid is saved and opened back: the header alone (recent-projects
    ' tree), then with its map; the result tables follow the calculation mode. A file that is not a
    ' project is refused.
    <Fact>
    Public Sub ProyectoGuardadoYAbiertoConSuMapa()
        Dim shp As String = Zonas(Dir), grd As String = Malla(IO.Path.Combine(Dir, "malla.grd"), 0)
        SAIGView.Capas.Add(New SAIGView.Capa(shp))
        SAIGView.Grillas.Add(New SAIGView.Grilla(grd))
        Dim p As New ClsProyCAPRA(Vista)
        Dim guardado As Integer = 0
        AddHandler p.Guardado, Sub() guardado += 1
        p.Usuar = "ana" : p.Pais = "Colombia" : p.Descrip = "Prueba"
        p.MultiRiesgo = 0 : p.NumEven = 1 : p.EvenMulti(0, 1) = 1
        p.EfecSitio = {grd} : p.MascaraCAL = shp : p.Totalcálculo = 12.5
        Assert.True(p.Cambios)
        Dim cpv As String = IO.Path.Combine(Dir, "proyecto.cpv")
        Assert.True(p.Save(cpv))
        Assert.Equal(1, guardado)
        Assert.False(p.Cambios)
        Assert.Equal(cpv, p.Archivo)

        Vista.Close()
        Dim cab As New ClsProyCAPRA(Vista)
        Assert.True(cab.Open(cpv, False))
        Assert.Equal(-1, SAIGView.Capas.Count)
        Assert.Equal({"ana", "Colombia", "Prueba"}, {cab.Usuar, cab.Pais, cab.Descrip})
        Assert.Equal(12.5F, cab.Totalcálculo)

        Dim q As New ClsProyCAPRA(Vista)
        Dim abierto As Integer = 0
        AddHandler q.Abierto, Sub() abierto += 1
        Assert.True(q.Open(cpv, True))
        Assert.Equal(1, abierto)
        Assert.Equal(0, q.MultiRiesgo)
        Assert.Equal(1, q.NumEven)
        Assert.Equal(1, q.EvenMulti(0, 1))
        Assert.Equal({grd}, q.EfecSitio)
        Assert.Equal(shp, q.MascaraCAL)
        Assert.Equal(0, SAIGView.Capas.Count)
        Assert.Equal(shp, SAIGView.Capas(0).ShapeAsoc.Archivo)
        Assert.Equal(2, SAIGView.Capas(0).TablaObjetos.Rows.Count)
        Assert.Equal(0, SAIGView.Grillas.Count)
        Assert.Equal(grd, SAIGView.Grillas(0).Archivo)
        Assert.Equal({IO.Path.Combine(Dir, "zonas_Escenario 1.dbf")}, q.ArchivoSalida(SAIGView.Capas(0)))
        q.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo
        Assert.Equal({IO.Path.Combine(Dir, "zonas_Riesgo.dbf")}, q.ArchivoSalida(SAIGView.Capas(0)))

        Assert.False(New ClsProyCAPRA(Nothing).Open(shp, False))
    End Sub

    ' A .cpr of one hazard (one scenario, frequency 0.01, intensity 0.5 everywhere), a library whose
    ' class A loses I (human I/2) and one element of value 1000 with 10 occupants: expected loss 500
    ' at rate 0.01.
    Private Function Calculo() As String
        Return Cpr(IO.Path.Combine(Dir, "lote.cpr"), Amenaza(IO.Path.Combine(Dir, "sismo.ame"), {0.01}, 2, 2, 2, 2, Function(s, i) 0.5),
                   Biblioteca(Dir), Exposicion(Dir, {{1.0, 1.0, 1000.0, 10.0, "A"}}))
    End Function

    ' The batch run (/R) after its licence check, as frmRunCAPRA.IniCAL_Tick does it: Lee,
    ' ComputeRisk, both result files, under English; then the results window, under Spanish (es-CO,
    ' decimal comma), reads them and draws the total loss curve (red) with the premium of the
    ' physical losses.
    <Fact>
    Public Sub CalculoPorLotesYCurvaDeResultados()
        Dim cpr As String = Calculo()
        Dim raiz As String = NombreRAIZ(cpr)
        EnIdioma("en-US", Sub()
                              Dim Calc As New ClaseProyectoCapra
                              Assert.Single(Calc.Lee(cpr))
                              Assert.Single(Calc.ComputeRisk(frmRunCAPRA.ParBus, 0, ""))
                              Calc.ResultadosRiesgo.EscribeResultados(raiz, ClaseDePerdida.Total, True)
                              Calc.ResultadosRiesgo.EscribeResultados(raiz, ClaseDePerdida.Humana, True)
                              Calc.Close()
                          End Sub)
        EnIdioma("es-CO", Sub()
                              Using f As New frmResultados
                                  f.Show()
                                  Assert.True(f.Inicia(raiz))
                                  Dim bm As Bitmap = CType(CType(f.Controls.Find("picRes", True)(0), PictureBox).Image, Bitmap)
                                  Dim rojos As Integer = 0
                                  For x As Integer = 0 To bm.Width - 1
                                      For y As Integer = 0 To bm.Height - 1
                                          If bm.GetPixel(x, y).ToArgb = Color.Red.ToArgb Then rojos += 1
                                      Next
                                  Next
                                  Assert.True(rojos > bm.Width \ 4)
                                  Assert.EndsWith("5,00", f.Controls.Find("txtPrima", True)(0).Text)
                              End Using
                          End Sub)
    End Sub

End Class
