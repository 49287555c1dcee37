Imports SAIG.SAIGView

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region "Proyectos"

    ''' <summary>
    ''' Opens a project (.cpv) with its map. Preguntar asks first whether to save the changes of the
    ''' current project (Cancel keeps it open).
    ''' </summary>
    Public Sub AbrirPROYECTO(ByVal Archivo As String, Optional ByVal Preguntar As Boolean = True)
        If Preguntar AndAlso ProyLISTO() = MsgBoxResult.Cancel Then Exit Sub
        WinOcupada()
        Proyecto.Cerrar()
        If Not Proyecto.Open(Archivo, True) Then
            WinLibre()
            MsgBox(FormatStr(My.Resources.ModPrin.PrinAdiFilErr1 & Archivo & My.Resources.ModPrin.PrinAdiFilErr2, 50), MsgBoxStyle.Critical)
            Proyecto.Cerrar()
            ActualizarProyecto()
            PROY_ACT = -1
            Exit Sub
        End If
        ActualizarProyecto()
        PROY_ACT = Array.FindIndex(Proyectos, Function(P) UCase(P) = UCase(Archivo)) + 1
        VINCULAR_RESULTADOS()
        saigConPLANO.Regenerar()
        ' The window's set-up after the open (the tool reset with a grid) is no change to the
        ' project.
        saigConPLANO.Cambios = False
        WinLibre()
    End Sub

    ''' <summary>
    ''' Closes the current project after asking whether to save its changes; False when the user
    ''' cancels.
    ''' </summary>
    Public Function CerrarPROYECTO() As Boolean
        If ProyLISTO() = MsgBoxResult.Cancel Then Return False
        Proyecto.Cerrar()
        ActualizarProyecto()
        PROY_ACT = -1
        Return True
    End Function

    ' Trees, tables and panels after a project is opened or closed.
    Private Sub ActualizarProyecto()
        CrearArbolProyectos()
        CrearArbolProyACT()
        CrearArbolCapas()
        Actual_PLANO()
        WinPorDEFECTO(True)
        If Proyecto.Archivo <> "" Then
            For I As Integer = 0 To UBound(PansCons)
                PansCons(I).Enabled = True
            Next
        End If
        saigConPLANO.Enabled = True
    End Sub

    ''' <summary>
    ''' Puts a project file in the recent-projects list (as Proyecto_Guardado does) and opens it.
    ''' True when it was opened.
    ''' </summary>
    Public Function ActProyectosArbol(ByVal Archivo As String) As Boolean
        Dim I As Integer = 1, ArchTmp As String
        Do
            ArchTmp = GetSetting("CAPRASIG", "PROYECTOS", "PROY" & I, "")
            If ArchTmp = "" Then SaveSetting("CAPRASIG", "PROYECTOS", "PROY" & I, Archivo)
            I += 1
        Loop Until ArchTmp = "" Or UCase(ArchTmp) = UCase(Archivo)
        AbrirPROYECTO(Archivo, True)
        Return UCase(Proyecto.Archivo) = UCase(Archivo)
    End Function

    ''' <summary>
    ''' Adds files to the map, one by one as the data explorer does (CargarArchivo).
    ''' </summary>
    Public Sub LoadFiles(ByVal Archivos As String())
        For Each Arch As String In Archivos
            CargarArchivo(Arch)
        Next
    End Sub

    Private Sub mnuAbrProy_Click(sender As Object, e As EventArgs) Handles mnuAbrProy.Click, tsbAbrirProy.Click, btAbrirProy.Click
        ofdOpenFile.FileName = ""
        ofdOpenFile.Multiselect = False
        ofdOpenFile.Filter = "Proyecto CAPRA (*.cpv)|*.cpv"
        If ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then ActProyectosArbol(ofdOpenFile.FileName)
    End Sub

    Private Sub btLoadCap_Click(sender As Object, e As EventArgs) Handles btLoadCap.Click, tsbAbrirFILE.Click, mnuAbrirFile.Click
        ofdOpenFile.FileName = ""
        ofdOpenFile.Multiselect = True
        ofdOpenFile.Filter = "Capas y grillas (*.shp, *.grd, *.ame)|*.shp;*.grd;*.ame|Proyecto CAPRA (*.cpv)|*.cpv"
        If ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then LoadFiles(ofdOpenFile.FileNames)
    End Sub

    ''' <summary>
    ''' Saves the project under a new name (also for a project with no file or read-only).
    ''' </summary>
    Public Sub mnuGuarComo_Click(sender As Object, e As EventArgs) Handles mnuGuarComo.Click
        sfdSaveFile.FileName = NombreFILE(Proyecto.Archivo)
        sfdSaveFile.Filter = "Proyecto CAPRA (*.cpv)|*.cpv"
        sfdSaveFile.DefaultExt = "cpv"
        sfdSaveFile.CheckFileExists = False
        sfdSaveFile.OverwritePrompt = True
        If sfdSaveFile.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        WinOcupada()
        If Not Proyecto.Save(sfdSaveFile.FileName) Then EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt25
        pbProgreso.Visible = False
        WinLibre()
    End Sub

    Private Sub mnuSalir_Click(sender As Object, e As EventArgs) Handles mnuSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Example projects: the .cpv files of DIR_APP\Plantillas, under the menu mnuProyEjem. They open
    ''' read-only (saving goes through Save As).
    ''' </summary>
    Public Sub CrearListaEjemplos()
        Dim Dir As String = DIR_APP & "\Plantillas"
        mnuProyEjem.MenuItems.Clear()
        If My.Computer.FileSystem.DirectoryExists(Dir) Then
            For Each Arch As String In My.Computer.FileSystem.GetFiles(Dir, FileIO.SearchOption.SearchTopLevelOnly, "*.cpv")
                Dim Item As MenuItem = mnuProyEjem.MenuItems.Add(NombreRAIZ(NombreFILE(Arch)))
                Item.Tag = Arch
                AddHandler Item.Click, Sub(s As Object, ev As EventArgs) AbrirPROYECTO(CStr(CType(s, MenuItem).Tag), True)
            Next
        End If
        mnuProyEjem.Enabled = mnuProyEjem.MenuItems.Count > 0
    End Sub

#End Region

#Region "Árbol de capas"

    ''' <summary>
    ''' Adds a group of the map (folder node "DIR_name") with its sub-groups, grids and layers.
    ''' </summary>
    Public Sub CrearArbolRec(ByVal Grupo As SAIG.SAIGView.AsocArbol, ByVal Nodos As TreeNodeCollection)
        Dim Nodo As TreeNode = Nodos.Add(Grupo.Nombre)
        Nodo.Tag = "DIR_" & Grupo.Nombre
        Nodo.ImageIndex = 15
        Nodo.SelectedImageIndex = 15
        For I As Integer = 0 To Grupo.ConSubGrupos
            CrearArbolRec(Grupo.SubGrupos(I), Nodo.Nodes)
        Next
        AgregarObjetos(Grupo, Nodo.Nodes)
    End Sub

    ''' <summary>
    ''' Adds the grids and layers that hang from the root of the map.
    ''' </summary>
    Public Sub CreaArbolLoc(ByVal Grupo As SAIG.SAIGView.AsocArbol, ByVal Arbol As TreeView)
        AgregarObjetos(Grupo, Arbol.Nodes)
    End Sub

    ' Nodes "GRILLA_n" and "CAPA_n" (n = index in Grillas / Capas); RedibujarArbol sets icons,
    ' tooltips and metadata nodes.
    Private Sub AgregarObjetos(ByVal Grupo As SAIG.SAIGView.AsocArbol, ByVal Nodos As TreeNodeCollection)
        For I As Integer = 0 To Grupo.ConGrillas
            For K As Integer = 0 To SAIG.SAIGView.Grillas.Count
                If SAIG.SAIGView.Grillas(K) Is Grupo.Grillas(I) Then
                    Nodos.Add(Grupo.Grillas(I).Nombre).Tag = "GRILLA_" & K
                    Exit For
                End If
            Next
        Next
        For I As Integer = 0 To Grupo.ConCapas
            For K As Integer = 0 To SAIG.SAIGView.Capas.Count
                If SAIG.SAIGView.Capas(K) Is Grupo.Capas(I) Then
                    Nodos.Add(Grupo.Capas(I).Nombre).Tag = "CAPA_" & K
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The selected layer or grid becomes the edited object (property grid, properties, order and
    ''' zoom buttons). Also called directly with e Nothing.
    ''' </summary>
    Public Sub ArbolCapas_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles ArbolCapas.AfterSelect
        Dim Nodo As TreeNode = ArbolCapas.SelectedNode
        Dim Tag As String = If(Nodo Is Nothing, "", CStr(Nodo.Tag))
        Dim Obj As Object = Nothing
        If InStr(Tag, "CAPA_") = 1 Then
            Dim Ind As Integer = CInt(Mid(Tag, 6))
            If Ind <= SAIG.SAIGView.Capas.Count Then Obj = SAIG.SAIGView.Capas(Ind)
        ElseIf InStr(Tag, "GRILLA_") = 1 Then
            Dim Ind As Integer = CInt(Mid(Tag, 8))
            If Ind <= SAIG.SAIGView.Grillas.Count Then Obj = SAIG.SAIGView.Grillas(Ind)
        End If
        ObjEdit = Obj
        pgPropVisual.SelectedObject = Obj
        pgPropVisual.Enabled = Obj IsNot Nothing
        btConProp.Enabled = Obj IsNot Nothing
        btZoomCapa.Enabled = Obj IsNot Nothing
        btElimCapa.Enabled = Obj IsNot Nothing
        btCapUp.Enabled = TypeOf Obj Is Capa
        btCapDown.Enabled = TypeOf Obj Is Capa
    End Sub

#End Region

#Region "Grillas AME"

    ''' <summary>
    ''' Sets the palette limits of the active grid after its data changed, as the palette mode
    ''' (tscAMEPal) asks: 1 the limits of the data shown (LMinZ..LMaxZ), 2 those of the whole file
    ''' (MinDatos..MaxDatos), 0 keeps them.
    ''' </summary>
    Public Sub EstimarEscala()
        Dim G As Grilla = saigConPLANO.GrillaActiva
        If G Is Nothing Then Exit Sub
        Dim Min, Max As Single
        Select Case tscAMEPal.SelectedIndex
            Case 1
                Min = G.LMinZ : Max = G.LMaxZ
            Case 2
                Min = G.MinDatos : Max = G.MaxDatos
            Case Else
                Exit Sub
        End Select
        Dim R() As Single = CType(G.Paleta.Rangos, Single())
        If R Is Nothing OrElse R.Length < 2 Then Exit Sub
        Dim N As Integer = UBound(R)
        Dim Nuevos(N) As Single
        For I As Integer = 0 To N
            Nuevos(I) = Min + (Max - Min) * I / N
        Next
        G.Paleta.Rangos = Nuevos
    End Sub

    ''' <summary>
    ''' Display resolution of the active grid: low (no refinement or smoothing), medium (smoothed)
    ''' or high (smoothed and refined to the view).
    ''' </summary>
    Public Sub ResolucionAME(ByVal sender As Object, ByVal e As EventArgs) Handles tsbAMEBaj.Click, tsbAMEMed.Click, tsbAMEAlt.Click
        Dim G As Grilla = saigConPLANO.GrillaActiva
        If G Is Nothing Then Exit Sub
        If sender Is tsbAMEBaj Then
            G.Refinado = 1
            G.Ponderado = 1
            G.RefVista = SAIG.SAIGView.YesNo.No
        Else
            G.Ponderado = SAIG.SAIGView.resSAIG.Media
            G.RefVista = If(sender Is tsbAMEAlt, SAIG.SAIGView.YesNo.Yes, SAIG.SAIGView.YesNo.No)
        End If
        tsbAMEBaj.Checked = sender Is tsbAMEBaj
        tsbAMEMed.Checked = sender Is tsbAMEMed
        tsbAMEAlt.Checked = sender Is tsbAMEAlt
    End Sub

#End Region

#Region "Menús con iconos"

    ' Width of the icon column of the owner-drawn menus.
    Private Const AnchoIconoMenu As Integer = 22

    ''' <summary>
    ''' Size of an owner-drawn menu item: icon column, text and shortcut; separators are thin.
    ''' </summary>
    Public Sub Menus_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
        Dim Item As MenuItem = CType(sender, MenuItem)
        If Item.Text = "-" Then
            e.ItemHeight = 8
            e.ItemWidth = 20
            Exit Sub
        End If
        Dim Tam As Size = TextRenderer.MeasureText(Item.Text & TextoAtajo(Item), SystemFonts.MenuFont)
        e.ItemHeight = Math.Max(Tam.Height + 6, 22)
        e.ItemWidth = AnchoIconoMenu + Tam.Width + 30
    End Sub

    ''' <summary>
    ''' Draws an owner-drawn menu item: its icon (ilApliExtra, keyed by the item's name) or a check
    ''' mark, the text with its mnemonic and the shortcut on the right.
    ''' </summary>
    Public Sub Menus_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        Dim Item As MenuItem = CType(sender, MenuItem)
        Dim G As Graphics = e.Graphics
        Dim R As Rectangle = e.Bounds
        If Item.Text = "-" Then
            G.FillRectangle(SystemBrushes.Menu, R)
            G.DrawLine(SystemPens.ControlDark, R.Left + AnchoIconoMenu + 2, R.Top + R.Height \ 2, R.Right - 2, R.Top + R.Height \ 2)
            Exit Sub
        End If
        Dim Selec As Boolean = (e.State And DrawItemState.Selected) <> 0 And Item.Enabled
        G.FillRectangle(If(Selec, SystemBrushes.Highlight, SystemBrushes.Menu), R)
        Dim Zona As New Rectangle(R.Left + 3, R.Top + (R.Height - 16) \ 2, 16, 16)
        If ilApliExtra IsNot Nothing AndAlso Item.Name <> "" AndAlso ilApliExtra.Images.ContainsKey(Item.Name) Then
            G.DrawImage(ilApliExtra.Images(Item.Name), Zona)
        ElseIf Item.Checked Then
            ControlPaint.DrawMenuGlyph(G, Zona, If(Item.RadioCheck, MenuGlyph.Bullet, MenuGlyph.Checkmark))
        End If
        Dim Color As Color = If(Not Item.Enabled, SystemColors.GrayText, If(Selec, SystemColors.HighlightText, SystemColors.MenuText))
        Dim ZonaTexto As New Rectangle(R.Left + AnchoIconoMenu + 4, R.Top, R.Width - AnchoIconoMenu - 10, R.Height)
        Dim Formato As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
        If (e.State And DrawItemState.NoAccelerator) <> 0 Then Formato = Formato Or TextFormatFlags.HidePrefix
        TextRenderer.DrawText(G, Item.Text, SystemFonts.MenuFont, ZonaTexto, Color, Formato)
        If TextoAtajo(Item) <> "" Then
            TextRenderer.DrawText(G, TextoAtajo(Item).Trim, SystemFonts.MenuFont, ZonaTexto, Color, Formato Or TextFormatFlags.Right)
        End If
    End Sub

    Private Shared Function TextoAtajo(ByVal Item As MenuItem) As String
        If Not Item.ShowShortcut OrElse Item.Shortcut = Shortcut.None Then Return ""
        Return "    " & New KeysConverter().ConvertToString(CType(Item.Shortcut, Keys))
    End Function

#End Region

End Class
