Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The main window's panels behind the licence check: projects tree, data explorer, attribute
' tables, hazard at a point, vulnerability viewer and results window. A window that a handler
' opens modally is answered by Responde (a timer of the same thread acts on it and closes it);
' save dialogs are passed by calling the method the handler calls with the file name.
Public Class PanelsTests
    Inherits VentanaPrincipal

    Private ReadOnly DirLoc(,) As String = GetAllSettings("CAPRASIG", "DIR_LOC")

    ' When a modal window of the given type (a message box: "MessageBoxForm") opens, Accion acts
    ' on it; then it is closed with the given result.
    Private Sub Responde(ByVal Tipo As String, ByVal Accion As Action(Of Form), Optional ByVal Resultado As DialogResult = DialogResult.Cancel)
        Dim Reloj As New Timer With {.Interval = 50}
        AddHandler Reloj.Tick, Sub()
                                   Dim V As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(X) X.GetType.Name = Tipo AndAlso X.Visible)
                                   If V Is Nothing Then Return
                                   Reloj.Stop()
                                   Reloj.Dispose()
                                   If Accion IsNot Nothing Then Accion(V)
                                   If V.Visible Then V.DialogResult = Resultado
                               End Sub
        Reloj.Start()
    End Sub

    Private Shared Function D(ByVal O As Object, ByVal Nombre As String) As Object
        Return O.GetType().GetProperty(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(O, Nothing)
    End Function

    Private Function Llama(ByVal Nombre As String, ByVal ParamArray Args() As Object) As Object
        Return GetType(frmPrincipal).GetMethod(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(F, Args)
    End Function

    Private Function Nodos(ByVal Arbol As TreeView) As List(Of TreeNode)
        Dim L As New List(Of TreeNode)
        Dim Pila As New Stack(Of TreeNode)(Arbol.Nodes.Cast(Of TreeNode))
        While Pila.Count > 0
            Dim N As TreeNode = Pila.Pop()
            L.Add(N)
            For Each H As TreeNode In N.Nodes
                Pila.Push(H)
            Next
        End While
        Return L
    End Function

    ' A new project made in its dialog is in the recent-projects tree under its country; another
    ' project is listed beside it; hovering one shows its mini view; a date opens in the calendar;
    ' the properties dialog changes the description; the other project is removed from the list.
    <Fact>
    Public Sub ProyectosNuevoYRecientes()
        Dim Lista(,) As String = GetAllSettings("CAPRASIG", "PROYECTOS")
        For I As Integer = 0 To If(Lista Is Nothing, -1, Lista.GetUpperBound(0))
            SaveSetting("CAPRASIG", "PROYECTOS", Lista(I, 0), "")
        Next
        Dim Otro As String = IO.Path.Combine(Dir, "otro.cpv")
        M("Proyecto").Pais = "Perú"
        Assert.True(M("Proyecto").Save(Otro))
        Dim Nuevo As String = IO.Path.Combine(Dir, "nuevo.cpv")
        Responde("frmNewPROY", Sub(V)
                                   D(V, "tbNomProy").Text = Nuevo
                                   D(V, "cbPais").Text = "Colombia"
                                   D(V, "tbDescripcion").Text = "prueba"
                                   D(V, "btAceptar").PerformClick()
                               End Sub, DialogResult.OK)
        C("tsbNuevoProy").PerformClick()
        Assert.Equal(Nuevo, M("Proyecto").Archivo)
        Dim Arbol As TreeView = C("tvExpProy")
        Assert.Equal({"Colombia", "Perú"}, Arbol.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        Assert.Equal("nuevo.cpv", Arbol.Nodes(0).Nodes(0).Text)
        Assert.Equal("otro.cpv", Arbol.Nodes(1).Nodes(0).Text)

        ' Mini view: the first move opens the project, the second shows it.
        Dim Nodo As TreeNode = Arbol.Nodes(1).Nodes(0)
        Dim Mueve = Sub() Llama("tvExpProy_MouseMove", Arbol, New MouseEventArgs(MouseButtons.None, 0, Nodo.Bounds.X + 2, Nodo.Bounds.Y + 2, 0))
        Mueve() : Mueve()
        Dim Vista As frmVistaProy = Application.OpenForms.OfType(Of frmVistaProy).Single
        Assert.True(Vista.Visible AndAlso Vista.BackgroundImage IsNot Nothing)

        Dim Fecha As Date
        Dim Crea As TreeNode = Nodos(Arbol).First(Function(N) N.Name = Nodo.Name & "_FECH_CREA")
        Responde("frmFecha", Sub(V) Fecha = D(V, "mcCalendario").SelectionStart)
        Llama("tvExpProy_NodeMouseDoubleClick", Arbol, New TreeNodeMouseClickEventArgs(Crea, MouseButtons.Left, 2, 0, 0))
        Assert.Equal(Now.Date, Fecha)

        Arbol.SelectedNode = Arbol.Nodes(0).Nodes(0)
        Responde("frmPropProy", Sub(V)
                                    D(V, "tbDescripcion").Text = "cambiada"
                                    D(V, "btAceptar").PerformClick()
                                End Sub, DialogResult.OK)
        Assert.True(C("btConfProy").Enabled)
        Llama("btConfProy_Click", Nothing, Nothing)
        Assert.Equal("cambiada", M("Proyecto").Descrip)

        Arbol.SelectedNode = Nodo
        Assert.True(C("btEliProy").Enabled)
        Llama("btEliProy_Click", Nothing, Nothing)
        Assert.Equal({"Colombia"}, Arbol.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        Assert.Equal("", GetSetting("CAPRASIG", "PROYECTOS", "PROY2", ""))
    End Sub

End Class
