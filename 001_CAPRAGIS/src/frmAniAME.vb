' Renders each combination of scenario, intensity and moment held in CombGraf on the main form's
' map, saving each picture as a numbered temporary file, then plays those files back as frames.
' Play renders only on its first run, guarded by BAND, and then starts the timer. Every navigation
' button moves ConAct and calls btAniSig_Click, which loads that frame and sets the button states.
' Renderizando and CierrePendiente let a close that arrives mid-render wait until the loop ends.
Imports SAIG
Imports SAIG.SAIGView
Imports SAIG.SaigFunctions
Imports SAIG.ModIO
Public Class frmAniAME
    ''' <summary>
    ''' Rows 0, 1 and 2 hold scenario, intensity and moment indexes, and each column is one frame;
    ''' it must be filled before play.
    ''' </summary>
    Public CombGraf(,) As Integer
    ''' <summary>
    ''' Index of the frame on screen, which matches the number in its temporary file name.
    ''' </summary>
    Private ConAct As Integer = 0
    ''' <summary>
    ''' Index of the last saved frame. For example, five rendered frames leave it at 4.
    ''' </summary>
    Private TotCom As Integer
    ''' <summary>
    ''' Set on the first play, so later plays reuse the saved files instead of rendering again.
    ''' </summary>
    Private BAND As Boolean = False
    ''' <summary>
    ''' Checked before each frame is rendered. The loop resets it to False when it exits on it.
    ''' </summary>
    Private Cancelar As Boolean = False
    Private Renderizando As Boolean = False
    Private CierrePendiente As Boolean = False
    ''' <summary>
    ''' When True, the next Activated event clears it and starts play.
    ''' </summary>
    Public BanAni As Boolean = False
    Private Sub tbVelAniAme_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbVelAniAme.Scroll
        TtMensaje.SetToolTip(tbVelAniAme, tbVelAniAme.Value & " ms")
        tmTieAni.Interval = tbVelAniAme.Value
    End Sub

    Private Sub tmTieAni_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmTieAni.Tick
        btAniSig_Click(Nothing, Nothing)
    End Sub

    Private Sub btAniPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAniPause.Click
        tmTieAni.Enabled = False
        btAniPlay.Enabled = True
        btAniPause.Enabled = False
    End Sub

    Private Sub btAniUlt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAniUlt.Click
        ' Set one short of the last frame because btAniSig_Click adds 1.
        ConAct = TotCom - 1
        btAniSig_Click(Nothing, Nothing)
    End Sub

    Private Sub btAniIni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAniIni.Click
        ' Set to -1 so the increment in btAniSig_Click lands on frame 0.
        ConAct = -1
        btAniSig_Click(Nothing, Nothing)
    End Sub

    Private Sub btAniAtras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAniAtras.Click
        ' Net step of one frame back after btAniSig_Click adds 1. The button is disabled at frame
        ' 0.
        ConAct -= 2
        btAniSig_Click(Nothing, Nothing)
    End Sub

    Private Sub btAniStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAniStop.Click
        Cancelar = True
    End Sub

    Private Sub btAniPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAniPlay.Click
        btAniStop.Enabled = True
        btAniPlay.Enabled = False
        Dim i As Integer
        Dim CualGrilla As Grilla
        If Not BAND Then
            BAND = True
            Dim N As Integer = Grillas.Count
            For i = 0 To N
                If UCase(Grillas.Item(i).Nombre) = UCase(FrmPrin.cbArcAME.Text) Then
                    CualGrilla = Grillas.Item(i)
                    Exit For
                End If
            Next i
            ' With no matching grid there is nothing to render.
            If CualGrilla Is Nothing Then Cancelar = True
            ' Starts at -1 so the first saved frame brings it to 0.
            TotCom = -1
            Renderizando = True
            For i = 0 To UBound(CombGraf, 2)
                If Cancelar Then
                    Cancelar = False
                    Exit For
                End If
                CualGrilla.Escenario = CombGraf(0, i)
                CualGrilla.Intensidad = CombGraf(1, i)
                CualGrilla.Momento = CombGraf(2, i)
                CualGrilla.AplicarCambios()
                FrmPrin.EstimarEscala()
                If Not CualGrilla.Visible Then CualGrilla.Visible = True
                Redibujar(True, False, False, True, True)
                ' The loop index in the name is what btAniSig_Click later rebuilds from ConAct.
                FrmPrin.saigConPLANO.Picture(True).Save(IO.Path.Combine(DIR_APP, "SalGraf" & i & ".tmp"))
                ' Progress before this frame. Frame i=2 of 10 columns gives 2/10, shown as "20.00
                ' %".
                lbMensaje.Text = My.Resources.ModVentanas.AniTxt1 & " " & CStr(i + 1) & " (" & Format((i / (UBound(CombGraf, 2) + 1)), "0.00 % )")
                Retardo(0.05, True)
                TotCom += 1
            Next i
            Renderizando = False
            ' A close requested during rendering is completed here, after the flag is cleared.
            If CierrePendiente Then
                WinLibre()
                Me.Close()
                Exit Sub
            End If
        End If
        tmTieAni.Enabled = True
        btAniPause.Enabled = True
        btAniSig.Enabled = True
        btAniUlt.Enabled = True
        btAniStop.Enabled = False
        WinLibre()
    End Sub

    Private Sub btAniSig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAniSig.Click
        ' Going past TotCom wraps to 0, so the timer loops. With TotCom=4, frame 4 advances to 5
        ' and resets to 0.
        ConAct += 1
        If ConAct > TotCom Then
            btAniUlt.Enabled = False
            btAniSig.Enabled = False
            ConAct = 0
        End If
        If ConAct < TotCom Then
            btAniUlt.Enabled = True
            btAniSig.Enabled = True
        End If
        If ConAct > 0 Then
            btAniIni.Enabled = True
            btAniAtras.Enabled = True
        End If
        If ConAct = 0 Then
            btAniIni.Enabled = False
            btAniAtras.Enabled = False
        End If
        If ConAct = TotCom Then
            btAniUlt.Enabled = False
            btAniSig.Enabled = False
        End If
        ' The frame is only shown if its file exists, because a stopped render saves fewer files.
        If My.Computer.FileSystem.FileExists(DIR_APP & "\SalGraf" & ConAct & ".tmp") Then
            FrmPrin.saigConPLANO.Picture(False) = Image.FromFile(IO.Path.Combine(DIR_APP, "SalGraf" & ConAct & ".tmp"))
            FrmPrin.saigConPLANO.Refresh()
        End If
        ' Adds 1 to the zero-based indexes to show one-based labels.
        lbMensaje.Text = My.Resources.ModVentanas.AniTxt2 & CombGraf(0, ConAct) + 1 & " Int: " & CombGraf(1, ConAct) + 1 & " Mom: " & CombGraf(2, ConAct) + 1
    End Sub

    Private Sub frmAniAME_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If BanAni Then
            BanAni = False
            btAniPlay_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub frmAniAME_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        tmTieAni.Enabled = False
        ' Stops the render loop at its next frame.
        Cancelar = True
        ' Rendering runs further up the call stack, so the close is put off until its loop stops.
        If Renderizando Then
            e.Cancel = True
            CierrePendiente = True
            Return
        End If
        Do While Cancelar = False
            Retardo(0.1, True)
        Loop
    End Sub

    Private Sub frmAniAME_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ci As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Dim UI As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture

        Dim HelpName As String
        ' The first two letters of the culture tag choose the help file. For example, "es-CO"
        ' picks the Spanish file.
        If UCase(Mid(ci.IetfLanguageTag, 1, 2)) = "ES" Then
            HelpName = "CAPRA-GIS.chm"
        Else
            HelpName = "CAPRA-GIS(EN).chm"
        End If
        hpAyuda.HelpNamespace = DIR_APP & "\" & HelpName
    End Sub
End Class
