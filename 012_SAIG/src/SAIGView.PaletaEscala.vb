' Draws and manages a draggable scale legend for a map layer, and stores a layer's circle and
' polyline objects in growable arrays. PaletaEscala owns a PictureBox placed on the drawing area.
' Redibujar maps the value range to symbol sizes, paints one symbol per scale step into a new
' bitmap and swaps it in. The mouse handlers move the box and record its position in Lf/Tp, which
' Save/SaveUndo write. Open/OpenUndo read the fields in exactly the order Save/SaveUndo write
' them, then force a redraw. The collections keep each element's ID equal to its array index,
' report Count as the last index (-1 when empty), and drive per-item redraw, save and load with
' progress reported through the owning layer.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports WELTEZO_Aguas.Hidraulica

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl
    Partial Public Class Capa
        Partial Public Class PaletaEscala
            ''' <summary>
            ''' Selects which polygon Redibujar draws for each scale step; circles unless changed.
            ''' </summary>
            Private TipRan As TipoEscala = TipoEscala.Circulos  'Tipo de Rango (Imagen)
            ''' <summary>
            ''' Hatch foreground color of BroFONDO; because a brush's color is fixed when it is
            ''' built, New, Open and OpenUndo rebuild BroFONDO from this value.
            ''' </summary>
            Private ColRelleno As Color = Color.SandyBrown      'Color de Relleno
            Public GenEvento As Boolean = True 'Indica si el objeto genera Eventos    NO
            ''' <summary>
            ''' Format string passed to Format for each step label in Redibujar, so 12.5 is shown as
            ''' "12.5".
            ''' </summary>
            Private FRM As String = "0.0"                       'Formato
            ''' <summary>
            ''' Caption drawn at the lower right corner of the legend image.
            ''' </summary>
            Private Desc As String = ""                         'Descripcion
            ''' <summary>
            ''' Number of intervals; the scale has NumRan+1 steps, so Rango and the local arrays in
            ''' Redibujar are indexed 0 to NumRan.
            ''' </summary>
            Private NumRan As Integer = 4                       'Numero de Rango
            ''' <summary>
            ''' While False, Redibujar returns without drawing; Open and OpenUndo force it True only
            ''' for their own redraw.
            ''' </summary>
            Private Vis As Boolean = False                      'Si es Visible
            ''' <summary>
            ''' Opens the configuration dialog with its property grid bound to this legend, owned by
            ''' the control found two parents above AreaPlano's parent.
            ''' </summary>
            Private Sub BorPal_DoubleClick(sender As Object, e As EventArgs) Handles BorPal.DoubleClick
                Dim Conf As New frmCONFOBJ
                'objeto seleccionado
                Conf.PropVisual.SelectedObject = Me
                Dim prn As Object = AreaPlano.Parent
                prn = prn.Parent.Parent
                Conf.ShowDialog(prn)
                ' The form is disposed after the modal dialog closes because ShowDialog leaves it
                ' undisposed.
                Conf.Dispose()
                prn = Nothing
            End Sub
            ''' <summary>
            ''' Starts a drag by remembering the cursor position in screen coordinates and the box
            ''' position, so MouseMove can move the box by the total offset from the start rather
            ''' than by increments.
            ''' </summary>
            Private Sub BorPal_MouseDown(sender As Object, e As MouseEventArgs) Handles BorPal.MouseDown
                '//- Capturo Posición Inicial
                IniPos = Cursor.Position
                IniUbiX = BorPal.Left
                IniUbiY = BorPal.Top
                SelPAL = True
            End Sub
            Private Sub BorPal_MouseMove(sender As Object, e As MouseEventArgs) Handles BorPal.MouseMove
                If SelPAL Then
                    Dim move As Point = Cursor.Position
                    ' Example: the drag starts with the cursor at screen (100,100) and the box at
                    ' (10,20); with the cursor at (130,110), DifUX=-30 and DifUY=-10, so the box
                    ' moves to Left 40, Top 30.
                    Dim DifUX As Single = IniPos.X - move.X
                    Dim DifUY As Single = IniPos.Y - move.Y
                    BorPal.Top = IniUbiY - DifUY
                    BorPal.Left = IniUbiX - DifUX
                    ' Repaints the drawing area behind the moved box.
                    AreaPlano.Refresh()
                End If
            End Sub
            ''' <summary>
            ''' Ends the drag and stores the final position in Lf/Tp, the values Save writes and
            ''' Open restores.
            ''' </summary>
            Private Sub BorPal_MouseUp(sender As Object, e As MouseEventArgs) Handles BorPal.MouseUp
                SelPAL = False
                Lf = BorPal.Left
                Tp = BorPal.Top
            End Sub
            ''' <summary>
            ''' Arriba and Abajo change only the box's z-order among its sibling controls.
            ''' </summary>
            Public Sub Arriba()
                BorPal.BringToFront()
            End Sub
            Public Sub Abajo()
                BorPal.SendToBack()
            End Sub
            ''' <summary>
            ''' Fills Rango with NumRan+1 evenly spaced values from MinVAL to MaxVAL; Rango must
            ''' already hold NumRan+1 slots. Example: MinVAL 0, MaxVAL 100, NumRan 4 gives T=25 and
            ''' Rango = 0, 25, 50, 75, 100.
            ''' </summary>
            Protected Friend Sub ExpRan()
                Dim AuxRang(NumRan - 2) As Single
                Rango(NumRan) = MaxVAL
                Rango(0) = MinVAL
                Dim T As Single = (Rango(NumRan) - Rango(0)) / NumRan
                For II = 1 To NumRan - 1
                    Rango(II) = T * II + Rango(0)
                Next
            End Sub
            ''' <summary>
            ''' Builds the brush, the font and a hidden 200x68 PictureBox at (5,5), then adds it to
            ''' ControlBase. AreaPlano must already exist, because its back color is copied.
            ''' </summary>
            Public Sub New()
                ' Releases any brush that already exists before a new one is assigned.
                If Not IsNothing(BroFONDO) Then
                    BroFONDO.Dispose()
                End If
                BroFONDO = New HatchBrush(HatchStyle.BackwardDiagonal, Color.White, ColRelleno)
                NumRan = 4
                ' Rango gets indexes 0 to 4.
                ReDim Rango(NumRan)
                'Fuente
                Fuen = New Font("Arial", 7, FontStyle.Bold)
                'Creo PictureBox - Recuadro de Titulo
                BorPal = New PictureBox
                BorPal.Visible = False
                Lf = 5
                Tp = 5
                BorPal.Left = Lf
                BorPal.Top = Tp
                BorPal.Cursor = Cursors.Hand
                'alto y Ancho
                BorPal.Width = 200
                BorPal.Height = 68
                'Color Fondo
                BorPal.BackColor = AreaPlano.BackColor
                'Borde
                BorPal.BorderStyle = BorderStyle.FixedSingle
                'Creo Imagen donde se Guardara el Dibujo de La Palata
                BorPal.Image = New Bitmap(BorPal.Width, BorPal.Height, Imaging.PixelFormat.Format24bppRgb)
                BorPal.Visible = False
                '-- Adiciono PictureBox al Contenedor Principal de La Vista
                ControlBase.Controls.Add(BorPal)
                BorPal.BringToFront()
                '-- refresco
                ControlBase.Refresh()
            End Sub
            ''' <summary>
            ''' Repaints the legend bitmap. Returns False without drawing when the legend is hidden,
            ''' has no layer, or has a zero-width value range (which would divide by zero below);
            ''' returns True after the new image is in place.
            ''' </summary>
            Public Function Redibujar() As Boolean
                If Not Vis Then
                    Return False
                End If
                If IsNothing(Cap) Then
                    Return False
                End If
                If MaxVAL = MinVAL Then
                    Return False
                End If
                ' Reparents the box onto AreaPlano on each redraw, so the edge clamping below is
                ' measured against AreaPlano.
                BorPal.Parent = AreaPlano
                '-- Inicio Variables
                Dim Pen1 As New System.Drawing.Pen(Color.Black, 1)
                Dim G1 As Graphics
                Dim SizFont As SizeF
                Dim Pol1() As PointF
                Dim Bit1 As Bitmap
                Dim Nom As String
                Dim FormRan As String = FRM
                Dim ANCHO, ALTO As Integer, II As Integer
                Dim TopTereo As Single, LeftTereo As Single 'posicion Tereos
                Dim AltoPal As Single 'Alto de la Paleta
                Dim RangoRAD() As Single 'Rango de Radios
                Dim RangoESC() As Single 'Rango Valores y Escalas
                '-- Pragmas Varios -- //
                Dim Puntero1 As PointF, Puntero2 As PointF 'punteros complementarios Para desplazamientos
                '--Dibujo-//
                '//-- Calculos Iniciales --//
                '** Ajusto Ukm de Rango de VALORES a RADIOS
                '- Alto De Radios		= MaxRAD - MinRAD
                '- Ancho Del Rango VAL	= MaxVAL - MinVAL
                '				UK		= Radios 	/ Val
                'RADxVAL
                Dim UkRADVAL As Single = (MaxRAD - MinRAD) / (MaxVAL - MinVAL)
                Dim UkRADVALNULL As Single = MinRAD - (UkRADVAL * MinVAL)
                '** Ajusto Ukm de Rango de VALORES a ESCALA
                'escVAL
                Dim UkESCVAL As Single = (MaxESC - MinESC) / NumRan
                Dim UkESCVALNULL As Single = MinESC
                'Creo Rango de Escalas
                ReDim RangoRAD(NumRan)
                ReDim RangoESC(NumRan)
                ' Each label value is then sized by the value-to-radius map. Continuing the
                ' example with MinESC 0, MaxESC 100 and NumRan 4: labels 0, 25, 50, 75, 100 and
                ' radii 2, 4.5, 7, 9.5, 12.
                For II = 0 To NumRan
                    RangoESC(II) = (II * UkESCVAL) + UkESCVALNULL
                    RangoRAD(II) = (RangoESC(II) * UkRADVAL) + UkRADVALNULL
                Next
                '-- Creo Imagen
                SizFont = Graficos.MeasureString(My.Resources.ContRes.ContSAIGTxt25, Fuen)
                'Busco Ancho de la Imagen
                ANCHO = 4
                For II = 0 To NumRan
                    'Transformar Radio a Coordenadas Dibujo
                    RangoRAD(II) = Math.Abs(Geo2DibY(RangoRAD(II), 0) - Geo2DibY(0, RangoRAD(II)))
                    ' The Single sum is converted to the Integer ANCHO; if that conversion
                    ' overflows, the exception is swallowed and this step is not added.
                    Try
                        ANCHO = ANCHO + (RangoRAD(II) + 4)
                    Catch
                    End Try
                Next
                'Busco Alto de la Imagen
                ALTO = RangoRAD(NumRan) + SizFont.Height + 4
                ' If the symbols would take more than a third of the area's width, or less than
                ' 100 px, a fixed 104x50 box with a message is drawn instead of the scale.
                If (ANCHO > AreaPlano.Width / 3) Or (ANCHO < 100) Then
                    '-- Imagen Cuando No hay Rango
                    BorPal.Width = 104
                    BorPal.Height = 50
                    '-- Creo Imagen
                    Bit1 = New Bitmap(BorPal.Width, BorPal.Height, Imaging.PixelFormat.Format24bppRgb)
                    G1 = Graphics.FromImage(Bit1)
                    'Borrar Grafica
                    G1.Clear(BorPal.BackColor)
                    SizFont = G1.MeasureString(My.Resources.ContRes.ContSAIGTxt26, Fuen)
                    ' Here TopTereo is the horizontal and LeftTereo the vertical position, which
                    ' centres the text; for example, text 60 px wide in the 104 px box starts at x
                    ' 22.
                    TopTereo = (BorPal.Width - SizFont.Width) / 2
                    LeftTereo = (BorPal.Height - SizFont.Height) / 2
                    G1.DrawString(My.Resources.ContRes.ContSAIGTxt26, Fuen, Brushes.Black, TopTereo, LeftTereo)
                Else
                    '-- Imagen Base Con Rangos
                    Bit1 = New Bitmap(1.2 * ANCHO, 1.2 * ALTO, Imaging.PixelFormat.Format24bppRgb)
                    G1 = Graphics.FromImage(Bit1)
                    'Borrar Grafica
                    G1.Clear(BorPal.BackColor)
                    ' TopTereo acts as a running x cursor across the strip, starting with a 2 px
                    ' margin.
                    TopTereo = 2
                    ' Symbols are drawn from largest to smallest, left to right; a step under 2 px
                    ' is skipped entirely, so it gets neither a symbol nor a label.
                    For II = NumRan To 0 Step -1
                        If RangoRAD(II) >= 2 Then
                            Select Case TipRan
                                Case TipoEscala.Circulos
                                    ' The polygon builders work around the origin, which is why
                                    ' the polygon is later moved from (0,0); circles are 360-sided
                                    ' regular polygons with half the size as radius.
                                    PolRegular(Pol1, 360, RangoRAD(II) / 2)
                                Case TipoEscala.Cruces
                                    PolCruz(Pol1, RangoRAD(II))
                                Case TipoEscala.Cuadrados
                                    PolRegular(Pol1, 4, RangoRAD(II) / 2)
                                Case TipoEscala.Flechas
                                    PolFlecha(Pol1, RangoRAD(II))
                                    Dim Centro22 As New PointF(0, 0)
                                    ' Arrows are rotated 60 degrees, and triangles and pentagons
                                    ' 180 degrees, about the origin before placement.
                                    RotarPOL(Pol1, Centro22, Math.PI / 3)
                                Case TipoEscala.Triangulos
                                    PolRegular(Pol1, 3, RangoRAD(II) / 2)
                                    Dim Centro22 As New PointF(0, 0)
                                    RotarPOL(Pol1, Centro22, Math.PI)
                                Case TipoEscala.Pentagono
                                    PolRegular(Pol1, 5, RangoRAD(II) / 2)
                                    Dim Centro22 As New PointF(0, 0)
                                    RotarPOL(Pol1, Centro22, Math.PI)
                            End Select
                            'Busco Caja de La Poligonal
                            CajaPOL(Pol1, Puntero1, Puntero2)
                            ' Only the largest symbol sets the shared vertical centre line and the
                            ' box height, so every symbol is centred on the same line as the
                            ' largest.
                            If II = NumRan Then 'busco Posicion en Y y Alto del Texto Mas Grande
                                LeftTereo = ((Puntero2.Y - Puntero1.Y) / 2) + 3
                                AltoPal = Puntero2.Y - Puntero1.Y + SizFont.Height + 4
                            End If
                            'Muevo a Celda 0,0
                            TopTereo += ((Puntero2.X - Puntero1.X) / 2) + 5
                            Dim ACC1 As New PointF(0, 0)
                            Dim ACC2 As New PointF(TopTereo, LeftTereo)
                            ' Moves the polygon from the origin to its centre on the strip.
                            MoverPOL(Pol1, ACC1, ACC2)
                            ' Filled with the hatch brush first and outlined after, so the border
                            ' stays on top.
                            G1.FillPolygon(BroFONDO, Pol1)
                            G1.DrawPolygon(Pen1, Pol1)
                            'String del Valor
                            Nom = Format(RangoESC(II), FormRan)
                            'Busco Ancho de String
                            SizFont = Graficos.MeasureString(Nom, Fuen)
                            G1.DrawString(Nom, Fuen, Brushes.Black, TopTereo - (SizFont.Width / 2), LeftTereo - (SizFont.Height / 2))
                            'Muevo al Siguiente Punto
                            TopTereo += ((Puntero2.X - Puntero1.X) / 2)
                        End If
                    Next
                    'Redimensiono Imagen
                    BorPal.Width = TopTereo + 10
                    BorPal.Height = AltoPal
                    'Dibujo Califiacion
                    SizFont = G1.MeasureString(Trim(Desc), Fuen)
                    TopTereo = BorPal.Width - SizFont.Width
                    LeftTereo = BorPal.Height - (SizFont.Height + 2)
                    G1.DrawString(Desc, Fuen, Brushes.Black, TopTereo, LeftTereo)
                End If
                '-- Resto
                Dim ImgAnt As Image = BorPal.Image
                BorPal.Image = Bit1
                If Not IsNothing(ImgAnt) Then ImgAnt.Dispose()
                'Ajusto a Bordes
                If BorPal.Left < 0 Then
                    BorPal.Left = 0
                End If
                If BorPal.Top < 0 Then
                    BorPal.Top = 0
                End If
                'Derecha
                If BorPal.Left > AreaPlano.Width Then
                    'A la derecha
                    BorPal.Left = AreaPlano.Width - (BorPal.Width + 4)
                End If
                If BorPal.Top > AreaPlano.Height Then
                    'abajo
                    BorPal.Top = AreaPlano.Height - (BorPal.Height + 4)
                End If
                'refresco pic
                BorPal.Refresh()
                '-- Libera recursos
                Bit1 = Nothing
                G1.Dispose()
                G1 = Nothing
                Pen1.Dispose()
                Return True
            End Function
            ''' <summary>
            ''' Hides and disposes the box and erases Rango.
            ''' </summary>
            Public Sub Dispose()
                If Not IsNothing(BorPal) Then
                    BorPal.Visible = False
                    BorPal.Dispose()
                End If
                Erase Rango
            End Sub
            ''' <summary>
            ''' Writes the legend state in sequence to the open file number Archivo; OpenUndo reads
            ''' the same fields in the same order, so any change here must be mirrored there.
            ''' </summary>
            Protected Friend Sub SaveUndo(ByVal Archivo As Integer)
                '-------------------------------
                'Nombre de Objeto (Paleta)     /
                GuardaSTR(Archivo, Desc)      '/
                GuardaSTR(Archivo, Nom)       '/
                GuardaSTR(Archivo, FRM)       '/
                GuardaSTR(Archivo, ID)        '/
                FilePut(Archivo, Lf)          'Posicion en X del Mouse
                FilePut(Archivo, Tp)          'Posicion en Y del Mouse
                FilePut(Archivo, TipRan)
                FilePut(Archivo, Vis)
                FilePut(Archivo, NumRan)
                ' Rango is written once here, while Save writes it twice and Open reads it twice,
                ' so undo records and file records have different layouts.
                FilePut(Archivo, Rango)
                GuardaFuente(Archivo, Fuen)
                FilePut(Archivo, MaxESC)
                FilePut(Archivo, MinESC)
                GuardaSTR(Archivo, TagExt)
                ' The fill color is stored as its ToString text and turned back into a color by
                ' Str2Color.
                GuardaSTR(Archivo, ColRelleno.ToString)
            End Sub
            ''' <summary>
            ''' Restores what SaveUndo wrote, moves the box, rebuilds the brush with the loaded
            ''' color and repaints even a hidden legend by forcing Vis True for the redraw and
            ''' restoring it afterwards.
            ''' </summary>
            Protected Friend Sub OpenUndo(ByVal Archivo As Integer)
                'Otros Datos Claves Para el Objeto
                Desc = LeerSTR(Archivo)       '/
                Nom = LeerSTR(Archivo)        '/
                FRM = LeerSTR(Archivo)        '/
                ID = LeerSTR(Archivo)         '/
                FileGet(Archivo, Lf)          'Posicion en X del Mouse
                FileGet(Archivo, Tp)          'Posicion en Y del Mouse
                BorPal.Left = Lf
                BorPal.Top = Tp
                Dim An1 As Integer
                ' TipRan is read through an Integer and then assigned to the enum.
                FileGet(Archivo, An1)
                TipRan = An1
                FileGet(Archivo, Vis)
                FileGet(Archivo, NumRan)
                ' Resizes Rango to NumRan+1 slots before reading, so it can receive the saved
                ' values.
                ReDim Rango(NumRan)
                FileGet(Archivo, Rango)
                Fuen = LeerFuente(Archivo)
                'Color de Relleno
                FileGet(Archivo, MaxESC)
                FileGet(Archivo, MinESC)
                TagExt = LeerSTR(Archivo)
                Dim StrCol As String = LeerSTR(Archivo)
                ColRelleno = Str2Color(StrCol)
                ' The brush is rebuilt because its colors are fixed when it is created.
                If Not IsNothing(BroFONDO) Then
                    BroFONDO.Dispose()
                End If
                BroFONDO = New HatchBrush(HatchStyle.BackwardDiagonal, Color.White, ColRelleno)
                '//- Pongo Rango en Verdadero para Redibujar
                Dim A1 As Boolean = Vis
                Vis = True 'Redibujar
                Redibujar()
                Vis = A1
            End Sub

            ''' <summary>
            ''' File counterpart of SaveUndo; the field order must match Open exactly, including
            ''' Rango written twice.
            ''' </summary>
            Protected Friend Sub Save(ByVal Archivo As Integer)
                '-------------------------------
                'Nombre de Objeto (Paleta)     /
                GuardaSTR(Archivo, Desc)      '/
                GuardaSTR(Archivo, Nom)       '/
                GuardaSTR(Archivo, FRM)       '/
                GuardaSTR(Archivo, ID)        '/
                FilePut(Archivo, Lf)          'Posicion en X del Mouse
                FilePut(Archivo, Tp)          'Posicion en Y del Mouse
                FilePut(Archivo, TipRan)
                FilePut(Archivo, Vis)
                FilePut(Archivo, NumRan)
                FilePut(Archivo, Rango)
                FilePut(Archivo, Rango)
                GuardaFuente(Archivo, Fuen)
                FilePut(Archivo, MaxESC)
                FilePut(Archivo, MinESC)
                GuardaSTR(Archivo, TagExt)
                GuardaSTR(Archivo, ColRelleno.ToString)
            End Sub
            ''' <summary>
            ''' Mirror of Save; reading Rango twice keeps the file position aligned with the
            ''' duplicate write.
            ''' </summary>
            Protected Friend Sub Open(ByVal Archivo As Integer)
                'Otros Datos Claves Para el Objeto
                Desc = LeerSTR(Archivo)       '/
                Nom = LeerSTR(Archivo)        '/
                FRM = LeerSTR(Archivo)        '/
                ID = LeerSTR(Archivo)         '/
                FileGet(Archivo, Lf)          'Posicion en X del Mouse
                FileGet(Archivo, Tp)          'Posicion en Y del Mouse
                BorPal.Left = Lf
                BorPal.Top = Tp
                Dim An1 As Integer
                FileGet(Archivo, An1)
                TipRan = An1
                FileGet(Archivo, Vis)
                FileGet(Archivo, NumRan)
                ReDim Rango(NumRan)
                FileGet(Archivo, Rango)
                FileGet(Archivo, Rango)
                Fuen = LeerFuente(Archivo)
                'Color de Relleno
                FileGet(Archivo, MaxESC)
                FileGet(Archivo, MinESC)
                TagExt = LeerSTR(Archivo)
                Dim StrCol As String = LeerSTR(Archivo)
                ColRelleno = Str2Color(StrCol)
                If Not IsNothing(BroFONDO) Then
                    BroFONDO.Dispose()
                End If
                BroFONDO = New HatchBrush(HatchStyle.BackwardDiagonal, Color.White, ColRelleno)
                '//- Pongo Rango en Verdadero para Redibujar
                Dim A1 As Boolean = Vis
                Vis = True 'Redibujar
                Redibujar()
                Vis = A1
            End Sub
        End Class
        ''' <summary>
        ''' Holds a layer's Circulo objects in an array whose element IDs equal their indexes.
        ''' </summary>
        Public Class ColeccionCirculos
            Protected ACirculos() As Circulo
            Protected Friend Cap As Capa
            ''' <summary>
            ''' Returns the last valid index, not the number of items: 3 items give 2, and an empty
            ''' array or Nothing gives -1, so callers loop For 0 To Count.
            ''' </summary>
            Public ReadOnly Property Count() As Integer
                Get
                    If Not ACirculos Is Nothing Then
                        Return ACirculos.Length - 1
                    Else
                        Return -1
                    End If
                End Get
            End Property
            ''' <summary>
            ''' Appends the item and sets its ID to its slot. On the empty array made by New,
            ''' GetUpperBound is -1, so the item lands in slot 0. Returns the new item's index.
            ''' </summary>
            Public Function Add(ByVal Cir As Circulo) As Integer
                If ACirculos Is Nothing Then
                    ReDim ACirculos(0)
                    ACirculos(0) = Cir
                    ACirculos(0).ID = 0
                Else
                    Dim Limite As Integer = ACirculos.GetUpperBound(0)
                    ReDim Preserve ACirculos(Limite + 1)
                    ACirculos(Limite + 1) = Cir
                    ACirculos(Limite + 1).ID = Limite + 1
                End If
                Return Count
            End Function
            ''' <summary>
            ''' Drops the references without disposing the Circulo objects; Dispose releases them.
            ''' </summary>
            Public Sub Clear()
                If Not ACirculos Is Nothing Then
                    Array.Clear(ACirculos, 0, ACirculos.Length)
                    ACirculos = Nothing
                End If
            End Sub
            ''' <summary>
            ''' Resizes while keeping existing elements; Total is the new last index, so
            ''' Dimensionar(9) gives 10 slots, and any value below -1 becomes -1, an empty array.
            ''' </summary>
            Public Sub Dimensionar(ByVal Total As Long)
                If Total < -1 Then
                    Total = -1
                End If
                ReDim Preserve ACirculos(CInt(Total))
            End Sub
            ''' <summary>
            ''' Positional access; an out-of-range index throws from GetValue/SetValue, and the
            ''' setter does not update the item's ID.
            ''' </summary>
            Default Public Property Item(ByVal Index As Long) As Circulo
                Get
                    Dim Valor As Circulo
                    Valor = ACirculos.GetValue(Index)
                    Return Valor
                End Get
                Set(ByVal value As Circulo)
                    ACirculos.SetValue(value, Index)
                End Set
            End Property
            ''' <summary>
            ''' Linear search by ID; the getter returns Nothing when no item matches, and the setter
            ''' then does nothing.
            ''' </summary>
            Public Property ItemID(ByVal IDBusca As Integer) As Circulo
                Get
                    If Not IsNothing(ACirculos) Then
                        For II = 0 To ACirculos.Length - 1
                            If ACirculos(II).ID = IDBusca Then
                                Return ACirculos(II)
                            End If
                        Next II
                    End If
                    Return Nothing
                End Get
                Set(ByVal value As Circulo)
                    If Not IsNothing(ACirculos) Then
                        For II = 0 To ACirculos.Length - 1
                            If ACirculos(II).ID = IDBusca Then
                                ACirculos(II) = value
                                Return
                            End If
                        Next II
                    End If
                End Set
            End Property
            ''' <summary>
            ''' Finds the element by reference, disposes it, shifts later elements left while
            ''' renumbering their IDs, and shrinks the array by one. Example: removing the first of
            ''' three leaves two items with IDs 0 and 1. Removing the only item sets ACirculos to
            ''' Nothing, and an object not in the array is ignored.
            ''' </summary>
            Public Sub Remove(ByRef Value As Circulo)
                Dim Coinc As Integer = -1
                'Reviso si es Nulo
                If Not IsNothing(ACirculos) Then
                    If Not IsNothing(Value) Then
                        For II = 0 To ACirculos.Length - 1
                            If ACirculos(II) Is Value Then
                                Coinc = II
                                Exit For
                            End If
                        Next II
                        '- Elimino
                        If Coinc >= 0 Then
                            ACirculos(Coinc).Dispose()
                            ACirculos(Coinc) = Nothing
                            For II = Coinc To ACirculos.Length - 2
                                ACirculos(II) = ACirculos(II + 1)
                                ACirculos(II).ID = II
                            Next
                            ACirculos(ACirculos.Length - 1) = Nothing
                            If ACirculos.Length - 2 >= 0 Then
                                ReDim Preserve ACirculos(ACirculos.Length - 2)
                            Else
                                ACirculos = Nothing
                            End If
                        End If
                    End If
                End If
            End Sub
            ''' <summary>
            ''' Same compaction as Remove but by position; an out-of-range index is ignored.
            ''' </summary>
            Public Sub RemoveAt(ByVal Index As Integer)
                'Reviso si es Nulo
                If Not IsNothing(ACirculos) Then
                    If Index >= 0 AndAlso Index <= ACirculos.Length - 1 Then
                        ACirculos(Index).Dispose()
                        ACirculos(Index) = Nothing
                        For II = Index To ACirculos.Length - 2
                            ACirculos(II) = ACirculos(II + 1)
                            ACirculos(II).ID = II
                        Next
                        ACirculos(ACirculos.Length - 1) = Nothing
                        If ACirculos.Length - 2 >= 0 Then
                            ReDim Preserve ACirculos(ACirculos.Length - 2)
                        Else
                            ACirculos = Nothing
                        End If
                    End If
                End If
            End Sub
            ''' <summary>
            ''' Redraws each item and counts it into the layer's ConObjs, so the progress fraction
            ''' ConObjs/(ToTObjs+1) accumulates across the layer. Progress is sent only after it
            ''' grows more than 0.05 since the last report in this call. Stops early on CancelRedraw
            ''' or a held Escape key.
            ''' </summary>
            Public Sub Redibujar()
                Dim Sta As Long = 0
                Dim KK As Single, KKOLD As Single
                For Sta = 0 To Count
                    ACirculos(Sta).Redibujar()
                    CronosActual(False)
                    Cap.ConObjs += 1
                    KK = Cap.ConObjs / (Cap.ToTObjs + 1)
                    If KK - KKOLD > 0.05 Then
                        EnviarAvance(KK)
                        KKOLD = KK
                    End If
                    If CancelRedraw OrElse KeyStatus(Keys.Escape) Then
                        Exit For
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Disposes each element, then drops the array.
            ''' </summary>
            Public Sub Dispose()
                For II = 0 To Count
                    ACirculos(II).Dispose()
                Next
                ACirculos = Nothing
            End Sub
            ''' <summary>
            ''' Writes Count (the last index, not the number of items), then each element's own
            ''' record; Open uses that index to size the array.
            ''' </summary>
            Protected Friend Sub Save(ByVal Archivo As Integer)
                If Not IsNothing(Cap) Then
                    EnviarMensaje(Cap.Nombre & My.Resources.ContRes.ContSAIGTxt22)
                End If
                Dim ConObj As Integer = Count ' () Total Objetos
                Dim II As Integer, KK As Single
                FilePut(Archivo, ConObj) 'numero de Elementos de la capa
                KK = 0
                For II = 0 To ConObj
                    ' Example: with 100 items ConObj is 99, so progress is sent at II=3 (0.03),
                    ' then at II=6, and so on in 2.5% steps.
                    If II / (ConObj + 1) - KK > 0.025 Then
                        KK = II / (ConObj + 1)
                        EnviarAvance(KK)
                    End If

                    ACirculos(II).Save(Archivo)
                Next
            End Sub
            ''' <summary>
            ''' Reads the last index written by Save and, when the layer has no Shape, sizes the
            ''' array to it. Empty slots get a new Circulo built with an origin point and 0.001, and
            ''' every slot gets Cap as its parent. Cap must be set before the call.
            ''' </summary>
            Protected Friend Sub Open(ByVal Archivo As Integer)
                Dim VT As New PointF(0, 0)
                If Not Cap.Ocultar Then
                    EnviarMensaje(Cap.Nombre & My.Resources.ContRes.ContSAIGTxt22)
                End If
                Dim ConObj As Integer, II As Integer
                Dim KKOLD As Single, KK As Single
                Dim Punt As New PointF
                'Cargando Pol
                FileGet(Archivo, ConObj) 'numero de Elementos de la capa
                If IsNothing(Cap.Shape) Then
                    Me.Dimensionar(ConObj)
                End If
                '-- Dimensiono y Leo Poligonales
                For II = 0 To ACirculos.Length - 1
                    KK = II / (ConObj + 1)
                    If KK - KKOLD > 0.025 Then
                        KKOLD = KK
                        EnviarAvance(KKOLD)
                    End If
                    If IsNothing(ACirculos(II)) Then
                        ACirculos(II) = New Circulo(Cap, II, Punt, 0.001)
                    End If
                    ACirculos(II).CapaPadre = Cap
                    ' Slots past the saved last index can exist when the array was not resized
                    ' here; they are kept but not read from the file.
                    If II <= ConObj Then
                        ACirculos(II).Open(Archivo)
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Starts with a zero-length array, so Count is -1.
            ''' </summary>
            Public Sub New(ByVal CapObj As Capa)
                Cap = CapObj
                ReDim ACirculos(-1)
            End Sub
        End Class
        Partial Public Class ColeccionPoliLineas
            ''' <summary>
            ''' Polyline storage with the same rules as ColeccionCirculos: the ID equals the array
            ''' index and Count is the last index.
            ''' </summary>
            Protected APoliLineas() As PoliLinea
            Protected Friend Cap As Capa
            Public Sub New(ByVal CapObj As Capa)
                Cap = CapObj
                ReDim APoliLineas(-1)
            End Sub
            Public ReadOnly Property Count() As Integer
                Get
                    If Not APoliLineas Is Nothing Then
                        Return APoliLineas.Length - 1
                    Else
                        Return -1
                    End If
                End Get
            End Property
            ''' <summary>
            ''' Only the reference is stored even though Pol is passed ByRef; its ID is set to its
            ''' slot, and the new index is returned.
            ''' </summary>
            Public Function Add(ByRef Pol As PoliLinea) As Integer
                If APoliLineas Is Nothing Then
                    ReDim APoliLineas(0)
                    APoliLineas(0) = Pol
                    APoliLineas(0).ID = 0
                Else
                    Dim Limite As Integer = APoliLineas.GetUpperBound(0)
                    ReDim Preserve APoliLineas(Limite + 1)
                    APoliLineas(Limite + 1) = Pol
                    APoliLineas(Limite + 1).ID = Limite + 1
                End If
                Return Count
            End Function
            Public Sub Clear()
                If Not APoliLineas Is Nothing Then
                    Array.Clear(APoliLineas, 0, APoliLineas.Length)
                    APoliLineas = Nothing
                End If
            End Sub
            ''' <summary>
            ''' Total is the new last index; any value below -1 gives an empty array, and existing
            ''' elements are kept.
            ''' </summary>
            Public Sub Dimensionar(ByVal Total As Long)
                If Total < -1 Then
                    Total = -1
                End If
                ReDim Preserve APoliLineas(CInt(Total))
            End Sub
            ''' <summary>
            ''' Positional access; an out-of-range index throws from GetValue/SetValue.
            ''' </summary>
            Default Public Property Item(ByVal Index As Long) As PoliLinea
                Get
                    Dim Valor As PoliLinea
                    Valor = APoliLineas.GetValue(Index)
                    Return Valor
                End Get
                Set(ByVal value As PoliLinea)
                    APoliLineas.SetValue(value, Index)
                End Set
            End Property
        End Class

    End Class


End Class
