' Edits a palette and a scale through the controls of this form, and draws previews of the shape
' style and the palette strip. AplicarPALETA copies the palette controls into PalEdit and may
' rebuild its range values and notify the linked layer or grid. It then calls ConfigurarPALETA,
' which reloads the controls from PalEdit and calls RedFondoDibPrev to redraw both previews.
' ConfigurarESCALA and AplicarESCALA do the same for PalEsc, but redraw it only when a property
' changed. A button copies the path string built by AnimeOBJs for this form to the clipboard.
Imports SAIG.SAIGView.Capa.PaletaEscala
Imports SAIG.SAIGView
Imports System.Math
Imports TutorCLASS

#Region "Declaraciones PARCIALES"
Partial Public Class frmVenConf
    Inherits System.Windows.Forms.Form

    ' Variables privadas asociadas a cada una de las propiedades

#Region "Metodos PARCIALES"


#Region "PALETAS y ESCALAS"
    ''' <summary>
    ''' Returns True only when the range values, the range count, the expansion mode or the colours
    ''' changed. Edits to description, font, format or visibility are applied but do not count
    ''' toward the result.
    ''' </summary>
    Private Function AplicarPALETA() As Boolean
        'Aplicar los cambios realizados para la edicion de la Paleta

        ' Parámetros de entrada: Ninguno
        Dim Val1 As Single
        Dim Val2 As Single
        'Identificar los cambios realizados



        Dim Cambio As Boolean
        Dim Recalc As Boolean
        Dim ColorCambi As Boolean
        Dim Rati(2) As Single
        Dim Init(2) As Single
        Dim Idx1 As Integer
        ' Counts the enabled boundary boxes minus one, so it is -1 with none enabled, 1 with
        ' exactly two and 2 with all three.
        Dim Inx As Integer = -1
        Dim EstadoCambios As Boolean = False
        Cambio = False
        ' Stays False for the whole update and is set back to True only at the end.
        PalEdit.GenEvento = False

        'Cambios en los rangos
        Recalc = False
        ColorCambi = False
        ' Top index under the current count. Boundary and colour checks compare the boxes against
        ' the palette as it is before any count change below.
        Idx1 = PalEdit.TotalRangos - 1
        Inx = -1
        ' Only enabled boxes take part, so a disabled box never triggers a recalculation or a
        ' colour change.
        If tbShpMaxRanPal.Enabled Then
            Inx += 1
            ' The box text is read through ValNum, as the recalculation below reads the same
            ' boxes.
            If CSng(ValNum(tbShpMaxRanPal.Text)) <> PalEdit.Rangos(Idx1) Then
                Recalc = True
            End If
            If cbShpConRan1.BackColor <> PalEdit.Brocha(Idx1).Color Then
                ColorCambi = True
            End If
        End If
        If tbShpMedRanPal.Enabled Then
            Inx += 1
            ' Idx1 / 2 is fractional for odd Idx1 and is rounded to even when used as an index.
            ' For example 4 ranges give 1.5 → 2 and 6 ranges give 2.5 → 2.
            If CSng(ValNum(tbShpMedRanPal.Text)) <> PalEdit.Rangos((Idx1 / 2)) Then
                Recalc = True
            End If
            If cbShpConRan2.BackColor <> PalEdit.Brocha((Idx1 / 2)).Color Then
                ColorCambi = True
            End If
        End If
        If tbShpMinRanPal.Enabled Then
            Inx += 1
            If CSng(ValNum(tbShpMinRanPal.Text)) <> PalEdit.Rangos(0) Then
                Recalc = True
            End If
            If cbShpConRan3.BackColor <> PalEdit.Brocha(0).Color Then
                ColorCambi = True
            End If
        End If
        'Cambiar el numero de rangos
        If PalEdit.TotalRangos <> tbShpRanPal.Text Then
            PalEdit.TotalRangos = CInt(tbShpRanPal.Text)
            Cambio = True
            If Not IsNothing(PalEdit.CapaAsociada) Then
                PalEdit.CapaAsociada.AplicarDatos(False)
            ElseIf Not IsNothing(PalEdit.GrillaAsociada) Then
                PalEdit.GrillaAsociada.Recalcular()
            End If
        End If
        'Volver a calcular los rangos y que generan las paletas
        If Recalc Then
            ' Builds three straight segments: 0 runs middle to max over the remaining steps, 1 runs
            ' min to middle over half, and 2 runs min to max over all steps.
            For Idx1 = 0 To 2
                ' Uses the count already updated above, so new boundaries are spread over the new
                ' number of ranges.
                Dim Divisor As Integer = PalEdit.TotalRangos - 1
                Select Case Idx1
                    Case 0
                        Val1 = CSng(ValNum(tbShpMaxRanPal.Text))
                        Val2 = CSng(ValNum(tbShpMedRanPal.Text))
                        ' The lower half rounds to even, and this segment takes the remaining
                        ' steps. For example 5 ranges give Divisor 4 and then 2, while 6 ranges
                        ' give 5, then 5 - 2 = 3.
                        Divisor = Divisor - CInt(0.5 * Divisor)
                    Case 1
                        Val1 = CSng(ValNum(tbShpMedRanPal.Text))
                        Val2 = CSng(ValNum(tbShpMinRanPal.Text))
                        Divisor = 0.5 * Divisor
                    Case 2
                        Val1 = CSng(ValNum(tbShpMaxRanPal.Text))
                        Val2 = CSng(ValNum(tbShpMinRanPal.Text))
                End Select

                ' Slope and starting value of each segment. With 5 ranges and max 100, middle 50,
                ' min 0, both halves have divisor 2 and slope 25.
                Rati(Idx1) = (Val1 - Val2) / Divisor
                Init(Idx1) = Val2
            Next

            ' Index 2 stores only the linear mode and leaves the individual range values
            ' untouched.
            If cbShpAutoRanPal.SelectedIndex = 2 Then
                PalEdit.Expandir_Rango = TipoPaleta.Lineal
            Else
                For Idx1 = 0 To PalEdit.TotalRangos - 1
                    Select Case cbShpAutoRanPal.SelectedIndex
                        Case 0
                            ' With exactly two boundaries enabled, one straight line from min to
                            ' max fills every range.
                            If Inx = 1 Then
                                PalEdit.Rangos(Idx1) = Rati(2) * Idx1 + Init(2)
                            Else
                                ' Ranges below the middle index follow min→middle, the rest follow
                                ' middle→max from that index. With the example above this gives 0,
                                ' 25, 50, 75, 100.
                                If Idx1 < CInt((PalEdit.TotalRangos - 1) / 2) Then
                                    PalEdit.Rangos(Idx1) = Rati(1) * Idx1 + Init(1)
                                Else
                                    PalEdit.Rangos(Idx1) = Rati(0) * (Idx1 - CInt((PalEdit.TotalRangos - 1) / 2)) + Init(0)
                                End If
                            End If

                        Case 1
                            If Inx = 1 Then
                                PalEdit.Rangos(Idx1) = Rati(2) * Idx1 + Init(2)
                            Else
                                If Idx1 < CInt((PalEdit.TotalRangos - 1) / 2) Then
                                    PalEdit.Rangos(Idx1) = Rati(1) * Idx1 + Init(1)
                                Else
                                    PalEdit.Rangos(Idx1) = Rati(0) * (Idx1 - CInt((PalEdit.TotalRangos - 1) / 2)) + Init(0)
                                End If
                            End If

                        ' Options 3 and 4 set only the two end values and leave the loop at once,
                        ' so Idx1 stays 0.
                        Case 3
                            PalEdit.Rangos(PalEdit.TotalRangos - 1) = CSng(ValNum(tbShpMaxRanPal.Text))
                            PalEdit.Rangos(0) = CSng(ValNum(tbShpMinRanPal.Text))
                            Exit For
                        Case 4
                            PalEdit.Rangos(PalEdit.TotalRangos - 1) = CSng(ValNum(tbShpMaxRanPal.Text))
                            PalEdit.Rangos(0) = CSng(ValNum(tbShpMinRanPal.Text))
                            Exit For
                    End Select
                Next
                ' Idx1 passes the last index only after a full loop, so only options other than 3
                ' and 4 end up as discrete.
                If Idx1 > (PalEdit.TotalRangos - 1) Then PalEdit.Expandir_Rango = TipoPaleta.Discreta
            End If
        Else
            ' Without a recalculation, the combo index plus one is copied as the expansion mode,
            ' the inverse of ConfigurarPALETA.
            If PalEdit.Expandir_Rango <> cbShpAutoRanPal.SelectedIndex + 1 Then
                PalEdit.Expandir_Rango = cbShpAutoRanPal.SelectedIndex + 1
                Cambio = True
            End If
        End If
        If ColorCambi Then
            ' The three colour buttons map to the top, middle and bottom brushes. The middle index
            ' is rounded as in the range checks.
            PalEdit.Brocha(PalEdit.TotalRangos - 1).Color = cbShpConRan1.BackColor
            PalEdit.Brocha((PalEdit.TotalRangos - 1) / 2).Color = cbShpConRan2.BackColor
            PalEdit.Brocha(0).Color = cbShpConRan3.BackColor

            ' With all three boxes enabled the colours are distributed by ranges, otherwise by
            ' colours.
            If tbShpMaxRanPal.Enabled And tbShpMinRanPal.Enabled And tbShpMedRanPal.Enabled Then
                PalEdit.AutoColor = ColDist.Rangos
            Else
                PalEdit.AutoColor = ColDist.Colores
            End If


        Else
            ' Without a colour change, the combo index plus one is copied as the colour mode.
            If PalEdit.AutoColor <> cbShpAutoColPal.SelectedIndex + 1 Then
                PalEdit.AutoColor = cbShpAutoColPal.SelectedIndex + 1
                Cambio = True
            End If
        End If
        'Cambiar la descripcion
        If PalEdit.Descripcion <> tbShpDesPal.Text Then
            PalEdit.Descripcion = tbShpDesPal.Text
        End If
        'Cambiar la fuente
        If PalEdit.Fuente IsNot btShpFuePal.Font Then
            PalEdit.Fuente = btShpFuePal.Font
        End If
        'Cambiar el formato de texto
        If PalEdit.Formato <> tbShpForPal.Text Then
            PalEdit.Formato = tbShpForPal.Text
        End If
        'Cambiar la visibilidad
        If cbShpVisPal.Enabled Then
            If PalEdit.Visible <> cbShpVisPal.Checked Then
                PalEdit.Visible = cbShpVisPal.Checked
            End If
        End If

        ' Unlike the count change, a recalculation refreshes both the grid and the layer when both
        ' are linked.
        If Recalc Then
            'Redibujar los objetos Asociados
            If Not IsNothing(PalEdit.GrillaAsociada) Then
                PalEdit.GrillaAsociada.Recalcular()
            End If
            If Not IsNothing(PalEdit.CapaAsociada) Then
                PalEdit.CapaAsociada.AplicarDatos(False)
            End If
        End If
        EstadoCambios = EstadoCambios Or Recalc Or Cambio Or ColorCambi
        ' When nothing counted as a change, the visible palette is redrawn directly so that text
        ' or font edits still show.
        If PalEdit.Visible And (Not EstadoCambios) Then PalEdit.RedibPaleta()
        ' Reloads the controls from PalEdit so they show the stored values and redraws the
        ' previews.
        ConfigurarPALETA()
        PalEdit.GenEvento = True
        Return EstadoCambios
    End Function

    ''' <summary>
    ''' Rebuilds both preview bitmaps from the current control values. The fill, line and text
    ''' preview appears only when CapaEdit exists, while the palette strip is always drawn.
    ''' </summary>
    Private Sub RedFondoDibPrev()
        'Configurar el dibujo de la vista previa.
        Dim DibPre As Graphics
        Dim DibMen As Graphics
        Dim DiSho As New Pen(Color.Black)
        Dim TamRec As Rectangle
        Dim BroFon As New SolidBrush(Color.Black)
        Dim BroHat As Brush
        Dim TamCap As Rectangle

        Dim PunMenPoli() As PointF

        Dim Idx As Integer
        Dim VxM As Single
        Dim VyM As Single
        Dim Vrap As Single
        Dim Vpos As Single
        Dim Tamañ As SizeF


        BroHat = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, Color.Yellow)
        'Borrar los bitMAPS--------------------------------------------------------------------------------------------------------------------------------------
        Dim ImgAnt As Image = pbShpVisPre.Image
        ' The new bitmap is assigned before the old one is disposed, so the box never shows a
        ' disposed image.
        pbShpVisPre.Image = New Bitmap(pbShpVisPre.Width, pbShpVisPre.Height, Imaging.PixelFormat.Format24bppRgb)
        If ImgAnt IsNot Nothing Then ImgAnt.Dispose()
        ImgAnt = pbShpVisPal.Image
        pbShpVisPal.Image = New Bitmap(pbShpVisPal.Width, pbShpVisPal.Height, Imaging.PixelFormat.Format24bppRgb)
        If ImgAnt IsNot Nothing Then ImgAnt.Dispose()

        'Crear DibPre para la vista previa-----------------------------------------------------------------------------------------------------------------------
        DibPre = Graphics.FromImage(pbShpVisPre.Image)
        DibPre.Clear(pbShpVisPre.BackColor)

        If Not IsNothing(CapaEdit) Then
            'Dibujar fondo transparente
            DibPre.FillRectangle(BroHat, 0, 0, pbShpVisPre.Width, pbShpVisPre.Height)
            'Configurar Dibujo
            BroFon.Color = Color.FromArgb(255 * tbShpTrans.Value / 100, btShpFondo.BackColor)
            DiSho.Color = btShpLinea.BackColor
            DiSho.Width = tbShpEspLin.Value
            If CapaEdit.CapPoliLineas.Count < 1 Then
                ' The width is used for both sides, so the shape drawn is a circle of three
                ' quarters of the box width, centred.
                TamCap = New Rectangle(0, 0, pbShpVisPre.Width * 3 / 4, pbShpVisPre.Width * 3 / 4)
                TamCap.X = (pbShpVisPre.Width - TamCap.Width) / 2
                TamCap.Y = (pbShpVisPre.Height - TamCap.Height) / 2
                DibPre.FillEllipse(BroFon, TamCap)
                DibPre.DrawEllipse(DiSho, TamCap)
            Else
                'Dibuja el contorno de la poligonal
                ReDim PunMenPoli(CapaEdit.CapPoliLineas(0).TotalPuntos)
                ' The copy runs from 0 to TotalPuntos inclusive, which is TotalPuntos + 1 points.
                For Idx = 0 To CapaEdit.CapPoliLineas(0).TotalPuntos
                    PunMenPoli(Idx) = CapaEdit.CapPoliLineas(0).Punto(Idx)
                Next
                VxM = (CapaEdit.CapPoliLineas(0).MaxX + CapaEdit.CapPoliLineas(0).MinX) / 2
                VyM = (CapaEdit.CapPoliLineas(0).MaxY + CapaEdit.CapPoliLineas(0).MinY) / 2
                For Idx = 0 To CapaEdit.CapPoliLineas(0).TotalPuntos
                    PunMenPoli(Idx).X -= VxM
                    PunMenPoli(Idx).Y -= VyM
                Next
                ' Half extents of that box. A flat line gives zero here, which is taken as one so
                ' the line is drawn through the centre.
                VxM = (CapaEdit.CapPoliLineas(0).MaxX - CapaEdit.CapPoliLineas(0).MinX) / 2
                VyM = (CapaEdit.CapPoliLineas(0).MaxY - CapaEdit.CapPoliLineas(0).MinY) / 2
                If VxM = 0 Then VxM = 1
                If VyM = 0 Then VyM = 1
                For Idx = 0 To CapaEdit.CapPoliLineas(0).TotalPuntos
                    ' X and Y are scaled separately, so the aspect ratio is not kept and larger Y
                    ' is drawn lower. With a width of 105 the box MinX maps to 0 and MaxX maps to
                    ' 100.
                    PunMenPoli(Idx).X = 0.5 * (pbShpVisPre.Width - 5) * (PunMenPoli(Idx).X / VxM) + 0.5 * (pbShpVisPre.Width - 5)
                    PunMenPoli(Idx).Y = 0.5 * (pbShpVisPre.Height - 5) * (PunMenPoli(Idx).Y / VyM) + 0.5 * (pbShpVisPre.Height - 5)
                Next
                DibPre.FillPolygon(BroFon, PunMenPoli)
                DibPre.DrawPolygon(DiSho, PunMenPoli)
            End If

            'Dibuja el texto en el medio
            BroFon.Color = btShpFuen.ForeColor
            ' A sample text in the chosen font and colour is centred, shifted 3 pixels right and 1
            ' down.
            Tamañ = DibPre.MeasureString("TEXTO", btShpFuen.Font)
            DibPre.DrawString("TEXTO", btShpFuen.Font, BroFon, (pbShpVisPre.Width - Tamañ.Width) / 2 + 3, (pbShpVisPre.Height - Tamañ.Height) / 2 + 1)
        End If
        pbShpVisPre.Refresh()
        DibPre.Dispose()
        DibPre = Nothing
        'Crear DibMen para la vista previa-------------------------------------------------------------------------------------------------------------------------
        DibMen = Graphics.FromImage(pbShpVisPal.Image)
        DibMen.Clear(pbShpVisPal.BackColor)
        'Dibuja los colores de la paleta ---------------------
        TamRec.Width = pbShpVisPal.Width / 3
        TamRec.X = 5
        ' The strip covers 7/8 of the height split evenly. For example a height of 160 and 5
        ' ranges give bands of 28 starting at y = 8, and bands are kept at least 1 pixel high.
        Vrap = (pbShpVisPal.Height * 7 / 8) / (PalEdit.TotalRangos)
        If CInt(Vrap) > 0 Then
            TamRec.Height = Vrap
        Else
            TamRec.Height = 1
        End If
        Vpos = pbShpVisPal.Height / 16 - 2
        ' Drawing runs from the highest index down, so the top range appears at the top. Alpha is
        ' forced to 255 so the palette shows opaque.
        For Idx = PalEdit.TotalRangos - 1 To 0 Step -1
            TamRec.Y = Vpos
            BroFon.Color = Color.FromArgb(255, PalEdit.Brocha(Idx).Color)
            DibMen.FillRectangle(BroFon, TamRec)
            Vpos += Vrap
        Next
        TamRec.Y = pbShpVisPal.Height / 16 - 2
        TamRec.Height = pbShpVisPal.Height * 7 / 8
        DibMen.DrawRectangle(Pens.Black, TamRec)
        'Dibuja los numeros-----------------------------------
        BroFon.Color = Color.Black
        ' Only the top label is measured, and its height is used to centre all three labels
        ' vertically.
        Tamañ = DibMen.MeasureString(Format(tbShpMaxRanPal.Text, tbShpForPal.Text), btShpFuePal.Font)
        ' The labels come from the boxes, not from PalEdit, so unapplied boundary edits appear
        ' next to the applied colours.
        DibMen.DrawString(Format(ValNum(tbShpMaxRanPal.Text), tbShpForPal.Text), btShpFuePal.Font, BroFon, TamRec.X + TamRec.Width + 2, TamRec.Y - Tamañ.Height / 2)
        DibMen.DrawString(Format(ValNum(tbShpMedRanPal.Text), tbShpForPal.Text), btShpFuePal.Font, BroFon, TamRec.X + TamRec.Width + 2, TamRec.Y + TamRec.Height / 2 - Tamañ.Height / 2)
        DibMen.DrawString(Format(ValNum(tbShpMinRanPal.Text), tbShpForPal.Text), btShpFuePal.Font, BroFon, TamRec.X + TamRec.Width + 2, TamRec.Y + TamRec.Height - Tamañ.Height / 2)

        pbShpVisPal.Refresh()

        BroFon.Dispose()
        BroFon = Nothing
        BroHat.Dispose()
        DiSho.Dispose()
        DibMen.Dispose()
        DibMen = Nothing
    End Sub


    ''' <summary>
    ''' Writes PalEdit into the palette controls and then redraws the previews, so it must run after
    ''' any change to PalEdit that should appear on screen.
    ''' </summary>
    Private Sub ConfigurarPALETA()
        ' The combos are zero-based while the stored modes start at one.
        cbShpAutoColPal.SelectedIndex = PalEdit.AutoColor - 1
        cbShpAutoRanPal.SelectedIndex = PalEdit.Expandir_Rango - 1
        Dim Rango1 As Integer = PalEdit.TotalRangos - 1
        tbShpMaxRanPal.Text = PalEdit.Rangos(Rango1)
        tbShpMedRanPal.Text = PalEdit.Rangos(Rango1 / 2)
        tbShpMinRanPal.Text = PalEdit.Rangos(0)
        tbShpRanPal.Text = Rango1 + 1
        tbShpDesPal.Text = PalEdit.Descripcion
        btShpFuePal.Font = PalEdit.Fuente
        btShpFuePal.ForeColor = Color.Black

        tbShpForPal.Text = PalEdit.Formato
        ' The visibility box shows checked only when it is enabled as well.
        cbShpVisPal.Checked = PalEdit.Visible And cbShpVisPal.Enabled
        RedFondoDibPrev()
    End Sub

    ''' <summary>
    ''' Loads PalEsc into the scale controls and enables both groups, and does nothing when there is
    ''' no scale. Figura is used as the combo index with no offset.
    ''' </summary>
    Private Sub ConfigurarESCALA()
        'Configurar el formulario de ESCALAS con los valores del control asociado
        If Not IsNothing(PalEsc) Then
            cbEscPal.SelectedIndex = PalEsc.Figura
            tbEscDes.Text = PalEsc.Descripcion
            btEscFue.Font = PalEsc.Fuente
            btEscCol.BackColor = PalEsc.Fondo
            cbEscVis.Checked = PalEsc.Visible
            tbEscTotRan.Text = PalEsc.TotalRangos
            tbEscMax.Text = PalEsc.Max
            tbEscMin.Text = PalEsc.Min
            tbEscFor.Text = PalEsc.Formato
            gbEscCon1.Enabled = True
            gbEscCon2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies each differing scale control into PalEsc and calls Redibujar once at the end only if
    ''' something changed. Max, Min and the range count are compared as text against the stored
    ''' values through implicit conversion.
    ''' </summary>
    Private Sub AplicarESCALA()
        ' Aplicar los cambios realizados para la edicion de las Escalas
        ' Parámetros de entrada: Ninguno
        Dim S1 As Boolean
        If Not IsNothing(PalEsc) Then
            'Identificar los cambios realizados
            '--------------------------------------------------
            S1 = False
            If cbEscPal.SelectedIndex <> PalEsc.Figura Then
                PalEsc.Figura = cbEscPal.SelectedIndex
                S1 = True
            End If
            If tbEscDes.Text <> PalEsc.Descripcion Then
                PalEsc.Descripcion = tbEscDes.Text
                S1 = True
            End If
            ' The font is compared by reference, as in the palette.
            If btEscFue.Font IsNot PalEsc.Fuente Then
                PalEsc.Fuente = btEscFue.Font
                S1 = True
            End If
            If btEscCol.BackColor <> PalEsc.Fondo Then
                PalEsc.Fondo = btEscCol.BackColor
                S1 = True
            End If
            If cbEscVis.Checked <> PalEsc.Visible Then
                PalEsc.Visible = cbEscVis.Checked
                S1 = True
            End If
            If tbEscMax.Text <> PalEsc.Max Then
                PalEsc.Max = tbEscMax.Text
                S1 = True
            End If
            If tbEscMin.Text <> PalEsc.Min Then
                PalEsc.Min = tbEscMin.Text
                S1 = True
            End If
            If tbEscTotRan.Text <> PalEsc.TotalRangos Then
                PalEsc.TotalRangos = tbEscTotRan.Text
                S1 = True
            End If
            If tbEscFor.Text <> PalEsc.Formato Then
                PalEsc.Formato = tbEscFor.Text
                S1 = True
            End If
            'Efectuar todos los cambios
            '----------------------------------------
            If S1 Then PalEsc.Redibujar()
        End If
    End Sub


    ''' <summary>
    ''' Asks AnimeOBJs, bound to this form, for the path string of a control, copies it to the
    ''' clipboard and shows it in a message box.
    ''' </summary>
    Private Sub btFindPath_Click(sender As Object, e As EventArgs) Handles btFindPath.Click
        Dim miposiciones As New AnimeOBJs With {
            .Ventana = Me
        }
        Dim miresultado As String = miposiciones.PathControl()
        My.Computer.Clipboard.SetText(miresultado)
        MsgBox("Direccion del control copiada al portapapeles" + vbNewLine + miresultado, vbExclamation)
    End Sub

#End Region


#End Region

End Class
#End Region
