' Restores a map layer (Capa) and its circles from a binary project file, and handles the layer's
' drawing, redraw ordering, syncing of a visibility column and cleanup. Open reads the full layer
' record in a fixed order. It first reopens the data source, then reads the polyline, text,
' palette and circle sub-records. It then applies the file-version-dependent fields. OpenUndo
' reads a shorter record of the same fields in the same order and pushes only the values that
' changed through their property setters. Redibujar draws the background image first, then
' circles, polylines, texts and the palettes. Events from Shape and PalCOL keep the data bindings
' and the display in step.
Imports CapraNET
Imports WELTEZO
Imports WELTEZO.Geometria.Geodesia
Imports WELTEZO.TiposGeomatics
Imports WELTEZO.Reportes
Imports WELTEZO.Bases.SQLite
Imports WELTEZO.BD.TableDef

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl


    Partial Public Class Capa

        ''' <summary>
        ''' Reads an undo snapshot, which has no data source and no child collections. The previous
        ''' background file, transparency, border flag and field indexes are saved first, so that
        ''' only changed values are passed through their setters and their side effects are not
        ''' triggered needlessly.
        ''' </summary>
        Protected Friend Function OpenUndo(Archivo As Integer) As Boolean
            Dim Resultado As Boolean
            Dim Ancho As Single
            Dim Cadena As String
            Dim ArcFotAnt As String = ArcFot
            Dim TransAnt As Single = TransFondo
            Dim CampoCenXAnt As String = CStr(IDCampoCenX)
            Dim CampoCenYAnt As String = CStr(IDCampoCenY)
            Dim CampoEscAnt As String = CStr(IDCampoEsc)
            Dim CampoColorAnt As String = CStr(IDCampoColor)
            Dim CampoTagAnt As String = CStr(IDCampoTag)
            Dim CampoBordeAnt As String = CStr(IDCampoBorde)
            Dim NomCampo As String
            Dim BorFonAnt As Boolean = BorFon
            ' The read order must match the writer exactly, because FileGet/LeerSTR advance the
            ' file position.
            CapNam = LeerSTR(Archivo)
            PalCOL.Nombre = CapNam
            CapDes = LeerSTR(Archivo)
            CapaHandle = CLng(LeerSTR(Archivo))
            FileGet(Archivo, EsVis)
            FileGet(Archivo, Ocul)
            FileGet(Archivo, VerAerea)
            CapFuente = LeerFuente(Archivo)
            Cadena = LeerSTR(Archivo)
            ' A fill colour follows only when the stored brush type name is SolidBrush; otherwise
            ' Broc keeps its current value.
            If Cadena = "System.Drawing.SolidBrush" Then
                Cadena = LeerSTR(Archivo)
                Broc = New SolidBrush(Str2Color(Cadena))
            End If
            FileGet(Archivo, Ancho)
            CapLap.Width = Ancho
            Cadena = LeerSTR(Archivo)
            CapLap.Color = Str2Color(Cadena)
            Cadena = LeerSTR(Archivo)
            CType(ColTexto, SolidBrush).Color = Str2Color(Cadena)
            FileGet(Archivo, Sel)
            ArcFot = LeerSTR(Archivo)
            ' BuscarFile resolves the stored path before it is compared with the previous one
            ' below.
            ArcFot = BuscarFile(ArcFot)
            FileGet(Archivo, EscGlo)
            FileGet(Archivo, TABLA_VIS)
            DirUbi = LeerSTR(Archivo)
            FileGet(Archivo, DegCAPA)
            FileGet(Archivo, RiesgoSel)
            FileGet(Archivo, VerID)
            FileGet(Archivo, VerTag)
            FileGet(Archivo, TransFondo)
            FileGet(Archivo, IDCampoCenX)
            FileGet(Archivo, IDCampoCenY)
            FileGet(Archivo, IDCampoEsc)
            FileGet(Archivo, IDCampoColor)
            FileGet(Archivo, IDCampoTag)
            FileGet(Archivo, IDCampoBorde)
            FileGet(Archivo, BorFon)
            ' Each setter below runs only when the stored value differs from the snapshot taken at
            ' the start of the method.
            If BorFonAnt <> BorFon Then
                BordeFondo = CType(BorFon, YesNo)
            End If
            If ArcFotAnt <> ArcFot Then
                Fotos = ArcFot
            End If
            If TransAnt <> TransFondo Then
                Transparencia = TransFondo
            End If
            ' DatCol may throw for an index that has no column, so the associated field name falls
            ' back to an empty string instead of aborting the restore.
            Try
                NomCampo = DatCol(IDCampoCenX)
            Catch ex As Exception
                NomCampo = ""
            End Try
            ' The snapshot was kept as text and is converted back with CDbl, so the comparison is
            ' numeric. For example, "3" against a new index 5 counts as a change and reassigns
            ' CenXAsoc.
            If CDbl(CampoCenXAnt) <> IDCampoCenX Then
                CenXAsoc = NomCampo
            End If
            Try
                NomCampo = DatCol(IDCampoCenY)
            Catch ex As Exception
                NomCampo = ""
            End Try
            If CDbl(CampoCenYAnt) <> IDCampoCenY Then
                CenYAsoc = NomCampo
            End If
            Try
                NomCampo = DatCol(IDCampoEsc)
            Catch ex As Exception
                NomCampo = ""
            End Try
            If CDbl(CampoEscAnt) <> IDCampoEsc Then
                EscalaAsoc = NomCampo
            End If
            Try
                NomCampo = DatCol(IDCampoColor)
            Catch ex As Exception
                NomCampo = ""
            End Try
            If CDbl(CampoColorAnt) <> IDCampoColor Then
                FondoAsoc = NomCampo
            End If
            Try
                NomCampo = DatCol(IDCampoTag)
            Catch ex As Exception
                NomCampo = ""
            End Try
            If CDbl(CampoTagAnt) <> IDCampoTag Then
                TextoAsoc = NomCampo
            End If
            Try
                NomCampo = DatCol(IDCampoBorde)
            Catch ex As Exception
                NomCampo = ""
            End Try
            If CDbl(CampoBordeAnt) <> IDCampoBorde Then
                BordeAsoc = NomCampo
            End If
            ' The palette's own undo record follows the layer fields, so it must be read last.
            PalCOL.OpenUndo(Archivo)
            Return Resultado
        End Function

        ''' <summary>
        ''' Reads the complete layer record and returns True on success. Any exception after the
        ''' header leaves the polyline and text collections empty, shows a warning and returns
        ''' False.
        ''' </summary>
        Protected Friend Function Open(Archivo As Integer) As Boolean
            Dim Resultado As Boolean
            Dim Ancho As Single
            Dim Cadena As String
            Dim Silencio As Boolean = False
            ' Records where the layer record starts; the stored IniArch read near the end replaces
            ' this value.
            IniArch = Seek(Archivo)
            OrigenDatos = LeerSTR(Archivo)
            ' Any previously opened shape source is closed before the stored data source is
            ' opened.
            If Not IsNothing(Shape) Then
                Shape.Close()
                Shape = Nothing
            End If
            OrigenDatos = BuscarFile(OrigenDatos)
            Dim I As Integer
            ' An empty resolved path means the layer has no external data and AbrirShape is not
            ' called.
            If OrigenDatos <> "" Then
                EnviarMensaje(My.Resources.ContRes.ContSAIGTxt34 & NomDirCorto(OrigenDatos, 25))
                AbrirShape(OrigenDatos)
            End If
            CapNam = LeerSTR(Archivo)
            PalCOL.Nombre = CapNam
            CapDes = LeerSTR(Archivo)
            VarCapaId = CInt(LeerSTR(Archivo))
            FileGet(Archivo, EsVis)
            FileGet(Archivo, Ocul)
            ' Only non-hidden layers report their name in the status message; hidden layers clear
            ' the message.
            If Not Ocul Then
                EnviarMensaje(My.Resources.ContRes.ContSAIGTxt35 & NomDirCorto(CapNam, 50))
            Else
                EnviarMensaje("")
            End If
            FileGet(Archivo, VerAerea)
            CapFuente = LeerFuente(Archivo)
            Cadena = LeerSTR(Archivo)
            If Cadena = "System.Drawing.SolidBrush" Then
                Cadena = LeerSTR(Archivo)
                Broc = New SolidBrush(Str2Color(Cadena))
            End If
            FileGet(Archivo, Ancho)
            CapLap.Width = Ancho
            Cadena = LeerSTR(Archivo)
            CapLap.Color = Str2Color(Cadena)
            Cadena = LeerSTR(Archivo)
            CType(ColTexto, SolidBrush).Color = Str2Color(Cadena)
            FileGet(Archivo, Sel)
            ' The owner is set before each child Open and again after it, so that children can
            ' reach the layer while reading and still point to it afterwards.
            CapPoliLineas.Cap = Me
            CapTextos.Cap = Me
            PalCOL.CapaAsociada = Me
            PalESC.CapaAsociada = Me
            CapCirculos.Cap = Me
            Try
                CapPoliLineas.Open(Archivo)
                CapPoliLineas.Cap = Me
                CapTextos.Open(Archivo)
                CapTextos.Cap = Me
                PalCOL.Open(Archivo)
                PalCOL.CapaAsociada = Me
                PalESC.Open(Archivo)
                PalESC.CapaAsociada = Me
                If Not EsVis Then
                    PalCOL.Visible = YesNo.No
                End If
                If Not EsVis Then
                    PalESC.Visible = YesNo.No
                End If
                CapCirculos.Open(Archivo)
                CapCirculos.Cap = Me
                ' Layer limits are computed once all geometry has been read; DibujarFondo and
                ' Redibujar use them later.
                CalLimites()
                ArcFot = LeerSTR(Archivo)
                ArcFot = BuscarFile(ArcFot)
                FileGet(Archivo, EscGlo)
                FileGet(Archivo, TABLA_VIS)
                DirUbi = LeerSTR(Archivo)
                FileGet(Archivo, DegCAPA)
                FileGet(Archivo, RiesgoSel)
                ' Project files before version 3 carry no exposure flag (TipInfra).
                If VersionFile > 2 Then FileGet(Archivo, TipInfra)
                FileGet(Archivo, VerID)
                FileGet(Archivo, VerTag)
                FileGet(Archivo, TransFondo)
                FileGet(Archivo, IDCampoCenX)
                FileGet(Archivo, IDCampoCenY)
                FileGet(Archivo, IDCampoEsc)
                FileGet(Archivo, IDCampoColor)
                FileGet(Archivo, IDCampoTag)
                ' Files of version 1 have no border field index or border flag, so those keep
                ' their current values.
                If VersionFile > 1 Then
                    FileGet(Archivo, IDCampoBorde)
                    FileGet(Archivo, BorFon)
                End If
                FileGet(Archivo, IniArch)
                FileGet(Archivo, FinArch)
                ' Both palettes end up hidden after loading, whatever EsVis holds.
                PalCOL.Visible = YesNo.No
                PalESC.Visible = YesNo.No
                Fotos = ArcFot
                ' The loop runs to Count inclusive, so Count is used as the highest index; a value
                ' of -1 means the collection is empty and the loop is skipped. Every child gets
                ' the layer brush just read.
                For I = 0 To CapPoliLineas.Count
                    CapPoliLineas(I).Brocha = Broc
                Next
                For I = 0 To CapTextos.Count
                    CapTextos(I).Brocha = Broc
                Next
                For I = 0 To CapCirculos.Count
                    CapCirculos(I).Brocha = Broc
                Next
                Resultado = True
            Catch ex As Exception
                ' Dimensionar(-1) empties the collections, so a partly read layer does not keep
                ' half its objects.
                CapPoliLineas.Dimensionar(-1)
                CapTextos.Dimensionar(-1)
                If Not Silencio Then
                    MsgBox(FormatStr(My.Resources.ContRes.ContSAIGTxt36 & NomDirCorto(CapNam, 20) & My.Resources.ContRes.ContSAIGTxt37, 50), MsgBoxStyle.Exclamation)
                End If
                Resultado = False
            End Try
            Return Resultado
        End Function

        ''' <summary>
        ''' Reorders polylines by bounding-box area and circles by area, both descending, so index 0
        ''' holds the largest. If objects are drawn in index order, smaller ones are painted over
        ''' larger ones. With polyline areas 2, 8 and 5, the resulting order is 8, 5, 2.
        ''' </summary>
        Public Sub OrdenRedibujado()
            Dim I As Long
            Dim Cir As Circulo
            Dim Pol As PoliLinea
            Dim J As Long
            Dim Areas() As Single = Nothing
            ' Areas is sized only when there is at least one polyline; Count = -1 leaves it
            ' Nothing, and the loops below then do not run.
            If CapPoliLineas.Count >= 0 Then
                ReDim Areas(CapPoliLineas.Count)
            End If
            Dim Temp As Single
            For I = 0 To CapPoliLineas.Count
                Areas(I) = (CapPoliLineas(I).MaxX - CapPoliLineas(I).MinX) * (CapPoliLineas(I).MaxY - CapPoliLineas(I).MinY)
            Next
            ' This is an in-place exchange sort, O(n²): each later element with a larger area is
            ' swapped into position I, and the Areas entry moves with its object so that the two
            ' stay paired.
            For I = 0 To CapPoliLineas.Count
                For J = I + 1 To CapPoliLineas.Count
                    If Areas(I) < Areas(J) Then
                        Temp = Areas(I)
                        Pol = CapPoliLineas(I)
                        Areas(I) = Areas(J)
                        CapPoliLineas(I) = CapPoliLineas(J)
                        Areas(J) = Temp
                        CapPoliLineas(J) = Pol
                    End If
                Next
            Next
            If CapCirculos.Count >= 0 Then
                ReDim Areas(CapCirculos.Count)
            End If
            For I = 0 To CapCirculos.Count
                ' Only Radio is used here, not Escala or the layer scale. For example, radius 2
                ' gives about 12.57.
                Areas(I) = CSng(Math.PI * CapCirculos(I).Radio ^ 2)
            Next
            For I = 0 To CapCirculos.Count
                For J = I + 1 To CapCirculos.Count
                    If Areas(I) < Areas(J) Then
                        Temp = Areas(I)
                        Cir = CapCirculos(I)
                        Areas(I) = Areas(J)
                        CapCirculos(I) = CapCirculos(J)
                        Areas(J) = Temp
                        CapCirculos(J) = Cir
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Draws the background image, stretched over the layer's limits converted to screen
        ''' coordinates. It skips the drawing only when the layer is loaded (CapCar) and its box is
        ''' off screen.
        ''' </summary>
        Protected Friend Sub DibujarFondo()
            Dim XMax, XMin, YMin, YMax As Single
            Dim Rect As Rectangle
            If Not IsNothing(NewIma) Then
                XMax = CSng(Geo2DibX(LMaxX, LMaxY))
                YMax = CSng(Geo2DibY(LMaxY, LMaxX))
                XMin = CSng(Geo2DibX(LMinX, LMinY))
                YMin = CSng(Geo2DibY(LMinY, LMinX))
                If Not (Not ObjetoVisiblePantalla(XMin, YMax, XMax, YMin) And CapCar) Then
                    Rect.X = CInt(XMin)
                    ' Screen Y grows downwards, so the point converted from LMaxY is the top edge
                    ' and the height is YMin − YMax. For example, tops at 100 and 300 give a
                    ' height of 200.
                    Rect.Y = CInt(YMax)
                    Rect.Width = CInt(XMax - XMin)
                    Rect.Height = CInt(YMin - YMax)
                    ' The whole source image, in pixels, is mapped onto Rect, and attr is passed
                    ' as DrawImage's image attributes.
                    Graficos.DrawImage(NewIma, Rect, 0, 0, NewIma.Width, NewIma.Height, GraphicsUnit.Pixel, attr)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Redraws the layer's background and all its objects when the visibility test passes and
        ''' the layer's screen box is visible or the layer is not yet loaded.
        ''' </summary>
        Public Sub Redibujar()
            If (Not Visible) = 0 Then
                Dim XMax As Single = CSng(Geo2DibX(LMaxX, LMinY))
                Dim XMin, YMin As Single
                Dim YMax As Single = CSng(Geo2DibY(LMaxY, LMinX))
                XMin = CSng(Geo2DibX(LMinX, LMaxY))
                YMin = CSng(Geo2DibY(LMinY, LMaxX))
                Dim EnPantalla As Boolean = ObjetoVisiblePantalla(XMin, YMax, XMax, YMin)
                ' A loaded layer that is flagged not visible keeps both palettes hidden.
                If Not EsVis And CapCar Then
                    PalCOL.Visible = YesNo.No
                End If
                If Not EsVis And CapCar Then
                    PalESC.Visible = YesNo.No
                End If
                If Not (Not EnPantalla And CapCar) Then
                    ' Totals for the progress counters are reset before the children redraw.
                    ' Exceptions from any child redraw are swallowed, so the remaining steps of
                    ' that block are skipped silently.
                    ToTObjs = CapCirculos.Count + CapPoliLineas.Count + CapTextos.Count
                    ConObjs = 0
                    DibujarFondo()
                    Try
                        CapCirculos.Redibujar()
                        CapPoliLineas.Redibujar()
                        CapTextos.Redibujar()
                        PalCOL.RedibPaleta()
                        PalESC.Redibujar()
                    Catch ex As Exception
                    End Try
                End If
            End If
        End Sub

        ''' <summary>
        ''' Writes 1 or 0 into the column whose caption equals Shape.VisField, row by row, to match
        ''' the visibility of the object with the same index. With SoloVisibles False, every matched
        ''' row is set to 1.
        ''' </summary>
        Public Sub ActTablaVisual(Optional SoloVisibles As Boolean = True)
            Dim I, Col As Integer
            Dim AvanceAnt As Single, Avance As Single
            Dim Tabla As DataTable
            Dim Fila As DataRow
            If (Not DatosAsociados) = 0 Then
                ' The table is filled on demand when the dataset has no tables yet.
                If ShapeAsoc.DBFDataSET.Tables.Count = 0 Then
                    ShapeAsoc.LlenarTabla()
                End If
                Tabla = ShapeAsoc.DBFTabla
                ' The search runs backwards; if no caption matches, the loop ends with Col = -1
                ' and nothing is written.
                For Col = Tabla.Columns.Count - 1 To 0 Step -1
                    If Tabla.Columns(Col).Caption = Shape.VisField Then
                        Exit For
                    End If
                Next
                If Col >= 0 Then
                    I = 0
                    For Each Fila In Tabla.Rows
                        If I <= CapCirculos.Count Then
                            If Not SoloVisibles Then
                                Fila.BeginEdit()
                                Fila(Col) = 1
                                Fila.EndEdit()
                            ElseIf CapCirculos(I).Visible And Fila(Col) = 0 Then
                                Fila.BeginEdit()
                                Fila(Col) = 1
                                Fila.EndEdit()
                            ElseIf Not CapCirculos(I).Visible And Fila(Col) = 1 Then
                                Fila.BeginEdit()
                                Fila(Col) = 0
                                Fila.EndEdit()
                            End If
                        End If
                        If I <= CapPoliLineas.Count Then
                            If Not SoloVisibles Then
                                Fila.BeginEdit()
                                Fila(Col) = 1
                                Fila.EndEdit()
                            ElseIf CapPoliLineas(I).Visible And Fila(Col) = 0 Then
                                Fila.BeginEdit()
                                Fila(Col) = 1
                                Fila.EndEdit()
                            ElseIf Not CapPoliLineas(I).Visible And Fila(Col) = 1 Then
                                Fila.BeginEdit()
                                Fila(Col) = 0
                                Fila.EndEdit()
                            End If
                        End If
                        I += 1
                        ' Progress is reported only when it has advanced by more than 0.05. With
                        ' 100 rows each step adds about 0.0099, so an update is sent roughly every
                        ' sixth row.
                        Avance = CSng(I / (Tabla.Rows.Count + 1))
                        If Avance - AvanceAnt > 0.05 Then
                            EnviarAvance(Avance)
                            AvanceAnt = Avance
                        End If
                    Next
                    ' Changes are committed once, after all rows have been updated.
                    ShapeAsoc.AceptarCambios()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Resets the layer's identifiers to -1, disposes its drawing resources, child collections
        ''' and palettes, and detaches the grid from its data. It then closes and disposes the shape
        ''' source and forces a collection, so that any file handles behind it are released.
        ''' </summary>
        Public Sub Dispose()
            CapNam = ""
            CapDes = ""
            IniArch = -1
            FinArch = -1
            VarCapaId = -1
            CapaHandle = -1
            EsVis = False
            Broc.Dispose()
            CapLap.Dispose()
            CapPoliLineas.Dispose()
            CapTextos.Dispose()
            PalCOLOR.Dispose()
            PalESC.Dispose()
            If Not IsNothing(GrillaDatos) Then
                GrillaDatos.DataSource = Nothing
            End If
            If Not IsNothing(Shape) Then
                Shape.Close()
                Shape.Dispose()
            End If
            ' Exceptions from the forced collection are ignored, so the final reset of IdCap
            ' always runs.
            Try
                GC.WaitForPendingFinalizers()
                GC.Collect()
            Catch ex As Exception
            End Try
            IdCap = 0
        End Sub

        ''' <summary>
        ''' Forwards the shape source's progress percentage to the layer's progress reporting.
        ''' </summary>
        Private Sub Shape_Avance(Porc As Single) Handles Shape.Avance
            EnviarAvance(Porc)
        End Sub

        ''' <summary>
        ''' When the shape source changes origin, the old command, connection, table name and
        ''' dataset references are dropped and a collection is run. The new ones are then taken from
        ''' Shape, and ActualizarCampos refreshes the fields.
        ''' </summary>
        Private Sub Shape_CambioOrigen() Handles Shape.CambioOrigen
            SQLComan = Nothing
            BaseCon = Nothing
            NomTab = Nothing
            SETDatos = Nothing
            Try
                GC.WaitForPendingFinalizers()
                GC.Collect()
            Catch ex As Exception
            End Try
            SQLComan = Shape.RecordSQL
            BaseCon = Shape.ConectorBase
            NomTab = Shape.TablaNom
            SETDatos = Shape.DBFDataSET
            ActualizarCampos()
        End Sub

        ''' <summary>
        ''' Reacts to a palette configuration change only when the palette is set to raise events:
        ''' the data is reapplied and the whole view is redrawn.
        ''' </summary>
        Private Sub PalCOL_CambioConf() Handles PalCOL.CambioConf
            If PalCOL.GenEvento Then
                AplicarDatos(False)
                SAIGView.Redibujar(True, True, True, True, True)
            End If
        End Sub

        Partial Public Class Circulo

            ''' <summary>
            ''' The ID matches the layer's SelPol when this circle is the one selected; -1 means it
            ''' has not been assigned.
            ''' </summary>
            Public ID As Integer = -1
            Public Const Tipo As TipoDato = TipoDato.Circle
            ''' <summary>
            ''' The per-circle scale multiplies the radius in every bound calculation; the Escala
            ''' setter keeps it positive.
            ''' </summary>
            Private EscCir As Single = 1
            Public Tag As String = ""
            ''' <summary>
            ''' RelX and RelY offset the drawn position from the stored centre without changing
            ''' CenX/CenY.
            ''' </summary>
            Private RelX As Single = 0
            Private RelY As Single = 0

            ''' <summary>
            ''' This overload takes both pen and brush from the owning layer.
            ''' </summary>
            Public Sub New(ByRef CapaOrg As Capa, IdCIR As Integer, Cen As PointF, CirRadio As Single)
                ID = IdCIR
                Cap = CapaOrg
                Lap = CapaOrg.Lapiz
                Broc = CapaOrg.Broc
                CenY = Cen.Y
                CenX = Cen.X
                Rad = CirRadio
            End Sub

            ''' <summary>
            ''' This overload uses the given pen instead of the layer's, but still takes the layer's
            ''' brush.
            ''' </summary>
            Public Sub New(ByRef CapaOrg As Capa, IdCIR As Integer, Cen As PointF, CirRadio As Single, Lapiz As Pen)
                ID = IdCIR
                Cap = CapaOrg
                Lap = Lapiz
                Broc = CapaOrg.Broc
                CenY = Cen.Y
                CenX = Cen.X
                Rad = CirRadio
            End Sub

            ''' <summary>
            ''' This overload sets only the brush; the pen is left as it was.
            ''' </summary>
            Public Sub New(ByRef CapaOrg As Capa, IdCIR As Integer, Cen As PointF, CirRadio As Single,
                CirBrocha As Brush)
                ID = IdCIR
                Cap = CapaOrg
                Broc = CirBrocha
                CenY = Cen.Y
                CenX = Cen.X
                Rad = CirRadio
            End Sub

            Public Property PosRelX As Single
                Get
                    Return RelX
                End Get
                Set(value As Single)
                    RelX = value
                End Set
            End Property

            Public Property PosRelY As Single
                Get
                    Return RelY
                End Get
                Set(value As Single)
                    RelY = value
                End Set
            End Property

            Public Property CapaPadre As Capa
                Get
                    Return Cap
                End Get
                Set(value As Capa)
                    Cap = value
                End Set
            End Property

            Public Property Brocha As Brush
                Get
                    Return Broc
                End Get
                Set(value As Brush)
                    Broc = value
                End Set
            End Property

            Public Property Lapiz As Pen
                Get
                    Return Lap
                End Get
                Set(value As Pen)
                    Lap = value
                End Set
            End Property

            Public Property Centro As PointF
                Get
                    Dim C As New PointF
                    C.X = CenX
                    C.Y = CenY
                    Return C
                End Get
                Set(value As PointF)
                    CenX = value.X
                    CenY = value.Y
                End Set
            End Property

            ''' <summary>
            ''' Each bound is centre + offset ± EscCir·Rad·EscalaGlo. For example, CenX 10, RelX 2,
            ''' Rad 3, EscCir 2 and EscalaGlo 0.5 give a half-extent of 3, so MaxX = 15 and MinX =
            ''' 9.
            ''' </summary>
            Public ReadOnly Property MaxY As Single
                Get
                    Dim LimY As Single = EscCir * Rad
                    LimY = LimY * Cap.EscalaGlo
                    Return CenY + RelY + LimY
                End Get
            End Property

            Public ReadOnly Property MinY As Single
                Get
                    Dim LimY As Single = EscCir * Rad
                    LimY = LimY * Cap.EscalaGlo
                    Return CenY + RelY - LimY
                End Get
            End Property

            Public ReadOnly Property MaxX As Single
                Get
                    Dim LimX As Single = EscCir * Rad
                    LimX = LimX * Cap.EscalaGlo
                    Return CenX + RelX + LimX
                End Get
            End Property

            Public ReadOnly Property MinX As Single
                Get
                    Dim LimX As Single = EscCir * Rad
                    LimX = LimX * Cap.EscalaGlo
                    Return CenX + RelX - LimX
                End Get
            End Property

            ''' <summary>
            ''' Selecting this circle records its ID as the layer's SelPol. Deselecting clears
            ''' SelPol only if it still holds this ID, so another object's selection is not lost.
            ''' </summary>
            Public Property Seleccionada As TipoSelección
                Get
                    Return Sel
                End Get
                Set(value As TipoSelección)
                    If value <> TipoSelección.None Then
                        Cap.SelPol = ID
                    Else
                        If Cap.SelPol = ID Then
                            Cap.SelPol = -1
                        End If
                    End If
                    Sel = value
                End Set
            End Property

            Public Property Hide As Boolean
                Get
                    Return Hid
                End Get
                Set(value As Boolean)
                    Hid = value
                End Set
            End Property

            Public Property CentroX As Single
                Get
                    Return CenX
                End Get
                Set(value As Single)
                    CenX = value
                End Set
            End Property

            Public Property CentroY As Single
                Get
                    Return CenY
                End Get
                Set(value As Single)
                    CenY = value
                End Set
            End Property

            Public Property Radio As Single
                Get
                    Return Rad
                End Get
                Set(value As Single)
                    Rad = value
                End Set
            End Property


            ''' <summary>
            ''' Negative values are stored as their absolute value, and zero becomes 1e-6. For
            ''' example, -2 is stored as 2, and the bounds never collapse to a point.
            ''' </summary>
            Public Property Escala As Single
                Get
                    Return EscCir
                End Get
                Set(value As Single)
                    EscCir = Math.Abs(value)
                    If EscCir = 0 Then EscCir = 1 / 1000000
                End Set
            End Property

            ''' <summary>
            ''' Reads the circle's fields in their stored order. A flag then tells whether a pen
            ''' record (width and colour) follows. That record is always consumed when present, but
            ''' it is used only when the circle has no owning layer; otherwise the layer's pen is
            ''' taken.
            ''' </summary>
            Public Sub Open(Archivo As Integer)
                FileGet(Archivo, ID)
                ' This LeerSTR overload fills Tag directly instead of returning the string.
                LeerSTR(Archivo, Tag)
                FileGet(Archivo, CenX)
                FileGet(Archivo, CenY)
                FileGet(Archivo, Rad)
                FileGet(Archivo, Hid)
                FileGet(Archivo, Vis)
                FileGet(Archivo, EscCir)
                Dim EsNothing As Boolean
                FileGet(Archivo, EsNothing)
                If EsNothing = False Then
                    Dim Ancho As Single
                    FileGet(Archivo, Ancho)
                    Dim ColStr As String = LeerSTR(Archivo)
                    If IsNothing(Cap) = False Then
                        Lap = Cap.Lapiz
                    Else
                        Lap = New Pen(Str2Color(ColStr), Ancho)
                    End If
                End If
            End Sub
        End Class
    End Class
End Class
