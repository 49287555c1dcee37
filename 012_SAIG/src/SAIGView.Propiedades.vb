Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Math

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

    'Atributo: Picturebox en el cual se realiza el dibujo de la información
    'Atributo:Atributos utilizados para el dibujo
    'Atributo:Marca los textos que se colocan sobre la imagen
    'Atributo: Cursor Vacio
    'Atributo: Cursor de zoom dinámico
    'Atributo: Cursor utilizado para mover áreas
    'Atributo: identifica cuando un comando está activo o se hace un nuevo comando
    'Atributo: Indica si una ventana fue definida previamente
    'Atributo: Indica Cambio en alguna propiedad crítica
    'Atributo: Indica que el mouse está activo (tiene un control asociado)
    'Atributo: Factor de escala mínimo
    'Atributo: Factor de escala máximo
    'Atributo: Vista en reducción
    'Atributo: Última zona definida para el graficador

    'Atributos utilizados para el Buffer
    'Atributo.Mantiene la ultima imagen generada por el sistema gráfico
    'Atributo.Mantiene la ultima imagen del mouse para restaurarlo en la pantalla
    'Atributo.Mantiene la posición del mouse en la última actualización
    'Atributo.Mantiene la posición del mouse en la última actualización
    'Atributo.Mantiene el ancho del CurMir
    'Atributo.Mantiene el alto del Gráfico
    'Atributo.Mantiene el ancho del Gráfico
    'Atributo.Mantiene el alto de la imagen
    'Atributo.Mantiene el ancho de la imagen
    'Atributo.Línea de comando grafica
    'Atributo.Mantiene la posición en X de la última posición del mouse el primer click
    'Atributo.Mantiene la posición en Y de la última posición del mouse el primer click
    'Atributo.Mantiene el punto para el cálculo de gradiente o distancia
    'Atributo: Activa el punto de cálculo o distancia

    'Atributos de configuración
    'Atributo:Define la escala grafica de trabajo
    'Atributo: Contenedor para las variables que se crearán en tiempo de diseño
    'Atributo: Cantidad de variables que se crearán en tiempo ejecución
    Public Shared Property BuscarLocal() As Boolean
        Get
            Return _BuscarLocal
        End Get
        Set(ByVal value As Boolean)
            _BuscarLocal = value
        End Set
    End Property

#Region "Listado de Eventos del Sistema"
#End Region

#Region "Funciones y Procedimientos Locales"
    Private Sub DibujarDistancia()
        Dim T As New ImageAttributes, Area As Rectangle, CoordX As Single, CoordY As Single
        ' The rectangle's corner is the smaller of the click point and the mouse point on each
        ' axis, so it works for a drag in any direction.
        Dim DisX As Integer = XBase - LastMousePosX
        CoordX = XBase
        If DisX > 0 Then CoordX = LastMousePosX
        DisX = Abs(DisX)
        Dim DisY As Integer = YBase - LastMousePosY
        CoordY = YBase
        If DisY > 0 Then CoordY = LastMousePosY
        DisY = Abs(DisY)
        ' A drag that ends on the click point itself gives an empty bounding rectangle, and the
        ' screen is left as it was.
        If DisX = 0 And DisY = 0 Then Exit Sub
        Area = New Rectangle(CoordX, CoordY, DisX, DisY)
        If Not (ImaResp Is Nothing) Then
            ' Repainting the stored image first erases the previous measuring line before the new
            ' one is drawn.
            Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
        End If
        Graficos.DrawLine(PenCur, XBase, YBase, LastMousePosX, LastMousePosY)
        'Dibujamos los círculos al deinicio de la línea
        Graficos.DrawEllipse(PenCur, XBase - 2, YBase - 2, 4, 4)
        Graficos.DrawEllipse(PenCur, LastMousePosX - 2, LastMousePosY - 2, 4, 4)
        Dim DisP As Double
        ' The distance treats map coordinates as degrees and converts them at 111,120 m per
        ' degree. Dib2GeoX takes the pixel X first and Dib2GeoY takes the pixel Y first. The
        ' second argument is the other axis.
        DisP = (Dib2GeoX(XBase, YBase) - Dib2GeoX(LastMousePosX, LastMousePosY)) ^ 2
        DisP += (Dib2GeoY(YBase, XBase) - Dib2GeoY(LastMousePosY, LastMousePosX)) ^ 2
        DisP = DisP ^ 0.5
        Dim DisStr As String
        ' Below 0.1 degree (about 11,112 m) the distance is shown in whole meters. Example: 0.05
        ' gives 5556 m. Above that it is shown in kilometers, truncated to one decimal. Example:
        ' 0.25 gives Fix(277.8) / 10 = 27.7 Km.
        If DisP < 0.1 Then
            DisStr = Fix(DisP * 111120) & " m"
        Else
            DisStr = (Fix(DisP * 1111.2) / 10) & " Km"
        End If

        Dim DibLab As SizeF, AnguloV As Single, DistV As Double
        DibLab = Graficos.MeasureString(DisStr, Me.pbAreaGraf.Font)
        ' The label is centred halfway along the line. DistV is half the pixel length of the line,
        ' and the angle gives the direction from the first click.
        AnguloV = CalAngulo(New PointF(XBase, YBase), New PointF(LastMousePosX, LastMousePosY))
        DistV = (XBase - LastMousePosX) ^ 2
        DistV += (YBase - LastMousePosY) ^ 2
        DistV = DistV ^ 0.5 / 2
        Dim Rec As Rectangle
        Rec.X = XBase + DistV * Cos(AnguloV) - DibLab.Width / 2
        Rec.Y = YBase + DistV * Sin(AnguloV) - DibLab.Height / 2
        Rec.Width = DibLab.Width
        Rec.Height = DibLab.Height
        ' The label is filled with the background colour so the line and the map underneath do not
        ' run through the text.
        Using FondoBrush As New SolidBrush(Me.pbAreaGraf.BackColor)
            Graficos.FillRectangle(FondoBrush, Rec)
        End Using
        Graficos.DrawString(DisStr, Me.pbAreaGraf.Font, Brushes.Black, Rec.X, Rec.Y)

        ' The dirty rectangle is grown by the pen width plus 20 pixels on each side. This covers
        ' the end circles and the stroke along the edges.
        Area.X = Area.X - (PenCur.Width + 20)
        Area.Y = Area.Y - (PenCur.Width + 20)
        Area.Width = Area.Width + 2 * (PenCur.Width + 20)
        Area.Height = Area.Height + 2 * (PenCur.Width + 20)
        ' The previous area is invalidated before UltArea is replaced, so the old line is
        ' repainted away along with the new one.
        Me.pbAreaGraf.Invalidate(UltArea)
        Me.pbAreaGraf.Invalidate(Area)
        UltArea = Area 'Se define la nueva área a redibujar
        DibPunCal()
        Me.pbAreaGraf.Update()
    End Sub

    ''' <summary>
    ''' Moves the crosshair cursor. X and Y are the previous position. A vertical strip at X and a
    ''' horizontal strip at Y are restored from the stored image, then the crosshair is drawn at
    ''' LastMousePosX, LastMousePosY.
    ''' </summary>
    Private Sub RefrescarVentana(ByVal X As Integer, ByVal Y As Integer)
        ' Nothing is drawn until EditMouse is set.
        If Not EditMouse Then Exit Sub
        Dim Areatmp As Rectangle
        Dim Area1, Area2 As Rectangle
        Dim Tolerancia As Integer = 5

        ' Each strip is 2 * (5 + pen width) pixels thick. Example: a 1-pixel pen gives a 12-pixel
        ' strip centred on the old line.
        Area1.X = X - (Tolerancia + PenCur.Width)
        Area1.Width = 2 * (Tolerancia + PenCur.Width)
        Area1.Y = 0
        Area1.Height = AltoGraf

        Area2.X = 0
        Area2.Width = AnchoGraf
        Area2.Y = Y - (Tolerancia + PenCur.Width)
        Area2.Height = 2 * (Tolerancia + PenCur.Width)

        If Not (ImaResp Is Nothing) Then
            Graficos.DrawImage(ImaResp, Area1, Area1, GraphicsUnit.Pixel)
            Graficos.DrawImage(ImaResp, Area2, Area2, GraphicsUnit.Pixel)
            Areatmp = New Rectangle(X - CurMir, Y - CurMir, 2 * CurMir, 2 * CurMir)
            Graficos.DrawImage(ImaResp, Areatmp, Areatmp, GraphicsUnit.Pixel)
            Me.pbAreaGraf.Invalidate(Areatmp)
        Else
            ' With no stored image there is nothing to restore from, so the whole surface is
            ' cleared to the background colour.
            Graficos.Clear(Me.pbAreaGraf.BackColor)
        End If
        Areatmp = New Rectangle(LastMousePosX - CurMir / 2, LastMousePosY - CurMir / 2, CurMir, CurMir)
        'Dibujamos el cuadro al redor del mouse
        Graficos.DrawRectangle(PenCur, Areatmp)
        'Dibujamos la línea Horizontal del mouse
        Graficos.DrawLine(PenCur, 0, LastMousePosY, AnchoGraf, LastMousePosY)
        'Dibujamos la línea Vertical del mouse
        Graficos.DrawLine(PenCur, LastMousePosX, 0, LastMousePosX, AltoGraf)
        'Actualizamos la nueva posición del mouse
        Me.pbAreaGraf.Invalidate(Area1)
        Me.pbAreaGraf.Invalidate(Area2)

        ' The strips at the new position are invalidated too, so the freshly drawn crosshair
        ' reaches the screen.
        Areatmp.X = LastMousePosX - (Tolerancia + PenCur.Width)
        Areatmp.Width = 2 * (Tolerancia + PenCur.Width)
        Areatmp.Y = 0
        Areatmp.Height = AltoGraf
        Me.pbAreaGraf.Invalidate(Areatmp)

        Areatmp.X = 0
        Areatmp.Width = AnchoGraf
        Areatmp.Y = LastMousePosY - (Tolerancia + PenCur.Width)
        Areatmp.Height = 2 * (Tolerancia + PenCur.Width)

        DibPunCal()
        Me.pbAreaGraf.Invalidate(Areatmp)
        Me.pbAreaGraf.Update()
    End Sub

    ''' <summary>
    ''' Replaces every occurrence of Key with Sal. By default a comma becomes a decimal point. Each
    ''' match removes one character only, so Key is expected to be a single character. The search
    ''' restarts from the beginning each time, so Sal must not contain Key.
    ''' </summary>
    Protected Shared Function BUSCAREEMPLAZA(ByVal Cadena As String, Optional ByVal Key As String = ",", Optional ByVal Sal As String = ".") As String
        Dim P As Long
        P = InStr(1, Cadena, Key)
        Do While P > 0
            Cadena = Mid(Cadena, 1, P - 1) & Sal & Mid(Cadena, P + 1)
            P = InStr(1, Cadena, Key)
        Loop
        BUSCAREEMPLAZA = Cadena
    End Function

    Private Shared au As Single
    ''' <summary>
    ''' Refreshes the drawing area at most once per second unless RedAhora is True. DoEvents lets
    ''' pending input and paint messages run during long drawing loops.
    ''' </summary>
    Protected Shared Sub CronosActual(Optional ByVal RedAhora As Boolean = False)

        If DateAndTime.Timer - au > 1 Or DateAndTime.Timer < au Or RedAhora Then
            AreaPlano.Refresh()
            Application.DoEvents()
            au = DateAndTime.Timer
        End If

    End Sub
#End Region

#Region "Propiedadades, Métodos y Eventos de la Clase/Control/Componente"
    'Retorna la Grilla Activa
    <SRCategory("CatVisual")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt1")>
    <SRDescription("ProGriTxt2")>
    Public ReadOnly Property GrillaActiva() As Grilla
        Get
            For V As Integer = 0 To Grillas.Count
                If Grillas(V).Visible Then
                    GrillaActiva = Grillas(V)
                    Exit Property
                End If
            Next
            GrillaActiva = Nothing
        End Get
    End Property
    'Retorna o Define el color del fondo
    <SRCategory("CatVisual")>
    <Browsable(True)>
    <SRDisplayName("ProGriTxt3")>
    <SRDescription("ProGriTxt4")>
    Public Property BackColorPlano() As Color
        Get
            BackColorPlano = pbAreaGraf.BackColor
        End Get
        Set(ByVal Valor As Color)
            pbAreaGraf.BackColor = Valor
            ' CamCONF marks a change to a setting that Cambios reports.
            CamCONF = True
            ' A colour key whose low and high bounds are both the background colour makes exactly
            ' that colour transparent when an image is drawn with attr.
            attr.SetColorKey(pbAreaGraf.BackColor, pbAreaGraf.BackColor)
        End Set
    End Property
    ' Atributo: Saca el arbol de GeoEstructuras
    <SRCategory("CatVisual")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt5")>
    <SRDescription("ProGriTxt6")>
    Public ReadOnly Property CapaEst As AsocArbol
        Get
            CapaEst = AgruOBJS
        End Get
    End Property
    ' Atributo: Define la cantidad de propiedades a crear
    <SRCategory("CatVisual")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt7")>
    <SRDescription("ProGriTxt8")>
    Public ReadOnly Property TotalArbol() As Integer
        Get
            TotalArbol = ConGrup
        End Get
    End Property
    ' Atributo: Retorna o establece las coordenadas del punto de cálculo
    <SRCategory("CatVisual")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt9")>
    <SRDescription("ProGriTxt10")>
    Public Property PuntoCalculo() As PointF
        Get
            PuntoCalculo = PCal
        End Get
        Set(ByVal Valor As PointF)
            PCal = Valor
            CamCONF = True
        End Set
    End Property

    ' Atributo: Activa el punto de cálculo
    <SRCategory("CatVisual")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt11")>
    <SRDescription("ProGriTxt12")>
    Public Property ActivarPunto() As Boolean
        Get
            ActivarPunto = ActPCal
        End Get
        Set(ByVal Valor As Boolean)
            ActPCal = Valor
        End Set
    End Property

    'Imagen a la cual se le copia el área
    <SRCategory("General")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt13")>
    <SRDescription("ProGriTxt14")>
    Public Property Picture(Optional PalVisibles As Boolean = True) As Image
        Get
            Dim bpt As Pen = New Pen(Color.White, 1)
            Dim Img As Image
            If IsNothing(ImaResp) Then
                Img = AreaPlano.Image.Clone
            Else
                Img = ImaResp.Clone
            End If
            Dim Grl As Grilla
            ' A 24-bit bitmap has no alpha, so it is cleared to the background colour before the
            ' map is copied in.
            Dim ImaRes As Image = New Bitmap(Img.Width, Img.Height, PixelFormat.Format24bppRgb)
            Dim Grap As Graphics = Graphics.FromImage(ImaRes)
            Dim Area, Area2 As Rectangle

            Grap.Clear(pbAreaGraf.BackColor)
            Grap.DrawImage(Img, 0, 0)

            bpt.Color = Color.FromArgb(200, 200, 200)
            bpt.Color = Color.White
            If PalVisibles Then
                Grl = GrillaActiva
                If Not IsNothing(Grl) Then
                    Area.X = Grl.GrillPal.Left
                    Area.Y = Grl.GrillPal.Top
                    Area.Height = Grl.GrillPal.Height
                    Area.Width = Grl.GrillPal.Width
                    Area2.X = 0
                    Area2.Y = 0
                    Area2.Height = Area.Height
                    Area2.Width = Area.Width
                    Grap.DrawImage(Grl.GrillPal.Imagen, Area, Area2, GraphicsUnit.Pixel)
                    Grap.DrawRectangle(Pens.Black, Area)
                End If
                For I As Integer = 0 To Capas.Count
                    If Capas(I).PalCOLOR.Visible Then
                        Area.X = Capas(I).PalCOLOR.Left
                        Area.Y = Capas(I).PalCOLOR.Top
                        Area.Height = Capas(I).PalCOLOR.Height
                        Area.Width = Capas(I).PalCOLOR.Width
                        Area2.X = 0
                        Area2.Y = 0
                        Area2.Height = Area.Height
                        Area2.Width = Area.Width
                        Grap.DrawImage(Capas(I).PalCOLOR.Imagen, Area, Area2, GraphicsUnit.Pixel)
                        Grap.DrawRectangle(Pens.Black, Area)
                    End If
                Next
            End If
            Grap.Dispose()
            Img.Dispose()
            bpt.Dispose()
            Return ImaRes
        End Get
        Set(ByVal Valor As Image)
            ' When PalVisibles is False, every layer and grid legend is hidden before the image is
            ' drawn.
            If Not PalVisibles Then
                For I As Integer = 0 To Capas.Count
                    Capas(I).PalCOLOR.Visible = YesNo.No
                    Capas(I).PalESCALA.Visible = YesNo.No
                Next
                For I As Integer = 0 To Grillas.Count
                    Grillas(I).Paleta.Visible = YesNo.No
                Next
            End If
            ' The image is drawn onto the drawing surface at the origin, without scaling.
            Graficos.DrawImage(Valor, New PointF(0, 0))
            Me.pbAreaGraf.Refresh()
        End Set
    End Property
    ' Atributo: Define la marca de agua
    <SRCategory("General")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt15")>
    <SRDescription("ProGriTxt16")>
    Public Property WaterMark() As String
        Get
            WaterMark = strWatMark
        End Get
        Set(ByVal Valor As String)
            strWatMark = Valor
        End Set
    End Property

    'Imagen Compuesta
    'Cuando se utiliza este valor el valor de las imagenes de los servidores no es exportado
    'Devuelve la imagen contenida en el componente
    <SRCategory("General")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt14")>
    <SRDescription("ProGriTxt15")>
    Public ReadOnly Property Imagen(Optional EXPAer As Boolean = True, Optional DibPunCAL As Boolean = True) As Image
        Get
            Dim bpt As Pen = New Pen(Color.White, 1)
            Dim Img As Image
            Dim psb As New SolidBrush(Color.Red)
            If Not IsNothing(VistaAerea) Then
                ' The overview is given the current visible extent before its image is copied into
                ' the export.
                VistaAerea.DibAreaVis(Dib2GeoX(0, AltoGraf), Dib2GeoY(AltoGraf, 0), Dib2GeoX(AnchoGraf, 0), Dib2GeoY(0, AnchoGraf), False)
            End If
            If IsNothing(ImaResp) Then
                Img = AreaPlano.Image.Clone
            Else
                Img = ImaResp.Clone
            End If
            Dim ImaRes As Image = New Bitmap(Me.Width, Me.Height, PixelFormat.Format24bppRgb)
            RedCoord(ImaRes)
            Dim Grl As Grilla
            Dim Grap As Graphics = Graphics.FromImage(ImaRes)
            Dim Area, Area2 As Rectangle

            Grap.DrawImage(Img, pbAreaGraf.Left, pbAreaGraf.Top)
            bpt.Color = Color.FromArgb(200, 200, 200)
            ' A light grey border marks the edge of the map inside the exported image.
            Grap.DrawRectangle(bpt, pbAreaGraf.Left, pbAreaGraf.Top, Img.Width, Img.Height)
            bpt.Color = Color.White
            Grl = GrillaActiva()
            If Not IsNothing(Grl) Then
                Area.X = Grl.GrillPal.Left + pbAreaGraf.Left
                Area.Y = Grl.GrillPal.Top + pbAreaGraf.Top
                Area.Height = Grl.GrillPal.Height
                Area.Width = Grl.GrillPal.Width
                Area2.X = 0
                Area2.Y = 0
                Area2.Height = Area.Height
                Area2.Width = Area.Width
                Grap.DrawImage(Grl.GrillPal.Imagen, Area, Area2, GraphicsUnit.Pixel)
                Grap.DrawRectangle(Pens.Black, Area)
            End If
            For I As Integer = 0 To Capas.Count
                If Capas(I).PalCOLOR.Visible Then
                    Area.X = Capas(I).PalCOLOR.Left + pbAreaGraf.Left
                    Area.Y = Capas(I).PalCOLOR.Top + pbAreaGraf.Top
                    Area.Height = Capas(I).PalCOLOR.Height
                    Area.Width = Capas(I).PalCOLOR.Width
                    Area2.X = 0
                    Area2.Y = 0
                    Area2.Height = Area.Height
                    Area2.Width = Area.Width
                    Grap.DrawImage(Capas(I).PalCOLOR.Imagen, Area, Area2, GraphicsUnit.Pixel)
                    Grap.DrawRectangle(Pens.Black, Area)
                End If
                If Capas(I).PalESCALA.Visible Then
                    Area.X = Capas(I).PalESCALA.Left + pbAreaGraf.Left
                    Area.Y = Capas(I).PalESCALA.Top + pbAreaGraf.Top
                    Area.Height = Capas(I).PalESCALA.Height
                    Area.Width = Capas(I).PalESCALA.Width
                    Area2.X = 0
                    Area2.Y = 0
                    Area2.Height = Area.Height
                    Area2.Width = Area.Width
                    Grap.DrawImage(Capas(I).PalESCALA.Imagen, Area, Area2, GraphicsUnit.Pixel)
                    Grap.DrawRectangle(Pens.Black, Area)
                End If
            Next
            If EXPAer And Not IsNothing(VistaAerea) Then
                ' The inset takes one third of the export's shorter side and keeps the overview's
                ' aspect ratio. Example: a 900x600 export gets an inset 200 high, so a 300x150
                ' overview becomes 300 / (150 / 200) = 400 wide.
                If ImaRes.Width > ImaRes.Height Then
                    Area.Height = ImaRes.Height / 3
                    ' The size is checked first because a zero inset size would be used as a
                    ' divisor.
                    If Area.Height > 0 Then
                        Area.Width = VistaAerea.Imagen.Width / (VistaAerea.Imagen.Height / Area.Height)
                    Else
                        Area.Width = 0
                    End If
                Else
                    Area.Width = ImaRes.Width / 3
                    If Area.Width > 0 Then
                        Area.Height = VistaAerea.Imagen.Height / (VistaAerea.Imagen.Width / Area.Width)
                    Else
                        Area.Height = 0
                    End If
                End If
                ' The inset sits at the top right, 5 pixels inside the map edge.
                Area.X = ImaRes.Width - Area.Width - pbAreaGraf.Left - 5
                Area.Y = pbAreaGraf.Top + 5
                Grap.DrawImage(VistaAerea.Imagen, Area)
                Grap.DrawRectangle(Pens.Black, Area)
            End If
            'Generamos la marca de agua
            Dim WaterFont As New Font("Arial", 12, FontStyle.Bold)
            Dim drawBrush As New SolidBrush(Color.Silver)
            Dim DibLab As SizeF, TextoWater As String = strWatMark
            DibLab = Grap.MeasureString(TextoWater, WaterFont)
            ' The watermark sits at the bottom of the export, aligned with the left edge of the
            ' map.
            Grap.DrawString(TextoWater, WaterFont, drawBrush, pbAreaGraf.Left, ImaRes.Height - DibLab.Height)
            'Generamos el Punto de Cálculo
            If DibPunCAL Then
                Dim DibX As Single
                Dim DibY As Single
                ' The calculation point is converted from map to pixel coordinates and then
                ' shifted by the picture box offset. It is drawn as a 4-pixel red dot with a white
                ' outline.
                DibX = Geo2DibX(PCal.X, PCal.Y)
                DibY = Geo2DibY(PCal.Y, PCal.X)

                DibX += pbAreaGraf.Left
                DibY += pbAreaGraf.Top

                Grap.FillEllipse(psb, DibX - 2, DibY - 2, 4, 4)
                Grap.DrawEllipse(bpt, DibX - 2, DibY - 2, 4, 4)
            End If
            ' The local drawing objects are disposed. The returned bitmap stays with the
            ' caller.
            bpt.Dispose()
            psb.Dispose()
            WaterFont.Dispose()
            drawBrush.Dispose()
            Grap.Dispose()
            Img.Dispose()
            Return ImaRes
        End Get
    End Property
#End Region

#Region "Miembros y Propiedades del Graficador de Mapas Temáticos"
    'Retorna o Define la escala de trabajo del componente
    <SRCategory("General")>
    <Browsable(True)>
    <SRDisplayName("ProGriTxt17")>
    <SRDescription("ProGriTxt18")>
    Public Property EscalaPlano() As EscPlano
        Get
            EscalaPlano = TipEsc
        End Get
        Set(ByVal Valor As EscPlano)
            TipEsc = Valor
            CamCONF = True
        End Set
    End Property
    'General
    'Retorna la máxima resolución que el componente puede alcanzar en el sistema
    <SRCategory("General")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt19")>
    <SRDescription("ProGriTxt20")>
    Public Property ZoomMaximo() As Single
        Get
            ZoomMaximo = ZMax
        End Get
        Set(ByVal Valor As Single)
            ZMax = Valor
            CamCONF = True
        End Set
    End Property
    'Retorna la mínima resolución que el componente puede alcanzar en el sistema
    <SRCategory("General")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt21")>
    <SRDescription("ProGriTxt22")>
    Public Property ZoomMinimo() As Single
        Get
            ZoomMinimo = ZMin
        End Get
        Set(ByVal Valor As Single)
            ZMin = Valor
            CamCONF = True
        End Set
    End Property
    'Retorna la coordenada en X Minima del área visible del mapa
    <SRCategory("General")>
    <Browsable(True)>
    <SRDisplayName("ProGriTxt23")>
    <SRDescription("ProGriTxt24")>
    Public ReadOnly Property MinX() As Single
        Get
            MinX = Dib2GeoX(0, 0)
        End Get
    End Property
    'Retorna la coordenada en Y Minima del área visible del mapa
    <SRCategory("General")>
    <Browsable(True)>
    <SRDisplayName("ProGriTxt25")>
    <SRDescription("ProGriTxt26")>
    Public ReadOnly Property MinY() As Single
        Get
            ' Pixel Y grows downward while map Y grows upward. So the bottom row (AltoGraf) gives
            ' the minimum Y and row 0 gives the maximum Y.
            MinY = Dib2GeoY(AltoGraf, AnchoGraf)
        End Get
    End Property
    'Retorna la coordenada en X Máxima del área visible del mapa
    <SRCategory("General")>
    <Browsable(True)>
    <SRDisplayName("ProGriTxt27")>
    <SRDescription("ProGriTxt28")>
    Public ReadOnly Property MaxX() As Single
        Get
            MaxX = Dib2GeoX(AnchoGraf, AltoGraf)
        End Get
    End Property
    'Retorna la coordenada en Y Máxima del área visible del mapa
    <SRCategory("General")>
    <Browsable(True)>
    <SRDisplayName("ProGriTxt29")>
    <SRDescription("ProGriTxt30")>
    Public ReadOnly Property MaxY() As Single
        Get
            ' Row 0 is the top edge of the drawing area, which is the largest map Y.
            MaxY = Dib2GeoY(0, 0)
        End Get
    End Property

    <SRCategory("General")>
    <Browsable(True)>
    <SRDisplayName("ProGriTxt31A")>
    <SRDescription("ProGriTxt32A")>
    Public Property HabilitarRedibujado() As Boolean
        Get
            ' Reports True only while both the flag and the timer are on.
            HabilitarRedibujado = ActivarREDIB And tmEvenRed.Enabled
        End Get
        Set(ByVal Valor As Boolean)
            ActivarREDIB = Valor
            tmEvenRed.Enabled = Valor
            ' While redrawing is enabled the timer fires every 100 ms.
            tmEvenRed.Interval = 100
        End Set
    End Property
    'Retorna o define la herramienta activa
    <SRCategory("General")>
    <Browsable(True)>
    <SRDisplayName("ProGriTxt31")>
    <SRDescription("ProGriTxt32")>
    Public Property Herramienta() As Comandos
        Get
            Herramienta = ComAct
        End Get
        Set(ByVal Valor As Comandos)
            ' -1 marks that no first click has been taken yet for the new tool.
            XBase = -1
            YBase = -1
            VentVal = False
            ApagarMensaje(True)
            With Me
                Dim Zoom As Single
                Select Case Valor
                    ' Shrinks the visible extent to 80% about its centre. Example: a width of 10
                    ' moves XMin in by 10 * 0.2 / 2 = 1 and leaves a width of 8.
                    Case Comandos.ZoomMas
                        Zoom = 0.8
                        Dim Ancho As Single, Alto As Single, XMin As Single, YMin As Single
                        Ancho = Dib2GeoX(AnchoGraf, 0) - Dib2GeoX(0, AltoGraf)
                        Alto = Dib2GeoY(0, AnchoGraf) - Dib2GeoY(AltoGraf, 0)
                        XMin = Dib2GeoX(0, AltoGraf) + Ancho * (1 - Zoom) / 2
                        YMin = Dib2GeoY(AltoGraf, 0) + Alto * (1 - Zoom) / 2
                        ' The zoom steps change the view but not ComAct, so the active tool stays
                        ' as it was.
                        .CentrarVentana(XMin, YMin, Ancho * Zoom, Alto * Zoom)
                        VentVal = True

                    ' Grows the visible extent to 120% about its centre. Example: a width of 10
                    ' moves XMin out by 1 and gives a width of 12.
                    Case Comandos.ZoomMenos
                        Zoom = 1.2
                        Dim Ancho As Single, Alto As Single, XMin As Single, YMin As Single
                        Ancho = Dib2GeoX(AnchoGraf, 0) - Dib2GeoX(0, AltoGraf)
                        Alto = Dib2GeoY(0, AnchoGraf) - Dib2GeoY(AltoGraf, 0)
                        XMin = Dib2GeoX(0, AltoGraf) + Ancho * (1 - Zoom) / 2
                        YMin = Dib2GeoY(AltoGraf, 0) + Alto * (1 - Zoom) / 2
                        .CentrarVentana(XMin, YMin, Ancho * Zoom, Alto * Zoom)
                        VentVal = True
                    Case Comandos.MoverVenta
                        ' Each interactive tool repaints the stored image first. This erases any
                        ' crosshair or rubber-band line left by the previous tool.
                        pbAreaGraf.Cursor = MovVen 'Configuramos el Cursor
                        Graficos.Clear(pbAreaGraf.BackColor)
                        If Not (ImaResp Is Nothing) Then
                            Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
                        End If
                        DibPunCal()
                        pbAreaGraf.Refresh()
                        ComAct = Valor
                    Case Comandos.ZoomDinamico
                        pbAreaGraf.Cursor = CurZoom 'Configuramos el Cursor
                        Graficos.Clear(pbAreaGraf.BackColor)
                        If Not (ImaResp Is Nothing) Then
                            Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
                        End If
                        DibPunCal()
                        pbAreaGraf.Refresh()
                        ComAct = Valor
                    Case Comandos.Seleccion
                        pbAreaGraf.Cursor = Cursors.Hand 'Configuramos el Cursor
                        Graficos.Clear(pbAreaGraf.BackColor)
                        If Not (ImaResp Is Nothing) Then
                            Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
                        End If
                        DibPunCal()
                        pbAreaGraf.Refresh()
                        ComAct = Valor
                        ' Only the selection tool turns on the information timer.
                        tmEvenInfo.Enabled = True
                    Case Comandos.ZoomVentana
                        pbAreaGraf.Cursor = Cursors.Cross 'Configuramos el Cursor
                        Graficos.Clear(pbAreaGraf.BackColor)
                        If Not (ImaResp Is Nothing) Then
                            Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
                        End If
                        DibPunCal()
                        pbAreaGraf.Refresh()
                        ComAct = Valor
                    Case Comandos.MedirDistancia
                        pbAreaGraf.Cursor = Cursors.Cross 'Configuramos el Cursor
                        Graficos.Clear(pbAreaGraf.BackColor)
                        If Not (ImaResp Is Nothing) Then
                            Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
                        End If
                        DibPunCal()
                        pbAreaGraf.Refresh()
                        ComAct = Valor
                    ' Fits the view to the union of the extents of visible, non-hidden layers and
                    ' visible grids. The view stays unchanged when none qualify.
                    Case Comandos.ZoomExtender
                        'Obtenemos el area máxima en coordenadas absolutas
                        Dim Area1 As PointF, Area2 As PointF, EXPA As Boolean
                        Area1.X = Single.PositiveInfinity
                        Area1.Y = Single.PositiveInfinity
                        EXPA = False
                        Area2.X = Single.NegativeInfinity
                        Area2.Y = Single.NegativeInfinity
                        For I As Integer = 0 To Capas.Count
                            If Capas(I).Visible And Not Capas(I).Ocultar Then
                                If Capas(I).LMinX < Area1.X Then Area1.X = Capas(I).LMinX : EXPA = True
                                If Capas(I).LMinY < Area1.Y Then Area1.Y = Capas(I).LMinY : EXPA = True
                                If Capas(I).LMaxX > Area2.X Then Area2.X = Capas(I).LMaxX : EXPA = True
                                If Capas(I).LMaxY > Area2.Y Then Area2.Y = Capas(I).LMaxY : EXPA = True
                            End If
                        Next
                        For I As Integer = 0 To Grillas.Count
                            If Grillas(I).Visible Then
                                If Grillas(I).LMinX < Area1.X Then Area1.X = Grillas(I).LMinX : EXPA = True
                                If Grillas(I).LMinY < Area1.Y Then Area1.Y = Grillas(I).LMinY : EXPA = True
                                If Grillas(I).LMaxX > Area2.X Then Area2.X = Grillas(I).LMaxX : EXPA = True
                                If Grillas(I).LMaxY > Area2.Y Then Area2.Y = Grillas(I).LMaxY : EXPA = True
                            End If
                        Next
                        If EXPA Then
                            ' A zero-width or zero-height extent is widened by one map unit so the
                            ' window never has zero size.
                            If Area1.X = Area2.X Then Area2.X = Area1.X + 1
                            If Area1.Y = Area2.Y Then Area2.Y = Area1.Y + 1
                            CentrarVentana(Area1, Area2)
                            VentVal = True
                        End If
                    ' EditMouse is set after RefrescarVentana, so the crosshair is redrawn here
                    ' only if mouse editing was already on.
                    Case Comandos.Ninguno
                        pbAreaGraf.Cursor = CurVacio 'Configuramos el Cursor
                        ComAct = Valor
                        RefrescarVentana(LastMousePosX, LastMousePosY)
                        EditMouse = True
                End Select
            End With
            ' Every tool change, including the zoom steps, marks a change and raises
            ' CambioHerramienta.
            CamCONF = True
            RaiseEvent CambioHerramienta()
        End Set
    End Property

    <SRCategory("Archivo")>
    <Browsable(False)>
    <SRDisplayName("ProGriTxt33")>
    <SRDescription("ProGriTxt34")>
    Public Property Cambios() As Boolean
        Get
            ' Set by the critical property setters. The caller resets it to False.
            Cambios = CamCONF
        End Get
        Set(ByVal Valor As Boolean)
            CamCONF = Valor
        End Set
    End Property
#End Region

End Class
