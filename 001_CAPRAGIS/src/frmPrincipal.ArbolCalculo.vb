' Builds and drives the main form's two project trees: the list of recent projects, and the tree
' for the active project that holds its settings, threats, infrastructure, site effects, clip area
' and results. Hovering over a recent project shows a thumbnail window, and hovering over a
' vulnerability node shows a floating viewer. Both are positioned next to the tree and hidden or
' closed when the cursor leaves such nodes. The recent-project buttons use the 1-based PROY_SEL
' against the 0-based Proyectos array and the "CAPRASIG\PROYECTOS\PROYn" settings.
' CrearArbolProyACT rebuilds the active tree from Capas, Grillas and Proyecto and then calls
' RedibujarArbolProyACT.
Imports System.Windows.Forms
Imports System.Threading
Imports SAIG.SAIGView
Imports TutorCLASS
Imports Crisis.GeneralFunctions

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Private Sub tvExpProy_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles tvExpProy.MouseMove

        ' Proy and Gis are Static, so one loaded project and one thumbnail window persist across
        ' mouse moves; a project is opened only when the hovered one differs from the one already
        ' held.
        Static Proy As New ClsProyCAPRA(Nothing)
        Static Gis As New frmVistaProy()
        Dim NodosP As TreeNodeCollection
        Dim RectN As System.Drawing.Rectangle
        Dim UBpro As Integer
        Dim Pmouse As Point
        Dim Rep As Boolean
        Rep = False
        ' Only second-level nodes (children of each root) are hit-tested; the bounds test excludes
        ' the left and top edges and includes the right and bottom ones.
        For W = 0 To Me.tvExpProy.Nodes.Count - 1
            NodosP = Me.tvExpProy.Nodes(W).Nodes
            For Each Nodo As TreeNode In NodosP
                RectN = Nodo.Bounds
                If e.X > RectN.X And e.X <= RectN.X + RectN.Width Then
                    If e.Y > RectN.Y And e.Y <= RectN.Y + RectN.Height Then
                        If InStr(Nodo.Name, "PROY_", vbBinaryCompare) > 0 Then
                            ' The number after the five-character prefix is 1-based, so "PROY_3"
                            ' gives UBpro = 2 and maps to Proyectos(2).
                            UBpro = ValNum(Mid(Nodo.Name, 6)) - 1
                            If UBpro >= 0 And UBpro < Proyectos.Length Then
                                If UCase(Proy.Archivo) = UCase(Proyectos(UBpro)) Then Rep = True
                                ' When the hovered project is not the one held, it is opened here
                                ' and Rep stays False, so nothing is shown on this event; the
                                ' thumbnail appears on a later move once Proy.Archivo matches that
                                ' path.
                                If Not Rep Then Proy.Open(Proyectos(UBpro), False)
                                If Rep Then
                                    Pmouse = e.Location
                                    ' The thumbnail is placed 80 pixels right of the tree and
                                    ' vertically level with the hovered node, offset by the tree's
                                    ' top plus 150.
                                    Pmouse.X = sender.left + sender.Width + 80
                                    Pmouse.Y = RectN.Top + sender.top + 150
                                    Gis.Location = Pmouse
                                    Gis.BackgroundImage = Proy.MiniVista
                                    If Not IsNothing(Gis.BackgroundImage) Then
                                        Gis.Width = Gis.BackgroundImage.Width
                                        ' The window is sized to the image, with 25 extra pixels
                                        ' of height.
                                        Gis.Height = Gis.BackgroundImage.Height + 25
                                        If Gis.Visible = False Then
                                            Gis.Show(Me)
                                        End If
                                    End If
                                    ' Leaving here keeps the thumbnail up while the cursor stays
                                    ' on a project node, even when the project has no MiniVista.
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next
        ' Reached whenever no project node is under the cursor, so moving off the list hides the
        ' thumbnail.
        Gis.Hide()
    End Sub

    Private Sub tvExpProy_NodeMouseDoubleClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvExpProy.NodeMouseDoubleClick
        Dim X As Point
        ' Any node whose name contains "_FECH" is treated as a date node and must carry a value in
        ' Tag that converts to Date, or the assignment below throws.
        If InStr(e.Node.Name, "_FECH", vbBinaryCompare) > 0 Then
            Dim vtFech As New frmFecha()
            Dim Fecha As Date
            X = e.Location
            X.X = X.X + sender.left
            ' The calendar opens at the click point translated by the tree's position, 32 pixels
            ' lower.
            X.Y = X.Y + sender.top + 32
            vtFech.Location = X
            ' Setting CancelButton lets Escape close the modal calendar through btCerrar.
            vtFech.CancelButton = vtFech.btCerrar
            Fecha = e.Node.Tag
            vtFech.mcCalendario.SetDate(Fecha)
            vtFech.ShowDialog(Me)
        End If
    End Sub

    Private Sub btEliProy_Click(sender As Object, e As System.EventArgs) Handles btEliProy.Click
        ' PROY_SEL is 1-based and 0 or below means nothing is selected; the project currently open
        ' (PROY_ACT) cannot be removed.
        If PROY_SEL - 1 < 0 Or Proyectos.Length = 0 Then Exit Sub
        If PROY_SEL - 1 = PROY_ACT - 1 Then Exit Sub
        Dim n As Integer
        n = PROY_SEL
        ' Removes entry n by shifting each later setting down one slot until an empty one is
        ' found. With PROY1..PROY3 stored and n = 2, PROY2 takes PROY3, PROY3 takes the empty
        ' PROY4, and the loop stops at PROY4.
        Do
            If GetSetting("CAPRASIG", "PROYECTOS", "PROY" & n, "") = "" Then Exit Do
            SaveSetting("CAPRASIG", "PROYECTOS", "PROY" & n, GetSetting("CAPRASIG", "PROYECTOS", "PROY" & n + 1, ""))
            n = n + 1
        Loop
        ' The selection is cleared and the buttons that need one are disabled before the list tree
        ' is rebuilt from settings.
        PROY_SEL = -1
        btCarProy.Enabled = False
        btEliProy.Enabled = False
        btConfProy.Enabled = False
        CrearArbolProyectos()
    End Sub

    Public Sub btCarProy_Click(sender As Object, e As System.EventArgs) Handles btCarProy.Click
        ' Refuses to load when no valid entry is selected; otherwise the 1-based selection is
        ' converted to an index into Proyectos.
        If PROY_SEL - 1 < 0 Or Proyectos.Length = 0 Then MsgBox(FormatStr(My.Resources.ModPrin.PrinProyCarg, 50), MsgBoxStyle.Critical) : Exit Sub
        AbrirPROYECTO(Proyectos(PROY_SEL - 1), True)
    End Sub

    Private Sub btConfProy_Click(sender As Object, e As System.EventArgs) Handles btConfProy.Click
        Dim vtConfProy As New frmPropProy
        vtConfProy.ShowDialog(Me)
    End Sub

    Public Sub CrearArbolProyACT()

        ' The "EDICION" tag marks the tree as being rebuilt and is cleared just before
        ' RedibujarArbolProyACT runs.
        tvExpCal.Tag = "EDICION" 'Para saber que el arbol se está editando

        Dim Bas As String
        Dim sTrozos() As String
        Dim VecA(,) As String 'sustituye la tabla de trabajo
        Dim NAME As Integer 'tamaño del array
        Dim VecI(,) As String 'sustituye la tabla de trabajo de infraestructura
        Dim NINF As Integer
        Dim nodo0, nodo1, Nodo2 As TreeNode
        Dim Capa As String
        Dim Tcapa As String
        Dim FqV() As String
        ' VecI rows hold layer index, name, shape count + 1 and the risk-selection flag as "1" or
        ' "0". Counters start at -1, so with no matches the later For loops run zero times.
        NINF = -1
        For i = 0 To Capas.Count 'infraestructura
            If Capas(i).Infraestructura = False Then Continue For
            NINF = NINF + 1
            ' ReDim Preserve can only grow the last dimension, which is why items are stored as
            ' columns (second index) rather than rows.
            ReDim Preserve VecI(3, NINF)
            VecI(0, NINF) = i
            VecI(1, NINF) = Capas(i).Nombre
            VecI(2, NINF) = Capas(i).ShapeAsoc.TotalShapes + 1
            If Capas(i).SelRiesgo = True Then VecI(3, NINF) = 1 Else VecI(3, NINF) = 0
        Next
        ' VecA uses the same layout for threat grids, plus the vulnerability file path in row 4.
        NAME = -1
        For i = 0 To Grillas.Count 'amenazas
            If Grillas(i).TipoObj <> "AME" Then Continue For
            NAME = NAME + 1
            ReDim Preserve VecA(4, NAME)
            VecA(0, NAME) = i
            VecA(1, NAME) = Grillas(i).Nombre
            VecA(2, NAME) = Grillas(i).NumEsc + 1
            If Grillas(i).SelRiesgo = True Then VecA(3, NAME) = 1 Else VecA(3, NAME) = 0
            VecA(4, NAME) = Grillas(i).Vulnerabilidad
        Next
        'arbol
        'Creacion del proyecto en Actividad

        tvExpCal.Nodes.Clear()

        'Creo un directorio FICHERO
        nodo0 = tvExpCal.Nodes.Add(My.Resources.ModPrin.PrinCreaProyAct1)
        nodo0.Name = "DIR_CONFIG"
        nodo0.ToolTipText = My.Resources.ModPrin.PrinCreaProyActTag1
        nodo0.ForeColor = Color.Navy
        nodo0.NodeFont = New Font(Me.tvExpProy.Font, FontStyle.Bold)

        'Añado la Opcion de MULTIRIESGO en la base
        nodo1 = nodo0.Nodes.Add(My.Resources.ModPrin.PrinCreaProyAct2)
        ' The three MULTI-RIESGO options carry Tag 0, 1 and 2; the first two are siblings under
        ' the config folder and the third is nested under the second.
        nodo1.Name = "MULTI-RIESGO_0"
        nodo1.Tag = 0
        nodo1.ToolTipText = My.Resources.ModPrin.PrinCreaProyActTag2

        'Añado la Opcion de MULTIRIESGO en la Base
        nodo1 = nodo0.Nodes.Add(My.Resources.ModPrin.PrinCreaProyAct3)
        nodo1.Name = "MULTI-RIESGO_1"
        nodo1.Tag = 1
        nodo1.Parent.Expand()
        nodo1.ToolTipText = My.Resources.ModPrin.PrinCreaProyActTag3

        'Añado la Opcion de MULTIRIESGO en la base
        nodo1 = nodo1.Nodes.Add(My.Resources.ModPrin.PrinCreaProyAct4)
        nodo1.Name = "MULTI-RIESGO_2"
        nodo1.Tag = 2
        nodo1.ToolTipText = My.Resources.ModPrin.PrinCreaProyActTag4

        'Añado el bmp de todos MULTIRIESGO
        nodo1.ImageIndex = 32
        nodo1.SelectedImageIndex = 32

        nodo1.Parent.Expand()

        'Crea un directorio AMENAZAS
        nodo0 = tvExpCal.Nodes.Add(My.Resources.ModPrin.PrinCreaProyAct5)
        nodo0.Name = "DIR_AMENAZA"
        nodo0.ToolTipText = My.Resources.ModPrin.PrinCreaProyActTag5
        nodo0.ForeColor = Color.Navy
        nodo0.NodeFont = New Font(Me.tvExpProy.Font, FontStyle.Bold)
        For i = 0 To NAME 'amenazas
            'Añado amenazas a la Base
            nodo1 = nodo0.Nodes.Add(VecA(1, i) & " [" & VecA(2, i) & "]")
            ' The node name holds only the selection flag, so the grid index needed later is kept
            ' in Tag; selected items use image 47 and unselected ones 48.
            nodo1.Name = "AMENAZA_" & VecA(3, i)
            nodo1.Tag = VecA(0, i)
            nodo1.NodeFont = New Font(Me.twExpDatos.Font, FontStyle.Regular)
            If VecA(3, i) = "0" Then nodo1.ImageIndex = 48 : nodo1.SelectedImageIndex = 48
            If VecA(3, i) <> "0" Then nodo1.ImageIndex = 47 : nodo1.SelectedImageIndex = 47
            'Añado Vulnerabilidad para la amenaza
            nodo1 = nodo1.Nodes.Add(My.Resources.ModPrin.PrinCreaProyAct6 & Mid(VecA(4, i), InStrRev(VecA(4, i), "\") + 1))
            ' tvExpCal_MouseMove recognises this prefix and reads the grid index from the parent
            ' threat node's Tag.
            nodo1.Name = "VULNERABILIDAD_" & VecA(0, i)
            nodo1.Tag = VecA(0, i)
            nodo1.NodeFont = New Font(Me.twExpDatos.Font, FontStyle.Regular)
            nodo1.ImageIndex = 32
            nodo1.SelectedImageIndex = 32

            nodo1.Parent.Expand()
        Next
        nodo0.Expand()
        'Crea un directorio INFRAESTRUCTRURA
        nodo0 = tvExpCal.Nodes.Add(My.Resources.ModPrin.PrinCreaProyActTag6)
        nodo0.ToolTipText = My.Resources.ModPrin.PrinCreaProyActTag7
        nodo0.Name = "DIR_INFRAESTRUCTURA"
        nodo0.ForeColor = Color.Navy
        nodo0.NodeFont = New Font(Me.tvExpProy.Font, FontStyle.Bold)
        For i = 0 To NINF 'infraestructura
            'añado infraestructura
            nodo1 = nodo0.Nodes.Add(VecI(1, i) & " [" & VecI(2, i) & "]")
            nodo1.Name = "INFRAESTRUCTURA_" & VecI(3, i)
            nodo1.Tag = VecI(0, i)
            nodo1.NodeFont = New Font(Me.twExpDatos.Font, FontStyle.Regular)
            If VecI(3, i) = "0" Then nodo1.ImageIndex = 48 : nodo1.SelectedImageIndex = 48
            If VecI(3, i) <> "0" Then nodo1.ImageIndex = 47 : nodo1.SelectedImageIndex = 47
        Next
        nodo0.Expand()
        'Crea un directorio para efectos de sitio
        nodo0 = tvExpCal.Nodes.Add(My.Resources.ModPrin.PrinCreaProyActTag6A)
        nodo0.ToolTipText = My.Resources.ModPrin.PrinCreaProyActTag7A
        nodo0.Name = "DIR_EFECSITIO"
        nodo0.ForeColor = Color.Navy
        nodo0.NodeFont = New Font(Me.tvExpProy.Font, FontStyle.Bold)
        ' When EfecSitio has no elements UBound returns -1 and no site-effect nodes are added.
        For i = 0 To UBound(Proyecto.EfecSitio)
            nodo1 = nodo0.Nodes.Add(NombreFILE(Proyecto.EfecSitio(i)))
            nodo1.Name = "EFECSITIO_" & i
            nodo1.Tag = Proyecto.EfecSitio(i)
            nodo1.NodeFont = New Font(Me.twExpDatos.Font, FontStyle.Regular)
            nodo1.ImageIndex = 66
            nodo1.SelectedImageIndex = 66
        Next
        nodo0.Expand()
        'Crea un directorio para area de recorte
        nodo0 = tvExpCal.Nodes.Add(My.Resources.ModPrin.VenPrinAreCal)
        nodo0.ToolTipText = My.Resources.ModPrin.VenPrinAreCal
        nodo0.Name = "DIR_AREARECORTE"
        nodo0.ForeColor = Color.Navy
        nodo0.NodeFont = New Font(Me.tvExpProy.Font, FontStyle.Bold)
        ' The clip-area folder is always created, but gets a child and is expanded only when the
        ' mask file exists.
        If My.Computer.FileSystem.FileExists(Proyecto.MascaraCAL) Then
            nodo1 = nodo0.Nodes.Add(NombreFILE(Proyecto.MascaraCAL))
            nodo1.Name = "AREARECORTE_1"
            nodo1.NodeFont = New Font(Me.twExpDatos.Font, FontStyle.Regular)
            nodo1.ImageIndex = 66
            nodo1.SelectedImageIndex = 66
            nodo0.Expand()
        End If
        'Crea un directorio RESULTADOS
        nodo0 = tvExpCal.Nodes.Add(My.Resources.ModPrin.PrinCreaProyActTag8)
        nodo0.Name = "DIR_RIESGO"
        nodo0.ToolTipText = My.Resources.ModPrin.PrinCreaProyActTag9
        nodo0.ForeColor = Color.Navy
        nodo0.NodeFont = New Font(Me.tvExpProy.Font, FontStyle.Bold)
        'Esta opcion de muestra solo si existen calculos realizados en el proyecto
        If Proyecto.Totalcálculo <> 0 Then
            For i = 0 To NINF 'capas de infraestructura
                ' Recorro todas las capas para revisar calculos
                If IsNothing(Capas(CInt(VecI(0, i))).ShapeAsoc) = False Then
                    ' Revizo que capa tiene tableros de riesgos
                    FqV = Proyecto.ArchivoSalida(Capas(CInt(VecI(0, i))))
                    For NumC = 0 To FqV.Length - 1
                        Capa = NombreFILE(FqV(NumC))
                        sTrozos = NomCamposDBF(FqV(NumC), True)
                        nodo1 = nodo0.Nodes.Add(Capa)
                        nodo1.Name = "RESULTADOS_CAP_" & CInt(VecI(0, i)) & "_COLDAT"
                        nodo1.Tag = FqV(NumC)
                        nodo1.NodeFont = New Font(Me.twExpDatos.Font, FontStyle.Regular)
                        nodo1.ImageIndex = 60
                        nodo1.SelectedImageIndex = 60
                        For j = 1 To sTrozos.Length - 1 ' Columnas de riesgo de la tabla
                            Nodo2 = nodo1.Nodes.Add(sTrozos(j))
                            ' A child's name ends in "(TOT)" for a "_RIESGO.DBF" table; otherwise
                            ' the scenario comes from the last space-separated word minus its
                            ' 4-character extension.
                            If InStr(UCase(Capa), "_RIESGO.DBF", vbBinaryCompare) > 0 Then
                                Nodo2.Name = nodo1.Name & "_" & sTrozos(j) & "(TOT)"
                            Else
                                ' For example "Capa Esc 3.dbf" gives "3.dbf", then "3", and ValNum
                                ' of that yields a name such as "RESULTADOS_CAP_5_COLDAT_PERD(ESC
                                ' 3)".
                                Tcapa = Mid(Capa, InStrRev(Capa, " ") + 1)
                                Tcapa = Mid(Tcapa, 1, Len(Tcapa) - 4)
                                Nodo2.Name = nodo1.Name & "_" & sTrozos(j) & "(ESC " & ValNum(Tcapa) & ")"
                            End If
                            Nodo2.Tag = sTrozos(j)
                            Nodo2.NodeFont = New Font(Me.twExpDatos.Font, FontStyle.Regular)
                            Nodo2.ImageIndex = 66
                            Nodo2.SelectedImageIndex = 66
                        Next
                        nodo1.Collapse()
                    Next
                End If
            Next
            'Añado los resultados y errores o pdf
            Dim Res(,) As String = New String(1, 4) {}
            Res(0, 0) = ".pdf" 'informe pdf
            Res(0, 1) = "_Humana.res" 'tabla detallada por efectos
            Res(0, 2) = "_Total.res" 'tabla de totales por efecto
            Res(0, 3) = ".err" 'log de errores
            Res(0, 4) = ".log" 'log de acciones
            Res(1, 0) = My.Resources.ModPrin.PrinCreaProyActTag10 'Resumen
            Res(1, 1) = My.Resources.ModPrin.PrinCreaProyActTag13  'Tabla de Eventos Maximos
            Res(1, 2) = "PML Total" 'tabla de Eventos Maximos por efectos
            Res(1, 3) = My.Resources.ModPrin.PrinCreaProyActTag11 'error
            Res(1, 4) = My.Resources.ModPrin.PrinCreaProyActTag12  'log

            For i = 0 To 4
                Bas = ModPrincipal.Proyecto.Archivo
                Bas = NombreRAIZ(Bas) & Res(0, i)
                If My.Computer.FileSystem.FileExists(Bas) Then
                    nodo1 = nodo0.Nodes.Add(Res(1, i))
                    ' Every report node shares the name "FILE_RESULTADOS", so the full file path
                    ' in Tag is what distinguishes them.
                    nodo1.Name = "FILE_RESULTADOS"
                    nodo1.Tag = Bas
                    nodo1.NodeFont = New Font(Me.twExpDatos.Font, FontStyle.Regular)
                    nodo1.ImageIndex = 63
                    nodo1.SelectedImageIndex = 63
                    nodo1.Collapse()
                End If
            Next
        End If
        ' This expands the last folder created, whichever branch above was taken.
        nodo0.Expand()
        tvExpCal.Tag = "" 'Para saber que el arbol ha terminado de editarse
        RedibujarArbolProyACT()
        If Proyecto.Totalcálculo = 0 Then
            btCAPDESP.Enabled = False
        Else
            btCAPDESP.Enabled = True
        End If
    End Sub

    Private Sub tvExpCal_MouseMove(sender As Object, e As MouseEventArgs) Handles tvExpCal.MouseMove
        ' Flot guards against the handler re-entering while a pass is still running; each path out
        ' of the method resets it to False.
        Static Flot As Boolean = False
        If Flot Then Exit Sub
        Flot = True
        Dim W As Integer
        Dim nodo As TreeNode
        Dim Nodos As TreeNodeCollection
        Dim cNfile As String
        Dim RectN As System.Drawing.Rectangle
        Dim Pmouse As Point
        ' Only third-level nodes are checked, which is where the vulnerability nodes sit beneath
        ' their threat nodes.
        For W = 0 To Me.tvExpCal.Nodes.Count - 1
            For Each nodop As TreeNode In Me.tvExpCal.Nodes.Item(W).Nodes
                Nodos = nodop.Nodes
                For Each nodo In Nodos
                    RectN = nodo.Bounds
                    If e.X > RectN.X And e.X <= RectN.X + RectN.Width Then
                        If e.Y > RectN.Y And e.Y <= RectN.Y + RectN.Height Then
                            If InStr(nodo.Name, "VULNERABILIDAD_", vbBinaryCompare) > 0 Then
                                Do
                                    ' nodop is the threat node, and its Tag is the index into
                                    ' Grillas.
                                    cNfile = Grillas(CInt(nodop.Tag)).Vulnerabilidad
                                    ' A missing or empty vulnerability path jumps to Cerrar, which
                                    ' closes any open viewer.
                                    If cNfile = "" Then GoTo Cerrar
                                    If Not My.Computer.FileSystem.FileExists(cNfile) Then GoTo Cerrar
                                    If IsNothing(VenExpVul) = True Then VenExpVul = New frmExpVul
                                    ' Nothing is reopened when the viewer already shows this same
                                    ' file (compared case-insensitively).
                                    If UCase(VenExpVul.FileAct) = UCase(cNfile) And VenExpVul.Visible = True Then Flot = False : Exit Sub 'Ya se ha abierto esta imagen
                                    Pmouse = e.Location
                                    Pmouse.X = sender.left + sender.Width
                                    ' The viewer is placed at the tree's right edge, level with
                                    ' the node, 390 pixels below the tree's top offset.
                                    Pmouse.Y = RectN.Top + sender.top + 390
                                    VenExpVul.StartPosition = FormStartPosition.Manual
                                    VenExpVul.Location = Pmouse
                                    VenExpVul.TipoFlotante()
                                    ' When the file cannot be opened, the search moves on to the
                                    ' next node in the same group.
                                    If VenExpVul.Open(cNfile) = False Then Continue For
                                    If VenExpVul.Visible = False Then
                                        Try
                                            VenExpVul.Show(Me)
                                            Exit Do
                                        Catch ex As Exception
                                            ' If Show throws, the viewer is discarded and the Do
                                            ' loop repeats, creating a fresh frmExpVul for another
                                            ' attempt.
                                            VenExpVul.Close()
                                            VenExpVul = Nothing
                                        End Try
                                    Else
                                        Exit Do
                                    End If
                                Loop
                                Flot = False
                                Exit Sub
                            End If
                        End If
                    End If
                Next
            Next
        Next
' Reached when the cursor is not over a vulnerability node or its file is unusable, so the
' floating viewer is closed and released.
Cerrar:
        If IsNothing(VenExpVul) = False Then VenExpVul.Close() : VenExpVul = Nothing
        Flot = False
    End Sub

End Class
