Imports System.Drawing.Drawing2D

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

    Partial Public Class Paleta
        ''' <summary>
        ''' Paleta builds a color legend of NumRan + 1 value ranges and draws it into a PictureBox
        ''' (BorPal) placed over AreaPlano. ExpCol assigns a color per range from the Exp mode, and
        ''' ExpRan recomputes the range limits from TipPal. RedibPaleta paints the description and
        ''' one swatch per range, with the highest range on top. Save and Open write and read the
        ''' same fields in the same order, and the undo pair reuses them. The mouse handlers share
        ''' IniPos, IniUbiX, IniUbiY and SelPAL to drag the box, and MouseUp stores the drop point
        ''' in Lf and Tp for saving.
        ''' </summary>
        Public Delegate Sub CambioConfEventHandler()

        Public Sub New()
            ' Nine as the top index gives ten ranges, indices 0 to 9, in the three parallel
            ' arrays.
            NumRan = 9
            ReDim Rango(NumRan), Brochas(NumRan), Lapices(NumRan)
            For i As Integer = 0 To NumRan
                ' The brushes must exist before ExpCol runs, because its modes read and rewrite
                ' Brochas.
                Brochas(i) = New SolidBrush(Drawing.Color.White)
                Lapices(i) = New Pen(Drawing.Color.White, 1)
            Next
            Nom = "" : Desc = "" : TagExt = "" : ID = "" : FRM = "0.00"
            GenEvento = True
            TipPal = TipoPaleta.Lineal_Máximo_Mínimo
            Exp = ColDist.Original
            Fuen = New Font("Arial", 7)
            ' With Exp set to Original, this paints the default blue-to-red rainbow into the white
            ' brushes.
            ExpCol()
            'Recuadro de la leyenda (igual que en PaletaEscala)
            BorPal = New PictureBox
            BorPal.Visible = False
            Lf = 5
            Tp = 5
            BorPal.Left = Lf
            BorPal.Top = Tp
            BorPal.Cursor = Cursors.Hand
            BorPal.Width = 120
            BorPal.Height = 160
            BorPal.BackColor = AreaPlano.BackColor
            BorPal.BorderStyle = BorderStyle.FixedSingle
            ' A blank 24-bit image is created up front, and RedibPaleta later replaces it with the
            ' drawn legend.
            BorPal.Image = New Bitmap(BorPal.Width, BorPal.Height, Imaging.PixelFormat.Format24bppRgb)
            ControlBase.Controls.Add(BorPal)
            BorPal.BringToFront()
        End Sub

        Public ReadOnly Property Color(ByVal Indice As Integer) As SolidBrush
            Get
                Return Brocha(Indice)
            End Get
        End Property

        ' Cambia el color de un rango conservando la transparencia de su brocha
        Private Sub PonerColor(ByVal Indice As Integer, ByVal Col As Color)
            Dim Alfa As Integer = 255
            ' If a brush is missing, it is created with the new color, so Alfa stays 255 and the
            ' color stays opaque.
            If Brochas(Indice) Is Nothing Then
                Brochas(Indice) = New SolidBrush(Col)
            Else
                Alfa = Brochas(Indice).Color.A
            End If
            Brochas(Indice).Color = Drawing.Color.FromArgb(Alfa, Col)
            If Lapices(Indice) Is Nothing Then Lapices(Indice) = New Pen(Col, 1)
            ' The pen copies the brush color, including its alpha, so outlines match the fills.
            Lapices(Indice).Color = Brochas(Indice).Color
        End Sub

        ' Color intermedio: T = 0 da C1 y T = 1 da C2
        Private Shared Function Mezcla(ByVal C1 As Color, ByVal C2 As Color, ByVal T As Single) As Color
            If T < 0 Then T = 0
            If T > 1 Then T = 1
            ' Each channel is interpolated linearly and the result is always opaque. For example,
            ' Blue (0,0,255) to Cyan (0,255,255) at T = 0.25 gives G = 63.75, which rounds to 64.
            Return Drawing.Color.FromArgb(CInt(C1.R + (CInt(C2.R) - C1.R) * T), CInt(C1.G + (CInt(C2.G) - C1.G) * T), CInt(C1.B + (CInt(C2.B) - C1.B) * T))
        End Function

        ''' <summary>
        ''' Asigna los colores de los rangos según AutoColor (Exp).
        ''' </summary>
        Private Sub ExpCol()
            Dim C0, C1, CM As Color
            Dim Med As Integer = NumRan \ 2
            Select Case Exp
                Case ColDist.Libre
                    Exit Sub
                Case ColDist.Invertir
                    ' The colors are copied first because PonerColor overwrites the brushes.
                    ' Without the copy, the upper half would read colors that had already been
                    ' swapped.
                    Dim Cols(NumRan) As Color
                    For i As Integer = 0 To NumRan
                        Cols(i) = Brochas(i).Color
                    Next
                    For i As Integer = 0 To NumRan
                        PonerColor(i, Cols(NumRan - i))
                    Next
                    Exit Sub
                Case ColDist.Original
                    ' Arco iris del azul (rangos bajos) al rojo (rangos altos)
                    Dim Arco() As Color = {Drawing.Color.Blue, Drawing.Color.Cyan, Drawing.Color.Lime, Drawing.Color.Yellow, Drawing.Color.Red}
                    For i As Integer = 0 To NumRan
                        Dim T As Single = CSng(4 * i / NumRan)
                        ' T runs from 0 to 4 over the five rainbow stops. For i = 5, T = 2.22, so
                        ' it mixes Lime and Yellow at 0.22. At i = 9, T = 4, and Min keeps k at 3
                        ' so that Arco(k + 1) stays in bounds and the result is pure Red.
                        Dim k As Integer = Math.Min(CInt(Math.Floor(T)), 3)
                        PonerColor(i, Mezcla(Arco(k), Arco(k + 1), T - k))
                    Next
                    Exit Sub
                Case ColDist.Colores, ColDist.Rangos
                    ' The first, middle and last colors are read before the loop, since the loop
                    ' rewrites those same brushes.
                    C0 = Brochas(0).Color : CM = Brochas(Med).Color : C1 = Brochas(NumRan).Color
                    For i As Integer = 0 To NumRan
                        Dim T As Single
                        If Exp = ColDist.Colores Then
                            ' Colores spaces the mix by index. With Med = 4, i = 2 gives T = 0.25
                            ' (halfway from C0 to CM), and i = 6 gives T = 0.7 (40% from CM to
                            ' C1).
                            If i <= Med Then T = 0.5F * i / Math.Max(Med, 1) Else T = 0.5F + 0.5F * (i - Med) / (NumRan - Med)
                        Else
                            ' Por valor: el color medio queda en el valor del rango medio
                            If i <= Med Then
                                ' Equal limits fall back to the middle color instead of dividing
                                ' by zero. With Rango(0) = 0, Rango(4) = 10 and Rango(2) = 5, T is
                                ' 0.25.
                                T = If(Rango(Med) = Rango(0), 0.5F, 0.5F * (Rango(i) - Rango(0)) / (Rango(Med) - Rango(0)))
                            Else
                                T = If(Rango(NumRan) = Rango(Med), 1.0F, 0.5F + 0.5F * (Rango(i) - Rango(Med)) / (Rango(NumRan) - Rango(Med)))
                            End If
                        End If
                        ' The two halves of T map to two separate blends, so the middle color is
                        ' reached exactly at T = 0.5.
                        If T <= 0.5F Then PonerColor(i, Mezcla(C0, CM, 2 * T)) Else PonerColor(i, Mezcla(CM, C1, 2 * T - 1))
                    Next
                    Exit Sub
                Case ColDist.Amarillo_Blanco : C0 = Drawing.Color.Yellow : C1 = Drawing.Color.White
                Case ColDist.Azul_Blanco : C0 = Drawing.Color.Blue : C1 = Drawing.Color.White
                Case ColDist.Gris_Blanco : C0 = Drawing.Color.Gray : C1 = Drawing.Color.White
                Case ColDist.Rojo_Blanco : C0 = Drawing.Color.Red : C1 = Drawing.Color.White
                Case ColDist.Verde_Blanco : C0 = Drawing.Color.Green : C1 = Drawing.Color.White
                Case ColDist.Amarillo_Azul : C0 = Drawing.Color.Yellow : C1 = Drawing.Color.Blue
                Case ColDist.Rojo_Azul : C0 = Drawing.Color.Red : C1 = Drawing.Color.Blue
                Case ColDist.Verde_Azul : C0 = Drawing.Color.Green : C1 = Drawing.Color.Blue
                Case ColDist.Amarillo_Rojo : C0 = Drawing.Color.Yellow : C1 = Drawing.Color.Red
                Case ColDist.Verde_Rojo : C0 = Drawing.Color.Green : C1 = Drawing.Color.Red
                Case ColDist.Verde_Amarillo : C0 = Drawing.Color.Green : C1 = Drawing.Color.Yellow
                Case Else
                    ' Manual: degradado entre los colores que tienen el primer y el último rango
                    C0 = Brochas(0).Color : C1 = Brochas(NumRan).Color
            End Select
            For i As Integer = 0 To NumRan
                ' This is a two-color gradient by index. With NumRan = 9, i = 3 mixes C0 and C1 at
                ' one third.
                PonerColor(i, Mezcla(C0, C1, CSng(i / NumRan)))
            Next
        End Sub

        ''' <summary>
        ''' Calcula los límites de los rangos según Expandir_Rango (TipPal).
        ''' </summary>
        Private Sub ExpRan()
            ' These are the current end limits; Lineal_Extremos and the exponential modes keep
            ' them and only refill the limits in between.
            Dim R0 As Single = Rango(0), RN As Single = Rango(NumRan)
            Select Case TipPal
                Case TipoPaleta.Lineal_Máximo_Mínimo
                    R0 = MinVAL : RN = MaxVAL
                Case TipoPaleta.Lineal_Extremos, TipoPaleta.Exponencial_Creciente, TipoPaleta.Exponencial_Decreciente
                Case Else
                    ' Any other palette type leaves Rango untouched.
                    Exit Sub
            End Select
            For i As Integer = 0 To NumRan
                Select Case TipPal
                    Case TipoPaleta.Exponencial_Creciente
                        ' Rangos cada vez más anchos: 1, 10, 100 entre 1 y 100
                        Rango(i) = CSng(R0 * (RN / R0) ^ (i / NumRan))
                    Case TipoPaleta.Exponencial_Decreciente
                        ' This is the mirror of the increasing case. The ends still land on R0 and
                        ' RN, but the widest ranges sit at the bottom instead of the top.
                        Rango(i) = CSng(RN + R0 - R0 * (RN / R0) ^ ((NumRan - i) / NumRan))
                    Case Else
                        ' This gives equal steps. For example, with R0 = 0 and RN = 90, Rango(3)
                        ' is 30.
                        Rango(i) = R0 + (RN - R0) * i / NumRan
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Dibuja la leyenda (descripción y un recuadro de color por rango, el mayor arriba) en el
        ''' tamaño actual del recuadro.
        ''' </summary>
        Public Sub RedibPaleta()
            ' The legend is only drawn while visible, so Open on a hidden palette leaves the old
            ' image in place.
            If Not Vis OrElse IsNothing(BorPal) Then Exit Sub
            BorPal.Parent = AreaPlano
            ' Width and height are clamped to at least 1 because Bitmap rejects zero sizes.
            Dim Bit1 As New Bitmap(Math.Max(BorPal.Width, 1), Math.Max(BorPal.Height, 1), Imaging.PixelFormat.Format24bppRgb)
            Dim G1 As Graphics = Graphics.FromImage(Bit1)
            G1.Clear(BorPal.BackColor)
            Dim AltTit As Single = G1.MeasureString(Desc & " ", Fuen).Height
            G1.DrawString(Desc, Fuen, Brushes.Black, 2, 1)
            ' The height left under the title is split evenly among the ranges. With a 160 pixel
            ' box and a 12 pixel title, each gets (160 - 12 - 4) / 10 = 14.4 pixels.
            Dim AltRan As Single = (Bit1.Height - AltTit - 4) / (NumRan + 1)
            For i As Integer = 0 To NumRan
                ' (NumRan - i) puts range 0 at the bottom. With those numbers, i = 9 starts at Y =
                ' 14 and i = 0 at Y = 143.6.
                Dim Y As Single = AltTit + 2 + (NumRan - i) * AltRan
                G1.FillRectangle(Brochas(i), 3, Y + 1, 18, Math.Max(AltRan - 2, 1))
                G1.DrawRectangle(Pens.Black, 3, Y + 1, 18, Math.Max(AltRan - 2, 1))
                ' The label is offset by half the difference between a row and the title height,
                ' which centers one text line in the row. FRM gives its number format.
                G1.DrawString(Format(Rango(i), FRM), Fuen, Brushes.Black, 24, Y + (AltRan - AltTit) / 2)
            Next
            G1.Dispose()
            ' The new image is assigned before the old one is disposed, so the PictureBox never
            ' shows a disposed image.
            Dim ImgAnt As Image = BorPal.Image
            BorPal.Image = Bit1
            If Not IsNothing(ImgAnt) Then ImgAnt.Dispose()
            BorPal.Refresh()
        End Sub

        Protected Friend Sub Save(ByVal Archivo As Integer)
            GuardaSTR(Archivo, Desc)
            GuardaSTR(Archivo, Nom)
            GuardaSTR(Archivo, FRM)
            GuardaSTR(Archivo, ID)
            GuardaSTR(Archivo, TagExt)
            ' Lf and Tp are written rather than BorPal.Left and BorPal.Top. They hold the last
            ' dropped position, which is set in MouseUp or Open.
            FilePut(Archivo, Lf)
            FilePut(Archivo, Tp)
            FilePut(Archivo, BorPal.Width)
            FilePut(Archivo, BorPal.Height)
            FilePut(Archivo, CInt(TipPal))
            FilePut(Archivo, CInt(Exp))
            FilePut(Archivo, Vis)
            FilePut(Archivo, MaxVAL)
            FilePut(Archivo, MinVAL)
            FilePut(Archivo, NumRan)
            For i As Integer = 0 To NumRan
                FilePut(Archivo, Rango(i))
                ' Each color is stored as an ARGB integer, so brush transparency survives a save
                ' and reload.
                FilePut(Archivo, Brochas(i).Color.ToArgb)
            Next
            GuardaFuente(Archivo, Fuen)
        End Sub

        ''' <summary>
        ''' Lee lo que escribe Save, en el mismo orden.
        ''' </summary>
        Protected Friend Sub Open(ByVal Archivo As Integer)
            Dim Num As Integer, Col As Integer
            Desc = LeerSTR(Archivo)
            Nom = LeerSTR(Archivo)
            FRM = LeerSTR(Archivo)
            ID = LeerSTR(Archivo)
            TagExt = LeerSTR(Archivo)
            FileGet(Archivo, Lf)
            FileGet(Archivo, Tp)
            BorPal.Left = Lf
            BorPal.Top = Tp
            FileGet(Archivo, Num) : BorPal.Width = Num
            FileGet(Archivo, Num) : BorPal.Height = Num
            FileGet(Archivo, Num) : TipPal = CType(Num, TipoPaleta)
            FileGet(Archivo, Num) : Exp = CType(Num, ColDist)
            FileGet(Archivo, Vis)
            FileGet(Archivo, MaxVAL)
            FileGet(Archivo, MinVAL)
            FileGet(Archivo, NumRan)
            ' Preserve keeps the existing brushes and pens for reuse. Slots added when NumRan
            ' grows start as Nothing and are created in the loop.
            ReDim Preserve Rango(NumRan), Brochas(NumRan), Lapices(NumRan)
            For i As Integer = 0 To NumRan
                FileGet(Archivo, Rango(i))
                FileGet(Archivo, Col)
                If IsNothing(Brochas(i)) Then Brochas(i) = New SolidBrush(Drawing.Color.FromArgb(Col)) Else Brochas(i).Color = Drawing.Color.FromArgb(Col)
                ' The pen is rebuilt from the brush just set, so both keep the same ARGB color as
                ' saved.
                If IsNothing(Lapices(i)) Then Lapices(i) = New Pen(Brochas(i).Color, 1) Else Lapices(i).Color = Brochas(i).Color
            Next
            Fuen = LeerFuente(Archivo)
            ' Open does not change BorPal.Visible, and the redraw happens only if the loaded Vis
            ' is true.
            RedibPaleta()
        End Sub

        Protected Friend Sub SaveUndo(ByVal Archivo As Integer)
            Save(Archivo)
        End Sub

        Protected Friend Sub OpenUndo(ByVal Archivo As Integer)
            Open(Archivo)
            ' The undo path also restores visibility, which Open alone leaves as it was.
            BorPal.Visible = Vis
        End Sub

        Public Sub Dispose()
            If Not IsNothing(BorPal) Then
                ' The box is hidden before it is disposed so it disappears from AreaPlano at once.
                BorPal.Visible = False
                BorPal.Dispose()
            End If
            For i As Integer = 0 To NumRan
                If Not IsNothing(Brochas(i)) Then Brochas(i).Dispose()
                If Not IsNothing(Lapices(i)) Then Lapices(i).Dispose()
            Next
            Erase Rango
        End Sub

        Private Sub BorPal_DoubleClick(sender As Object, e As EventArgs) Handles BorPal.DoubleClick
            ' The configuration dialog edits this palette through its property grid. It is owned
            ' by the control three parent levels above AreaPlano.
            Dim Conf As New frmCONFOBJ
            Conf.PropVisual.SelectedObject = Me
            Dim prn As Object = AreaPlano.Parent
            prn = prn.Parent.Parent
            Conf.ShowDialog(prn)
            Conf.Dispose()
            prn = Nothing
        End Sub

        Private Sub BorPal_MouseDown(sender As Object, e As MouseEventArgs) Handles BorPal.MouseDown
            ' Screen coordinates are used instead of e.Location because the box moves under the
            ' cursor, which would shift control-relative positions during the drag.
            IniPos = Cursor.Position
            IniUbiX = BorPal.Left
            IniUbiY = BorPal.Top
            SelPAL = True
        End Sub

        Private Sub BorPal_MouseMove(sender As Object, e As MouseEventArgs) Handles BorPal.MouseMove
            If SelPAL Then
                Dim move As Point = Cursor.Position
                ' The box follows the cursor's screen offset. For example, starting at (100, 200)
                ' with Left = 5 and moving to (130, 190) gives Left = 35 and Top = IniUbiY - 10.
                BorPal.Top = IniUbiY - (IniPos.Y - move.Y)
                BorPal.Left = IniUbiX - (IniPos.X - move.X)
                ' AreaPlano is refreshed on every move so the area the box left behind is
                ' repainted.
                AreaPlano.Refresh()
            End If
        End Sub

        Private Sub BorPal_MouseUp(sender As Object, e As MouseEventArgs) Handles BorPal.MouseUp
            SelPAL = False
            ' Storing the drop point here is what lets Save write the dragged position.
            Lf = BorPal.Left
            Tp = BorPal.Top
        End Sub

    End Class

End Class
