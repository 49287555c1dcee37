Imports System.Runtime.InteropServices
Imports WELTEZO.HazardGrid

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

    Partial Public Class Capa

        Public Const Tipo As TipoDato = TipoDato.Layer
        Private WithEvents Shape As clsShapeFile

        Private IniArch As Long
        Private FinArch As Long

        'Origen datos capa
        Private BorFon As Boolean      ' Indica si el borde de las poligonales es el mismo color que el fondo
        Private WithEvents PalCOL As New Paleta    ' Paleta de colores
        Private WithEvents PalESC As New PaletaEscala  ' Paleta de escalas


#Region " Conexion con datos "
        Public Function AplicarDatos(Optional ByVal CamPalFondo As Boolean = True) As Boolean
            ' Importante: No reasignar los colores de las paletas con esta funcion
            Dim Ra As Single
            Dim Pnt As Integer
            Dim ValMaxIndi As Single
            Dim ValMinIndi As Single
            Dim Exito As Boolean
            Dim Temporal As Object
            Dim ValAct As Single
            Dim Pregunta As Boolean
            Dim TempDelRad As Single
            ' EnUso is Static, so it persists across calls on this layer. A call made while the
            ' method is still running returns False and changes nothing.
            Static EnUso As Boolean

            If EnUso = False Then
                EnUso = True
                Pregunta = ActivarREDIB
                Try
                Exito = False
                ' No generar elementos en las paletas
                PalCOL.GenEvento = False
                PalESC.GenEvento = False
                If IsNothing(SQLComan) = False AndAlso NomTab <> "" Then
                    CamCONF = True
                    EnviarMensaje(My.Resources.ContRes.ContSAIGTxt30)
                    ' The redraw flag is saved here and restored at the end, so the screen is not
                    ' refreshed midway.
                    Pregunta = ActivarREDIB
                    ' Desactivar envio prematuro a pantalla de la paleta
                    ActivarREDIB = False
                    ' Asignar el color a polilineas, circulos y textos
                    For Pnt = 0 To CapPoliLineas.Count
                        CapPoliLineas(Pnt).Brocha = Brocha
                        CapPoliLineas(Pnt).Escala = 1
                        CapPoliLineas(Pnt).PosRelX = 0
                        CapPoliLineas(Pnt).PosRelY = 0
                        CapPoliLineas(Pnt).Lapiz = Lapiz
                    Next Pnt
                    For Pnt = 0 To CapCirculos.Count
                        CapCirculos(Pnt).Brocha = Brocha
                        CapCirculos(Pnt).Escala = 1
                        CapCirculos(Pnt).PosRelX = 0
                        CapCirculos(Pnt).PosRelY = 0
                        CapCirculos(Pnt).Lapiz = Lapiz
                    Next Pnt
                    For Pnt = 0 To CapTextos.Count
                        CapTextos(Pnt).Brocha = ColTexto
                        CapTextos(Pnt).Escala = 1
                        CapTextos(Pnt).PosRelX = 0
                        CapTextos(Pnt).PosRelY = 0
                    Next Pnt
                    Dibujar_TAG = YesNo.No
                    ' La paleta solo es visible si la capa tiene asignado un campo 
                    If (IDCampoColor < 0 And IDCampoBorde < 0) Or EsVis = False Then
                        PalCOL.Visible = YesNo.No
                    End If
                    If IDCampoEsc < 0 Or EsVis = False Then
                        PalESC.Visible = YesNo.No
                    End If
                    ' The passes run in this order: 0 centre X, 1 centre Y, 2 scale, 3 fill
                    ' colour, 4 border colour.
                    For xytb = 0 To 4
                        Select Case xytb
                            Case 0
                                Pnt = IDCampoCenX
                            Case 1
                                Pnt = IDCampoCenY
                            Case 2
                                Pnt = IDCampoEsc
                            Case 3
                                Pnt = IDCampoColor
                            Case 4
                                Pnt = IDCampoBorde
                        End Select
                        ' Verificar que exista alguna columna asociada a la capa 
                        If Pnt >= 0 Then
                            ' Verificar que la columna asociada no sobrepase la cantidad de columnass existencias...
                            If Pnt > ConDatCol Then
                                Shape.LlenarTabla()
                                ActualizarCampos()
                                ' no hay cambios que hacer ya que lo anterior lo hace todo...
                                If Pnt > ConDatCol Then GoTo Otro
                            End If
                            ' Verificar que la columnas sea convertible a numero, a excepcion de la paleta
                            If DatTip(Pnt).IsValueType = False Then
                                ' La paleta solo admite valores numericos (single para ser mas 
                                ' exactos
                                ' La paleta de colores si puede aceptar otros valores
                                ' Para ello hay que asignar valores a cada color
                                If xytb = 3 Or xytb = 4 Then
                                    PalCOL.Visible = YesNo.No
                                End If
                            Else
                                If LeerMAXMIN(SETDatos.Tables(0), DatCol(Pnt), ValMaxIndi, ValMinIndi) Then
                                    ' Buscar la columna dentro del conjunto de datos
                                    For jdh = 0 To SETDatos.Tables(0).Columns.Count - 1
                                        If UCase(DatCol(Pnt)) = UCase(SETDatos.Tables(0).Columns(jdh).ColumnName) Then
                                            Pnt = jdh
                                            Exit For
                                        End If
                                    Next jdh
                                    ' El nivel de la paleta es modificado acorde a los datos existentes si la bandera 
                                    ' modificar pal
                                    ' Si es TRUE significa que se puede tomar los valores maximos y minimos 
                                    ' nuevos para el rango de la paleta 
                                    ' Asignar el rango de la paleta se debe tener en cuenta que debe ser 110% del 
                                    ' rango tomado de la tabla
                                    If xytb = 3 Or xytb = 4 Then
                                        For ijji = 0 To PalCOL.TotalRangos - 1
                                            PalCOL.Lapiz(ijji).Brush = PalCOL.Color(ijji)
                                            PalCOL.Lapiz(ijji).Width = Ancho
                                        Next ijji
                                        ' Controlar si se quiere o no manipular par
                                        If CamPalFondo = True Then
                                            ' Para COLORES
                                            PalCOL.Max = ValMaxIndi
                                            PalCOL.Min = ValMinIndi
                                            ' Expandir en forma lineal la paleta 
                                            PalCOL.Expandir_Rango = TipoPaleta.Lineal_Máximo_Mínimo
                                        End If

                                        ' The palette name and description follow the layer and
                                        ' the column it shows, each shortened to 10 characters.
                                        PalCOL.Nombre = CapNam
                                        PalCOL.Descripcion = My.Resources.ContRes.ContSAIGTxt31 & NomDirCorto(CapNam, 10) & My.Resources.ContRes.ContSAIGTxt32 & NomDirCorto(UCase(SETDatos.Tables(0).Columns(Pnt).ColumnName), 10)
                                        ' Establecer el grafico de la paleta para que se reasigne los elementos 
                                        PalCOL.RedibPaleta()
                                        ' La paleta solo es visible si la capa tiene asignado un campo
                                        If EsVis = True Then
                                            PalCOL.Visible = YesNo.Yes
                                        End If
                                    End If

                                    ' Comienza con la definicion del rango correcto 
                                    Dim ValoresRangosPal() As Single
                                    Dim TLRang As Single
                                    If xytb = 3 Or xytb = 4 Then
                                        ' The colour boundaries are read once per column and used
                                        ' by every row in the loop below.
                                        ValoresRangosPal = CType(PalCOL.Rangos, Single())
                                        TLRang = CSng(PalCOL.TotalRangos - 1)
                                    End If
                                    ' Comenzar los calculos 
                                    For Rowdich = 0 To SETDatos.Tables(0).Rows.Count - 1
                                        ' Hallar el objeto en el cual se debe asignar 
                                        If Rowdich <= CapPoliLineas.Count Then
                                            Temporal = CapPoliLineas(Rowdich)
                                        ElseIf Rowdich - (CapPoliLineas.Count + 1) <= (CapCirculos.Count) And Rowdich >= 0 Then
                                            Temporal = CapCirculos(Rowdich - (CapPoliLineas.Count + 1))
                                        ElseIf Rowdich - (CapPoliLineas.Count + CapCirculos.Count + 2) <= CapTextos.Count And Rowdich >= 0 Then
                                            Temporal = CapTextos(Rowdich - (CapPoliLineas.Count + CapCirculos.Count + 2))
                                        End If
                                        ' Null cells leave the object with the reset values.
                                        If VarType(SETDatos.Tables(0).Rows(Rowdich).Item(Pnt)) <> VariantType.Null Then
                                            ValAct = SETDatos.Tables(0).Rows(Rowdich).Item(Pnt)
                                            Select Case xytb
                                                ' Agrupar los desplazamientos de los objetos 
                                                Case 0 ' X
                                                    With Temporal
                                                        ' Moves the centre of the object's bounding box onto
                                                        ' the column value. With MinX 10, MaxX 30 and a
                                                        ' value of 50, PosRelX is 30.
                                                        .PosRelX = ValAct - (.MaxX + .MinX) / 2
                                                    End With
                                                Case 1 ' Y
                                                    With Temporal
                                                        .PosRelY = ValAct - (.MaxY + .MinY) / 2
                                                    End With
                                                Case 2  ' Escala
                                                    With Temporal
                                                        .Escala = ValAct
                                                        ' The object's size is the mean of its width and
                                                        ' height, so 4 by 2 gives 3. MinRAD and MaxRAD only
                                                        ' widen here and are passed on to the scale palette.
                                                        TempDelRad = (Math.Abs(.MaxX - .MinX) + Math.Abs(.MaxY - .MinY)) / 2
                                                        If TempDelRad < MinRAD Then MinRAD = TempDelRad
                                                        If TempDelRad > MaxRAD Then MaxRAD = TempDelRad
                                                    End With
                                                Case Else ' Colores 3 y 4
                                                    ' El color solo sera asignado a las polilineas 
                                                    ' Hallar el rango donde se asignara
                                                    If ValAct <= ValoresRangosPal(0) Then
                                                        Ra = 0
                                                    Else
                                                        For Ra = 0 To TLRang - 1
                                                            If ValAct > ValoresRangosPal(Ra) And ValAct <= ValoresRangosPal(Ra + 1) Then
                                                                Exit For
                                                            End If
                                                        Next Ra
                                                    End If
                                                    ' Establecer como color del objeto 
                                                    If xytb = 3 Then
                                                        ' Color de relleno
                                                        With Temporal
                                                            .Brocha = PalCOL.Color(Ra)
                                                            ' With BorFon set, the border takes the same range
                                                            ' as the fill.
                                                            If BorFon = True Then
                                                                .Lapiz = PalCOL.Lapiz(Ra)
                                                            End If
                                                        End With
                                                    ElseIf xytb = 4 Then
                                                        ' Color de borde
                                                        With Temporal
                                                            .Lapiz = PalCOL.Lapiz(Ra)
                                                            If BorFon = True Then
                                                                .Brocha = PalCOL.Color(Ra)
                                                            End If
                                                        End With
                                                    End If
                                            End Select
                                        End If
                                    Next Rowdich
                                End If
                            End If
Otro:
                        End If
                        ' Es necesario actualizar la paleta de escala en cualquier caso
                        If IDCampoEsc >= 0 And xytb = 2 Then
                            ' Equal minimum and maximum would give the scale palette a zero span.
                            ' The maximum is raised by 10%, so 5 becomes 5.5, or set to 1 when
                            ' both are 0.
                            If ValMinIndi = ValMaxIndi Then
                                If ValMaxIndi <> 0 Then
                                    ValMaxIndi = ValMaxIndi + 0.1 * Math.Abs(ValMaxIndi)
                                Else
                                    ValMaxIndi = 1
                                End If
                            End If
                            PalESC.CapaAsociada = Me
                            PalESC.MaxDato = ValMaxIndi
                            PalESC.MinDato = ValMinIndi
                            ' Max and Min are only copied from the data while they are still
                            ' equal, so a range already set on the palette is kept.
                            If PalESC.Max = PalESC.Min Then
                                PalESC.Max = ValMaxIndi
                                PalESC.Min = ValMinIndi
                            End If
                            PalESC.MaxRAD = MaxRAD
                            PalESC.MinRAD = MinRAD
                            PalESC.ExpRan()
                            ' La paleta solo es visible si la capa tiene asignado un campo
                            If EsVis = True Then
                                PalCOL.Visible = YesNo.Yes
                            End If
                            PalESC.Descripcion = My.Resources.ContRes.ContSAIGTxt31 & NomDirCorto(CapNam, 10) & My.Resources.ContRes.ContSAIGTxt33 & NomDirCorto(DatCol(IDCampoEsc), 10)
                            PalESC.Nombre = CapNam
                            PalESC.Redibujar()
                        End If
                    Next xytb
                    ' Verificar si se debe activar los textos 
                    ConfigurarTextosID()
                    Exito = True
                End If
                ' Any exception from the collection is discarded.
                Try
                    System.GC.WaitForPendingFinalizers()
                    System.GC.Collect()
                Catch
                End Try
                ' Asignar los limites con los cuales se dibujara la capa 
                CalLimites()
                ' Final visibility is recomputed from the bound fields and EsVis. This overrides
                ' whatever the loop set.
                PalCOL.Visible = CType(((IDCampoColor >= 0 Or IDCampoBorde >= 0) And EsVis), YesNo)
                PalESC.Visible = CType((IDCampoEsc >= 0 And EsVis), YesNo)
                Finally
                ' Generar eventos en la paleta y no propagar los anteriores
                PalCOL.GenEvento = True
                PalESC.GenEvento = True
                EnviarMensaje("")
                EnUso = False
                ActivarREDIB = Pregunta
                End Try
            End If
            AplicarDatos = Exito
        End Function
        ''' <summary>
        ''' Sets the label text of each object from the tag column. Labels are turned off when there
        ''' is no column list, no tag field, or a tag index beyond the columns even after a reload.
        ''' </summary>
        Public Sub ConfigurarTextosID()
            ' Activar o desactivar textos
            If IsNothing(DatColTot) Then
                Dibujar_TAG = YesNo.No
                Exit Sub
            End If
            If IDCampoTag < 0 Then
                Dibujar_TAG = YesNo.No
                Exit Sub
            End If
            If IDCampoTag > DatColTot.Count - 1 Then
                Shape.LlenarTabla()
                ActualizarCampos()
                If IDCampoTag > DatColTot.Count - 1 Then
                    Dibujar_TAG = YesNo.No
                    Exit Sub
                End If
            End If
            Dim Pnt As Integer
            Dim Temporal As Object
            For Pnt = 0 To SETDatos.Tables(0).Rows.Count - 1
                ' Hallar el objeto en el cual se debe asignar 
                If Pnt <= CapPoliLineas.Count Then
                    Temporal = CapPoliLineas(Pnt)
                ElseIf Pnt - (CapPoliLineas.Count + 1) <= (CapCirculos.Count) And Pnt >= 0 Then
                    Temporal = CapCirculos(Pnt - (CapPoliLineas.Count + 1))
                ElseIf Pnt - (CapPoliLineas.Count + CapCirculos.Count + 2) <= CapTextos.Count And Pnt >= 0 Then
                    Temporal = CapTextos(Pnt - (CapPoliLineas.Count + CapCirculos.Count + 2))
                End If
                ' IDCampoTag is used directly as the table ordinal, without the name lookup done
                ' in AplicarDatos.
                If VarType(SETDatos.Tables(0).Rows(Pnt).Item(IDCampoTag)) <> VariantType.Null Then
                    Temporal.Tag = SETDatos.Tables(0).Rows(Pnt).Item(IDCampoTag)
                End If
            Next Pnt
            Dibujar_TAG = YesNo.Yes


        End Sub
#End Region

#Region " Guardar y cargar datos "
        ''' <summary>
        ''' Writes the undo record. The field order must match the reader exactly. Unlike Save, it
        ''' writes CapaHandle in place of VarCapaId, and it writes no data source, geometry or scale
        ''' palette.
        ''' </summary>
        Protected Friend Sub SaveUndo(ByVal Archivo As Integer)
            Dim Recurso As Type
            ' Guarda datos generales '
            GuardaSTR(Archivo, CapNam)
            GuardaSTR(Archivo, CapDes)
            GuardaSTR(Archivo, CStr(CapaHandle))
            FilePut(Archivo, EsVis)
            FilePut(Archivo, Ocul)
            FilePut(Archivo, VerAerea)
            GuardaFuente(Archivo, CapFuente)
            ' Guardar el tipo de brocha
            Recurso = Broc.GetType
            ' Guardar el tipo de brocha
            GuardaSTR(Archivo, Recurso.ToString)
            ' Only a SolidBrush writes a colour after its type name. For any other brush only the
            ' name is written, so a reader must read the colour only for this name.
            Select Case Recurso.ToString
                Case "System.Drawing.SolidBrush"
                    Dim Temporal As System.Drawing.SolidBrush
                    Temporal = CType(Broc, System.Drawing.SolidBrush)
                    GuardaSTR(Archivo, Temporal.Color.ToString)
            End Select
            ' Guardar las lineas y bordes 
            Try
                ' On failure a width of 1 is written instead, so the rest of the record stays
                ' aligned.
                FilePut(Archivo, CapLap.Width)
            Catch ex As Exception
                FilePut(Archivo, 1.0F)
            End Try
            GuardaSTR(Archivo, CapLap.Color.ToString)
            ' Colo de texto 
            Dim Temporal2 As System.Drawing.SolidBrush
            ' ColTexto must be a SolidBrush here, or the cast throws.
            Temporal2 = CType(ColTexto, System.Drawing.SolidBrush)
            GuardaSTR(Archivo, Temporal2.Color.ToString)

            FilePut(Archivo, Sel)
            GuardaSTR(Archivo, ArcFot)
            FilePut(Archivo, EscGlo)
            FilePut(Archivo, TABLA_VIS)
            GuardaSTR(Archivo, DirUbi)
            FilePut(Archivo, DegCAPA)
            FilePut(Archivo, RiesgoSel)
            FilePut(Archivo, VerID)
            FilePut(Archivo, VerTag)
            FilePut(Archivo, TransFondo)
            ' Record number -1 writes at the current position, as the other calls do.
            FilePut(Archivo, IDCampoCenX, -1)
            FilePut(Archivo, IDCampoCenY, -1)
            FilePut(Archivo, IDCampoEsc, -1)
            FilePut(Archivo, IDCampoColor, -1)
            FilePut(Archivo, IDCampoTag, -1)
            FilePut(Archivo, IDCampoBorde, -1)
            FilePut(Archivo, BorFon)
            ' Guardar datos de la paleta 
            PalCOL.SaveUndo(Archivo)
        End Sub
        ''' <summary>
        ''' Writes the layer record. The field order must match the loader exactly, including the
        ''' geometry and palettes written between the flags and the inferred data.
        ''' </summary>
        Protected Friend Sub Save(ByVal Archivo As Integer)
            ' Start position of this record, written again at its end.
            IniArch = Seek(Archivo)

            GuardaSTR(Archivo, OrigenDatos)
            GuardaSTR(Archivo, CapNam)
            GuardaSTR(Archivo, CapDes)
            GuardaSTR(Archivo, CStr(VarCapaId))
            FilePut(Archivo, EsVis)
            FilePut(Archivo, Ocul)
            FilePut(Archivo, VerAerea)
            GuardaFuente(Archivo, CapFuente)
            ' Guardar el tipo de brocha
            Dim Recurso As Type
            Recurso = Broc.GetType
            GuardaSTR(Archivo, Recurso.ToString)
            Select Case Recurso.ToString
                Case "System.Drawing.SolidBrush"
                    Dim Temporal As System.Drawing.SolidBrush
                    Temporal = CType(Broc, System.Drawing.SolidBrush)
                    GuardaSTR(Archivo, Temporal.Color.ToString)
            End Select
            ' Guardar las lineas y bordes 
            FilePut(Archivo, CapLap.Width)
            GuardaSTR(Archivo, CapLap.Color.ToString)
            ' Colo de texto 
            Dim Temporal2 As System.Drawing.SolidBrush
            Temporal2 = CType(ColTexto, System.Drawing.SolidBrush)
            GuardaSTR(Archivo, Temporal2.Color.ToString)

            FilePut(Archivo, Sel)
            ' Salvar datos de grafico '
            CapPoliLineas.Save(Archivo)
            ' Salvar las referencias 
            CapTextos.Save(Archivo)
            ' Salvar datos de paletas '
            PalCOL.Save(Archivo)
            PalESC.Save(Archivo)
            ' Salar datos de puntos 
            CapCirculos.Save(Archivo)
            ' Guardar datos inferidos 
            GuardaSTR(Archivo, ArcFot)
            FilePut(Archivo, EscGlo)
            FilePut(Archivo, TABLA_VIS)
            GuardaSTR(Archivo, DirUbi)
            FilePut(Archivo, DegCAPA)
            FilePut(Archivo, RiesgoSel)
            FilePut(Archivo, TipInfra)
            FilePut(Archivo, VerID)
            FilePut(Archivo, VerTag)
            FilePut(Archivo, TransFondo)
            FilePut(Archivo, IDCampoCenX, -1)
            FilePut(Archivo, IDCampoCenY, -1)
            FilePut(Archivo, IDCampoEsc, -1)
            FilePut(Archivo, IDCampoColor, -1)
            FilePut(Archivo, IDCampoTag, -1)
            FilePut(Archivo, IDCampoBorde, -1)
            FilePut(Archivo, BorFon)

            ' The record ends with its start position and then FinArch. FinArch is the position
            ' just after IniArch, which is where FinArch itself is written.
            FilePut(Archivo, IniArch)
            FinArch = Seek(Archivo)
            FilePut(Archivo, FinArch)
        End Sub

        Protected Function ConecBas() As OleDbDataReader
            Try
                ' The table name is bracketed with any ] doubled, so "Zona]A" becomes [Zona]]A]
                ' and names with spaces or brackets stay one identifier.
                SQLComan.CommandText = "SELECT * FROM [" & Replace(NomTab, "]", "]]") & "]"
                ConecBas = SQLComan.ExecuteReader
            Catch
                ' Any failure returns Nothing instead of throwing, so callers must check the
                ' result.
                ConecBas = Nothing
            End Try
        End Function

#End Region

    End Class

End Class
