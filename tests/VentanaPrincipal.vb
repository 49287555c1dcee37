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

    Protected Const Inst As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic

    ' A property (a control) of a window, public or not.
    Protected Shared Function W(ByVal O As Object, ByVal Nombre As String) As Object
        Return O.GetType().GetProperty(Nombre, Inst).GetValue(O, Nothing)
    End Function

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

    ' Datos.Riesgo's project: hazard (with its library) and exposure loaded, the exposure layer
    ' selected, multi-hazard with the hazard in event 1, saved as proy.cpv.
    Protected Function ProyectoDeRiesgo() As ClsProyCAPRA
        Riesgo(Dir)
        F.LoadFiles({IO.Path.Combine(Dir, "sismo.ame"), IO.Path.Combine(Dir, "edificios.shp")})
        SAIGView.Grillas(0).SelRiesgo = SAIGView.YesNo.Yes
        SAIGView.Grillas(0).Vulnerabilidad = IO.Path.Combine(Dir, "vul.dat")
        SAIGView.Capas(0).Infraestructura = True
        SAIGView.Capas(0).SelRiesgo = True
        Dim P As ClsProyCAPRA = M("Proyecto")
        P.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo
        P.EvenMulti(0, 0) = 1
        Assert.True(P.Save(IO.Path.Combine(Dir, "proy.cpv")))
        Return P
    End Function

    ' The wizard's Next on page 0 (it writes proy.cpr), then page 1's calculation body after its
    ' licence checks (as WizardTests).
    Protected Sub CalculoDelAsistente(ByVal A As frmConfCAL)
        W(A, "btSiguiente").PerformClick()
        GetType(frmConfCAL).GetProperty("Cpr", Inst).SetValue(A, New WELTEZO.Capra.ClaseProyectoCapra)
        GetType(frmConfCAL).GetField("ArchSAL", Inst).SetValue(A, IO.Path.Combine(Dir, "proy.cpr"))
        GetType(frmConfCAL).GetMethod("ProsCALCULO", Inst).Invoke(A, Nothing)
    End Sub

    ' When a modal window of the given type (a message box: "MessageBoxForm"; Nothing: any modal
    ' window other than the main one) opens, Accion acts on it; then it is closed with the given
    ' result.
    Protected Sub Responde(ByVal Tipo As String, ByVal Accion As Action(Of Form), Optional ByVal Resultado As DialogResult = DialogResult.Cancel)
        Dim Reloj As New Timer With {.Interval = 50}
        AddHandler Reloj.Tick, Sub()
                                   Dim V As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(X) If(Tipo Is Nothing, X IsNot F AndAlso X.Modal, X.GetType.Name = Tipo) AndAlso X.Visible)
                                   If V Is Nothing Then Return
                                   Reloj.Stop()
                                   Reloj.Dispose()
                                   If Accion IsNot Nothing Then Accion(V)
                                   If V.Visible Then V.DialogResult = Resultado
                               End Sub
        Reloj.Start()
    End Sub

    ' Runs Prueba and puts the linked tools' and hyperlinks' settings back as they were.
    Protected Shared Sub Vinculos(ByVal Prueba As Action)
        Dim Antes(,) As String = GetAllSettings("CAPRASIG", "CONFIGURACION")
        Try
            Prueba()
        Finally
            Dim Ahora(,) As String = GetAllSettings("CAPRASIG", "CONFIGURACION")
            For I As Integer = 0 To If(Ahora Is Nothing, -1, Ahora.GetUpperBound(0))
                If Ahora(I, 0) Like "*HERR_*" Or Ahora(I, 0) Like "*HYPERLINK*" Then DeleteSetting("CAPRASIG", "CONFIGURACION", Ahora(I, 0))
            Next
            For I As Integer = 0 To If(Antes Is Nothing, -1, Antes.GetUpperBound(0))
                If Antes(I, 0) Like "*HERR_*" Or Antes(I, 0) Like "*HYPERLINK*" Then SaveSetting("CAPRASIG", "CONFIGURACION", Antes(I, 0), Antes(I, 1))
            Next
        End Try
    End Sub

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
