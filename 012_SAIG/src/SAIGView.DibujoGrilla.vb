' Part of the Grilla class nested in SAIGView. It turns the scenario matrix held by ObjVis into a
' value grid (Datos), which can be enlarged and smoothed, maps each cell to a palette class
' (MatCOL), and paints the cells that fall inside the visible area. Redibujar drives the work: it
' calls Recalcular only when a refinement, smoothing or scenario setting has changed, and
' Recalcular ends by calling CalcularFondo. The three methods share NumDX and NumDY as inclusive
' upper bounds of Datos and MatCOL, so these must match the arrays before any loop uses them.
Option Strict Off
Option Explicit On

Imports CREAR_HAZARD_GRID
Imports WELTEZO_GUI.Tipos
Imports Crisis.Geometry
Imports Microsoft.VisualBasic.FileIO
Imports WELTEZO_GUI
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging


Partial Public Class SAIGView
    Inherits UserControl

    Partial Public Class Grilla

#Region "Propiedades"

#End Region

#Region "ME"

#Region "Carga"

#End Region

#End Region

#Region "Calculos"

        ''' <summary>
        ''' Rebuilds Datos from ObjVis.Matriz by enlarging it by NivRef and then averaging it over a
        ''' window of NivPon, and finally reclassifies it through CalcularFondo; it does nothing
        ''' when ObjVis is missing or has no file.
        ''' </summary>
        Public Sub Recalcular()
            Dim ix, iy As Integer
            Dim iix, iiy As Integer

            Dim LocDatosOR(,) As Double
            Dim TotDat As Integer
            Dim Estadistico As Double

            If Not IsNothing(ObjVis) Then
                If ObjVis.Archivo <> "" Then
                    ' Priority is raised only for this computation; the Finally block puts it back
                    ' to Normal even when the method returns early or throws.
                    With Threading.Thread.CurrentThread
                        .Priority = Threading.ThreadPriority.AboveNormal
                    End With
                    Try
                    EnviarMensaje(My.Resources.ContRes.ContSAIGTxt38 & ObjVis.NomEscenario(ObjVis.Escenario))
                    EnviarAvance(0)
                    EnviarAvance(0.01)

                    Call ObjVis.AplicarConf()
                    ' With NivRef > 1, each source cell is copied into a block of NivRef+1 by
                    ' NivRef+1 target cells, so Datos grows to about NivRef times the source size
                    ' along each axis.
                    If NivRef > 1 Then
                        LocDatosOR = ObjVis.Matriz
                        ' The Exit Sub still runs the Finally block, so the thread priority is
                        ' restored even on this path.
                        If LocDatosOR Is Nothing Then Exit Sub
                        NumDX = CInt(ObjVis.ColsDat * NivRef)
                        NumDY = CInt(ObjVis.FilsDat * NivRef)
                        ReDim Datos(NumDX, NumDY)
                        iix = -1
                        For ix = 0 To NumDX Step NivRef
                            iix += 1
                            iiy = -1
                            For iy = 0 To NumDY Step NivRef
                                iiy += 1
                                ' The inclusive range ix To ix+NivRef makes neighbouring blocks
                                ' overlap by one row and one column; the block written later
                                ' overwrites the shared edge. For example, with NivRef=2 source
                                ' column 0 fills target columns 0..2 and source column 1 fills
                                ' 2..4.
                                For i As Integer = ix To ix + NivRef
                                    If i > NumDX Then Exit For
                                    For j As Integer = iy To iy + NivRef
                                        If j > NumDY Then Exit For
                                        Datos(i, j) = LocDatosOR(iix, iiy)
                                    Next j
                                Next i
                            Next iy
                        Next ix
                    Else
                        NumDX = CInt(ObjVis.ColsDat - 1)
                        NumDY = CInt(ObjVis.FilsDat - 1)
                        Datos = ObjVis.Matriz
                    End If
                    ' NumDX and NumDY are set to ColsDat*NivRef and FilsDat*NivRef on both
                    ' branches, and the smoothing, CalcularFondo and Redibujar all iterate up to
                    ' these bounds.
                    NumDX = CInt(ObjVis.ColsDat * NivRef)
                    NumDY = CInt(ObjVis.FilsDat * NivRef)
                    EnviarAvance(0.5)
                    ' The smoothing runs only when NivPon > 1, and NaN cells are neither changed
                    ' nor counted. Datos is updated in place, so cells later in the scan average
                    ' values that have already been smoothed.
                    If NivPon > 1 Then
                        For ix = 0 To NumDX
                            EnviarAvance(0.5 + 0.45 * ix / NumDX)
                            For iy = 0 To NumDY
                                If Not Double.IsNaN(Datos(ix, iy)) Then
                                    Estadistico = 0
                                    TotDat = 0

                                    ' The window is (2*NivPon+1) squared and is clipped at the
                                    ' grid edges. For example, NivPon=2 gives up to 25 cells, but
                                    ' only 9 at the corner (0,0).
                                    For i As Integer = ix - NivPon To ix + NivPon
                                        For j As Integer = iy - NivPon To iy + NivPon
                                            If i >= 0 And i <= NumDX And j >= 0 And j <= NumDY Then
                                                If Not Double.IsNaN(Datos(i, j)) Then
                                                    Estadistico += Datos(i, j)
                                                    TotDat += 1
                                                End If
                                            End If
                                        Next j
                                    Next i
                                    ' When every cell in the window is NaN, TotDat stays 0 and the
                                    ' cell keeps its value, which avoids a division by zero.
                                    If TotDat > 0 Then
                                        Datos(ix, iy) = Estadistico / TotDat
                                    End If
                                End If
                            Next iy
                        Next ix
                    End If
                    LocDatosOR = Nothing
                    ' MatCOL and the boundary list must be rebuilt whenever Datos changes, because
                    ' Redibujar paints from MatCOL and not from Datos.
                    Call CalcularFondo()

                    'FIN DE LA RUTINA
                    Finally
                    With Threading.Thread.CurrentThread
                        .Priority = Threading.ThreadPriority.Normal
                    End With
                    End Try
                End If
            End If
        End Sub

        Public Sub Redibujar()
            Dim UnCel As Rectangle = New Rectangle(0, 0, 1, 1)
            ' These Static variables keep the settings used for the last Recalcular across calls,
            ' so a plain redraw (for example after panning) skips the costly recomputation. Their
            ' starting value of -1 forces a recalculation on the first visible draw.
            Static LocNivPon As Integer = -1
            Static LocNivRef As Integer = -1
            Static LocEsc As Integer = -1
            Static LocMom As Integer = -1
            Static LocInt As Integer = -1
            Dim ix, iy As Integer
            Dim Rango As Single
            Dim Avance As Single

            ' Hiding the palette is the only thing done when the grid is not visible.
            If Not Vis Then GrillPal.Visible = YesNo.No
            If Vis Then
                If ArcGrilla <> "" Then
                    If Not IsNothing(ObjVis) Then
                        If ObjetoVisible(CSng(ObjVis.IniX), CSng(ObjVis.IniY), CSng(ObjVis.FinX), CSng(ObjVis.FinY)) Then
                            ' Recalcular runs only when at least one of NivPon, NivRef, Escenario,
                            ' Intensidad or Momento differs from the cached value.
                            If Not ((LocNivPon = NivPon And LocNivRef = NivRef) And (LocEsc = ObjVis.Escenario) And (LocInt = ObjVis.Intensidad) And (LocMom = ObjVis.Momento)) Then
                                Call Recalcular()
                                LocNivPon = NivPon
                                LocNivRef = NivRef
                                LocEsc = ObjVis.Escenario
                                LocInt = ObjVis.Intensidad
                                LocMom = ObjVis.Momento
                            End If
                            EnviarMensaje(My.Resources.ContRes.ContSAIGTxt39 & ObjVis.NomEscenario(ObjVis.Escenario))
                            EnviarAvance(0)
                            NumDX = CInt(ObjVis.ColsDat * NivRef)
                            NumDY = CInt(ObjVis.FilsDat * NivRef)
                            ' Avance is the screen width of one grid column. When it is below 4
                            ' pixels, cells are drawn 4 pixels wide and Avk becomes the column
                            ' stride. For example, Avance=1.5 gives Avk=2.67, which the rounding
                            ' further down floors to 2, so every second column is drawn.
                            Avance = CSng((Geo2DibX(ObjVis.FinX, ObjVis.IniY) - Geo2DibX(ObjVis.IniX, ObjVis.FinY)) / NumDX)
                            Dim Avk As Single = 1
                            If Avance < 4 Then Avk = 4 / Avance : Avance = 4
                            ' Ava and Avt apply the same 4-pixel minimum and row stride to the
                            ' vertical axis.
                            Dim Ava As Single = CSng((Geo2DibY(ObjVis.IniY, ObjVis.FinX) - Geo2DibY(ObjVis.FinY, ObjVis.IniX)) / NumDY)
                            Dim Avt As Single = 1
                            If Ava < 4 Then Avt = 4 / Ava : Ava = 4
                            Dim d2gx As Double = (ObjVis.FinX - ObjVis.IniX) / NumDX
                            Dim d2gy As Double = (ObjVis.FinY - ObjVis.IniY) / NumDY
                            Dim ColIni, ColFin, FilIni, FilFin As Double
                            Dim d2gdx, d2gdy As Double

                            ' A zero or negative geographic extent per cell would make the
                            ' visible-range division meaningless, so nothing is drawn in that
                            ' case.
                            If Not (d2gy <= 0 Or d2gx <= 0) Then
                                ' The visible column and row range is found by mapping the screen
                                ' corners back to geographic coordinates and dividing by the cell
                                ' size.
                                ColIni = CInt((Dib2GeoX(0, AreaPlano.Height) - ObjVis.IniX) / d2gx)
                                ColFin = CInt((Dib2GeoX(AreaPlano.Width, 0) - ObjVis.IniX) / d2gx)
                                FilIni = CInt((Dib2GeoY(AreaPlano.Height, 0) - ObjVis.IniY) / d2gy)
                                FilFin = CInt((Dib2GeoY(0, AreaPlano.Width) - ObjVis.IniY) / d2gy)

                                ' CInt rounds to the nearest integer, so comparing it with the
                                ' original value emulates a ceiling here. Cell sizes are rounded
                                ' up (1.2 becomes 2) so that adjacent cells do not leave gaps.
                                If CInt(Avance) < Avance Then
                                    Avance = CInt(Avance) + 1
                                Else
                                    Avance = CInt(Avance)
                                End If
                                If CInt(Ava) < Ava Then
                                    Ava = CInt(Ava) + 1
                                Else
                                    Ava = CInt(Ava)
                                End If
                                ' This emulates a floor: the strides are rounded down (2.67
                                ' becomes 2) and then held at 1 or more. The start indices are
                                ' also floored and the end indices ceiled, so partly visible cells
                                ' are included.
                                If CInt(Avt) > Avt Then
                                    Avt = CInt(Avt) - 1
                                Else
                                    Avt = CInt(Avt)
                                End If
                                If CInt(Avk) > Avk Then
                                    Avk = CInt(Avk) - 1
                                Else
                                    Avk = CInt(Avk)
                                End If
                                If CInt(ColIni) > ColIni Then
                                    ColIni = CInt(ColIni) - 1
                                Else
                                    ColIni = CInt(ColIni)
                                End If
                                If CInt(FilIni) > FilIni Then
                                    FilIni = CInt(FilIni) - 1
                                Else
                                    FilIni = CInt(FilIni)
                                End If
                                If CInt(ColFin) < ColFin Then
                                    ColFin = CInt(ColFin) + 1
                                Else
                                    ColFin = CInt(ColFin)
                                End If
                                If CInt(FilFin) < FilFin Then
                                    FilFin = CInt(FilFin) + 1
                                Else
                                    FilFin = CInt(FilFin)
                                End If

                                If Avk < 1 Then Avk = 1
                                If Avt < 1 Then Avt = 1

                                ' The extra column and row, together with the clamping to 0..NumDX
                                ' and 0..NumDY that follows, keep the edge cells drawn without
                                ' indexing outside MatCOL.
                                ColFin += 1
                                FilFin += 1

                                If ColIni < 0 Then ColIni = 0
                                If ColFin > NumDX Then ColFin = NumDX
                                If FilIni < 0 Then FilIni = 0
                                If FilFin > NumDY Then FilFin = NumDY

                                UnCel.Width = CInt(Avance)
                                UnCel.Height = CInt(Ava)

                                For ix = CInt(ColIni) To CInt(ColFin) Step CInt(Avk)
                                    Rango = CSng(ColFin - ColIni)
                                    If Rango > 0 Then EnviarAvance((ix - ColIni) / Rango)
                                    ' The screen X of a column is computed once from its
                                    ' geographic X, taken with the Y of the first visible row, and
                                    ' is reused for every row in that column.
                                    d2gdx = CDbl(ObjVis.IniX + (ix - 0.5) * d2gx)
                                    d2gdx = Geo2DibX(d2gdx, Geo2DibY(CDbl(ObjVis.IniY + (FilIni + 0.5) * d2gy), d2gdx))
                                    For iy = CInt(FilIni) To CInt(FilFin) Step CInt(Avt)
                                        ' A class of -1 marks a NaN cell, which is left unpainted.
                                        If MatCOL(ix, iy) >= 0 Then
                                            d2gdy = CDbl(ObjVis.IniY + (iy + 0.5) * d2gy)
                                            d2gdy = Geo2DibY(d2gdy, d2gdx)

                                            UnCel.X = CInt(d2gdx)
                                            UnCel.Y = CInt(d2gdy)

                                            Graficos.FillRectangle(GrillPal(MatCOL(ix, iy)), UnCel)
                                        End If
                                    Next iy
                                    ' Cancellation is checked once per column, so a partial grid
                                    ' can remain on screen.
                                    If CancelRedraw OrElse KeyStatus(Keys.Escape) Then Exit For
                                Next ix
                                ' The palette is shown even after a cancelled redraw, and
                                ' RefinarVista receives the final rounded sizes, strides and
                                ' clamped range.
                                GrillPal.Visible = YesNo.Yes
                                Call RefinarVista(Avance, Ava, d2gx, d2gy, Avk, Avt, ColIni, FilIni, ColFin, FilFin)
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Converts Datos into class indices in MatCOL and collects, in CelCAM, the cells whose
        ''' four corners are all valid but do not share one class; TotCAM holds the index of the
        ''' last entry, and stays -1 when no cell qualifies.
        ''' </summary>
        Private Sub CalcularFondo()
            Dim ix, iy As Integer
            Dim TotRan As Integer
            Dim TotDat As Integer
            ReDim MatCOL(NumDX, NumDY)
            Dim vc() As Single

            vc = GrillPal.Rangos
            ' TotRan is the upper bound of the palette's threshold array, so there are TotRan
            ' intervals between thresholds.
            TotRan = UBound(vc)
            For ix = 0 To NumDX
                For iy = 0 To NumDY
                    If Double.IsNaN(Datos(ix, iy)) Then
                        MatCOL(ix, iy) = -1
                    Else
                        ' For example, with thresholds {0,10,20}: -3 and 10 both map to 0, and 15
                        ' maps to 1. A value above 20 finds no interval, so the For loop ends with
                        ' TotDat=2, the top class.
                        If Datos(ix, iy) <= vc(0) Then
                            TotDat = 0
                        Else
                            For TotDat = 0 To TotRan - 1
                                If Datos(ix, iy) > vc(TotDat) And Datos(ix, iy) <= vc(TotDat + 1) Then Exit For
                            Next TotDat
                        End If
                        MatCOL(ix, iy) = TotDat
                    End If
                Next iy
            Next ix
            TotCAM = -1
            ' Capacity starts at about half the cell count plus one and grows by 20% on overflow;
            ' each column of CelCAM holds an (ix, iy) pair.
            ReDim CelCAM(1, CInt(0.5 * NumDX * NumDY + 1))
            For ix = 0 To NumDX - 1
                For iy = 0 To NumDY - 1
                    If MatCOL(ix, iy) <> -1 Then
                        If MatCOL(ix + 1, iy) <> -1 Then
                            If MatCOL(ix + 1, iy + 1) <> -1 Then
                                If MatCOL(ix, iy + 1) <> -1 Then
                                    ' Cells whose four corners share one class are skipped, so
                                    ' only cells crossed by a class boundary are recorded.
                                    If MatCOL(ix, iy) = MatCOL(ix + 1, iy) And MatCOL(ix, iy) = MatCOL(ix + 1, iy + 1) And MatCOL(ix, iy) = MatCOL(ix, iy + 1) Then

                                    Else
                                        TotCAM += 1
                                        If TotCAM > UBound(CelCAM, 2) Then ReDim Preserve CelCAM(1, CInt(TotCAM * 1.2 + 1))
                                        CelCAM(0, TotCAM) = ix
                                        CelCAM(1, TotCAM) = iy
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next iy
            Next ix

            ' Trims CelCAM so its upper bound equals TotCAM.
            ReDim Preserve CelCAM(1, TotCAM)
        End Sub

#End Region

#Region "NoMe"
#End Region
    End Class
End Class
