' Handles the main window's lifecycle events (load, first show, closing, re-enabling and the
' Escape key), the events raised by the spatial control saigConPLANO, and the layer tree beside
' the map. Plane events drive the tree: undo/redo and location changes rebuild it through
' CrearArbolCapas, a map pick highlights the matching row of the layer's attribute grid, and
' progress and status events feed pbProgreso and EstadoMensaje. Tree nodes carry their kind and
' index in the Tag string ("GRILLA_n", "CAPA_n", "DIR_…", "META1…"/"META2…"), which every tree
' routine parses. Long operations pair Me.Enabled = False and WinOcupada with Me.Enabled = True
' and WinLibre on every exit path.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.Windows.Forms
Imports System.Globalization
Imports SAIG
Imports SAIG.SAIGView
Imports System.Data.OleDb
Imports WELTEZO.FileTypes
Imports WELTEZO.Capra
Imports WELTEZO.Capra.Clases

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    '*******************Variables del Formulario********************

    Private Sub frmPrincipal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' CancelPros is only touched while it is set: releasing Escape asks for confirmation and
        ' clears it only on Yes, while releasing any other key clears it without asking.
        If CancelPros Then
            If e.KeyCode() = Keys.Escape Then
                If MsgBox(FormatStr(My.Resources.ModPrin.PrinCanPros, 50), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, vbNullString) = MsgBoxResult.Yes Then CancelPros = False
            Else
                CancelPros = False
            End If
        End If
    End Sub

    Friend Sub frmPrincipal_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'si el boolean cambios esta on cuando carga el formulario tira 
        'un evento EventoUndo que lo termina apagando, pero con esto 
        'a la fuerza se lo pago y empieza bien.
        saigConPLANO.Cambios = False

        ' Calling the undo handler directly with both flags False disables the undo/redo buttons
        ' and menus, and Guardado = True skips the tree rebuild branch.
        saigConPLANO_EventoUndo(False, False, True)

        'si se apaga o prende call ProyNuevo desde acá
        If GetSetting("CAPRASIG", "CONFIGURACION", "WinINI", False) And Me.Enabled AndAlso PROY_ACT = -1 Then
            ' The new-project command opens by itself only when the stored WinINI setting is true,
            ' the form is enabled and PROY_ACT is -1; the setting string is converted to Boolean
            ' because Option Strict is off.
            tsbNuevoProy_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frmPrincipal_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim asd As MsgBoxResult
        ' ProyLISTO's answer decides the close: Yes or No lets the form close and drops the
        ' FrmPrin reference, while any other result, such as Cancel, sets e.Cancel and keeps the
        ' window open.
        asd = ProyLISTO()
        If (asd = MsgBoxResult.Yes) Or (asd = MsgBoxResult.No) Then
            FrmPrin.Visible = False
            FrmPrin = Nothing
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub frmPrincipal_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        Dim Tbs(5) As ToolStrip
        Dim I As Integer

        ' Only the change to enabled does work: the six toolstrips are repainted, and within this
        ' branch Enabled is True, so WinLibre is what runs.
        If Enabled = True Then
            'Redibujo los View controls
            Tbs(0) = tsVisualAME
            Tbs(1) = tsAyuda
            Tbs(2) = tsHerramientas
            Tbs(3) = tsGoogleMaps
            Tbs(4) = tsVisualizacion
            Tbs(5) = tsArchivo

            For I = 0 To UBound(Tbs)
                Tbs(I).Refresh()
            Next I

            If Enabled Then WinLibre() Else WinOcupada()
        End If
    End Sub


#Region "Configuración Inicial"

    Friend Sub frmPrincipal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ContMenu As Integer
        Dim CurrentThread As Thread = Thread.CurrentThread

        Dim RefCult As CultureInfo = Thread.CurrentThread.CurrentCulture
        Dim RefCultUI As CultureInfo = Thread.CurrentThread.CurrentUICulture
        Dim I, J As Integer
        Dim Ayuda As String

        ' The first two letters of the culture tag pick the help files, so "es-CO" gets the
        ' Spanish .chm files and "en-US" or "fr-FR" get the "(EN)" ones.
        If Mid(UCase(CurrentThread.CurrentCulture.IetfLanguageTag), 1, 2) <> "ES" Then
            Ayuda = "CAPRA-GIS(EN).chm"
            Me.mnuTutor.Tag = "Tutor CAPRA-GIS(EN).chm"
        Else
            Ayuda = "CAPRA-GIS.chm"
            Me.mnuTutor.Tag = "Tutor CAPRA-GIS.chm"
        End If

        '++ TUTOR
        Me.hpAyuda.HelpNamespace = DIR_APP & "\" & Ayuda
        ' The tutorial file name kept in the menu's Tag becomes a full path under DIR_APP, like
        ' the help namespace.
        Me.mnuTutor.Tag = DIR_APP & "\" & Me.mnuTutor.Tag

        ' PageSettings margins are in hundredths of an inch, so 40 gives 0.4 inch on every side.
        ' Mono refuses page settings when the machine has no printer; the defaults then stay.
        Try
            Dim configuracion As Drawing.Printing.PageSettings = pdoc.DefaultPageSettings
            configuracion.Landscape = False
            configuracion.Margins.Left = 40
            configuracion.Margins.Top = 40
            configuracion.Margins.Bottom = 40
            configuracion.Margins.Right = 40
        Catch ex As Drawing.Printing.InvalidPrinterException
        End Try

        CrearListaEjemplos()

        'Para retocar los menús de modo de permitir los iconos
        For ContMenu = 0 To MenuPrinc.MenuItems.Count - 1 'Este es el menú principal
            ' First-level and second-level items under each top menu become owner-drawn and share
            ' the two drawing handlers; the top menu entries themselves and any deeper levels are
            ' left as they are.
            For I = 0 To MenuPrinc.MenuItems(ContMenu).MenuItems.Count - 1
                MenuPrinc.MenuItems(ContMenu).MenuItems(I).OwnerDraw = True
                AddHandler MenuPrinc.MenuItems(ContMenu).MenuItems(I).DrawItem, AddressOf Menus_DrawItem
                AddHandler MenuPrinc.MenuItems(ContMenu).MenuItems(I).MeasureItem, AddressOf Menus_MeasureItem
                '++ para SUBMENÚS
                For J = 0 To MenuPrinc.MenuItems(ContMenu).MenuItems(I).MenuItems.Count - 1
                    MenuPrinc.MenuItems(ContMenu).MenuItems(I).MenuItems(J).OwnerDraw = True
                    AddHandler MenuPrinc.MenuItems(ContMenu).MenuItems(I).MenuItems(J).DrawItem, AddressOf Menus_DrawItem
                    AddHandler MenuPrinc.MenuItems(ContMenu).MenuItems(I).MenuItems(J).MeasureItem, AddressOf Menus_MeasureItem
                Next J
            Next I
        Next ContMenu

        ' This first placement is overwritten below, once the OS version is known.
        pbProgreso.Left = Me.Width - 374
        pbProgreso.Top = Me.Height - 72

        RedibTABS(ConAct, True)

        '09Oct08 Permite colocar texto en el combo del maletin
        cbIntAME.Items.Clear()
        cbIntAME.Items.Add(My.Resources.ModPrin.ProyPrinTxt75)
        cbIntAME.Items.Add(My.Resources.ModPrin.ProyPrinTxt76)
        ' Both combos get the same two resource texts and start on the first one.
        cbIntAME.SelectedIndex = 0

        cbMomAME.Items.Clear()
        cbMomAME.Items.Add(My.Resources.ModPrin.ProyPrinTxt75)
        cbMomAME.Items.Add(My.Resources.ModPrin.ProyPrinTxt76)
        cbMomAME.SelectedIndex = 0

        pbProgreso.BringToFront()
        ' Val reads only the leading number of the version string, so "6.1.7601…" gives 6.1 and
        ' uses offsets 77/380, while "6.0.6002…" gives 6 and keeps 71/374.
        If Val(My.Computer.Info.OSVersion) > 6.0 Then
            pbProgreso.Top = Me.Height - 77
            pbProgreso.Left = Me.Width - 380
        Else
            pbProgreso.Top = Me.Height - 71
            pbProgreso.Left = Me.Width - 374
        End If
        ' Anchoring to the bottom-right keeps these offsets from the form's corner when the window
        ' is resized.
        pbProgreso.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        ' The initial view is set from two fixed corner points, and Regenerar runs afterwards so
        ' the plane is drawn with that view.
        SAIGView.CentrarVentana(New PointF(-78.990939747541, -4.298187025007), New PointF(-66.876333793012, 12.4373040977054))
        saigConPLANO.Regenerar()

        Dim Tbs(5) As ToolStrip

        Tbs(0) = tsArchivo
        Tbs(1) = tsVisualizacion
        Tbs(2) = tsGoogleMaps
        Tbs(3) = tsHerramientas
        Tbs(4) = tsVisualAME
        Tbs(5) = tsAyuda
        ' Four toolstrips share the top row and the last two form a second row at the height of
        ' the first. Index 0 and 4 start at Left 3, and each other strip starts at the right edge
        ' of the one before it, so a 200-pixel tsArchivo puts tsVisualizacion at Left 203. The
        ' whole layout pass runs eleven times.
        For J = 0 To 10
            For I = 0 To Tbs.Count - 1
                If I <= 3 Then
                    Tbs(I).Top = 0
                Else
                    Tbs(I).Top = Tbs(0).Height
                End If

                If I = 0 Or I = 4 Then
                    Tbs(I).Left = 3
                Else
                    Tbs(I).Left = Tbs(I - 1).Width + Tbs(I - 1).Left
                End If
            Next
        Next

        tsbEnableMaps.Image = IconHer.Images(81)
        ' The map type's numeric value is used directly as the combo index, so the combo's item
        ' order must follow that value.
        tscMapType.SelectedIndex = SAIGView.GoogleMap.MapType
        ' Transparency is shown as a percentage, so 0.5 appears as "50".
        tscMapTrans.Text = CStr(SAIGView.GoogleMap.Transparency * 100.0F)
        ' The window icon file depends on whether the process runs as 64-bit; both files are
        ' loaded from DIR_APP.
        If Environment.Is64BitProcess Then
            Icon = New System.Drawing.Icon(DIR_APP & "\CAPRAIcon_x64.ico")
        Else
            Icon = New System.Drawing.Icon(DIR_APP & "\CAPRAIcon.ico")
        End If

    End Sub

#End Region

#Region "Eventos del gestor espacial"

    Private Sub saigConPLANO_EventoUndo(ByVal Deshacer As Boolean, ByVal Rehacer As Boolean, ByVal Guardado As Boolean) Handles saigConPLANO.EventoUndo
        ' The plane reports separately whether undo and redo are possible, and each flag enables
        ' both the toolbar button and the menu item.
        tsbDeshacer.Enabled = Deshacer
        mnuDes.Enabled = Deshacer

        tbsRehacer.Enabled = Rehacer
        mnuRea.Enabled = Rehacer

        If Not Guardado Then
            'En cualquier operación de dibujo o borrado que genere algún tipo de evento UndoRedo
            'Entonces la capa estructural pasa isCambios = TRUE e Isguardado = FALSE, lo que luego (cuando se guarda) genera el aviso de guardado
            'EsCambios solo se pone en True cuando se agrega cualquier tipo de elemento (capa, grilla, nodo, sitio de estudio, etc...)
            'si ESTA EN TRUE LA CAPA ESTRUCTURAL, NO SE BORRAN, LUEGO DEL GUARDADO SE QUEDA NUEVAMENTE EN FALSE
            'Cuando se hace undo o redo de un borrator, se crea una inconsistencia entre el archivo grafico fisico y el xml
            'Por tanto es mucho mas practico limpiar la tabla de atributos, se corrige facilimente con solo salvar y continuar
            'Adicionalmente las rutinas de creacion de listas internas, basa sus operaciones en los nombres internos existentes y disponibles
            'Otra opcion hubiera sido listar en detalle y borrar los registos que estaban en la tabla de atributos pero ya no existen, ARGGG tinas de pereza!, ya falta poco!
            Try : CrearArbolCapas() : Catch : End Try
            ' Each call has its own Try, so a failure while rebuilding the tree does not stop the
            ' plane refresh; errors from either are ignored.
            Try : Actual_PLANO() : Catch : End Try
        End If
    End Sub

    ''' <summary>
    ''' TotalObj is treated as the last index of IdObj, so 0 means a single picked object in
    ''' IdObj(0). FilaSel is Static and keeps the last matched row between calls.
    ''' </summary>
    Private Sub saigConPLANO_SelObj(ByVal TotalObj As Integer, ByVal X As Single, ByVal Y As Single, ByRef IdObj() As Object) Handles saigConPLANO.SelObj


        '******************************I-Google 18/10/2011******************************
        Static FilaSel As Integer
        Dim I As Integer  'I-Google 18/10/2011
        Dim Av As SAIGView.Capa
        Dim GrillAm As Object
        Dim IndObj As Integer = 0
        Dim Punto As Point
        Dim Tabla As DataGrid
        Dim K As Integer
        '******************************F-Google 18/10/2011******************************

        'Marca que el sistema está ocupado
        ModPrincipal.WinOcupada()
        ' The form stays disabled until one of the exits (no table, tab not found, error or
        ' Encontrado) re-enables it and calls WinLibre.
        Me.Enabled = False

        Try
            'Mensaje que indica que se esta buscando el registro '18Abr07
            EstadoMensaje.Text = My.Resources.ModPrin.PrinBusRes

            pbProgreso.Visible = True

            If TotalObj = 0 Then
                IndObj = 0
                GrillAm = IdObj(IndObj)
            Else
                Dim SelObj As New frmObjMul
                SelObj.ObjAsoc = IdObj
                SelObj.IntObj = TotalObj
                Punto = Control.MousePosition
                SelObj.Top = Punto.Y
                SelObj.Left = Punto.X
                ' The dialog's DialogResult value minus 3 is the chosen index: 3 (Abort) gives
                ' IdObj(0), 4 (Retry) gives IdObj(1). OK (1), Cancel (2) or None (0) gives a
                ' negative index.
                IndObj = SelObj.ShowDialog(ModPrincipal.FrmPrin) - 3
                SelObj.Close()
                SelObj.Dispose()
                ' Out-of-range choices go to Encontrado, which redraws and finishes without
                ' changing the selection; indices 0 through TotalObj are accepted.
                If (IndObj < 0) Or (IndObj > TotalObj) Then GoTo Encontrado
                GrillAm = IdObj(IndObj)
            End If


            ' GrillAm is an Object, so CapaPadre, Seleccionada and ID are resolved at run time; a
            ' member the object lacks throws and ends in the Catch block.
            Av = GrillAm.CapaPadre
            Av.AnularSelección()
            GrillAm.Seleccionada = SAIGView.TipoSelección.Edición
            SAIGView.Redibujar(True, True, True, True, True)

            ' The object's ID is later matched against the first column of the layer's attribute
            ' grid.
            K = GrillAm.ID
            Tabla = Av.TablaAsociada
            If IsNothing(Tabla) Then
                'Mensaje que indica que se esta buscando el registro '18Abr07
                EstadoMensaje.Text = My.Resources.ModPrin.PrinBusResCan
                pbProgreso.Visible = False
                Me.Enabled = True
                ModPrincipal.WinLibre()

                Exit Sub
            End If

            ' The grid must be a direct child of one of the tabDatos pages; that page is selected
            ' and refreshed through btActDat_Click. WinOcupada is then called again because the
            ' form is still working.
            For Each Pestana As TabPage In tabDatos.TabPages
                If Tabla.Parent Is Pestana Then
                    tabDatos.SelectedTab = Pestana
                    btActDat_Click(Nothing, Nothing)
                    ModPrincipal.WinOcupada()

                    'Buscar fila con GrillAm
                    Tabla.CurrentRowIndex = 1
                    Tabla.Select(1)
                    ' Row count comes from the grid's currency manager for its DataSource and
                    ' DataMember.
                    Dim Cut As Integer = Tabla.BindingContext.Item(Tabla.DataSource, Tabla.DataMember).Count  'TotalReg de la grilla

                    For I = 0 To (Cut - 1)
                        ' Every row whose first cell equals K is selected and all others are
                        ' unselected, so if several rows match, the last one becomes the current
                        ' row.
                        If K = Tabla.Item(I, 0) Then
                            Tabla.CurrentRowIndex = I
                            Call Tabla.Select(I)
                            FilaSel = I
                        Else
                            Call Tabla.UnSelect(I)
                        End If
                        ' With I = 49 and Cut = 200 this gives 24.5, which rounds to 24 when
                        ' stored in the integer Value; the last row gives less than 100, and an
                        ' empty grid never reaches here.
                        pbProgreso.Value = 100 * I / Cut
                    Next

                    ' GoTo leaves the Try block straight to the shared finishing code, so the "tab
                    ' not found" steps below run only when no page holds the grid.
                    GoTo Encontrado  'EVITA AGREGAR NUEVA PESTAÑA
                End If
            Next
            'No se encontro la pestana
            'Mensaje que indica que se esta buscando el registro '18Abr07
            EstadoMensaje.Text = My.Resources.ModPrin.PrinBusResErr1
            pbProgreso.Visible = False

            Me.Enabled = True
            ModPrincipal.WinLibre()

        Catch 'Cuando se da un error
            'Mensaje que indica que se esta buscando el registro '18Abr07
            EstadoMensaje.Text = My.Resources.ModPrin.PrinBusResCan
            pbProgreso.Visible = False

            Me.Enabled = True
            ModPrincipal.WinLibre()
        End Try
        Exit Sub
' Shared end for a found row and for a rejected dialog choice: redraw, final status text, hidden
' bar, and the window freed again.
Encontrado:
        SAIGView.Redibujar(True, True, True, True, True)
        'Mensaje que indica que se esta buscando el registro '18Abr07
        EstadoMensaje.Text = My.Resources.ModPrin.PrinBusResFin

        pbProgreso.Visible = False

        Me.Enabled = True
        ModPrincipal.WinLibre()
    End Sub

    Private Sub saigConPLANO_CambioVentana() Handles saigConPLANO.CambioVentana
        ModPrincipal.WinLibre()
    End Sub

    ''' <summary>
    ''' A change of location rebuilds the tree, runs Proyecto_Abierto and refreshes the plane, each
    ''' step guarded on its own so one failure does not skip the rest.
    ''' </summary>
    Private Sub saigConPLANO_CambioUbicación() Handles saigConPLANO.CambioUbicación
        Try : CrearArbolCapas() : Catch : End Try
        Try : Proyecto_Abierto() : Catch : End Try
        Try : Actual_PLANO() : Catch : End Try
    End Sub

    Private Sub saigConPLANO_Avance(ByVal Valor As Single) Handles saigConPLANO.Avance
        Static AvanceAnt As Integer
        Dim AvanceAct As Single
        ' Valor is a fraction: 0.237 becomes 23.7, stays inside 0–100 after clamping and is cut to
        ' 23 by Fix.
        AvanceAct = Valor * 100
        If AvanceAct > 100 Then AvanceAct = 100
        If AvanceAct < 0 Then AvanceAct = 0
        AvanceAct = Fix(AvanceAct)
        pbProgreso.Value = AvanceAct
        ' AvanceAnt is Static and only moves when the bar has moved 10 points or more, so values 5
        ' then 12 pump messages once, at 12. Because Abs is used, a drop from 100 back to 0 also
        ' pumps.
        If Math.Abs(AvanceAct - AvanceAnt) >= 10 Then
            AvanceAnt = AvanceAct
            System.Windows.Forms.Application.DoEvents()
        End If
        ' Reaching 100 hides the bar; any lower value shows it again.
        If AvanceAct = 100 Then
            pbProgreso.Visible = False
        Else
            If Not pbProgreso.Visible Then pbProgreso.Visible = True
        End If
    End Sub

    Private Sub saigConPLANO_MensajeProceso(ByVal Texto As String) Handles saigConPLANO.MensajeProceso
        EstadoMensaje.Text = Texto
    End Sub

#End Region

#Region "Árbol de capas"

    Public Sub RedibujarArbol()
        RedArbolRec(ArbolCapas.Nodes)
    End Sub

    ''' <summary>
    ''' Walks one level of nodes, resets their colour and sets icons from the Tag prefix, then
    ''' recurses into children.
    ''' </summary>
    Private Sub RedArbolRec(ByVal NodBASE As TreeNodeCollection)
        Dim I As Integer
        Dim Nodo As TreeNode
        Dim Ind As Integer
        Dim IndMeta1 As Integer = -1
        Dim IndMeta2 As Integer = -1
        Dim ArchRes As String
        Dim J As Integer

        For I = 0 To NodBASE.Count - 1
            Nodo = NodBASE(I)
            Nodo.ForeColor = Color.Black
            If InStr(CStr(Nodo.Tag), "GRILLA_") = 1 Then
                ' "GRILLA_" is seven characters, so Mid from 8 gives the index: "GRILLA_12" yields
                ' 12.
                Ind = CInt(Mid(CStr(Nodo.Tag), 8))
                ' An index above Count ends the loop for all remaining siblings at this level; an
                ' index equal to Count still passes.
                If Ind > SAIGView.Grillas.Count Then Exit For
                ' Icons: AME grids use 18 when visible and 17 when hidden; other grids use 51 and
                ' 52.
                If SAIGView.Grillas(Ind).TipoObj = "AME" Then
                    If SAIGView.Grillas(Ind).Visible Then
                        Nodo.ImageIndex = 18
                        Nodo.SelectedImageIndex = 18
                    Else
                        Nodo.ImageIndex = 17
                        Nodo.SelectedImageIndex = 17
                    End If
                ElseIf SAIGView.Grillas(Ind).Visible Then
                    Nodo.ImageIndex = 51
                    Nodo.SelectedImageIndex = 51
                Else
                    Nodo.ImageIndex = 52
                    Nodo.SelectedImageIndex = 52
                End If
                Nodo.ToolTipText = SAIGView.Grillas(Ind).Descripcion
            ElseIf InStr(CStr(Nodo.Tag), "CAPA_") = 1 Then
                ' "CAPA_3" yields 3. Hidden layers use icon 19; visible layers use 50 if
                ' Infraestructura is set, otherwise 20.
                Ind = CInt(Mid(CStr(Nodo.Tag), 6))
                If Ind > SAIGView.Capas.Count Then Exit For
                If SAIGView.Capas(Ind).Visible Then
                    If SAIGView.Capas(Ind).Infraestructura Then
                        Nodo.ImageIndex = 50
                        Nodo.SelectedImageIndex = 50
                    Else
                        Nodo.ImageIndex = 20
                        Nodo.SelectedImageIndex = 20
                    End If
                Else
                    Nodo.ImageIndex = 19
                    Nodo.SelectedImageIndex = 19
                End If
                Nodo.ToolTipText = SAIGView.Capas(Ind).Descripcion
                ' Children tagged "META1" or "META2" plus the layer tag (for example
                ' "META1CAPA_3") are located so they are neither added twice nor left stale.
                IndMeta1 = -1
                IndMeta2 = -1
                ArchRes = ""
                For J = 0 To Nodo.Nodes.Count - 1
                    If Nodo.Nodes(J).Tag = "META1" & Nodo.Tag Then
                        IndMeta1 = J
                    ElseIf Nodo.Nodes(J).Tag = "META2" & Nodo.Tag Then
                        IndMeta2 = J
                    End If
                Next
                If Not IsNothing(SAIGView.Capas(Ind).ShapeAsoc) Then
                    'Metadatos de la capa
                    If My.Computer.FileSystem.FileExists(NombreRAIZ(SAIGView.Capas(Ind).ShapeAsoc.Archivo) & ".xml") Then
                        If IndMeta1 < 0 Then
                            Dim NodMeta As TreeNode = Nodo.Nodes.Add("Metadatos")
                            NodMeta.Tag = "META1" & Nodo.Tag
                            NodMeta.ImageIndex = 35
                            NodMeta.SelectedImageIndex = 35
                        End If
                    ElseIf IndMeta1 >= 0 Then
                        If Nodo.Nodes.Count > 0 Then Nodo.Nodes(IndMeta1).Remove()
                        ' Removing the META1 child shifts the children after it down by one, and
                        ' IndMeta2 is lowered to follow.
                        IndMeta2 -= 1
                    End If
                    'Metadatos de los resultados
                    ArchRes = NombreRAIZ(SAIGView.Capas(Ind).ShapeAsoc.Archivo)
                    If ModPrincipal.Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo Then
                        ArchRes &= "_Riesgo.xml"
                    Else
                        ArchRes = ArchRes & "_Escenario " & CStr(ModPrincipal.Proyecto.MultiRiesgo + 1) & ".xml"
                    End If
                End If
                ' With no calculation, or a layer without an associated shape, ArchRes is empty
                ' and any results node is removed.
                If ModPrincipal.Proyecto.Totalcálculo = 0 Then ArchRes = ""
                If ArchRes <> "" And My.Computer.FileSystem.FileExists(ArchRes) Then
                    If IndMeta2 < 0 Then
                        Dim NodRes As TreeNode = Nodo.Nodes.Add(My.Resources.ModPrin.VenPrinRedCap1)
                        NodRes.Tag = "META2" & Nodo.Tag
                        NodRes.ImageIndex = 35
                        NodRes.SelectedImageIndex = 35
                    End If
                ElseIf IndMeta2 >= 0 Then
                    Nodo.Nodes(IndMeta2).Remove()
                End If
            ElseIf InStr(CStr(Nodo.Tag), "DIR_") > 0 Then
                If Nodo.IsExpanded Then
                    Nodo.ImageIndex = 16
                    Nodo.SelectedImageIndex = 16
                Else
                    Nodo.ImageIndex = 15
                    Nodo.SelectedImageIndex = 15
                End If
            End If
            ' RedArbolRec runs on the whole child collection once per child; repeated passes find
            ' the existing META nodes, so none are added twice.
            For Ind = 0 To Nodo.Nodes.Count - 1
                RedArbolRec(Nodo.Nodes)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch: DistArbol runs first, then subgroups 0 through ConSubGrupos
    ''' (inclusive) are added before CreaArbolLoc. Because no node is selected afterwards, the
    ''' property grid and the up/down buttons are disabled.
    ''' </summary>
    Public Sub CrearArbolCapas()
        Dim I As Integer

        ArbolCapas.Nodes.Clear()
        saigConPLANO.DistArbol()
        For I = 0 To saigConPLANO.CapaEst.ConSubGrupos
            CrearArbolRec(saigConPLANO.CapaEst.SubGrupos(I), ArbolCapas.Nodes)
        Next
        CreaArbolLoc(saigConPLANO.CapaEst, ArbolCapas)
        cbEscAME.Items.Clear()
        RedibujarArbol()
        If ArbolCapas.Nodes.Count > 0 Then ArbolCapas.Nodes(0).ExpandAll()
        pgPropVisual.Enabled = False
        pgPropVisual.SelectedObject = Nothing
        btCapDown.Enabled = False
        btCapUp.Enabled = False
    End Sub

    ''' <summary>
    ''' Handles both collapse and expand: AfterSelect is re-run with no event data, then icons are
    ''' refreshed so folder icons follow the expanded state.
    ''' </summary>
    Private Sub ArbolCapas_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ArbolCapas.AfterCollapse, ArbolCapas.AfterExpand
        ArbolCapas_AfterSelect(sender, Nothing)
        RedibujarArbol()
    End Sub

    Private Sub ArbolCapas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArbolCapas.DoubleClick
        Dim Nodo As TreeNode
        Dim Redib As Boolean = True

        If Not ArbolCapas.SelectedNode Is Nothing Then
            ArbolCapas_AfterSelect(sender, Nothing)
            Nodo = ArbolCapas.SelectedNode
            Dim IdSel, I As Integer
            Dim CapaSel As SAIGView.Capa

            If InStr(CStr(Nodo.Tag), "META") = 1 Then
                'Edición de metadatos
                Dim Archivos() As String
                Dim TipoMeta As Integer
                Dim FrmMeta As New frmMetEdit
                ' For a tag such as "META2CAPA_3", the fifth character gives the metadata type (2)
                ' and the parent's tag gives the layer index (3).
                TipoMeta = CInt(Mid(CStr(Nodo.Tag), 5, 1))
                Nodo = Nodo.Parent
                IdSel = CInt(Mid(CStr(Nodo.Tag), 6))
                ' The layer is found by comparing each ID with IdSel, then fetched with IdSel used
                ' as the index into Capas.
                For I = 0 To SAIGView.Capas.Count
                    If SAIGView.Capas(I).ID = IdSel Then
                        CapaSel = SAIGView.Capas(IdSel)
                        ' Results metadata: among the layer's output files, multirisk mode takes
                        ' the one containing "_riesgo.", and any mode also accepts "_escenario N".
                        ' The outer Exit For keeps the shape metadata path from being used.
                        If TipoMeta = 2 Then
                            Archivos = ModPrincipal.Proyecto.ArchivoSalida(CapaSel)
                            For IdSel = 0 To Archivos.Length - 1
                                If InStr(LCase(Archivos(IdSel)), "_riesgo.") > 0 And ModPrincipal.Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo Then
                                    FrmMeta.Archivo = NombreRAIZ(Archivos(IdSel)) & ".xml"
                                    Exit For
                                End If
                                If InStr(LCase(Archivos(IdSel)), "_escenario " & CStr(ModPrincipal.Proyecto.MultiRiesgo + 1)) > 0 Then
                                    FrmMeta.Archivo = NombreRAIZ(Archivos(IdSel)) & ".xml"
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                        FrmMeta.Archivo = NombreRAIZ(CapaSel.ShapeAsoc.Archivo) & ".xml"
                        Exit For
                    End If
                Next
                ' The editor opens even when no file matched, with Archivo left unset.
                FrmMeta.ShowDialog()
                FrmMeta.Dispose()
                Exit Sub
            End If

            ' Any node that is not a folder toggles the visibility of its grid or layer, with the
            ' form disabled while that happens.
            If InStr(CStr(Nodo.Tag), "DIR_") <> 1 Then
                Me.Enabled = False
                ModPrincipal.WinOcupada()
                If InStr(CStr(Nodo.Tag), "GRILLA_") = 1 Then
                    IdSel = CInt(Mid(CStr(Nodo.Tag), 8))
                    For I = 0 To SAIGView.Grillas.Count
                        If SAIGView.Grillas(I).ID = IdSel Then
                            With SAIGView.Grillas(IdSel)
                                .Visible = Not .Visible
                            End With
                            RedibujarArbol()
                            Exit For
                        End If
                    Next
                    If I > SAIGView.Grillas.Count Then Redib = False
                ElseIf InStr(CStr(Nodo.Tag), "CAPA_") = 1 Then
                    IdSel = CInt(Mid(CStr(Nodo.Tag), 6))
                    For I = 0 To SAIGView.Capas.Count
                        If SAIGView.Capas(I).ID = IdSel Then
                            CapaSel = SAIGView.Capas(IdSel)
                            CapaSel.Visible = Not CapaSel.Visible
                            RedibujarArbol()
                            Exit For
                        End If
                    Next
                    If I > SAIGView.Capas.Count Then Redib = False
                Else
                    Redib = False
                End If
                ' The plane is redrawn only when a grid or layer visibility actually changed.
                If Redib Then SAIGView.Redibujar(True, True, True, True, True)
                ModPrincipal.WinLibre()
                Me.Enabled = True
            End If
        End If
    End Sub

#End Region

End Class
