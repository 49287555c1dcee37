' Menu, toolbar and tree-view handlers of the main form that manage a risk-analysis project:
' removing map layers or hazard grids, redrawing, creating and saving projects, discarding
' computed results, and checking that a calculation can run. Most handlers change the shared
' SAIGView collections Capas and Grillas or the Proyecto object. They then rebuild the trees and
' the map through CrearArbolCapas, CrearArbolProyACT, Actual_PLANO and SAIGView.Redibujar. Long
' operations are bracketed by WinOcupada and WinLibre. The calculation tree's icons are recomputed
' by RedibujarArbolProyACT whenever its nodes expand or collapse.
Imports System.Drawing.Drawing2D
Imports WELTEZO.GDAL
Imports SAIG
Imports WELTEZO.MetaDatosCAPRA
Imports WELTEZO.GDALVB8

Imports System.IO
Imports WELTEZO.MiniGraph.ClsMiniGraph
Imports TutorCLASS
Imports WELTEZO.Capra
Imports System.Runtime.InteropServices
Imports WELTEZO.SiteEffects
Imports WELTEZO.FileTypes
Imports WELTEZO.LossFunctions
Imports WELTEZO.Tools

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region " Codigo generado por el Diseñador de Windows Forms "

#End Region

#Region "Definicion Clases"


#End Region
  
    ''' <summary>
    ''' Deletes the layer or grid currently being edited, after a confirmation prompt, and then
    ''' refreshes the trees, the property grid and the map.
    ''' </summary>
    Private Sub btElimCapa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btElimCapa.Click
        If IsNothing(ObjEdit) Then Exit Sub

        ' Removal is only blocked while computed results exist. A layer that is both
        ' infrastructure and risk-selected, or a risk-selected grid, is then refused with a
        ' warning. With Totalcálculo at zero, any layer or grid may be removed.
        If Proyecto.Totalcálculo <> 0 Then
            If ObjEdit.Tipo = SAIGView.TipoDato.Capa Then
                Dim CapTMP As SAIGView.Capa = ObjEdit
                If (CapTMP.Infraestructura And CapTMP.SelRiesgo) Then
                    MsgBox(FormatStr(My.Resources.ModPrin.PrinEliCapaErr, 50), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            ElseIf ObjEdit.Tipo = SAIGView.TipoDato.Grilla Then
                Dim GriTmp As SAIG.SAIGView.Grilla = ObjEdit
                If GriTmp.SelRiesgo Then
                    MsgBox(FormatStr(My.Resources.ModPrin.PrinEliAmeErr, 50), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If
        End If

        If MsgBox(FormatStr(My.Resources.ModPrin.PrinEliConf1 & ObjEdit.nombre & My.Resources.ModPrin.PrinEliConf2, 50), MsgBoxStyle.YesNo + MsgBoxStyle.Question) <> MsgBoxResult.Yes Then

            Exit Sub
        End If
        ' Visibility is read before removal, so the costly full redraw further down only runs when
        ' the removed item was on screen.
        Dim Vis As Boolean = ObjEdit.visible
        If ObjEdit.Tipo = SAIG.SAIGView.TipoDato.Capa Then
            Dim Cap As SAIG.SAIGView.Capa = ObjEdit
            SAIGView.Capas.Remove(Cap)
        ElseIf ObjEdit.Tipo = SAIG.SAIGView.TipoDato.Grilla Then
            Dim Gri As SAIGView.Grilla = ObjEdit
            SAIGView.Grillas.Remove(Gri)
            ' Only removing a grid reloads the project view through Proyecto_Abierto.
            Proyecto_Abierto()
        Else
            ' Other data types are neither removed nor followed by the refresh below.
            Exit Sub
        End If

        CrearArbolCapas()
        Actual_PLANO()
        ' The property grid and the move buttons are disabled because the edited object is no
        ' longer in either collection.
        Me.pgPropVisual.Enabled = False
        Me.pgPropVisual.SelectedObject = Nothing
        Me.btCapDown.Enabled = False
        Me.btCapUp.Enabled = False
        If Vis Then SAIGView.Redibujar(True, True, True, True, True)

        CrearArbolProyACT()
        SAIGView.VistaAerea.RedibujarAerea()

    End Sub

#Region "Eventos form"

    Private Sub tsbRedibujar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbRedibujar.Click, mnuRedibujar.Click
        WinOcupada()

        ' Each rebuild step has its own empty Catch, so a failure in one still lets the later
        ' steps and the final regeneration run.
        Try
            CrearArbolCapas()
        Catch


        End Try
        Try
            Proyecto_Abierto()
        Catch


        End Try

        Try
            Actual_PLANO()
        Catch
        End Try

        ' Redrawing is switched back on here because btCAPDESP_Click turns it off during bulk
        ' changes.
        Me.saigConPLANO.HabilitarRedibujado = True
        Me.saigConPLANO.Regenerar()

        WinLibre()

    End Sub

    Private Sub tsbMedir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMedir.Click
        saigConPLANO.Herramienta = SAIGView.Comandos.Medir
    End Sub

    Private Sub btCamVisCap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCamVisCap.Click
        Dim I As Integer
        ' The loop runs inclusively up to Capas.Count, as every loop over Capas and Grillas in
        ' this form does. Each layer's visibility is inverted on its own, so visible layers become
        ' hidden and hidden ones visible.
        For I = 0 To SAIGView.Capas.Count
            SAIGView.Capas(I).Visible = Not SAIGView.Capas(I).Visible
        Next
        RedibujarArbol()
        SAIGView.Redibujar()

    End Sub


#End Region

    ''' <summary>
    ''' Walks the subtree children-first and gives each node whose name begins with DIR_ the Open
    ''' image index when expanded and the Close index otherwise. Unnamed children are skipped
    ''' together with their descendants. The defaults 15 and 16 serve the data tree; the calculation
    ''' tree passes 30 and 31.
    ''' </summary>
    Public Sub ExpCar(ByRef Nod As TreeNode, Optional ByRef Close As Integer = 15, Optional ByRef Open As Integer = 16)

        Dim Child As TreeNode


        For Each Child In Nod.Nodes
            If Child.Name <> "" Then ExpCar(Child, Close, Open)
        Next

        If Mid(Nod.Name, 1, 4) = "DIR_" Then
            If Nod.IsExpanded Then
                Nod.SelectedImageIndex = Open
                Nod.ImageIndex = Open
            Else
                Nod.SelectedImageIndex = Close
                Nod.ImageIndex = Close
            End If
        End If

    End Sub
    Public Sub RedibujarArbolDatos()
        Dim Child As TreeNode

        For Each Child In Me.twExpDatos.Nodes
            If Child.Name <> "" Then ExpCar(Child)
        Next
    End Sub


    ''' <summary>
    ''' Bound to both expand and collapse, so folder icons follow the node's new state.
    ''' </summary>
    Private Sub twExpDatos_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles twExpDatos.AfterExpand, twExpDatos.AfterCollapse
        RedibujarArbolDatos()

    End Sub

#Region "Menus Principal"

    Private Sub mnuProyDES_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProyDES.Click
        btCAPDESP_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Discards computed results. It stops when nothing has been computed or the project is
    ''' read-only, and refuses while any output file is loaded as a map layer. After confirmation it
    ''' resets the risk-selected infrastructure layers, deletes output and side files, and saves the
    ''' project with Totalcálculo at zero.
    ''' </summary>
    Public Sub btCAPDESP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCAPDESP.Click
        If Proyecto.Totalcálculo = 0 Or Proyecto.SoloLectura = True Then Exit Sub
        Dim I As Integer
        Dim RutaArch As String

        Dim Salidas() As String = Proyecto.ArchivoSalida(Nothing)

        Dim temp(4) As String

        Dim Pertenece As Integer
        Dim MEnsUSADO As String = ""

        ' Each output is compared with every layer's shapefile by NombreRAIZ, case-insensitively.
        ' Exit For adds at most one line per output to the message.
        For I = 0 To Salidas.Length - 1
            For Pertenece = 0 To SAIGView.Capas.Count
                If Not IsNothing(SAIGView.Capas(Pertenece).ShapeAsoc) AndAlso UCase(NombreRAIZ(SAIGView.Capas(Pertenece).ShapeAsoc.Archivo)) = UCase(NombreRAIZ(Salidas(I))) Then
                    MEnsUSADO &= "* " & NomDirCorto(Salidas(I), 50) & vbCrLf
                    Exit For
                End If
            Next
        Next
        If MEnsUSADO <> "" Then
            MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt34A, 50) & vbCrLf & vbCrLf & MEnsUSADO, MsgBoxStyle.Critical)
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt47
            Exit Sub
        End If

        I = MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt34, 50), MsgBoxStyle.YesNo + MsgBoxStyle.Question)
        ' 6 is the value MsgBox returns for Yes.
        If I <> 6 Then Exit Sub


        Application.DoEvents()
        EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt35

        WinOcupada()
        Me.pbProgreso.Visible = True

        ' Totalcálculo is zeroed before the layers are reset. Redrawing is suspended so that each
        ' layer change does not repaint the map.
        Proyecto.Totalcálculo = 0
        Me.saigConPLANO.HabilitarRedibujado = False

        For I = 0 To SAIGView.Capas.Count
            ' Progress is scaled over Count + 1 layers to match the inclusive loop. For example,
            ' with Count 3 the bar reads 25, 50, 75 and 100.
            Me.pbProgreso.Value = 100 * (I + 1) / (SAIGView.Capas.Count + 1)
            If Not IsNothing(SAIGView.Capas(I).ShapeAsoc) Then
                If SAIGView.Capas(I).Infraestructura And SAIGView.Capas(I).SelRiesgo Then
                    SAIGView.Capas(I).AnularColores()
                    NombreDIR(SAIGView.Capas(I).ShapeAsoc.Archivo)

                    ' The filter and the attribute links for fill, border, centroid and text are
                    ' cleared. This drops attribute-driven styling before the shapefile and its
                    ' table are reloaded from disk.
                    SAIGView.Capas(I).ShapeAsoc.Filtro = ""
                    SAIGView.Capas(I).FondoAsoc = ""
                    SAIGView.Capas(I).BordeAsoc = ""
                    SAIGView.Capas(I).CenXAsoc = ""
                    SAIGView.Capas(I).CenYAsoc = ""
                    SAIGView.Capas(I).TextoAsoc = ""
                    SAIGView.Capas(I).ShapeAsoc.Recargar()
                    SAIGView.Capas(I).ShapeAsoc.LlenarTabla()

                    ' An open table view is rebound to the dataset that was just reloaded.
                    If Not IsNothing(SAIGView.Capas(I).TablaAsociada) Then
                        SAIGView.Capas(I).TablaAsociada.DataSource = SAIGView.Capas(I).ShapeAsoc.DBFDataSET
                        SAIGView.Capas(I).TablaAsociada.DataMember = SAIGView.Capas(I).ShapeAsoc.TablaNom
                    End If


                    ' Data grids whose Tag equals this layer's index, and which are already
                    ' loaded, are refreshed through btActDat_Click. ConDatGrid is used as the
                    ' inclusive last index.
                    For Pertenece = 0 To ConDatGrid
                        If DataGrids(Pertenece).Tag = I And DataGridsLoad(Pertenece) Then
                            btActDat_Click(Nothing, Nothing)
                        End If
                    Next

                    SAIGView.Capas(I).ActualizarCampos()
                End If
            End If

        Next
        Me.saigConPLANO.HabilitarRedibujado = True

        For I = 0 To Salidas.Length - 1
            ' Dir lists every file whose name starts with the output's root name. Calling Dir()
            ' with no argument continues that search until it returns an empty string. A failed
            ' delete is ignored, so the remaining files are still tried.
            RutaArch = Dir(NombreRAIZ(Salidas(I)) & "*.*")
            Do While RutaArch <> ""
                Try
                    My.Computer.FileSystem.DeleteFile(NombreDIR(Salidas(I)) & "\" & RutaArch)
                Catch

                End Try
                RutaArch = Dir()
            Loop
        Next

        ' These side files share the project file's root name, each with one of the five suffixes.
        temp(0) = ".pdf"
        temp(1) = ".err"
        temp(2) = ".log"
        temp(3) = "_Humana.res"
        temp(4) = "_Total.res"

        For I = 0 To 4
            RutaArch = NombreRAIZ(Proyecto.Archivo) & temp(I)
            If My.Computer.FileSystem.FileExists(RutaArch) Then
                Try
                    My.Computer.FileSystem.DeleteFile(RutaArch)
                Catch

                End Try
            End If

        Next

        ' Files matching CapraSeg*.csv in the project folder itself, not its subfolders, are
        ' removed too; any that cannot be deleted are skipped.
        For Each Archivo As String In My.Computer.FileSystem.GetFiles(
                                          My.Computer.FileSystem.GetParentPath(Proyecto.Archivo),
                                          FileIO.SearchOption.SearchTopLevelOnly, "CapraSeg*.csv")
            Try
                My.Computer.FileSystem.DeleteFile(Archivo)
            Catch ex As Exception
                Continue For
            End Try
        Next

        ' Saving stores the zeroed Totalcálculo. A failure is only reported in the status text,
        ' and the refresh still runs.
        If Not Proyecto.Save(Proyecto.Archivo) Then
            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt36


        End If
        CrearArbolProyACT()
        Actual_PLANO()
        SAIGView.Redibujar(True, True, True, True, True)

        WinLibre()

    End Sub
    Private Sub mnuProyWIZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProyWIZ.Click
        btAsisCAL_Click(sender, e)
    End Sub


    Private Sub mnuProyCAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProyCAL.Click
        Me.btAsisCAL_Click(sender, e)
    End Sub

    Private Sub mnuProyCONF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProyCONF.Click
        Me.btConfProy_Click(sender, e)
    End Sub


#Region "Evento cuando carga "
    ''' <summary>
    ''' ProyLISTO decides whether the current project may be replaced. A result of 2 aborts; any
    ''' other value opens the new-project dialog with default values filled in.
    ''' </summary>
    Protected Friend Sub tsbNuevoProy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNueProy.Click, tsbNuevoProy.Click, btNueProy.Click
        Dim Frmnu As New frmNewPROY
        Dim Opcion As Integer = ProyLISTO()

        Select Case Opcion
            Case 2
                Exit Sub ' no se guardo el proyecto y no se crea uno nuevo

            Case Else
                WinLibre()

                'Se cargan los valores en el formulario de nuevo proyecto
                Dim UsuallName As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name
                UsuallName = Mid(UsuallName, InStrRev(UsuallName, "\") + 1)
                Frmnu.tbNomUsur.Text = UsuallName
                Frmnu.cbPais.Text = ""
                Frmnu.tbDescripcion.Text = ""
                Frmnu.btBusDest.Enabled = True

                ' Opcion is reused as a counter to find the first unused default name. If
                ' ProyCapra1.cpv and ProyCapra2.cpv exist, the proposal is ProyCapra3.cpv.
                Opcion = 1
                Dim DIR1 As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Proyectos CAPRA\ProyCapra"
                Do While Dir(DIR1 & CStr(Opcion) & ".cpv") <> ""
                    Opcion += 1
                Loop
                Frmnu.tbNomProy.Text = "ProyCapra" & CStr(Opcion) & ".cpv"
                Frmnu.sfdSaveFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Proyectos CAPRA\ProyCapra"
                Frmnu.sfdSaveFile.FileName = Frmnu.tbNomProy.Text

                ' The dialog result is stored but not examined, so the map is refreshed whichever
                ' way the dialog closes.
                Opcion = Frmnu.ShowDialog(Me)
                Frmnu.Dispose()
                Actual_PLANO()

                WinLibre()

        End Select



    End Sub

#End Region

    Private Sub btGuardarProy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGuarProy.Click, tsbGuarProy.Click, btGuardarProy.Click
        ' A project with no file name yet, or a read-only one, is sent to Save As instead.
        If Proyecto.Archivo = "" Or Proyecto.SoloLectura = True Then
            Me.mnuGuarComo_Click(Nothing, Nothing)
            Exit Sub
        End If
        WinOcupada()
        pbProgreso.Value = 0
        Me.pbProgreso.Visible = True
        ' The form is disabled during the save and re-enabled afterwards, whether or not Save
        ' succeeded.
        Me.Enabled = False
        If Not Proyecto.Save(Proyecto.Archivo) Then

            EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt25

        End If

        Me.Cursor = Cursors.Default
        Me.Enabled = True
        Me.pbProgreso.Visible = False

        WinLibre()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns False when the project cannot be calculated and, when VerErrores is set, shows every
    ''' problem found in one message. ErroresCnt numbers the messages in order, giving prefixes such
    ''' as [1 and [2.
    ''' </summary>
    Function ValidarCálculoCAPRA(Optional ByVal VerErrores As Boolean = True) As Boolean
        Dim IGri As Integer
        Dim ICal As Integer
        Dim ErroresCnt As Integer = 0
        Dim ElemCnt As Integer = 0
        Dim Mensaje As String = ""

        'INCONSISTENCIA 1: Que no hayan amenazas
        For IGri = 0 To SAIGView.Grillas.Count
            ' Every risk-selected grid needs a vulnerability path that is not empty and names a
            ' file that exists on disk.
            If SAIGView.Grillas(IGri).SelRiesgo Then
                ElemCnt += 1
                If SAIGView.Grillas(IGri).Vulnerabilidad = "" Then
                    ErroresCnt += 1
                    Mensaje &= "[" & ErroresCnt & My.Resources.ModPrin.PrinValCal1 & SAIGView.Grillas(IGri).Nombre & My.Resources.ModPrin.PrinValCal2 & vbCrLf
                ElseIf Not My.Computer.FileSystem.FileExists(SAIGView.Grillas(IGri).Vulnerabilidad) Then
                    ErroresCnt += 1
                    Mensaje &= "[" & ErroresCnt & My.Resources.ModPrin.PrinValCal3 & SAIGView.Grillas(IGri).Nombre & My.Resources.ModPrin.PrinValCal4 & vbCrLf
                End If
            End If
        Next
        'INCONSISTENCIA 1. Sin amenazas
        If ElemCnt = 0 Then
            ' Having no risk-selected grid at all counts as one error.
            ErroresCnt += 1
            Mensaje &= "[" & ErroresCnt & My.Resources.ModPrin.PrinValCal5 & vbCrLf
        End If
        'INCONSISTENCIA 2. Existe mas de una amenaza y no es MULTirRIESGO
        If ElemCnt > 1 And Proyecto.MultiRiesgo <> ClsProyCAPRA.TipoRiesgo.Multiriesgo Then
            ' Two or more selected grids are accepted only when the project mode is Multiriesgo.
            ErroresCnt += 1
            Mensaje &= "[" & ErroresCnt & My.Resources.ModPrin.PrinValCal6 & vbCrLf
        End If
        'INCONSISTENCIA 3: Si el calculo es para multirriesgos y la pagina de amenazas no contiene ningun evento
        If Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.SinEscenario Then
            ' The SinEscenario mode is always reported as an error, whatever grids are selected.
            ErroresCnt += 1
            Mensaje &= "[" & ErroresCnt & My.Resources.ModPrin.PrinValCal7 & vbCrLf
        End If
        'INCONSISTENCIA 4: si no existe elementos para analizar
        For ICal = 0 To SAIGView.Capas.Count
            ' The loop leaves early at the first infrastructure layer that is risk-selected. If
            ' none matches, the For loop ends with ICal at Count + 1, and the next test detects
            ' that.
            If SAIGView.Capas(ICal).Infraestructura AndAlso
                SAIGView.Capas(ICal).SelRiesgo Then Exit For
        Next
        If ICal > SAIGView.Capas.Count Then
            ErroresCnt += 1
            Mensaje &= "[" & ErroresCnt & My.Resources.ModPrin.PrinValCal8 & vbCrLf
        End If
        'Caso en el que existe alguna inconsistencia
        If ErroresCnt > 0 Then
            ' Validation fails even when errors are not shown, so callers can check silently.
            If VerErrores Then
                MsgBox(FormatStr(My.Resources.ModPrin.PrinValCal9 & vbCrLf & Mensaje, 65), MsgBoxStyle.Critical)
            End If
            Return False
        End If
        'Caso sin errores
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Recomputes the calculation tree's icons from project state; a non-empty Tag on tvExpCal
    ''' skips the refresh. ImgsNodo holds the two icon indices used for the MULTI-RIESGO_0 and _1
    ''' nodes and, when the mode is -1 or above, for selected and unselected hazard grids.
    ''' </summary>
    Public Sub RedibujarArbolProyACT()

        If Me.tvExpCal.Tag <> "" Then Exit Sub
        Dim Child As TreeNode
        Dim I As Integer
        Dim IG As Integer
        Dim ImgsNodo(1) As Integer
        Dim IC As Integer
        Dim IE As Integer
        Dim TypeRamif As String = ""
        Dim NODO As TreeNode
        Dim NODO2 As TreeNode
        '"DIR_CONFIG" 

        For Each Child In Me.tvExpCal.Nodes
            ' Folder nodes use image indices 30 and 31 in this tree.
            If Child.Name <> "" Then ExpCar(Child, 30, 31)

        Next

        ' Multiriesgo puts 47 first. SinEscenario and single-scenario modes swap the order to 48
        ' then 47.
        Select Case Proyecto.MultiRiesgo
            ' Cuando es multiriesgo
            Case ClsProyCAPRA.TipoRiesgo.Multiriesgo
                ImgsNodo(0) = 47
                ImgsNodo(1) = 48
                TypeRamif = ""
                ' Cuando no hay escenario
            Case ClsProyCAPRA.TipoRiesgo.SinEscenario
                ImgsNodo(0) = 48
                ImgsNodo(1) = 47
                TypeRamif = ""
                ' Cuando hay un escenario definido
            Case Else
                ImgsNodo(0) = 48
                ImgsNodo(1) = 47
                ' In a single-scenario mode the label suffix comes from the last risk-selected
                ' grid's NomEscenario, because later matches overwrite earlier ones.
                For IG = 0 To SAIGView.Grillas.Count
                    If SAIGView.Grillas(IG).SelRiesgo Then TypeRamif = SAIGView.Grillas(IG).NomEscenario(Proyecto.MultiRiesgo)
                Next

        End Select

        NODO = BuscaNodoNombre(Me.tvExpCal.Nodes, "DIR_CONFIG")
        ' The MULTI-RIESGO child nodes are optional; each one is updated only if it is found.
        NODO2 = BuscaNodoNombre(NODO.Nodes, "MULTI-RIESGO_0")
        If Not IsNothing(NODO2) Then
            NODO2.ImageIndex = ImgsNodo(0)
            NODO2.SelectedImageIndex = ImgsNodo(0)
        End If
        NODO2 = BuscaNodoNombre(NODO.Nodes, "MULTI-RIESGO_1")
        If Not IsNothing(NODO2) Then
            NODO2.ImageIndex = ImgsNodo(1)
            NODO2.SelectedImageIndex = ImgsNodo(1)
        End If
        NODO2 = BuscaNodoNombre(NODO.Nodes, "MULTI-RIESGO_2")
        If Not IsNothing(NODO2) Then
            NODO2.Text = My.Resources.ModPrin.PrinCreaProyAct4 & TypeRamif
        End If

        NODO = BuscaNodoNombre(Me.tvExpCal.Nodes, "DIR_AMENAZA")
        For I = 0 To NODO.Nodes.Count - 1
            ' Each hazard node's Tag holds its grid's index in SAIGView.Grillas.
            IG = CInt(NODO.Nodes(I).Tag)
            If Proyecto.MultiRiesgo >= -1 Then
                If SAIGView.Grillas(IG).SelRiesgo Then
                    NODO.Nodes(I).ImageIndex = ImgsNodo(0)
                    NODO.Nodes(I).SelectedImageIndex = ImgsNodo(0)
                Else
                    NODO.Nodes(I).ImageIndex = ImgsNodo(1)
                    NODO.Nodes(I).SelectedImageIndex = ImgsNodo(1)
                End If

            Else
                ' Below -1, the icon reflects how many events include this grid, by summing
                ' EvenMulti for events 0 through NumEven. With NumEven 2, a sum of 3 gives image
                ' 47, a sum of 1 or 2 gives 69, and 0 gives 48.
                IE = 0
                For IC = 0 To Proyecto.NumEven
                    IE += Proyecto.EvenMulti(IG, IC)
                Next
                If IE = Proyecto.NumEven + 1 Then
                    NODO.Nodes(I).ImageIndex = 47
                    NODO.Nodes(I).SelectedImageIndex = 47
                ElseIf IE > 0 Then
                    NODO.Nodes(I).ImageIndex = 69
                    NODO.Nodes(I).SelectedImageIndex = 69
                Else
                    NODO.Nodes(I).ImageIndex = 48
                    NODO.Nodes(I).SelectedImageIndex = 48
                End If
            End If
        Next


        NODO = BuscaNodoNombre(Me.tvExpCal.Nodes, "DIR_INFRAESTRUCTURA")
        For I = 0 To NODO.Nodes.Count - 1
            ' Each infrastructure node's Tag indexes SAIGView.Capas; selected layers get image 47
            ' and the others 48.
            IC = CInt(NODO.Nodes(I).Tag)
            If SAIGView.Capas(IC).SelRiesgo Then
                NODO.Nodes(I).ImageIndex = 47
                NODO.Nodes(I).SelectedImageIndex = 47
            Else
                NODO.Nodes(I).ImageIndex = 48
                NODO.Nodes(I).SelectedImageIndex = 48
            End If
        Next
    End Sub

    Private Sub tvExpCal_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvExpCal.BeforeCollapse
        ' Nodes whose names start with MULTI-RIESGO or AMENAZA are expanded again, so these
        ' branches stay open.
        If Mid(e.Node.Name, 1, 12) = "MULTI-RIESGO" Then
            e.Node.Expand()
        ElseIf Mid(e.Node.Name, 1, 7) = "AMENAZA" Then
            e.Node.Expand()

        End If
    End Sub

    Private Sub tvExpCal_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvExpCal.AfterCollapse
        ' The same re-expansion also runs after a collapse. The icons are then refreshed because
        ' the tree's expanded state has changed.
        If Mid(e.Node.Name, 1, 12) = "MULTI-RIESGO" Then
            e.Node.Expand()
        ElseIf Mid(e.Node.Name, 1, 7) = "AMENAZA" Then
            e.Node.Expand()
        End If
        RedibujarArbolProyACT()
    End Sub

    Private Sub tvExpCal_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvExpCal.AfterExpand
        RedibujarArbolProyACT()
    End Sub

End Class
