' Runs the project-administration and data-explorer panels of the main form. The data explorer
' lists folders kept in the VB registry settings section DIR_LOC, as a TOTAL count plus 1-based
' UBI1..UBIn keys. CrearArbolDatos builds that tree, RegistrarCarpeta and btElimCarp_Click edit
' the list and rebuild it, and btCargarDat_Click passes a file node's Tag path to CargarArchivo.
' CargarArchivo adds the file to SAIGView's shared Grillas or Capas collections and refreshes the
' map and trees. The project tree is built from the PROYECTOS list through ClsProyCAPRA and
' grouped by country. Handlers tell node kinds apart by Name prefixes such as "DIR_", "FILE" and
' "PROY_n".
Imports System.Windows.Forms
Imports SAIG.SAIGView
Imports TutorCLASS
Imports System.IO
Imports FuncionesGDALLib

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region "FRAME ADMINIST. DE PROYECTOS"

    ''' <summary>
    ''' Only file nodes get past the checks below, and their Tag holds the full path set by
    ''' CrearArbolDatos; folder and extension-group nodes carry a Name containing "DIR_" and are
    ''' rejected.
    ''' </summary>
    Private Sub btCargarDat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCargarDat.Click
        Dim Dat As TreeNode

        Dat = twExpDatos.SelectedNode
        If IsNothing(Dat) Then
            EstadoMensaje.Text = My.Resources.ModPrin.PrinEliFilErr
            Exit Sub
        End If
        ' InStr returns the match position, and any nonzero position is treated as True here.
        If InStr(Dat.Name, "DIR_") Then
            EstadoMensaje.Text = My.Resources.ModPrin.PrinAdFilErr
            Exit Sub
        End If
        CargarArchivo(CStr(Dat.Tag))
    End Sub

    ''' <summary>
    ''' Adds a file to the map: a project is opened, a grid (.grd, .ame) or shapefile is added once.
    ''' </summary>
    Private Sub CargarArchivo(ByVal Arch As String)
        Dim x As Integer
        Dim s As SAIG.SAIGView.Capa
        Dim g As SAIG.SAIGView.Grilla

        ' Marks the form busy before loading; it is paired with the WinLibre call near the end, or
        ' with the one on the duplicate-shapefile exit.
        Call WinOcupada()

        ' Extensions are compared in upper case. A CPV file is treated as a project and opened
        ' through ActProyectosArbol, and redrawing is switched on only if that call succeeds.
        Select Case UCase(modManFiles.NombreEXT(Arch))
            Case "CPV"
                If ActProyectosArbol(Arch) Then
                    saigConPLANO.HabilitarRedibujado = True
                End If
            Case "GRD", "AME"
                ' Looks for a grid already loaded from the same path, ignoring case. With no match
                ' the loop leaves x one past its upper bound, which the test below detects: with
                ' Count = 2, x runs 0..2 and ends at 3, and 3 > 2 means a new grid is created.
                For x = 0 To SAIG.SAIGView.Grillas.Count
                    If UCase(SAIG.SAIGView.Grillas.Item(x).Archivo) = UCase(Arch) Then Exit For
                Next
                If x > SAIG.SAIGView.Grillas.Count Then
                    g = New Grilla(Arch)
                    ' An empty Archivo after construction marks a failed load. Exit Select skips
                    ' adding the grid, but the common refresh below still runs.
                    If g.Archivo = "" Then
                        MsgBox(modManFiles.FormatStr(My.Resources.ModPrin.PrinAdiFilErr1 & Arch & My.Resources.ModPrin.PrinAdiFilErr2, 50), MsgBoxStyle.Critical)
                        Exit Select
                    End If
                    ' Existing grids are hidden before the new one is added, so the newly added
                    ' grid is the only one left visible.
                    For x = 0 To SAIG.SAIGView.Grillas.Count
                        SAIG.SAIGView.Grillas.Item(x).Visible = SAIG.SAIGView.YesNo.NO
                    Next
                    SAIG.SAIGView.Grillas.Add(g)
                    ' The palette range mode is set before Recalcular is called on the new grid.
                    g.Paleta.Expandir_Rango = SAIG.SAIGView.TipoPaleta.SinOrden
                    g.Recalcular()
                    Call WinOcupada()
                    Call Proyecto_Abierto()
                Else
                    EstadoMensaje.Text = My.Resources.ModPrin.PrinAdiFilErr3
                End If

            Case "SHP"
                ' The duplicate check compares the ShapeAsoc file of each layer that has one;
                ' layers without a ShapeAsoc are skipped.
                For x = 0 To SAIG.SAIGView.Capas.Count
                    If Not IsNothing(SAIG.SAIGView.Capas.Item(x).ShapeAsoc) Then
                        If UCase(SAIG.SAIGView.Capas.Item(x).ShapeAsoc.Archivo) = UCase(Arch) Then Exit For
                    End If
                Next
                If x > SAIG.SAIGView.Capas.Count Then
                    EstadoMensaje.Text = My.Resources.ModPrin.PrinAdiShape
                    s = New Capa(Arch)
                    SAIG.SAIGView.Capas.Add(s)
                    Call WinOcupada()
                    Call Proyecto_Abierto()
                Else
                    ' A shapefile that is already loaded releases the busy state and leaves at
                    ' once, skipping the refresh and the tool change below.
                    EstadoMensaje.Text = My.Resources.ModPrin.PrinAdiFilCan
                    Call WinLibre()
                    Exit Sub
                End If
            Case Else
                EstadoMensaje.Text = My.Resources.ModPrin.PrinAdiFilCan2
        End Select

        ' Every other outcome falls through to this refresh, including unknown extensions and
        ' failed grids: the form is re-enabled, then the project tree, map and layer tree are
        ' rebuilt.
        Me.Enabled = True
        saigConPLANO.HabilitarRedibujado = True
        Me.Activate()
        Call CrearArbolProyACT()
        Call Actual_PLANO()
        Call CrearArbolCapas()

        ' The PansCons panels are enabled once at least one layer or grid exists; nothing here
        ' disables them again.
        If SAIG.SAIGView.Capas.Count > 0 Or SAIG.SAIGView.Grillas.Count > 0 Then
            For x = 0 To UBound(PansCons)
                PansCons(x).Enabled = True
            Next
        End If
        Me.pbProgreso.Visible = False
        saigConPLANO.Enabled = True
        SAIG.SAIGView.VistaAerea.RedibujarAerea()
        Call WinLibre()

        ' A project load regenerates the whole map, while any other file switches the map tool to
        ' ObtenerDatos.
        Select Case UCase(modManFiles.NombreEXT(Arch))
            Case "CPV"
                saigConPLANO.Regenerar()
            Case Else
                saigConPLANO.Herramienta = SAIG.SAIGView.Comandos.ObtenerDatos
        End Select
    End Sub

    ''' <summary>
    ''' Removes a registered folder. For a folder or group node the list index comes from the Name
    ''' suffix ("DIR_3" gives 3). For a file node the index is found by matching the file's
    ''' directory against the UBI entries.
    ''' </summary>
    Private Sub btElimCarp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btElimCarp.Click
        Dim x, y, it, total As Integer
        Dim Dat As TreeNode
        Dim Val() As String

        Dat = twExpDatos.SelectedNode
        If IsNothing(Dat) Then
            EstadoMensaje.Text = My.Resources.ModPrin.PrinEliDirErr
            Exit Sub
        End If
        If InStr(Dat.Name, "DIR_") > 0 Then
            x = MsgBox(My.Resources.ModPrin.PrinEliDirConf & vbNewLine & Dat.Tag, MsgBoxStyle.YesNo + MsgBoxStyle.Question)
        Else
            x = MsgBox(My.Resources.ModPrin.PrinEliDirConf & vbNewLine & modManFiles.NombreDIR(Dat.Tag), MsgBoxStyle.YesNo + MsgBoxStyle.Question)
        End If
        If x <> vbYes Then Exit Sub
        total = GetSetting("CAPRASIG", "DIR_LOC", "TOTAL", 0)
        If InStr(Dat.Name, "DIR_") > 0 Then
            y = CInt(Mid(Dat.Name, 5))
        Else
            For x = 0 To total - 1
                If UCase(GetSetting("CAPRASIG", "DIR_LOC", "UBI" & x + 1, "")) = UCase(modManFiles.NombreDIR(Dat.Tag)) Then
                    y = x + 1
                    Exit For
                End If
            Next
        End If
        ' Copies every entry except index y into Val in order. With TOTAL = 3 and y = 2, Val
        ' becomes {UBI1, UBI3}.
        it = -1
        For x = 0 To total - 1
            If y <> x + 1 Then
                it = it + 1
                ReDim Preserve Val(it)
                Val(it) = GetSetting("CAPRASIG", "DIR_LOC", "UBI" & x + 1, "")
            End If
        Next
        ' Rewrites the keys after the count drops by one: the first total keys take Val, and the
        ' old last key is blanked. Continuing the example, UBI1 and UBI2 get Val(0) and Val(1),
        ' UBI3 becomes "" and TOTAL becomes 2.
        total = total - 1
        For x = 0 To total
            If x <= total - 1 Then
                SaveSetting("CAPRASIG", "DIR_LOC", "UBI" & x + 1, Val(x))
            Else
                SaveSetting("CAPRASIG", "DIR_LOC", "UBI" & x + 1, "")
            End If
        Next
        SaveSetting("CAPRASIG", "DIR_LOC", "TOTAL", total)
        Call CrearArbolDatos()
    End Sub

    ''' <summary>
    ''' Opens the selected folder, or the folder holding the selected file, in Windows Explorer. The
    ''' path is quoted so that spaces survive, and windir is read from the machine environment.
    ''' </summary>
    Private Sub btExpCar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btExpCar.Click
        Dim Dat As TreeNode
        Dim s As String

        Dat = twExpDatos.SelectedNode
        If IsNothing(Dat) Then
            EstadoMensaje.Text = My.Resources.ModPrin.PrinEliDirErr2
            Exit Sub
        End If
        If InStr(Dat.Name, "DIR_") > 0 Then
            s = Dat.Tag
        Else
            s = modManFiles.NombreDIR(Dat.Tag)
        End If
        Shell(Environment.GetEnvironmentVariable("windir", EnvironmentVariableTarget.Machine) & "\explorer.exe """ & s & """", 1, False)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole data tree from the registry. Each folder becomes a root node named
    ''' "DIR_n" and tagged with its path. Files of existing folders are read from the top level only
    ''' and grouped by extension in the order ame, shp, grd.
    ''' </summary>
    Sub CrearArbolDatos()
        Dim x As Integer
        Dim d As String
        Dim nod, nod2 As TreeNode
        Dim arc As String
        Dim it, y As Integer
        Dim nod3 As TreeNode
        Dim ext(2), nota(2) As String

        ext(0) = "ame"
        ext(1) = "shp"
        ext(2) = "grd"
        nota(0) = My.Resources.ModPrin.PrinDirArb1
        nota(1) = "Shapes"
        nota(2) = My.Resources.ModPrin.PrinDirArb2

        ' Clearing first keeps a rebuild from duplicating nodes, since every caller re-runs this
        ' after editing the list.
        twExpDatos.Nodes.Clear()
        For x = 0 To CInt(GetSetting("CAPRASIG", "DIR_LOC", "TOTAL", 0)) - 1
            d = GetSetting("CAPRASIG", "DIR_LOC", "UBI" & x + 1, "")
            nod = twExpDatos.Nodes.Add(modManFiles.NomDirCorto(modManFiles.NombreFILE(d), 30))
            nod.Tag = d
            nod.ToolTipText = d
            nod.Name = "DIR_" & x + 1

            ' Missing folders stay in the list but get different icons and no children.
            If My.Computer.FileSystem.DirectoryExists(d) Then
                nod.ImageIndex = 15
                nod.SelectedImageIndex = 16
                For it = 0 To 2
                    y = 0
                    For Each arc In My.Computer.FileSystem.GetFiles(d, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*." & ext(it))
                        ' A group node is created only when the first file of that extension turns
                        ' up, so extensions with no files get no group. Group nodes copy the
                        ' folder's Name and Tag, which is why the load handler rejects them and
                        ' the delete and explore handlers treat them as the folder.
                        If y = 0 Then
                            nod2 = nod.Nodes.Add(nota(it))
                            nod2.Tag = d
                            nod2.Name = "DIR_" & x + 1
                            nod2.ImageIndex = 15
                            nod2.SelectedImageIndex = 16
                            nod2.ToolTipText = d
                        End If
                        ' The label is a shortened name, while the Tag keeps the full path that
                        ' CargarArchivo receives.
                        nod3 = nod2.Nodes.Add(modManFiles.NomDirCorto(modManFiles.NombreRAIZ(modManFiles.NombreFILE(arc)), 20))
                        nod3.Tag = arc
                        nod3.Name = "FILE"
                        Select Case it
                            Case 0 'AME
                                nod3.ImageIndex = 18
                                nod3.SelectedImageIndex = 18
                            Case 1 'SHAPE
                                nod3.ImageIndex = 20
                                nod3.SelectedImageIndex = 20
                            Case 2 'GRID
                                nod3.ImageIndex = 48
                                nod3.SelectedImageIndex = 48
                        End Select
                        y = y + 1
                    Next
                Next
            Else
                nod.ImageIndex = 23
                nod.SelectedImageIndex = 24
            End If
        Next
        RedibujarArbolDatos()
    End Sub

    Private Sub btBuscarDat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btBuscarDat.Click
        fbdBuscaDirs.Description = My.Resources.ModPrin.PrinDirBusTit
        fbdBuscaDirs.ShowNewFolderButton = True
        ' A folder is registered only when the dialog returns OK.
        If fbdBuscaDirs.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then RegistrarCarpeta(fbdBuscaDirs.SelectedPath)
    End Sub

    ''' <summary>Adds a folder to the data explorer (registry DIR_LOC) and rebuilds its tree.</summary>
    Public Sub RegistrarCarpeta(ByVal Carpeta As String)
        ' Matches are checked case-insensitively against UBI1..UBI(TOTAL); a duplicate shows a
        ' message and stops. A new folder is appended as UBI(TOTAL+1). An empty path is not saved,
        ' but the tree is still rebuilt.
        Dim x, y As Integer
        y = GetSetting("CAPRASIG", "DIR_LOC", "TOTAL", 0)
        For x = 0 To y - 1
            If UCase(GetSetting("CAPRASIG", "DIR_LOC", "UBI" & x + 1, ":")) = UCase(Carpeta) Then
                MsgBox(modManFiles.FormatStr(My.Resources.ModPrin.PrinDirExiste, 50), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next
        y = y + 1
        If Carpeta <> "" Then
            SaveSetting("CAPRASIG", "DIR_LOC", "UBI" & y, Carpeta)
            SaveSetting("CAPRASIG", "DIR_LOC", "TOTAL", y)
        End If
        CrearArbolDatos()
    End Sub

    ''' <summary>
    ''' Reads PROY1, PROY2 and so on until a key is empty. Each project file that exists and opens
    ''' fills one column of p, which has nine rows per project, and one slot of Proyectos.
    ''' </summary>
    Sub CrearArbolProyectos()
        Dim x, y, c, a, t As Integer
        Dim p(,) As String
        Dim f As Date
        Dim dp() As String
        Dim r, r0, r1 As TreeNode
        Dim clp As ClsProyCAPRA
        Dim str, nom As String

        clp = New ClsProyCAPRA(saigConPLANO)
        ReDim Proyectos(-1)
        y = -1
        t = -1
        x = 1
        Do
            str = GetSetting("CAPRASIG", "PROYECTOS", "PROY" & x, "")
            If str = "" Then Exit Do
            If My.Computer.FileSystem.FileExists(str) AndAlso clp.Open(str, False) Then
                y = y + 1
                ReDim Preserve p(8, y)
                ReDim Preserve Proyectos(y)
                ' The 1-based project number goes into the "PROY_n" node names and PROY_SEL.
                ' Proyectos is 0-based, so index PROY_SEL - 1 reaches the same project.
                p(0, y) = y + 1
                If (clp.Pais = "") Then
                    p(1, y) = My.Resources.ModPrin.PrinProyPais
                Else
                    p(1, y) = clp.Pais
                End If
                nom = NombreFILE(clp.Archivo)
                p(2, y) = nom
                p(3, y) = clp.Descrip
                p(4, y) = clp.Archivo
                Proyectos(y) = clp.Archivo
                p(5, y) = clp.Usuar
                ' Dates are stored in the string matrix as OLE Automation values and turned back
                ' into dates with FromOADate when the nodes are built.
                p(6, y) = clp.Creacion.ToOADate()
                p(7, y) = clp.Edicion.ToOADate
                p(8, y) = clp.Totalcálculo
            Else
                'no existe el proyecto... desplazo arriba el camino
                c = x
                Do
                    nom = GetSetting("CAPRASIG", "PROYECTOS", "PROY" & c, "")
                    If nom = "" Then Exit Do
                    SaveSetting("CAPRASIG", "PROYECTOS", "PROY" & c, GetSetting("CAPRASIG", "PROYECTOS", "PROY" & c + 1, ""))
                    c = c + 1
                Loop Until nom = ""
                x = x - 1
            End If
            x = x + 1
        Loop Until str = ""
        ' Builds dp, the distinct countries compared case-insensitively, with t as its last index.
        ' When no match is found, the inner loop leaves a at t + 1 and the country is appended.
        For x = 0 To y
            For a = 0 To t
                If UCase(dp(a)) = UCase(p(1, x)) Then Exit For
            Next
            If a > t Then
                ReDim Preserve dp(a)
                dp(a) = p(1, x)
                t = a
            End If
        Next
        tvExpProy.Nodes.Clear()
        ' Makes one bold navy root per country, named "DIR_PAIS_c". Under it go that country's
        ' projects, each with user, creation, edit and total-time children whose Names extend the
        ' project node's Name.
        For c = 0 To t
            r = tvExpProy.Nodes.Add(dp(c))
            r.Name = "DIR_PAIS_" & c
            r.ForeColor = Color.Navy
            r.NodeFont = New Drawing.Font(tvExpProy.Font, FontStyle.Bold)
            For a = 0 To y
                If UCase(dp(c)) = UCase(p(1, a)) Then
                    r0 = r.Nodes.Add(p(2, a)) '.NOMBRE
                    r0.Name = "PROY_" & p(0, a)
                    r0.Tag = p(0, a)
                    r0.NodeFont = New Drawing.Font(twExpDatos.Font, FontStyle.Regular)
                    r0.ToolTipText = p(3, a)
                    r0.ImageIndex = 42 'cap12.jpg
                    r0.SelectedImageIndex = 42
                    r1 = r0.Nodes.Add("USU: " & p(5, a)) 'user
                    r1.Name = r0.Name & "_USUR"
                    r1.ImageIndex = 45 'user.JPG
                    r1.SelectedImageIndex = 45
                    r1.Tag = p(0, a)
                    r1.NodeFont = New Drawing.Font(twExpDatos.Font.FontFamily, twExpDatos.Font.SizeInPoints - 1, FontStyle.Regular)
                    r1.ToolTipText = My.Resources.ModPrin.PrinCreArbUsu 'usu. creador
                    r1 = r0.Nodes.Add(UCase(p(6, a))) 'creacion
                    r1.Name = r0.Name & "_FECH_CREA"
                    r1.ImageIndex = 54
                    r1.SelectedImageIndex = 54
                    f = Date.FromOADate(p(6, a))
                    r1.Tag = f
                    r1.Text = "CRE: " & Format(f, "dd/MM/yy hh:mm")
                    r1.NodeFont = New Drawing.Font(twExpDatos.Font.FontFamily, twExpDatos.Font.SizeInPoints - 1, FontStyle.Regular)
                    r1.ToolTipText = My.Resources.ModPrin.PrinCreArbFec 'fecha creación
                    r1 = r0.Nodes.Add(UCase(p(7, a))) 'edicion
                    r1.Name = r0.Name & "_FECH_EDIT"
                    r1.ImageIndex = 54
                    r1.SelectedImageIndex = 54
                    f = Date.FromOADate(p(7, a))
                    r1.Tag = f
                    r1.Text = "EDI : " & Format(f, "dd/MM/yy hh:mm")
                    r1.NodeFont = New Drawing.Font(twExpDatos.Font.FontFamily, twExpDatos.Font.SizeInPoints - 1, FontStyle.Regular)
                    r1.ToolTipText = My.Resources.ModPrin.PrinCreArbEdi  'fecha edición
                    r1 = r0.Nodes.Add(UCase(p(8, a))) 'totalCálculo
                    r1.Name = r0.Name & "_CORR"
                    r1.ImageIndex = 44 'tiempo.png 14x14
                    r1.SelectedImageIndex = 44
                    r1.Text = "COR: "
                    ' The total time is formatted only when it is positive; otherwise "-" is
                    ' shown.
                    If p(8, a) > 0 Then
                        r1.Text = r1.Text & Timer2Str(CSng(UCase(p(8, a))))
                    Else
                        r1.Text = r1.Text & "-"
                    End If
                    r1.Tag = p(0, a)
                    r1.NodeFont = New Drawing.Font(twExpDatos.Font.FontFamily, twExpDatos.Font.SizeInPoints - 1, FontStyle.Regular)
                    r1.ToolTipText = My.Resources.ModPrin.PrinCreArbTot 'Total de tiempos corridos
                End If
            Next
            r.Expand()
        Next
        ' The tree is sorted after building, then redrawn, and the last country node created is
        ' selected.
        tvExpProy.Sort()
        Call RedibujarArbolProyectos()
        tvExpProy.SelectedNode = r

    End Sub

    ''' <summary>
    ''' Applies ExpCar with indices 30 and 31 to each named root node. It runs after every build and
    ''' again on each expand or collapse.
    ''' </summary>
    Private Sub RedibujarArbolProyectos() 'sub hechas para redibujar arb hacia arriba desde sub nodo
        Dim nod As TreeNode
        For Each nod In tvExpProy.Nodes
            If nod.Name <> "" Then
                ExpCar(nod, 30, 31)
            End If
        Next
    End Sub

    Private Sub tvExpProy_AfterCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvExpProy.AfterCollapse,
         tvExpProy.AfterExpand
        Call RedibujarArbolProyectos()
    End Sub

    ''' <summary>
    ''' Country nodes disable all project buttons. Other nodes are cut back to their project Name:
    ''' for "PROY_3_FECH_CREA", InStr from position 6 finds "_" at 7, and Mid(name, 5, 2) gives
    ''' "_3", so str is "PROY_3". A bare "PROY_3" gives InStr 0, so the Name is used as is.
    ''' </summary>
    Private Sub tvExpProy_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvExpProy.AfterSelect
        Dim y As Integer
        Dim str As String
        Dim nod As TreeNode

        If Mid(e.Node.Name, 1, 4) = "DIR_" Then
            btEliProy.Enabled = False
            btCarProy.Enabled = False
            btConfProy.Enabled = False
            Exit Sub
        End If
        If InStr(6, e.Node.Name, "_") - 5 > 0 Then
            str = Mid(e.Node.Name, 1, 4) & Mid(e.Node.Name, 5, InStr(6, e.Node.Name, "_") - 5)
        Else
            str = e.Node.Name
        End If
        ' Walks PROY_1, PROY_2 and so on until a lookup fails. It colours the selected project
        ' red, the others black, and sets PROY_SEL. This depends on the consecutive numbering made
        ' by CrearArbolProyectos.
        y = 1
        PROY_SEL = -1  'para que no seleccione el proyecto antes de cargar realmente
        Do
            nod = ModPrincipal.BuscaNodoNombre(tvExpProy.Nodes, "PROY_" & y)
            If Not nod Is Nothing And str = "PROY_" & y Then
                nod.ForeColor = Color.Red
                PROY_SEL = y
            ElseIf Not nod Is Nothing Then
                nod.ForeColor = Color.Black
            End If
            y = y + 1
        Loop Until nod Is Nothing
        ' If the selected project is the one currently open, delete is disabled and configure
        ' enabled; otherwise the reverse. Load is enabled in both cases.
        If UCase(Proyectos(PROY_SEL - 1)) = UCase(Proyecto.Archivo) Then
            btEliProy.Enabled = False
            btConfProy.Enabled = True
        Else
            btEliProy.Enabled = True
            btConfProy.Enabled = False
        End If
        btCarProy.Enabled = True
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts call a button's handler only while that button is enabled: Enter loads,
    ''' Space configures, Delete deletes and Insert starts a new project.
    ''' </summary>
    Private Sub tvExpProy_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvExpProy.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                If btCarProy.Enabled Then btCarProy_Click(Nothing, Nothing)
            Case Keys.Space
                If btConfProy.Enabled Then Call btConfProy_Click(Nothing, Nothing)
            Case Keys.Delete
                If btEliProy.Enabled Then Call btEliProy_Click(Nothing, Nothing)
            Case Keys.Insert
                If tsbNuevoProy.Enabled Then Call tsbNuevoProy_Click(Nothing, Nothing)
        End Select
    End Sub
#End Region

End Class
