' Extends the map control with an aerial overview view and a color palette. The overview view
' keeps a 24-bit bitmap sized to its picture box and a Graphics bound to that bitmap. It tracks
' which mouse tool is active and converts between pixel and geographic coordinates using a shared
' scale (EscAer) and origin (Orx, Ory). The palette holds three parallel arrays of range limits,
' brushes and pens indexed 0 to NumRan. Its setters mark CamCONF, often set BoolSaveUndo, and
' redraw through RedibPaleta; changing the range count or distribution also calls ExpCol and
' ExpRan.
Imports System
Imports System.ComponentModel
Imports System.String
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.IO.IsolatedStorage

Imports SAIG.SAIGView.NivelDetalle
Imports SAIG.SAIGView.TipoDato
Imports SAIG.SAIGView.TipoEscala
Imports SAIG.SAIGView.TipoPaleta
Imports SAIG.SAIGView.TipoCapa
Imports SAIG.SAIGView.TipoCodigLlave
Imports SAIG.SAIGView.Tamaños
Imports SAIG.SAIGView.ColDist
Imports SAIG.SAIGView.Accion
Imports SAIG.SAIGView.TipoGrilla
Imports SAIG.SAIGView.FiltEspa

Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

    Partial Public Class VisAer

        ''' <summary>
        ''' Zoom, Desplazar and Coordenadas share the values of ZoomVentana, MoverVenta and
        ''' PuntoVisual, so the Select in Herramienta handles them through those cases. Ninguno is
        ''' -1 and means no tool is active.
        ''' </summary>
        Enum ComandosAerea As Integer
            Ninguno = -1
            ZoomVentana = 1
            MoverVenta = 6
            PuntoVisual = 8
            Zoom = ZoomVentana
            Desplazar = MoverVenta
            Coordenadas = PuntoVisual
        End Enum

        ''' <summary>
        ''' Rebuilds the drawing surface whenever the picture box changes size. AltGraf is 10 pixels
        ''' less than the client height, but the bitmap keeps the full height. For example, a
        ''' 200x150 client area gives AltGraf 140 and a 200x150 bitmap. CrearVisAerea runs even when
        ''' the size is zero.
        ''' </summary>
        Private Sub ControlGraf_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlGraf.Resize

            AltGraf = ControlGraf.ClientSize.Height - 10

            AncGraf = ControlGraf.ClientSize.Width

            ' A Bitmap needs positive dimensions, so a collapsed or minimized box keeps its old
            ' image and Graphics.
            If AltGraf > 0 And AncGraf > 0 Then
                ' The old image is held until the new one is assigned, so the picture box never
                ' points at a disposed bitmap. The Graphics is disposed first because it is bound
                ' to that old bitmap.
                Dim ImgAnt As Image = ControlGraf.Image
                ControlGraf.Image = New Bitmap(AncGraf, AltGraf + 10, PixelFormat.Format24bppRgb)

                If Not IsNothing(GrafAereo) Then
                    GrafAereo.Dispose()
                End If

                If Not IsNothing(ImgAnt) Then
                    ImgAnt.Dispose()
                End If

                GrafAereo = Graphics.FromImage(ControlGraf.Image)

                GrafAereo.Clear(ControlGraf.BackColor)
            End If
            CrearVisAerea()
        End Sub

        <SRCategory("Configuracion"),
        Browsable(False), SRDisplayName("ProGriTxt31"), SRDescription("ProGriTxt32")>
        Public Property Herramienta() As ComandosAerea
            Get
                Return ComAer
            End Get
            Set(ByVal Valor As ComandosAerea)
                ' Any tool change clears XBase, YBase and VentVal. A value not listed in the
                ' Select still clears them but leaves ComAer unchanged.
                XBase = -1
                YBase = -1
                VentVal = False

                Select Case Valor
                    Case ComandosAerea.Ninguno
                        ControlGraf.Cursor = Cursors.Arrow
                        ComAer = Valor

                    Case ComandosAerea.ZoomVentana
                        ControlGraf.Cursor = Cursors.Cross
                        ComAer = Valor
                    Case ComandosAerea.PuntoVisual
                        ControlGraf.Cursor = Cursors.Hand
                        ComAer = Valor
                    Case ComandosAerea.MoverVenta
                        ControlGraf.Cursor = MovVen
                        ComAer = Valor
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Pixel to geographic X. With EscAer 2 and Orx 100, pixel 50 gives 50/2+100 = 125.
        ''' </summary>
        Private Function AerDib2GeoX(ByVal CoordX As Single) As Double
            AerDib2GeoX = CoordX / EscAer + Orx
        End Function

        ''' <summary>
        ''' The Y axis is flipped because pixel rows grow downward while geographic Y grows upward.
        ''' With AltGraf 140, Ory 0 and EscAer 2, pixel 40 gives (140-40)/2 = 50. AltGraf is used
        ''' rather than the bitmap height, so the bottom 10 pixel rows map below Ory.
        ''' </summary>
        Private Function AerDib2GeoY(ByVal CoordY As Single) As Double
            AerDib2GeoY = (AltGraf - CoordY) / EscAer + Ory
        End Function

        ''' <summary>
        ''' Inverse of AerDib2GeoX: (125-100)*2 returns pixel 50.
        ''' </summary>
        Private Function AerGeo2DibX(ByVal CoordX As Double) As Double
            AerGeo2DibX = (CoordX - Orx) * EscAer
        End Function

        ''' <summary>
        ''' Inverse of AerDib2GeoY: 140-(50-0)*2 returns pixel 40.
        ''' </summary>
        Private Function AerGeo2DibY(ByVal CoordY As Double) As Double
            AerGeo2DibY = AltGraf - (CoordY - Ory) * EscAer
        End Function

    End Class

    Partial Public Class Paleta
        ' Paleta de colores 
        Public Const Tipo As TipoDato = Palette
        Private Nom, TagExt As String
        Public ID As String
        Private FRM, Desc As String
        Private Cap As Capa
        Private Gri As Grilla
        WithEvents BorPal As System.Windows.Forms.PictureBox
        ''' <summary>
        ''' Controls whether TotalRangos and Expandir_Rango raise CambioConf. AutoColor raises the
        ''' event regardless.
        ''' </summary>
        Public GenEvento As Boolean
        Private MaxVAL, MinVAL As Single
        ''' <summary>
        ''' Highest valid index of Rango, Brochas and Lapices, so each array holds NumRan+1 entries.
        ''' </summary>
        Private NumRan As Integer
        Private Lapices() As Pen
        Private Brochas() As SolidBrush
        Private Rango() As Single
        Private Fuen As Font
        Private Vis As Boolean
        Private TipPal As TipoPaleta
        Private Exp As ColDist
        ''' <summary>
        ''' Stored copies of the position. Lf maps directly to BorPal.Left, while Tp is relative to
        ''' AreaPlano.Top.
        ''' </summary>
        Private Lf, Tp As Integer
        Private IniPos As Point
        Private IniUbiX, IniUbiY As Integer
        Private SelPAL As Boolean
        Public Event CambioConf As CambioConfEventHandler

        <SRCategory("Rangos"),
        Browsable(True), SRDisplayName("ProGriTxt1"), SRDescription("ProGriTxt39")>
        Public Property TotalRangos() As Integer
            Get
                Return NumRan + 1
            End Get
            Set(ByVal Valor As Integer)
                ' Converts the requested count to a last index and clamps it, so the palette keeps
                ' between 3 and 256 ranges. For example, setting 10 gives index 9, and setting 1
                ' gives index 2 (3 ranges).
                Valor -= 1
                If Valor > 255 Then Valor = 255
                If Valor < 2 Then Valor = 2
                If NumRan <> Valor Then
                    If Valor > NumRan Then
                        ' When growing, the new last slot copies the old last limit and color. For
                        ' example, going from NumRan 5 to 9 copies entry 5 into entry 9.
                        ReDim Preserve Rango(Valor), Brochas(Valor), Lapices(Valor)
                        Rango(Valor) = Rango(NumRan)
                        ' ReDim Preserve leaves new slots as Nothing, so a brush and pen are
                        ' created. The pen takes the associated layer's pen width, or 1 when no
                        ' layer is set.
                        If Brochas(Valor) Is Nothing Then
                            Brochas(Valor) = New SolidBrush(Brochas(NumRan).Color)
                            If Not IsNothing(Cap) Then
                                Lapices(Valor) = New Pen(Brochas(Valor), Cap.Lapiz.Width)
                            Else
                                Lapices(Valor) = New Pen(Brochas(Valor), 1)
                            End If
                        Else
                            Brochas(Valor).Color = Brochas(NumRan).Color
                            Lapices(Valor).Brush = Brochas(NumRan)
                        End If
                    Else
                        ' When shrinking, the old last entry is copied into the new last slot
                        ' before truncation, so the top limit and color survive. For example,
                        ' going from 9 to 4 moves entry 9 into entry 4.
                        Rango(Valor) = Rango(NumRan)
                        Brochas(Valor).Color = Brochas(NumRan).Color
                        Lapices(Valor).Brush = Brochas(NumRan)
                        ReDim Preserve Rango(Valor), Brochas(Valor), Lapices(Valor)
                    End If
                    ' NumRan must be updated before ExpCol and ExpRan run, so that they work over
                    ' the new index range.
                    NumRan = Valor
                    ExpCol()
                    ExpRan()
                    BoolSaveUndo = True
                    If GenEvento Then RaiseEvent CambioConf()
                    RedibPaleta()
                    CamCONF = True
                End If
            End Set
        End Property

        <SRCategory("Colores"),
        Browsable(False), SRDisplayName("ProGriTxt40"), SRDescription("ProGriTxt41")>
        Default Public Property Brocha(ByVal Indice As Integer) As SolidBrush
            Get
                ' Out-of-range indexes return Nothing instead of throwing an error.
                If Indice >= 0 And Indice <= NumRan Then
                    Return Brochas(Indice)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Valor As SolidBrush)
                ' An out-of-range index is ignored, but the change and undo flags are still set.
                If Indice >= 0 And Indice <= NumRan Then
                    Brochas(Indice) = Valor
                End If
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        Public Property Lapiz(ByVal Indice As Integer) As Pen
            Get
                ' Uses the same bounds rule as Brocha: Nothing outside 0 to NumRan.
                If Indice >= 0 And Indice <= NumRan Then
                    Return Lapices(Indice)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Valor As Pen)
                ' Out-of-range assignments are dropped while the flags are still set.
                If Indice >= 0 And Indice <= NumRan Then
                    Lapices(Indice) = Valor
                End If
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        <SRCategory("Rangos"),
        Browsable(True), SRDisplayName("ProGriTxt69"), SRDescription("ProGriTxt68")>
        Public Property Max() As Single
            Get
                Return MaxVAL
            End Get
            Set(ByVal Valor As Single)
                ' Max and Min are stored without checking their order against each other and
                ' without redrawing.
                MaxVAL = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        <SRCategory("Rangos"),
        Browsable(True), SRDisplayName("ProGriTxt67"), SRDescription("ProGriTxt66")>
        Public Property Min() As Single
            Get
                Return MinVAL
            End Get
            Set(ByVal Valor As Single)
                MinVAL = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        <SRCategory("Rangos"),
        Browsable(False), SRDisplayName("Rangos"), SRDescription("ProGriTxt65")>
        Public Property Rangos() As System.Array
            Get
                Return Rango
            End Get
            Set(ByVal Valor As System.Array)
                ' The array is kept as given and NumRan is not updated, so callers keep its length
                ' at NumRan+1.
                Rango = Valor
                RedibPaleta()
                CamCONF = True
            End Set
        End Property

        <SRCategory("Configuracion"),
        Browsable(True), SRDisplayName("ProGriTxt44"), SRDescription("ProGriTxt45")>
        Public Property Nombre() As String
            Get
                Return Nom
            End Get
            Set(ByVal Valor As String)
                ' Surrounding spaces are removed before storing the name.
                Nom = Strings.Trim(Valor)
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        <SRCategory("Configuracion"),
          Browsable(True), SRDisplayName("ProGriTxt46"), SRDescription("ProGriTxt47")>
        Public Property Descripcion() As String
            Get
                Return Desc
            End Get
            Set(ByVal Valor As String)
                Desc = Strings.Trim(Valor)
                CamCONF = True
            End Set
        End Property

        <SRCategory("Configuracion"),
        Browsable(True), SRDisplayName("ProGriTxt48"), SRDescription("ProGriTxt49")>
        Public Property Visible() As YesNo
            Get
                Return Vis
            End Get
            Set(ByVal Valor As YesNo)
                ' Showing the palette pulls a box that sits past an edge back inside the AnchoGraf
                ' by AltoGraf area. For example, with AnchoGraf 800, width 100 and Left 750, the
                ' right edge is 850, so Left becomes 700. Only a box fully off the left or top
                ' edge is reset to 0. Hiding skips the redraw and sets BoolSaveUndo instead.
                Vis = Valor
                BorPal.Visible = Vis
                If BorPal.Visible = True Then
                    If BorPal.Left + BorPal.Width <= 0 Then
                        BorPal.Left = 0
                    End If
                    If BorPal.Left + BorPal.Width >= AnchoGraf Then
                        BorPal.Left = AnchoGraf - BorPal.Width
                    End If
                    If BorPal.Top + BorPal.Height >= AltoGraf Then
                        BorPal.Top = AltoGraf - BorPal.Height
                    End If
                    If BorPal.Top + BorPal.Height <= 0 Then
                        BorPal.Top = 0
                    End If
                    RedibPaleta()
                Else
                    BoolSaveUndo = True
                End If
                CamCONF = True
            End Set
        End Property

        <SRCategory("Configuracion"),
        Browsable(False), SRDisplayName("ProGriTxt15"), SRDescription("ProGriTxt50")>
        ReadOnly Property Imagen() As Image
            Get
                Return BorPal.Image
            End Get
        End Property

        <SRCategory("Configuracion"),
        Browsable(False), SRDisplayName("ProGriTxt63"), SRDescription("ProGriTxt64")>
        Public Property [Tag]() As String
            Get
                Return TagExt
            End Get
            Set(ByVal Valor As String)
                TagExt = Valor
                CamCONF = True
            End Set
        End Property

        <SRCategory("Configuracion"),
        Browsable(True), SRDisplayName("ProGriTxt51"), SRDescription("ProGriTxt62")>
        Public Property Fuente() As Font
            Get
                Fuente = Fuen
            End Get
            Set(ByVal Valor As Font)
                Fuen = Valor
                RedibPaleta()
                CamCONF = True
            End Set
        End Property

        <SRCategory("Configuracion"),
        Browsable(False), SRDisplayName("ProGriTxt53"), SRDescription("ProGriTxt52")>
        Public Property CapaAsociada() As Capa
            Get
                Return Cap
            End Get
            Set(ByVal Valor As Capa)
                Cap = Valor
                ' The font is inherited from the layer only when no font has been set yet.
                If IsNothing(Fuen) AndAlso Not IsNothing(Cap) Then Fuen = Cap.Fuente
                CamCONF = True
            End Set
        End Property

        <SRCategory("Configuracion"),
        Browsable(False), SRDisplayName("ProGriTxt55"), SRDescription("ProGriTxt54")>
        Public Property GrillaAsociada() As Grilla
            Get
                Return Gri
            End Get
            Set(ByVal Valor As Grilla)
                Gri = Valor
                ' Assigning a grid resets Max and Min to the grid's data extent. Assigning Nothing
                ' keeps the previous limits.
                If Not Valor Is Nothing Then
                    MaxVAL = Gri.MaxDatos
                    MinVAL = Gri.MinDatos
                End If
                CamCONF = True
            End Set
        End Property

        <SRCategory("Ubicacion"),
        Browsable(True), SRDisplayName("ProGriTxt23"), SRDescription("ProGriTxt61")>
        Public Property [Left]() As Integer
            Get
                Return Lf
            End Get
            Set(ByVal Valor As Integer)
                Lf = Valor
                BorPal.Left = Lf
                CamCONF = True
            End Set
        End Property

        <SRCategory("Ubicacion"),
        Browsable(True), SRDisplayName("ProGriTxt29"), SRDescription("ProGriTxt60")>
        Public Property Top() As Integer
            Get
                Return Tp
            End Get
            Set(ByVal Valor As Integer)
                Tp = Valor
                ' Top is stored relative to AreaPlano.Top while Left is applied unchanged.
                BorPal.Top = Tp + AreaPlano.Top
                CamCONF = True
            End Set
        End Property

        <SRCategory("Ubicacion"),
        Browsable(True), SRDisplayName("ProGriTxt59"), SRDescription("ProGriTxt58")>
        Public Property Width() As Integer
            Get
                Return BorPal.Width
            End Get
            Set(ByVal Valor As Integer)
                ' Resizing the box triggers an immediate redraw so the image matches the new size.
                BorPal.Width = Valor
                CamCONF = True
                RedibPaleta()
            End Set
        End Property

        <SRCategory("Ubicacion"),
        Browsable(True), SRDisplayName("ProGriTxt57"), SRDescription("ProGriTxt56")>
        Public Property Height() As Integer
            Get
                Return BorPal.Height
            End Get
            Set(ByVal Valor As Integer)
                BorPal.Height = Valor
                CamCONF = True
                RedibPaleta()
            End Set
        End Property

        <SRCategory("Rangos"),
        Browsable(True), SRDisplayName("ProGriTxt100"), SRDescription("ProGriTxt101")>
        Public Property Formato() As String
            Get
                Return FRM
            End Get
            Set(ByVal Esc As String)
                FRM = Esc
                RedibPaleta()
                CamCONF = True
            End Set
        End Property

        <SRCategory("Rangos"),
        Browsable(True), SRDisplayName("Rangos"), SRDescription("ProGriTxt99")>
        Public Property Expandir_Rango() As TipoPaleta
            Get
                Return TipPal
            End Get
            Set(ByVal Esc As TipoPaleta)
                ' Libre hands editing to a modal dialog. TipPal is set before the dialog opens so
                ' the dialog sees the new mode. The early exit skips ExpRan, the event and
                ' CamCONF.
                If Esc = TipoPaleta.Libre Then
                    Dim ConfLib As New frmConfPAL
                    TipPal = TipoPaleta.Libre
                    ConfLib.PalAsoc = Me
                    ConfLib.ShowDialog()
                    ConfLib.Dispose()
                    Exit Property
                End If

                ' Both exponential modes require every limit to be positive. If any limit is zero
                ' or below, a critical message is shown and TipPal keeps its previous value.
                If Esc = Exponencial_Creciente Or Esc = Exponencial_Decreciente Then
                    Dim IndR As Integer
                    For IndR = 0 To NumRan
                        If Rango(IndR) <= 0 Then
                            MsgBox(FormatStr(My.Resources.ContRes.ContSAIGTxt19 & Chr(13) & My.Resources.ContRes.ContSAIGTxt20, 50), MsgBoxStyle.Critical)
                            Exit Property
                        End If
                    Next
                End If
                TipPal = Esc
                ExpRan()
                If GenEvento Then RaiseEvent CambioConf()
                RedibPaleta()
                CamCONF = True
            End Set
        End Property

        <SRCategory("Colores"),
        Browsable(True), SRDisplayName("ProGriTxt98"), SRDescription("ProGriTxt97")>
        Public Property AutoColor() As ColDist
            Get
                Return Exp
            End Get
            Set(ByVal Esc As ColDist)
                Dim ConfLib As frmConfPAL

                ' As with Expandir_Rango, Libre defers to the dialog and exits before CamCONF is
                ' set.
                If Esc = ColDist.Libre Then
                    Exp = ColDist.Libre
                    ConfLib = New frmConfPAL
                    ConfLib.PalAsoc = Me
                    ConfLib.ShowDialog()
                    ConfLib.Dispose()
                    Exit Property

                Else
                    Exp = Esc
                    ' The wait cursor and status message are shown before ExpCol runs. DoEvents
                    ' lets them appear before the recoloring starts. The message is cleared once
                    ' the palette has been redrawn.
                    Cursor.Current = Cursors.WaitCursor
                    Application.DoEvents()
                    EnviarMensaje(My.Resources.ContRes.ContSAIGTxt21)
                    ExpCol()
                    RedibPaleta()
                    RaiseEvent CambioConf()
                    EnviarMensaje("")
                    Cursor.Current = Cursors.Default
                End If
                CamCONF = True
            End Set
        End Property


    End Class


End Class
