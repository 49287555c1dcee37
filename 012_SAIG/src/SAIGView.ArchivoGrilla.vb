' Handles the grid layer of SAIGView in four ways: it repaints coloured cells pixel by pixel with
' bilinear interpolation, exports a resampled grid to a "DSBB" binary file, and writes and reads
' the grid's settings for undo and project files through Visual Basic file-number I/O. ObjVis's
' Escenario, Intensidad and Momento pick the data that is drawn, exported and saved. The export
' changes them for a while and puts them back at the end. The undo and save methods only work if
' every field is read back in the same order and size it was written.
Imports SAIG.Vista
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports SAIG.ColorAlgorithm
Imports System.Math
Imports Crisis
Imports Crisis.MatEye
Imports WELTEZO.Capra
Imports WELTEZO.Capra.Net
Imports WELTEZO.FileTypes
Imports WELTEZO.HazardGrid
Imports System.Windows
Imports oGlobals = SAIG.Vista.Globals

Partial Public Class SAIGView
    Inherits UserControl

    Partial Public Class Grilla

        ''' <summary>
        ''' W and H are one cell's size in pixels and AncX/AncY its size in map units. Only cells
        ''' whose four corner values all exist are repainted. They are painted in one-pixel vertical
        ''' strips, and only where the interpolated palette level differs from the level stored in
        ''' MatCOL for that cell.
        ''' </summary>
        Private Sub RefinarVista(ByRef W As Single, ByRef H As Single, ByRef AncX As Single, ByRef AncY As Single,
            ByRef PasoX As Single, ByRef PasoY As Single, ByRef IniX As Single, ByRef IniY As Single,
            ByRef fInX As Single, ByRef fInY As Single)

            ' True at the start, so the first column resets the per-level row ranges. It stays
            ' True after a column with any changed pixel, so that column is drawn and the next one
            ' resets the ranges again.
            Dim Publicar As Boolean = True
            Dim PtoDib As New Drawing.Rectangle(0, 0, 1, 1)
            Dim Valores(3) As Single
            Dim X, Y As Single
            Dim ix, iy As Integer
            Dim Rango As Single
            Dim rangos() As Single
            Dim ValorMax(), ValorMin() As Single
            Dim ColorIndex As Byte
            Dim Pi, Pj As Single
            Dim PasoD As Single = 1
            ' Timer counts seconds since midnight. The whole pass stops once more than 2 seconds
            ' have passed from here.
            Dim TiempoMax As Single = DateAndTime.Timer

            'Refinar la vista si el Paso es Mucho
            If VistaRef AndAlso (W >= 4 Or H >= 4) Then

                rangos = GrillPal.Rangos
                ' The palette's upper index sets both the number of levels and the size of the
                ' per-level Max/Min arrays.
                Dim numLev As Byte = UBound(rangos)
                ReDim ValorMax(numLev)
                ReDim ValorMin(numLev)

                SAIGView.EnviarMensaje(My.Resources.ContRes.ContSAIGTxt40 & ObjVis.NomEscenario(ObjVis.Escenario))

                ' The visible cell window grows by one cell on each side so partly visible border
                ' cells get repainted. The end index is pulled back by one when one more would
                ' pass NumDX or NumDY, because each cell also reads its +1 neighbour.
                If (IniX - 1) >= 0 Then IniX = IniX - 1
                If (fInX + 1) > NumDX Then fInX = fInX - 1
                If (IniY - 1) >= 0 Then IniY = IniY - 1
                If (fInY + 1) > NumDY Then fInY = fInY - 1

                ' TotCAM is inclusive, so progress is reported as p / (TotCAM + 1).
                For p = 0 To TotCAM
                    If CancelRedraw OrElse KeyStatus(Keys.Escape) Then Exit For

                    SAIGView.EnviarAvance(p / (TotCAM + 1))

                    If CelCAM(0, p) >= IniX And CelCAM(0, p) <= fInX And
                        CelCAM(1, p) >= IniY And CelCAM(1, p) <= fInY Then

                        'Para Sacar las esquinas de la celda
                        Valores(0) = Datos(CelCAM(0, p), CelCAM(1, p))
                        ' The four corners are the cell's node and its right, upper-right and
                        ' upper neighbours in Datos.
                        Valores(1) = Datos(CelCAM(0, p) + 1, CelCAM(1, p))
                        Valores(2) = Datos(CelCAM(0, p) + 1, CelCAM(1, p) + 1)
                        Valores(3) = Datos(CelCAM(0, p), CelCAM(1, p) + 1)
                        'Verifica si algun punot de la celda no existe
                        For i = 0 To 3
                            ' A missing corner skips the whole cell. GoTo SigCell jumps straight
                            ' to the next p.
                            If Single.IsNaN(Valores(i)) Then GoTo SigCell
                        Next

                        '********* Se define la coordenada Xi de la esquina Inf-Izq
                        X = ObjVis.IniX + (CelCAM(0, p) - 0.5) * AncX

                        ' Geo2DibX and Geo2DibY each take both map coordinates, so the pixel
                        ' position can depend on X and Y together.
                        X = CSng(Geo2DibX(X, ObjVis.IniY + (CelCAM(1, p) + 0.5) * AncY))

                        Y = ObjVis.IniY + (CelCAM(1, p) + 0.5) * AncY
                        Y = CSng(Geo2DibY(Y, ObjVis.IniX + (CelCAM(0, p) - 0.5) * AncX))

                        'Se realiza la interpolacion bilineal para 
                        'cada Pixel Dentro de la Celda
                        PtoDib.Width = PasoD

                        ' The column range is clipped to AreaPlano. For example, X = -3 starts at
                        ' ix = 3, and with a width of 500 and X = 495 it ends at ix = 5.
                        Dim loI, l_Of As Integer
                        loI = 0
                        l_Of = W
                        If X + loI < 0 Then
                            loI = -CInt(X)
                        End If
                        If X + l_Of > AreaPlano.Width Then
                            l_Of = CInt(AreaPlano.Width - X)
                        End If

                        For ix = loI To l_Of Step PasoD
                            If CancelRedraw OrElse KeyStatus(Keys.Escape) Then Exit For

                            ' Pi maps the column to -1..1 across the cell. For example, W = 8 and
                            ' ix = 2 give Pi = (2 - 4) / 4 = -0.5.
                            Pi = (ix - W / 2) / (W / 2)
                            PtoDib.X = X + ix

                            If Publicar Then
                                'Se Inicializa para buscar los Nuevos Maximos y minimos de cambio
                                Publicar = False
                                For l = 0 To numLev
                                    ValorMax(l) = -1.0E+15F
                                    ValorMin(l) = 1.0E+15F
                                Next
                            End If

                            For iy = 0 To H Step PasoD
                                If CancelRedraw OrElse KeyStatus(Keys.Escape) Then Exit For

                                Pj = (iy - H / 2) / (H / 2)
                                ' Bilinear weights over -1..1. For example, Pi = -0.5 and Pj = -1
                                ' give 1.5 * 2 / 4 = 0.75 on Valores(3) and 0.5 * 2 / 4 = 0.25 on
                                ' Valores(2), and zero on the other two.
                                Rango = (1 - Pi) * (1 - Pj) / 4 * Valores(3) +
                                    (1 + Pi) * (1 - Pj) / 4 * Valores(2)
                                Rango = Rango + (1 + Pi) * (1 + Pj) / 4 * Valores(1) +
                                    (1 - Pi) * (1 + Pj) / 4 * Valores(0)

                                ' Values at or below the first threshold take level 0. Otherwise
                                ' the level is the index of the interval (rangos(k), rangos(k+1)]
                                ' that holds the value. If no interval matches, the For loop ends
                                ' with ColorIndex = numLev.
                                If Rango <= rangos(0) Then
                                    ColorIndex = 0
                                Else
                                    For ColorIndex = 0 To numLev - 1
                                        If Rango > rangos(ColorIndex) And Rango <= rangos(ColorIndex + 1) Then Exit For
                                    Next
                                End If

                                ' Pixels that keep the cell's stored level are left as drawn. For
                                ' changed pixels, each level keeps only its lowest and highest row
                                ' in this column.
                                If MatCOL(CelCAM(0, p), CelCAM(1, p)) <> ColorIndex Then
                                    Publicar = True

                                    If ValorMax(ColorIndex) < iy Then ValorMax(ColorIndex) = iy
                                    If ValorMin(ColorIndex) > iy Then ValorMin(ColorIndex) = iy
                                End If

                                ' Exit Sub, not Exit For, so the time limit ends all remaining
                                ' cells at once.
                                If DateAndTime.Timer - TiempoMax > 2 Then
                                    Exit Sub
                                End If
                            Next

                            ' Each level draws one rectangle from its lowest to its highest
                            ' changed row. Later levels paint over earlier ones where they
                            ' overlap. A level seen in a single row only gets zero height and is
                            ' skipped.
                            If Publicar Then
                                For l = 0 To numLev
                                    Rango = ValorMax(l) - ValorMin(l)
                                    If Rango > 0 Then
                                        Pj = Y + ValorMin(l)
                                        If Pj < AreaPlano.Height Then
                                            PtoDib.Y = Pj
                                            PtoDib.Height = Rango

                                            Graficos.FillRectangle(Me.GrillPal(l), PtoDib)
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
' Target of the NaN skip. It sits just before Next, so the loop moves on to the next cell.
SigCell:
                Next
            End If
        End Sub

        ''' <summary>
        ''' Exports a sample of ObjVis.Valor taken every newDx and newDy over the current extent,
        ''' using the given scenario, intensity and moment. It returns True once the file is
        ''' written. Errors are passed on to the caller after the view settings are put back.
        ''' </summary>
        Public Function ExportGRD(ByVal NomFile As String, ByVal NewEsc As Integer, ByVal NewInt As Integer,
                                  ByVal NewMom As Integer, ByVal newDx As Double, ByVal newDy As Double) As Boolean
            Dim oldEsc As Integer
            Dim oldInt As Integer
            Dim oldMom As Integer
            Dim Archivo As Integer
            Dim vMin As Double = 1.0E+25
            Dim vMax As Double = -1.0E+25
            Dim i As Short
            Dim cellSize As Short

            ' The old scenario, moment and intensity are kept so the Finally block can put them
            ' back whether or not the export succeeds.
            oldEsc = ObjVis.Escenario
            ObjVis.Escenario = NewEsc

            oldMom = ObjVis.Momento
            ObjVis.Momento = NewMom

            oldInt = ObjVis.Intensidad
            ObjVis.Intensidad = NewInt

            Archivo = FreeFile()
            FileOpen(Archivo, NomFile, OpenMode.Binary, OpenAccess.Write)
            Try

            ' The first header only reserves space. The counts are still 0 and the limits are
            ' ±1E+25. The same fields are written again at the file's start once the real values
            ' are known.
            FilePut(Archivo, "DSBB") 'Identificador de archivo (4 bytes) 1
            FilePut(Archivo, cellSize) '2 
            FilePut(Archivo, i) '2 ' tamaño de celda en metros (2 byte sin signo)
            FilePut(Archivo, CDbl(ObjVis.IniX)) ' origen Xo (8bytes)
            FilePut(Archivo, CDbl(ObjVis.FinX)) ' origen Xf (8bytes)
            FilePut(Archivo, CDbl(ObjVis.IniY)) ' origen Yo (8bytes)
            FilePut(Archivo, CDbl(ObjVis.FinY)) ' origen Yf (8bytes)
            FilePut(Archivo, vMin) ' min data
            FilePut(Archivo, vMax) ' max data

            Dim xi As Double 'Coordenada x del espaciamiento
            ' The Short conversion rounds. For example, an extent of 1000 with newDx = 10 gives cX
            ' = 100, which means 101 columns per row.
            Dim cX As Short = (ObjVis.FinX - ObjVis.IniX) / newDx 'Numero de celdas en X
            Dim cY As Short = (ObjVis.FinY - ObjVis.IniY) / newDy 'Numero de celdas en Y - En el modelo invertido
            i = 0
            Dim valor As Single
            For iy As Integer = 0 To cY
                ' Each node from its index (no rounding builds up), the last one kept inside the grid.
                Dim yi As Double = Math.Min(ObjVis.IniY + iy * newDy, ObjVis.FinY)

                ' cellSize is reused as the column counter for the current row. After the loop it
                ' holds the last row's count, cX + 1, which goes into the header.
                cellSize = 0 'No se emplea en estos archivos

                For ix As Integer = 0 To cX
                    xi = Math.Min(ObjVis.IniX + ix * newDx, ObjVis.FinX)
                    ' Values are written row by row from IniY upward, each row going left to right
                    ' as 4-byte Singles. Min and max are tracked along the way.
                    valor = ObjVis.Valor(xi, yi)
                    If vMin > valor Then vMin = valor
                    If vMax < valor Then vMax = valor

                    FilePut(Archivo, valor) ' Datos de la Grilla
                    cellSize = cellSize + 1 'Aca actualizo el numero de columnas leidas 
                    ' Example: with cX = 100 and cY = 50, row 10 at column 25 reports 100 × (10 +
                    ' 0.25) / 50 = 20.5 percent. Both For loops include their end value, so there
                    ' is one more row and column than cX and cY.
                    RaiseEvent Avance(CSng(100 * (i + (cellSize / cX)) / cY))
                Next

                ' i counts finished rows and ends at cY + 1.
                i = i + 1            'Una fila (renglon) mas leida

            Next
            ' Actualizo la cabecera
            Seek(Archivo, 1)
            ' After Seek to 1, these writes overwrite the placeholder header in the same order and
            ' sizes, so the data that follows keeps its offset.
            FilePut(Archivo, "DSBB") 'Identificador de archivo (4 bytes) 1
            FilePut(Archivo, cellSize) '2 
            FilePut(Archivo, i) '2 ' El minimo tamaño de la celda es 2x2 bytes enteros
            FilePut(Archivo, CDbl(ObjVis.IniX)) ' origen Xo (8bytes)
            FilePut(Archivo, CDbl(ObjVis.FinX)) ' origen Xf (8bytes)
            FilePut(Archivo, CDbl(ObjVis.IniY)) ' origen Yo (8bytes)
            FilePut(Archivo, CDbl(ObjVis.FinY)) ' origen Yf (8bytes)
            FilePut(Archivo, vMin) ' min data
            FilePut(Archivo, vMax) ' max data

            Finally
                FileClose(Archivo)
                ObjVis.Escenario = oldEsc
                ObjVis.Momento = oldMom
                ObjVis.Intensidad = oldInt
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Sends progress events from both Ame and Grd to the host control's progress display.
        ''' </summary>
        Private Sub Ame_Avance(Porc As Single) Handles Ame.Avance, Grd.Avance
            SAIGView.EnviarAvance(Porc)
        End Sub

        ''' <summary>
        ''' Writes the undo snapshot. OpenUndo must read every field in this same order.
        ''' </summary>
        Protected Friend Sub SaveUndo(ByVal Archivo As Integer)
            GuardaSTR(Archivo, GriNam)
            GuardaSTR(Archivo, GriDes)
            FilePut(Archivo, GrillaHandle)
            GuardaSTR(Archivo, DirUbi)
            GuardaSTR(Archivo, Tag)
            GuardaSTR(Archivo, Unidades)
            FilePut(Archivo, Vis)
            FilePut(Archivo, NivPon)
            FilePut(Archivo, NivRef)
            FilePut(Archivo, VistaRef)

            ' Without ObjVis, three zero Integers are written. They are the same size as the CInt
            ' values, so the layout of the record does not change.
            If IsNothing(ObjVis) Then
                FilePut(Archivo, 0)
                FilePut(Archivo, 0)
                FilePut(Archivo, 0)
            Else
                FilePut(Archivo, CInt(ObjVis.Escenario))
                FilePut(Archivo, CInt(ObjVis.Intensidad))
                FilePut(Archivo, CInt(ObjVis.Momento))
            End If

            FilePut(Archivo, PasIso)
            CapIso.SaveUndo(Archivo)

            GrillPal.SaveUndo(Archivo)
        End Sub

        ''' <summary>
        ''' Reads a snapshot written by SaveUndo, field by field in the same order.
        ''' </summary>
        Protected Friend Sub OpenUndo(ByVal Archivo As Integer)
            Dim Valor As Integer
            Dim OldPaso As Integer
            ' The old step is taken before PasIso is overwritten, so Paso is set again only when
            ' the restored step differs.
            OldPaso = CInt(PasIso)

            LeerSTR(Archivo, GriNam)
            LeerSTR(Archivo, GriDes)
            FileGet(Archivo, GrillaHandle)
            LeerSTR(Archivo, DirUbi)
            LeerSTR(Archivo, Tag)
            LeerSTR(Archivo, Unidades)

            FileGet(Archivo, Vis)
            FileGet(Archivo, NivPon)
            FileGet(Archivo, NivRef)
            FileGet(Archivo, VistaRef)

            ' Without ObjVis, the three selector values are still read so the palette that follows
            ' starts at the right position.
            If IsNothing(ObjVis) Then
                FileGet(Archivo, Valor)
                FileGet(Archivo, Valor)
                FileGet(Archivo, Valor)
            Else
                FileGet(Archivo, Valor)
                ObjVis.Escenario = Valor
                FileGet(Archivo, Valor)
                ObjVis.Intensidad = Valor
                FileGet(Archivo, Valor)
                ObjVis.Momento = Valor
            End If

            FileGet(Archivo, PasIso)
            CapIso.OpenUndo(Archivo)

            If OldPaso <> PasIso Then Paso = PasIso

            GrillPal.OpenUndo(Archivo)
        End Sub

        ''' <summary>
        ''' Writes the grid's project block. Unlike SaveUndo, it also stores the file name, the id
        ''' as text, the cell counts, RiesgoSel and VulAsoc.
        ''' </summary>
        Protected Friend Sub Save(ByVal Archivo As Integer)
            ' IniArch is the 1-based file position where this block starts.
            IniArch = Seek(Archivo)
            GuardaSTR(Archivo, ArcGrilla)
            GuardaSTR(Archivo, GriNam)
            GuardaSTR(Archivo, GriDes)
            GuardaSTR(Archivo, CStr(VarGrillaId))
            GuardaSTR(Archivo, DirUbi)
            GuardaSTR(Archivo, Tag)
            GuardaSTR(Archivo, Unidades)

            FilePut(Archivo, Vis)
            FilePut(Archivo, NivPon)
            FilePut(Archivo, NivRef)

            FilePut(Archivo, NumDX)
            FilePut(Archivo, NumDY)
            FilePut(Archivo, VistaRef)
            FilePut(Archivo, RiesgoSel)

            GuardaSTR(Archivo, VulAsoc)
            If IsNothing(ObjVis) Then
                FilePut(Archivo, 0)
                FilePut(Archivo, 0)
                FilePut(Archivo, 0)
            Else
                FilePut(Archivo, CInt(ObjVis.Escenario))
                FilePut(Archivo, CInt(ObjVis.Intensidad))
                FilePut(Archivo, CInt(ObjVis.Momento))
            End If
            GrillPal.Save(Archivo)

            FilePut(Archivo, PasIso)
            CapIso.Save(Archivo)
            ' The block ends with its own start position and with FinArch, which is the position
            ' before FinArch itself is written.
            FilePut(Archivo, IniArch)

            FinArch = Seek(Archivo)
            FilePut(Archivo, FinArch)
        End Sub
    End Class

End Class
