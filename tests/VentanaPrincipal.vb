Imports System.Drawing
Imports System.Windows.Forms
Imports CAPRAGIS
Imports Crisis.Geometry
Imports SAIG
Imports WELTEZO.FileTypes
Imports Xunit

' The main window built with Main's steps behind the licence check (Main and SysCAPRA are never
' called), as StartTests does, for the tests of its commands; Dispose lets it go and restores the
' settings the tests change. Data written by a test: a shapefile of two squares (0..10 and 20..30 by
' 0..10) with its metadata, and a 3 x 3 Surfer grid over 100..140 x 0..20 in a folder of its own.
Public MustInherit Class VentanaPrincipal
    Implements IDisposable

    Friend Shared ReadOnly Modulo As Type = GetType(frmPrincipal).Assembly.GetType("CAPRAGIS.ModPrincipal")
    Protected ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "h12_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Proyectos(,) As String = GetAllSettings("CAPRASIG", "PROYECTOS")
    Private ReadOnly Lenguaje As String = GetSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", "")
    Protected F As frmPrincipal
    ' Load reads the print margins, which Mono refuses on a machine with no printer; the window's
    ' exceptions are kept here instead of opening Mono's error dialog.
    Protected ReadOnly Errores As New List(Of Exception)
    Private ReadOnly Anota As Threading.ThreadExceptionEventHandler = Sub(o, ev) Errores.Add(ev.Exception)

    Protected Shared Function M(ByVal Nombre As String) As Object
        Dim C = Modulo.GetField(Nombre)
        Return If(C IsNot Nothing, C.GetValue(Nothing), Modulo.GetProperty(Nombre).GetValue(Nothing))
    End Function

    Friend Shared Sub Fija(ByVal Nombre As String, ByVal Valor As Object)
        Dim C = Modulo.GetField(Nombre)
        If C IsNot Nothing Then C.SetValue(Nothing, Valor) Else Modulo.GetProperty(Nombre).SetValue(Nothing, Valor)
    End Sub

    Protected Function C(ByVal Nombre As String) As Object
        Return GetType(frmPrincipal).GetProperty(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(F, Nothing)
    End Function

    ' Main's steps after the licence check, up to its window loop.
    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "amenazas"))
        SAIGView.Capas.Clear()
        SAIGView.Grillas.Clear()
        Fija("DIR_APP", IO.Path.GetDirectoryName(GetType(frmPrincipal).Assembly.Location))
        Fija("PansCons", Nothing)
        AddHandler Application.ThreadException, Anota
        F = New frmPrincipal
        Fija("FrmPrin", F)
        Fija("BaseMotor", C("saigConPLANO").MotorConexionDatos)
        C("PicTmp").BackgroundImage = New Bitmap(120, 120, Imaging.PixelFormat.Format24bppRgb)
        Fija("GrfTmp", Graphics.FromImage(C("PicTmp").BackgroundImage))
        Fija("TutorOBJ", New Tutoring)
        F.CrearArbolDatos()
        F.CrearArbolProyectos()
        SAIGView.VistaAerea = New SAIGView.VisAer(C("pbVisAerea"))
        Fija("Proyecto", New ClsProyCAPRA(C("saigConPLANO")))
        C("saigConPLANO").Herramienta = SAIGView.Comandos.SinComando
        F.Actual_PLANO()
        F.CrearArbolCapas()
        C("saigConPLANO").HabilitarRedibujado = True
        F.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cerrar(F)
        RemoveHandler Application.ThreadException, Anota
        Try
            DeleteSetting("CAPRASIG", "PROYECTOS")
        Catch
        End Try
        For I As Integer = 0 To If(Proyectos Is Nothing, -1, Proyectos.GetUpperBound(0))
            SaveSetting("CAPRASIG", "PROYECTOS", Proyectos(I, 0), Proyectos(I, 1))
        Next
        If Lenguaje <> "" Then
            SaveSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", Lenguaje)
        ElseIf GetSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", "") <> "" Then
            DeleteSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE")
        End If
        Try
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

    ' Closes a main window built with Main's steps and lets go of what they set.
    Friend Shared Sub Cerrar(ByVal F As frmPrincipal)
        F.Dispose()
        ' The map control's events are Shared: the window lets go of them.
        GetType(frmPrincipal).GetProperty("saigConPLANO").SetValue(F, Nothing)
        Fija("Proyecto", Nothing)
        Fija("FrmPrin", Nothing)
        Fija("PansCons", Nothing)
        SAIGView.VistaAerea = Nothing
        SAIGView.Capas.Clear()
        SAIGView.Grillas.Clear()
    End Sub

    Protected Function Zonas() As String
        Dim shp As String = Datos.Zonas(Dir)
        IO.File.WriteAllText(IO.Path.ChangeExtension(shp, ".xml"), "<metadata/>")
        Return shp
    End Function

    Protected Function Malla() As String
        Return Datos.Malla(IO.Path.Combine(Dir, "amenazas", "malla.grd"), 100)
    End Function

    Protected Function Etiquetas() As List(Of String)
        Return Nodos(C("ArbolCapas")).Select(Function(N) CStr(N.Tag)).ToList
    End Function

    ' All the nodes of a tree.
    Protected Shared Function Nodos(ByVal Arbol As TreeView) As List(Of TreeNode)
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

End Class
