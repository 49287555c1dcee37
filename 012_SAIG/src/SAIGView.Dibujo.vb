Imports System.Drawing.Imaging
Imports WELTEZO.Capra
Imports WELTEZO.HazardGrid

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

#Region "Variables Que no Dependen del Objeto"

#End Region

#Region "Eventos"

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' PRopiedad que se usa para saber si se muestra o no un Mapa de GoogleMaps 
    ''' </summary>
    Public Shared Property GoogleMap() As GoogleMAPS
        Get
            Return _GoogleMap
        End Get
        Set(ByVal value As GoogleMAPS)
            _GoogleMap = value
        End Set
    End Property
    ''' <summary>
    ''' Coleccion con todas las capas del proyecto
    ''' </summary>
    Public Shared Property Capas() As ColeccionCapas
        Get
            Return _Capas
        End Get
        Set(ByVal value As ColeccionCapas)
            _Capas = value
        End Set
    End Property

    ''' <summary>
    ''' Colleccion con todas las Grillas Cargadas en el proyecto. 
    ''' </summary>
    Public Shared Property Grillas() As ColeccionGrillas
        Get
            Return _Grillas
        End Get
        Set(ByVal value As ColeccionGrillas)
            _Grillas = value
        End Set
    End Property

    ''' <summary>
    ''' Vista aerea del proyecto
    ''' </summary>
    Public Shared Property VistaAerea() As VisAer

    ''' <summary>
    ''' Representa una colección de todos los objetos de Iconografía ( 
    ''' como Puntos, Lineas, Circulos y 
    ''' Poligonos)
    ''' </summary>
    Public Shared Property GeoIconos() As ColeccionGeoIconos
        Get
            Return _GeoIconos
        End Get
        Set(ByVal value As ColeccionGeoIconos)
            _GeoIconos = value
        End Set
    End Property


#End Region

#Region "Subs de Manejo de Eventos"

    ''' <summary>
    ''' Redibuja las capas que estan marcadas en el objeto
    ''' </summary>

    Public Shared Sub Redibujar(Optional ByVal IcluirGrillas As Boolean = True, _
                                Optional ByVal IcluirEscala As Boolean = True, _
                                Optional ByVal IncluirVisAerea As Boolean = True, _
                                Optional ByVal IncluirGoogleMap As Boolean = True, _
                                Optional ByVal IncluirIconos As Boolean = True)

        Dim XActual As Long
        Dim AncEsc As Long
        Dim IAncEsc As Integer
        Dim I As Integer
        Dim BrsE As SolidBrush = New SolidBrush(Color.WhiteSmoke)
        Dim TxtOrig As String
        Dim BrsN As SolidBrush = New SolidBrush(Color.Black)
        Dim widthChrFrom As New SizeF()
        Dim TxtextoDisplay As String
        Dim CurrZ As Double
        Dim PosNivG As Double
        Dim zoomSteps As Single() = New Single() {1.0F, 2.0F, 2.5F, 5.0F, 7.5F}
        Dim font As New Font("Arial", 8)
        Dim puntos(3) As PointF



        If AreaPlano.Width <= 0 OrElse AreaPlano.Height <= 0 Then
            Exit Sub
        End If

        ' Reset before the early exits, so a cancel request never outlives a redraw call.
        CancelRedraw = False

        ' RestauraUndo sets this False while layers are reopened; Redibujar then does nothing
        ' until it is set True again.
        If ActivarREDIB = False Then
            Exit Sub
        End If


        If NoRedibujar Then
            Exit Sub
        End If

        If GoogleMap.Enabled And IncluirGoogleMap Then

            ' Layers are drawn over the map only on a call made while Tag is 1. That call resets
            ' Tag to 0, so the next ordinary call clears the view and asks the map to redraw
            ' again.
            If Val(GoogleMap.Tag) = 1 Then

                GoogleMap.Tag = 0

            Else

                Graficos.Clear(AreaPlano.BackColor)
                AreaPlano.Refresh()

                ' Close leaves ImaResp on the live image itself, which must stay.
                If ImaResp IsNot Nothing AndAlso ImaResp IsNot AreaPlano.Image Then ImaResp.Dispose()
                If ImaResp2 IsNot Nothing Then ImaResp2.Dispose()
                ImaResp = AreaPlano.Image.Clone
                ImaResp2 = AreaPlano.Image.Clone

                GoogleMap.Redibujar()

                Exit Sub
            End If
        End If

        'Define el Color de la Cruz de Captura
        If GoogleMap.Enabled And IncluirGoogleMap = True And (GoogleMap.MapType = GoogleMAPS.GoogleMapType.HYBRID Or GoogleMap.MapType = GoogleMAPS.GoogleMapType.SATELLITE) Then
            ' White on satellite or hybrid imagery, black otherwise. PenCur is also the
            ' selection-box outline.
            PenCur = Pens.White
        Else
            PenCur = Pens.Black
        End If


        DIB_SHAPES = True
        VentVal = False

        ' The history is saved before the view is cleared, once per request, and only when
        ' BoolSaveUndo was set.
        If BoolSaveUndo Then GuardaUndo()
        BoolSaveUndo = False

        ' clear image
        Graficos.Clear(AreaPlano.BackColor)

        ' reset to whole image display
        EnVisDinamica = False
        ' Input on the plotting area is ignored until drawing finishes.
        AreaPlano.Enabled = False

        RaiseEvent MensajeProceso(My.Resources.ContRes.ContSAIGTxt14)

        'Redibuja las Grillas
        If IcluirGrillas = True Then Grillas.Redibujar()
        'Redibuja las capas
        Capas.Redibujar()

        'Redibuja las indicaciones de curvas de nivel
        If IcluirGrillas Then

            For XActual = 0 To Grillas.Count
                Grillas(XActual).RedibIso()
            Next

        End If

        If IncluirIconos Then
            GeoIconos.Redibujar()
        End If

        CronosActual(True)

        'Dibuja opción de escala
        If IcluirEscala Then
            If TipEsc = 0 Then
                ' With TipEsc 0 one map unit is taken as 111.12 km, so CurrZ becomes pixels per
                ' metre. For example, Esc = 11112 pixels per unit gives CurrZ = 0.1; otherwise
                ' CurrZ is Esc itself.
                CurrZ = (Geo2DibX(1, 0) - Geo2DibX(0, 0)) / (111.12 * 1000)
            Else
                CurrZ = Geo2DibX(1, 0) - Geo2DibX(0, 0)
            End If

            ' Candidates run from largest to smallest (7.5e8 down to 1), so the first one under 60
            ' pixels is the largest that fits. With CurrZ = 0.1, 750 m is 75 px and is rejected;
            ' 500 m is 50 px and is drawn, labelled "0", "500", "1000 m".
            For IAncEsc = 8 To 0 Step -1
                For I = UBound(zoomSteps) To 0 Step -1

                    AncEsc = CLng(Math.Pow(10, IAncEsc) * zoomSteps(I))
                    AncEsc = CLng(AncEsc * CurrZ)

                    If AncEsc < 60 Then
                        widthChrFrom = Graficos.MeasureString("999", font)


                        Graficos.FillRectangle(BrsE, AreaPlano.ClientSize.Width - (2 * AncEsc + 23) - 2, AreaPlano.ClientSize.Height - 28 - widthChrFrom.Height, 2 * AncEsc + 22, 21 + widthChrFrom.Height)
                        Graficos.DrawRectangle(Pens.Black, AreaPlano.ClientSize.Width - (2 * AncEsc + 23) - 2, AreaPlano.ClientSize.Height - 28 - widthChrFrom.Height, 2 * AncEsc + 22, 21 + widthChrFrom.Height)

                        Using fontEsc As New Font("Arial", 7)
                            Graficos.DrawString(My.Resources.ContRes.ContSAIGTxt15, fontEsc, BrsN, AreaPlano.ClientSize.Width - (2 * AncEsc + 23), AreaPlano.ClientSize.Height - 26 + 7)
                        End Using

                        Graficos.FillRectangle(BrsN, AreaPlano.ClientSize.Width - (AncEsc + 20), AreaPlano.ClientSize.Height - 26, AncEsc, 6)
                        Graficos.FillRectangle(BrsE, AreaPlano.ClientSize.Width - (2 * AncEsc + 20), AreaPlano.ClientSize.Height - 26, AncEsc, 6)

                        Graficos.DrawLine(Pens.Black, AreaPlano.ClientSize.Width - (AncEsc + 20), AreaPlano.ClientSize.Height - 26, AreaPlano.ClientSize.Width - (AncEsc + 20), AreaPlano.ClientSize.Height - 28)
                        Graficos.DrawLine(Pens.Black, AreaPlano.ClientSize.Width - (2 * AncEsc + 20), AreaPlano.ClientSize.Height - 26, AreaPlano.ClientSize.Width - (2 * AncEsc + 20), AreaPlano.ClientSize.Height - 28)
                        Graficos.DrawLine(Pens.Black, AreaPlano.ClientSize.Width - 20, AreaPlano.ClientSize.Height - 26, AreaPlano.ClientSize.Width - 20, AreaPlano.ClientSize.Height - 28)
                        Graficos.DrawRectangle(Pens.Black, AreaPlano.ClientSize.Width - (2 * AncEsc + 20), AreaPlano.ClientSize.Height - 26, 2 * AncEsc, 6)


                        PosNivG = Math.Pow(10, IAncEsc) * zoomSteps(I)

                        ' The unit is chosen from one step, not from the end label, so a 500 step
                        ' ends as "1000 m" while a 1000 step ends as "2 Km".
                        If PosNivG >= 1000 Then
                            PosNivG /= 1000
                            TxtOrig = " Km"
                        Else
                            TxtOrig = " m"
                        End If

                        For K = 0 To 2
                            If K = 2 Then
                                TxtextoDisplay = PosNivG * K & TxtOrig
                            Else
                                TxtextoDisplay = PosNivG * K
                            End If

                            widthChrFrom = (Graficos.MeasureString(TxtextoDisplay, font))
                            Graficos.DrawString(TxtextoDisplay, font, BrsN, AreaPlano.ClientSize.Width - (2 * AncEsc + 20) + K * AncEsc - (widthChrFrom.Width / 2), AreaPlano.ClientSize.Height - 28 - widthChrFrom.Height)

                        Next
                        Exit For
                    End If

                Next

                If I <> -1 Then Exit For
            Next
        End If

        AreaPlano.Refresh()
        ' The snapshots are taken after layers and scale bar but before the crosshair. Painting
        ' ImaResp back in DibujarVentana therefore erases the crosshair and any earlier selection
        ' box. Close leaves ImaResp on the live image itself, which is not disposed.
        If ImaResp IsNot Nothing AndAlso ImaResp IsNot AreaPlano.Image Then ImaResp.Dispose()
        If ImaResp2 IsNot Nothing Then ImaResp2.Dispose()
        ImaResp = AreaPlano.Image.Clone
        ImaResp2 = AreaPlano.Image.Clone
        DibPunCal()

        ' Cached for DibujarVentana, which paints the snapshot at this size.
        AnchoImag = AreaPlano.Image.Width
        AltoImag = AreaPlano.Image.Height


        'Dibuja la Cruz en el punto del estreno
        If ComAct = Comandos.Ninguno Then
            ' A CurMir-sized square centred on the last mouse position.
            Dim cuadrado As New Rectangle() With {
                .X = CInt(LastMousePosX - CurMir / 2),
                .Y = CInt(LastMousePosY - CurMir / 2),
                .Width = CurMir,
                .Height = CurMir
            }

            Graficos.DrawRectangle(PenCur, cuadrado)


            Graficos.DrawLine(PenCur, 0, LastMousePosY, AreaPlano.ClientSize.Width, LastMousePosY)
            Graficos.DrawLine(PenCur, LastMousePosX, 0, LastMousePosX, AreaPlano.ClientSize.Height)
            AreaPlano.Refresh()
        End If

        'Dibuja el Rectangulo que representa la Visión Transitoria de la Ventana
        AreaVis.X = Dib2GeoX(0, AreaPlano.ClientSize.Height)
        AreaVis.Y = Dib2GeoY(AreaPlano.ClientSize.Height, 0)
        AreaVis.Width = Dib2GeoX(AreaPlano.ClientSize.Width, 0) - AreaVis.X
        AreaVis.Height = Dib2GeoY(0, AreaPlano.ClientSize.Width) - AreaVis.Y

        'Redibuja la Vista Aerea
        If Not IsNothing(VistaAerea) And IncluirVisAerea = True Then VistaAerea.RedibujarSeccionAerea()

        ' enable
        RaiseEvent MensajeProceso("")
        RaiseEvent Avance(100)
        AreaPlano.Enabled = True
        ' notify event that we changed view

        RaiseEvent CambioVentana()
        RaiseEvent Redibujado()

        DIB_SHAPES = False

        BrsE.Dispose()
        BrsN.Dispose()
        font.Dispose()

    End Sub

    ''' <summary>
    ''' Retorna la posicion en X del Punto Geografico al Interior del Objeto segun los Valores en Dibujo
    ''' </summary>
    ''' <param name="CoordX">Valor del eje X Dibujo</param>
    ''' <param name="CoordY">Valor del eje y en modo Dibujo</param>
    ''' <returns>Valor del eje X en modo Geografico</returns>
    Public Shared Function Dib2GeoX(ByVal CoordX As Single, ByVal CoordY As Single) As Double
        ' A zero scale returns the pixel value unchanged instead of dividing by zero. Otherwise
        ' this is the inverse of Geo2DibX: with Esc = 2 and OrigX = 100, pixel 50 gives 125.
        If Esc = 0 Then
            Return CoordX
        End If

        If GoogleMap.Enabled = True Then
            Return CoordX / Esc + OrigX
        Else
            Return CDbl(CoordX / Esc + OrigX)
        End If


    End Function

    ''' <summary>
    ''' Retorna la posicion en Y del Punto Geografico al Interior del Objeto segun los Valores en Dibujo
    ''' </summary>
    ''' <param name="CoordY">Valor del eje Y Dibujo</param>
    ''' <param name="CoordX">Valor del eje X en modo Dibujo</param>
    ''' <returns>Valor del eje Y en modo Geografico</returns>
    Public Shared Function Dib2GeoY(ByVal CoordY As Single, ByVal CoordX As Single) As Double
        If Esc = 0 Then
            Return CoordY
        End If

        If GoogleMap.Enabled = True Then

            ' Screen Y grows downward and map Y upward; OrigY sits at pixel row AltoGraf. With
            ' AltoGraf = 400, Esc = 2 and OrigY = 0, row 0 gives 200 and row 400 gives 0.
            Return CDbl((AltoGraf - CoordY) / Esc + OrigY)

        Else

            Return (AltoGraf - CoordY) / Esc + OrigY

        End If

    End Function

    ''' <summary>
    ''' Retorna la posicion en X de Dibujo del Punto Geografico al Interior del Objeto
    ''' </summary>
    ''' <param name="CoordX">Valor del eje X en modo Geografico</param>
    ''' <param name="CoordY">Valor del eje y en modo Geografico</param>
    ''' <returns>Valor del eje X en modo Dibujo</returns>
    Public Shared Function Geo2DibX(ByVal CoordX As Double, ByVal CoordY As Double) As Double

        ' The second argument is not used; both branches give the same value.
        If GoogleMap.Enabled = True Then

            Return CDbl((CoordX - OrigX) * Esc)

        Else
            Return CDbl((CoordX - OrigX) * Esc)
        End If

    End Function

    ''' <summary>
    ''' Retorna la posicion en Y de Dibujo del Punto Geografico al Interior del Objeto
    ''' </summary>
    ''' <param name="CoordY">Valor del eje y en modo Geografico</param>
    ''' <param name="CoordX">Valor del eje X en modo Geografico</param>
    ''' <returns>Valor del eje Y en modo Dibujo</returns>
    Public Shared Function Geo2DibY(ByVal CoordY As Double, ByVal CoordX As Double) As Double

        If GoogleMap.Enabled = True Then

            Return CDbl(AltoGraf - (CoordY - OrigY) * Esc)

        Else

            Return CDbl(AltoGraf - (CoordY - OrigY) * Esc)

        End If

    End Function

    ''' <summary>
    ''' Empties the history and records the current state as the only entry, at position 0.
    ''' </summary>
    Public Sub DelUndo()

        PosUnd = -1
        ReDim Undos(-1)
        GuardaUndo()

    End Sub

    Public Shared Sub GuardaUndo()

        Dim FUndo As Integer
        Dim NombreArchUndo As String
        Dim VariCap As Integer
        Dim VariGra As Integer

        ' Set while RestauraUndo runs, so restoring a state never records a new entry.
        If CancelUndo = True Then Exit Sub

        ' Aumenta la posicion del Arreglo de Undos
        PosUnd = PosUnd + 1
        ' ReDim Preserve to PosUnd + 1 entries drops every entry after the current one, so saving
        ' after an undo discards the redo branch.
        ReDim Preserve Undos(PosUnd)

        ' Guarda la similitud de las capas por posicion
        Undos(PosUnd).NumCap = Capas.Count
        Undos(PosUnd).NumGrid = Grillas.Count
        ReDim Undos(PosUnd).IDCap(Capas.Count)
        ReDim Undos(PosUnd).IniFileCap(Capas.Count)
        ReDim Undos(PosUnd).IDGrid(Grillas.Count)
        ReDim Undos(PosUnd).IniFileGrid(Grillas.Count)


        Undos(PosUnd).Esc = Esc
        Undos(PosUnd).OrgX = OrigX
        Undos(PosUnd).OrgY = OrigY

        ' Cierra el archivo Anterior e Abre el Actual para Agregar ( posteriormente debe de crearse de nuevo)
        If NumFilUndo <> Nothing Then
            FileClose(NumFilUndo)
        End If

        ' One file next to the executable holds every entry; entries are told apart only by their
        ' IniFile and FinFile offsets.
        NombreArchUndo = NombreDIR(Application.ExecutablePath) & "\Undos.tmp"

        NumFilUndo = FreeFile()
        FileOpen(NumFilUndo, NombreArchUndo, OpenMode.Binary)

        ' Mueve el marcador a la posicion del UnDo anterior
        If PosUnd > 0 Then
            ' Writing resumes at the end of the previous entry, overwriting bytes of any discarded
            ' entries. For the first entry it starts at the beginning of the file.
            Seek(NumFilUndo, Undos(PosUnd - 1).FinFile)
        End If

        ' Guarda la posicion del archivo de UnDo del Actual Capturado
        Undos(PosUnd).IniFile = Seek(NumFilUndo)

        For VariCap = 0 To Capas.Count

            Undos(PosUnd).IDCap(VariCap) = Capas.Item(VariCap).Handle
            ' Each layer's start offset is kept so RestauraUndo can seek straight to it by handle.
            Undos(PosUnd).IniFileCap(VariCap) = Seek(NumFilUndo)
            Capas(VariCap).SaveUndo(NumFilUndo)

        Next

        For VariGra = 0 To Grillas.Count

            Undos(PosUnd).IDGrid(VariGra) = Grillas.Item(VariGra).Handle
            Undos(PosUnd).IniFileGrid(VariGra) = Seek(NumFilUndo)
            Grillas(VariGra).SaveUndo(NumFilUndo)

        Next

        ' Guarda la posicion del archivo de UnDo del Actual Capturado
        Undos(PosUnd).FinFile = Seek(NumFilUndo)
        FileClose(NumFilUndo)

        ' Reset this flag
        BoolSaveUndo = False

        ' Call event to determine state of MNU_UnDo() and MNU_ReDo() items in MDI mainline
        Dim Undo As Boolean = (PosUnd > 0)
        ' Right after a save PosUnd is the last index, so ReDo is false. Undo needs at least two
        ' entries.
        Dim ReDo As Boolean = (PosUnd <> (Undos.Length - 1))
        RaiseEvent EventoUndo(Undo, ReDo, True)

    End Sub

    Private Sub RestauraUndo()

        Dim Undo As Boolean
        Dim ReDo As Boolean
        Dim VariCap As Integer
        Dim VariablesCapas As Integer
        Dim VariGra As Integer
        Dim VariablesGrillas As Integer

        ' Cancela para no Guarda el Undo
        CancelUndo = True

        ' Escribe la propiedades en las variables
        Esc = Undos(PosUnd).Esc
        OrigX = Undos(PosUnd).OrgX
        OrigY = Undos(PosUnd).OrgY

        If NumFilUndo <> Nothing Then
            FileClose(NumFilUndo)
        End If

        NumFilUndo = FreeFile()
        FileOpen(NumFilUndo, NombreDIR(Application.ExecutablePath) & "\Undos.tmp", OpenMode.Binary)

        ' Carga las capas en el Undo identificandolas por el Nombre del Archivo
        For VariCap = 0 To Capas.Count

            For VariablesCapas = 0 To Undos(PosUnd).NumCap

                ' Layers are matched by Handle, not position, so a reordered collection still
                ' restores. Layers with no matching handle keep their current state.
                If Undos(PosUnd).IDCap(VariablesCapas) = Capas.Item(VariCap).Handle Then

                    Seek(NumFilUndo, Undos(PosUnd).IniFileCap(VariablesCapas))

                    ' No activa una Redibujacion hasta que no se abra la ultima capa (Ver estado de Redibujar)
                    ActivarREDIB = False

                    ' Abre la capa solicitada
                    Capas.Item(VariCap).OpenUndo(NumFilUndo)

                    'Sale del Ciclo de Busqueda de las Capas
                    Exit For

                End If

            Next

        Next

        For VariGra = 0 To Grillas.Count

            For VariablesGrillas = 0 To Undos(PosUnd).NumGrid

                If Undos(PosUnd).IDGrid(VariablesGrillas) = Grillas.Item(VariGra).Handle Then

                    Seek(NumFilUndo, Undos(PosUnd).IniFileGrid(VariablesGrillas))

                    ' No activa una Redibujacion hasta que no se abra la ultima capa (Ver estado de Redibujar)
                    ActivarREDIB = False

                    ' Abre la capa solicitada
                    Grillas.Item(VariGra).OpenUndo(NumFilUndo)

                    'Sale del Ciclo de Busqueda de las Capas
                    Exit For

                End If

            Next

        Next

        FileClose(NumFilUndo)

        ' Pone a ReDibujar
        'Configuración de Despliegue Modificada.
        Undo = (PosUnd > 0)
        ReDo = (PosUnd <> (Undos.Length - 1))

        CamCONF = True
        BoolSaveUndo = False
        CancelUndo = False
        VentVal = True

        'Habilata Evento de Redibujado
        HabilitarRedibujado = True

        'Valida Tipo de Deshacer y Redibuja
        RaiseEvent EventoUndo(Undo, ReDo, False)

    End Sub

    Public Sub Deshacer()

        'Si No tiene al menos un undo retrocedela posición
        PosUnd = PosUnd - 1
        ' Stepping back from 0 keeps PosUnd at 0 and only reports the message.
        If PosUnd < 0 Then
            PosUnd = 0
            EnviarMensaje(My.Resources.ContRes.ContSAIGTxt16)
            Exit Sub
        End If

        ' realiza el Undo
        VentVal = False
        ' Turned back on at the end of RestauraUndo.
        HabilitarRedibujado = False
        RestauraUndo()

    End Sub

    Public Sub ReaHacer()

        PosUnd = PosUnd + 1
        ' Stepping past the last entry keeps PosUnd on it and only reports the message.
        If PosUnd > Undos.Length - 1 Then
            PosUnd = Undos.Length - 1
            EnviarMensaje(My.Resources.ContRes.ContSAIGTxt17)
            Exit Sub
        End If

        ' Realiza el ReDo
        VentVal = False
        HabilitarRedibujado = False
        RestauraUndo()

    End Sub

#End Region


#Region "Subs de uso Privado"

    Private Sub RedCoord(Optional ByRef ImaRed As Image = Nothing)

        Dim MiPen As New Pen(Color.FromArgb(90, 90, 90))
        Dim MiFont As Font
        Dim SizeString As SizeF
        Dim Texto As String
        Dim MiBrush As Brush = New SolidBrush(MiPen.Color)
        Dim Inc As Single
        Dim IncY As Single
        Dim FormX As String
        Dim FormY As String
        Dim DibujarImg As Boolean = False

        'Verfica si el Grafico es aceptable
        If AnchoGraf <= 0 Or AltoGraf <= 0 Or Me.Width <= 0 Or Me.Height <= 0 Then
            Exit Sub
        End If

        'Si no hay imagen Remota
        If IsNothing(ImaRed) Then
            DibujarImg = True
        End If

        'Determina los Decimales del Formato de la Coordenada en X
        Inc = CSng(1 / Math.Abs(Dib2GeoX(AnchoGraf, AltoGraf) - Dib2GeoX(0, 0)))
        Inc = CInt(Math.Log10(Inc)) + 1
        If Inc < 1 Then Inc = 1
        FormX = "0." & New String("0", CInt(Inc))

        'Determina los Decimales del Formato de la Coordenada en Y
        IncY = CSng(1 / Math.Abs(Dib2GeoY(AltoGraf, AnchoGraf) - Dib2GeoY(0, 0)))
        IncY = CInt(Math.Log10(IncY)) + 1
        If IncY < 1 Then IncY = 1
        FormY = "0." & New String("0", CInt(IncY))

        'Si tiene Nueva Imagen la retorne
        If DibujarImg Then

            Me.BackgroundImage = New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format24bppRgb)
            ImaRed = Me.BackgroundImage
            GrafCon = Graphics.FromImage(ImaRed)
            GrafCon.Clear(Me.BackColor)

            'Sino solo retorna el objeto Graficos
        Else

            ImaRed = New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format24bppRgb)
            GrafCon = Graphics.FromImage(ImaRed)
            GrafCon.Clear(Me.pbAreaGraf.BackColor)

        End If

        'Dibuja las Regillas para la Escala en X
        GrafCon.DrawLine(MiPen, Me.pbAreaGraf.Left, Me.pbAreaGraf.Top - 3, Me.pbAreaGraf.Left + AnchoGraf, Me.pbAreaGraf.Top - 3)
        GrafCon.DrawLine(MiPen, Me.pbAreaGraf.Left, Me.pbAreaGraf.Top - 3, Me.pbAreaGraf.Left, Me.pbAreaGraf.Top - 8)
        GrafCon.DrawLine(MiPen, Me.pbAreaGraf.Left + AnchoGraf, Me.pbAreaGraf.Top - 3, Me.pbAreaGraf.Left + AnchoGraf, Me.pbAreaGraf.Top - 8)
        GrafCon.DrawLine(MiPen, CInt(Me.pbAreaGraf.Left + AnchoGraf / 2), Me.pbAreaGraf.Top - 3, CInt(Me.pbAreaGraf.Left + AnchoGraf / 2), Me.pbAreaGraf.Top - 6)

        'Dibuja la Escala para el Eje X
        MiFont = New Font(Me.Font.Name, 6)

        Texto = Format(Dib2GeoX(0, 0), FormX)
        SizeString = Graficos.MeasureString(Texto, MiFont)
        GrafCon.DrawString(Texto, MiFont, MiBrush, Me.pbAreaGraf.Left - (SizeString.Width / 2), Me.pbAreaGraf.Top - SizeString.Height - 7)

        Texto = Format(Dib2GeoX(AnchoGraf, AltoGraf), FormX)
        SizeString = Graficos.MeasureString(Texto, MiFont)
        GrafCon.DrawString(Texto, MiFont, MiBrush, Me.pbAreaGraf.Left + AnchoGraf - (SizeString.Width / 2), Me.pbAreaGraf.Top - SizeString.Height - 7)

        Texto = Format(Dib2GeoX(AnchoGraf / 2, AltoGraf / 2), FormX)
        SizeString = Graficos.MeasureString(Texto, MiFont)
        GrafCon.DrawString(Texto, MiFont, MiBrush, Me.pbAreaGraf.Left + AnchoGraf / 2 - SizeString.Width / 2, Me.pbAreaGraf.Top - SizeString.Height - 7)

        'Dibuja las Regillas para la Escala en Y
        GrafCon.DrawLine(MiPen, Me.pbAreaGraf.Left - 3, Me.pbAreaGraf.Top, Me.pbAreaGraf.Left - 3, Me.pbAreaGraf.Top + AltoGraf)
        GrafCon.DrawLine(MiPen, Me.pbAreaGraf.Left - 3, Me.pbAreaGraf.Top, Me.pbAreaGraf.Left - 8, Me.pbAreaGraf.Top)
        GrafCon.DrawLine(MiPen, Me.pbAreaGraf.Left - 3, Me.pbAreaGraf.Top + AltoGraf, Me.pbAreaGraf.Left - 8, Me.pbAreaGraf.Top + AltoGraf)
        GrafCon.DrawLine(MiPen, Me.pbAreaGraf.Left - 3, CInt(Me.pbAreaGraf.Top + AltoGraf / 2), Me.pbAreaGraf.Left - 6, CInt(Me.pbAreaGraf.Top + AltoGraf / 2))

        'Dibuja la escala para el Eje Y (Rotacion del Grafico)
        GrafCon.RotateTransform(-90)
        Texto = Format(Dib2GeoY(0, 0), FormY)
        SizeString = Graficos.MeasureString(Texto, MiFont)
        GrafCon.DrawString(Texto, MiFont, MiBrush, (-Me.pbAreaGraf.Top - SizeString.Width), Me.pbAreaGraf.Left - 8 - SizeString.Height)

        Texto = Format(Dib2GeoY(AltoGraf, AnchoGraf), FormY)
        SizeString = Graficos.MeasureString(Texto, MiFont)
        GrafCon.DrawString(Texto, MiFont, MiBrush, (-Me.pbAreaGraf.Top - AltoGraf), Me.pbAreaGraf.Left - 8 - SizeString.Height)

        Texto = Format(Dib2GeoY(AltoGraf / 2, AnchoGraf / 2), FormY)
        SizeString = Graficos.MeasureString(Texto, MiFont)
        GrafCon.DrawString(Texto, MiFont, MiBrush, (-Me.pbAreaGraf.Top - AltoGraf / 2 - SizeString.Width / 2), Me.pbAreaGraf.Left - 8 - SizeString.Height)


        Graficos.ResetTransform()
        Me.Refresh()

        'Libera los objetos vaciables que crean estructura de objetos
        GrafCon.Dispose()
        MiPen.Dispose()
        MiFont.Dispose()
        MiBrush.Dispose()

    End Sub

    Private Sub DibujarVentana()

        'Declaracion De Variables
        Dim Rect As Rectangle
        Dim tmpX, tmpY As Single
        Dim W, H As Integer
        Dim ImgAtt As New ImageAttributes()
        Dim LineGrBrush As System.Drawing.Brush
        Dim RectF1 As RectangleF
        Dim Matrix As New ColorMatrix()
        Dim newImage As Bitmap

        'Reacomoda los puntos inicales si se tiene seleccionado hacia arriba
        W = XBase - LastMousePosX
        tmpX = XBase
        If W > 0 Then tmpX = LastMousePosX
        W = Math.Abs(W)

        H = YBase - LastMousePosY
        tmpY = YBase
        If H > 0 Then tmpY = LastMousePosY
        H = Math.Abs(H)

        'Verifica el Area del Rectangulo
        If (W = 0) Or (H = 0) Then Exit Sub

        Rect = New Rectangle(tmpX, tmpY, W, H)

        'Dibuja la imagen al fondo si existe sino pasa
        If ImaResp IsNot Nothing Then

            ' Painting the snapshot first erases the previous box and the crosshair.
            Graficos.DrawImage(ImaResp, 0, 0, AnchoImag, AltoImag)
            newImage = New Bitmap(AnchoImag, AltoImag)

            Dim temp As Graphics = Graphics.FromImage(newImage)


            ' Create rectangle for gradient. 
            RectF1 = New RectangleF(tmpX, tmpY, W, H)

            ' Create gradient brush.
            LineGrBrush = New Drawing2D.LinearGradientBrush(RectF1, Color.FromArgb(214, 223, 247), Color.FromArgb(99, 117, 222), -45.0F)


            temp.FillRectangle(LineGrBrush, RectF1)
            ' Matrix33 scales alpha to 30 percent, so the map shows through the gradient.
            Matrix.Matrix33 = 0.3
            ImgAtt.SetColorMatrix(Matrix)

            Graficos.DrawImage(newImage, Rect, RectF1.X, RectF1.Y, RectF1.Width, RectF1.Height, GraphicsUnit.Pixel, ImgAtt)


            'Libera los Objetos Creados
            newImage.Dispose()
            ImgAtt.Dispose()
            temp.Dispose()

        End If

        Graficos.DrawRectangle(PenCur, Rect)

        ' The repaint area grows by pen width + 5 on each side; with a 1-pixel pen that is 6
        ' pixels, so the outline edges are repainted too.
        Rect.X = CInt(Rect.X - (PenCur.Width + 5))
        Rect.Y = CInt(Rect.Y - (PenCur.Width + 5))
        Rect.Width = CInt(Rect.Width + 2 * (PenCur.Width + 5))
        Rect.Height = CInt(Rect.Height + 2 * (PenCur.Width + 5))
        ' The old area is invalidated as well, so the previous box is cleared when the new one is
        ' smaller.
        pbAreaGraf.Invalidate(UltArea)
        pbAreaGraf.Invalidate(Rect)
        UltArea = Rect

        ' The brush exists only when a snapshot was available.
        If LineGrBrush IsNot Nothing Then LineGrBrush.Dispose()
        DibPunCal()
        pbAreaGraf.Update()

    End Sub

#End Region

End Class
