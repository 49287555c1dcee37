' Loads, saves, redraws and disposes the grid collection, and keeps a web map layer that a timer
' turns into a bitmap. ColeccionGrillas walks its grid array by index, reading each grid at the
' file offset where the previous one ended and trimming the array when the file stops early.
' GoogleMAPS polls the browser control on a timer: it reads the map bounds once, then captures the
' page into a bitmap on each tick. Each capture is written to a temp file until the page reports
' completion and two captures match in size. Listeners learn of progress through the UpdateLimits,
' ImageChange and EndLoading events.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Threading
Imports WELTEZO.Geometry
Imports WELTEZO.HazardGrid
Imports WELTEZO.FileTypes
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms


Partial Public Class SAIGView
    Inherits UserControl

    Partial Public Class ColeccionGrillas

        Public Sub Redibujar()
            Dim V As Long = 0
            Dim PrevCursor As Cursor = Nothing

            ControlBase.Cursor = Cursors.WaitCursor

            ' The plane area's own cursor is saved and restored afterwards, but the base control
            ' is simply reset to the default cursor.
            PrevCursor = AreaPlano.Cursor
            AreaPlano.Cursor = Cursors.WaitCursor
            Cursor.Current = Cursors.WaitCursor


            For V = 0 To Count()
                AGrillas(V).Redibujar()
                ' The cancel flag and the Escape key are checked after each grid, so a redraw
                ' already in progress always finishes before the loop stops.
                If CancelRedraw = True OrElse KeyStatus(Keys.Escape) = True Then Exit For
            Next

            ControlBase.Cursor = Cursors.Default
            AreaPlano.Cursor = PrevCursor
            Cursor.Current = Cursors.Default

        End Sub

        Public Sub Dispose()
            Dim i As Integer
            For i = 0 To Count()
                ' Empty slots are skipped, because Open can stop before filling the array.
                If Not IsNothing(AGrillas(i)) Then
                    AGrillas(i).Dispose()
                End If
            Next i

            AGrillas = Nothing
        End Sub

        Protected Friend Sub Save(ByVal Archivo As Integer)
            Dim i As Integer

            For i = 0 To Count()
                EnviarMensaje(My.Resources.ContRes.ContSAIGTxt45 & AGrillas(i).Descripcion)
                AGrillas(i).Save(Archivo)
                ' Progress advances by one per grid, so the caller's progress total should count
                ' one step for each grid.
                EnviarAvance(1)
            Next i
        End Sub

        Protected Friend Function Open(ByVal Archivo As Integer) As Boolean
            Dim i As Integer
            Dim Desplaz As Integer

            For i = 0 To Count()
                AGrillas(i) = New Grilla

                If i > 0 Then
                    ' An end position of zero on the previous grid means it could not be read, so
                    ' no offset can be trusted for the next one.
                    If AGrillas(i - 1).PosFinArc = 0 Then Exit For 'Sale Si el Archivo fue dañado
                    ' The next grid starts 8 bytes past the previous grid's end position; for
                    ' example, an end of 1000 gives a seek to 1008.
                    Desplaz = CInt(AGrillas(i - 1).PosFinArc + 8)
                    If Seek(Archivo) <> Desplaz Then
                        Seek(Archivo, Desplaz)
                    End If
                End If

                If AGrillas(i).Open(Archivo) = False Then
                    ' A grid that fails to open still has its start and end positions recorded
                    ' under TipoDato.Grid and its index.
                    PosArchivos(TipoDato.Grid, i, AGrillas(i).PosIniArc, AGrillas(i).PosFinArc)
                End If


                AGrillas(i).VarGrillaId = i

                EnviarAvance(1)
            Next i

            ' After a normal loop, i is one past Count(). A smaller i means the loop stopped
            ' early, so the array is cut to the grids before i and False is returned. For example,
            ' stopping at i = 2 keeps only elements 0 and 1.
            If i <= Count() Then
                ReDim Preserve AGrillas(i - 1)
                Open = False
            Else
                Open = True
            End If
        End Function

    End Class

    Partial Public Class GoogleMAPS

#Region "Eventos"

        Public Event EndLoading As EndLoadingEventHandler
        Public Event ImageChange As ImageChangeEventHandler
        Public Event UpdateLimits As UpdateLimitsEventHandler

#End Region

#Region "Variables"

        Private Habilitar As Boolean = False '//Capa Habilitada
        Private Intervalo As Integer = 50 '//Intervalo de Actualizacion
        Private TimeRed As System.Windows.Forms.Timer
        Private MapaActual As Bitmap
        ''' <summary>
        ''' GetTempFileName creates an empty file. The completion check in TimeRed_Tick therefore
        ''' finds it present but zero-length until the first capture is saved.
        ''' </summary>
        Private TmpFile As String = My.Computer.FileSystem.GetTempFileName
        Private Zoomlevel As Integer = 8 '//Nivel de Zoom en Google Maps
        ''' <summary>
        ''' X holds the west edge and Y the north edge; Width and Height are the positive spans
        ''' toward east and south.
        ''' </summary>
        Private Limites As System.Drawing.RectangleF
        ''' <summary>
        ''' Set after the first successful bounds read, so bounds are read and UpdateLimits raised
        ''' only once per map.
        ''' </summary>
        Private LimUpdate As Boolean = False
        Private EndUpdate As Boolean = False
        Private Ancho As Integer
        Private Alto As Integer
        Private NivTrans As Single = 0.8

#End Region

#Region "Constructor"

        Public Sub New()
            MapType = GoogleMapType.HYBRID
            TimeRed = New System.Windows.Forms.Timer
            TimeRed.Enabled = False
            TimeRed.Interval = Intervalo
            AddHandler TimeRed.Tick, AddressOf TimeRed_Tick
        End Sub

#End Region

#Region "Metodos"

        Private Function CheckForInternetConnection() As Boolean
            If My.Computer.Network.IsAvailable = False Then Return False

            Try
                ' Any failure to open the page is treated as no connection.
                Using Cliente As System.Net.WebClient = New System.Net.WebClient()
                    Using Flujo As System.IO.Stream = Cliente.OpenRead("http://www.google.com")
                        Return True
                    End Using
                End Using
            Catch
                Return False
            End Try
        End Function

        Public Function ActualLimites() As Boolean
            Dim Temp As String

            If IsNothing(GoogleMapsControl) = True Then Return False
            If IsNothing(GoogleMapsControl.Document) = True Then Return False
            ' Bounds come from hidden fields named XMIN, XMAX, YMAX and YMIN in the loaded page.
            ' Nothing is read until XMIN exists and holds a value. Val takes the leading number
            ' with a period as decimal point; for example, XMIN -60 and XMAX -58 give X -60 and
            ' Width 2.
            If IsNothing(GoogleMapsControl.Document.GetElementById("XMIN")) = False And LimUpdate = False Then
                Temp = GoogleMapsControl.Document.GetElementById("XMIN").GetAttribute("value")
                If Temp <> "" Then
                    Limites.X = Val(Temp)
                    Temp = GoogleMapsControl.Document.GetElementById("XMAX").GetAttribute("value")
                    Limites.Width = Val(Temp) - Limites.X

                    Temp = GoogleMapsControl.Document.GetElementById("YMAX").GetAttribute("value")
                    Limites.Y = Val(Temp)
                    Temp = GoogleMapsControl.Document.GetElementById("YMIN").GetAttribute("value")
                    ' Height is YMAX minus YMIN, so it stays positive when Y holds the northern
                    ' edge.
                    Limites.Height = Limites.Y - Val(Temp)

                    Return True
                End If
            End If
            Return False
        End Function

        Private Sub TimeRed_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim NTmpFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())
            Dim VerBond As New Rectangle(0, 0, Ancho + 20, Alto + 30)
            ' Static flag that stops a second tick from running while a capture is in progress,
            ' for example when DoEvents in the error path pumps another tick.
            Static Ocupado As Boolean = False

            If Habilitar = False Then
                TimeRed.Enabled = False
                Exit Sub
            End If

            ' The page signals its state through hidden fields: "idfinal" must exist before any
            ' capture, and its value "OK" marks the map as finished.
            If TimeRed.Enabled = True AndAlso Ocupado = False _
                AndAlso IsNothing(GoogleMapsControl) = False Then

                Try
                    If IsNothing(GoogleMapsControl.Document) = True Then Exit Sub
                Catch ex As Exception
                    Exit Sub
                End Try

                Ocupado = True

                If LimUpdate = False AndAlso ActualLimites() = True Then
                    LimUpdate = True
                    RaiseEvent UpdateLimits()
                End If
                Try
                    If IsNothing(GoogleMapsControl.Document.GetElementById("idfinal")) = False Then

                        If TimeRed.Enabled = False Then Exit Sub

                        If IsNothing(MapaActual) = False Then
                            MapaActual.Dispose()
                            MapaActual = Nothing
                        End If

                        ' The control is drawn into a larger area (20 and 30 pixels extra), then
                        ' shifted by -8,-8 into an Ancho by Alto bitmap, cropping the control's
                        ' border from the image.
                        MapaActual = New Bitmap(GoogleMapsControl.Width, GoogleMapsControl.Height)
                        GoogleMapsControl.DrawToBitmap(MapaActual, VerBond)

                        Dim Trans As New Bitmap(Ancho, Alto)
                        Dim Graf As Graphics = Graphics.FromImage(Trans)
                        Graf.DrawImage(MapaActual, New Point(-8, -8))
                        MapaActual.Dispose()
                        MapaActual = Nothing
                        MapaActual = CType(Trans.Clone, Bitmap)
                        Graf.Dispose()
                        Trans.Dispose()
                        GC.Collect()

                        MapaActual.Save(NTmpFile)
                        Dim Temp As String = GoogleMapsControl.Document.GetElementById("idfinal").GetAttribute("value")
                        '//Si el trabajo se completo
                        If My.Computer.FileSystem.FileExists(TmpFile) = True And Temp = "OK" _
                            Then
                            ' Completion needs matching file sizes between the previous capture
                            ' (TmpFile) and this one. This treats two equal-sized captures in a
                            ' row as a finished map, and the empty initial temp file never
                            ' matches.
                            If FileLen(TmpFile) = FileLen(NTmpFile) Then
                                MapaActual.Save(TmpFile)
                                System.IO.File.Delete(NTmpFile)
                                TimeRed.Enabled = False
                                EndUpdate = True
                                RaiseEvent EndLoading()
                                Ocupado = False
                                Exit Sub
                            End If
                        End If

                        ' When the map is not finished yet, the latest capture replaces the temp
                        ' file so the next tick compares against it.
                        System.IO.File.Delete(NTmpFile)
                        MapaActual.Save(TmpFile)
                    End If
                    ' Raised on every non-final tick, even one where "idfinal" was not yet present
                    ' and nothing was captured.
                    RaiseEvent ImageChange()
                Catch
                    System.IO.File.Delete(NTmpFile)
                    ' On any capture error the browser's loading is stopped and the tick's temp
                    ' file is removed.
                    GoogleMapsControl.Stop()
                    GC.Collect()
                    Application.DoEvents()
                End Try

                Ocupado = False
            End If
        End Sub

        Private Function getBoundsZoomLevel(ByVal northeast As PointF, _
                                    ByVal southwest As PointF, _
                                    ByVal width As Integer, _
                                    ByVal height As Integer) As Integer
            Dim NWH As Integer = 8
            Dim NWW As Integer = 8

            Dim zoomMax As Integer = 21
            Dim tileSize As Integer = 256

            ' Latitudes are converted to Mercator units and divided by PI to give the fraction of
            ' the world height the bounds cover.
            Dim latFraction As Double = (latRad(northeast.Y) - latRad(southwest.Y)) / PI
            Dim lngDiff As Double = (northeast.X - southwest.X)
            Dim lngFraction As Double

            If lngDiff < 0 Then
                ' A negative longitude span means the bounds cross the 180° meridian, so 360 is
                ' added before dividing.
                lngFraction = (lngDiff + 360) / 360
            Else
                lngFraction = lngDiff / 360
            End If

            Try
                ' Each zoom is taken as log2 of how many times the map size exceeds the world size
                ' at that fraction. For example, a 512-pixel width over 45° gives 512/256/0.125 =
                ' 16, which is zoom 4. A zero span gives infinity, the conversion fails, and the
                ' default 8 stays.
                NWH = CInt(Round(CalZoom(height, tileSize, latFraction), 0))
            Catch
            End Try

            Try
                NWW = CInt(Round(CalZoom(width, tileSize, lngFraction), 0))
            Catch
            End Try

            ' The lower of the two zooms is used so that both spans fit, capped at 21.
            Return Min(Min(NWH, NWW), zoomMax)
        End Function

        Private Function latRad(ByVal lat As Double) As Double
            Dim sinis As Double = Sin(lat * PI / 180)
            ' The Mercator value ln((1+sin)/(1-sin))/2 is clamped to ±PI before halving, so
            ' latitudes near the poles cannot grow without bound.
            Dim rad2 As Double = Max(Min(Log((1 + sinis) / (1 - sinis)) / 2, PI), -PI) / 2
            Return rad2
        End Function

        Private Function CalZoom(ByVal mapPx As Double, _
                                ByVal worldPx As Double, _
                                ByVal fraction As Double) As Double
            Return Log(mapPx / worldPx / fraction) / Log(2)
        End Function

#End Region

#Region "Propiedades"
        Public Property MapType() As GoogleMapType
        <System.ComponentModel.Browsable(False)> Public Property Tag() As String

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Imagen() As Bitmap
            Get
                Return MapaActual
            End Get
        End Property

        Public ReadOnly Property Zoom() As Integer
            Get
                Return Me.Zoomlevel
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property BoundingUpdate() As Boolean
            Get
                Return LimUpdate
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property EndMapping() As Boolean
            Get
                Return EndUpdate
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Nombre() As String
            Get
                Return "Google Maps"
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Width() As Integer
            Get
                Return Ancho
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Height() As Integer
            Get
                Return Alto
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Bounding() As System.Drawing.RectangleF
            Get
                Return Limites
            End Get
        End Property

        Public Property Transparency() As Single
            Get
                Return NivTrans
            End Get
            Set(ByVal Value As Single)
                ' Accepted values have a magnitude up to 1 and not zero; for example, 0.5 and -0.5
                ' pass, while 0 and 1.2 throw.
                If Abs(Value) > 1 Or Abs(Value) = 0 Then
                    Throw New System.Exception("Transparency level have only values between -1 and 1, and different to 0")
                Else
                    NivTrans = Value
                End If
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return Habilitar
            End Get
            Set(ByVal value As Boolean)
                ' Enabling is refused when there is no connection: a message is sent and the layer
                ' stays disabled. Enabling does not start the timer here.
                If value = True AndAlso CheckForInternetConnection() = False Then
                    value = False
                    SAIGView.EnviarMensaje("La conexion a internet no esta disponible. El uso de Google Maps no es posible. El proceso fue cancelado")
                End If

                Habilitar = value
                If Habilitar = False Then
                    ' The bitmap reference is dropped without calling Dispose.
                    MapaActual = Nothing
                    TimeRed.Enabled = False
                End If
            End Set
        End Property


        <System.ComponentModel.Browsable(False)> _
        Public Property Interval() As Integer
            Get
                Return Intervalo
            End Get
            Set(ByVal value As Integer)
                ' Only the field is stored; the timer received its interval in the constructor.
                Intervalo = value
            End Set
        End Property

#End Region

    End Class


End Class
