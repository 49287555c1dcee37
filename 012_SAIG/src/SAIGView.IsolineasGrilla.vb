' Builds and manages one grid layer of the view: it opens a grid file through a reader picked by
' its extension, keeps a palette, and holds a layer of isolines traced from the grid data. Tracing
' works one contour level at a time. Cells where the data crosses the level give points, and these
' are chained by nearest neighbour and grouped into polylines. Polylines with touching ends are
' then joined, and each is smoothed by a moving average. AplicarCambios applies the configuration,
' recomputes, and retraces in that order; Hide and RedibIso control whether the traced lines are
' drawn.
Option Explicit On

Imports System.ComponentModel
Imports System.Threading

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

    Partial Public Class Grilla
        ''' <summary>
        ''' Palette linked back to this grid by the file constructor; Hide keeps its Visible in step
        ''' with Vis.
        ''' </summary>
        Friend WithEvents GrillPal As Paleta = New Paleta
        Private GriNam As String = ""    '//Nombre de la grilla
        Private GriDes As String = ""    '//Descripción de la grilla
        Private Vis As Boolean = True         '//Visibilidad de la grilla
        Private DirUbi As String = ""    '//Directorio de Ubicación del Archivo
        Public Tag As String = ""
        Public NivPon As Int32 = 1     '//Factor de Nivel de Ponderación del Riesgo
        Public NivRef As Int32 = 1     '//Factor de Nivel de Ponderación del Riesgo
        Private CambiosGrilla As Boolean = False
        Private ArcGrilla As String = ""
        Private TotCAM As Integer = -1    '//Compatibilidad de Momentos con AME
        Private VistaRef As Boolean = False
        Private RiesgoSel As Boolean = False
        Private VulAsoc As String = ""
        Private TextoColor As Color = Color.Black
        Private TransFondo As Single = 1
        ''' <summary>
        ''' Format for each isoline's Tag label; a level of 3.456 gives "3.46".
        ''' </summary>
        Private IsolForText As String = "0.00"
        Private ErrorOpen As Boolean = False

        ''' <summary>
        ''' Builds a grid with no file: a palette and an isoline layer with no shape attached.
        ''' GrillaHandle is the current OLE Automation date minus a fixed offset, plus a random 0 to
        ''' 10, scaled by 1e9 and rounded to Long. The random term makes equal handles unlikely even
        ''' for grids made in the same instant.
        ''' </summary>
        Public Sub New()
            Me.GrillPal = New Paleta
            Me.CapIso = New Capa
            Me.CapIso.ShapeAsoc = Nothing
            Me.CapIso.Nombre = "Isolineas"
            Dim Num As Double = Now.ToOADate - 40177.5
            Num = (Num + (10 * Rnd())) * 1000000000
            Me.GrillaHandle = CLng(Num)
        End Sub
        Protected Friend VarGrillaId As Int64 = -1
        ''' <summary>
        ''' Both constructors overwrite this -1 with a computed handle.
        ''' </summary>
        Protected Friend GrillaHandle As Int64 = -1
        ''' <summary>
        ''' Opens ArcASOC with an AME or GRD reader, matching the extension without regard to case.
        ''' The name, the file path and the palette's link back to this grid are set only when Open
        ''' succeeds. The handle is computed as in the empty constructor whether or not the open
        ''' worked.
        ''' </summary>
        Public Sub New(ArcASOC As String)
            Me.GrillPal = New Paleta
            Me.CapIso = New Capa
            Me.CapIso.ShapeAsoc = Nothing
            Me.CapIso.Nombre = "Isolineas"
            If UCase(modManFiles.NombreEXT(ArcASOC)) = "AME" Then
                Me.Ame = New clsAMEFile : Me.ObjVis = Me.Ame
            ElseIf UCase(modManFiles.NombreEXT(ArcASOC)) = "GRD" Then
                Me.Grd = New clsGRDFile : Me.ObjVis = Me.Grd
            End If
            If Me.ObjVis.Open(ArcASOC) Then
                Me.GriNam = modManFiles.NombreRAIZ(modManFiles.NombreFILE(Me.ObjVis.Archivo))
                Me.GrillPal.Nombre = Me.GriNam
                Me.ArcGrilla = ArcASOC
                ObjVis.ApuntarDatos(0, 0, 0)
                Me.GrillPal.GrillaAsociada = Me
                Me.GrillPal.Expandir_Rango = TipoPaleta.Lineal_Máximo_Mínimo
            End If
            Dim Num As Double = Now.ToOADate - 40177.5
            Num = (Num + (10 * Rnd())) * 1000000000
            Me.GrillaHandle = CLng(Num)
        End Sub

        ''' <summary>
        ''' Estado True means visible. Vis gates RedibIso, and the palette follows the same state.
        ''' The plane area is refreshed at once so the change shows.
        ''' </summary>
        Protected Shadows Sub Hide(Estado As Boolean)
            Me.Vis = Estado
            Me.GrillPal.Visible = Estado
            SAIGView.AreaPlano.Refresh()
        End Sub

        ''' <summary>
        ''' While Vis is False nothing is drawn, but the polylines are kept, so showing the grid
        ''' again needs no retrace.
        ''' </summary>
        Protected Friend Shadows Sub RedibIso()
            If Me.Vis = True Then
                Me.CapIso.Redibujar()
            End If
        End Sub

        ''' <summary>
        ''' The reader's configuration is applied and the data recalculated before the isolines are
        ''' traced, so the trace sees both updates; only then is CamCONF raised.
        ''' </summary>
        Public Shadows Sub AplicarCambios()
            ObjVis.AplicarConf()
            Recalcular()
            RecalISOlineas()
            CamCONF = True
        End Sub

        ''' <summary>
        ''' Retraces every isoline into CapIso, one set of polylines per level from MinDat to MaxDat
        ''' in steps of PasIso; a PasIso of zero leaves the layer untouched. Escape is polled
        ''' throughout and stops the trace. The work runs at raised thread priority, and
        ''' ActivarREDIB is saved first so the Finally can restore it.
        ''' </summary>
        Public Sub RecalISOlineas()
            Dim Puntos(,) As PointF
            Dim NumPuntos() As Integer
            Dim Niveles() As Single
            Dim Dist As Single
            Dim Linea As Capa.PoliLinea
            Dim MinX() As Single, MinY() As Single
            Dim DeltaX, DeltaY, DistMax, Nivel As Single
            Dim NumNiv, i, j As Integer
            Dim PosX, PosY As Single
            Dim Cruza As Boolean
            Dim k, m As Integer
            Dim PuntoTemp As PointF
            Dim Dist2 As Single
            Dim Agregado As Boolean
            Dim IniLinea As Integer
            Dim Linea2 As Capa.PoliLinea
            Dim Idx, Cuenta, Pos As Integer
            Dim Suave() As PointF
            Dim ColIni As Single
            Dim TotPun As Integer
            Dim EstadoRedib As Boolean = ActivarREDIB
            If PasIso <> 0 Then
                Dim Hilo As Thread = Thread.CurrentThread
                Hilo.Priority = ThreadPriority.AboveNormal
                Try
                ' Earlier isolines are dropped, so a retrace always starts from an empty layer.
                CapIso.CapPoliLineas.Clear()
                ' Node spacing along X (NumDX counts intervals); FinX - IniX = 100 and NumDX = 10 give 10.
                DeltaX = (ObjVis.FinX - ObjVis.IniX) / NumDX
                DeltaY = (ObjVis.FinY - ObjVis.IniY) / NumDY
                ColIni = CInt((Dib2GeoX(0, 0) - ObjVis.IniX) / DeltaX)
                ' Join threshold, kept as a squared distance: twice the squared cell diagonal.
                ' With DeltaX = DeltaY = 10 it is 400, so points or line ends up to 20 apart are
                ' joined.
                DistMax = 2 * (DeltaY ^ 2 + DeltaX ^ 2)
                NumNiv = -1
                For Nivel = ObjVis.MinDat To ObjVis.MaxDat Step PasIso
                    If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                    NumNiv += 1
                    ' ReDim Preserve can only resize the last dimension, so the level is the last
                    ' index and the first dimension stays fixed, one slot per cell midpoint that
                    ' the two passes can give.
                    ReDim Preserve Puntos((NumDX + 1) * (NumDY + 1), NumNiv)
                    ReDim Preserve NumPuntos(NumNiv)
                    ' -1 means no points yet; NumPuntos holds the last used index, not a count.
                    NumPuntos(NumNiv) = -1
                    ReDim Preserve Niveles(NumNiv)
                    Niveles(NumNiv) = Nivel
                    ReDim Preserve MinX(NumNiv)
                    ' MinX and MinY end up as the lower-left corner of this level's points;
                    ' ordering later starts from the point nearest that corner.
                    MinX(NumNiv) = Single.PositiveInfinity
                    ReDim Preserve MinY(NumNiv)
                    MinY(NumNiv) = Single.PositiveInfinity
                    For i = 0 To NumDX
                        If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                        PosX = (i + 0.5) * DeltaX + ObjVis.IniX
                        For j = 0 To NumDY - 1
                            If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                            PosY = (j + 0.5) * DeltaY + ObjVis.IniY
                            ' A crossing needs the level strictly between the two neighbours, so a
                            ' node equal to the level gives no point. The point is placed at the
                            ' cell midpoint, not interpolated along the edge.
                            Cruza = Datos(i, j) < Nivel And Datos(i, j + 1) > Nivel
                            Cruza = Cruza Or (Datos(i, j) > Nivel And Datos(i, j + 1) < Nivel)
                            If Cruza Then
                                NumPuntos(NumNiv) += 1
                                Puntos(NumPuntos(NumNiv), NumNiv).X = PosX
                                Puntos(NumPuntos(NumNiv), NumNiv).Y = PosY
                                If MinX(NumNiv) > PosX Then MinX(NumNiv) = PosX
                                If MinY(NumNiv) > PosY Then MinY(NumNiv) = PosY
                            End If
                        Next
                    Next
                    ' The second scan runs along the other axis. Both scans give points on the
                    ' same midpoint grid, so a midpoint already found is skipped to avoid
                    ' duplicates.
                    For i = 0 To NumDY
                        If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                        PosY = (i + 0.5) * DeltaY + ObjVis.IniY
                        For j = 0 To NumDX - 1
                            If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                            PosX = (j + 0.5) * DeltaX + ObjVis.IniX
                            Cruza = Datos(j, i) < Nivel And Datos(j + 1, i) > Nivel
                            Cruza = Cruza Or (Datos(j, i) > Nivel And Datos(j + 1, i) < Nivel)
                            For k = 0 To NumPuntos(NumNiv)
                                If Puntos(k, NumNiv).X = PosX AndAlso Puntos(k, NumNiv).Y = PosY Then Cruza = False
                            Next
                            If Cruza Then
                                NumPuntos(NumNiv) += 1
                                Puntos(NumPuntos(NumNiv), NumNiv).X = PosX
                                Puntos(NumPuntos(NumNiv), NumNiv).Y = PosY
                                If MinX(NumNiv) > PosX Then MinX(NumNiv) = PosX
                                If MinY(NumNiv) > PosY Then MinY(NumNiv) = PosY
                            End If
                        Next
                    Next
                Next
                ' IniLinea marks the first line of the current level, so joining and smoothing
                ' never mix levels.
                IniLinea = 0
                For i = 0 To NumNiv
                    ' Exit For here still reaches Salir, since this is the last loop before it.
                    If modManFiles.KeyStatus(Keys.Escape) Then Exit For
                    ' Selection sort by squared distance to (MinX, MinY). After each pass
                    ' Puntos(j) is the nearest remaining point, so point 0 is the one closest to
                    ' the corner.
                    For j = 0 To NumPuntos(i) - 1
                        If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                        Dist = (Puntos(j, i).X - MinX(i)) ^ 2
                        Dist = Dist + (Puntos(j, i).Y - MinY(i)) ^ 2
                        For k = j + 1 To NumPuntos(i)
                            Dist2 = (Puntos(k, i).X - MinX(i)) ^ 2
                            Dist2 = Dist2 + (Puntos(k, i).Y - MinY(i)) ^ 2
                            If Dist > Dist2 Then
                                PuntoTemp = Puntos(j, i)
                                Puntos(j, i) = Puntos(k, i)
                                Puntos(k, i) = PuntoTemp
                                Dist = Dist2
                            End If
                        Next
                    Next
                    ' Greedy nearest-neighbour chain: the closest of the remaining points is
                    ' swapped into j + 1. Because the comparison is strict, a tie keeps the
                    ' earlier point, which is the one nearer the corner.
                    For j = 0 To NumPuntos(i) - 1
                        If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                        Dist = (Puntos(j, i).X - Puntos(j + 1, i).X) ^ 2
                        Dist = Dist + (Puntos(j, i).Y - Puntos(j + 1, i).Y) ^ 2
                        Idx = j + 1
                        For k = j + 2 To NumPuntos(i)
                            Dist2 = (Puntos(j, i).X - Puntos(k, i).X) ^ 2
                            Dist2 = Dist2 + (Puntos(j, i).Y - Puntos(k, i).Y) ^ 2
                            If Dist > Dist2 Then
                                Idx = k
                                Dist = Dist2
                            End If
                        Next
                        PuntoTemp = Puntos(j + 1, i)
                        Puntos(j + 1, i) = Puntos(Idx, i)
                        Puntos(Idx, i) = PuntoTemp
                    Next
                    ' Each point joins the first line of this level whose last point is within
                    ' DistMax; otherwise it starts a new line.
                    For j = 0 To NumPuntos(i)
                        If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                        PosX = Puntos(j, i).X
                        PosY = Puntos(j, i).Y
                        Agregado = False
                        For k = IniLinea To CapIso.CapPoliLineas.Count
                            Linea = CapIso.CapPoliLineas(k)
                            Dist = (PosX - Linea(Linea.TotalPuntos).X) ^ 2
                            Dist = Dist + (PosY - Linea(Linea.TotalPuntos).Y) ^ 2
                            If Dist <= DistMax Then
                                Linea.Add(New PointF(PosX, PosY))
                                Agregado = True
                                Exit For
                            End If
                        Next
                        If Not Agregado Then
                            ' A level of 12.5 gives ID CInt(12.5) = 12, since CInt rounds halves
                            ' to even, and Tag "12.50".
                            Linea = New Capa.PoliLinea(CapIso, CInt(Niveles(i)))
                            Linea.Tag = Format(Niveles(i), IsolForText)
                            Linea.Add(New PointF(PosX, PosY))
                            CapIso.CapPoliLineas.Add(Linea)
                        End If
                        Linea.ID = CInt(Niveles(i))
                    Next
                    ' Joins lines whose ends touch. Start-start, start-end, end-start and end-end
                    ' are tested in that order, and each join keeps the point order continuous.
                    j = IniLinea
                    While j <= CapIso.CapPoliLineas.Count
                        If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                        Linea = CapIso.CapPoliLineas(j)
                        For k = j + 1 To CapIso.CapPoliLineas.Count
                            Linea2 = CapIso.CapPoliLineas(k)
                            Dist = (Linea(0).X - Linea2(0).X) ^ 2
                            Dist = Dist + (Linea(0).Y - Linea2(0).Y) ^ 2
                            If Dist <= DistMax Then
                                ' Linea2's points are inserted one by one at the front, which
                                ' reverses them, so Linea2's start ends up next to Linea's start.
                                For m = 0 To Linea2.TotalPuntos
                                    Linea.Add(New PointF(0, 0))
                                    For Idx = Linea.TotalPuntos To 1 Step -1
                                        Linea(Idx) = Linea(Idx - 1)
                                    Next
                                    Linea(0) = Linea2(m)
                                Next
                                CapIso.CapPoliLineas.RemoveAt(k)
                                Exit For
                            End If
                            Dist = (Linea(0).X - Linea2(Linea2.TotalPuntos).X) ^ 2
                            Dist = Dist + (Linea(0).Y - Linea2(Linea2.TotalPuntos).Y) ^ 2
                            If Dist <= DistMax Then
                                ' Here Linea is appended to Linea2 and removed. Because the
                                ' indices after j have shifted, j is reset so the scan restarts
                                ' from the level's first line.
                                For m = 0 To Linea.TotalPuntos
                                    Linea2.Add(Linea(m))
                                Next
                                CapIso.CapPoliLineas.RemoveAt(j)
                                j = IniLinea - 1
                                Exit For
                            End If
                            Dist = (Linea(Linea.TotalPuntos).X - Linea2(0).X) ^ 2
                            Dist = Dist + (Linea(Linea.TotalPuntos).Y - Linea2(0).Y) ^ 2
                            If Dist <= DistMax Then
                                For m = 0 To Linea2.TotalPuntos
                                    Linea.Add(Linea2(m))
                                Next
                                CapIso.CapPoliLineas.RemoveAt(k)
                                Exit For
                            End If
                            Dist = (Linea(Linea.TotalPuntos).X - Linea2(Linea2.TotalPuntos).X) ^ 2
                            Dist = Dist + (Linea(Linea.TotalPuntos).Y - Linea2(Linea2.TotalPuntos).Y) ^ 2
                            If Dist <= DistMax Then
                                ' End to end: Linea2 is appended backwards so that its end follows
                                ' Linea's end.
                                For m = Linea2.TotalPuntos To 0 Step -1
                                    Linea.Add(Linea2(m))
                                Next
                                CapIso.CapPoliLineas.RemoveAt(k)
                                Exit For
                            End If
                        Next
                        ' After a join in the first, third or fourth case the scan moves on, so
                        ' Linea gets at most one join per visit.
                        j += 1
                    End While
                    For j = IniLinea To CapIso.CapPoliLineas.Count
                        If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                        Linea = CapIso.CapPoliLineas(j)
                        ReDim Suave(Linea.TotalPuntos)
                        ' Ends within DistMax make a closed line: it is smoothed across its ends and
                        ' closed after. A line of one point has no ends to join.
                        Dist = (Linea(0).X - Linea(Linea.TotalPuntos).X) ^ 2
                        Dist = Dist + (Linea(0).Y - Linea(Linea.TotalPuntos).Y) ^ 2
                        If Linea.TotalPuntos = 0 Then Dist = Single.PositiveInfinity
                        ' Half-width of the moving average: 5% of the last index, at least 1.
                        ' TotalPuntos = 40 gives 2, so five points are averaged; 10 gives
                        ' CInt(0.5) = 0, which is raised to 1.
                        Idx = CInt(Linea.TotalPuntos * 0.05)
                        If Idx < 1 Then Idx = 1
                        For k = 0 To Linea.TotalPuntos
                            If modManFiles.KeyStatus(Keys.Escape) Then GoTo Salir
                            PosX = 0
                            PosY = 0
                            Cuenta = 0
                            For m = -Idx To Idx
                                Pos = -1
                                If m + k >= 0 And m + k <= Linea.TotalPuntos Then
                                    Pos = m + k
                                ElseIf Dist <= DistMax Then
                                    If m + k < 0 Then
                                        Pos = Linea.TotalPuntos + (m + k)
                                    ElseIf m + k > Linea.TotalPuntos - 1 Then
                                        Pos = m + k - Linea.TotalPuntos
                                    End If
                                End If
                                If Pos >= 0 Then
                                    PosX = PosX + Linea(Pos).X
                                    PosY = PosY + Linea(Pos).Y
                                    Cuenta += 1
                                End If
                            Next
                            If Cuenta > 0 Then
                                PuntoTemp = New PointF(PosX / Cuenta, PosY / Cuenta)
                                Suave(k) = PuntoTemp
                            Else
                                Suave(k) = Linea(k)
                            End If
                        Next
                        TotPun = Linea.TotalPuntos
                        ' Suave has exactly TotalPuntos + 1 entries, so each smoothed point
                        ' replaces its original in place.
                        For k = 0 To Suave.Length - 1
                            If Linea.TotalPuntos < k Then
                                Linea.Add(Suave(k))
                            Else
                                Linea(k) = Suave(k)
                            End If
                        Next
                        If Dist <= DistMax Then
                            ' A copy of the smoothed first point closes the line exactly.
                            Linea.Add(New PointF(Linea(0).X, Linea(0).Y))
                        End If
                        ' This check comes after the closing point is added, so that point is
                        ' counted.
                        If Linea.TotalPuntos < 10 Then
                            Linea.Suavizado = 1
                        End If
                    Next
                    ' The next level's searches start past every line made so far, so lines of
                    ' different levels never join.
                    IniLinea = CapIso.CapPoliLineas.Count + 1
                Next
' Escape jumps here, so cleanup always runs; lines traced before Escape stay in CapIso. The
' Finally sets the priority and ActivarREDIB back even after an error.
Salir:
                NumPuntos = Nothing
                Puntos = Nothing
                Niveles = Nothing
                MinX = Nothing
                MinY = Nothing
                Suave = Nothing
                ' Layer bounds are recomputed, and the layer is set to draw Tag, the formatted
                ' level, instead of ID.
                CapIso.CalLimites()
                CapIso.Dibujar_ID = YesNo.No
                CapIso.Dibujar_TAG = YesNo.Yes
                Finally
                ' Priority goes back to Normal, not to whatever it was before the call.
                Hilo.Priority = ThreadPriority.Normal
                Hilo = Nothing
                ActivarREDIB = EstadoRedib
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Returns the value at X on the line through (X1, Y1) and (X2, Y2). For (0, 0), (10, 5)
        ''' and X = 4 the slope is 0.5 and the intercept 0, giving 2. When X1 = X2 the slope is
        ''' undefined and Y2 is returned.
        ''' </summary>
        Private Function RegLineal(X1 As Single, X2 As Single, Y1 As Single, Y2 As Single, X As Single) As Single
            Dim Pendiente As Single = X2 - X1
            If Pendiente = 0 Then
                RegLineal = Y2
            Else
                Pendiente = (Y2 - Y1) / Pendiente
                Dim Corte As Single = Y1 - Pendiente * X1
                RegLineal = X * Pendiente + Corte
            End If
        End Function

        ''' <summary>
        ''' Label made of the current scenario's name, intensity and moment shown 1-based, and
        ''' frequency to three decimals. Scenario "E1" with Intensidad 0, Momento 2 and
        ''' FrecEscenario 0.25 gives "E1_Int:1_Mom:3_Frec:0.250".
        ''' </summary>
        Private Function ActNomPal() As String
            ActNomPal = ObjVis.NomEscenario(ObjVis.Escenario)
            Len(ActNomPal)
            ActNomPal = ActNomPal & "_Int:" & (ObjVis.Intensidad + 1) & "_Mom:" & (ObjVis.Momento + 1) & "_Frec:" & Format(ObjVis.FrecEscenario, "0.000")
        End Function

        ''' <summary>
        ''' Hidden from the property grid; reads and writes IniArch directly, with no checks.
        ''' </summary>
        <SRCategory("Archivo"), Browsable(False), SRDisplayName(""), SRDescription("Dirección de ubicación inicial de la definición de archivo para la capa")>
        Protected Friend Property PosIniArc() As Long
            Get
                Return IniArch
            End Get
            Set(value As Long)
                IniArch = value
            End Set
        End Property

        ''' <summary>
        ''' Hidden from the property grid; reads and writes FinArch directly, with no checks.
        ''' </summary>
        <SRCategory("Archivo"), Browsable(False), SRDisplayName(""), SRDescription("Dirección de ubicación final de la definición de archivo para la capa")>
        Protected Friend Property PosFinArc() As Long
            Get
                Return FinArch
            End Get
            Set(value As Long)
                FinArch = value
            End Set
        End Property

    End Class

End Class
