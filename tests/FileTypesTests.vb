Imports Crisis.Geometry
Imports WELTEZO.FileTypes
Imports WELTEZO.SiteEffects
Imports Xunit

Public Class FileTypesTests

    Private Shared Function Base(ByVal nombre As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "h4_" & nombre & "_" & Guid.NewGuid().ToString("N"))
    End Function

    ' A 3 x 2 grid over x 0..2, y 0..1 (spacing 1) with values 1 2 3 / 4 5 9, written as a Surfer
    ' grid and read by the seismic site-effects grid. At (1.5, 0.25) the bilinear period is
    ' 0.375·2 + 0.375·3 + 0.125·9 + 0.125·5 = 3.625; the nearest node of (1.6, 0.7) is (3, 2).
    <Fact>
    Public Sub MallaDePeriodosSeLeeEInterpola()
        Dim b As String = Base("sismo")
        Dim g As New ModGRN(Enumeraciones.TipoVariable.Periodo, 3, 2, 0, 2, 0, 1, 1.0E+20, -1.0E+20)
        Dim z() As Double = {1, 2, 3, 4, 5, 9}
        For k As Integer = 0 To 5
            g.SetZValue(k Mod 3 + 1, k \ 3 + 1, z(k))
        Next
        g.WriteToFile(b & ".grd", VersionesGRNSoportadas.v11)
        Dim m As New MallaEfectosSitioSismo
        m.OpenCreate(b, 1, {0, 0.1}, {0, 0.5})
        m.Close()
        Try
            Assert.Empty(m.OpenRead(b))
            Assert.Equal(1, m.MyGridHeader.Zlo)
            Assert.Equal(9, m.MyGridHeader.Zhi)
            Assert.Equal(3.625, m.GetTs(New PointType(1.5, 0.25, 0)), 6)
            Assert.Equal(0, m.GetTs(New PointType(2.5, 0.5, 0)))
            Dim malla As ModGRN = m.PeriodoFundamental
            Assert.Equal(New Drawing.Point(3, 2), malla.SacaIndices(New PointType(1.6, 0.7, 0), TipoInterpolacion.VecinoMasCercano))
            Assert.Equal(9, malla.GetZValue(New PointType(1.6, 0.7, 0), TipoInterpolacion.Nearest))
            Assert.Equal(New Drawing.Point(-1, -1), malla.SacaIndices(New PointType(-0.1, 0.5, 0), TipoInterpolacion.VecinoMasCercano))
            m.Close()
        Finally
            IO.File.Delete(b & ".grd")
            IO.File.Delete(b & ".ft")
        End Try
    End Sub

    ' Written as the hazard model exports its sources (PolygonZ, numeric and text fields) and read
    ' back: the open ring is closed, the text keeps its accent, and a number too long for its
    ' decimals loses decimals rather than the integer part.
    <Fact>
    Public Sub ShapefileSeEscribeYSeLee()
        Dim b As String = Base("fuentes")
        Dim campos(3) As DBFFieldDescriptor
        campos(1) = New DBFFieldDescriptor("NF", "N"c, 5, 0)
        campos(2) = New DBFFieldDescriptor("NAME", "C"c, 25, 0)
        campos(3) = New DBFFieldDescriptor("L0", "N"c, 15, 7)
        Dim s As New Shape
        s.OpenCreate(b, 15, campos)
        Dim r As New ShapeRecord(ShapeRecord.ShapeTypes.PolygonZ)
        r.AddPoint(New PointType(0, 0, 5), 0)
        r.AddPoint(New PointType(0, 1, 5), 0)
        r.AddPoint(New PointType(1, 0, 5), 0)
        Dim d As New DBFRecord(True, 3)
        d.Valor(1) = 1
        d.Valor(2) = "Falla Tamá"
        d.Valor(3) = 12345678.123
        s.AddRecord(d, r)
        s.Close()
        Try
            Assert.True(s.OpenRead(b))
            Assert.Equal(15, s.ShapeType)
            Assert.Equal(1, s.NumRecords)
            Assert.Equal(3, s.NumCampos)
            Assert.Equal("NAME", s.Field(2).Nombre)
            s.LeeRecord(1, Nothing)
            Assert.Equal(1, s.RecordSHP.NumParts)
            Assert.Equal(4, s.RecordSHP.NumPointsOfPart(1))
            Assert.Equal(s.RecordSHP.GetPoint(1, 1), s.RecordSHP.GetPoint(4, 1))
            Assert.Equal(5, s.RecordSHP.GetPoint(2, 1).z)
            Assert.Equal(1.0, s.RecordDBF.Valor(1))
            Assert.Equal("Falla Tamá", s.RecordDBF.Valor(2))
            Assert.Equal(12345678.123, s.RecordDBF.Valor(3))
            s.Close()
        Finally
            For Each ext As String In {".shp", ".shx", ".dbf"}
                IO.File.Delete(b & ext)
            Next
        End Try
    End Sub

    ' Wind site effects: exposure factors 10 (so z = 1) from a grid, settlement type from the
    ' ID_RUG of the urban-area polygon that holds the site. Inside the square of type 1 at height
    ' 2/3·30 = 20: 1.56·(20/245)^0.099; outside it the default type 3: 1.56·(20/390)^0.156.
    <Fact>
    Public Sub EfectosDeVientoSegunAreaUrbana()
        Dim b As String = Base("viento")
        Dim g As New ModGRN(Enumeraciones.TipoVariable.Periodo, 3, 3, 0, 2, 0, 2, 1.0E+20, -1.0E+20)
        For i As Integer = 1 To 3
            For j As Integer = 1 To 3
                g.SetZValue(i, j, 10)
            Next
        Next
        g.WriteToFile(b & ".ft", VersionesGRNSoportadas.v11)
        Dim s As New Shape
        s.OpenCreate(b, 5, {Nothing, New DBFFieldDescriptor("ID_RUG", "N"c, 2, 0)})
        Dim r As New ShapeRecord(ShapeRecord.ShapeTypes.Polygon)
        For Each p As PointType In {New PointType(0, 0, 0), New PointType(1, 0, 0), New PointType(1, 1, 0), New PointType(0, 1, 0)}
            r.AddPoint(p, 0)
        Next
        Dim d As New DBFRecord(True, 1)
        d.Valor(1) = 1
        s.AddRecord(d, r)
        s.Close()
        Try
            Dim m As New MallaESHidro
            Assert.Empty(m.OpenRead(b))
            Assert.Equal(1.2173042, m.GetSiteEffectsFromGrid(New PointType(0.5, 0.5, 0), {0, 30}).GetAmplitude(), 6)
            Assert.Equal(0.9814749, m.GetSiteEffectsFromGrid(New PointType(1.5, 1.5, 0), {0, 30}).GetAmplitude(), 6)
        Finally
            For Each ext As String In {".ft", ".shp", ".shx", ".dbf"}
                IO.File.Delete(b & ext)
            Next
        End Try
    End Sub

End Class
