Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' Tutoring class
''' </summary>
<ComClass("3eb5faf0-6494-414e-904c-eec183f4965f", "3c437a9e-a07a-4b6e-8112-2b945018c7bc", "666b96fd-fd62-4088-a515-10a3efab1890")> _
Public Class Tutoring
    Implements IDisposable

    'These GUIDs provide the COM identity for this class 
    'and its COM interfaces. If you change them, existing 
    'clients will no longer be able to access the class.
    Public Const ClassId As String = "3eb5faf0-6494-414e-904c-eec183f4965f"
    Public Const InterfaceId As String = "3c437a9e-a07a-4b6e-8112-2b945018c7bc"
    Public Const EventsId As String = "666b96fd-fd62-4088-a515-10a3efab1890"

    Public ClasCon As TutorCLASS.COMTools

    ''' <summary>
    ''' Each delegate matches the signature of the method it wraps, so Control.Invoke can run that
    ''' method on the interface thread.
    ''' </summary>
    Public Delegate Sub TmpActiveTabTools(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TmpAddFile(ByVal Arr As String())
    Public Delegate Function TmpCloseFile() As Boolean
    Public Delegate Sub TmpFindControls()
    Public Delegate Sub TmpOpenFile(ByVal Nom As String)

    ''' <summary>
    ''' Creates a new object
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Every method here dereferences FrmPrin, so the object cannot exist before the main
        ' window does.
        If IsNothing(FrmPrin) Then Throw New Exception("No es posible crear el objecto sin CAPRA-GIS iniciado.")
        ' TutorOBJ holds only one instance, and each new Tutoring replaces the previous one.
        TutorOBJ = Me
        ClasCon = New TutorCLASS.COMTools(Me)
    End Sub

    ''' <summary>
    ''' Disposing of the object
    ''' </summary>
    Protected Overloads Sub Dispose()
        Try
            ' Any exception from ClasCon.Dispose is ignored so that GC.SuppressFinalize always
            ' runs.
            Call ClasCon.Dispose()
        Catch ex As Exception

        End Try
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Disposing class
    ''' </summary>
    ''' <remarks>Do not make this method Overridable (virtual in VB6) </remarks>
    Private Overloads Sub IDisposableDispose() Implements IDisposable.Dispose
        ' COM and IDisposable callers reach the protected Dispose through this method.
        Call Me.Dispose()
    End Sub

    ''' <summary>
    ''' to open a new project or a saved view or an existent database
    ''' </summary>
    ''' <param name="FileName">Give the file name, this can be one of .MDB (solo BD), .CGZ, .BGZ, .EGZ, .AGZ, and .GIZ</param>
    ''' <returns><b>True</b> if opens the file, <b>False</b> if no</returns>
    Public Function OpenFile(ByVal FileName As String) As Boolean
        ' When the path does not exist as given, only its file name is looked for in each
        ' SAIGView.DirBusqueda directory. The loop does not stop at a match, so if the name is in
        ' directories 0 and 2, the one in directory 2 is used.
        If My.Computer.FileSystem.FileExists(FileName) = False Then
            Dim i As Int32
            For i = 0 To SAIG.SAIGView.DirBusqueda.Count() - 1
                If My.Computer.FileSystem.FileExists(SAIG.SAIGView.DirBusqueda(i) & "\" & NombreFILE(FileName)) Then FileName = SAIG.SAIGView.DirBusqueda(i) & "\" & NombreFILE(FileName)
            Next
            If My.Computer.FileSystem.FileExists(FileName) = False Then
                Return False
            End If
        End If

        ' Pending window messages are pumped on the calling thread before the project is opened.
        System.Windows.Forms.Application.DoEvents()
        ' Control.Invoke blocks the calling thread until AbrirPROYECTO has finished on the
        ' interface thread.
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpOpenFile(AddressOf FrmPrin.AbrirPROYECTO)
            Call FrmPrin.Invoke(d, FileName)
            Return True
        Else
            Call FrmPrin.AbrirPROYECTO(FileName)
            Return True
        End If
    End Function

    ''' <summary>
    ''' To close a project
    ''' </summary>
    ''' <returns><b>true</b> if the file has closed, in other case <b>false</b></returns>
    Public Function CloseFile() As Boolean
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpCloseFile(AddressOf FrmPrin.CerrarPROYECTO)
            ' Invoke returns Object. Under Option Strict Off it is converted to Boolean at run
            ' time.
            Return FrmPrin.Invoke(d)
        Else
            Return FrmPrin.CerrarPROYECTO
        End If
    End Function

    ''' <summary>
    ''' To add one file to the Project; the file can be a Database (.mdb), Vectorial Layer (.amz or .agz), Raster Layer (.img, .gpg or optionally all the files of DataBase CAPRA), DEM (.gis or .giz) or historical catalogue (.acz, collection of historical events stored as ASCII in the format of CAPRA).
    ''' </summary>
    ''' <param name="FileName">Give the file name (full path), this file can be a database (.mdb), shape file (.amz), Tin file (.gis or .giz), image (.img, .gpg) or Database of CAPRA Platform (select the Dir)</param>
    ''' <returns><b>true</b> if the file was added, in other case <b>false</b></returns>
    Public Function AddFile(ByVal FileName As String) As Boolean
        ' Unlike OpenFile, no search directories are tried, so a full path is needed.
        If My.Computer.FileSystem.FileExists(FileName) = False Then
            Return False
        End If
        ' LoadFiles takes an array, so the single name is wrapped in a one-element array.
        Dim Arr(0) As String : Arr(0) = FileName

        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpAddFile(AddressOf FrmPrin.LoadFiles)
            Call FrmPrin.Invoke(d, Arr)
            Return True
        Else
            Call FrmPrin.LoadFiles(Arr)
            Return True
        End If
    End Function

#Region "Macro Recording"
    ''' <summary>
    ''' Makes the animation of any control of the system
    ''' </summary>
    ''' <param name="WinClassNAME">Give the class of Window or Class of form where the control is. For principal windows use <b>frmPrincipal.Name</b></param>
    ''' <param name="Name">Give the name of control to be animated</param>
    ''' <returns><b>True</b> if the control exists, in other case <b>false</b></returns>
    ''' <remarks>This function can be used to activate tools by the class name of control, example:
    ''' <code>
    ''' If AnimeControl(frmPrincipal.Name,"tsbEND") Then Call SimulateClick
    ''' </code>
    ''' </remarks>
    Public Function AnimateControl(ByVal WinClassNAME As String, ByVal Name As Object()) As Boolean
        Dim Anim As New TutorCLASS.AnimeOBJs, i As Int32
        For i = 0 To Name.Length - 1
            Anim.AddControl(CStr(Name(i)))
        Next
        ' Window names are compared case-insensitively. The main window is checked first, then the
        ' owned forms, and the first match wins.
        If UCase(WinClassNAME) = UCase(FrmPrin.Name) Then
            Anim.Ventana = FrmPrin
        Else
            For i = 0 To FrmPrin.OwnedForms.Count - 1
                If UCase(WinClassNAME) = UCase(FrmPrin.OwnedForms(i).Name) Then
                    Anim.Ventana = FrmPrin.OwnedForms(i)
                    GoTo Sale
                End If
            Next
        End If
Sale:
        ' No window matched WinClassNAME. An empty Name array is allowed and simply adds no
        ' controls.
        If IsNothing(Anim.Ventana) Then
            Return False
        End If
        System.Windows.Forms.Application.DoEvents()
        ' InvokeRequired is checked on the window that was found, not on FrmPrin.
        If Anim.Ventana.InvokeRequired Then
            Dim d As New TmpFindControls(AddressOf Anim.FindControls)
            Call Anim.Ventana.Invoke(d)
            Return True
        Else
            Call Anim.FindControls()
            Return True
        End If
    End Function

    ''' <summary>
    ''' to active the principal tab of tools given, in case that exists the tab
    ''' </summary>
    ''' <param name="IntTAB">Give the tab index that must be activated</param>
    ''' <remarks>This function is a macro recording, example:
    ''' <code>
    ''' Call ActiveTabTools(2)
    ''' </code>
    ''' </remarks>
    Public Sub ActiveTabTools(ByVal IntTAB As Int32)
        ' Nothing is done when ConAct already equals IntTAB, so the click handler is not run again
        ' for the open tab.
        If FrmPrin.ConAct <> IntTAB Then
            System.Windows.Forms.Application.DoEvents()
            If FrmPrin.InvokeRequired Then
                Dim d As New TmpActiveTabTools(AddressOf FrmPrin.btnConSIG_Click)
                ' The tab index goes to btnConSIG_Click as the sender, converted to a string, and
                ' e is Nothing.
                Call FrmPrin.Invoke(d, CStr(IntTAB), Nothing)
            Else
                Call FrmPrin.btnConSIG_Click(CStr(IntTAB), Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' to show the edition window
    ''' </summary>
    Public Delegate Sub TmpShowEditionWIN(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' to show the edition window
    ''' </summary>
    ''' <remarks>
    '''     This function is a macro recording, example:
    ''' <code>
    ''' Call ShowEditionWIN()
    ''' </code></remarks>
    Public Sub ShowEditionWIN()
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            ' These click handlers receive Nothing for both sender and e, so they must not rely on
            ' either.
            Dim d As New TmpShowEditionWIN(AddressOf FrmPrin.btConProp_Click)
            Call FrmPrin.Invoke(d, Nothing, Nothing)
        Else
            Call FrmPrin.btConProp_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' to show the begin window
    ''' </summary>
    Public Delegate Sub TmpShowBeginWIN(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' to show the begin window
    ''' </summary>
    Public Sub ShowBeginWIN()
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpShowBeginWIN(AddressOf FrmPrin.tsbNuevoProy_Click)
            Call FrmPrin.Invoke(d, Nothing, Nothing)
        Else
            Call FrmPrin.tsbNuevoProy_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' to show the calculation window
    ''' </summary>
    Public Delegate Sub TmpShowCalculationWIN(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' to show the calculation window
    ''' </summary>
    Public Sub ShowCalculationWIN()
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpShowCalculationWIN(AddressOf FrmPrin.btAsisCAL_Click)
            Call FrmPrin.Invoke(d, Nothing, Nothing)
        Else
            Call FrmPrin.btAsisCAL_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' to show the principal window
    ''' </summary>
    Public Delegate Sub TmpShowPrincipalWIN()
    ''' <summary>
    ''' to show the principal window
    ''' </summary>
    Public Sub ShowPrincipalWIN()
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpShowPrincipalWIN(AddressOf FrmPrin.Activate)
            Call FrmPrin.Invoke(d)
        Else
            Call FrmPrin.Activate()
        End If
    End Sub
    ''' <summary>
    ''' to close the window given
    ''' </summary>
    ''' <param name="Nombre">Give the Window Class to be closed</param>
    ''' <remarks>This function is a macro recording, example:
    '''     <code>
    ''' Call CloseWIN(frmProyecto.Name)
    ''' </code>
    ''' </remarks>
    Public Delegate Function TmpTmpCloseWIN(ByVal Nombre As String) As Boolean
    Public Function CloseWIN(ByVal Nombre As String) As Boolean
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpTmpCloseWIN(AddressOf TmpCloseWIN)
            Return FrmPrin.Invoke(d, Nombre)
        Else
            Return TmpCloseWIN(Nombre)
        End If
    End Function
    ''' <summary>
    ''' Only forms owned by FrmPrin are searched, so the main window itself is never closed here.
    ''' Only the first form whose name matches, ignoring case, is closed.
    ''' </summary>
    Private Function TmpCloseWIN(ByVal Nombre As String) As Boolean
        Dim i As Int32
        For i = 0 To FrmPrin.OwnedForms.Count - 1
            If UCase(FrmPrin.OwnedForms(i).Name) = UCase(Nombre) Then
                FrmPrin.OwnedForms(i).Close()
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' to zoom to a vectorial objecto enabled, it is to say, an opened layer, DEM, or any internal vectorial object
    ''' </summary>
    ''' <param name="NameObj">Give the Name (TAG) of the object to be zoomed.</param>
    ''' <returns><b>true</b> if operation was completed in other case <b>false</b></returns>
    ''' <remarks>This function is a macro recording, example:
    ''' <code>
    ''' &lt;Creating Objects&gt;
    ''' If CAPRAGIS.Tutoring(TutoringID).OpenFile("c:\Projects\CAPRA\Project.CGZ") = False Then Return
    ''' If NOT CallObj.AddFile("c:\Projects\CAPRA\CAPRADB.mdb") = False Return
    ''' 
    ''' &lt;Calling function &gt;
    ''' If CAPRAGIS.Tutoring(TutoringID).ZoomOBJ(frmPrin.tvView.Nodes(0).Child(0)) = 0 Then Return
    ''' </code>
    ''' </remarks>
    Public Delegate Function TmpTmpZoomOBJ(ByVal NameObj As String) As Boolean
    Public Function ZoomOBJ(ByVal NameObj As String) As Boolean
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpTmpZoomOBJ(AddressOf TmpZoomOBJ)
            Return FrmPrin.Invoke(d, NameObj)
        Else
            Return TmpZoomOBJ(NameObj)
        End If
    End Function

    Private Function TmpZoomOBJ(ByVal NameObj As String) As Boolean
        ' Capas is tried first by name. Only when it gives Nothing is NameObj read as a grid
        ' index. A name that is neither a layer nor numeric gives False.
        Dim dato As Object = SAIG.SAIGView.Capas(NameObj)
        If IsNothing(dato) AndAlso IsNumeric(NameObj) Then dato = SAIG.SAIGView.Grillas(CInt(NameObj))
        If IsNothing(dato) Then
            Return False
        End If
        ' dato is late bound under Option Strict Off, so whatever is found must expose LMinX,
        ' LMinY, LMaxX and LMaxY at run time. CentrarVentana takes origin, width and height, so
        ' LMinX 100 and LMaxX 350 give a width of 250.
        Call SAIG.SAIGView.CentrarVentana(dato.LMinX, dato.LMinY, (dato.LMaxX - dato.LMinX), (dato.LMaxY - dato.LMinY))
        ' The map is redrawn so the new extent shows before the call returns.
        SAIG.SAIGView.Redibujar(True, True, True, True, True)
        Return True
    End Function

    ''' <summary>
    ''' to  zoom to the coordinates given in map window in Pixel
    ''' </summary>
    ''' <param name="P1X">Give the X of the first point (Left Up Corner X) already in Pixel</param>
    ''' <param name="P1Y">Give the Y of the first point (Left Up Corner Y) already in Pixel</param>
    ''' <param name="P2X">Give the X of the second point (Right Down Corner X) already in Pixel</param>
    ''' <param name="P2Y">Give the Y of the second point (Right Down Corner Y) already in Pixel</param>
    ''' <returns><b>true</b> if operation was completed in other case <b>false</b></returns>
    ''' <remarks>This function is a macro recording, example:
    ''' <code>
    ''' &lt;Creating Objects&gt;
    ''' If CAPRAGIS.Tutoring(TutoringID).OpenFile("c:\Projects\CAPRA\Project.CGZ") = False Then Return
    ''' If NOT CallObj.AddFile("c:\Projects\CAPRA\CAPRADB.mdb") = False Return
    ''' 
    ''' &lt;Calling function &gt;
    ''' If CAPRAGIS.Tutoring(TutoringID).ZoomWin(default.X, default.Y, default.X*2, default.Y*2) = False Then Return
    ''' </code>
    ''' </remarks>
    Public Delegate Function TmpTmpZoomWin(ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single) As Boolean
    Public Function ZoomWin(ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single) As Boolean
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpTmpZoomWin(AddressOf TmpZoomWin)
            Return FrmPrin.Invoke(d, P1X, P1Y, P2X, P2Y)
        Else
            Return TmpZoomWin(P1X, P1Y, P2X, P2Y)
        End If
    End Function

    Private Function TmpZoomWin(ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single) As Boolean
        Dim AreAct As New RectangleF, P1 As New PointF, P2 As New PointF
        P1.X = P1X
        P1.Y = P1Y
        P2.X = P2X
        P2.Y = P2Y
        ' Any two opposite corners are accepted and put in order. P1 (300, 50) and P2 (100, 200)
        ' give X 100, Y 50, width 200 and height 150. Equal coordinates give a zero width or
        ' height, and the result is still True.
        If P1.X < P2.X Then AreAct.X = P1.X Else AreAct.X = P2.X
        If P1.Y < P2.Y Then AreAct.Y = P1.Y Else AreAct.Y = P2.Y
        AreAct.Width = Math.Abs(P1.X - P2.X)
        AreAct.Height = Math.Abs(P1.Y - P2.Y)
        ' CentrarVentana receives pixel values as given, with no conversion to map units.
        SAIG.SAIGView.CentrarVentana(AreAct.X, AreAct.Y, AreAct.Width, AreAct.Height)
        SAIG.SAIGView.Redibujar(True, True, True, True, True)
        Return True
    End Function

    ''' <summary>
    ''' to  edit special vectorial object like table, layer attributes or database
    ''' </summary>
    ''' <param name="NameObj">Give the Name (TAG) of the object to be edited.</param>
    ''' <returns><b>true</b> if operation was completed in other case <b>false</b></returns>
    ''' <remarks>This function is a macro recording, example:
    ''' <code>
    ''' &lt;Creating Objects&gt;
    ''' If CAPRAGIS.Tutoring(TutoringID).OpenFile("c:\Projects\CAPRA\Project.CGZ") = False Then Return
    ''' If NOT CallObj.AddFile("c:\Projects\CAPRA\CAPRADB.mdb") = False Return
    ''' 
    ''' &lt;Calling function &gt;
    ''' If CAPRAGIS.Tutoring(TutoringID).EditOBJ(frmPrin.tvView.Nodes(0).Child(0)) = 0 Then Return
    ''' </code>
    ''' </remarks>
    Public Delegate Function TmpTmpEditOBJ(ByVal NameObj As String) As Boolean
    Public Function EditOBJ(ByVal NameObj As String) As Boolean
        System.Windows.Forms.Application.DoEvents()
        If FrmPrin.InvokeRequired Then
            Dim d As New TmpTmpEditOBJ(AddressOf TmpEditOBJ)
            Return FrmPrin.Invoke(d, NameObj)
        Else
            Return TmpEditOBJ(NameObj)
        End If
    End Function

    Private Function TmpEditOBJ(ByVal NameObj As String) As Boolean
        Dim dato As Object
        dato = SAIG.SAIGView.Capas(NameObj)
        If IsNothing(dato) AndAlso IsNumeric(NameObj) Then dato = SAIG.SAIGView.Grillas(CInt(NameObj))

        If IsNothing(dato) Then
            Return False
        End If

        ' This only selects the object and enables btConProp. Opening the window is left to
        ' ShowEditionWIN, which calls btConProp_Click.
        FrmPrin.ObjEdit = dato
        FrmPrin.btConProp.Enabled = True
        Return True
    End Function

#End Region

End Class
