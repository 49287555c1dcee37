' Exposes the settings and read-outs of a loaded grid as attributed properties for a property
' grid. SRCategory, SRDisplayName and SRDescriptionAttribute give each property a category and
' resource-keyed text, and Browsable decides whether the grid shows it. Data questions go to
' ObjVis, palette state to GrillPal, and isoline appearance to CapIso. Almost every setter sets
' CamCONF to flag a configuration change, and most also set BoolSaveUndo. Setters that change what
' the data shows call CambioGrilla(Me), while setters that change only appearance ask for a full
' repaint through SAIGView.Redibujar with all five flags True.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Math
Imports System.Runtime.CompilerServices
Imports System.IO.Compression
Imports WELTEZO.HazardGrid

Partial Public Class SAIGView
    Inherits UserControl

    Partial Public Class Grilla

        ''' <summary>
        ''' A read-only identifier taken from VarGrillaId. It is hidden from the property grid, so
        ''' only code can read it.
        ''' </summary>
        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt87")>
        <SRDescriptionAttribute("ProGriTxt223")>
        Public ReadOnly Property ID() As Integer
            Get
                Return VarGrillaId
            End Get
        End Property

        ''' <summary>
        ''' Hands out the stored GrillaHandle as a Long. It is also hidden from the property grid.
        ''' </summary>
        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt87")>
        <SRDescriptionAttribute("ProGriTxt223")>
        Public ReadOnly Property Handle As Long
            Get
                Return GrillaHandle
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("Riesgo")>
        <SRDescriptionAttribute("ProGriTxt222")>
        Public Property SelRiesgo As YesNo
            Get
                ' CInt turns the Boolean RiesgoSel into -1 for True or 0 for False, and that
                ' number is then cast to YesNo.
                Return CType(CInt(RiesgoSel), YesNo)
            End Get
            Set(ByVal Value As YesNo)
                ' With no Ame object the risk selection is forced to False, whatever value was
                ' asked for.
                If IsNothing(Ame) Then
                    RiesgoSel = False
                Else
                    ' Converting the enum to Boolean makes any nonzero YesNo value True and zero
                    ' False.
                    RiesgoSel = CType(Value, Boolean)
                End If
                CamCONF = True
            End Set
        End Property

        Public ReadOnly Property TipoObj() As String
            <DebuggerStepThrough()> Get
                ' Returns an empty string rather than failing when no grid object is loaded.
                If IsNothing(ObjVis) Then Return ""
                Return ObjVis.TipoObj
            End Get
        End Property

        <SRCategory("Visualizacion")>
        <Browsable(True)>
        <SRDisplayName("Visible")>
        <SRDescriptionAttribute("ProGriTxt221")>
        Public Property Visible() As YesNo
            Get
                If IsNothing(ObjVis) Then Return YesNo.No
                ' Both operands are -1 or 0, so the bitwise And gives -1 only when Vis is True and
                ' a file name is present. For example, a visible grid with an empty Archivo yields
                ' -1 And 0 = 0.
                Return CInt(Vis) And CInt(ObjVis.Archivo <> "")
            End Get
            Set(ByVal value As YesNo)
                ' A Static local keeps its value per instance between calls. It blocks re-entry
                ' when hiding the other grids or GrillaEncendida sets Visible again during this
                ' same call.
                Static Cambiando As Boolean = False
                Dim Tot, i As Integer

                If IsNothing(ObjVis) Then Exit Property
                ' A grid without a loaded file can never be shown, so the request is ignored and
                ' Vis is kept False.
                If ObjVis.Archivo = "" Then
                    Vis = False
                    Exit Property
                End If

                If Cambiando Then Exit Property
                Cambiando = True
                BoolSaveUndo = True
                Vis = value

                ' The palette's visibility follows the grid's visibility.
                GrillPal.Visible = value
                ' Turning one grid on hides the others, so only one grid is drawn at a time.
                ' GrillaEncendida is then told about the newly shown grid.
                If value Then
                    Tot = Grillas.Count
                    For i = 0 To Tot
                        If Grillas(i) IsNot Me Then Grillas(i).Hide(False)
                    Next
                    GrillaEncendida(Me)
                Else
                    ' When the grid is turned off, GrillaApagada is told about it.
                    GrillaApagada(Me)
                End If

                ' The guard is cleared before CamCONF is set, so later calls can change visibility
                ' again.
                Cambiando = False
                CamCONF = True
            End Set
        End Property

        <SRCategory("Visualizacion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt267")>
        <SRDescriptionAttribute("ProGriTxt220")>
        Public Property VerPaleta() As YesNo
            Get
                ' Returns the palette's visibility as a YesNo value.
                Return GrillPal.Visible
            End Get
            Set(ByVal Valor As YesNo)
                CamCONF = True
                BoolSaveUndo = True
                ' ANDing with CInt(Vis) keeps the palette hidden while the grid itself is not
                ' visible, even if Si is requested.
                GrillPal.Visible = Valor And CInt(Vis)
            End Set
        End Property

        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt44")>
        <SRDescriptionAttribute("ProGriTxt219")>
        Public Property Nombre() As String
            Get
                Return GriNam
            End Get
            Set(ByVal Valor As String)
                GriNam = Valor
                BoolSaveUndo = True
                ' Name changes go through CambioDIR, as location changes in UbiArbol do. Unlike a
                ' location change, a name change also sets CambiosGrilla.
                CambioDIR()
                CambiosGrilla = True
                CamCONF = True
            End Set
        End Property
        Public Sub VentanaMetadatos(Optional SoloLectura As Boolean = False)
            ' Does nothing when there is no Ame object. Otherwise the read-only flag is passed on
            ' to its metadata display.
            If IsNothing(Ame) Then Return
            Ame.DisplayMetadata(SoloLectura)
        End Sub
        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt46")>
        <SRDescriptionAttribute("ProGriTxt218")>
        Public Property Descripcion() As String
            Get
                Return GriDes
            End Get
            Set(ByVal Valor As String)
                GriDes = Valor
                ' The description counts as a grid change through CambiosGrilla, which is reported
                ' by the Cambios property.
                CambiosGrilla = True
                BoolSaveUndo = True
                CamCONF = True
            End Set
        End Property

        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("Ubicacion")>
        <SRDescriptionAttribute("ProGriTxt254")>
        Public Property UbiArbol() As String
            Get
                Return DirUbi
            End Get
            Set(ByVal Valor As String)
                ' A location change runs CambioDIR but does not set CambiosGrilla.
                DirUbi = Valor
                CambioDIR()
                BoolSaveUndo = True
                CamCONF = True
            End Set
        End Property
        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt262")>
        <SRDescriptionAttribute("ProGriTxt261")>
        Public Property Transparencia() As Single
            Get
                Return TransFondo
            End Get
            Set(ByVal Valor As Single)
                Dim Rango As SolidBrush
                Dim i As Integer

                ' The value is clamped to the range 0 to 1. Setting the same value again exits
                ' before anything is flagged or redrawn.
                If Valor > 1 Then Valor = 1
                If Valor < 0 Then Valor = 0
                If TransFondo = Valor Then Exit Property

                CamCONF = True
                TransFondo = Valor
                ' Rewrites the alpha of every palette range brush and keeps its RGB. For example,
                ' 0.5 gives CInt(127.5) = 128, because CInt rounds halves to the even integer.
                For i = 0 To GrillPal.TotalRangos - 1
                    Rango = GrillPal(i)
                    Rango.Color = Color.FromArgb(CInt(255 * TransFondo),
                                                  CInt(Rango.Color.R),
                                                  CInt(Rango.Color.G),
                                                  CInt(Rango.Color.B))
                    ' Stores the recolored brush back into the same palette slot.
                    GrillPal(i) = Rango
                Next
                BoolSaveUndo = True
                ' Repaints every layer, then DoEvents pumps pending messages so the new
                ' transparency appears at once.
                SAIGView.Redibujar(True, True, True, True, True)
                Application.DoEvents()
            End Set
        End Property

        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt216")>
        <SRDescriptionAttribute("ProGriTxt217")>
        Public ReadOnly Property Archivo() As String
            Get
                Return ArcGrilla
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt33")>
        <SRDescriptionAttribute("Se han hecho cambios sobre la grilla actual.")>
        Public ReadOnly Property Cambios() As YesNo
            Get
                ' Turns the CambiosGrilla flag into YesNo through its -1 or 0 integer value.
                Return CType(CInt(CambiosGrilla), YesNo)
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt215")>
        <SRDescriptionAttribute("ProGriTxt214")>
        Public ReadOnly Property CelValidas() As Integer
            Get
                ' Reports zero valid cells when there is no grid object or no file behind it.
                If IsNothing(ObjVis) Then Return 0
                If ObjVis.Archivo = "" Then Return 0
                Return ObjVis.CeldasValidas
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt213")>
        <SRDescriptionAttribute("ProGriTxt212")>
        Public Property Ponderado() As Integer
            Get
                Return NivPon
            End Get
            Set(ByVal valor As Integer)
                Dim ValPon As Integer

                ValPon = valor
                ' Values of zero or below become 1. For example, 0 or -3 are stored as 1, while 4
                ' stays 4.
                If ValPon <= 0 Then ValPon = 1

                NivPon = ValPon
                BoolSaveUndo = True
                CambiosGrilla = True
                ' Notifies that the grid changed, so its data display is refreshed.
                CambioGrilla(Me)
                CamCONF = True
                Return
            End Set
        End Property

        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt211")>
        <SRDescriptionAttribute("ProGriTxt210")>
        Public Property Refinado() As Integer
            Get
                Return NivRef
            End Get
            Set(ByVal valor As Integer)
                Dim ValRef As Integer

                ValRef = valor
                ' Uses the same lower bound as Ponderado: any value of zero or below is stored as
                ' 1.
                If ValRef <= 0 Then ValRef = 1

                NivRef = ValRef
                BoolSaveUndo = True
                CambiosGrilla = True
                CambioGrilla(Me)
                CamCONF = True
                Return
            End Set
        End Property

        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt209")>
        <SRDescriptionAttribute("ProGriTxt208")>
        Public ReadOnly Property NumEsc() As Integer
            Get
                ' Returns -1 when no grid object exists, which tells "nothing loaded" apart from a
                ' grid with zero scenarios.
                If IsNothing(ObjVis) Then Return -1
                Return ObjVis.TotEscen
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt207")>
        <SRDescriptionAttribute("ProGriTxt206")>
        Public ReadOnly Property TipoAmenaza() As String
            Get
                ' Reads ObjVis directly, so ObjVis must be set before this property or NumMom and
                ' NumInt are read.
                Return ObjVis.Tipo
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt205")>
        <SRDescriptionAttribute("ProGriTxt204")>
        Public ReadOnly Property NumMom() As Integer
            Get
                Return ObjVis.TotMomen
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt203")>
        <SRDescriptionAttribute("ProGriTxt202")>
        Public ReadOnly Property NumInt() As Integer
            Get
                Return ObjVis.TotInten
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt201")>
        <SRDescriptionAttribute("ProGriTxt200")>
        Default Public ReadOnly Property Valor(ByVal PosX As Single, ByVal PosY As Single) As Double
            Get
                ' The two-argument default property passes only the position to ObjVis.Valor,
                ' leaving scenario, intensity and moment to ObjVis.
                Return ObjVis.Valor(PosX, PosY)
            End Get
        End Property

        <SRCategory("Configuracion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt201")>
        <SRDescriptionAttribute("ProGriTxt200")>
        Default Public ReadOnly Property Valor(ByVal PosX As Single, ByVal PosY As Single, ByVal Esc As Integer, ByVal Int As Integer, ByVal Mom As Integer) As Double
            Get
                ' This overload names the scenario, intensity and moment explicitly instead of
                ' using the current selection.
                Return ObjVis.Valor(PosX, PosY, Esc, Int, Mom)
            End Get
        End Property

        <SRCategory("Archivo")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt199")>
        <SRDescriptionAttribute("ProGriTxt198")>
        Public ReadOnly Property InicioArchivo() As Long
            Get
                ' The start and end markers are exposed read-only from IniArch and FinArch.
                Return IniArch
            End Get
        End Property

        <SRCategory("Archivo")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt197")>
        <SRDescriptionAttribute("ProGriTxt196")>
        Public ReadOnly Property FinalArchivo() As Long
            Get
                Return FinArch
            End Get
        End Property

        <SRCategory("Archivo")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt195")>
        <SRDescriptionAttribute("ProGriTxt194")>
        Public Property Vulnerabilidad() As String
            Get
                Return VulAsoc
            End Get
            Set(ByVal value As String)
                ' Stores the associated vulnerability text. It is marked for undo but does not set
                ' CambiosGrilla.
                VulAsoc = value
                BoolSaveUndo = True
                CamCONF = True
            End Set
        End Property

        <SRCategory("Visualizacion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt193")>
        <SRDescriptionAttribute("ProGriTxt192")>
        Public Property RefVista() As YesNo
            Get
                Return CType(CInt(VistaRef), YesNo)
            End Get
            Set(ByVal value As YesNo)
                ' The reference-view flag only changes drawing, so a full repaint follows instead
                ' of CambioGrilla.
                VistaRef = CType(value, Boolean)
                BoolSaveUndo = True
                SAIGView.Redibujar(True, True, True, True, True)
                CamCONF = True
            End Set
        End Property

        Public ReadOnly Property NomEscenario(ByVal Escenario As Integer) As String
            Get
                ' Returns an empty name when no grid object exists. Otherwise the index is passed
                ' straight to ObjVis.
                If IsNothing(ObjVis) Then Return ""
                Return ObjVis.NomEscenario(Escenario)
            End Get
        End Property
        <SRCategory("Visualizacion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt189")>
        <SRDescriptionAttribute("ProGriTxt188")>
        Public ReadOnly Property Frecuencia() As Single
            Get
                If IsNothing(ObjVis) Then Return 0
                ' Returns 0 when no grid object exists.
                Return ObjVis.FrecEscenario
            End Get
        End Property

        <SRCategory("Visualizacion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt187")>
        <SRDescriptionAttribute("ProGriTxt186")>
        Public Property Intensidad() As Integer
            Get
                If IsNothing(ObjVis) Then Return 0
                Return ObjVis.Intensidad
            End Get
            Set(ByVal Valor As Integer)
                If IsNothing(ObjVis) Then Exit Property

                ' Setting the current intensity again still refreshes the palette caption through
                ' ActNomPal. It does not mark undo or notify a grid change.
                If (ObjVis.Intensidad = Valor) Then
                    GrillPal.Descripcion = ActNomPal()
                    Return
                End If

                ObjVis.Intensidad = Valor
                BoolSaveUndo = True

                ' After a real change the caption is rebuilt for the new intensity, then
                ' CambioGrilla refreshes the data view.
                GrillPal.Descripcion = ActNomPal()
                CambioGrilla(Me)
                CamCONF = True
            End Set
        End Property

        <SRCategory("Visualizacion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt185")>
        <SRDescriptionAttribute("ProGriTxt184")>
        Public Property Momento() As Integer
            Get
                Return ObjVis.Momento
            End Get
            Set(ByVal Valor As Integer)
                ' Requires ObjVis; the getter and this setter read it without a Nothing check. An
                ' unchanged moment only refreshes the palette caption.
                If (ObjVis.Momento = Valor) Then
                    GrillPal.Descripcion = ActNomPal()
                    Return
                End If

                ObjVis.Momento = Valor
                BoolSaveUndo = True

                CambioGrilla(Me)
                CamCONF = True
            End Set
        End Property

        <SRCategory("Visualizacion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt183")>
        <SRDescriptionAttribute("ProGriTxt182")>
        Public Property Escenario() As Integer
            Get
                If IsNothing(ObjVis) Then Return 0
                Return ObjVis.Escenario
            End Get
            Set(ByVal Valor As Integer)
                ' The getter allows a missing ObjVis, but this setter reads it directly, so a grid
                ' object must exist.
                If (ObjVis.Escenario = Valor) Then
                    GrillPal.Descripcion = ActNomPal()
                    Return
                End If

                BoolSaveUndo = True
                ObjVis.Escenario = Valor
                CambioGrilla(Me)
                CamCONF = True
            End Set
        End Property
        <SRCategory("Visualizacion")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt181")>
        <SRDescriptionAttribute("ProGriTxt180")>
        Public Property ColPal() As ColDist
            Get
                ' Forwards the automatic color distribution to the palette. No undo snapshot is
                ' requested.
                Return GrillPal.AutoColor
            End Get
            Set(ByVal Valor As ColDist)
                GrillPal.AutoColor = Valor
                CamCONF = True
            End Set
        End Property

        <SRCategory("Visualizacion")>
        <Browsable(False)>
        <SRDisplayName("ProGriTxt181")>
        <SRDescriptionAttribute("ProGriTxt179")>
        Public ReadOnly Property Paleta() As Paleta
            Get
                Return GrillPal
            End Get
        End Property

        <SRCategory("Isolineas")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt177")>
        <SRDescriptionAttribute("ProGriTxt176")>
        Public Property Paso() As Single
            Get
                Return PasIso
            End Get
            Set(ByVal Valor As Single)
                ' Negative steps are stored as their absolute value, so -2.5 becomes 2.5.
                Valor = Abs(Valor)
                PasIso = Valor
                BoolSaveUndo = True

                ' A step of 0 turns isolines off by clearing the polylines already built. Any
                ' other step rebuilds them through RecalISOlineas.
                If Valor = 0 Then
                    CapIso.CapPoliLineas.Clear()
                    SAIGView.Redibujar(True, True, True, True, True)
                Else
                    RecalISOlineas()
                    SAIGView.Redibujar(True, True, True, True, True)
                End If

                CamCONF = True
            End Set
        End Property
        <SRCategory("Isolineas")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt177A")>
        <SRDescriptionAttribute("ProGriTxt176A")>
        Public Property ForTextIsol() As String
            Get
                Return IsolForText
            End Get
            Set(ByVal Valor As String)
                ' The label format is ignored while the step is 0, because no isolines exist to
                ' label.
                If PasIso = 0 Then Exit Property

                IsolForText = Valor
                BoolSaveUndo = True
                RecalISOlineas()
                SAIGView.Redibujar(True, True, True, True, True)
                CamCONF = True
            End Set
        End Property

        <SRCategory("Isolineas")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt258")>
        <SRDescriptionAttribute("ProGriTxt175")>
        Public Property ColTexto() As Color
            Get
                Return CapIso.TextoColor
            End Get
            Set(ByVal Value As Color)
                Dim val As Boolean

                ' ActivarREDIB is held False while the text color is set, then its earlier value
                ' is restored before the single explicit repaint.
                val = ActivarREDIB
                ActivarREDIB = False

                CapIso.TextoColor = Value

                BoolSaveUndo = True
                ActivarREDIB = val
                SAIGView.Redibujar(True, True, True, True, True)
                CamCONF = True
            End Set
        End Property
        <SRCategory("Isolineas")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt174")>
        <SRDescriptionAttribute("ProGriTxt173")>
        Public Property Color() As Color
            Get
                Return CapIso.Color
            End Get
            Set(ByVal Valor As Color)
                CapIso.Color = Valor
                ' The brush color is kept in step with the isoline color. This setter does not
                ' repaint.
                Dim Colisa As SolidBrush = CapIso.Brocha
                Colisa.Color = Valor
                CamCONF = True
                BoolSaveUndo = True
            End Set
        End Property

        <SRCategory("Isolineas")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt59")>
        <SRDescriptionAttribute("ProGriTxt172")>
        Public Property Espesor() As Integer
            Get
                ' The pen width is returned as an Integer, so a fractional width such as 2.5 reads
                ' back as 2 after VB rounding.
                Return CapIso.Lapiz.Width
            End Get
            Set(ByVal Valor As Integer)
                CapIso.Lapiz.Width = Valor
                BoolSaveUndo = True
                SAIGView.Redibujar(True, True, True, True, True)
                CamCONF = True
            End Set
        End Property
        <SRCategory("Isolineas")>
        <Browsable(True)>
        <SRDisplayName("ProGriTxt51")>
        <SRDescriptionAttribute("ProGriTxt171")>
        Public Property Textos() As Font
            Get
                Return CapIso.Fuente
            End Get
            Set(ByVal Valor As Font)
                Dim val As Boolean

                ' Uses the same ActivarREDIB save-and-restore as ColTexto around the font
                ' assignment, followed by one full repaint.
                val = ActivarREDIB
                ActivarREDIB = False

                CapIso.Fuente = Valor
                BoolSaveUndo = True

                ActivarREDIB = val
                SAIGView.Redibujar(True, True, True, True, True)
                CamCONF = True
            End Set
        End Property


    End Class

End Class
