' Runs a CAPRA risk calculation for the project in FileCpr and shows its progress, then ends the
' application. The IniCAL timer tick reads the project, checks the exposure files and calls
' ComputeRisk, which raises Cpr's events while it runs. Those handlers store per-level percentages
' in the PorEXP, PorAME and PorESC fields and use BandACT to turn record-level updates on or off.
' The handlers and EvenAct refresh the two progress bars and the elapsed and remaining time
' labels. After the results are written, any errors go to a ".err" file beside the project and the
' process ends with End.
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports WELTEZO.Capra
Imports WELTEZO.LossFunctions
Imports WELTEZO.FileTypes
Imports System.Windows.Forms

Public Class frmRunCAPRA

    Public FileCpr As String

#Region "Eventos propios del evento Run"

    Private WithEvents Cpr As ClaseProyectoCapra

    Public Const ParBus As Single = 0.5


    'Eventos para controlar el progreso del cálculo de la estimación del riesgo
    Private Sub Cpr_Mensaje(ByVal Texto As String) Handles Cpr.Mensaje
        lbMensaje.Text = Texto
    End Sub
    ''' <summary>
    ''' A new exposure file restarts the threat and scenario shares, and clearing BandACT lets
    ''' record-reading progress drive pbProgreso2 again.
    ''' </summary>
    Private Sub Cpr_TerminoProcesarExposicion(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoProcesarExposicion
        PorEXP = AvanceEnPorcentaje : BandACT = False : PorAME = 0 : PorESC = 0
        ActualProgTotal(PorEXP)
    End Sub

    Private Sub Cpr_TerminoAmenaza(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoAmenaza
        PorAME = AvanceEnPorcentaje : PorESC = 0
        ActualProgTotal(PorAME)
    End Sub

    Private Sub Cpr_TerminoEscenario(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoEscenario
        PorESC = AvanceEnPorcentaje
        ActualAvance(AvanceEnPorcentaje)
        ActualProgTotal(PorESC)
        BandACT = True
    End Sub

    Private Sub Cpr_TerminoLeerRegistro(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoLeerRegistro
        Static NumCIC As Byte = 0
        ' NumCIC persists across calls and counts reads that reach 100% while BandACT is False.
        ' After the second one, BandACT is set, and pbProgreso2 stops following record reads until
        ' the next exposure resets it.
        If Not BandACT And AvanceEnPorcentaje = 100 Then NumCIC += 1
        If NumCIC = 2 Then NumCIC = 0 : BandACT = True
        If Not BandACT Then
            ActualAvance(AvanceEnPorcentaje)
        End If
    End Sub

    Private Sub Cpr_TerminoEscribirRegistroRiesgo(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoEscribirRegistroRiesgo
        ActualAvance(AvanceEnPorcentaje)
    End Sub

    Private Sub ActualAvance(ByVal Avance As Single)
        If Avance > 100 Then Avance = 100
        Me.pbProgreso2.Value = Avance
        EvenAct()
    End Sub


    Private Sub ActualProgTotal(ByVal Avance As Single)
        If Avance > 100 Then Avance = 100
        ' The scenario share is scaled by the threat count and the threat share by the exposure
        ' count. For example, PorESC=50, TotAME=2, PorAME=20, TotEXP=4 and PorEXP=10 give
        ' (25+20)/4+10 = 21.25, which Fix truncates to 21.
        Dim AvanceTotal As Double = (PorESC / TotAME + PorAME) / TotEXP + PorEXP
        If AvanceTotal > 100 Then AvanceTotal = 100
        Me.pbProgreso1.Value = Fix(AvanceTotal)
        EvenAct()
    End Sub

    ''' <summary>
    ''' TNuevo holds the calculation start time and is the base for every elapsed-time figure in
    ''' EvenAct.
    ''' </summary>
    Private TNuevo As Date
    Private TotEXP, TotAME, TotESC As Integer
    Private PorEXP, PorAME, PorESC As Single
    Private BandACT As Boolean
    Private FinalCalc As Boolean = False

#End Region

    ''' <summary>
    ''' The timer fires once to start the run and then disables itself. Every exit path ends the
    ''' whole process with End, so the form never returns to a caller.
    ''' </summary>
    Private Sub IniCAL_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IniCAL.Tick
        Dim ArcErr As String
        Dim IndArcErr As Integer
        Dim msj As String
        Dim J As Integer

        Me.IniCAL.Enabled = False
        If Not My.Computer.FileSystem.FileExists(Me.FileCpr) Then
            MsgBox(FormatStr(My.Resources.ModVentanas.VenRunCAP1, 50), MsgBoxStyle.Critical)
            End
        End If

        Try
            System.GC.WaitForPendingFinalizers()
            System.GC.Collect()
        Catch
        End Try

        SystemCAPRA.SysCAPRA.VerSystemTest()

        TNuevo = (Now)
        Cpr = New ClaseProyectoCapra
        Dim marchivos() As String
        Try
            ' Lee returns a list of file names, and more than one entry is treated below as a
            ' project that cannot be run.
            marchivos = Cpr.Lee(FileCpr)
        Catch ex As Exception
            MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt10 & vbNewLine & ex.Message, 50), MsgBoxStyle.Information + MsgBoxStyle.SystemModal)
            End
        End Try

        If marchivos.Length > 1 Then
            msj = My.Resources.ModVentanas.ConPlayTxt6
            For J = 0 To marchivos.Length - 1
                msj = msj + vbCrLf + marchivos(J)
            Next
            MsgBox(FormatStr(msj, 100), MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)
            End
        End If

        TotAME = Cpr.NumTemporalidades
        TotEXP = Cpr.NumArchivosExpo
        PorEXP = 0 : PorAME = 0 : PorESC = 0

        Me.lbFecIni.Text = UCase(Format(TNuevo, "dd/MM/yy hh:mm:ss tt"))
        Me.lbTieTot.Text = Timer2Str(0)
        Me.lbTieAct.Text = Timer2Str(0)

        'Pruba para abrir los archivos de exposición
        For J = 1 To Cpr.NumArchivosExpo
            ' Each exposure file, numbered from 1, is passed to SystemTest before the calculation
            ' starts.
            SystemCAPRA.SysCAPRA.SystemTest(Cpr.Exposicion(J), 0)
        Next

        Me.Visible = True
        Me.TopMost = True
        ' ComputeRisk runs on the UI thread, so the event handlers above fire synchronously during
        ' this call. Their DoEvents calls are what keep the form repainting.
        Dim SERR As ArrayList = Cpr.ComputeRisk(0.5, 0, "")

        ' ArcErr first holds the root name that the result files are written under. It is reused
        ' later for the error-file path.
        ArcErr = NombreRAIZ(FileCpr)
        Me.lbMensaje.Text = My.Resources.ModVentanas.VenRunCAP2
        System.Windows.Forms.Application.DoEvents()

        Cpr.ResultadosRiesgo.EscribeResultados(ArcErr, ClaseDePerdida.Total, True)
        Cpr.ResultadosRiesgo.EscribeResultados(ArcErr, ClaseDePerdida.Humana, True)
        Me.lbTieAct.Text = Timer2Str(0)

        ' Setting this flag stops FormClosing from asking for confirmation once the results are on
        ' disk.
        FinalCalc = True

        Try
            If SERR.Count > 1 Then
                IndArcErr = FreeFile()
                ' The last three characters of the project path are replaced, so "proyecto.cpr"
                ' becomes "proyecto.err".
                ArcErr = Mid(FileCpr, 1, Len(FileCpr) - 3) + "err"
                FileOpen(IndArcErr, ArcErr, OpenMode.Output)
                PrintLine(IndArcErr, My.Resources.ModVentanas.ConPlayTxt8)
                For J = 0 To SERR.Count - 1
                    PrintLine(IndArcErr, SERR.Item(J))
                Next
                FileClose(IndArcErr)
                MsgBox(FormatStr(My.Resources.ModVentanas.VenRunCAP3 & ArcErr & "].", 50), MsgBoxStyle.Critical)
            End If
        Catch
        End Try
        End

    End Sub


#Region "Verificar que todo marcha bien"


    Private Sub frmRunCAPRA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Verificar si el formulario pasa para el formulario principal 
        If Not FinalCalc Then
            If MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt21, 50), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                End
            Else
                e.Cancel = True
            End If
        End If
    End Sub


#End Region

    Public Sub EvenAct()
        Static TimNow As Single = DateAndTime.Timer, timpus As Single = 0, nn As Integer = 1
        Dim tiem As Single, Cont As Single
        ' Work is skipped unless at least one second has passed since the last refresh, so
        ' frequent progress events stay cheap.
        If CSng(Math.Abs(DateAndTime.Timer - TimNow)) >= 1 Then
            ' The OADate difference is in days, so the three multiplications turn it into seconds.
            tiem = Now.ToOADate() - TNuevo.ToOADate
            tiem = tiem * 24
            tiem = tiem * 60
            tiem = tiem * 60
            lbTieTot.Text = Timer2Str(tiem)
            If Me.pbProgreso1.Value <> 0 Then
                ' The remaining time is projected from seconds per percent. For example, 60 s at
                ' 20% gives 3 × (101−20) = 243 s, and estimates are summed in timpus.
                Cont = tiem / Me.pbProgreso1.Value
                Cont = Cont * (101 - Me.pbProgreso1.Value)
                timpus += Cont
            End If
            ' The displayed remaining time is the accumulated estimate divided by nn, which
            ' smooths jumps between single samples.
            If nn >= 5 Then
                Cont = timpus / nn
                lbTieAct.Text = Timer2Str(Cont)
                nn = 1
                timpus = 0
            End If
            TimNow = DateAndTime.Timer
            Application.DoEvents()
            nn += 1
        End If
    End Sub


    Private Sub frmRunCAPRA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '       NOMBRE DE LA AYUDA

        Dim LenguajeCultura As System.Threading.Thread = System.Threading.Thread.CurrentThread
        Dim CultActual As System.Globalization.CultureInfo
        CultActual = LenguajeCultura.CurrentCulture
        Dim CultActualUI As System.Globalization.CultureInfo
        CultActualUI = LenguajeCultura.CurrentUICulture

        Dim NombreAyuda As String
        ' Only cultures whose IETF tag starts with "es" get the Spanish help file, and every other
        ' culture gets the English one.
        If Not UCase(Mid(LenguajeCultura.CurrentCulture.IetfLanguageTag, 1, 2)) = "ES" Then
            NombreAyuda = "CAPRA-GIS(EN).chm"
        Else
            NombreAyuda = "CAPRA-GIS.chm"
        End If
        hpAyuda.HelpNamespace = DIR_APP + "\" + NombreAyuda

    End Sub
End Class
