' Builds the map background and the geo-icon layer of the SAIGView control, plus helpers for its
' property grid. GoogleMAPS.Redibujar writes an HTML page into the executable's folder. That page
' shows a Google Maps view covering the plane area's geographic extent, and the embedded browser
' is then pointed at it. The page writes its visible bounds into text inputs and sets a flag input
' to "OK" 1.5 seconds after the tiles load. GeoIcono draws one marker, with a status dot, an alarm
' square and a name label, at a position converted through Geo2DibX/Geo2DibY. ColeccionGeoIconos
' keeps the markers in an array that is resized on every add and remove, and Add and both removals
' keep each icon's id equal to its index.
Option Strict Off
Option Explicit On
Imports System.Drawing.Imaging
Imports System.ComponentModel
Partial Public Class SAIGView
    Inherits UserControl

    Partial Public Class GoogleMAPS
        ''' <summary>
        ''' Each member's name is written into the generated script as
        ''' google.maps.MapTypeId.&lt;name&gt;, so the names have to match the Maps API constants.
        ''' </summary>
        Public Enum GoogleMapType
            ROADMAP = 0
            SATELLITE = 1
            HYBRID = 2
            TERRAIN = 3
        End Enum

        Public Delegate Sub EndLoadingEventHandler()
        Public Delegate Sub ImageChangeEventHandler()
        Public Delegate Sub UpdateLimitsEventHandler()

        ''' <summary>
        ''' Does nothing unless Habilitar is set. TimeRed is disabled while the page is written and
        ''' re-enabled afterwards, including on the early exit taken when the page file cannot be
        ''' opened.
        ''' </summary>
        Public Sub Redibujar()
            ' The legacy VB file number is taken before the Habilitar test, so it is allocated
            ' even when no page is written.
            Dim ArchTemp2 As Integer = FreeFile()
            With New RectangleF(Dib2GeoX(0, AreaPlano.Height), Dib2GeoY(AreaPlano.Height, 0), Dib2GeoX(AreaPlano.Width, 0) - Dib2GeoX(0, AreaPlano.Height), Dib2GeoY(0, AreaPlano.Width) - Dib2GeoY(AreaPlano.Height, 0))
                If Habilitar Then
                    TimeRed.Enabled = False
                    ' punta is the geographic point of pixel (Width, 0) and puntb that of pixel
                    ' (0, Height). These opposite corners and the panel's pixel size are what
                    ' getBoundsZoomLevel uses to choose the zoom written into the page.
                    Dim punta As PointF = New PointF(Dib2GeoX(AreaPlano.Width, 0), Dib2GeoY(0, AreaPlano.Width))
                    Dim puntb As PointF = New PointF(Dib2GeoX(0, AreaPlano.Height), Dib2GeoY(AreaPlano.Height, 0))
                    Zoomlevel = getBoundsZoomLevel(punta, puntb, AreaPlano.Width, AreaPlano.Height)
                    ' The map canvas is 10% larger than the plane area; for example, an 800 x 600
                    ' area gives a canvas of about 880 x 660 px.
                    Ancho = AreaPlano.Width * 1.1
                    Alto = AreaPlano.Height * 1.1
                    LimUpdate = False
                    EndUpdate = False
                    GoogleMapsControl.Visible = False
                    Dim ArchPag As String = My.Computer.FileSystem.GetParentPath(Application.ExecutablePath) & "\" & "Plantilla-GoogleMAPs.html"
                    Try
                        FileOpen(ArchTemp2, ArchPag, OpenMode.Output)
                    Catch ex As Exception
                        FileClose(ArchTemp2)
                        TimeRed.Enabled = True
                        Exit Sub
                    End Try
                    PrintLine(ArchTemp2, "<!DOCTYPE html>")
                    PrintLine(ArchTemp2, "  <head>")
                    ' The WebBrowser control is IE-based and defaults to an old document mode;
                    ' IE=edge asks for the newest mode the machine has, which the Maps script
                    ' needs.
                    PrintLine(ArchTemp2, "    <meta http-equiv=""X-UA-Compatible"" content=""IE=edge"" />")
                    PrintLine(ArchTemp2, "    <style>")
                    PrintLine(ArchTemp2, "      #map_canvas {")
                    PrintLine(ArchTemp2, "        width: " & Ancho & "px;")
                    PrintLine(ArchTemp2, "        height: " & Alto & "px;")
                    PrintLine(ArchTemp2, "      }")
                    PrintLine(ArchTemp2, "    </style>")
                    PrintLine(ArchTemp2, "    <div id=""map_canvas""></div>")
                    ' These inputs act as a mailbox: the script stores "OK" in idfinal and the map
                    ' bounds in XMIN..YMAX, so the values can be read back from the loaded
                    ' document.
                    PrintLine(ArchTemp2, "    <input type=""text""" & " value=""" & "NO" & """ name=""" & "final" & """ id='idfinal'>")
                    PrintLine(ArchTemp2, "    <input type=""text""" & " value=""" & "" & """ name=""" & "nmXMIN" & """ id='XMIN'>")
                    PrintLine(ArchTemp2, "    <input type=""text""" & " value=""" & "" & """ name=""" & "nmXMAX" & """ id='XMAX'>")
                    PrintLine(ArchTemp2, "    <input type=""text""" & " value=""" & "" & """ name=""" & "nmYMIN" & """ id='YMIN'>")
                    PrintLine(ArchTemp2, "    <input type=""text""" & " value=""" & "" & """ name=""" & "nmYMAX" & """ id='YMAX'>")
                    PrintLine(ArchTemp2, "    <script src=""https://maps.googleapis.com/maps/api/js?v=3&key=YOUR_API_KEY""></script>")
                    PrintLine(ArchTemp2, "    <script type=""text/javascript"">")
                    PrintLine(ArchTemp2, "       var map_canvas = document.getElementById('map_canvas');")
                    PrintLine(ArchTemp2, "       var map_options = {")
                    ' The centre is the average of the geographic values at pixel (0,0) and the
                    ' opposite corner, latitude first. CStr follows the current culture, so a
                    ' value such as -33,45 must reach the script as -33.45, because JavaScript
                    ' takes a comma as an argument separator.
                    PrintLine(ArchTemp2, "         center: new google.maps.LatLng(" & BUSCAREEMPLAZA(CStr((Dib2GeoY(0, 0) + Dib2GeoY(AreaPlano.Height, AreaPlano.Width)) / 2), ",", ".") & ", " & BUSCAREEMPLAZA(CStr((Dib2GeoX(0, 0) + Dib2GeoX(AreaPlano.Width, AreaPlano.Height)) / 2), ",", ".") & "),")
                    PrintLine(ArchTemp2, "         zoom: " & Zoomlevel & ",")
                    PrintLine(ArchTemp2, "         disableDefaultUI: true,")
                    PrintLine(ArchTemp2, "         liteMode: true,")
                    Dim texto As String = Nothing
                    ' If MapType holds a value outside the enum, texto stays Nothing and the
                    ' written line ends right after "MapTypeId.".
                    Select Case MapType
                        Case GoogleMapType.HYBRID
                            texto = "HYBRID"
                        Case GoogleMapType.ROADMAP
                            texto = "ROADMAP"
                        Case GoogleMapType.SATELLITE
                            texto = "SATELLITE"
                        Case GoogleMapType.TERRAIN
                            texto = "TERRAIN"
                    End Select
                    PrintLine(ArchTemp2, "         mapTypeId: google.maps.MapTypeId." & texto)
                    PrintLine(ArchTemp2, "        }")
                    PrintLine(ArchTemp2, "       var map = new google.maps.Map(map_canvas, map_options)")
                    ' This style hides road geometry on every map type.
                    PrintLine(ArchTemp2, "       map.set('styles', [")
                    PrintLine(ArchTemp2, "       {")
                    PrintLine(ArchTemp2, "       featureType:  'road',")
                    PrintLine(ArchTemp2, "       elementType:  'geometry',")
                    PrintLine(ArchTemp2, "       stylers: [")
                    PrintLine(ArchTemp2, "       { visibility: 'off' }")
                    PrintLine(ArchTemp2, "       ]")
                    PrintLine(ArchTemp2, "       }]);")
                    PrintLine(ArchTemp2, "       var finalvar = document.getElementById('idfinal');")
                    PrintLine(ArchTemp2, "       var xmin = document.getElementById('XMIN');")
                    PrintLine(ArchTemp2, "       var ymin = document.getElementById('YMIN');")
                    PrintLine(ArchTemp2, "       var xmax = document.getElementById('XMAX');")
                    PrintLine(ArchTemp2, "       var ymax = document.getElementById('YMAX');")
                    ' The listener runs only once. TimeFIN marks idfinal "OK" 1.5 s after the
                    ' first tiles arrive, which signals that the map has finished loading.
                    PrintLine(ArchTemp2, "       google.maps.event.addListenerOnce(map, 'tilesloaded', function(){")
                    PrintLine(ArchTemp2, "         setTimeout(TimeFIN, 1500);")
                    PrintLine(ArchTemp2, "       });")
                    PrintLine(ArchTemp2, "       google.maps.event.addListenerOnce(map, 'idle', function(ev){")
                    PrintLine(ArchTemp2, "       });")
                    ' The north-east corner feeds YMAX/XMAX and the south-west corner feeds
                    ' YMIN/XMIN. X is therefore longitude and Y latitude, the same split used by
                    ' Dib2GeoX/Dib2GeoY.
                    PrintLine(ArchTemp2, "       google.maps.event.addListener(map, 'bounds_changed', function() {")
                    PrintLine(ArchTemp2, "         var bounds = map.getBounds();")
                    PrintLine(ArchTemp2, "         var ne = bounds.getNorthEast();")
                    PrintLine(ArchTemp2, "         var sw = bounds.getSouthWest();")
                    PrintLine(ArchTemp2, "         ymax.value = ne.lat();")
                    PrintLine(ArchTemp2, "         xmax.value = ne.lng();")
                    PrintLine(ArchTemp2, "         ymin.value = sw.lat();")
                    PrintLine(ArchTemp2, "         xmin.value = sw.lng();")
                    PrintLine(ArchTemp2, "       });")
                    PrintLine(ArchTemp2, "       function TimeFIN() {")
                    PrintLine(ArchTemp2, "         finalvar.value = ""OK"";")
                    PrintLine(ArchTemp2, "       };")
                    PrintLine(ArchTemp2, "    </script>")
                    PrintLine(ArchTemp2, "  </head>")
                    PrintLine(ArchTemp2, "  <body>")
                    PrintLine(ArchTemp2, "  </body>")
                    PrintLine(ArchTemp2, "</html>")
                    FileClose(ArchTemp2)
                    GoogleMapsControl.Left = 0
                    GoogleMapsControl.Top = 0
                    ' The browser is 20 px wider and 100 px taller than the canvas, which leaves
                    ' room for the five input boxes written after the canvas div.
                    GoogleMapsControl.Width = Ancho + 20
                    GoogleMapsControl.Height = Alto + 100
                    GoogleMapsControl.ScriptErrorsSuppressed = True
                    ' Any pending navigation is stopped first. The completely-refresh step then
                    ' forces a fresh load, because the same file path is reused on every call.
                    GoogleMapsControl.Stop()
                    GoogleMapsControl.Navigate(My.Computer.FileSystem.GetParentPath(Application.ExecutablePath) & "\" & "Plantilla-GoogleMAPs.html")
                    GoogleMapsControl.Refresh(WebBrowserRefreshOption.Completely)
                    Try
                        ' Failing to delete TmpFile, for example because it does not exist, is
                        ' ignored.
                        My.Computer.FileSystem.DeleteFile(TmpFile)
                    Catch ex As Exception
                    End Try
                    TimeRed.Enabled = True
                End If
            End With
        End Sub
    End Class

    ''' <summary>
    ''' One map marker: a bitmap centred on a geographic point, with an optional status dot, alarm
    ''' square and name label. It is drawn onto Graficos unless another Graphics is supplied.
    ''' </summary>
    Public Class GeoIcono

        ''' <summary>
        ''' This value is shared by all instances and is set by ColeccionGeoIconos to the id it last
        ''' assigned or renumbered.
        ''' </summary>
        Protected Friend Shared VarIconId As Integer

        Public Enum Estados
            Ninguno
            EnLinea
            FueraLinea
            Desconocido
            Conectando
        End Enum

        Public Enum Alarmas
            Ninguno
            Memoria
            Bateria
            Evento
            SinADQ
        End Enum

        Private _Nombre As String
        Public Const Tipo As TipoDato = TipoDato.Icon_Information
        Private _Centro As PointF = New PointF(0, 0)
        Private _Imagen As Bitmap = New Bitmap(24, 24, PixelFormat.Format24bppRgb)
        Private _IdLoc As Integer
        ''' <summary>
        ''' The field is Friend so that ColeccionGeoIconos can assign it, while outside code sees it
        ''' only through the read-only Id.
        ''' </summary>
        Friend _Id As Integer
        ''' <summary>
        ''' The image size is divided by this value when drawing; a 24 px image with Escala 2 is
        ''' drawn 12 px wide.
        ''' </summary>
        Public Escala As Single = 1
        Public EstActual As Estados = Estados.Desconocido
        Public EstAlarma As Alarmas = Alarmas.Ninguno
        Public VerNombre As Boolean = True
        ''' <summary>
        ''' Redibujar updates this only when EstActual is not Ninguno, so with Ninguno it keeps its
        ''' last value.
        ''' </summary>
        Public Rectangulo As Rectangle
        Public Fuente As Font = New Font("Arial", 7)

        Public Property Nombre() As String
            Get
                Return _Nombre
            End Get
            Set(ByVal value As String)
                _Nombre = value
            End Set
        End Property

        Public Property Centro() As PointF
            Get
                Return _Centro
            End Get
            Set(ByVal value As PointF)
                _Centro = value
            End Set
        End Property

        Public Property Imagen() As Bitmap
            Get
                Return _Imagen
            End Get
            Set(ByVal value As Bitmap)
                _Imagen = value
            End Set
        End Property

        Public Property IdLoc() As Integer
            Get
                Return _IdLoc
            End Get
            Set(ByVal value As Integer)
                _IdLoc = value
            End Set
        End Property

        Public ReadOnly Property Id() As Integer
            Get
                Return _Id
            End Get
        End Property

        ''' <summary>
        ''' Setting Estado redraws onto Graficos at once. Writing EstActual directly changes the
        ''' state without drawing.
        ''' </summary>
        Public Property Estado As Estados
            Get
                Return EstActual
            End Get
            Set(value As Estados)
                EstActual = value
                Redibujar()
            End Set
        End Property

        ''' <summary>
        ''' Like Estado, setting Alarma redraws at once, while writing EstAlarma directly does not.
        ''' </summary>
        Public Property Alarma As Alarmas
            Get
                Return EstAlarma
            End Get
            Set(value As Alarmas)
                EstAlarma = value
                Redibujar()
            End Set
        End Property

        ''' <summary>
        ''' The geographic centre is converted to pixels and the image is centred on it. The status
        ''' dot sits on the image's top-left corner, the alarm square sits under the dot, and the
        ''' label sits below the image.
        ''' </summary>
        Public Sub Redibujar(Optional Graf As Graphics = Nothing)
            Dim Cx As Single = Geo2DibX(Centro.X, Centro.Y)
            Dim Cy As Single = Geo2DibY(Centro.Y, Centro.X)
            Dim Brocha As SolidBrush
            Dim Rect As Rectangle
            Dim Trad As Integer
            Dim Tam As SizeF
            ' Rectangle takes integers, so the Single values are rounded. Example: centre
            ' (100,100) with a 24 x 24 image and Escala 1 gives the rectangle (88, 88, 24, 24).
            Rect = New Rectangle(Cx - Imagen.Width / Escala / 2, Cy - Imagen.Height / Escala / 2, Imagen.Width / Escala, Imagen.Height / Escala)
            If IsNothing(Graf) Then Graf = Graficos
            Graf.DrawImage(Imagen, Rect)
            ' Alarms are drawn only inside this block, so an icon whose state is Ninguno shows
            ' neither a dot nor an alarm square.
            If EstActual <> Estados.Ninguno Then
                Select Case EstActual
                    Case Estados.EnLinea : Brocha = Brushes.LawnGreen
                    Case Estados.Desconocido : Brocha = Brushes.WhiteSmoke
                    Case Estados.FueraLinea : Brocha = Brushes.Red
                    Case Estados.Conectando : Brocha = Brushes.Orange
                End Select
                ' The dot diameter is 20% of the smaller scaled side, with 12 px as the minimum.
                ' For example, 24 x 24 gives 4.8, which rounds to 5 and is raised to 12, while 100
                ' x 80 gives 16.
                If Imagen.Height < Imagen.Width Then
                    Trad = 0.2 * Imagen.Height / Escala
                Else
                    Trad = 0.2 * Imagen.Width / Escala
                End If
                If Trad < 12 Then Trad = 12
                Graf.FillEllipse(Brocha, Cx - Imagen.Width / Escala / 2, Cy - Imagen.Height / Escala / 2, Trad, Trad)
                Graf.DrawEllipse(Pens.Black, Cx - Imagen.Width / Escala / 2, Cy - Imagen.Height / Escala / 2, Trad, Trad)
                Select Case EstAlarma
                    Case Alarmas.Ninguno : Brocha = Brushes.WhiteSmoke
                    Case Alarmas.Memoria : Brocha = Brushes.Orange
                    Case Alarmas.Bateria : Brocha = Brushes.HotPink
                    Case Alarmas.Evento : Brocha = Brushes.Yellow
                    Case Alarmas.SinADQ : Brocha = Brushes.Red
                End Select
                If EstAlarma <> Alarmas.Ninguno Then
                    ' The square is Trad-2 on each side, shifted 1 px right and Trad+2 px down
                    ' from the dot's top. With Trad 12 that gives a 10 x 10 box just below the
                    ' dot.
                    Graf.FillRectangle(Brocha, 1 + Cx - Imagen.Width / Escala / 2, Trad + 2 + Cy - Imagen.Height / Escala / 2, Trad - 2, Trad - 2)
                    Graf.DrawRectangle(Pens.Black, 1 + Cx - Imagen.Width / Escala / 2, Trad + 2 + Cy - Imagen.Height / Escala / 2, Trad - 2, Trad - 2)
                End If
                Rectangulo = Rect
            End If
            ' The label is centred horizontally on the icon, starts at the image's bottom edge and
            ' sits on a WhiteSmoke box sized to the measured text.
            If VerNombre Then
                Tam = Graf.MeasureString(Nombre, Fuente)
                Cx -= Tam.Width / 2
                Cy += Imagen.Height / Escala / 2
                Graf.FillRectangle(Brushes.WhiteSmoke, Cx, Cy, Tam.Width, Tam.Height)
                Graf.DrawString(Nombre, Fuente, Brushes.Black, Cx, Cy)
            End If
        End Sub

        ''' <summary>
        ''' The icon is drawn twice, once onto Graficos and once onto the ImaResp bitmap, so both
        ''' surfaces show it. The temporary Graphics is disposed afterwards.
        ''' </summary>
        Public Sub Regenerar()
            Redibujar()
            Dim Graf As Graphics = Graphics.FromImage(ImaResp)
            Redibujar(Graf)
            Graf.Dispose()
        End Sub

        ''' <summary>
        ''' After this call Imagen is Nothing, so a later Redibujar on this icon fails.
        ''' </summary>
        Public Sub Dispose()
            Imagen.Dispose()
            Imagen = Nothing
            Nombre = Nothing
        End Sub

    End Class

    ''' <summary>
    ''' An array-backed list of GeoIcono. After Add, Remove and RemoveAt, each icon's _Id equals its
    ''' array index.
    ''' </summary>
    Public Class ColeccionGeoIconos

        ''' <summary>
        ''' Starts as an empty array, but Clear and removing the last icon set it to Nothing. Both
        ''' mean "no icons", and the members test for Nothing.
        ''' </summary>
        Protected AIconos() As GeoIcono = New GeoIcono() {}

        ''' <summary>
        ''' Returns the highest index, not the number of items: 3 icons give 2, and both an empty
        ''' array and Nothing give -1. That is why the loops below run from 0 to Count.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                If Not AIconos Is Nothing Then
                    Count = AIconos.Length - 1
                Else
                    Count = -1
                End If
            End Get
        End Property

        ''' <summary>
        ''' Appends the icon and sets its id to its new index, then returns that index, or -1 for
        ''' Nothing. Example: with 2 icons stored, the new one goes to index 2, gets id 2 and 2 is
        ''' returned. Adding the same icon twice stores it twice, and its id becomes the later
        ''' index.
        ''' </summary>
        Public Function Add(ByVal GeoIcon As GeoIcono) As Integer
            Dim i As Integer
            If GeoIcon Is Nothing Then
                Add = -1
            Else
                If AIconos Is Nothing Then
                    ReDim AIconos(0)
                    AIconos(0) = GeoIcon
                    GeoIcono.VarIconId = 0
                    GeoIcon._Id = 0
                Else
                    i = AIconos.GetUpperBound(0)
                    ReDim Preserve AIconos(i + 1)
                    AIconos(i + 1) = GeoIcon
                    GeoIcono.VarIconId = i + 1
                    GeoIcon._Id = i + 1
                End If
                Add = Count
            End If
        End Function

        ''' <summary>
        ''' Only empties the list; unlike Dispose, it does not release the icons' bitmaps.
        ''' </summary>
        Public Sub Clear()
            If Not IsNothing(AIconos) Then
                Array.Clear(AIconos, 0, AIconos.Length)
                AIconos = Nothing
            End If
        End Sub

        ''' <summary>
        ''' A negative index returns Nothing. An index past the end throws from GetValue, and an
        ''' empty list whose array is Nothing throws a NullReferenceException. The setter does not
        ''' update the stored icon's _Id.
        ''' </summary>
        Default Public Property Item(ByVal Index As Integer) As GeoIcono
            Get
                If Index < 0 Then
                    Item = Nothing
                Else
                    Item = AIconos.GetValue(Index)
                End If
            End Get
            Set(ByVal Value As GeoIcono)
                AIconos.SetValue(Value, Index)
            End Set
        End Property

        ''' <summary>
        ''' Matches names case-insensitively through LCase and returns the first match, or Nothing.
        ''' The setter replaces the first match and silently does nothing when there is none.
        ''' </summary>
        Default Public Property Item(ByVal IDBusca As String) As GeoIcono
            Get
                Dim i As Integer
                If Not IsNothing(AIconos) Then
                    For i = 0 To AIconos.Length - 1
                        If LCase(AIconos(i).Nombre) = LCase(IDBusca) Then
                            Item = AIconos(i)
                            Exit Property
                        End If
                    Next
                End If
                Item = Nothing
            End Get
            Set(ByVal Value As GeoIcono)
                Dim i As Integer
                If Not IsNothing(AIconos) Then
                    For i = 0 To AIconos.Length - 1
                        If LCase(AIconos(i).Nombre) = LCase(IDBusca) Then
                            AIconos(i) = Value
                            Exit Property
                        End If
                    Next
                End If
            End Set
        End Property

        ''' <summary>
        ''' Finds the icon by reference, disposes it, shifts the later entries down one slot while
        ''' renumbering their ids, and shrinks the array. Example: removing index 1 of 4 moves items
        ''' 2 and 3 to slots 1 and 2, which become their ids, leaving 3 items. An icon that is not
        ''' found leaves the list unchanged.
        ''' </summary>
        Public Sub Remove(ByRef Value As GeoIcono)
            Dim j As Integer
            Dim i As Integer = -1
            If Not IsNothing(AIconos) Then
                If Not IsNothing(Value) Then
                    For j = 0 To AIconos.Length - 1
                        If AIconos(j) Is Value Then
                            i = j
                            Exit For
                        End If
                    Next
                    If i >= 0 Then
                        AIconos(i).Dispose()
                        AIconos(i) = Nothing
                        For j = i To AIconos.Length - 2
                            AIconos(j) = AIconos(j + 1)
                            GeoIcono.VarIconId = j
                            AIconos(j)._Id = j
                        Next j
                        ' The last slot is cleared before the array is truncated by one; removing
                        ' the only icon leaves Nothing.
                        AIconos(AIconos.Length - 1) = Nothing
                        If AIconos.Length - 2 >= 0 Then
                            ReDim Preserve AIconos(AIconos.Length - 2)
                        Else
                            AIconos = Nothing
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Does the same as Remove but by position. Indexes outside 0..Length-1 are ignored.
        ''' </summary>
        Public Sub RemoveAt(ByVal Index As Integer)
            Dim j As Integer
            If Not IsNothing(AIconos) Then
                If Index >= 0 Then
                    If Index <= AIconos.Length - 1 Then
                        AIconos(Index).Dispose()
                        AIconos(Index) = Nothing
                        For j = Index To AIconos.Length - 2
                            AIconos(j) = AIconos(j + 1)
                            GeoIcono.VarIconId = j
                            AIconos(j)._Id = j
                        Next j
                        AIconos(AIconos.Length - 1) = Nothing
                        If AIconos.Length - 2 >= 0 Then
                            ReDim Preserve AIconos(AIconos.Length - 2)
                        Else
                            AIconos = Nothing
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Shows a wait cursor and draws each icon in order. After each icon it calls
        ''' CronosActual(True), and it stops early on CancelRedraw or Escape. The AreaPlano cursor
        ''' is restored to its saved value, while ControlBase goes back to Default. With no icons
        ''' Count is -1, so nothing is drawn.
        ''' </summary>
        Public Sub Redibujar()
            Dim i As Long = 0
            ControlBase.Cursor = Cursors.WaitCursor
            Dim TmpCur As Cursor = AreaPlano.Cursor
            AreaPlano.Cursor = Cursors.WaitCursor
            Cursor.Current = Cursors.WaitCursor
            For i = 0 To Count
                AIconos(i).Redibujar()
                CronosActual(True)
                If CancelRedraw OrElse KeyStatus(Keys.Escape) Then Exit For
            Next i
            ControlBase.Cursor = Cursors.Default
            AreaPlano.Cursor = TmpCur
            Cursor.Current = Cursors.Default
        End Sub

        ''' <summary>
        ''' The scan never exits early, so if the same icon is stored more than once the last index
        ''' is returned; -1 means not found.
        ''' </summary>
        Public Function IndexOf(ByVal IconBus As GeoIcono) As Integer
            Dim i As Integer
            IndexOf = -1
            For i = 0 To Count
                If AIconos(i) Is IconBus Then
                    IndexOf = i
                End If
            Next
        End Function

        ''' <summary>
        ''' Disposes every stored icon that is not Nothing, then drops the array.
        ''' </summary>
        Public Sub Dispose()
            Dim i As Integer
            For i = 0 To Count
                If Not IsNothing(AIconos(i)) Then AIconos(i).Dispose()
            Next
            AIconos = Nothing
        End Sub

    End Class

    ''' <summary>
    ''' Gives a property-grid string property a drop-down of the ValPos values. Because the list is
    ''' not exclusive, the user can still type any other text.
    ''' </summary>
    Protected Class ValExpandibles
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported( _
            ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValues( _
            ByVal context As ITypeDescriptorContext) As StandardValuesCollection
            Return New StandardValuesCollection(ValPos)
        End Function

        Public Overrides Function GetStandardValuesExclusive( _
            ByVal context As ITypeDescriptorContext) As Boolean
            Return False
        End Function

    End Class

    ''' <summary>
    ''' Replaces the description with the ProGrid resource string whose key is the text passed to
    ''' the constructor. A missing key makes GetString return Nothing, so the description becomes
    ''' Nothing.
    ''' </summary>
    <AttributeUsageAttribute(AttributeTargets.All)> Friend Class SRDescriptionAttribute
        Inherits DescriptionAttribute

        Dim ps As Boolean = False

        Public Sub New(ByVal Description As String)
            MyBase.New(Description)
        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get
                ' ps makes the lookup happen once per attribute instance; later reads return the
                ' stored result.
                If Not ps Then
                    ps = True
                    Dim sr As String = My.Resources.ProGrid.ResourceManager.GetString(MyBase.Description)
                    DescriptionValue = sr
                End If
                Return MyBase.Description
            End Get
        End Property

    End Class

    <AttributeUsageAttribute(AttributeTargets.All)> Friend NotInheritable Class SRCategoryAttribute
        Inherits CategoryAttribute

        Public Sub New(ByVal Category As String)
            MyBase.New(Category)
        End Sub

        ''' <summary>
        ''' The resource key is the category text passed to the constructor. When GetString finds no
        ''' such key it returns Nothing, and CategoryAttribute then keeps the original text.
        ''' </summary>
        Protected Overrides Function GetLocalizedString( _
            ByVal value As String) As String
            Return My.Resources.ProGrid.ResourceManager.GetString( _
                MyBase.Category)
        End Function

    End Class

    ''' <summary>
    ''' Looks up the display name in the ProGrid resources once, in the same way as
    ''' SRDescriptionAttribute. In VB a Nothing result compares equal to "", so a missing key falls
    ''' back to ContSAIGTxt27.
    ''' </summary>
    <AttributeUsageAttribute(AttributeTargets.All)> Friend NotInheritable Class SRDisplayName
        Inherits DisplayNameAttribute

        Dim ps As Boolean = False

        Public Sub New(ByVal DisplayName As String)
            MyBase.New(DisplayName)
        End Sub

        Public Overrides ReadOnly Property DisplayName() As String
            Get
                If Not ps Then
                    ps = True
                    Dim sr As String = My.Resources.ProGrid.ResourceManager.GetString( _
                        MyBase.DisplayName)
                    DisplayNameValue = sr
                End If
                If MyBase.DisplayName = "" Then
                    Return My.Resources.ContRes.ContSAIGTxt27
                Else
                    Return MyBase.DisplayName
                End If
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A recursive grouping node: SubGrupos holds nested AsocArbol values, so a tree of Capa and
    ''' Grilla arrays can be any depth.
    ''' </summary>
    Public Structure AsocArbol
        Dim Nombre As String
        Dim ConCapas As Integer
        Dim Capas() As Capa
        Dim ConGrillas As Integer
        Dim Grillas() As Grilla
        Dim ConSubGrupos As Integer
        Dim SubGrupos() As AsocArbol
    End Structure

    Public Delegate Sub AvanceEventHandler(ByVal Valor As Single)
    Public Delegate Sub CambioHerramientaEventHandler()
    Public Delegate Sub CambioPuntoEventHandler()
    Public Delegate Sub CambioUbicaciónEventHandler()
    Public Delegate Sub CambioVentanaEventHandler()
    ''' <summary>
    ''' The layer is passed ByRef, so a handler can replace the caller's variable.
    ''' </summary>
    Public Delegate Sub CapaVisibleEventHandler(ByRef CapaOrigen As Capa)
    Public Delegate Sub ChangeMouseEventHandler(ByVal X As Single, ByVal Y As Single, ByVal Modif As Short)
    ''' <summary>
    ''' The icon is passed ByRef, so a handler can replace the caller's reference.
    ''' </summary>
    Public Delegate Sub ClickGeoIconoEventHandler(ByRef GeoIcon As GeoIcono)
    Public Delegate Sub ClickMouseEventHandler(ByVal X As Single, ByVal Y As Single, ByVal Boton As MouseButtons)

End Class
