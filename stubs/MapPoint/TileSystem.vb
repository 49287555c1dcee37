' Stand-in for Microsoft.MapPoint.TileSystem (Bing Maps tile system helper, outside code that no
' package serves): the spherical Web-Mercator tile arithmetic that 003's GeneraMosaicoBing calls.
' Tiles are 256 pixels; level 1 is 512 pixels wide; latitudes are clipped to the Mercator limits.
Namespace Microsoft.MapPoint

    Public NotInheritable Class TileSystem

        Private Const EarthRadius As Double = 6378137
        Private Const MinLatitude As Double = -85.05112878
        Private Const MaxLatitude As Double = 85.05112878
        Private Const MinLongitude As Double = -180
        Private Const MaxLongitude As Double = 180

        Private Sub New()
        End Sub

        Private Shared Function Clip(ByVal n As Double, ByVal minValue As Double, ByVal maxValue As Double) As Double
            Return System.Math.Min(System.Math.Max(n, minValue), maxValue)
        End Function

        ''' <summary>Width and height of the whole map in pixels at a level of detail (1 to 23).</summary>
        Public Shared Function MapSize(ByVal levelOfDetail As Integer) As UInteger
            Return CUInt(256) << levelOfDetail
        End Function

        ''' <summary>Metres per pixel at a latitude (degrees) and level of detail.</summary>
        Public Shared Function GroundResolution(ByVal latitude As Double, ByVal levelOfDetail As Integer) As Double
            latitude = Clip(latitude, MinLatitude, MaxLatitude)
            Return System.Math.Cos(latitude * System.Math.PI / 180) * 2 * System.Math.PI * EarthRadius / MapSize(levelOfDetail)
        End Function

        ''' <summary>Pixel (x from the west, y from the north) to latitude and longitude in degrees.</summary>
        Public Shared Sub PixelXYToLatLong(ByVal pixelX As Integer, ByVal pixelY As Integer, ByVal levelOfDetail As Integer,
                                           ByRef latitude As Double, ByRef longitude As Double)
            Dim size As Double = MapSize(levelOfDetail)
            Dim x As Double = (Clip(pixelX, 0, size - 1) / size) - 0.5
            Dim y As Double = 0.5 - (Clip(pixelY, 0, size - 1) / size)
            latitude = 90 - 360 * System.Math.Atan(System.Math.Exp(-y * 2 * System.Math.PI)) / System.Math.PI
            longitude = Clip(360 * x, MinLongitude, MaxLongitude)
        End Sub

        ''' <summary>Pixel of the north-west corner of a tile.</summary>
        Public Shared Sub TileXYToPixelXY(ByVal tileX As Integer, ByVal tileY As Integer, ByRef pixelX As Integer, ByRef pixelY As Integer)
            pixelX = tileX * 256
            pixelY = tileY * 256
        End Sub

        ''' <summary>Quadtree key of a tile: one digit 0-3 per level, the most significant first.</summary>
        Public Shared Function TileXYToQuadKey(ByVal tileX As Integer, ByVal tileY As Integer, ByVal levelOfDetail As Integer) As String
            Dim quadKey As New System.Text.StringBuilder
            For i As Integer = levelOfDetail To 1 Step -1
                Dim digit As Integer = 0
                Dim mask As Integer = 1 << (i - 1)
                If (tileX And mask) <> 0 Then digit += 1
                If (tileY And mask) <> 0 Then digit += 2
                quadKey.Append(digit)
            Next
            Return quadKey.ToString
        End Function

    End Class

End Namespace
