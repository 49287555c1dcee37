Imports System
Imports System.Globalization
Imports System.Threading

Public Class frmVenHerr

    ''' <summary>
    ''' When True, closing skips putting the panel back.
    ''' </summary>
    Public OmitirCLOSE As Boolean = False

    ''' <summary>
    ''' The close itself is never cancelled. Only the panel is moved back to the main window.
    ''' </summary>
    Private Sub frmVenHerr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Procedimiento que al cerrar esta ventana
        'recoloca el Contenedor al fondo de la ventana principal

        'Referencia al Contenedor que hay
        Dim Contenedor As Panel
        Dim TamañoSele As DockStyle

        If Not OmitirCLOSE Then
            'Agrupar los dos procedimiento, Evento vs Osea
            Static Deja_de_Escuc As Boolean = False
            ' This flag is kept per instance and blocks re-entry while the panel is being moved.
            ' Moving and hiding it can trigger events that come back here.
            If Not Deja_de_Escuc Then
                Deja_de_Escuc = True
                ' Tag must hold one of these four panel names. Any other value leaves Contenedor
                ' as Nothing, and the reparenting below then fails.
                If Me.Tag = "pnGruHer" Then
                    'Procedimiento Para las gráficas 
                    Contenedor = FrmPrin.pnGruHer
                    TamañoSele = Contenedor.Dock
                ElseIf Me.Tag = "pnExpDat" Then
                    'Procedimiento para Exportar Datos
                    Contenedor = FrmPrin.pnExpDat
                    TamañoSele = Contenedor.Dock
                ElseIf Me.Tag = "pnGridDat" Then
                    'Procedimiento para la visualizacion de grid 
                    Contenedor = FrmPrin.pnGridDat
                    ' The grid panel always returns docked at the bottom; the others keep their
                    ' own dock.
                    TamañoSele = DockStyle.Bottom
                ElseIf Me.Tag = "pnAsisCALC" Then
                    Contenedor = FrmPrin.pnAsisCALC
                    TamañoSele = Contenedor.Dock
                End If
                ' The form is hidden before its panel is moved away.
                Me.Visible = False
                Contenedor.Parent = FrmPrin.tscContFONDO.ContentPanel
                Contenedor.Dock = TamañoSele
                Contenedor.BorderStyle = BorderStyle.Fixed3D
                'Parte de Configuración
                Deja_de_Escuc = False
                ' Runs whichever panel was returned.
                FrmPrin.pnGruHer.SendToBack()
            End If
        End If
    End Sub

    Private Sub frmVenHerr_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Procedimiento que indica cuando se cargo esta ventana


        'Detectar el Idioma del Sistema
        Dim miSubProcesoActual As Thread = Thread.CurrentThread

        'miSubProcesoActual, está establecido 
        ' en la referencia al thread actual.
        Dim miCultura As CultureInfo = miSubProcesoActual.CurrentCulture
        'Obtener la configuracion regional actual.
        Dim miUICultura As CultureInfo = miSubProcesoActual.CurrentUICulture

        Dim dirCHM As String

        'Obtener la cultura definida en el sistema
        If UCase(Mid(miSubProcesoActual.CurrentCulture.IetfLanguageTag, 1, 2)) = "ES" Then
            ' Uses the first two letters of the regional culture, not the UI culture. Any Spanish
            ' locale gets the Spanish help; every other locale gets the English one.
            dirCHM = "CAPRA-GIS.chm"
        Else
            dirCHM = "CAPRA-GIS(EN).chm"
        End If

        ' The help file is expected in the application folder.
        Me.hpAyuda.HelpNamespace = DIR_APP + "\" + dirCHM

    End Sub
End Class
