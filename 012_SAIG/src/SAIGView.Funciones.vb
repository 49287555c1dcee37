Imports System.Drawing.Imaging

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

#Region "Ventana visible"

    ''' <summary>
    ''' Ajusta la ventana (OrigX, OrigY, Esc) para que el rectángulo de dos esquinas quede centrado.
    ''' </summary>
    Public Shared Sub CentrarVentana(ByVal P1 As PointF, ByVal P2 As PointF)
        CentrarVentana(Math.Min(P1.X, P2.X), Math.Min(P1.Y, P2.Y), Math.Abs(P2.X - P1.X), Math.Abs(P2.Y - P1.Y))
    End Sub

    ''' <summary>
    ''' Ajusta la ventana al rectángulo de origen (X, Y) y tamaño Ancho x Alto (en coordenadas del
    ''' mapa), centrado y con la escala limitada a ZoomMinimo..ZoomMaximo. Un rectángulo con la
    ''' proporción del área de dibujo queda con su origen exacto.
    ''' </summary>
    Public Shared Sub CentrarVentana(ByVal X As Double, ByVal Y As Double, ByVal Ancho As Double, ByVal Alto As Double)
        Dim NEsc As Double = Math.Min(AnchoGraf / Math.Abs(Ancho), AltoGraf / Math.Abs(Alto))
        If Double.IsNaN(NEsc) OrElse NEsc > ZMax Then NEsc = ZMax
        If NEsc < ZMin Then NEsc = ZMin
        Esc = NEsc
        OrigX = X + Ancho / 2 - AnchoGraf / (2 * Esc)
        OrigY = Y + Alto / 2 - AltoGraf / (2 * Esc)
        CamCONF = True
    End Sub

    ''' <summary>
    ''' Indica si un rectángulo del mapa toca el área visible (las esquinas pueden venir en cualquier orden).
    ''' </summary>
    Protected Friend Shared Function ObjetoVisible(ByVal MinX As Single, ByVal MinY As Single, ByVal MaxX As Single, ByVal MaxY As Single) As Boolean
        Dim VisX1 As Double = Dib2GeoX(0, AltoGraf), VisX2 As Double = Dib2GeoX(AnchoGraf, 0)
        Dim VisY1 As Double = Dib2GeoY(AltoGraf, 0), VisY2 As Double = Dib2GeoY(0, AnchoGraf)
        Return Math.Min(MinX, MaxX) <= VisX2 AndAlso Math.Max(MinX, MaxX) >= VisX1 AndAlso
               Math.Min(MinY, MaxY) <= VisY2 AndAlso Math.Max(MinY, MaxY) >= VisY1
    End Function

    ''' <summary>
    ''' Indica si un rectángulo en pixeles toca el área de dibujo.
    ''' </summary>
    Protected Friend Shared Function ObjetoVisiblePantalla(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Boolean
        Return Math.Min(X1, X2) <= AnchoGraf AndAlso Math.Max(X1, X2) >= 0 AndAlso
               Math.Min(Y1, Y2) <= AltoGraf AndAlso Math.Max(Y1, Y2) >= 0
    End Function

    ''' <summary>
    ''' Redibuja todo el plano y sus coordenadas.
    ''' </summary>
    Public Sub Regenerar()
        Redibujar(True, True, True, True, True)
        RedCoord()
    End Sub

    ''' <summary>
    ''' Vuelve a poner en el plano el cursor de la herramienta activa (el mismo que pone Herramienta),
    ''' por ejemplo después de un cursor de espera.
    ''' </summary>
    Public Sub ActivarCursor()
        Select Case ComAct
            Case Comandos.ZoomDinamico : pbAreaGraf.Cursor = CurZoom
            Case Comandos.MoverVenta : pbAreaGraf.Cursor = MovVen
            Case Comandos.Seleccion : pbAreaGraf.Cursor = Cursors.Hand
            Case Comandos.ZoomVentana, Comandos.MedirDistancia : pbAreaGraf.Cursor = Cursors.Cross
            Case Else : pbAreaGraf.Cursor = CurVacio
        End Select
    End Sub

    ''' <summary>
    ''' Dibuja el punto de cálculo (PCal; -1,-1 si no hay) como un punto rojo con borde blanco.
    ''' </summary>
    Protected Friend Shared Sub DibPunCal()
        If IsNothing(Graficos) OrElse (PCal.X = -1 And PCal.Y = -1) Then Exit Sub
        Dim DibX As Single = CSng(Geo2DibX(PCal.X, PCal.Y))
        Dim DibY As Single = CSng(Geo2DibY(PCal.Y, PCal.X))
        Graficos.FillEllipse(Brushes.Red, DibX - 2, DibY - 2, 4, 4)
        Graficos.DrawEllipse(Pens.White, DibX - 2, DibY - 2, 4, 4)
    End Sub

#End Region

#Region "Mapa de Google como fondo"

    ''' <summary>
    ''' Pone la imagen de Google Maps bajo las capas: la imagen de las capas (ImaResp) se dibuja
    ''' encima con el color de fondo del plano transparente. Con Forzar, o sin imagen de capas,
    ''' las capas se redibujan antes.
    ''' </summary>
    Private Sub RedibujarFondo(ByVal Forzar As Boolean)
        Dim Mapa As Bitmap = GoogleMap.Imagen
        If IsNothing(Mapa) OrElse IsNothing(Graficos) Then Exit Sub
        If Forzar OrElse IsNothing(ImaResp) Then
            GoogleMap.Tag = 1
            Redibujar(True, True, True, True, True)
        End If
        Dim Lim As RectangleF = GoogleMap.Bounding
        Dim Rect As New Rectangle(0, 0, Mapa.Width, Mapa.Height)
        ' Bounding guarda el borde superior en Y y el alto positivo
        If Lim.Width > 0 AndAlso Lim.Height > 0 Then
            Rect = Rectangle.FromLTRB(CInt(Geo2DibX(Lim.X, Lim.Y)), CInt(Geo2DibY(Lim.Y, Lim.X)),
                                      CInt(Geo2DibX(Lim.X + Lim.Width, Lim.Y)), CInt(Geo2DibY(Lim.Y - Lim.Height, Lim.X)))
        End If
        Dim AtrMapa As New ImageAttributes, Matriz As New ColorMatrix, AtrCapas As New ImageAttributes
        Matriz.Matrix33 = Math.Abs(GoogleMap.Transparency)
        AtrMapa.SetColorMatrix(Matriz)
        AtrCapas.SetColorKey(pbAreaGraf.BackColor, pbAreaGraf.BackColor)
        Graficos.Clear(pbAreaGraf.BackColor)
        Graficos.DrawImage(Mapa, Rect, 0, 0, Mapa.Width, Mapa.Height, GraphicsUnit.Pixel, AtrMapa)
        Graficos.DrawImage(ImaResp, New Rectangle(0, 0, ImaResp.Width, ImaResp.Height), 0, 0, ImaResp.Width, ImaResp.Height, GraphicsUnit.Pixel, AtrCapas)
        DibPunCal()
        AtrMapa.Dispose()
        AtrCapas.Dispose()
        pbAreaGraf.Refresh()
    End Sub

    Private Sub GoogleMapLimites()
        ' Los límites reales del mapa ya se conocen: se vuelve a ubicar la imagen
        RedibujarFondo(False)
    End Sub

    Private Sub GoogleMapEnd()
        RedibujarFondo(True)
        EnviarMensaje("")
    End Sub

#End Region

#Region "Busqueda de objetos"

    ''' <summary>
    ''' Busca los objetos (polilíneas, círculos y geoiconos) en el rectángulo (X1,Y1)-(X2,Y2) del
    ''' mapa, en las capas visibles y seleccionables. Ind queda en el último índice de Objs, o -1.
    ''' </summary>
    Private Sub ObjetoPunto(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByRef Objs() As Object, ByRef Ind As Integer)
        Dim MinX As Double = Math.Min(X1, X2), MaxX As Double = Math.Max(X1, X2)
        Dim MinY As Double = Math.Min(Y1, Y2), MaxY As Double = Math.Max(Y1, Y2)
        Dim CenX As Single = CSng((MinX + MaxX) / 2), CenY As Single = CSng((MinY + MaxY) / 2)
        Dim Lista As New List(Of Object)
        For I As Integer = 0 To Capas.Count
            Dim Cap As Capa = Capas(I)
            If Cap.Visible And Not Cap.Ocultar And Cap.Seleccionable Then
                For K As Integer = 0 To Cap.CapPoliLineas.Count
                    Dim Pol As Capa.PoliLinea = Cap.CapPoliLineas(K)
                    If Pol.Hide OrElse Pol.MaxX < MinX OrElse Pol.MinX > MaxX OrElse Pol.MaxY < MinY OrElse Pol.MinY > MaxY Then Continue For
                    ' Una polilínea abierta se toma por su caja; un polígono, si contiene el punto
                    If Not Pol.Cerrado OrElse DentroPolilinea(CenX, CenY, Pol) Then Lista.Add(Pol)
                Next
                For K As Integer = 0 To Cap.CapCirculos.Count
                    Dim Cir As Capa.Circulo = Cap.CapCirculos(K)
                    If Cir.Hide Then Continue For
                    Dim Rad As Double = Math.Max((Cir.MaxX - Cir.MinX) / 2, 3 / Esc)
                    Dim CX As Double = (Cir.MaxX + Cir.MinX) / 2, CY As Double = (Cir.MaxY + Cir.MinY) / 2
                    Dim DX As Double = Math.Max(0, Math.Max(MinX - CX, CX - MaxX)), DY As Double = Math.Max(0, Math.Max(MinY - CY, CY - MaxY))
                    If DX * DX + DY * DY <= Rad * Rad Then Lista.Add(Cir)
                Next
            End If
        Next
        ' Los geoiconos se buscan en pixeles, dentro de su imagen
        For I As Integer = 0 To GeoIconos.Count
            Dim Ico As GeoIcono = GeoIconos(I)
            Dim DX As Double = Math.Abs(Geo2DibX(Ico.Centro.X, Ico.Centro.Y) - Geo2DibX(CenX, CenY))
            Dim DY As Double = Math.Abs(Geo2DibY(Ico.Centro.Y, Ico.Centro.X) - Geo2DibY(CenY, CenX))
            If DX <= Ico.Imagen.Width / Ico.Escala / 2 AndAlso DY <= Ico.Imagen.Height / Ico.Escala / 2 Then Lista.Add(Ico)
        Next
        Objs = Lista.ToArray
        Ind = Lista.Count - 1
    End Sub

    ''' <summary>
    ''' Indica si el punto (X, Y) está dentro de la polilínea (regla par-impar sobre todas sus
    ''' partes, así los huecos quedan fuera).
    ''' </summary>
    Protected Friend Shared Function DentroPolilinea(ByVal X As Single, ByVal Y As Single, ByVal Pol As Capa.PoliLinea) As Boolean
        Dim Partes() As Integer = Nothing, Pun() As Double = Nothing
        If X < Pol.MinX OrElse X > Pol.MaxX OrElse Y < Pol.MinY OrElse Y > Pol.MaxY Then Return False
        Pol.LeerPuntos(Partes, Pun)
        If IsNothing(Pun) OrElse IsNothing(Partes) Then Return False
        Dim TotPun As Integer = Pun.Length \ 2, Dentro As Boolean = False
        For P As Integer = 0 To Partes.Length - 1
            Dim Ini As Integer = Partes(P)
            Dim Fin As Integer = If(P < Partes.Length - 1, Partes(P + 1), TotPun) - 1
            Dim J As Integer = Fin
            For K As Integer = Ini To Fin
                If (Pun(2 * K + 1) > Y) <> (Pun(2 * J + 1) > Y) AndAlso
                   X < (Pun(2 * J) - Pun(2 * K)) * (Y - Pun(2 * K + 1)) / (Pun(2 * J + 1) - Pun(2 * K + 1)) + Pun(2 * K) Then Dentro = Not Dentro
                J = K
            Next
        Next
        Return Dentro
    End Function

#End Region

#Region "Arbol de objetos"

    ''' <summary>
    ''' Arma AgruOBJS: las capas en la raíz y cada grilla en el grupo que indica su UbiArbol
    ''' ("Grupo\Subgrupo"). ConGrup queda en el último índice de los grupos creados.
    ''' </summary>
    Public Sub DistArbol()
        ConGrup = -1
        AgruOBJS = NuevoGrupo("")
        For I As Integer = 0 To Capas.Count
            AgruOBJS.ConCapas += 1
            ReDim Preserve AgruOBJS.Capas(AgruOBJS.ConCapas)
            AgruOBJS.Capas(AgruOBJS.ConCapas) = Capas(I)
        Next
        For I As Integer = 0 To Grillas.Count
            UbicarGrilla(AgruOBJS, Split(Grillas(I).UbiArbol, "\"), 0, Grillas(I))
        Next
    End Sub

    Private Shared Function NuevoGrupo(ByVal Nombre As String) As AsocArbol
        Return New AsocArbol With {.Nombre = Nombre, .ConCapas = -1, .ConGrillas = -1, .ConSubGrupos = -1}
    End Function

    Private Sub UbicarGrilla(ByRef Grupo As AsocArbol, ByVal Ruta() As String, ByVal Nivel As Integer, ByVal Gri As Grilla)
        Do While Nivel < Ruta.Length AndAlso Trim(Ruta(Nivel)) = ""
            Nivel += 1
        Loop
        If Nivel >= Ruta.Length Then
            Grupo.ConGrillas += 1
            ReDim Preserve Grupo.Grillas(Grupo.ConGrillas)
            Grupo.Grillas(Grupo.ConGrillas) = Gri
            Exit Sub
        End If
        Dim K As Integer
        For K = 0 To Grupo.ConSubGrupos
            If UCase(Grupo.SubGrupos(K).Nombre) = UCase(Trim(Ruta(Nivel))) Then Exit For
        Next
        If K > Grupo.ConSubGrupos Then
            Grupo.ConSubGrupos = K
            ReDim Preserve Grupo.SubGrupos(K)
            Grupo.SubGrupos(K) = NuevoGrupo(Trim(Ruta(Nivel)))
            ConGrup += 1
        End If
        UbicarGrilla(Grupo.SubGrupos(K), Ruta, Nivel + 1, Gri)
    End Sub

#End Region

#Region "Conversión de textos guardados"

    ''' <summary>
    ''' Lee una fuente escrita con Font.ToString ("[Font: Name=Arial, Size=10, Units=3, ...]").
    ''' </summary>
    Protected Friend Shared Function Str2Font(ByVal Texto As String, Optional ByVal Negrita As Boolean = False) As Font
        Dim Nombre As String = Entre(Texto, "Name=", ", Size=")
        Dim Tam As Single = 10
        Dim Unidad As GraphicsUnit = GraphicsUnit.Point
        Single.TryParse(Entre(Texto, "Size=", ", Units="), Tam)
        If IsNumeric(Entre(Texto, "Units=", ",")) Then Unidad = CType(CInt(Entre(Texto, "Units=", ",")), GraphicsUnit)
        If Nombre = "" Then Nombre = "Arial"
        Return New Font(Nombre, Tam, If(Negrita, FontStyle.Bold, FontStyle.Regular), Unidad)
    End Function

    ''' <summary>
    ''' Lee un color escrito con Color.ToString ("Color [Red]" o "Color [A=255, R=1, G=2, B=3]").
    ''' </summary>
    Protected Friend Shared Function Str2Color(ByVal Texto As String) As Color
        Dim Cad As String = Entre(Texto, "[", "]")
        If Cad = "" OrElse Cad = "Empty" Then Return Color.Empty
        If InStr(Cad, "=") = 0 Then Return Color.FromName(Cad)
        Cad &= ","
        Return Color.FromArgb(CInt(Entre(Cad, "A=", ",")), CInt(Entre(Cad, "R=", ",")), CInt(Entre(Cad, "G=", ",")), CInt(Entre(Cad, "B=", ",")))
    End Function

    ' Texto entre dos marcas ("" si no está la primera; hasta el final si falta la segunda)
    Private Shared Function Entre(ByVal Texto As String, ByVal Desde As String, ByVal Hasta As String) As String
        Dim I As Integer = InStr(Texto, Desde)
        If I = 0 Then Return ""
        I += Len(Desde)
        Dim F As Integer = InStr(I, Texto, Hasta)
        If F = 0 Then F = Len(Texto) + 1
        Return Trim(Mid(Texto, I, F - I))
    End Function

#End Region

End Class
