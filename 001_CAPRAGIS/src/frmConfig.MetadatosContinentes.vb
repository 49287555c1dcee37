''' <summary>
''' Lets the user browse an XML file as a tree and edit its simple leaf values in generated label
''' and text box pairs, then write them back to the same file. Setting Archivo loads the document
''' and builds the tree. Selecting a tree node narrows UltListXml down to that node's XML children
''' and builds the fields. Each edited text box is collected in ArrObjsCam through CambiosCampos.
''' Apply matches those boxes back to nodes in UltListXml by their Tag and saves. The enabled state
''' of btAplicar is the "unsaved changes" flag, and both reselecting and closing ask about it.
''' </summary>
Public Class frmMetEdit
    ''' <summary>
    ''' Path of the XML file; it is both the load source and the save target.
    ''' </summary>
    Private ArcStr As String
    Private Xml As Xml.XmlDocument
    ''' <summary>
    ''' Text boxes edited since the last apply or selection, each held once; empty means nothing to
    ''' write.
    ''' </summary>
    Private ArrObjsCam() As Object = {}
    ''' <summary>
    ''' Child nodes of the XML node behind the current tree selection, shared by AfterSelect and
    ''' Apply; Nothing until the first selection.
    ''' </summary>
    Private UltListXml As Xml.XmlNodeList

    ''' <summary>
    ''' Assigning a path reloads the file and rebuilds the tree at once, so it must be set after the
    ''' form's controls exist.
    ''' </summary>
    Public Property Archivo() As String
        Get
            Return ArcStr
        End Get
        Set(ByVal value As String)
            ArcStr = value
            LeerPropiedades()
        End Set
    End Property

    Private Sub btAplicar_Click(sender As Object, e As EventArgs) Handles btAplicar.Click
        ' Uses Or rather than OrElse, so both conditions are evaluated; with nothing to write, the
        ' button is simply switched off.
        If ArrObjsCam.Length = 0 Or IsNothing(UltListXml) Then
            btAplicar.Enabled = False
            Exit Sub
        End If
        lbMensaje.Text = My.Resources.ModVentanas.VenMetEdit1
        For I As Integer = 0 To ArrObjsCam.Length - 1
            For Each N As Xml.XmlNode In UltListXml
                ' Tags are compared case-insensitively against each node's name; the first match
                ' wins, and GoTo skips to the next control.
                If UCase(ArrObjsCam(I).tag) = UCase(N.Name) Then
                    ' Writing to the first child's Value keeps any existing text node; an empty
                    ' element gets its text through InnerText instead.
                    If N.FirstChild Is Nothing Then N.InnerText = ArrObjsCam(I).text Else N.FirstChild.Value = ArrObjsCam(I).text
                    GoTo SigControl
                End If
                For Each N2 As Xml.XmlNode In N.ChildNodes
                    ' A child matches either by its own name or by the "parent/child" form that
                    ' the field builders put in a Tag when they step into a single child element.
                    ' Only UltListXml and its direct children are searched.
                    If UCase(ArrObjsCam(I).tag) = UCase(N2.Name) OrElse UCase(ArrObjsCam(I).tag) = UCase(N.Name & "/" & N2.Name) Then
                        If N2.FirstChild Is Nothing Then N2.InnerText = ArrObjsCam(I).text Else N2.FirstChild.Value = ArrObjsCam(I).text
                        GoTo SigControl
                    End If
                Next
            Next
SigControl:
        Next
        ' The whole document is saved, so edits made under earlier selections that were already
        ' applied stay in it.
        Xml.Save(ArcStr)
        lbMensaje.Text = My.Resources.ModVentanas.VenMetEdit2
        btAplicar.Enabled = False
        ReDim ArrObjsCam(-1)
    End Sub

    Private Sub btCerrar_Click(sender As Object, e As EventArgs) Handles btCerrar.Click
        Me.Close()
    End Sub

#Region "Control del formulario"
    ''' <summary>
    ''' Closing is cancelled unless the user confirms discarding pending edits with Yes.
    ''' </summary>
    Private Sub frmMetEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If btAplicar.Enabled Then
            If MsgBox(FormatStr(My.Resources.ModVentanas.VenMetEdit3, 50), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        Xml = Nothing
        GC.Collect()
    End Sub
#End Region

#Region "Operaciones internas"
    ''' <summary>
    ''' A missing file shows a message and closes the form, leaving Xml unset.
    ''' </summary>
    Private Sub LeerPropiedades()
        If Not My.Computer.FileSystem.FileExists(ArcStr) Then
            MsgBox(FormatStr(My.Resources.ModVentanas.VenMetEdit4, 50), MsgBoxStyle.Critical)
            Close()
            Exit Sub
        End If
        lbMensaje.Text = My.Resources.ModVentanas.VenMetEdit5
        'Abrimos el archivo XML
        Xml = New Xml.XmlDocument
        Xml.Load(ArcStr)
        'Recorremos el arbol de secciones para crearlas
        tvXmlNodes.Nodes.Clear()
        Dim Cont As Boolean
        ' Level 0 takes every document child, including any declaration node. Level 1 takes their
        ' children. Level 2 only gets nodes that are compound. All level 0 and 1 nodes are tagged
        ' "DIR".
        For Each N1 As Xml.XmlNode In Xml.ChildNodes
            Dim NT1 As TreeNode = tvXmlNodes.Nodes.Add(N1.Name)
            NT1.ImageIndex = 0 : NT1.SelectedImageIndex = 0 : NT1.Tag = "DIR"
            For Each N2 As Xml.XmlNode In N1.ChildNodes
                Dim NT2 As TreeNode = NT1.Nodes.Add(N2.Name)
                NT2.ImageIndex = 0 : NT2.SelectedImageIndex = 0 : NT2.Tag = "DIR"
                'Recorremos los nodos del nodo padre para saber si son de tipo "DIR" o "MULTI" o "UNICO"
                Dim Pos As Integer = -1
                For Each N3 As Xml.XmlNode In N2.ChildNodes
                    Pos += 1
                    Cont = False
                    ' Compound means more than one child, or a single child that has children
                    ' itself. An element holding just text is not compound and is shown as a field
                    ' instead.
                    If N3.HasChildNodes Then
                        If N3.ChildNodes.Count > 1 Then
                            Cont = True
                        ElseIf N3.ChildNodes(0).HasChildNodes Then
                            Cont = True
                        End If
                    End If
                    If Cont Then
                        'Creamos el nodo independiente
                        Dim NT3 As TreeNode = NT2.Nodes.Add(N3.Name)
                        NT3.ImageIndex = 2 : NT3.SelectedImageIndex = 2
                        ' Stores the position among its siblings, so AfterSelect can pick the
                        ' right XML node when several siblings share a name.
                        NT3.Name = CStr(Pos)
                    End If
                Next
            Next
            NT1.Expand()
        Next
        lbMensaje.Text = My.Resources.ModVentanas.VenMetEdit6
    End Sub

    ''' <summary>
    ''' One handler serves all four expand and collapse events and swaps between the open and closed
    ''' folder images. Leaf nodes keep their own image.
    ''' </summary>
    Private Sub tvXmlNodes_BeforeExpand(sender As Object, e As Object) Handles tvXmlNodes.BeforeExpand, tvXmlNodes.AfterExpand, tvXmlNodes.BeforeCollapse, tvXmlNodes.AfterCollapse
        Dim Nodo As TreeNode = e.node
        If Nodo.Nodes.Count > 0 Then
            If Nodo.IsExpanded Then
                Nodo.ImageIndex = 1
            Else
                Nodo.ImageIndex = 0
            End If
            Nodo.SelectedImageIndex = Nodo.ImageIndex
        End If
    End Sub

    Private Sub tvXmlNodes_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvXmlNodes.AfterSelect
        Dim Nodo As TreeNode = e.Node
        lbMensaje.Text = My.Resources.ModVentanas.VenMetEdit7
        'Comprobamos si hay cambios pendientes de guardar
        If btAplicar.Enabled Then
            If MsgBox(FormatStr(My.Resources.ModVentanas.VenMetEdit8, 50), MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        btAplicar.Enabled = False
        ReDim ArrObjsCam(-1)
        pConExt.Visible = False
        ' Disposing the first control removes it from the collection, so the loop drains the
        ' panel.
        Do While pConExt.Controls.Count > 0
            pConExt.Controls(0).Dispose()
        Loop
        pConExt.Controls.Clear()
        'Creamos los nuevos controles arrastrados de su padre
        UltListXml = Xml.ChildNodes
        Dim RutaNodo As String = Nodo.FullPath, NombreNodoXml As String
        ' Three passes cover the three tree levels. With a shorter path, the last segment is
        ' matched again on later passes, so descent continues only if a child carries the same
        ' name. After the loop RutaNodo holds the node's own name.
        For I As Integer = 0 To 2
            If InStr(RutaNodo, "\") > 0 Then
                NombreNodoXml = Mid(RutaNodo, 1, InStr(RutaNodo, "\") - 1)
                RutaNodo = Mid(RutaNodo, InStr(RutaNodo, "\") + 1)
            Else
                NombreNodoXml = RutaNodo
            End If
            ' On the third pass of a level 2 node, the stored index picks the node directly. For
            ' example, Name "3" selects UltListXml item 3 if its name matches, instead of the
            ' first sibling with that name.
            If I = 2 AndAlso Nodo.Level = 2 AndAlso CInt(Nodo.Name) < UltListXml.Count AndAlso UltListXml.Item(CInt(Nodo.Name)).Name = NombreNodoXml Then
                UltListXml = UltListXml.Item(CInt(Nodo.Name)).ChildNodes
                Continue For
            End If
            For Each NodoXml As Xml.XmlNode In UltListXml
                If NodoXml.Name = NombreNodoXml Then
                    UltListXml = NodoXml.ChildNodes
                    Exit For
                End If
            Next
        Next
        ' DIR nodes show only their simple children in one box; compound nodes get nested boxes
        ' for their whole subtree.
        If Nodo.Tag = "DIR" Then
            CrearContUnicos(RutaNodo, UltListXml)     'Creamos título con controles de los nodos de tipo "UNICO"
        Else
            CrearControles(RutaNodo, 0, pConExt, UltListXml)     'Creamos todos los nodos de tipo "UNICO" como TextBox sin título y los "COMPUESTO" se analizan
        End If
        pConExt.Visible = True
        If pConExt.Controls.Count = 0 Then lbNoCont.Visible = True Else lbNoCont.Visible = False
        lbMensaje.Text = My.Resources.ModVentanas.VenMetEdit9
    End Sub

    ''' <summary>
    ''' Builds a single group box of label and text box pairs for the non-compound nodes in the
    ''' list. Compound nodes are left to their own tree entries.
    ''' </summary>
    Private Sub CrearContUnicos(ByVal Nombre As String, ByRef ListaXml As Xml.XmlNodeList)
        Dim GB1 As New GroupBox, N As Xml.XmlNode, Contador As Integer = 0, Lineas As Integer, NewNombre As String
        Dim MultiLinea As Boolean
        Dim PosVer As Integer = 10
        'Creamos el Parent
        GB1.Parent = pConExt
        GB1.Font = New Font(Font, FontStyle.Bold)
        GB1.Text = Nombre
        GB1.Width = pConExt.Width - 20
        GB1.Left = 10
        GB1.Top = 5
        Contador = 0
        For Each N In ListaXml
            NewNombre = N.Name
            MultiLinea = False
            If N.HasChildNodes Then
                If N.ChildNodes.Count > 1 Then
                    MultiLinea = True
                ElseIf N.ChildNodes(0).HasChildNodes Then
                    MultiLinea = True
                End If
            End If
            ' Elements with no children at all give Nothing here and get no field. For a single
            ' element child, the field edits that child and is labelled "parent/child".
            If MultiLinea = False And Not IsNothing(N.ChildNodes(0)) Then
                N = N.ChildNodes(0)
                If N.Name <> "#text" Then
                    NewNombre = NewNombre & "/" & N.Name
                End If
                'Creamos el label
                Dim Lb1 As New Label : If Contador = 0 Then PosVer += 5
                With Lb1
                    .Parent = GB1
                    .Text = NewNombre
                    .Left = 5
                    .Width = GB1.Width / 3
                    .Top = PosVer
                    .AutoSize = False
                    If N.IsReadOnly Then .ForeColor = Color.Gray Else .ForeColor = Color.Blue
                End With
                'Creamos el textbox
                Dim Tb1 As New TextBox
                With Tb1
                    .Parent = GB1
                    ' Shows the first child's value, normally its text. If there is no child, it
                    ' shows the node's own value.
                    If Not IsNothing(N.ChildNodes(0)) Then .Text = N.ChildNodes(0).Value Else .Text = N.Value
                    .Left = 10 + Lb1.Width
                    .Width = GB1.Width - .Left - 10
                    .Top = Lb1.Top
                    .Height = Lb1.Height
                    .Font = New Font(Font, FontStyle.Regular)
                    .Multiline = False : .WordWrap = False
                    .Tag = NewNombre : .Enabled = Not N.IsReadOnly
                    ' Rough line count at 6 pixels per character. For example, 200 characters in a
                    ' 300 pixel box gives 1200/300 = 4, so the box grows to four lines. 60
                    ' characters gives 1.2, which rounds to 1 and stays single-line.
                    Lineas = ((Len(.Text) * 6) / .Width)
                    If Lineas > 1 Then
                        .Height = (.Height * Lineas)
                        .Multiline = True : .WordWrap = True
                    End If
                    If .Enabled Then
                        AddHandler Tb1.TextChanged, AddressOf CambiosCampos
                    End If
                End With
                PosVer = Tb1.Height + PosVer + 3
                GB1.Height = PosVer + 5
                Contador += 1
            End If
        Next
        ' An empty box is discarded, so lbNoCont can report that there is nothing to edit.
        If Contador = 0 Then
            GB1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Recursively lays out a group box for the list, starting at PosVer inside Contenedor. It
    ''' returns the y position just below the box, which the caller uses to place the next item.
    ''' </summary>
    Private Function CrearControles(ByVal Nombre As String, ByVal PosVer As Integer, ByRef Contenedor As Object, ByRef ListaXml As Xml.XmlNodeList) As Integer
        Dim N As Xml.XmlNode, Contador As Integer, Lineas As Integer, NewNombre As String
        Dim PosVerInt As Integer = 10
        ' An empty list creates nothing and returns 0.
        If ListaXml.Count = 0 Then Exit Function
        Dim GB1 As New GroupBox
        'Creamos el Parent
        GB1.Parent = Contenedor
        GB1.Font = New Font(Font, FontStyle.Bold)
        GB1.Text = Nombre
        GB1.Width = Contenedor.Width - 20
        GB1.Left = 10
        GB1.Top = PosVer + 5
        Contador = 0
        For Each N In ListaXml
            NewNombre = N.Name
            ' A node with several children becomes a nested group box, and the running position
            ' jumps to just below it. A node with one child is stepped into, as in
            ' CrearContUnicos.
            If N.HasChildNodes Then
                If N.ChildNodes.Count > 1 Then
                    PosVerInt = PosVerInt + 5
                    ' The nested call reads PosVerInt as the nested box's top, then continues the
                    ' layout below what it returns.
                    PosVerInt = CrearControles(N.Name, PosVerInt, GB1, N.ChildNodes)
                    PosVer = PosVerInt
                    GB1.Height = PosVerInt + 5
                    Continue For
                Else
                    If N.ChildNodes.Count = 1 Then
                        N = N.ChildNodes(0)
                        If N.Name <> "#text" Then
                            NewNombre = NewNombre & "/" & N.Name
                        End If
                    End If
                End If
            End If
            'Creamos el label
            Dim Lb1 As New Label : If Contador = 0 Then PosVerInt += 5
            With Lb1
                .Parent = GB1
                .Text = NewNombre
                .Left = 5
                .Width = GB1.Width / 3
                .Top = PosVerInt
                .AutoSize = False
                If N.IsReadOnly Then .ForeColor = Color.Gray Else .ForeColor = Color.Blue
            End With
            'Creamos el textbox
            Dim Tb1 As New TextBox
            With Tb1
                .Parent = GB1
                If Not IsNothing(N.ChildNodes(0)) Then .Text = N.ChildNodes(0).Value Else .Text = N.Value
                .Left = 10 + Lb1.Width
                .Width = GB1.Width - .Left - 10
                .Top = Lb1.Top
                .Height = Lb1.Height
                .Font = New Font(Font, FontStyle.Regular)
                .Multiline = False : .WordWrap = False
                .Tag = NewNombre : .Enabled = Not N.IsReadOnly
                Lineas = ((Len(.Text) * 6) / .Width)
                If Lineas > 1 Then
                    .Height = (.Height * Lineas)
                    .Multiline = True : .WordWrap = True
                End If
                If .Enabled Then
                    AddHandler Tb1.TextChanged, AddressOf CambiosCampos
                End If
            End With
            PosVerInt = Tb1.Height + PosVerInt + 3
            GB1.Height = PosVerInt + 5
            Contador += 1
        Next
        ' The group box's top, plus its height, plus 5 pixels of spacing.
        Return GB1.Top + GB1.Height + 5
    End Function

    ''' <summary>
    ''' Hooked only to enabled text boxes. It raises the unsaved flag and records the sender once,
    ''' however many times its text changes.
    ''' </summary>
    Private Sub CambiosCampos(ByVal sender As Object, ByVal e As EventArgs)
        btAplicar.Enabled = True
        For I As Integer = 0 To ArrObjsCam.Length - 1
            If ArrObjsCam(I) Is sender Then
                Exit Sub
            End If
        Next
        ' Grows the array by one slot to append the new sender.
        ReDim Preserve ArrObjsCam(ArrObjsCam.Length)
        ArrObjsCam(ArrObjsCam.Length - 1) = sender
    End Sub
#End Region
End Class
