Imports System.Drawing
Imports System.Windows.Forms
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports WELTEZO.MetadatosCAPRA
Imports WELTEZO.RandomFunctions

' The data the tests write into their temporary folders.
Friend Module Datos

    ' Runs Prueba under the language Nombre (es-CO: decimal comma), set as Main sets the one chosen.
    Sub EnIdioma(ByVal Nombre As String, ByVal Prueba As Action)
        Dim Hilo = Threading.Thread.CurrentThread
        Dim Cultura = Hilo.CurrentCulture, Iu = Hilo.CurrentUICulture
        Hilo.CurrentCulture = New Globalization.CultureInfo(Nombre)
        Hilo.CurrentUICulture = Hilo.CurrentCulture
        Try
            Prueba()
        Finally
            Hilo.CurrentCulture = Cultura
            Hilo.CurrentUICulture = Iu
        End Try
    End Sub

    ' A shapefile Base.shp of the given figures, whose field VALOR holds 1, 2, ...
    Function Shapefile(ByVal Base As String, ByVal Tipo As ShapeRecord.ShapeTypes, ByVal Figuras()() As PointType) As String
        Dim s As New Shape
        s.OpenCreate(Base, Tipo, {Nothing, New DBFFieldDescriptor("VALOR", "N"c, 10, 2)})
        For i As Integer = 0 To Figuras.Length - 1
            Dim r As New ShapeRecord(Tipo)
            For Each p As PointType In Figuras(i)
                r.AddPoint(p, 0)
            Next
            Dim d As New DBFRecord(True, 1)
            d.Valor(1) = i + 1
            s.AddRecord(d, r)
        Next
        s.Close()
        Return Base & ".shp"
    End Function

    ' The closed square X..X+10 by 0..10.
    Function Cuadro(ByVal X As Double) As PointType()
        Return {New PointType(X, 0, 0), New PointType(X, 10, 0), New PointType(X + 10, 10, 0), New PointType(X + 10, 0, 0), New PointType(X, 0, 0)}
    End Function

    ' Carpeta\zonas.shp: two squares (0..10 and 20..30 by 0..10), VALOR 1 and 2.
    Function Zonas(ByVal Carpeta As String) As String
        Return Shapefile(IO.Path.Combine(Carpeta, "zonas"), ShapeRecord.ShapeTypes.Polygon, {Cuadro(0), Cuadro(20)})
    End Function

    ' A 3 x 3 Surfer grid over X0..X0+40 x 0..20 holding 0..8 row by row from the south.
    Function Malla(ByVal Archivo As String, ByVal X0 As Double) As String
        Dim g As New ModGRN(Enumeraciones.TipoVariable.IntensidadesSismo, 3, 3, X0, X0 + 40, 0, 20, 0, 8)
        For i As Integer = 1 To 3
            For j As Integer = 1 To 3
                g.SetZValue(i, j, 3 * (j - 1) + i - 1)
            Next
        Next
        g.WriteToFile(Archivo, VersionesGRNSoportadas.v11)
        Return Archivo
    End Function

    ' A seismic AME of one scenario per frequency (named Nombre & its number), each an Nx x Ny grid
    ' over 0..X1 x 0..Y1 whose nodes in column i hold Valor(scenario, i).
    Function Amenaza(ByVal Archivo As String, ByVal Frecuencias() As Double, ByVal Nx As Integer, ByVal Ny As Integer, ByVal X1 As Double, ByVal Y1 As Double,
                     ByVal Valor As Func(Of Integer, Integer, Double), Optional ByVal Nombre As String = "E") As String
        Dim a As New AMENormal(TipoAmenaza.Sismo, 1, 1, TipoDistribucion.LogNormal, Enumeraciones.TipoVariable.IntensidadesSismo, New MetaDatosCAPRA)
        a.OpenWrite(Archivo)
        For s As Integer = 1 To Frecuencias.Length
            Dim g As New ModGRN(Enumeraciones.TipoVariable.IntensidadesSismo, Nx, Ny, 0, X1, 0, Y1, 1.0E+20, -1.0E+20)
            For i As Integer = 1 To Nx
                For j As Integer = 1 To Ny
                    g.SetZValue(i, j, Valor(s, i))
                Next
            Next
            Dim esc As New EscenarioNormal With {.Nombre = Nombre & s, .Frecuencia = Frecuencias(s - 1)}
            ReDim esc.mvarGrids(1, 1)
            esc.mvarGrids(1, 1) = g
            a.AddScenario(esc)
        Next
        a.Close()
        Return Archivo
    End Function

    ' Carpeta\vul.dat: class A (physical MDR = I, human = I/2) and class B (physical MDR = I/2, no
    ' human loss), no deviations.
    Function Biblioteca(ByVal Carpeta As String) As String
        Dim fvuA As String = IO.Path.Combine(Carpeta, "a.fvu"), fvuB As String = IO.Path.Combine(Carpeta, "b.fvu")
        IO.File.WriteAllLines(fvuA, {"A", "Fisica", "2", "0 0 0", "1 1 0", "Humana", "2", "0 0 0", "1 0.5 0"})
        IO.File.WriteAllLines(fvuB, {"B", "Fisica", "2", "0 0 0", "1 0.5 0", "Humana", "2", "0 0 0", "1 0 0"})
        Dim dat As String = IO.Path.Combine(Carpeta, "vul.dat")
        IO.File.WriteAllLines(dat, {"Biblioteca", "2", "A, 1, " & fvuA, "B, 1, " & fvuB})
        Return dat
    End Function

    ' Carpeta\edificios.shp: one point per row of Elementos {x, y, value, occupants, class}, in the
    ' fields VALFIS, VALHUM and Campo.
    Function Exposicion(ByVal Carpeta As String, ByVal Elementos(,) As Object, Optional ByVal Campo As String = "SISTEMA") As String
        Dim expo As String = IO.Path.Combine(Carpeta, "edificios")
        Dim sh As New Shape
        sh.OpenCreate(expo, 1, {New DBFFieldDescriptor("VALFIS", "N"c, 12, 2), New DBFFieldDescriptor("VALHUM", "N"c, 8, 0), New DBFFieldDescriptor(Campo, "C"c, 10, 0)})
        For e As Integer = 0 To Elementos.GetUpperBound(0)
            Dim r As New ShapeRecord(ShapeRecord.ShapeTypes.Point)
            r.AddPoint(New PointType(CDbl(Elementos(e, 0)), CDbl(Elementos(e, 1)), 0), 0)
            Dim d As New DBFRecord(True, 3)
            d.Valor(1) = Elementos(e, 2) : d.Valor(2) = Elementos(e, 3) : d.Valor(3) = Elementos(e, 4)
            sh.AddRecord(d, r)
        Next
        sh.Close()
        Return expo & ".shp"
    End Function

    ' A .cpr of one hazard with its library and one exposure table.
    Function Cpr(ByVal Archivo As String, ByVal Ame As String, ByVal Dat As String, ByVal Expo As String) As String
        IO.File.WriteAllLines(Archivo, {Mid("AMENAZAS" & Space(24), 1, 24) & "1", Ame, Dat, "1",
                                        Mid("EXPOSICIÓN" & Space(24), 1, 24) & "1", IO.Path.ChangeExtension(Expo, ".dbf"),
                                        Mid("MAPAS_VECTORIALES" & Space(24), 1, 24) & "0",
                                        Mid("MAPAS_RASTER" & Space(24), 1, 24) & "0"}, System.Text.Encoding.Default)
        Return Archivo
    End Function

    ' Carpeta\proyecto.cpr of the risk tests: sismo.ame with two scenarios (frequencies 0.01 and
    ' 0.002) on a 3 x 3 grid over 0..2 x 0..2 whose intensity is 0.125 x scenario x node column; the
    ' library above; three points: (0,0) A value 1000 occupants 10, (1,1) B 2000 / 20, (2,0) A 4000 / 0.
    Function Riesgo(ByVal Carpeta As String, Optional ByVal Campo As String = "SISTEMA") As String
        Return Cpr(IO.Path.Combine(Carpeta, "proyecto.cpr"),
                   Amenaza(IO.Path.Combine(Carpeta, "sismo.ame"), {0.01, 0.002}, 3, 3, 2, 2, Function(s, i) 0.125 * s * i),
                   Biblioteca(Carpeta),
                   Exposicion(Carpeta, {{0.0, 0.0, 1000.0, 10.0, "A"}, {1.0, 1.0, 2000.0, 20.0, "B"}, {2.0, 0.0, 4000.0, 0.0, "A"}}, Campo))
    End Function

    ' Carpeta\zonas2.shp: two zones over -1..3 in y, -1..1.5 and 1.5..3 in x (the first holding
    ' Riesgo's points (0,0) and (1,1), the second (2,0)), field ZONA.
    Function ZonasDeRiesgo(ByVal Carpeta As String) As String
        Dim Zonas As String = IO.Path.Combine(Carpeta, "zonas2")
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
        Return Zonas & ".shp"
    End Function

End Module

' The map control alone in a form (under Xvfb), with a temporary folder for the test's data; the
' map's layers and grids are cleared before and after.
Public MustInherit Class VistaEnForma
    Implements IDisposable

    Protected ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "saig" & Guid.NewGuid.ToString("N"))
    Protected ReadOnly Frm As New Form
    Protected ReadOnly Vista As New SAIGView

    Public Sub New()
        IO.Directory.CreateDirectory(Dir)
        SAIGView.Capas.Clear()
        SAIGView.Grillas.Clear()
        Frm.ClientSize = New Size(420, 320)
        Vista.Dock = DockStyle.Fill
        Frm.Controls.Add(Vista)
        Frm.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SAIGView.Capas.Clear()
        SAIGView.Grillas.Clear()
        Frm.Dispose()
        Try
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

End Class
