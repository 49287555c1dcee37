' Starts the desktop GIS application and holds the shared helpers its forms call. Main prepares
' the registry, PATH and culture, then builds the main and splash forms. It starts
' ControlAsincronico on a second thread, prunes the recent-project list and builds the
' external-tools menus. It then waits for that thread's FinalAsincro flag and shows the main form
' modally again and again until FrmPrin is Nothing. FrmPrin, FrmIni, Proyecto and BaseMotor are
' shared module state: the project event handlers send progress to the splash while FrmIni exists,
' and every OleDb connection string built here uses BaseMotor as its provider. The table helpers
' move data between DataTables, Access files and dBase tables, and reuse a loaded layer's
' connection when the file belongs to one.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.IO
Imports WELTEZO.Capra.Clases
Imports System.Threading.Thread
Imports TutorCLASS
Imports SAIG

Module ModPrincipal
    ''' <summary>
    ''' Folder of the running executable, set in Main before any helper needs it. Table2MDB copies
    ''' its TmpAcc.tmd template from here, ControlAsincronico launches ActCAPRA.exe from here, and
    ''' Main deletes the *.tmp, *.old and *.ol2 files here on exit.
    ''' </summary>
    Public DIR_APP As String
    ''' <summary>
    ''' Graphics bound to the 120×120 24-bit bitmap that Main places behind FrmPrin.PicTmp. It is
    ''' created only after that bitmap exists and is cleared to the control's back colour.
    ''' </summary>
    Public GrfTmp As Graphics
    ''' <summary>
    ''' Main form, used by many helpers here for status text, the progress bar and the map control.
    ''' Main's final display loop ends only when this becomes Nothing.
    ''' </summary>
    Public FrmPrin As frmPrincipal
    ''' <summary>
    ''' Splash form. It exists only from its creation in Main until the fade-out ends, and
    ''' Proyecto_Avance and Proyecto_Mensaje test it for Nothing to decide where progress and
    ''' messages go.
    ''' </summary>
    Private FrmIni As frmInicio
    Public Const BAND_TUTOR = False    'Establece si se cargará o no el tutor
    Public CapOrd() As String
    Public IndCapOrd() As Integer
    ''' <summary>
    ''' True when the OS platform reports Win32NT; in that case Main also turns on visual styles.
    ''' </summary>
    Public WinXPoSuper As Boolean = False
    ''' <summary>
    ''' Panels that Proyecto_Guardado re-enables one by one after a new save. It must hold an array
    ''' before that event fires, because UBound is taken on it.
    ''' </summary>
    Public PansCons() As Panel
    Public DataGrids() As DataGrid = {}
    Public DataGridsLoad() As Boolean = {}
    Public ConDatGrid As Integer = -1
    Public TutorOBJ As Tutoring
    Public CALCAPRA As Integer = 0
    ''' <summary>
    ''' Set by the /SEGUROS switch in LeerComandos. When True, Main appends a localized mode tag to
    ''' the window title and shows lbSeguros on the splash.
    ''' </summary>
    Public TIPOSEGURO As Boolean = False
    ''' <summary>
    ''' OLE DB provider name put into every connection string built in this module. Main replaces
    ''' this default with the map control's MotorConexionDatos before any export or query can run.
    ''' </summary>
    Public BaseMotor As String = "Microsoft.Ace.OLEDB.12.0"

#Region "Inicio de Proceso"

''' <summary>
''' ANSI import of the WinINet connectivity check. CheckConnection is its caller here and treats any
''' nonzero return as reachable.
''' </summary>
Private Declare Ansi Function InternetCheckConnection Lib "wininet.dll" Alias "InternetCheckConnectionA" (ByVal lpszUrl As String, ByVal dwFlags As Long, ByVal dwReserved As Long) As Long

''' <summary>
''' FindWindow and MoveWindow are public user32 imports with Auto charset, so their strings marshal
''' as Unicode on NT-based Windows.
''' </summary>
Public Declare Auto Function FindWindow Lib "USER32.DLL" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

Public Declare Auto Function MoveWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer

<STAThread()> _
Sub Main()

    Dim I As Integer
    Dim EsperaPub As Single
    ' The command line with its own text; LeerComandos matches the switches ignoring case.
    Dim ComLine As String = Command()
    Dim IntCOM As Integer
    Dim FilCOM As String
    Dim SigProy As String
    Dim DirProyTmp As String
    Dim BandLogoPub As Boolean = True
    
    'REVISAR CONFIGURACIÓN DE SERVIDOR WEB PARA SUITE DE APLICACIONES CAPRA
    '=====================================================================
    
    Try
        ' Browser-emulation setup can throw on a missing registry key or an unsupported or dotless
        ' version. Any such failure is swallowed, so startup continues.
        ConfiguraWebServer()
    Catch

    End Try
    
    ' On a 64-bit process the Access database engine installer is started once in passive mode.
    ' The registry flag is saved as soon as the process starts, without waiting, so later launches
    ' skip this step whatever the install's outcome.
    If GetSetting("CAPRASIG", "CONFIGURACION", "ACCESSRUNTIME", "NO") <> "INSTALADO" And Environment.Is64BitProcess Then
        Process.Start(My.Application.Info.DirectoryPath & "\AccessDatabaseEngine_X64.exe", "/passive")
        SaveSetting("CAPRASIG", "CONFIGURACION", "ACCESSRUNTIME", "INSTALADO")
    End If
    
    
    'DEFINIR MANEJO DE EXCEPCIONES DE LA APLICACIÓN
    '==============================================
    AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ErrorAplicacion
    
    'LA APLICACIÓN ES LICENCIADA
    '==================================================================================
    SystemCAPRA.SysCAPRA.SystemTest(My.Application)
    
    'DEFINIR COMANDOS PARA EJECUCIÓN DE CAPRA
    '========================================
    
    'COMANDOS DE EJECUCIÓN DE CAPRA DESDE LA LÍNEA DE COMANDOS
    
    Dim DirTmp As String = Nothing
    ' A /R switch fills DirTmp. The batch form then runs that file, and End stops the process, so
    ' none of the interface setup below runs.
    ComLine = LeerComandos(ComLine, DirTmp, BandLogoPub)
    If DirTmp IsNot Nothing Then
        Dim frmTmp As New frmRunCAPRA
        frmTmp.FileCpr = DirTmp
        frmTmp.ShowDialog()
        End
    End If
    

    ' Puts the FWTools folder under the executable at the front of PATH for this process and the
    ' processes it starts, so files there are found before any copies elsewhere on PATH.
    Dim PathTmp As String = My.Application.Info.DirectoryPath & "\FWTools;" & My.Application.GetEnvironmentVariable("PATH")
    Environment.SetEnvironmentVariable("PATH", PathTmp)
    
    '- Seleccion del idioma de la aplicación
    Dim ThreadActual As System.Threading.Thread = System.Threading.Thread.CurrentThread
    Dim CulturaOrg As System.Globalization.CultureInfo = ThreadActual.CurrentCulture
    Dim IuiOrg As System.Globalization.CultureInfo = ThreadActual.CurrentUICulture

    ' The language comes from the saved LENGUAJE setting and defaults to the current culture's
    ' IETF tag, such as es-CO. PathTmp is reused here as the culture name and is tested again
    ' below for the menu check marks.
    PathTmp = GetSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", ThreadActual.CurrentCulture.IetfLanguageTag)
    
    ' Culture and UI culture are changed before any form is created, so the forms and My.Resources
    ' load the chosen language.
    My.Application.ChangeCulture(PathTmp)
    My.Application.ChangeUICulture(PathTmp)

    ThreadActual = Nothing
    
    'CARGAR CONFIGURACIÓN GENERAL DE LA APLICACIÓN
    '=============================================
    DIR_APP = modManFiles.NombreDIR(Application.ExecutablePath)
    
    WinXPoSuper = False
    ' Environment.OSVersion.Platform returns Win32NT on NT-based Windows; only that value turns on
    ' visual styles.
    If UCase(Environment.OSVersion.Platform.ToString) = "WIN32NT" Then
        WinXPoSuper = True
        Application.EnableVisualStyles()
    End If
    FrmIni = New frmInicio
   
    FrmPrin = New frmPrincipal
    ' From this point every OleDb helper uses the provider that the map control reports.
    BaseMotor = FrmPrin.saigConPLANO.MotorConexionDatos
    
    If Environment.Is64BitProcess Then
        FrmPrin.Text = "CAPRA-GIS x64"
    Else
        FrmPrin.Text = "CAPRA-GIS"
    End If

    ' The background thread runs ControlAsincronico alongside the splash. Main later spins on
    ' FinalAsincro, so the main form is not handed to the user before that thread finishes.
    ThreadActual = New System.Threading.Thread(AddressOf ControlAsincronico)
    ThreadActual.Start()

    FrmPrin.mnuTutor.Visible = False
    FrmPrin.mnuRegistrarCOMs.Visible = False
    FrmPrin.tsbAsisCALC.Visible = False
    FrmPrin.MenuItem12.Visible = False
    FrmPrin.btFindPath.Visible = False
    FrmPrin.mnuVerAsisCalc.Visible = False
    
    IntCOM = GetSetting("CAPRASIG", "CONFIG", "IDIOMA", CStr(0))

    FrmPrin.PicTmp.BackgroundImage = New System.Drawing.Bitmap(120, 120, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
   
    FrmPrin.mnuIdio1.Checked = False
    FrmPrin.mnuIdio2.Checked = False
    ' The first two letters of the culture name choose the language check mark: en-US checks
    ' mnuIdio2, while es-CO or any other culture checks mnuIdio1. The insurance-mode title suffix
    ' uses the same language.
    If UCase(Mid(PathTmp, 1, 2)) <> "EN" Then
        FrmPrin.mnuIdio1.Checked = True
        If TIPOSEGURO Then
            FrmPrin.Text = FrmPrin.Text & " [Modo seguros]"
        End If
    Else
        FrmPrin.mnuIdio2.Checked = True
        If TIPOSEGURO Then
            FrmPrin.Text = FrmPrin.Text & " [Insurance Mode]"
        End If
    End If

    GrfTmp = Graphics.FromImage(FrmPrin.PicTmp.BackgroundImage)
    GrfTmp.Clear(FrmPrin.PicTmp.BackColor)
    TutorOBJ = New Tutoring

    
    FrmPrin.CrearArbolDatos()
    FrmPrin.CrearArbolProyectos()
    
    FrmIni.ShowInTaskbar = False
    ' Show(FrmPrin) makes the main form the splash's owner, so the splash stays above it.
    FrmIni.Show(FrmPrin)
    FrmIni.Refresh()
    Retardo(0.1)
    
    FrmIni.Opacity = 0.9

    FrmIni.pbFondo.Image = My.Resources.Resources.Presentacion
    FrmIni.Cursor = Cursors.WaitCursor

    WinOcupada()

    ' First splash hold of about 7 seconds of refreshes, skipped entirely with /NOLOGO. Math.Abs
    ' on the Timer difference lets the loop still end if Timer wraps to zero at midnight during
    ' the wait.
    EsperaPub = DateAndTime.Timer
    Do While Math.Abs(DateAndTime.Timer - EsperaPub) < 7 And BandLogoPub
        Try
            FrmIni.Refresh()
            Retardo(0.1, False)
        Catch cE As Exception

        End Try
    Loop
    
    GC.WaitForPendingFinalizers()
    GC.Collect()
    Application.DoEvents()
    
    ' After the first hold, the version and origin boxes appear, plus the insurance label in
    ' /SEGUROS mode only. A second 2.5-second hold follows.
    FrmIni.tbVer.Visible = True
    FrmIni.tbOrigen.Visible = True
    FrmIni.lbSeguros.Visible = TIPOSEGURO
    
    EsperaPub = DateAndTime.Timer
    
    Do While Math.Abs(DateAndTime.Timer - EsperaPub) < 2.5 And BandLogoPub
        Try
            FrmIni.Refresh()
            Retardo(0.1)
            FrmIni.Cursor = Cursors.WaitCursor
        Catch cE As Exception

        End Try
    Loop

    GC.WaitForPendingFinalizers()
    GC.Collect()

    ' Progreso receives the current opacity and its complement; the fade loop below passes the
    ' same kind of pair.
    FrmIni.Mensaje = My.Resources.ModPrin.SisIni
    FrmIni.Progreso(FrmIni.Opacity, 1 - FrmIni.Opacity)
    FrmPrin.Enabled = False
    
    WinOcupada()
    ' The property grid is stretched to the bottom of PanCon4 plus 10 pixels before the project
    ' object is built.
    FrmPrin.pgPropVisual.Height = FrmPrin.PanCon4.Height - FrmPrin.pgPropVisual.Top + 10

    SAIGView.VistaAerea = New SAIGView.VisAer(FrmPrin.pbVisAerea)
    ' Proyecto is declared WithEvents, so assigning it here wires the Proyecto_* handlers in this
    ' module to the new project.
    Proyecto = New ClsProyCAPRA(FrmPrin.saigConPLANO)
   
    
    'BUSQUEDA DE PROYECTOS CAPRA RECIENTES
    '=====================================

    DirProyTmp = My.Computer.FileSystem.SpecialDirectories.MyDocuments
    ' The default project folder in Documents is created if it does not exist.
    DirProyTmp = DirProyTmp & "\Proyectos CAPRA"

    If Not My.Computer.FileSystem.DirectoryExists(DirProyTmp) Then
        My.Computer.FileSystem.CreateDirectory(DirProyTmp)
    End If
    
    WinOcupada()

    'ESTABLECER LIMITES DE ZOOM
    '==========================
    
    FrmPrin.saigConPLANO.ZoomMaximo = 500000
    FrmPrin.saigConPLANO.ZoomMinimo = 0.00001
   
    ' Prunes the recent-project list PROY1, PROY2, …. An entry is removed when its file is missing
    ' or sits directly in DIR_APP\Plantillas; folders are compared ignoring case, with slashes
    ' turned into backslashes.
    IntCOM = 1
    FilCOM = UCase(Replace(DIR_APP & "\Plantillas", "/", "\"))

    Do
        DirProyTmp = GetSetting("CAPRASIG", "PROYECTOS", "PROY" & IntCOM, "")
        If DirProyTmp = "" Then Exit Do

        ' Removing an entry shifts every later entry down one slot, then the same slot is checked
        ' again. Example: PROY1=A exists, PROY2=B is missing and PROY3=C. B's slot takes C and
        ' PROY3 takes the empty PROY4. IntCOM drops to 1 and returns to 2, so C is checked next.
        If Not (My.Computer.FileSystem.FileExists(DirProyTmp) And FilCOM <> UCase(Replace(modManFiles.NombreDIR(DirProyTmp), "/", "\"))) Then
            I = IntCOM
            Do
                SigProy = GetSetting("CAPRASIG", "PROYECTOS", "PROY" & I, "")
                If SigProy = "" Then Exit Do
                SaveSetting("CAPRASIG", "PROYECTOS", "PROY" & I, GetSetting("CAPRASIG", "PROYECTOS", "PROY" & I + 1, ""))
                I += 1
            Loop While SigProy <> ""
            IntCOM -= 1
        End If
        IntCOM += 1
    Loop Until DirProyTmp = ""


    ' Rebuilds the external tools and links menus from the registry, seeding defaults for empty
    ' lists.
    CrearConexExes()

    FrmIni.Mensaje = My.Resources.ModPrin.SisConfGraf
    EsperaPub = FrmIni.Opacity
   
    FrmIni.Mensaje = My.Resources.ModPrin.SisConfGraf
    ' Fade-out: the opacity value steps down by 0.008 from 0.9, taking about 112 passes to reach
    ' 0.005 or less. /NOLOGO skips it.
    Do While EsperaPub > 0.005 And BandLogoPub
        EsperaPub -= 0.008
        FrmIni.Progreso(EsperaPub, 1 - EsperaPub)
        Application.DoEvents()
        FrmIni.Cursor = Cursors.WaitCursor
    Loop
   
    ' The splash is closed, disposed and set to Nothing. From now on, project progress and
    ' messages go to FrmPrin.
    FrmIni.Close()
    FrmIni.Dispose()
    FrmIni = Nothing
   
    GC.WaitForPendingFinalizers()
    GC.Collect()
    
    ' What remains of the command line, with switches and quotes removed, is opened as a project
    ' only when it names an existing file. FrmPrin is made visible first.
    If ComLine <> "" Then
        If My.Computer.FileSystem.FileExists(ComLine) Then
            FrmPrin.Visible = True
            FrmPrin.ActProyectosArbol(ComLine)
        End If
    End If
    
    GC.WaitForPendingFinalizers()
    GC.Collect()

    If FrmPrin.Enabled = False Then FrmPrin.Enabled = True
    FrmPrin.saigConPLANO.Enabled = True
    FrmPrin.saigConPLANO.Cambios = False
    
    'CONTROL ASINCRONICO DE METADATOS
    While Not FinalAsincro
        ' Waits while still pumping messages until ControlAsincronico sets FinalAsincro.
        Application.DoEvents()
    End While
    
    WinLibre()
    
    ' The main form is shown modally again and again until something sets FrmPrin to Nothing. Each
    ' pass resets the map tool, refreshes the map and the layer tree, and turns redrawing back on.
    Do Until IsNothing(FrmPrin)
        FrmPrin.Enabled = True
        
        FrmPrin.saigConPLANO.Herramienta = SAIGView.Comandos.SinComando
        WinLibre()
        FrmPrin.Actual_PLANO()
        
        FrmPrin.CrearArbolCapas()
        FrmPrin.saigConPLANO.HabilitarRedibujado = True

        Try
            ' ShowDialog cannot be called on a form that is already visible, so the form is hidden
            ' first.
            If FrmPrin.Visible = True Then FrmPrin.Visible = False
            FrmPrin.ShowDialog()
            
        Catch oE As System.Exception
            ' An exception that escapes the modal form is reported through the same dialog as
            ' thread exceptions, and the loop then shows the form again.
            ErrorAplicacion(FrmPrin, New System.Threading.ThreadExceptionEventArgs(oE))
        End Try

    Loop
    
    
    ' After the last close, temporary files in the application folder and every file in the
    ' CapraTmp temp folder are deleted.
    modManFiles.EliminaArchivos(DIR_APP, "*.tmp")
    modManFiles.EliminaArchivos(DIR_APP, "*.old")
    modManFiles.EliminaArchivos(DIR_APP, "*.ol2")
    modManFiles.EliminaArchivos(My.Computer.FileSystem.SpecialDirectories.Temp & "\CapraTmp", "*.*")
    
    End
End Sub

''' <summary>
''' The command line's switches, matched ignoring case: everything after /R (a word of its own, so
''' that a folder such as /home/user/Riesgo is none), without quotes and spaces, is the .cpr file to
''' run in batch mode (Lote; Nothing without /R); /NOLOGO clears Logo; /SEGUROS sets TIPOSEGURO.
''' Returns the rest, without quotes and spaces, with its own text: the project file to open.
''' For example, /nologo "/home/ana/Riesgo/P.cpv" gives /home/ana/Riesgo/P.cpv.
''' </summary>
Public Function LeerComandos(ByVal ComLine As String, ByRef Lote As String, ByRef Logo As Boolean) As String
    ' Padding with spaces lets /R match at the very start or end. Because the padding adds one
    ' character in front, PosR + 2 in the original text falls right after the R. Example: /R
    ' C:\a.cpr gives PosR = 1, and Mid from 3 gives " C:\a.cpr", which is trimmed to C:\a.cpr.
    Dim PosR As Integer = InStr(" " & UCase(ComLine) & " ", " /R ")
    If PosR > 0 Then
        Lote = Trim(modManFiles.BuscaReemplaza(Mid(ComLine, PosR + 2), Chr(34), ""))
        ' With /R, the other switches are not processed and the returned project path is empty.
        Return ""
    End If
    If InStr(1, ComLine, "/NOLOGO", CompareMethod.Text) > 0 Then
        ' Replace with CompareMethod.Text removes every spelling of the switch, such as /NoLogo,
        ' and leaves the rest of the text as typed.
        ComLine = Replace(ComLine, "/NOLOGO", "", Compare:=CompareMethod.Text)
        Logo = False
    End If
    If InStr(1, ComLine, "/SEGUROS", CompareMethod.Text) > 0 Then
        ComLine = Replace(ComLine, "/SEGUROS", "", Compare:=CompareMethod.Text)
        TIPOSEGURO = True
    End If
    Return Trim(modManFiles.BuscaReemplaza(ComLine, Chr(34), ""))
End Function

''' <summary>
''' Writes the per-user FEATURE_BROWSER_EMULATION value for this executable and its .vshost.exe
''' name, so that embedded browser controls use the installed engine's standards mode. It throws
''' when the version cannot be read or its major number is below 7.
''' </summary>
Friend Sub ConfiguraWebServer()

    Dim AppName As String = My.Application.Info.AssemblyName
    Dim VersionKey As String
    Dim BrowserKey As Object
    
    VersionKey = ""
    
    ' svcUpdateVersion is read first, and Version only when it is absent. OpenSubKey returns
    ' Nothing for a missing key, and the following GetValue call then throws.
    BrowserKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer").GetValue("svcUpdateVersion")
    If BrowserKey Is Nothing Then
        BrowserKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer").GetValue("Version")
    End If
    
    Dim feature As String = "HKEY_CURRENT_USER\"
    'See more: http://msdn.microsoft.com/en-us/library/ee330720(v=vs.85).aspx#browser_emulation
    Dim featureBrowserEmulation As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"

    Dim currentBEMode As String
    Dim requestedBEMode As Integer
    Dim KeyBEMode As Microsoft.Win32.RegistryKey

    ' Make sure we have a value for the Internet Explorer version before going further
    If Not BrowserKey Is Nothing Then
        'Takes the Major Number on Version X.y.z
        VersionKey = BrowserKey.ToString().Substring(0, BrowserKey.ToString.IndexOf("."c))

        'See more: http://msdn.microsoft.com/en-us/library/ee330730(v=vs.85).aspx#browser_emulation

        Select Case VersionKey
            ' Only the major number before the first dot chooses the mode. Example: 9.11.x gives
            ' 9999 and 11.0.x gives 11001. A value with no dot makes Substring throw.
            Case "7"
                ''Internet Explorer 7 Standards mode - Obsolete or irrelevant value
                requestedBEMode = 7000
    
            Case "8"
                ''Internet Explorer 8 Standards mode
                requestedBEMode = 8888
    
            Case "9"
                ''Internet Explorer 9 Standards mode
                requestedBEMode = 9999
    
            Case "10"
                ''Internet Explorer 10 Standards mode
                requestedBEMode = 10001

            ' Any major version of 11 or higher gets 11001. Versions 1 to 6 throw, and a
            ' non-numeric major number makes CInt throw.
            Case Else

                ''Internet Explorer 11 Standards mode (based on Internet Explorer version)
                If CInt(VersionKey) >= 11 Then
                    requestedBEMode = 11001
                Else
                    Throw New System.Exception("IE Version not supported")
                End If

        End Select

    Else
        Throw New System.Exception("Registry error")
    End If

    ' The per-user key may not exist yet. In that case KeyBEMode is Nothing and currentBEMode
    ' stays Nothing, which forces a write.
    KeyBEMode = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(featureBrowserEmulation)
    currentBEMode = Nothing
    If KeyBEMode IsNot Nothing Then currentBEMode = KeyBEMode.GetValue(AppName & ".exe")
    ' The value is written only when it is missing or differs, so repeat launches leave the
    ' registry unchanged. Registry.SetValue creates the key path if needed and stores an Integer
    ' as a DWORD.
    If currentBEMode Is Nothing OrElse CInt(currentBEMode) <> requestedBEMode Then
        'Creates a DWORD (32-bit) Key [AppName.exe] = [requestedBEMode]
        Microsoft.Win32.Registry.SetValue(feature & featureBrowserEmulation, AppName & ".exe", requestedBEMode)

        Microsoft.Win32.Registry.SetValue(feature & featureBrowserEmulation, AppName & ".vshost.exe", requestedBEMode)
    End If

End Sub

''' <summary>
''' Handler for unhandled UI-thread exceptions, also called directly by Main. It builds a
''' tab-aligned report with the culture, input language, product version and message, the open
''' project file when Proyecto exists, and the stack trace. It shows the report modally and then
''' returns the main form to an idle, redrawable state.
''' </summary>
Public Sub ErrorAplicacion(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
    Dim FrmTmp As New frmErrorProg
    Dim StrTmp As String
    ' Wait cursors set by WinOcupada are cleared first, so the dialog can be used.
    Application.UseWaitCursor = False
    Cursor.Current = Cursors.Default

    StrTmp = My.Resources.ModPrin.ModPrinTxt1 & vbTab & Application.CurrentCulture.ToString & vbNewLine
    StrTmp = StrTmp & vbTab & vbTab & Application.CurrentInputLanguage.ToString & vbNewLine
    StrTmp = StrTmp & My.Resources.ModPrin.ModPrinTxt2 & vbTab & Application.ProductVersion & vbNewLine
    StrTmp = StrTmp & My.Resources.ModPrin.ModPrinTxt3 & vbTab & t.Exception.Message & vbNewLine
    If Not IsNothing(Proyecto) Then
        StrTmp = StrTmp & My.Resources.ModPrin.ModPrinTxt4 & vbTab & Proyecto.Archivo & vbNewLine
    End If
    StrTmp = StrTmp & My.Resources.ModPrin.ModPrinTxt5 & vbNewLine & t.Exception.StackTrace & vbNewLine
    FrmTmp.tbInfErr.Text = StrTmp

    FrmTmp.ShowDialog()

    ' This is the same reset as Main's display loop; it is skipped when FrmPrin is Nothing.
    If Not IsNothing(FrmPrin) Then
        FrmPrin.Enabled = True

        FrmPrin.saigConPLANO.Herramienta = SAIGView.Comandos.SinComando
        WinLibre()
        FrmPrin.Actual_PLANO()

        FrmPrin.CrearArbolCapas()
        FrmPrin.saigConPLANO.HabilitarRedibujado = True
    End If

End Sub


#End Region

#Region "Propiedades Generales"

''' <summary>
''' Current project. WithEvents binds the handlers in the Eventos de Proyecto region, and
''' ErrorAplicacion adds its Archivo to error reports.
''' </summary>
Public WithEvents Proyecto As ClsProyCAPRA

''' <summary>
''' Written by the background thread in ControlAsincronico and polled by Main's wait loop. It is a
''' plain field with no lock.
''' </summary>
Private FinalAsincro As Boolean

''' <summary>
''' Runs on the thread that Main starts. It makes two library calls only for their side effects,
''' discarding results and ignoring exceptions, forces a collection, starts ActCAPRA.exe with NOMSG,
''' and then raises FinalAsincro. Every step after the COMTools construction sits in its own Try, so
''' their failures still reach the flag.
''' </summary>
Public Sub ControlAsincronico()
    Dim Calc As New TutorCLASS.COMTools(FrmPrin)
    FinalAsincro = False
    Try
        WELTEZO.HazardGrid.AMEFactory.getAME("NomFile")
    Catch
    End Try

    Dim PRYTmp As New WELTEZO.Capra.ClaseProyectoCapra
    Try
        PRYTmp.ComputeRisk(0.1, 0, "")
    Catch
    End Try
    
    PRYTmp = Nothing
    GC.WaitForPendingFinalizers()
    GC.Collect()

    Try

        ' Shell returns without waiting for ActCAPRA.exe, so the flag can be set while that
        ' program is still running.
        Shell(DIR_APP & "\ActCAPRA.exe NOMSG", AppWinStyle.NormalNoFocus)
        
    Catch
    End Try
    
    FinalAsincro = True
    
End Sub


#End Region

#Region "Eventos Genéricos"
 
''' <summary>
''' Enables the grid-viewer toolbar controls only when each of the four combos shows text equal to
''' its selected item, ignoring case. Otherwise they all stay disabled.
''' </summary>
Public Sub ActivarBotonAME()
    Dim ICA As Integer
    Dim ObjCMB(3) As ToolStripComboBox
    ObjCMB(0) = FrmPrin.tscAMEFile
    ObjCMB(1) = FrmPrin.tscAMEEsc
    ObjCMB(2) = FrmPrin.tscAMEInt
    ObjCMB(3) = FrmPrin.tscAMEMom
    
    ' Everything is disabled first, so an early Exit Sub leaves the whole toolbar disabled.
    FrmPrin.tsbAMEAct.Enabled = False
    FrmPrin.tsbAMEAnt.Enabled = False
    FrmPrin.tsbAMESig.Enabled = False
    FrmPrin.tsbAMEProp.Enabled = False
    FrmPrin.tsbAMEBaj.Enabled = False
    FrmPrin.tsbAMEMed.Enabled = False
    FrmPrin.tsbAMEAlt.Enabled = False
    FrmPrin.tscAMEPal.Enabled = False
    FrmPrin.tsbAMEEdit.Enabled = False
    FrmPrin.tsbExpEsc.Enabled = False
    FrmPrin.tsbAMElin.Enabled = False
    
    For ICA = 0 To UBound(ObjCMB)
        If UCase(ObjCMB(ICA).SelectedItem) <> UCase(ObjCMB(ICA).Text) Then Exit Sub
    Next ICA
    
    FrmPrin.tsbAMEAct.Enabled = True
    FrmPrin.tsbAMEAnt.Enabled = True
    FrmPrin.tsbAMESig.Enabled = True
    FrmPrin.tsbAMEProp.Enabled = True
    FrmPrin.tsbAMEBaj.Enabled = True
    FrmPrin.tsbAMEMed.Enabled = True
    FrmPrin.tsbAMEAlt.Enabled = True
    FrmPrin.tscAMEPal.Enabled = True
    FrmPrin.tsbAMEEdit.Enabled = True
    FrmPrin.tsbExpEsc.Enabled = True
    FrmPrin.tsbAMElin.Enabled = True
    
End Sub
 
#End Region

#Region "Ejecutables Extra"

''' <summary>
''' Click handler for every entry that CrearConexExes adds. The sender's Tag holds the path or link,
''' and its Name holds the group plus the index, such as HERR_CALC2.
''' </summary>
Private Sub ExecutarExtras(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim S As Integer
    Dim U As Integer
    Dim N As String
    Dim PropH As New Process
    Dim GrupoArch As String
    Dim BuscaGrupo() As String = {"HERR_CALC", "HERR_AMEN", "HERR_VUL", "HERR_RIE", "HYPERLINK"}

    Dim DeskDir As String

    N = sender.tag
    WinOcupada()
    FrmPrin.EstadoMensaje.Text = My.Resources.ModPrin.ModPrinExt1
    
    ' The group is the BuscaGrupo entry that the sender's Name starts with. GrupoArch stays
    ' Nothing when none matches.
    For S = 0 To UBound(BuscaGrupo)
        If InStr(sender.name, BuscaGrupo(S)) = 1 Then
            GrupoArch = BuscaGrupo(S)
            Exit For
        End If
    Next S

    ' Links go to Process.Start, which hands them to the shell's default handler. On failure the
    ' error is shown, the status text is cleared and the window is set free.
    If GrupoArch = "HYPERLINK" Then
        Try
            DeskDir = CurDir()
            Try
                CurDir(modManFiles.NombreDIR(N))
            Catch

            End Try
            Process.Start(N)
            PropH.Refresh()
            CurDir(DeskDir)
        Catch cE As Exception
            MsgBox(modManFiles.FormatStr(My.Resources.ModPrin.ModPrinExt2 & cE.Message, 50), MsgBoxStyle.Exclamation)
            FrmPrin.EstadoMensaje.Text = ""
            WinLibre()
            Exit Sub
        End Try
        PropH = Nothing

    ElseIf My.Computer.FileSystem.FileExists(sender.tag) Then
        Try
            Process.Start(N)
            PropH.Refresh()
        Catch cE As Exception
            MsgBox(modManFiles.FormatStr(My.Resources.ModPrin.ModPrinExt3 & vbNewLine & cE.Message, 50), MsgBoxStyle.Exclamation)
            FrmPrin.EstadoMensaje.Text = ""
            WinLibre()
            Exit Sub
        End Try
    Else
        ' When the file is missing, the user is asked whether to drop the entry. On Yes, the
        ' group's registry list is closed up and the menus are rebuilt.
        S = MsgBox(modManFiles.FormatStr(My.Resources.ModPrin.ModPrinExt4, 50), MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If S = MsgBoxResult.Yes Then
            ' The index is the part of the Name after the group prefix. Example with TOT_HERR_CALC
            ' = 3 and HERR_CALC2 removed: slot 2 takes slot 3 and slot 3 takes the empty slot 4.
            ' The loop leaves U = 4, slot 4 is blanked and TOT becomes 2.
            S = Mid(sender.name, Len(GrupoArch) + 1)
            For U = S To GetSetting("CAPRASIG", "CONFIGURACION", "TOT_" & GrupoArch, CStr(0))
                SaveSetting("CAPRASIG", "CONFIGURACION", GrupoArch & U, GetSetting("CAPRASIG", "CONFIGURACION", GrupoArch & U + 1, ""))
            Next U
            SaveSetting("CAPRASIG", "CONFIGURACION", GrupoArch & U, "")
            SaveSetting("CAPRASIG", "CONFIGURACION", "TOT_" & GrupoArch, _
                            CStr(CDbl(GetSetting("CAPRASIG", "CONFIGURACION", "TOT_" & GrupoArch, CStr(0))) - 1))

            CrearConexExes()
        End If
    End If
    WinLibre()
    FrmPrin.EstadoMensaje.Text = My.Resources.ModPrin.ModPrinExt5
End Sub

''' <summary>
''' Rebuilds the five external-entry menus, both the classic MenuItems and the ToolStrip drop-downs.
''' Each list comes from registry values named group plus index, with a TOT_group count. BuscaGrupo,
''' CreadeEXEs and OBJTSMenu are parallel arrays, so index n in each belongs to the same group.
''' </summary>
Public Sub CrearConexExes()
    Dim OBJMenu1 As System.Windows.Forms.MenuItem
    Dim OBJIconF2 As Icon
    Dim NuevoExe As String
    Dim VecA As Integer
    Dim NumHer As Integer
    Dim ObjTSMI As ToolStripItem
    
    Dim BuscaGrupo() As String = {"HERR_AMEN", "HERR_CALC", "HERR_VUL", "HERR_RIE", "HYPERLINK"}
    Dim CreadeEXEs() As MenuItem = {FrmPrin.miApliAme, FrmPrin.miApliOtros, FrmPrin.miApliVul, FrmPrin.miApliRie, FrmPrin.miHipLink}
    Dim OBJTSMenu() As ToolStripMenuItem = {FrmPrin.tsmiAme, FrmPrin.tsmiApli, FrmPrin.tsmiVul, FrmPrin.tsmiRie, FrmPrin.tsmiHyp}
    Dim CARPs() As String
    
    CARPs = New String() {}

    
    If OBJTSMenu.Length < 1 Then Exit Sub

    FrmPrin.EstadoMensaje.Text = My.Resources.ModPrin.ModPrinActVin1

    FrmPrin.ilApliExtra.Images.Clear()

    For NumHer = 0 To UBound(BuscaGrupo)
        
        ' Old drop-down entries are removed with their Click handlers detached, so a rebuild never
        ' leaves duplicate handlers.
        Do While OBJTSMenu(NumHer).DropDownItems.Count > 0
            ObjTSMI = OBJTSMenu(NumHer).DropDownItems(0)
            RemoveHandler ObjTSMI.Click, AddressOf ExecutarExtras
            OBJTSMenu(NumHer).DropDownItems.Remove(ObjTSMI)
        Loop
        
        ' Classic menus keep their first three fixed items; only the items after them are removed
        ' and unhooked.
        Do While CreadeEXEs(NumHer).MenuItems.Count > 3
            OBJMenu1 = CreadeEXEs(NumHer).MenuItems(CreadeEXEs(NumHer).MenuItems.Count - 1)
            RemoveHandler OBJMenu1.Click, AddressOf ExecutarExtras
            RemoveHandler OBJMenu1.DrawItem, AddressOf FrmPrin.Menus_DrawItem
            RemoveHandler OBJMenu1.MeasureItem, AddressOf FrmPrin.Menus_MeasureItem
            CreadeEXEs(NumHer).MenuItems.Remove(OBJMenu1)
        Loop
       
       
        'ANTES CON HERR_AME  AHORA HERR_AMEN
        If CDbl(GetSetting("CAPRASIG", "CONFIGURACION", "TOT_" & BuscaGrupo(NumHer), CStr(0))) = 0 Then
            
            ' When a list is empty, HYPERLINK, HERR_CALC and HERR_VUL are seeded with default
            ' entries and the other groups get none. TOT is rewritten after each saved item and
            ' ends at the entry count.
            ReDim CARPs(-1)
             
            Select Case BuscaGrupo(NumHer)
                Case "HYPERLINK"
                    ReDim CARPs(1)
                    CARPs(0) = "http://www.riskplatform.example/"
                    CARPs(1) = "http://www.desinventar.org/"

                Case "HERR_CALC"
                    ReDim CARPs(1)
                    CARPs(0) = DIR_APP & "\SHPConverter.exe"
                    CARPs(1) = DIR_APP & "\AMExploit.exe"

                Case "HERR_VUL"
                    ReDim CARPs(0)
                    CARPs(0) = DIR_APP & "\Efectos de Sitio.exe"
            End Select

            VecA = CARPs.Length
            For I3 As Integer = 1 To VecA
                SaveSetting("CAPRASIG", "CONFIGURACION", BuscaGrupo(NumHer) & I3, CARPs(I3 - 1))
                SaveSetting("CAPRASIG", "CONFIGURACION", "TOT_" & BuscaGrupo(NumHer), CStr(I3))
            Next
      

        End If
        
        ' A group's ToolStrip menu is hidden and shown again only if at least one entry is added
        ' to it.
        OBJTSMenu(NumHer).Visible = False
        
        For I3 As Integer = 1 To GetSetting("CAPRASIG", "CONFIGURACION", "TOT_" & BuscaGrupo(NumHer), CStr(0))
            NuevoExe = GetSetting("CAPRASIG", "CONFIGURACION", BuscaGrupo(NumHer) & I3, "")
            If BuscaGrupo(NumHer) <> "HYPERLINK" Then
                ' Programs get image 70 from IconHer unless the file exists, in which case its
                ' associated icon replaces it. Links always use image 53.
                OBJIconF2 = Icon.FromHandle(New System.Drawing.Bitmap(FrmPrin.IconHer.Images(70)).GetHicon)
                If My.Computer.FileSystem.FileExists(NuevoExe) Then
                    OBJIconF2 = Icon.ExtractAssociatedIcon(NuevoExe)
                End If
            Else
                OBJIconF2 = Icon.FromHandle(New System.Drawing.Bitmap(FrmPrin.IconHer.Images(53)).GetHicon)
            End If

            OBJMenu1 = CreadeEXEs(NumHer).MenuItems.Add(modManFiles.NombreFILE(NuevoExe))
            If BuscaGrupo(NumHer) <> "HYPERLINK" Then
                OBJMenu1.Text = modManFiles.NombreRAIZ(modManFiles.NombreFILE(NuevoExe))
            Else
                OBJMenu1.Text = NuevoExe
            End If
            OBJMenu1.Tag = NuevoExe
            ' ExecutarExtras parses this group-plus-index Name to find the registry slot to
            ' remove.
            OBJMenu1.Name = BuscaGrupo(NumHer) & I3

            AddHandler OBJMenu1.Click, AddressOf ExecutarExtras
            AddHandler OBJMenu1.DrawItem, AddressOf FrmPrin.Menus_DrawItem
            AddHandler OBJMenu1.MeasureItem, AddressOf FrmPrin.Menus_MeasureItem
         
            
            ' Each entry is mirrored in the ToolStrip menu with the same Tag, Name and icon. The
            ' icon is also stored in ilApliExtra under that Name.
            ObjTSMI = OBJTSMenu(NumHer).DropDownItems.Add(OBJMenu1.Text)

            If BuscaGrupo(NumHer) = "HYPERLINK" Then
                ObjTSMI.Text = NuevoExe
            Else
                ObjTSMI.Text = modManFiles.NombreRAIZ(modManFiles.NombreFILE(NuevoExe))
            End If
            
            ObjTSMI.Tag = NuevoExe
            ObjTSMI.Name = BuscaGrupo(NumHer) & I3
            ObjTSMI.Image = OBJIconF2.ToBitmap

            AddHandler ObjTSMI.Click, AddressOf ExecutarExtras

            FrmPrin.ilApliExtra.Images.Add(BuscaGrupo(NumHer) & I3, OBJIconF2)
            OBJTSMenu(NumHer).Visible = True
        Next
    Next

    OBJIconF2 = Nothing
    ObjTSMI = Nothing
    OBJMenu1 = Nothing
    FrmPrin.EstadoMensaje.Text = My.Resources.ModPrin.ModPrinActVin2

End Sub

#End Region

#Region "Utilidades"

''' <summary>
''' Tests the text with a VBScript.RegExp COM object and accepts http, https, ftp and ftps
''' addresses. An empty string gives False, and so does any exception, such as the COM class being
''' unavailable.
''' </summary>
Public Function Validate_url(ByVal sData As String) As Boolean
    Try
        If sData = "" Then
            Validate_url = False
            Exit Function
        End If
        Dim objRegEx As Object = CreateObject("VBScript.RegExp")
        With objRegEx
            .Pattern = "^(ht|f)tp(s?)\:\/\/[0-9a-zA-Z]([-.\w]*[0-9a-zA-Z])*(:(0-9)*)*(\/?)( [a-zA-Z0-9\-\.\?\,\'\/\\\+&%\$#_]*)?$"
            .IgnoreCase = True
            .Global = True
        End With

        Validate_url = objRegEx.Test(sData)
    Catch ex As Exception
        Validate_url = False
    End Try
End Function

''' <summary>
''' Asks WinINet whether the URL can be reached, passing flags 1 and reserved 0. A nonzero result
''' gives True and any exception gives False.
''' </summary>
Public Function CheckConnection(ByVal sUrl As String) As Boolean
    Try
        If InternetCheckConnection(sUrl, 1&, 0&) Then
            CheckConnection = True
        Else
            CheckConnection = False
        End If
    Catch ex As Exception
        CheckConnection = False
    End Try
End Function

''' <summary>
''' Depth-first search for a node whose Name equals Nombre, ignoring case. A node is tested before
''' its children and earlier siblings come first, so the first match in display order is returned.
''' Nothing is returned when no node matches.
''' </summary>
Public Function BuscaNodoNombre(ByRef Arbol As TreeNodeCollection, ByVal Nombre As String) As TreeNode
    Dim NodTmp As TreeNode
    
    For Each NodTmp In Arbol
        If UCase(NodTmp.Name) = UCase(Nombre) Then
            BuscaNodoNombre = NodTmp
            Exit Function
        ElseIf NodTmp.Nodes.Count > 0 Then
            Dim OBJTmp As TreeNode = BuscaNodoNombre(NodTmp.Nodes, Nombre)
            If Not OBJTmp Is Nothing Then
                BuscaNodoNombre = OBJTmp
                Exit Function
            End If
        End If
    Next
    
    Return Nothing
    
End Function

''' <summary>
''' Puts the application and the map control into a busy state and shows the progress bar. The Try
''' absorbs failures while FrmPrin or its controls do not exist yet.
''' </summary>
Public Sub WinOcupada()

    Application.UseWaitCursor = True
    Cursor.Current = Cursors.WaitCursor

    Try
        FrmPrin.Cursor = Cursors.WaitCursor
        FrmPrin.saigConPLANO.Enabled = False
        FrmPrin.saigConPLANO.UseWaitCursor = True
        FrmPrin.pbProgreso.Visible = True
    Catch e As Exception
    End Try
    
    
End Sub

''' <summary>
''' Reverses WinOcupada: restores default cursors, re-enables the map control and its redrawing, and
''' hides the progress bar. Any failure is ignored.
''' </summary>
Public Sub WinLibre()
    
    Dim I As Integer
    ' Starts as an empty array with UBound -1, so the cursor loop below does nothing unless SISINI
    ' fills it with the toolbars.
    Dim OBJConF(-1) As Object

    Try
        Application.UseWaitCursor = False
        Cursor.Current = Cursors.Default
    Catch e As Exception
    End Try

    Try
        If FrmPrin.SISINI Then
            OBJConF = {FrmPrin.tsHerramientas, FrmPrin.tsVisualAME, FrmPrin.tsAyuda, _
                       FrmPrin.tsArchivo, FrmPrin.tsVisualizacion, FrmPrin.tsGoogleMaps}

            FrmPrin.RedibTABS(FrmPrin.ConAct, True)
        End If

        FrmPrin.Cursor = Cursors.Default

        FrmPrin.saigConPLANO.UseWaitCursor = False
        FrmPrin.saigConPLANO.Enabled = True
        FrmPrin.saigConPLANO.ActivarCursor()
        FrmPrin.saigConPLANO.Enabled = True
        FrmPrin.saigConPLANO.HabilitarRedibujado = True

        For I = 0 To UBound(OBJConF)
            OBJConF(I).Cursor = Cursors.Default
        Next I
        FrmPrin.pbProgreso.Visible = False
    Catch e As Exception
    End Try
End Sub

''' <summary>
''' Adds the strings to a combo's item list in blocks of 1000 through AddRange. It updates the
''' progress bar and pumps messages between blocks. Example: 2500 strings add two full blocks, with
''' progress at 40 and then 80, and then the last 500. An empty array adds nothing.
''' </summary>
Public Sub AgregarDatosList(ByVal Lista As System.Windows.Forms.ComboBox.ObjectCollection, ByVal Datos() As String)
    Dim ArrDats(999) As String
    Dim BLOQ As Integer
    Dim I As Integer
    I = 0
    
    Do While I <= Datos.Length - 1
        For BLOQ = 0 To 999
            ArrDats(BLOQ) = Datos(I)
            I += 1
            If I > Datos.Length - 1 Then
                ' Shrinking keeps only the filled part of the last block, so strings left over
                ' from the previous block are not added again.
                ReDim Preserve ArrDats(BLOQ)
                Lista.AddRange(ArrDats)
                Exit Sub
            End If
        Next BLOQ
        Lista.AddRange(ArrDats)
        FrmPrin.pbProgreso.Value = 100 * I / Datos.Length
        Application.DoEvents()
        WinOcupada()
    Loop
    

End Sub

#End Region

#Region "Funciones de grillas y tablas"

''' <summary>
''' Writes a DataTable as delimited text in the system default ANSI encoding, overwriting the file.
''' With textDelimiter, header names and String-column values are wrapped in double quotes; other
''' values use ToString. Example: columns Name (String) and Value (Double), separator ; and
''' delimiters on give "Name";"Value" and then "Lima";2.5. Any exception, including a table with no
''' columns, returns False.
''' </summary>
Function Table2TXT(ByVal dt As DataTable, _
ByVal fileName As String, _
ByVal separatorChar As Char, _
ByVal hdr As Boolean, _
ByVal textDelimiter As Boolean) As Boolean

    If fileName = String.Empty Or dt Is Nothing Then
        Throw New ArgumentException("Argumentos no válidos.")
    End If

    Dim sw As StreamWriter = Nothing
    Dim colCount As Integer = 0
    Dim rowCount As Integer = 0
    Dim strRowValue As String = String.Empty
    Dim retorno As Boolean
    Try
        FrmPrin.EstadoMensaje.Text = "Exportando datos a formato plano"
        'Se crea el archivo para exportar
        sw = New StreamWriter(fileName, False, System.Text.Encoding.Default)

        'Si se requieren cabeceras de columna
        If hdr Then
            'Agregar encabezados
            For Each dc As DataColumn In dt.Columns
                If textDelimiter Then
                    strRowValue += """" & dc.ColumnName & """" & separatorChar
                Else
                    strRowValue += dc.ColumnName & separatorChar
                End If
            Next
            ' escribir string con nombres de columnas separados por separatorChar
            sw.WriteLine(strRowValue.Remove(strRowValue.Length - 1, 1))
            'vaciar la variable de manejo de filas
            strRowValue = String.Empty
        End If

        FrmPrin.pbProgreso.Visible = True

        'ahora el resto de filas
        For Each dr As DataRow In dt.Rows
            For Each dc As DataColumn In dt.Columns
                If dc.DataType Is System.Type.GetType("System.String") _
                And textDelimiter Then
                    strRowValue += """" & dr(colCount).ToString & """" & separatorChar
                Else
                    strRowValue += dr(colCount).ToString & separatorChar
                End If
                colCount += 1
            Next
            'Escribir fila en el archivo plano
            sw.WriteLine(strRowValue.Remove(strRowValue.Length - 1, 1))
            strRowValue = String.Empty
            colCount = 0
            rowCount += 1
            ' Progress is the share of rows written, from 0 to 100.
            FrmPrin.pbProgreso.Value = 100 * rowCount / dt.Rows.Count
        Next
        sw.Close()
        retorno = True
    Catch ex As Exception
        retorno = False
    Finally

        sw = Nothing

    End Try
    Return retorno
End Function

''' <summary>
''' Export path: DataTable, then a temporary Access table, then a dBase IV table, then a copy at
''' Archivo's root with ".dbf" (the name the shapefile readers open). Any existing file there is replaced. With ExclCols, columns matching
''' "VISHA314*" or "IDSHA314*" are dropped. So are names ending in "(TOT)" and names containing
''' "(ESC " after the first character.
''' </summary>
Public Function Table2DBF(ByRef Tabla As DataTable, ByVal Archivo As String, Optional ByVal ExclCols As Boolean = True) As Boolean
    Dim S As Integer
    Dim Temp As String
    Dim TempName As String
    Dim CamExcl() As String = {}
    Dim NameTab As String
   
    ' Temp is an empty file created by GetTempFileName. Table2MDB replaces it with a copy of the
    ' Access template, because SobreEscribir is passed as True.
    Temp = My.Computer.FileSystem.GetTempFileName
    
    ' Pending edits are committed first. A table without a DataSet throws on the second call, and
    ' that is ignored.
    Try
        Tabla.AcceptChanges()
        Tabla.DataSet.AcceptChanges()
    Catch

    End Try

    If ExclCols Then
        ReDim CamExcl(1)
        CamExcl(0) = "VISHA314*"
        CamExcl(1) = "IDSHA314*"
        For S = 0 To Tabla.Columns.Count - 1
            ' Example: PERD(TOT) has 9 characters and its last (TOT) starts at 5, which is 9 − 4,
            ' so it is excluded. (TOT)X is kept.
            If (InStrRev(Tabla.Columns(S).ColumnName, "(TOT)") > 0 And InStrRev(Tabla.Columns(S).ColumnName, "(TOT)") = Len(Tabla.Columns(S).ColumnName) - 4) Then
                ReDim Preserve CamExcl(UBound(CamExcl) + 1)
                CamExcl(UBound(CamExcl)) = Tabla.Columns(S).ColumnName
            End If
            ' Example: VAL(ESC 1) has (ESC at position 4, so it is excluded; (ESC 1) starts at
            ' position 1 and is kept.
            If InStr(Tabla.Columns(S).ColumnName, "(ESC ") > 1 Then
                ReDim Preserve CamExcl(UBound(CamExcl) + 1)
                CamExcl(UBound(CamExcl)) = Tabla.Columns(S).ColumnName
            End If
        Next S
    End If
    
    NameTab = modManFiles.NombreRAIZ(modManFiles.NombreFILE(Archivo))

    ' Width 10 shortens column names to the ten characters a dBase field name can hold.
    If Table2MDB(Tabla, NameTab, Temp, CamExcl, True, 10) Then
        TempName = My.Computer.FileSystem.GetTempFileName
        If MDB2DBF(Temp, NameTab, TempName) Then
            NameTab = modManFiles.NombreRAIZ(Archivo) & ".dbf"
            If My.Computer.FileSystem.FileExists(NameTab) Then
                My.Computer.FileSystem.DeleteFile(NameTab)
            End If
            My.Computer.FileSystem.CopyFile(TempName, NameTab)
        Else
            Table2DBF = False
            Exit Function
        End If
    Else
        Table2DBF = False
        Exit Function
    End If
    
    Table2DBF = True
    
End Function

''' <summary>
''' Converts one table of an Access file into a dBase IV file at DBF. A SELECT … INTO query with a
''' dBase IV target writes the table into the temp folder, and the result is then copied to DBF. It
''' returns False when the source is missing, an existing DBF cannot be deleted, or the connection
''' or query fails. The connection and command are closed and disposed on both paths.
''' </summary>
Public Function MDB2DBF(ByVal MBD As String, ByVal TablaMBD As String, ByVal DBF As String) As Boolean
    Dim ConexionOLE As New OleDbConnection
    Dim ComandoOLE As New OleDbCommand
    Dim ComCMD As String
    Dim BaseTmp As String
    Dim NameTab As String

    If Not My.Computer.FileSystem.FileExists(MBD) Then
        MDB2DBF = False
        Exit Function
    End If

    If My.Computer.FileSystem.FileExists(DBF) Then
        Try
            My.Computer.FileSystem.DeleteFile(DBF)
        Catch
            MDB2DBF = False
            Exit Function
        End Try
    End If

    BaseTmp = Chr(34) & MBD & Chr(34)
    ' The connection opens the Access file for read and write with the provider held in BaseMotor.
    ' The same string is built in Table2MDB.
    ComCMD = "Jet OLEDB:Global Partial Bulk Ops=2;" & _
            "Jet OLEDB:Registry Path=;" & _
            "Jet OLEDB:Database Locking Mode=1;" & _
            "Jet OLEDB:"
    ComCMD = ComCMD & "Database Password=;" & _
            "Data Source=" & BaseTmp
    ComCMD = ComCMD & ";Password=;Jet OLEDB:Engine Type=5;Jet OLEDB:Global Bulk Transactions=1;Provider="
    ComCMD = ComCMD & Chr(34) & BaseMotor & Chr(34) & ";Jet OLEDB:System database=;Jet OLEDB:SFP=False;Extended Properties=;"
    ComCMD = ComCMD & "Mode=ReadWrite;Jet OLEDB:New Database Password=;Jet OLEDB:Create System Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;User ID=Admin;Jet OLEDB:Encrypt Database=False"

    ConexionOLE.ConnectionString = ComCMD

    Try
        ConexionOLE.Open()
        ' GetTempFileName is used only for its folder and root name, which become the dBase target
        ' folder and table. The .dbf the query writes therefore sits beside that temp file, and
        ' that is the file copied below.
        ComCMD = My.Computer.FileSystem.GetTempFileName
        NameTab = modManFiles.NombreRAIZ(modManFiles.NombreFILE(ComCMD))
        ComCMD = modManFiles.NombreDIR(ComCMD)

        BaseTmp = "SELECT * INTO [dBase IV;DATABASE=" & ComCMD & "].[" & NameTab & "] FROM [" & TablaMBD & "]"
        ComandoOLE.Connection = ConexionOLE
        ComandoOLE.CommandText = BaseTmp
        ComandoOLE.ExecuteNonQuery()
    Catch
        ConexionOLE.Close()
        ComandoOLE.Cancel()
        ConexionOLE.Dispose()
        ComandoOLE.Dispose()

        ConexionOLE = Nothing
        ComandoOLE = Nothing
        MDB2DBF = False
        Exit Function
    End Try

    ConexionOLE.Close()
    ComandoOLE.Cancel()
    ConexionOLE.Dispose()
    ComandoOLE.Dispose()

    ConexionOLE = Nothing
    ComandoOLE = Nothing

    My.Computer.FileSystem.CopyFile(ComCMD & "\" & NameTab & ".dbf", DBF)

    MDB2DBF = True
End Function

''' <summary>
''' Copies a DataTable into a new table of an Access file. The table is created empty, each kept
''' column is added by ALTER TABLE with a type taken from its data, and every row goes in through
''' one prepared parameterized INSERT. CamposExcluir holds Like patterns; AnchoCOL, when given,
''' limits name length.
''' </summary>
Public Function Table2MDB(ByRef Tabla As DataTable, ByVal NomTabla As String, ByVal Archivo As String, _
                          ByVal CamposExcluir() As String, Optional ByVal SobreEscribir As Boolean = True, Optional ByVal AnchoCOL As Object = Nothing) As Boolean
    Dim BaseTmp As String
    Dim Datostmp As String
    Dim ComandoOLE As OleDbCommand
    Dim ConexionOLE As OleDbConnection
    Dim ComandoCREA As String
    Dim CampoTmp() As Boolean
    Dim DCm As Integer
    Dim SGD As Integer
    Dim SGA As Integer
    Dim NumF As Integer
    Dim NumC As Integer
    Dim Val1 As Object
    Dim Guion1 As Single
    Dim Campo As String
    Dim DatosINS As String

    Dim TiposCol() As OleDbType = {}
    Dim NomCols() As String = {}
    Dim ListNCol(7) As String
    
    ListNCol(0) = " "
    ListNCol(1) = "_"
    ListNCol(2) = "-"
    ListNCol(3) = "("
    ListNCol(4) = ")"
    ListNCol(5) = "."
    ListNCol(6) = ","
    ListNCol(7) = ";"
    
    
    
    ' FileDisponible must report the target as usable; otherwise nothing is touched and False is
    ' returned.
    If modManFiles.FileDisponible(Archivo) = False Then
        Table2MDB = False
        Exit Function
    End If

    ' With SobreEscribir, or when the file does not exist, the file becomes a fresh copy of
    ' DIR_APP\TmpAcc.tmd. Otherwise the new table goes into the existing file.
    If SobreEscribir = True Or (My.Computer.FileSystem.FileExists(Archivo) = False) Then
    
        If My.Computer.FileSystem.FileExists(Archivo) Then My.Computer.FileSystem.DeleteFile(Archivo)
        My.Computer.FileSystem.CopyFile(DIR_APP & "\TmpAcc.tmd", _
           Archivo)
           
    End If
    
    ' An empty table name becomes TABLA1.
    If NomTabla = "" Then NomTabla = "TABLA1"

    BaseTmp = Chr(34) & Archivo & Chr(34)
    ' Datostmp holds the connection string first and is later reused for the INSERT column list.
    Datostmp = "Jet OLEDB:Global Partial Bulk Ops=2;" & _
        "Jet OLEDB:Registry Path=;" & _
        "Jet OLEDB:Database Locking Mode=1;" & _
        "Jet OLEDB:"

    Datostmp = Datostmp & "Database Password=;" & _
        "Data Source=" & BaseTmp

    Datostmp = Datostmp & ";Password=;Jet OLEDB:Engine Type=5;Jet OLEDB:Global Bulk Transactions=1;Provider="
    Datostmp = Datostmp & Chr(34) & BaseMotor & Chr(34) & ";Jet OLEDB:System database=;Jet OLEDB:SFP=False;Extended Properties=;"
    Datostmp = Datostmp & "Mode=ReadWrite;Jet OLEDB:New Database Password=;Jet OLEDB:Create System Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;User ID=Admin;Jet OLEDB:Encrypt Database=False"

    ComandoOLE = New OleDbCommand
    ConexionOLE = New OleDbConnection

    ConexionOLE.Close()
    ConexionOLE.ConnectionString = Datostmp
    ConexionOLE.Open()

    ComandoOLE.Connection = ConexionOLE
    ' CREATE TABLE with no columns; the columns are added one by one below.
    ComandoOLE.CommandText = "CREATE TABLE [" & NomTabla & "]"
    ComandoOLE.ExecuteNonQuery()

    FrmPrin.EstadoMensaje.Text = "Exportando campos.."
    FrmPrin.Refresh()
   
    Try
        Tabla.AcceptChanges()
        Tabla.DataSet.AcceptChanges()
    Catch

    End Try
    
    NumF = Tabla.Rows.Count

    ' A table with no rows leaves an Access table with no columns and returns False.
    If NumF <= 0 Then
        FrmPrin.EstadoMensaje.Text = "No existen campos a exportar. Proceso cancelado"
        ConexionOLE.Close()
        ComandoOLE.Cancel()
        ConexionOLE.Dispose()
        ComandoOLE.Dispose()

        Table2MDB = False
        Exit Function
    Else
        ' CampoTmp(i) records whether column i is exported. Excluded columns keep False and are
        ' skipped when the parameters are filled.
        ReDim Preserve CampoTmp(Tabla.Columns.Count - 1)
    End If

    Datostmp = "INSERT INTO [" & NomTabla & "] ("
    DatosINS = " VALUES ("
    For SGD = 0 To Tabla.Columns.Count - 1
        Campo = Tabla.Columns(SGD).ColumnName
   
        CampoTmp(SGD) = True
        
        For SGA = 0 To CamposExcluir.Length - 1
            ' Name and pattern are both upper-cased, so matching ignores case. Example: VISHA314*
            ' excludes Visha314_a.
            If UCase(Campo) Like UCase(CamposExcluir(SGA)) Then
                CampoTmp(SGD) = False
                GoTo Continua
            End If
        Next SGA
        
        
        ' Shortening: the characters in ListNCol are stripped one kind at a time, in list order,
        ' only while the name is too long, and the name is then truncated. Example with width 10:
        ' PERDIDA ESPERADA loses its space and becomes PERDIDAESPERADA, which is still 15 long, so
        ' it is cut to PERDIDAESP.
        If Not IsNothing(AnchoCOL) Then
            SGA = 0
            Do While Len(Campo) > AnchoCOL And SGA <= ListNCol.Length - 1
                Campo = BuscaReemplaza(Campo, ListNCol(SGA), "")
                SGA += 1
            Loop
                       
            If Len(Campo) > AnchoCOL Then
                Campo = Mid(Campo, 1, AnchoCOL)
            End If
                        
            
            ' A name equal to an earlier kept name, ignoring case, gets its last character
            ' replaced by successive CARADIVAL values. This continues until the names differ or
            ' CARADIVAL returns an empty string.
            For SGA = 0 To NomCols.Length - 1
                NumC = 0
                Do While UCase(Campo) = UCase(NomCols(SGA)) And CStr(CARADIVAL(NumC)) <> ""
                    Campo = Mid(Campo, 1, AnchoCOL - 1) & CARADIVAL(NumC)
                    NumC += 1
                Loop
            Next SGA
        End If
        
        ' TiposCol and NomCols grow in step, so index k in each, and parameter k later, belong to
        ' the k-th kept column.
        ReDim Preserve TiposCol(UBound(TiposCol) + 1)
        ReDim Preserve NomCols(NomCols.Length)
        NomCols(NomCols.Length - 1) = Campo
        Datostmp = Datostmp & "[" & Campo & "],"
        DatosINS = DatosINS & "?,"
        ComandoCREA = "ALTER TABLE [" & NomTabla & "] ADD [" & Campo & "]"
        
        
        ' Scans down the column past null values and stops at the first non-null value or at the
        ' last row. That value picks the column type.
        SGA = 0
        Do
            Val1 = Tabla.Rows(SGA)(SGD)
            SGA += 1
        Loop While VarType(Val1) = VariantType.Empty Or _
                    VarType(Val1) = VariantType.Null And SGA <= NumF - 1
                    
        ' Date becomes datetime, String or Char varchar, Single real, Decimal decimal, Double
        ' float and Currency money. Anything else, including a column with only nulls, becomes
        ' int. Example: a first non-null Double of 3.5 gives float.
        If VarType(Val1) = VariantType.Date Then
            ComandoCREA = ComandoCREA & " datetime"
            TiposCol(UBound(TiposCol)) = OleDbType.Date
        ElseIf VarType(Val1) = VariantType.Char Or VarType(Val1) = VariantType.String Then
            ComandoCREA = ComandoCREA & " varchar"
            TiposCol(UBound(TiposCol)) = OleDbType.VarChar
        ElseIf VarType(Val1) = VariantType.Single Then
            ComandoCREA = ComandoCREA & " real"
            TiposCol(UBound(TiposCol)) = OleDbType.Single
        ElseIf VarType(Val1) = VariantType.Decimal Then
            ComandoCREA = ComandoCREA & " decimal"
            TiposCol(UBound(TiposCol)) = OleDbType.Decimal
        ElseIf VarType(Val1) = VariantType.Double Then
            ComandoCREA = ComandoCREA & " float"
            TiposCol(UBound(TiposCol)) = OleDbType.Double
        ElseIf VarType(Val1) = VariantType.Currency Then
            ComandoCREA = ComandoCREA & " money"
            TiposCol(UBound(TiposCol)) = OleDbType.Currency
        Else
            ComandoCREA = ComandoCREA & " int"
            TiposCol(UBound(TiposCol)) = OleDbType.Integer
        End If
   
        ComandoOLE.CommandText = ComandoCREA
        ComandoOLE.ExecuteNonQuery()

Continua:
   
    Next SGD

    ' Removes the trailing comma from both the column list and the placeholder list.
    Datostmp = Mid(Datostmp, 1, Len(Datostmp) - 1)
    DatosINS = Mid(DatosINS, 1, Len(DatosINS) - 1)

    Datostmp = Datostmp & ") " & DatosINS & ")"
    ComandoOLE.CommandText = Datostmp

   
    For DCm = 0 To NomCols.Length - 1
        ' One parameter is added per kept column, with the chosen type and size 255. OleDb binds ?
        ' placeholders by position, so the order of Parameters must match the column list.
        ComandoOLE.Parameters.Add(NomCols(DCm), TiposCol(DCm), 255)
    Next
    ComandoOLE.Prepare()
   
    FrmPrin.pbProgreso.Visible = True
    FrmPrin.pbProgreso.Value = 0

    Guion1 = DateAndTime.Timer

    ' NumC counts only kept columns, which maps table column SGD to parameter NumC.
    For NumF = 0 To Tabla.Rows.Count - 1
        NumC = 0
        For SGD = 0 To Tabla.Columns.Count - 1
            If CampoTmp(SGD) Then

                ComandoOLE.Parameters(NumC).Value = Tabla.Rows(NumF)(SGD)
                NumC += 1
            End If
        Next SGD
        ComandoOLE.ExecuteNonQuery()
        ' Progress climbs to 80 percent. Every 3 seconds, messages are pumped and the busy state
        ' is applied again so the window keeps responding.
        FrmPrin.pbProgreso.Value = 80 * NumF / Tabla.Rows.Count

        If DateAndTime.Timer - Guion1 > 3 Then
            Application.DoEvents()
            WinOcupada()
            Guion1 = DateAndTime.Timer
        End If
    Next NumF

    ComandoOLE.Cancel()
    ConexionOLE.Close()
    ConexionOLE.Dispose()
    ComandoOLE.Dispose()

    Try
        GC.WaitForPendingFinalizers()
        GC.Collect()
    Catch

    End Try

    Try
        GC.WaitForPendingFinalizers()
        GC.Collect()
    Catch

    End Try

    Table2MDB = True
    
End Function

''' <summary>
''' Counts a DataGrid's rows by reading cell (I, 0) until the read throws. Example: with 3 rows,
''' reads 0, 1 and 2 succeed and read 3 throws, giving 3. When even row 0 throws, the result is -1
''' rather than 0.
''' </summary>
Function NumFilas(ByVal Data As DataGrid) As Integer
    Dim I As Integer

    I = 0
    Do
        Try
            Dim CeldaTmp As Object = Data.Item(I, 0)
        Catch cE As Exception
            If I = 0 Then I = -1
            NumFilas = I
            Exit Function
        End Try
        I += 1
    Loop
End Function

''' <summary>
''' True for the numeric variant types and for Date. A String counts only when ValNum's result
''' compares equal to it, and any exception there gives False. Boolean, Nothing and other objects
''' give False.
''' </summary>
Public Function Esnumerico(ByVal Obj As Object) As Boolean
    Select Case VarType(Obj)
        Case VariantType.Byte
            Esnumerico = True
        Case VariantType.Currency
            Esnumerico = True
        Case VariantType.Date
            Esnumerico = True
        Case VariantType.Decimal
            Esnumerico = True
        Case VariantType.Double
            Esnumerico = True
        Case VariantType.Integer
            Esnumerico = True
        Case VariantType.Long
            Esnumerico = True
        Case VariantType.Short
            Esnumerico = True
        Case VariantType.Single
            Esnumerico = True
        Case VariantType.String
            Try
                If ValNum(Obj) = Obj Then
                    Esnumerico = True
                    Exit Function
                End If
            Catch cE As Exception
                Esnumerico = False
                Exit Function
            End Try
            Esnumerico = False
        Case Else
            Esnumerico = False
    End Select
End Function

''' <summary>
''' Reads one column of a dBase table as Doubles and skips nulls. If a loaded layer's shapefile has
''' the same root, its command and table name are reused and left open. Otherwise a dBase IV
''' connection is opened on the file's folder and closed here. A missing file gives an empty array.
''' </summary>
Public Function ValoresDBF(ByVal Archivo As String, ByVal Campo As String) As Double()
    Dim ConexionOLE As OleDbConnection
    Dim ComandoOLE As OleDbCommand
    Dim DatosRead As OleDbDataReader
    Dim ComandoStr As String
    Dim BaseDir As String
    Dim NombBase As String
    Dim Encontro As Boolean
    Dim S As Integer
    Dim Result() As Double
    
    ReDim Result(-1)
    
    If Not My.Computer.FileSystem.FileExists(Archivo) Then
        ValoresDBF = Result
        Exit Function
    End If
    
    ComandoStr = modManFiles.NombreRAIZ(Archivo) & ".shp"

    ' Capas.Count is used as the last index. When no layer matches, the loop ends with S = Count +
    ' 1, which the test below reads as not found.
    For S = 0 To SAIGView.Capas.Count
        If Not IsNothing(SAIGView.Capas(S).ShapeAsoc) Then
            If UCase(SAIGView.Capas(S).ShapeAsoc.Archivo) = UCase(ComandoStr) Then
                Exit For
            End If
        End If
    Next S

    If S > SAIGView.Capas.Count Then
        Archivo = modManFiles.NomSeguroDBF(Archivo)
        BaseDir = modManFiles.NombreDIR(Archivo)
        NombBase = modManFiles.NombreRAIZ(modManFiles.NombreFILE(Archivo))

        ComandoOLE = New OleDbCommand
        ConexionOLE = New OleDbConnection

        ComandoStr = Chr(34) & BaseDir & Chr(34)
        ComandoStr = "Provider=" & BaseMotor & ";Data Source=" & ComandoStr & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

        ConexionOLE.Close()
        ConexionOLE.ConnectionString = ComandoStr
        ConexionOLE.Open()
        ComandoOLE.Connection = ConexionOLE
        
        ' Encontro is True exactly when this function opened its own connection, so only then is
        ' that connection closed and disposed.
        Encontro = True
    Else
        ComandoOLE = SAIGView.Capas(S).ShapeAsoc.RecordSQL
        NombBase = SAIGView.Capas(S).ShapeAsoc.TablaNom
        Encontro = False
    End If

    ComandoStr = "SELECT [" & Campo & "] FROM [" & NombBase & "]"
    ComandoOLE.CommandText = ComandoStr
    DatosRead = ComandoOLE.ExecuteReader()

    S = -1
    ' The array starts with 1001 slots and grows by half when full. After the 1000th value, S is
    ' 1000, so it grows to 1503 slots. The final ReDim trims it to S + 1 values; with no values S
    ' is -1, which leaves an empty array.
    ReDim Result(1000)
    Do While DatosRead.Read
        ' Blank cells are skipped.
        If IsDBNull(DatosRead.GetValue(0)) Then Continue Do
        S += 1
        ' The value is converted to Double by assignment, so a value that cannot be converted
        ' throws.
        Result(S) = DatosRead.GetValue(0)
        
        If S >= Result.Length - 1 Then
            ReDim Preserve Result(CInt(1.5 * Result.Length))
        End If
    Loop
    
    ReDim Preserve Result(S)
    
    DatosRead.Close()
    DatosRead = Nothing

    If Encontro = True Then
        ConexionOLE.Close()
        ComandoOLE.Cancel()
        ConexionOLE.Dispose()
        ComandoOLE.Dispose()
    End If

    ConexionOLE = Nothing
    ComandoOLE = Nothing

    ValoresDBF = Result

End Function

''' <summary>
''' Returns the zero-based row positions where a dBase column meets the condition named by Comando.
''' Comando is compared, upper-cased, with the five localized PrinComTit resources: 1 is a Like
''' pattern, 2 not equal, 3 equal, 4 greater and 5 less, the last two numeric. The layer lookup and
''' connection ownership work as in ValoresDBF.
''' </summary>
Public Function IdFiltroDBF(ByVal Archivo As String, ByVal Campo As String, ByVal Comando As String, ByVal ValFiltro As String) As Integer()
    Dim ConexionOLE As OleDbConnection
    Dim ComandoOLE As OleDbCommand
    Dim DatosRead As OleDbDataReader
    Dim ComandoStr As String
    Dim BaseDir As String
    Dim NombBase As String
    Dim Encontro As Boolean
    Dim S As Integer
    Dim Result() As Integer
    Dim ValTmp As Object
    Dim NumFil As Integer
    
    ReDim Result(-1)

    If Not My.Computer.FileSystem.FileExists(Archivo) Then
        IdFiltroDBF = Result
        Exit Function
    End If

    ComandoStr = modManFiles.NombreRAIZ(Archivo) & ".shp"

    ' Same layer lookup as ValoresDBF: S = Count + 1 afterwards means no layer matched.
    For S = 0 To SAIGView.Capas.Count
        If Not IsNothing(SAIGView.Capas(S).ShapeAsoc) Then
            If UCase(SAIGView.Capas(S).ShapeAsoc.Archivo) = UCase(ComandoStr) Then
                Exit For
            End If
        End If
    Next S

    If S > SAIGView.Capas.Count Then
        Archivo = modManFiles.NomSeguroDBF(Archivo)
        BaseDir = modManFiles.NombreDIR(Archivo)
        NombBase = modManFiles.NombreRAIZ(modManFiles.NombreFILE(Archivo))

        ComandoOLE = New OleDbCommand
        ConexionOLE = New OleDbConnection

        ComandoStr = Chr(34) & BaseDir & Chr(34)
        ComandoStr = "Provider=" & BaseMotor & ";Data Source=" & ComandoStr & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

        ConexionOLE.Close()

        ConexionOLE.ConnectionString = ComandoStr
        ConexionOLE.Open()

        ComandoOLE.Connection = ConexionOLE

        Encontro = True
    Else
        ComandoOLE = SAIGView.Capas(S).ShapeAsoc.RecordSQL
        NombBase = SAIGView.Capas(S).ShapeAsoc.TablaNom
        Encontro = False
    End If

    ComandoStr = "SELECT [" & Campo & "] FROM [" & NombBase & "]"
    ComandoOLE.CommandText = ComandoStr

    ' The command and the filter are upper-cased here, and string cells are upper-cased below, so
    ' text comparisons ignore case.
    Comando = UCase(Comando)
    ValFiltro = UCase(ValFiltro)
    DatosRead = ComandoOLE.ExecuteReader()
    S = -1
    NumFil = -1
    ReDim Result(1000)

    Do While DatosRead.Read
        ' S counts every row read, null ones included, so the positions returned follow the
        ' table's row order. Example: rows Bogota, null and BOGOTA with equality to bogota give 0
        ' and 2.
        S += 1

        ValTmp = DatosRead.GetValue(0)
        ' A blank cell matches no condition.
        If IsDBNull(ValTmp) Then Continue Do
        If VarType(ValTmp) = VariantType.String Then
            ValTmp = UCase(ValTmp)
        End If
        Select Case Comando
            Case UCase(My.Resources.ModPrin.PrinComTit1)
                If CBool(ValTmp Like ValFiltro) Then
                    NumFil = NumFil + 1
                    Result(NumFil) = S
                End If

            Case UCase(My.Resources.ModPrin.PrinComTit2)
                If ValTmp <> ValFiltro Then
                    NumFil = NumFil + 1
                    Result(NumFil) = S
                End If

            Case UCase(My.Resources.ModPrin.PrinComTit3)
                If ValTmp = ValFiltro Then
                    NumFil = NumFil + 1
                    Result(NumFil) = S
                End If

            Case UCase(My.Resources.ModPrin.PrinComTit4)
                If Esnumerico(ValTmp) Then
                    ' Greater and less convert both sides with CSng, so a non-numeric filter makes
                    ' CSng throw.
                    If CSng(ValTmp) > CSng(ValFiltro) Then
                        NumFil = NumFil + 1
                        Result(NumFil) = S
                    End If
                End If

            Case UCase(My.Resources.ModPrin.PrinComTit5)
                If Esnumerico(ValTmp) Then
                    If CSng(ValTmp) < CSng(ValFiltro) Then
                        NumFil = NumFil + 1
                        Result(NumFil) = S
                    End If
                End If
        End Select
        ' Grows the same way as ValoresDBF, keyed on the count of matches.
        If NumFil >= Result.Length - 1 Then
            ReDim Preserve Result(CInt(1.5 * Result.Length))
        End If
    Loop

    ReDim Preserve Result(NumFil)

    DatosRead.Close()
    DatosRead = Nothing

    If Encontro = True Then
        ConexionOLE.Close()
        ComandoOLE.Cancel()
        ConexionOLE.Dispose()
        ComandoOLE.Dispose()
    End If

    ConexionOLE = Nothing
    ComandoOLE = Nothing

    IdFiltroDBF = Result

End Function

''' <summary>
''' Applies the same filter as IdFiltroDBF to column ColId of a DataTable, with numeric comparisons
''' done through ValNum. A ColId past the last column gives an empty array.
''' </summary>
Public Function IdFiltroTABLE(ByVal Origen As DataTable, ByVal ColId As Integer, ByVal Comando As String, ByVal ValFiltro As String) As Integer()
    Dim FilaNumb As Integer
    Dim NumFil As Integer
    Dim ValTmp As Object
    Dim Resul() As Integer
    
    ReDim Resul(-1)
    
    Comando = UCase(Comando)
    ValFiltro = UCase(ValFiltro)

    If ColId > Origen.Columns.Count - 1 Then
        IdFiltroTABLE = Resul
        Exit Function
    End If

    ' Sized to the row count plus one up front, so no growth is needed; the final ReDim trims it
    ' to the matches.
    ReDim Resul(Origen.Rows.Count)

    NumFil = -1
    For FilaNumb = 0 To Origen.Rows.Count - 1
        
        ValTmp = Origen.Rows(FilaNumb)(ColId)
        ' Null cells are skipped, but FilaNumb still advances, so the indices stay row positions.
        If IsDBNull(ValTmp) Then Continue For
        If VarType(ValTmp) = VariantType.String Then
            ValTmp = UCase(ValTmp)
        End If
            
            
        Select Case UCase(Comando)
            Case UCase(My.Resources.ModPrin.PrinComTit1)
                If CBool(ValTmp Like ValFiltro) Then
                    NumFil += 1
                    Resul(NumFil) = FilaNumb
                End If

            Case UCase(My.Resources.ModPrin.PrinComTit2)
                If ValTmp <> ValFiltro Then
                    NumFil += 1
                    Resul(NumFil) = FilaNumb
                End If

            Case UCase(My.Resources.ModPrin.PrinComTit3)
                If ValTmp = ValFiltro Then
                    NumFil += 1
                    Resul(NumFil) = FilaNumb
                End If

            Case UCase(My.Resources.ModPrin.PrinComTit4)
                If Esnumerico(ValTmp) Then
                    If ValNum(ValTmp) > ValNum(ValFiltro) Then
                        NumFil += 1
                        Resul(NumFil) = FilaNumb
                    End If
                End If

            Case UCase(My.Resources.ModPrin.PrinComTit5)
                If Esnumerico(ValTmp) Then
                    If ValNum(ValTmp) < ValNum(ValFiltro) Then
                        NumFil += 1
                        Resul(NumFil) = FilaNumb
                    End If
                End If

        End Select

    Next
    ReDim Preserve Resul(NumFil)

    IdFiltroTABLE = Resul
End Function

''' <summary>
''' Loads a whole dBase table and returns its last column index, or -1 when there are no columns.
''' With at least one row, it fills NomCOL with the column names and Datos(column, row) with each
''' cell converted by ValNum from its text. Example: 3 columns and 5 rows give 2, NomCOL(0..2) and
''' Datos(0..2, 0..4). With no rows, NomCOL and Datos are left as passed in.
''' </summary>
Function LeerDatos(ByVal NomBase As String, ByRef Datos(,) As Single, ByRef NomCOL As String()) As Integer
    Dim BaseDir, NombBase, Comando As String
    Dim DBCds As OleDbConnection
    Dim AdapDATOS As OleDbDataAdapter
    Dim DatSET As System.Data.DataSet
    Dim TablaDatos As System.Data.DataTable
    Dim S, U As Integer
    Dim BorrarDBF As Boolean = False


    LeerDatos = -1

    ' NomSeguroDBF may return a different path; the folder and root used below come from its
    ' result.
    NomBase = modManFiles.NomSeguroDBF(NomBase)

    BaseDir = modManFiles.NombreDIR(NomBase)
    NombBase = modManFiles.NombreRAIZ(modManFiles.NombreFILE(NomBase))

    DBCds = New OleDbConnection

    Comando = Chr(34) & BaseDir & Chr(34)
    Comando = "Provider=" & BaseMotor & ";Data Source=" & Comando & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

    DBCds.Close()
    DBCds.ConnectionString = Comando
    DBCds.Open()

    Comando = "SELECT * FROM [" & NombBase & "]"
    AdapDATOS = New OleDbDataAdapter(Comando, DBCds)
    DatSET = New System.Data.DataSet
    AdapDATOS.Fill(DatSET, NombBase)

    TablaDatos = DatSET.Tables(0)
    LeerDatos = TablaDatos.Columns.Count - 1

    If LeerDatos >= 0 And TablaDatos.Rows.Count - 1 >= 0 Then
        ReDim NomCOL(LeerDatos)
        ReDim Datos(LeerDatos, TablaDatos.Rows.Count - 1)

        For S = 0 To LeerDatos
            NomCOL(S) = TablaDatos.Columns(S).ColumnName
            For U = 0 To TablaDatos.Rows.Count - 1
                Datos(S, U) = ValNum(CStr(TablaDatos.Rows(U)(S)))
            Next U
        Next S

    End If

    DatSET.Clear()
    DatSET.Dispose()
    AdapDATOS.Dispose()
    TablaDatos.Dispose()
    DBCds.Close()
    DBCds.Dispose()

    DBCds = Nothing
    DatSET = Nothing
    AdapDATOS = Nothing
    TablaDatos = Nothing

    Try
        GC.WaitForPendingFinalizers()
        GC.Collect()
    Catch

    End Try

    If BorrarDBF = True Then My.Computer.FileSystem.DeleteFile(BaseDir & "\" & NombBase & ".dbf")

End Function

''' <summary>
''' Copies appearance settings from one DataGrid to another: grid-level settings go on the grid, and
''' row and column settings go on Destino's first TableStyle, which must exist. Passing the same
''' object twice returns at once.
''' </summary>
Public Sub IgualarGrillas(ByRef Origen As DataGrid, ByRef Destino As DataGrid)
    If Origen Is Destino Then Exit Sub

    With Origen
        Destino.AllowDrop = .AllowDrop
        Destino.AllowNavigation = .AllowNavigation
        Destino.AllowSorting = .AllowSorting
        Destino.Anchor = .Anchor
        Destino.TableStyles(0).AlternatingBackColor = .AlternatingBackColor
        Destino.TableStyles(0).BackColor = .BackColor
        Destino.BackgroundColor = .BackgroundColor
        Destino.BackgroundImage = .BackgroundImage
        Destino.BorderStyle = .BorderStyle
        Destino.CaptionBackColor = .CaptionBackColor
        Destino.CaptionFont = .CaptionFont
        Destino.CaptionForeColor = .CaptionForeColor
        Destino.CaptionText = .CaptionText
        Destino.CaptionVisible = .CaptionVisible
        Destino.CausesValidation = .CausesValidation
        Destino.TableStyles(0).ColumnHeadersVisible = .ColumnHeadersVisible
        Destino.ContextMenu = .ContextMenu
        Destino.FlatMode = .FlatMode
        Destino.Font = .Font
        Destino.TableStyles(0).ForeColor = .ForeColor
        Destino.TableStyles(0).GridLineColor = .GridLineColor
        Destino.TableStyles(0).GridLineStyle = .GridLineStyle
        Destino.TableStyles(0).HeaderBackColor = .HeaderBackColor
        Destino.TableStyles(0).HeaderForeColor = .HeaderForeColor
        Destino.TableStyles(0).HeaderFont = .HeaderFont
        Destino.TableStyles(0).LinkColor = .LinkColor
        Destino.ParentRowsBackColor = .ParentRowsBackColor
        Destino.ParentRowsForeColor = .ParentRowsForeColor
        Destino.ParentRowsVisible = .ParentRowsVisible
        Destino.TableStyles(0).PreferredColumnWidth = .PreferredColumnWidth
        Destino.TableStyles(0).ReadOnly = .ReadOnly
        Destino.RightToLeft = .RightToLeft
        Destino.TableStyles(0).RowHeadersVisible = .RowHeadersVisible
        Destino.TableStyles(0).RowHeaderWidth = .RowHeaderWidth
        Destino.TableStyles(0).SelectionBackColor = .SelectionBackColor
        Destino.SelectionForeColor = .SelectionForeColor
    End With

End Sub

''' <summary>
''' Gives the caller a connection, data set, adapter and table for a dBase file. It returns True
''' when it built new objects, which the caller then owns, after disposing any adapter and data set
''' passed in. It returns False when it hands back the matching layer's objects, which stay owned by
''' the layer. It also returns False for a missing file, leaving the arguments unchanged.
''' </summary>
Public Function ConectarDBF(ByVal Archivo As String, ByRef BaseCon As OleDbConnection, _
                            ByRef DatSET As System.Data.DataSet, ByRef AdapDATOS As OleDbDataAdapter, _
                            ByRef TablaDatos As System.Data.DataTable) As Boolean
    Dim S As Integer
    Dim BaseDir As String
    Dim NombBase As String
    Dim ComandoDat As String
   
    If Not My.Computer.FileSystem.FileExists(Archivo) Then
        ConectarDBF = False
        Exit Function
    End If

    ComandoDat = modManFiles.NombreRAIZ(Archivo) & ".shp"
    
    ' Same layer lookup as ValoresDBF, matched on the file's root with .shp.
    For S = 0 To SAIGView.Capas.Count
        If Not IsNothing(SAIGView.Capas(S).ShapeAsoc) Then
            If UCase(SAIGView.Capas(S).ShapeAsoc.Archivo) = UCase(ComandoDat) Then
                Exit For
            End If
        End If
    Next S

    If S > SAIGView.Capas.Count Then
        Archivo = modManFiles.NomSeguroDBF(Archivo)
        BaseDir = modManFiles.NombreDIR(Archivo)
        NombBase = modManFiles.NombreRAIZ(modManFiles.NombreFILE(Archivo))

        BaseCon = New OleDbConnection

        ComandoDat = Chr(34) & BaseDir & Chr(34)
        ComandoDat = "Provider=" & BaseMotor & ";Data Source=" & ComandoDat & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

        If IsNothing(BaseCon) = False Then BaseCon.Close()
        BaseCon.ConnectionString = ComandoDat
        BaseCon.Open()

        If IsNothing(AdapDATOS) = False Then AdapDATOS.Dispose()
        If IsNothing(DatSET) = False Then
            Try
                DatSET.Clear()
            Catch

            End Try
            DatSET.Dispose()
        End If
        
        DatSET = Nothing
        AdapDATOS = Nothing
        
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch

        End Try
        
        ' Filling under NombBase into a new DataSet makes Tables(0) the loaded table.
        AdapDATOS = New OleDbDataAdapter("SELECT * FROM [" & NombBase & "]", BaseCon)
        DatSET = New System.Data.DataSet

        DatSET.Clear()
        AdapDATOS.Fill(DatSET, NombBase)
        TablaDatos = DatSET.Tables(0)

        ConectarDBF = True
        
    Else
        BaseCon = SAIGView.Capas(S).ShapeAsoc.ConectorBase
        DatSET = SAIGView.Capas(S).ShapeAsoc.DBFDataSET
        AdapDATOS = SAIGView.Capas(S).ShapeAsoc.AdapBase
        TablaDatos = SAIGView.Capas(S).TablaObjetos

        ConectarDBF = False
        
    End If
    
End Function

''' <summary>
''' Lists a dBase file's column names upper-cased. With Numericos, only columns whose .NET type is a
''' value type are kept: numbers, dates and booleans, but not strings. A matching layer's DBFTabla
''' is read when present; when it is Nothing, the GoTo reads the schema through the layer's command
''' instead.
''' </summary>
Public Function NomCamposDBF(ByVal Archivo As String, Optional ByVal Numericos As Boolean = True) As String()
    Dim ConexionOLE As OleDbConnection
    Dim ComandoOLE As OleDbCommand
    Dim DatosRead As OleDbDataReader
    Dim ComandoStr As String
    Dim BaseDir As String
    Dim NombBase As String
    Dim Encontro As Boolean
    Dim S As Integer
    Dim Result() As String
    Dim NumCol As Integer
    Dim Tabmerge As System.Data.DataTable
    
    ReDim Result(-1)

    If Not My.Computer.FileSystem.FileExists(Archivo) Then
        NomCamposDBF = Result
        Exit Function
    End If

    ComandoStr = modManFiles.NombreRAIZ(Archivo) & ".shp"

    For S = 0 To SAIGView.Capas.Count
        If Not IsNothing(SAIGView.Capas(S).ShapeAsoc) Then
            If UCase(SAIGView.Capas(S).ShapeAsoc.Archivo) = UCase(ComandoStr) Then
                Exit For
            End If
        End If
    Next S

    If S > SAIGView.Capas.Count Then
        Archivo = modManFiles.NomSeguroDBF(Archivo)
        BaseDir = modManFiles.NombreDIR(Archivo)
        NombBase = modManFiles.NombreRAIZ(modManFiles.NombreFILE(Archivo))

        ComandoOLE = New OleDbCommand
        ConexionOLE = New OleDbConnection

        ComandoStr = Chr(34) & BaseDir & Chr(34)
        ComandoStr = "Provider=" & BaseMotor & ";Data Source=" & ComandoStr & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

        ConexionOLE.Close()
        ConexionOLE.ConnectionString = ComandoStr
        ConexionOLE.Open()
        ComandoOLE.Connection = ConexionOLE

        Encontro = True
ObtenerCampos:
        ComandoStr = "SELECT * FROM [" & NombBase & "]"
        ComandoOLE.CommandText = ComandoStr
        DatosRead = ComandoOLE.ExecuteReader()
        NumCol = -1
        For S = 0 To DatosRead.FieldCount - 1
            ' A SELECT * reader is used only for its field names and types; no rows are read.
            If CBool(DatosRead.GetFieldType(S).IsValueType Or Not Numericos) Then
                NumCol = NumCol + 1
                ReDim Preserve Result(NumCol)
                Result(NumCol) = UCase(DatosRead.GetName(S))
            End If
        Next

        DatosRead.Close()
        DatosRead = Nothing
    Else
        Encontro = False
        Tabmerge = SAIGView.Capas(S).ShapeAsoc.DBFTabla
                      
        If IsNothing(Tabmerge) Then
            ComandoOLE = SAIGView.Capas(S).ShapeAsoc.RecordSQL
            NombBase = SAIGView.Capas(S).ShapeAsoc.TablaNom
            ' Jumps into the first branch with the layer's command. Encontro stays False, so the
            ' layer's objects are not closed afterwards.
            GoTo ObtenerCampos
        End If
              
        NumCol = -1
        For S = 0 To Tabmerge.Columns.Count - 1
            If (CBool(Tabmerge.Columns(S).DataType.IsValueType)) Or Not Numericos Then
                NumCol = NumCol + 1
                ReDim Preserve Result(NumCol)
                Result(NumCol) = UCase(Tabmerge.Columns(S).ColumnName)
            End If
        Next

        Tabmerge = Nothing
    End If

    ' Only a connection opened by this function is closed and disposed.
    If Encontro = True Then
        ConexionOLE.Close()
        ComandoOLE.Cancel()
        ConexionOLE.Dispose()
        ComandoOLE.Dispose()
    End If

    ConexionOLE = Nothing
    ComandoOLE = Nothing

    NomCamposDBF = Result
    
End Function

''' <summary>
''' Returns the SQL Sum of each named field in the .dbf next to Archivo, in the order of Campos. The
''' .dbf path replaces the last three characters of Archivo, so C:\d\zonas.shp gives C:\d\zonas.dbf.
''' A missing .dbf gives an array of zeros.
''' </summary>
Public Function CamposDBFSum(ByVal Archivo As String, ByVal Campos() As String) As Single()
    Dim ConexionOLE As OleDbConnection
    Dim ComandoOLE As OleDbCommand
    Dim DatosRead As OleDbDataReader
    Dim ComandoStr As String
    Dim BaseDir As String
    Dim NombBase As String
    Dim S As Integer
    Dim ResTmp() As Single
    Dim UsoTMP As Boolean
    
    
    If Campos.Length < 1 Then
        CamposDBFSum = ResTmp
        Exit Function
    End If

    ComandoStr = Mid(Archivo, 1, Len(Archivo) - 3) & "dbf"

    ReDim ResTmp(Campos.Length - 1)

    If Not My.Computer.FileSystem.FileExists(ComandoStr) Then
        CamposDBFSum = ResTmp
        Exit Function
    End If
    
    BaseDir = Mid(Archivo, 1, InStrRev(Archivo, "\") - 1)
    NombBase = Mid(Archivo, InStrRev(Archivo, "\") + 1)
    NombBase = Mid(NombBase, 1, Len(NombBase) - 4)
    
    UsoTMP = False
    ' A root longer than eight characters, or one containing a space, is copied into the CapraTmp
    ' temp folder under an eight-digit time-of-day name from hours to hundredths of a second. The
    ' query runs on that copy, which is deleted at the end.
    If Len(NombBase) > 8 Or InStr(NombBase, " ") > 0 Then
        BaseDir = My.Computer.FileSystem.SpecialDirectories.Temp & "\CapraTmp"
        Try
            My.Computer.FileSystem.CreateDirectory(BaseDir)
        Catch

        End Try
        
        NombBase = Format(Now(), "HHmmssff")
        FileCopy(ComandoStr, BaseDir & "\" & NombBase & ".dbf")
        UsoTMP = True
    End If
    
    ComandoOLE = New OleDbCommand
    ConexionOLE = New OleDbConnection

    ComandoStr = Chr(34) & BaseDir & Chr(34)
    ComandoStr = "Provider=" & BaseMotor & ";Data Source=" & ComandoStr & ";Extended Properties=dBASE IV;User ID=Admin;Password= "

    ConexionOLE.Close()
    ConexionOLE.ConnectionString = ComandoStr
    ConexionOLE.Open()
    ComandoOLE.Connection = ConexionOLE

    For S = 0 To Campos.Length - 1
        ComandoStr = "SELECT Sum([" & Campos(S) & "]) AS [SUMATOT] FROM [" & NombBase & "]"
        ComandoOLE.CommandText = ComandoStr
        DatosRead = ComandoOLE.ExecuteReader()

        If DatosRead.Read Then
            ' The sum is converted to Single by assignment. A field with only nulls gives a null
            ' Sum, which cannot be converted.
            ResTmp(S) = DatosRead.GetValue(0)
        Else
            ResTmp(S) = 0
        End If

        DatosRead.Close()
    Next S
       

    ConexionOLE.Close()
    ComandoOLE.Cancel()
    ConexionOLE.Dispose()
    ComandoOLE.Dispose()

    If UsoTMP Then
        My.Computer.FileSystem.DeleteFile(BaseDir & "\" & NombBase & ".dbf")
    End If
    
    CamposDBFSum = ResTmp
    
End Function


#End Region

#Region "Eventos de Proyecto"

''' <summary>
''' UltPorcentaje holds the last progress percentage that triggered WinOcupada. UltIndPunto is
''' written by DentroPolilinea on each call.
''' </summary>
Private UltPorcentaje, UltIndPunto As Integer
''' <summary>
''' Switches the map to the zoom tool while a project opens.
''' </summary>
Private Sub Proyecto_Abriendo() Handles Proyecto.Abriendo
    FrmPrin.saigConPLANO.Herramienta = SAIGView.Comandos.Zoom
End Sub

''' <summary>
''' Clamps the fraction times 100 to the range 0–100 and applies the busy state again only when the
''' value moved by more than one point. Example: 0.537 after 52 gives 53.7, a move of 1.7, so
''' UltPorcentaje becomes 54.
''' </summary>
Private Sub Proyecto_Avance(ByVal Porcentaje As Single) Handles Proyecto.Avance
    Dim Porc As Single
    Porc = Porcentaje * 100
    If Porc > 100 Then Porc = 100
    If Porc < 0 Then Porc = 0
    If Math.Abs(Porc - UltPorcentaje) > 1 Then
        UltPorcentaje = CInt(Porc)
        WinOcupada()
    End If
    
    ' While the splash exists, progress goes to it if it is visible. After the splash is gone,
    ' progress goes to the main progress bar.
    If Not IsNothing(FrmIni) Then
        If FrmIni.Visible Then
            FrmIni.Progreso(1, Porc / 100)
        End If
    Else
        FrmPrin.pbProgreso.Value = CInt(Porc)
    End If

End Sub

Private Sub Proyecto_Mensaje(ByVal Texto As String) Handles Proyecto.Mensaje
    FrmPrin.EstadoMensaje.Text = Texto
    ' The status bar always shows the text; while the splash exists and is visible, it shows the
    ' text too.
    If Not IsNothing(FrmIni) Then
        If FrmIni.Visible Then FrmIni.Mensaje = Texto
    Else
        FrmPrin.EstadoMensaje.Text = Texto
    End If
End Sub


''' <summary>
''' Fills both grid-file combos with the names of the project's grids and sizes their drop-downs to
''' the widest name plus 10 pixels. It then selects the first visible grid and activates the map's
''' grid. Grillas.Count is used as the last index, so -1 means no grids and skips everything.
''' </summary>
Public Sub Proyecto_Abierto() Handles Proyecto.Abierto
    Dim OBJt As Integer, Arch As String = ""
    Dim LongTmp As Integer, LongMax As Integer = -1
    FrmPrin.tsVisualAME.Enabled = False
    FrmPrin.tscAMEFile.Items.Clear()
    FrmPrin.cbArcAME.Items.Clear()
    FrmPrin.tscAMEFile.Text = ""

    If SAIGView.Grillas.Count >= 0 Then
        For OBJt = 0 To SAIGView.Grillas.Count
            Arch = SAIGView.Grillas(OBJt).Nombre
            FrmPrin.tscAMEFile.Items.Add(Arch)
            FrmPrin.cbArcAME.Items.Add(Arch)
            LongTmp = modManFiles.AnchoTxt(Arch, FrmPrin.tscAMEFile.Font)
            If LongTmp > LongMax Then LongMax = LongTmp
        Next

        FrmPrin.tscAMEFile.DropDownWidth = LongMax + 10
        FrmPrin.cbArcAME.DropDownWidth = LongMax + 10

        ' If no grid is visible, the loop ends with OBJt = Count + 1 and GrillaON is not called.
        For OBJt = 0 To SAIGView.Grillas.Count
            If SAIGView.Grillas(OBJt).Visible Then
                FrmPrin.tscAMEFile.SelectedIndex = OBJt
                Exit For
            End If
        Next

        FrmPrin.saigConPLANO.Herramienta = SAIGView.Comandos.SinComando
        If OBJt <= SAIGView.Grillas.Count Then FrmPrin.saigConPLANO_GrillaON(FrmPrin.saigConPLANO.GrillaActiva)
        
        ' Proyecto_Cerrado sets this Tag back to 0.
        FrmPrin.tsbAMEAct.Tag = 1
        FrmPrin.saigConPLANO.Herramienta = SAIGView.Comandos.SinComando

    End If
End Sub

''' <summary>
''' Stores the saved file, as named (upper-cased it names no file where names are case-sensitive),
''' in the first empty PROY slot. A file already listed (ignoring case) exits
''' before the trees are rebuilt. For example, with A and B listed, saving C fills PROY3.
''' </summary>
Private Sub Proyecto_Guardado() Handles Proyecto.Guardado
    Dim I As Integer
    Dim ArchTmp As String

    I = 1
    Do
        ArchTmp = GetSetting("CAPRASIG", "PROYECTOS", "PROY" & I, "")
        If ArchTmp = "" Then
            SaveSetting("CAPRASIG", "PROYECTOS", "PROY" & I, Proyecto.Archivo)
            Exit Do
        End If
        If UCase(ArchTmp) = UCase(Proyecto.Archivo) Then Exit Sub
        I += 1
    Loop While ArchTmp <> ""

    ' The trees, the default windows and every panel in PansCons are refreshed only when the file
    ' was newly added to the list.
    FrmPrin.CrearArbolProyectos()
    FrmPrin.CrearArbolProyACT()
    FrmPrin.WinPorDEFECTO(True)
    FrmPrin.btEliProy.Enabled = False

    FrmPrin.saigConPLANO.Enabled = True
    
    For I = 0 To UBound(PansCons)
        PansCons(I).Enabled = True
    Next

End Sub


''' <summary>
''' Closes the map, clears the grid-viewer combos and coordinate boxes, drops the edited object, and
''' deletes GrafTmp.tmp from the executable's folder.
''' </summary>
Private Sub Proyecto_Cerrado() Handles Proyecto.Cerrado
    Dim ArchTmp As String
    
    FrmPrin.saigConPLANO.Close()
    FrmPrin.tsbAMEAct.Tag = 0
    
    With FrmPrin
        
        ' The spectrum picture is painted white rather than replaced.
        BorrarImagen(.pbGrafEspectro.Image)

        .cbArcAME.Items.Clear()
        .cbArcAME.SelectedIndex = -1
        .cbEscAME.Items.Clear()
        .cbEscAME.SelectedIndex = -1
        .cbIntAME.SelectedIndex = 0
        .cbIntAME.SelectedIndex = 0
        .cbMomAME.SelectedIndex = 0

        .tbLatPunCal.Text = "0.0"
        .tbLonPunCal.Text = "0.0"

    End With
    FrmPrin.ObjEdit = Nothing
        
    ArchTmp = modManFiles.NombreDIR(Application.ExecutablePath) & "\GrafTmp.tmp"
    If My.Computer.FileSystem.FileExists(ArchTmp) Then
        My.Computer.FileSystem.DeleteFile(ArchTmp)
    End If

End Sub


#End Region

#Region "Geometría"

''' <summary>
''' Checks RecInt's four corners against RecExt, with edges counted as inside. Total needs all four
''' corners inside; otherwise two or more are enough. Example: with RecExt (0,0,10,10), RecInt
''' (8,8,4,4) has only corner (8,8) inside and fails both modes. RecInt (8,2,4,4) has two corners
''' inside and passes only the partial mode.
''' </summary>
Public Function RectInRect(ByRef RecExt As RectangleF, ByRef RecInt As RectangleF, Optional ByVal Total As Boolean = True) As Boolean
    
    Dim Vert(3) As PointF
    Dim I As Integer
    
    Vert(0).X = RecInt.X
    Vert(0).Y = RecInt.Y
    
    Vert(1).X = RecInt.X + RecInt.Width
    Vert(1).Y = RecInt.Y
    
    Vert(2).X = RecInt.X + RecInt.Width
    Vert(2).Y = RecInt.Y + RecInt.Height
    
    Vert(3).X = RecInt.X
    Vert(3).Y = RecInt.Y + RecInt.Height

    If Total Then
        RectInRect = True
    
        For I = 0 To 3
            RectInRect = RectInRect And (RecExt.X <= Vert(I).X And RecExt.X + RecExt.Width >= Vert(I).X)
            RectInRect = RectInRect And (RecExt.Y <= Vert(I).Y And RecExt.Y + RecExt.Height >= Vert(I).Y)
        Next I
    Else
        RectInRect = False
        
        Dim NumCONT As Integer = 0
        
        For I = 0 To 3
            RectInRect = (RecExt.X <= Vert(I).X And RecExt.X + RecExt.Width >= Vert(I).X)
            RectInRect = RectInRect And (RecExt.Y <= Vert(I).Y And RecExt.Y + RecExt.Height >= Vert(I).Y)
            If RectInRect Then NumCONT += 1
        Next I
        
        RectInRect = NumCONT >= 2
        
        Exit Function
    End If

End Function

''' <summary>
''' Decides in stages whether polygon PunPrueba lies inside polygon PunBase. First, RecPru must lie
''' wholly in RecBas. Then RecPru's four corners are tested in PunBase: all four inside returns True
''' at once, and fewer than two returns False. With two or three inside, each test vertex is
''' checked, and any vertex outside returns False.
''' </summary>
Public Function PolInterno(ByRef PunBase() As Double, ByRef RecBas As RectangleF, ByRef PunPrueba() As Double, ByRef RecPru As RectangleF, Optional ByVal Paso As Integer = 1) As Boolean
    Dim Bandrec(3) As Boolean
    Dim I As Integer
    
    If Not RectInRect(RecBas, RecPru, True) Then
        PolInterno = False
        Exit Function
    End If
    
    Bandrec(0) = DentroPolilinea(PunBase, CSng(RecPru.X), CSng(RecPru.Y))
    Bandrec(1) = DentroPolilinea(PunBase, CSng(RecPru.X + RecPru.Width), CSng(RecPru.Y))
    Bandrec(2) = DentroPolilinea(PunBase, CSng(RecPru.X + RecPru.Width), CSng(RecPru.Y + RecPru.Height))
    Bandrec(3) = DentroPolilinea(PunBase, CSng(RecPru.X), CSng(RecPru.Y + RecPru.Height))

    PolInterno = True
    For I = 0 To 3
        PolInterno = PolInterno And Bandrec(I)
    Next I
    
    If PolInterno Then
        Exit Function
    Else
        Dim NumCONT As Integer = 0
        
        For I = 0 To 3
            If Bandrec(I) Then NumCONT += 1
        Next I
        
        If NumCONT < 2 Then
            PolInterno = False
            Exit Function
        End If
    End If

    ' Step 2*Paso walks x,y pairs: Paso 1 tests every vertex (indices 0, 2, 4, …) and Paso 2 every
    ' other one (0, 4, 8, …).
    For I = 0 To PunPrueba.Length - 1 Step 2 * Paso
        If Not DentroPolilinea(PunBase, CSng(PunPrueba(I)), CSng(PunPrueba(I + 1))) Then
            PolInterno = False
            Exit Function
        End If
    Next I
    
    PolInterno = True
End Function

''' <summary>
''' Angle-sum test for whether a point lies inside a polygon. Puntos is a flat x,y array. The
''' angles that consecutive vertices subtend at the point, signed by their turn, are summed in the
''' polygon's order, closing the last vertex back to the first. The point counts as inside when the
''' sum is ±2π within 1e-6. For example, with the unit square (0,0),(1,0),(1,1),(0,1) and the point
''' (0.5,0.5), four right angles sum to 2π, so the result is True. For (2,0.5) the turns cancel to
''' 0, so the result is False.
''' </summary>
Public Function DentroPolilinea(ByRef Puntos() As Double, ByVal X1 As Single, ByVal Y1 As Single) As Boolean
    Dim I, J As Integer
    Dim P0 As New PointF(X1, Y1)
    Dim Res, Tmp As Double
    
    '-Si no existen puntos almacenados
    If Puntos.Length < 2 Then
        DentroPolilinea = False
        Exit Function
    End If

    ' UltIndPunto is the last vertex index, so 8 values give 3. It is stored in the module field
    ' rather than a local.
    UltIndPunto = Puntos.Length / 2 - 1

    Dim PcTmp(UltIndPunto) As PointF

    For I = 0 To UltIndPunto
        
        PcTmp(I).X = Puntos(2 * I)
        PcTmp(I).Y = Puntos(2 * I + 1)
    Next I

    Res = 0
    
    For I = 0 To UltIndPunto
        ' J is the next vertex, and the sign of the cross product gives the turn's direction.
        J = If(I = PcTmp.Length - 1, 0, I + 1)
        Tmp = (PcTmp(I).X - X1) * (PcTmp(J).Y - Y1) - (PcTmp(I).Y - Y1) * (PcTmp(J).X - X1)
        Res = Res + Math.Sign(Tmp) * CalAngTriangulo(P0, PcTmp(I), PcTmp(J))
    Next I

    ' Res becomes the distance of the absolute angle sum from 2π. Dropping the sign lets both
    ' clockwise and counter-clockwise vertex orders pass.
    Res = Math.Abs(2 * Math.PI - Math.Abs(Res))

    PcTmp = Nothing

    If Res < 0.000001 Then
        DentroPolilinea = True
    Else
        DentroPolilinea = False
    End If
End Function

''' <summary>
''' Computes the angle at PC between the rays to P1 and P2 by the law of cosines, in radians from 0
''' to π. It returns 0 when PC coincides with either point. Example: PC (0,0), P1 (1,0) and P2 (0,1)
''' give (1 + 1 − 2)/2 = 0, and Acos 0 = π/2.
''' </summary>
Private Function CalAngTriangulo(ByVal PC As PointF, ByVal P1 As PointF, ByVal P2 As PointF) As Double
    Dim DIST1, DIST2, DIST3 As Double
    DIST1 = ((P1.X - P2.X) ^ 2 + (P1.Y - P2.Y) ^ 2) ^ 0.5
    DIST2 = ((P1.X - PC.X) ^ 2 + (P1.Y - PC.Y) ^ 2) ^ 0.5
    DIST3 = ((P2.X - PC.X) ^ 2 + (P2.Y - PC.Y) ^ 2) ^ 0.5
    If DIST2 = 0 Or DIST3 = 0 Then
        CalAngTriangulo = 0
    Else
        CalAngTriangulo = (DIST2 ^ 2 + DIST3 ^ 2 - DIST1 ^ 2) / (2 * DIST2 * DIST3)
        CalAngTriangulo = Math.Acos(CalAngTriangulo)
    End If
End Function

'- CalAngulo
'-Calcula el ángulo existente entre 2 puntos determinados
'-Parámetros:
' P1,P2: as Punto
'-Retorna: as Double
Public Function CalAngulo(ByVal P1 As PointF, ByVal P2 As PointF) As Double
    Dim DX As Double
    Dim DY As Double

    ' The differences are rounded to 1e-7, so tiny differences count as exactly zero for the axis
    ' cases below.
    DX = Math.Round((P2.X - P1.X) * 10000000, 0) / 10000000
    DY = Math.Round((P2.Y - P1.Y) * 10000000, 0) / 10000000

    CalAngulo = 0
    ' Atan gives a value between −π/2 and π/2, and the branches below shift it into 0..2π.
    ' Example: P2 − P1 = (−1,−1) gives π/4 + π = 5π/4, and (1,−1) gives −π/4 + 2π = 7π/4.
    ' Coincident points give 0.
    If DX <> 0 Then
        CalAngulo = Math.Atan(DY / DX)
    End If

    If DX = 0 And DY = 0 Then
        CalAngulo = 0
    ElseIf DX < 0 And DY = 0 Then 'angulo 180°
        CalAngulo = Math.PI
    ElseIf DX = 0 And DY > 0 Then 'angulo 90°
        CalAngulo = Math.PI / 2
    ElseIf DX = 0 And DY < 0 Then ' angulo 270°
        CalAngulo = Math.PI + Math.PI / 2
    Else
        If DX > 0 And DY > 0 Then 'cuadrante 3
        ElseIf DX < 0 And DY > 0 Then 'cuadrante 2
            CalAngulo = CalAngulo + Math.PI
        ElseIf DX < 0 And DY < 0 Then 'cuadrante 1
            CalAngulo = CalAngulo + Math.PI
        ElseIf DX > 0 And DY < 0 Then 'cuadrante 4
            CalAngulo = CalAngulo + 2 * Math.PI
        End If
    End If

End Function

#End Region

#Region "Imágenes y Gráficas"

''' <summary>
''' Draws a bar chart on Destino. Column i of Datos gives the interval bounds Datos(0,i) and
''' Datos(1,i), labelled by their midpoint, and the bar height Datos(2,i) as a fraction of the plot
''' height. Gridlines and axis labels run from 0 to 1 in steps of 0.2. Bar labels are turned a
''' quarter turn when any one is wider than 80% of a bar slot. The function returns True whenever it
''' finishes.
''' </summary>
Public Function GraficaFrecuencias(ByVal Destino As Image, ByVal Fuente As Font, ByVal Titulo As String, ByVal Datos(,) As Single) As Boolean
    Dim FuenteGraf As Graphics
    Dim DimFuente As SizeF
    Dim Elx As Single
    Dim PosBordeIz, PosBordeSu As Integer
    Dim PosBordeDer, PosBordeIn, DISTINT As Integer
    Dim LongINT As Single
    Dim Pintar As New SolidBrush(Color.Black)
    Dim PinBlanco As New Pen(Color.FromArgb(200, 200, 200))
    Dim Dati As String
    Dim NumInt As Integer
    Dim PosLab As Rectangle
    Dim ABAJ As Boolean
    Dim DATSUM As Single
    
    ABAJ = False
    ' UBound on dimension 2 gives the last interval index, so NumInt is the number of bars.
    NumInt = UBound(Datos, 2) + 1

    BorrarImagen(Destino)
    FuenteGraf = Graphics.FromImage(Destino)

    DimFuente = FuenteGraf.MeasureString("1.00", Fuente)
    PosBordeIz = CInt(DimFuente.Width + 2)
    PosBordeSu = CInt(Destino.Height * 0.04)
    PosBordeDer = CInt(Destino.Width * 0.95)
    PosBordeIn = CInt(Destino.Height - (2.5 * (DimFuente.Height) + 4))
    ' Each interval gets an equal slot; its bar fills the middle 80% of the slot, starting 10% in.
    DISTINT = CInt((PosBordeDer - PosBordeIz) / NumInt)

    For Elx = 0 To NumInt - 1
        DATSUM = (Datos(1, CInt(Elx)) + Datos(0, CInt(Elx))) / 2
        ' Label format depends on size: below 1 two decimals, below 10 one decimal, above 9999.9
        ' scientific, otherwise a whole number. Example: bounds 2 and 5 give 3.5, shown as 3.5;
        ' bounds 100 and 300 give 200.
        If Math.Abs(DATSUM) < 1 Then
            Dati = Format(DATSUM, "0.00")
        ElseIf Math.Abs(DATSUM) < 10 Then
            Dati = Format(DATSUM, "0.0")
        ElseIf Math.Abs(DATSUM) > 9999.9 Then
            Dati = Format(DATSUM, "0.0E0")
        Else
            Dati = Format(DATSUM, "0")
        End If

        DimFuente = FuenteGraf.MeasureString(Dati, Fuente)

        If DimFuente.Width > DISTINT * 0.8 Then
            ABAJ = True
            Exit For
        End If

    Next Elx

    ' Turned labels need a taller band, so the bottom edge of the plot moves up to two text
    ' heights from the bottom of the image.
    If ABAJ Then
        PosBordeIn = CInt(Destino.Height - (2 * DimFuente.Height + 2))
    End If

    
    LongINT = PosBordeIn - PosBordeSu

    FuenteGraf.DrawRectangle(PinBlanco, PosBordeIz, PosBordeSu, PosBordeDer - PosBordeIz, PosBordeIn - PosBordeSu)

    For Elx = 0 To 1 Step 0.2
        FuenteGraf.DrawLine(PinBlanco, PosBordeIz, PosBordeIn - (Elx * LongINT), PosBordeDer, PosBordeIn - (Elx * LongINT))
        Dati = Format(Elx, "0.00")
        DimFuente = FuenteGraf.MeasureString(Dati, Fuente)
        FuenteGraf.DrawString(Dati, Fuente, Pintar, CSng(PosBordeIz - DimFuente.Width - 1), CSng(PosBordeIn - (Elx * LongINT) - (DimFuente.Height / 2)))
    Next Elx

    PinBlanco.Color = Color.Black
    For Elx = 0 To NumInt - 1
        
        Pintar.Color = Color.FromArgb(198, 210, 248)
        
        PosLab.X = CInt(Elx * DISTINT + 0.1 * DISTINT + PosBordeIz)
        ' The bar top is measured up from the baseline, so a height of 0.5 reaches halfway up the
        ' plot.
        PosLab.Y = CInt(PosBordeIn - (LongINT * Datos(2, CInt(Elx))))
        PosLab.Width = CInt(DISTINT * 0.8)
        PosLab.Height = PosBordeIn - PosLab.Y

        FuenteGraf.FillRectangle(Pintar, PosLab)
        FuenteGraf.DrawRectangle(PinBlanco, PosLab)

        DATSUM = (Datos(1, CInt(Elx)) + Datos(0, CInt(Elx))) / 2
        If Math.Abs(DATSUM) < 1 Then
            Dati = Format(DATSUM, "0.00")
        ElseIf Math.Abs(DATSUM) < 10 Then
            Dati = Format(DATSUM, "0.0")
        ElseIf Math.Abs(DATSUM) > 9999.9 Then
            Dati = Format(DATSUM, "0.0E0")
        Else
            Dati = Format(DATSUM, "0")
        End If
            
        DimFuente = FuenteGraf.MeasureString(Dati, Fuente)
        Pintar.Color = Color.Black
        If Not ABAJ Then
            FuenteGraf.DrawString(Dati, Fuente, Pintar, CSng(PosLab.X + DISTINT * 0.4 - DimFuente.Width / 2), CSng(PosBordeIn + 1))
        Else
        
            ' Rotation happens about the translated origin, so each label reads upward from the
            ' baseline, placed within its bar slot.
            FuenteGraf.TranslateTransform(CSng(PosLab.X + DISTINT * 0.4 - DimFuente.Height / 2), CSng(PosBordeIn))
            FuenteGraf.RotateTransform(-90)
            FuenteGraf.DrawString(Dati, Fuente, Pintar, 0, 0)
            FuenteGraf.ResetTransform()
            
        End If
    Next Elx

    PinBlanco.Color = Color.Black
    PinBlanco.Width = 2

    FuenteGraf.DrawLine(PinBlanco, PosBordeIz, PosBordeSu, PosBordeIz, PosBordeIn)
    FuenteGraf.DrawLine(PinBlanco, PosBordeIz, PosBordeIn, PosBordeDer, PosBordeIn)

    Fuente = New Font(Fuente.Name, CSng(Fuente.Size * 1.1), FontStyle.Bold)
    Dati = Titulo
    DimFuente = FuenteGraf.MeasureString(Dati, Fuente)
    Pintar.Color = Color.Black

    ' With horizontal labels, the title sits one text line lower, below them.
    If ABAJ Then
        Elx = 0
    Else
        Elx = 1
    End If

    FuenteGraf.DrawString(Dati, Fuente, Pintar, CSng((PosBordeDer - PosBordeIz - DimFuente.Width) / 2 + PosBordeIz), CSng(PosBordeIn + Elx * DimFuente.Height + 1))

    FuenteGraf.Dispose()
    PinBlanco.Dispose()
    DimFuente = Nothing
     
    Try
        GC.WaitForPendingFinalizers()
        GC.Collect()
    Catch

    End Try

    Try
        GC.WaitForPendingFinalizers()
        GC.Collect()
    Catch

    End Try

    Return True

End Function

''' <summary>
''' Paints the whole image white. A Nothing image does nothing, and an image that Graphics.FromImage
''' rejects, such as one with indexed pixels, is left as it is.
''' </summary>
Public Sub BorrarImagen(ByVal Destino As Image)
    Dim FuenteGraf As Graphics
    If Not Destino Is Nothing Then
        Try
            FuenteGraf = Graphics.FromImage(Destino)
            FuenteGraf.Clear(Color.White)
        Catch
        End Try
        Try
            FuenteGraf.Dispose()
        Catch
        End Try
        
    End If

End Sub

''' <summary>
''' Draws a line chart on Destino: Datos(0,i) is placed horizontally and Datos(1,i) vertically,
''' joined by a smooth red curve in array order. Point markers are added when there are at most 30
''' points. Fewer than two points return False with the image already cleared. NomEjeX labels the
''' bottom axis and NomEjeY the left axis, written rotated.
''' </summary>
Public Function GraficaXY(ByVal Destino As Image, ByVal Fuente As Font, ByVal NomEjeX As String, ByVal NomEjeY As String, ByVal Titulo As String, ByRef Datos(,) As Single, Optional ByVal MaxEscY As Object = Nothing) As Boolean

    Dim FuenteGraf As Graphics
    Dim DimFuente As SizeF

    Dim I As Single
    Dim NumEtiq As Single
    Dim PosComX As Single
    Dim PosComY As Single

    Dim PosBordeIz, PosBordeSu, PosBordeDer, PosBordeIn As Integer
    Dim CostEscalaX, CostEscalaY As Double

    Dim Pintar As New SolidBrush(Color.Black)
    Dim PinBlanco As New Pen(Color.FromArgb(200, 200, 200))

    Dim Txt As String
    
    Dim FormEscY As String
    Dim FormEscX As String
    
    Dim PosCir As PointF()

    Dim LongEtiqY As Integer = -1
    Dim LongEtiqX As Integer = -1

    ' Maxima start at −∞ and minima at +∞, so the first value replaces both.
    Dim MaxDatosX As Single = -1 / 0
    Dim MinDatosX As Single = 1 / 0
    Dim MaxDatosY As Single = -1 / 0
    Dim MinDatosY As Single = 1 / 0

    BorrarImagen(Destino)
    FuenteGraf = Graphics.FromImage(Destino)
    DimFuente = FuenteGraf.MeasureString("1.00", Fuente)
    Dim J As Integer = UBound(Datos, 2)
    If J < 1 Then
        GraficaXY = False
        Exit Function
    End If
    
    For I = 0 To J
        If MaxDatosX < Datos(1, CInt(I)) Then MaxDatosX = Datos(1, CInt(I))
        If MinDatosX > Datos(1, CInt(I)) Then MinDatosX = Datos(1, CInt(I))
        If MaxDatosY < Datos(0, CInt(I)) Then MaxDatosY = Datos(0, CInt(I))
        If MinDatosY > Datos(0, CInt(I)) Then MinDatosY = Datos(0, CInt(I))
    Next I
    
    ' A flat range is widened: a nonzero value v gets a maximum of v + v/100, and an all-zero
    ' series gets a maximum of 1.
    If MaxDatosX = MinDatosX And MaxDatosX <> 0 Then
        MaxDatosX += MaxDatosX / 100
    ElseIf MaxDatosX = MinDatosX And MaxDatosX = 0 Then
        MaxDatosX = 1
    End If
    
    If MaxDatosY = MinDatosY And MaxDatosY <> 0 Then
        MaxDatosY += MaxDatosY / 100
    ElseIf MaxDatosY = MinDatosY And MaxDatosY = 0 Then
        MaxDatosY = 1
    End If

    
    
    ' Margins: maxima grow by 5% and minima shrink to 80%. Example: values from 10 to 20 give a
    ' range of 8 to 21.
    MaxDatosY *= 1.05
    MaxDatosX *= 1.05
    MinDatosY *= 0.8
    MinDatosX *= 0.8

    ' MaxEscY, when given, replaces the upper bound of the row 1 values, which set the vertical
    ' scale.
    If Not IsNothing(MaxEscY) Then MaxDatosX = MaxEscY

    ' Scale format depends on size: under 0.1 or over 9999.9 scientific, up to 9.999 one decimal,
    ' otherwise a whole number.
    If Math.Abs(MaxDatosY) < 0.1 Then
        FormEscY = "0.0E0"
    ElseIf Math.Abs(MaxDatosY) <= 9.999 Then
        FormEscY = "0.0"
    ElseIf Math.Abs(MaxDatosY) > 9999.9 Then
        FormEscY = "0.0E0"
    ElseIf Math.Abs(MaxDatosY) > 99999.9 Then
        FormEscY = "0.00E0"
    Else
        FormEscY = "0"
    End If

    DimFuente = FuenteGraf.MeasureString(Format(MaxDatosY, FormEscY), Fuente)
    LongEtiqY = CInt(DimFuente.Width)
    DimFuente = FuenteGraf.MeasureString(Format(MinDatosY, FormEscY), Fuente)
    If LongEtiqY < DimFuente.Width Then LongEtiqY = CInt(DimFuente.Width)
    LongEtiqY += 4

    If Math.Abs(MaxDatosX) < 0.1 Then
        FormEscX = "0.0E0"
    ElseIf Math.Abs(MaxDatosX) <= 9.999 Then
        FormEscX = "0.0"
    ElseIf Math.Abs(MaxDatosX) > 9999.9 Then
        FormEscX = "0.0E0"
    ElseIf Math.Abs(MaxDatosX) > 99999.9 Then
        FormEscX = "0.00E0"
    Else
        FormEscX = "0"
    End If
    
    DimFuente = FuenteGraf.MeasureString(Format(MaxDatosX, FormEscX), Fuente)
    LongEtiqX = CInt(DimFuente.Width)
    DimFuente = FuenteGraf.MeasureString(Format(MinDatosX, FormEscX), Fuente)
    If LongEtiqX < DimFuente.Width Then LongEtiqX = CInt(DimFuente.Width)
    LongEtiqX += 1

    PosBordeIz = CInt(LongEtiqX + 1.2 * (DimFuente.Height) + 2)
    PosBordeSu = CInt(1.1 * (DimFuente.Height) + 2)

    PosBordeDer = CInt(Destino.Width * 0.95)
    PosBordeIn = CInt(Destino.Height - (3 * DimFuente.Height + 4))
    ' CostEscalaX maps row 0 values to pixels across, and CostEscalaY maps row 1 values to pixels
    ' up from the bottom edge.
    CostEscalaX = (PosBordeDer - PosBordeIz) / (MaxDatosY - MinDatosY)
    CostEscalaY = (PosBordeIn - PosBordeSu) / (MaxDatosX - MinDatosX)

    ReDim PosCir(J)

    For I = 0 To J
        PosCir(CInt(I)).X = CSng((Datos(0, CInt(I)) - MinDatosY) * CostEscalaX + PosBordeIz)
        PosCir(CInt(I)).Y = CSng(PosBordeIn - (Datos(1, CInt(I)) - MinDatosX) * CostEscalaY)
    Next I

    PinBlanco.Width = 1
    PinBlanco.Color = Color.Red
    ' DrawCurve draws a cardinal spline through the points, which can bulge past the plot. The
    ' white fills below cover everything outside the frame.
    FuenteGraf.DrawCurve(PinBlanco, PosCir)

    PinBlanco.Color = Color.Black
    If J < 30 Then
        For I = 0 To J
            FuenteGraf.DrawEllipse(PinBlanco, PosCir(CInt(I)).X - 2, PosCir(CInt(I)).Y - 2, 4, 4)
        Next I
    End If

    Pintar.Color = Color.White

    FuenteGraf.FillRectangle(Pintar, -10, 0, Destino.Width + 10, PosBordeSu) 'Arriba
    FuenteGraf.FillRectangle(Pintar, -10, PosBordeIn, Destino.Width + 10, Destino.Height + 10) 'Abajo
    FuenteGraf.FillRectangle(Pintar, -10, PosBordeSu, PosBordeIz, Destino.Height + 10) 'Izquierda
    FuenteGraf.FillRectangle(Pintar, PosBordeDer, -10, Destino.Width + 10, Destino.Height + 10)

    Pintar.Color = Color.Black

    
    ' Bottom ticks: as many as fit at one label width each, with tick k placed k label widths from
    ' the left edge. The loop bound J with step J/NumEtiq gives about NumEtiq + 1 ticks.
    NumEtiq = (PosBordeDer - PosBordeIz) / LongEtiqY  'Espacio en pixeles x Letras que se pueden
    PosComX = 0

    For I = 0 To J Step J / NumEtiq
        PosComY = CSng(PosComX * LongEtiqY / CostEscalaX + MinDatosY)
        Txt = Format(PosComY, FormEscY)
        DimFuente = FuenteGraf.MeasureString(Txt, Fuente)

        FuenteGraf.DrawLine(PinBlanco, CInt(PosBordeIz + (PosComY - MinDatosY) * CostEscalaX), PosBordeIn, CInt(PosBordeIz + (PosComY - MinDatosY) * CostEscalaX), PosBordeIn + 2)
        FuenteGraf.DrawString(Txt, Fuente, Pintar, CSng(PosBordeIz + (PosComY - MinDatosY) * CostEscalaX - DimFuente.Width / 2), CSng(PosBordeIn + 4))

        PosComX += 1
    Next I

    ' Left ticks: as many as fit at one text height plus 2 pixels each, evenly spaced in value
    ' from the minimum to the maximum of row 1.
    NumEtiq = (PosBordeIn - PosBordeSu) / (DimFuente.Height + 2)

    For I = 0 To J Step J / NumEtiq

        PosComY = CSng(I * (MaxDatosX - MinDatosX) / J + MinDatosX)
        Txt = Format(PosComY, FormEscX)
        DimFuente = FuenteGraf.MeasureString(Txt, Fuente)
        FuenteGraf.DrawLine(PinBlanco, PosBordeIz, CInt(PosBordeIn - (PosComY - MinDatosX) * CostEscalaY), CInt(PosBordeIz - 4), CInt(PosBordeIn - (PosComY - MinDatosX) * CostEscalaY))
        FuenteGraf.DrawString(Txt, Fuente, Pintar, CSng(PosBordeIz - 4 - DimFuente.Width), CSng(PosBordeIn - (PosComY - MinDatosX) * CostEscalaY - (DimFuente.Height / 2)))

    Next I
    
    FuenteGraf.DrawRectangle(PinBlanco, PosBordeIz, PosBordeSu, PosBordeDer - PosBordeIz, PosBordeIn - PosBordeSu)

    PinBlanco.Color = Color.Black
    
    PinBlanco.Width = 2
    FuenteGraf.DrawLine(PinBlanco, PosBordeIz, PosBordeSu, PosBordeIz, PosBordeIn)
    FuenteGraf.DrawLine(PinBlanco, PosBordeIz, PosBordeIn, PosBordeDer, PosBordeIn)

    Txt = NomEjeX
    DimFuente = FuenteGraf.MeasureString(Txt, Fuente)
    Pintar.Color = Color.Black
    FuenteGraf.DrawString(Txt, Fuente, Pintar, CSng((PosBordeDer - PosBordeIz - DimFuente.Width) / 2 + PosBordeIz), CSng(Destino.Height - 2 * DimFuente.Height))

    Txt = NomEjeY
    DimFuente = FuenteGraf.MeasureString(Txt, Fuente)
    Pintar.Color = Color.Black

    ' Translating and then rotating by −90° makes the left-axis name read from bottom to top,
    ' centred on the plot height.
    FuenteGraf.TranslateTransform(0, CSng((PosBordeIn + PosBordeSu) / 2 + DimFuente.Width / 2))
    FuenteGraf.RotateTransform(-90)
    FuenteGraf.DrawString(Txt, Fuente, Pintar, 0, 0)
    FuenteGraf.ResetTransform()


    Fuente = New Font(Fuente.Name, CSng(Fuente.Size * 1.1), FontStyle.Bold)
    Txt = Titulo
    DimFuente = FuenteGraf.MeasureString(Txt, Fuente)
    Pintar.Color = Color.Black
    FuenteGraf.DrawString(Txt, Fuente, Pintar, CSng((Destino.Width - DimFuente.Width) / 2), 1)

    FuenteGraf.Dispose()
    PinBlanco.Dispose()
    Pintar.Dispose()

    DimFuente = Nothing
    FuenteGraf = Nothing
    PinBlanco = Nothing
    Pintar = Nothing

    Try
        GC.WaitForPendingFinalizers()
        GC.Collect()
    Catch

    End Try

    Try
        GC.WaitForPendingFinalizers()
        GC.Collect()
    Catch

    End Try

    Return True

End Function

#End Region

 
 
 
End Module
