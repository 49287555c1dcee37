' Breaks a seismic source region into point foci around a site. Plane sources are triangles split
' recursively into quarters, line sources are segments split into halves, and point sources are
' used as they are. ObtieneFocos calls Initialize to reset the site and parameters, fills Focos
' through AddFoco, and then divides each Peso by the region area. Focos is 1-based and slot 0
' stays empty.
Imports Crisis.Geometry
Imports Crisis.GeneralFunctions

<CLSCompliant(True)>
Public Class SubRecursiva
    Dim Sitio As New PointType
    Public Focos(0) As Clases.ParamJB
    Dim Plano As New Triangulo
    Dim DistMax, TamMin, FactMin As Double 'Parámetros de metodo numérico TAP
    Private Sub DivRecNueva(ByVal T As Triangulo)
        Dim q(4) As Triangulo
        Dim SiteMasProxPlano As New PointType
        Dim q4 As New PointType
        q4.IgualaCon(T.Centroide)
        Dim Area As Double = T.Area
        Dim he As Double = System.Math.Sqrt(Area)
        Dim SitioP As Double = (Sitio - q4).Magnitud

        ' A cell stops splitting once it is far compared with its size (he = sqrt(area)) or is
        ' smaller than TamMin. Example: area 4 gives he 2, so a distance of 10 gives 10/2 = 5,
        ' which ends the split when FactMin is 3.
        If SitioP / he > Me.FactMin Or he < Me.TamMin Then
            ' Cells beyond DistMax are dropped, and once the count reaches Max_Focos, further
            ' cells are dropped as well.
            If SitioP < Me.DistMax AndAlso NumFocos <> Clases.RegionSismo.Max_Focos Then
                ' Keeps the centroid's x and y at the site's z, so SitioEq is the horizontal
                ' distance.
                SiteMasProxPlano = New PointType(q4.x, q4.y, Sitio.z)
                Dim SitioEq As Double = (Sitio - SiteMasProxPlano).Magnitud
                Me.AddFoco(New Clases.ParamJB(Me.Plano, q4, SitioEq, SitioP, 0, Area))
            End If
        Else
            q = T.DivideEn4
            ' DivideEn4 fills indices 1 to 4.
            For i As Integer = 1 To 4
                DivRecNueva(q(i))
            Next
        End If
    End Sub
    Private Sub DivLinNueva(ByRef P1 As PointType, ByVal P2 As PointType)
        Dim P3 As New PointType
        Dim Proy As New PointType
        P3 = P1 + (P2 - P1) / 2
        Dim SitioP As Double = (Sitio - P3).Magnitud
        ' He is the segment length and plays the role that sqrt(area) plays for triangles.
        Dim He As Double = (P2 - P1).Magnitud
        If SitioP / He > Me.FactMin Or He < Me.TamMin Then
            If SitioP < Me.DistMax AndAlso NumFocos <> Clases.RegionSismo.Max_Focos Then
                Proy = New PointType(P3.x, P3.y, Sitio.z)
                Dim SitioEq As Double = (Sitio - Proy).Magnitud
                Me.AddFoco(New Clases.ParamJB(Me.Plano, P3, SitioEq, SitioP, 0, He))
            End If
        Else
            DivLinNueva(P1, P3)
            DivLinNueva(P3, P2)
        End If
    End Sub
    Public Sub Initialize(ByVal SiteKn As PointType, ByVal newDistMax As Double, ByVal newTamMin As Double, ByVal newFactMin As Double)
        Sitio.IgualaCon(SiteKn)
        ' Leaves only the empty slot 0, so NumFocos drops back to 0.
        ReDim Me.Focos(0)
        Plano = New Triangulo
        Me.DistMax = newDistMax
        Me.TamMin = newTamMin
        Me.FactMin = newFactMin
    End Sub
    Private Sub AddFoco(ByVal newFoco As Clases.ParamJB)
        Dim n As Integer = NumFocos
        ' Grows the array by one slot per focus and copies it each time.
        ReDim Preserve Me.Focos(n + 1)
        Me.Focos(n + 1) = New Clases.ParamJB
        Me.Focos(n + 1).IgualaCon(newFoco)
    End Sub
    Public ReadOnly Property NumFocos As Integer
        Get
            Dim Ups As Integer
            If Me.Focos Is Nothing Then
                Ups = 0
            Else
                ' Because slot 0 is unused, UBound equals the focus count.
                Ups = UBound(Me.Focos)
            End If
            Return Ups
        End Get
    End Property
    Public Sub ObtieneFocos(ByVal Reg As Clases.RegionSismo, ByVal SitioActualKN As PointType, ByVal DistMax As Double, ByVal QMin As Double, ByVal TamMin As Double)
        ' QMin becomes FactMin.
        Initialize(SitioActualKN, DistMax, TamMin, QMin)
        Dim DistanciaPlano0 As Double
        Dim DistHip As Double
        Dim Modelo As PointType

        Dim i As Integer
        Select Case Reg.TipoFuente
            Case Enumerations.TipoSource.PLANO
                ' Triangle i uses TriKN(i). There are Nver-2 triangles, Nver-1 segments, or Nver
                ' points.
                For i = 1 To Reg.Vertices.Nver - 2
                    ' Plano must be set before splitting, because every focus built during the
                    ' split stores it.
                    Plano.Iguala(Reg.TriKN(i).SacaVectoresUnitarios)
                    DivRecNueva(Reg.TriKN(i))
                Next
            Case Enumerations.TipoSource.LINEAL
                For i = 1 To Reg.Vertices.Nver - 1
                    Plano.Iguala(Reg.TriKN(i).SacaVectoresSegmento)
                    DivLinNueva(Reg.TriKN(i).Vertice(1), Reg.TriKN(i).Vertice(2))
                Next
            Case Enumerations.TipoSource.PUNTUAL
                For i = 1 To Reg.Vertices.Nver
                    DistHip = (Reg.TriKN(i).Vertice(1) - SitioActualKN).Magnitud
                    ' Point sources only check DistMax and skip the Max_Focos check.
                    If DistHip < DistMax Then
                        Modelo = New PointType(Reg.TriKN(i).Vertice(1).x, Reg.TriKN(i).Vertice(1).y, SitioActualKN.z)
                        DistanciaPlano0 = (SitioActualKN - Modelo).Magnitud
                        Me.AddFoco(New Clases.ParamJB(New Triangulo, Reg.TriKN(i).Vertice(1), DistanciaPlano0, DistHip, 0, 1))
                    End If
                Next
        End Select
        Dim Area As Double = Reg.Area
        For i = 1 To NumFocos
            Me.Focos(i).SetPeso(Me.Focos(i).Peso / Area)
        Next
    End Sub


End Class
