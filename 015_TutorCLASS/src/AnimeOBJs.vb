''' <summary>
''' Shows the user a control of a window, as the tutor does: the control is reached by its path of
''' names from the window (AddControl, one name per level), the pointer is moved onto it and it
''' flashes. PathControl gives the path of the control that the user clicks next.
''' </summary>
Public Class AnimeOBJs

    Public Ventana As Form
    Private Nombres As New List(Of String)
    Private Const Separador As String = "\"

    Public Sub AddControl(ByVal Nombre As String)
        Nombres.Add(Nombre)
    End Sub

    ''' <summary>
    ''' Follows the names from Ventana down (controls, tool strip and menu items) and animates the
    ''' last one found. Names that match nothing at their level are skipped.
    ''' </summary>
    Public Sub FindControls()
        If Ventana Is Nothing Or Nombres.Count = 0 Then Exit Sub
        Dim Actual As Object = Ventana
        For Each N As String In Nombres
            Dim Hijo As Object = BuscaHijo(Actual, N)
            If Hijo IsNot Nothing Then Actual = Hijo
        Next
        If Actual IsNot Ventana Then Anima(Actual)
    End Sub

    Private Shared Function BuscaHijo(ByVal Padre As Object, ByVal Nombre As String) As Object
        If TypeOf Padre Is ToolStrip Then
            For Each T As ToolStripItem In CType(Padre, ToolStrip).Items
                If String.Compare(T.Name, Nombre, True) = 0 Then Return T
            Next
        ElseIf TypeOf Padre Is ToolStripDropDownItem Then
            For Each T As ToolStripItem In CType(Padre, ToolStripDropDownItem).DropDownItems
                If String.Compare(T.Name, Nombre, True) = 0 Then Return T
            Next
        End If
        If TypeOf Padre Is Control Then
            Dim C() As Control = CType(Padre, Control).Controls.Find(Nombre, True)
            If C.Length > 0 Then Return C(0)
        End If
        Return Nothing
    End Function

    Private Sub Anima(ByVal Obj As Object)
        Dim Zona As Rectangle, Fondo As Color
        If TypeOf Obj Is Control Then
            Dim C As Control = CType(Obj, Control)
            Zona = C.RectangleToScreen(C.ClientRectangle) : Fondo = C.BackColor
        ElseIf TypeOf Obj Is ToolStripItem AndAlso CType(Obj, ToolStripItem).Owner IsNot Nothing Then
            Dim T As ToolStripItem = CType(Obj, ToolStripItem)
            Zona = T.Owner.RectangleToScreen(T.Bounds) : Fondo = T.BackColor
        Else
            Exit Sub
        End If
        Cursor.Position = New Point(Zona.Left + Zona.Width \ 2, Zona.Top + Zona.Height \ 2)
        For i As Integer = 1 To 6
            Obj.BackColor = If(i Mod 2 = 1, Color.Yellow, Fondo)
            Application.DoEvents()
            Threading.Thread.Sleep(150)
        Next
    End Sub

    ''' <summary>
    ''' Waits (up to 15 s) for the user to click a control of Ventana and returns its path of names
    ''' from the window, joined by "\"; "" when nothing was clicked inside the window.
    ''' </summary>
    Public Function PathControl() As String
        If Ventana Is Nothing Then Return ""
        Dim Fin As Date = Now.AddSeconds(15)
        Dim Anterior As Cursor = Ventana.Cursor
        Ventana.Cursor = Cursors.Cross
        Try
            Do While Control.MouseButtons <> MouseButtons.None And Now < Fin
                Application.DoEvents()
            Loop
            Do While Control.MouseButtons = MouseButtons.None And Now < Fin
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        Finally
            Ventana.Cursor = Anterior
        End Try
        If Control.MouseButtons = MouseButtons.None Then Return ""
        Dim P As Point = Ventana.PointToClient(Cursor.Position)
        If Not Ventana.ClientRectangle.Contains(P) Then Return ""
        Dim Camino As String = ""
        Dim Actual As Control = Ventana
        Do
            Dim Hijo As Control = Actual.GetChildAtPoint(P, GetChildAtPointSkip.Invisible)
            If Hijo Is Nothing Then Exit Do
            P = Hijo.PointToClient(Actual.PointToScreen(P))
            Actual = Hijo
            Camino &= Separador & Actual.Name
        Loop
        If TypeOf Actual Is ToolStrip Then
            Dim T As ToolStripItem = CType(Actual, ToolStrip).GetItemAt(P)
            If T IsNot Nothing Then Camino &= Separador & T.Name
        End If
        If Camino = "" Then Return ""
        Return Ventana.Name & Camino
    End Function

End Class
