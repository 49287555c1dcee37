' Renders a gridded surface into a pyramid of 256-pixel PNG map tiles named by quadkey, and also
' computes rounded axis limits and tick spacing for charts. GeneraMosaicoBing maps tile indices to
' pixel and lat/long bounds through the TileSystem functions, skips tiles that miss the grid's
' bounding box, and colors each pixel through a ColorStructure gradient. Progress goes out through
' the Avance event once per zoom level. LimGraf and LimGrafLog change their ByRef arguments in
' place.
Imports System.Drawing.Imaging
Imports Crisis.Geometry
Imports WELTEZO.FileTypes
Imports Microsoft.MapPoint.TileSystem

Public Module Graficas


   ''' <summary>
   ''' The second argument is a percentage from 0 to 100 of the tiles visited so far.
   ''' </summary>
   Public Event Avance(ByVal msg As String, ByVal pctje As Double)

   Private Function PointFXY(ByVal u As Double, ByVal v As Double) As System.Drawing.PointF
      Dim XY As New System.Drawing.PointF
      XY.X = u
      XY.Y = v
      Return XY
   End Function
   ''' <summary>
   ''' Turns the bounds into base-10 exponents and keeps at least two decades: with Xmin=20 and
   ''' Xmax=50, Xmax becomes 2 and Xmin becomes 1, which equals Xmax-1, so Xmin drops to 0 and Nx=3.
   ''' </summary>
   Friend Sub LimGrafLog(ByRef Xmin As Double, ByRef Xmax As Double, ByRef Nx As Integer, ByRef Dx As Double)
      Xmax = CInt(Int(Math.Log10(Xmax)) + 1)
      Xmin = CInt(Int(Math.Log10(Xmin)))
      If Xmin = Xmax - 1 Then Xmin = Xmin - 1
      Nx = Xmax - Xmin + 1
      Dx = 1
   End Sub

   Public Sub LimGraf(ByRef Xmin As Double, ByRef Xmax As Double, ByRef Na As Integer, ByRef Dx As Double)
      Dim XmaxA, XminA As Double
      Dim OoM As Integer '----> Orden de Magnitud

      '-->si no hay solucion p/xmin<Xmax
      XmaxA = Math.Abs(Xmax)
      XminA = Math.Abs(Xmin)
      If XminA > XmaxA Then Call SwapS(XmaxA, XminA)
      ' When both bounds are zero this avoids taking the log of zero.
      If XmaxA = 0 Then XmaxA = XminA + 1

      ' Example: Xmin=0, Xmax=47 gives OoM=1, Xmax=50, Xmin=0, Dx=10, then Na=6, which is
      ' accepted.
      OoM = Int(Math.Log(XmaxA) / Math.Log(10) - 0.3)
      Xmax = Int(CSng(Xmax / (10 ^ OoM) + 0.9999)) * CSng(10 ^ OoM)
      Xmin = Int(CSng(Xmin / (10 ^ OoM))) * CSng(10 ^ OoM)
      Dx = CSng(10 ^ OoM)
      ' A zero-width range is widened by half a step on each side.
      If Xmax = Xmin Then
         Xmax = Xmin + (Dx / 2)
         Xmin = Xmin - (Dx / 2)
      End If

      Do
         ' Na is halved or doubled toward the 5 to 11 range, and Xmax is snapped to a whole number
         ' of steps each pass.
         Na = CShort(1.001 + (Xmax - Xmin) / Dx) 'Numero de divisiones
         Xmax = Xmin + (Na - 1) * Dx
         If Na >= 5 And Na <= 11 Then Exit Do 'Se aceptan de 5 a 11 divisiones sino no hay solucion
         If Na < 6 Then
            Dx = Dx / 2
         Else
            Dx = Dx * 2
         End If
      Loop
   End Sub
   Private Sub SwapS(ByRef X As Double, ByRef Y As Double)
      Dim Aux As Double
      Aux = X
      X = Y
      Y = Aux
   End Sub
   Public Function GeneraMosaicoBing(malla As ModGRN, CE As ColorStructure, ByVal DirectorioGeneral As String, ByVal namePrefix As String, Optional zoomMax As Integer = 0) As String
      Dim QuadKey As String
      Dim ruta As String
      Dim ZoomSize As ULong 'Number of pixels
      Dim DimLatLon As Integer 'Max Index of tiles
      Dim TileCount As Long
      Dim NumTiles, TileCreated, PixelCount As Long
      Dim TileBitmap As Bitmap
      Dim Pxy0 As Point, Pxy As Point
      Dim TileBB As BoundingBox
      Dim P As PointType
      Dim z As Double

      ' Returns an empty string on success, or a message on failure.
      If DirectorioGeneral = "" Then Return "Directory cannot be empty"

      ' Picks the first zoom whose ground resolution at latitude Ylo is at most a tenth of the
      ' mean cell size, at about 111 km per degree; if none qualifies, the zoom stays 21.
      If zoomMax <= 0 Or zoomMax > 21 Then
         zoomMax = 21
         Dim DyM, DxM, GridResM As Double
         DyM = malla.Dy * 111 * 1000
         DxM = malla.Dx * 111 * 1000
         GridResM = 0.5 * (DyM + DxM) / 10

         For k = 1 To 21
            If GroundResolution(malla.Ylo, k) <= GridResM Then
               zoomMax = k
               Exit For
            End If
         Next k
      End If
      '---> Creacion de subdirectorio
      Try
         If Not IO.Directory.Exists(DirectorioGeneral) Then IO.Directory.CreateDirectory(DirectorioGeneral)
      Catch ex As Exception
         Return "Problems creating directory: " + ex.Message
      End Try

      '---> Calcula el numero total de tiles
      NumTiles = 0
      ' The sum of 4^m tiles over all levels is the denominator for progress.
      For m = 1 To zoomMax
         DimLatLon = (2 ^ m)
         NumTiles = NumTiles + CLng(DimLatLon) * DimLatLon
      Next
      TileCreated = 0
      PixelCount = 0

      Dim rutaPrefix As String
      rutaPrefix = DirectorioGeneral & "\" & namePrefix.Trim
      '-----> correr los diferentes niveles de zoom posibles
      For ZoomLevel = 1 To zoomMax
         '-----> Calculo de algunos limites
         DimLatLon = (2 ^ ZoomLevel) - 1
         ZoomSize = MapSize(ZoomLevel)
         TileCount = (DimLatLon + 1) ^ 2

         '-----> recorrido de todos los tiles para el ZoomLevel respectivo
         For X As Integer = 0 To DimLatLon
            For Y As Integer = 0 To DimLatLon
               Pxy0 = New Point
               Pxy = New Point
               TileXYToPixelXY(X, Y, Pxy0.X, Pxy0.Y)
               ' Pixel 255 is the last pixel inside a 256-pixel tile.
               Pxy.X = Pxy0.X + 255
               Pxy.Y = Pxy0.Y + 255

               '-----> Verifica si el grid choca con el tile en Cuestion
               TileBB = New BoundingBox
               ' Pixel Y grows southward, so the bottom-left corner gives the minimum latitude and
               ' longitude and the top-right corner gives the maximum.
               PixelXYToLatLong(Pxy0.X, Pxy.Y, ZoomLevel, TileBB.Ymin, TileBB.Xmin)
               PixelXYToLatLong(Pxy.X, Pxy0.Y, ZoomLevel, TileBB.Ymax, TileBB.Xmax)
               If TileBB.Intersects(malla.MyGridHeader.ToBoundingBox) Then

                  '-----> si choca, crea el bitmap de 256*256
                  QuadKey = TileXYToQuadKey(X, Y, ZoomLevel)
                  TileBitmap = New Bitmap(256, 256)

                  For x0 = 0 To 255
                     For y0 = 0 To 255
                        P = New PointType(0, 0, 0)
                        PixelXYToLatLong(Pxy0.X + x0, Pxy0.Y + y0, ZoomLevel, P.y, P.x)
                        If malla.InsideGrid(P) Then
                           z = malla.GetZValue(P, TipoInterpolacion.Bilineal)
                           ' Zhi and Zlo of the whole grid scale every tile, so colors match
                           ' across tiles and zoom levels.
                           Dim cp As System.Drawing.Color = CE.GetColor(z, malla.Zhi, malla.Zlo)
                           TileBitmap.SetPixel(x0, y0, cp)
                        Else
                           TileBitmap.SetPixel(x0, y0, Color.Transparent)
                        End If
                     Next
                  Next
                  '------> Crea el archivo, guarda el bitmap y actualiza los contadore
                  ruta = rutaPrefix & QuadKey & ".png"
                  TileBitmap.Save(ruta, ImageFormat.Png)
                  TileBitmap.Dispose()
                  TileCreated += 1
               End If
               ' Counts every tile visited, including skipped ones, so progress reaches 100 at the
               ' last level.
               PixelCount += 1
            Next
         Next
         RaiseEvent Avance("Bing Tiles are being created", PixelCount / NumTiles * 100)
      Next
      Return ""
   End Function
End Module
