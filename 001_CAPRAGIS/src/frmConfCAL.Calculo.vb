Imports WELTEZO.SiteEffects
Imports System.Threading
Imports WELTEZO.Capra.Sistema
Imports WELTEZO.LossFunctions
Imports WELTEZO.HazardGrid
Imports WELTEZO.GDALVB8
Imports SAIG
Imports SystemCAPRA
Imports WELTEZO.WindowsLib
Imports WELTEZO.Capra.Exposition
Imports FormatDBF
Imports Crisis
Imports WELTEZO

Imports WELTEZO.Capra.Herramientas

Imports CRBID = CAPRAGIS.DelegadosCallBacks.DelegadoIDiag
Imports CRBI3 = CAPRAGIS.DelegadosCallBacks.DelegadoI3
Imports CRBI2S = CAPRAGIS.DelegadosCallBacks.DelegadoI2S
Imports CRBFID = CAPRAGIS.DelegadosCallBacks.DelegadoFiDiag
Imports CRBF = CAPRAGIS.DelegadosCallBacks.DelegadoF

Partial Public Class frmConfCAL
    Inherits Form

#Region "Manejo Ejecucion CALCULO"
    Private Sub ProsCALCULO()
        Dim ArchivosResultado As ArrayList
        Dim Tablas() As String
        Dim i As Integer
        Dim j As Integer
        Dim [ME] As MallaEfectosSitioSismo
        Dim BanError As Boolean = False
        Dim ArchEntrada As String = ArchSAL

10:         Do
20:             CALCAPRA = 0
30:             TNuevo = Now
40:             Try
50:                 Tablas = Cpr.Lee(ArchSAL)
60:                 If Tablas.Length > 1 Then
70:                     EscribirLog(My.Resources.ModVentanas.ConPlayTxt5)
80:                     ArchSAL = My.Resources.ModVentanas.ConPlayTxt6
90:                     For i = 0 To Tablas.Length - 1
100:                        ArchSAL = ArchSAL & vbNewLine & Tablas(i)
110:                        EscribirLog(Tablas(i))
120:                    Next
130:                    MsgBox(FormatStr(ArchSAL, 100), MsgBoxStyle.Critical Or vbOKOnly Or MsgBoxStyle.SystemModal)
140:                    CALCAPRA = -1
150:                    EscribirLog("")
160:                    Exit Do
170:                End If

180:                TotAME = Cpr.Peligro.Length - 1
190:                For i = 1 To Cpr.Peligro.Length - 1
200:                    CType(Cpr.Peligro(i), WELTEZO.HazardGrid.IAMEGeneral).Active = True
210:                Next

220:                If ModPrincipal.Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo Then
230:                    TotAME = ModPrincipal.Proyecto.NumEven + 1
240:                Else
250:                    TotAME = 1
260:                End If

270:                TotEXP = Cpr.ExpoActiva.Length - 1
280:                For i = 1 To Cpr.ExpoActiva.Length - 1
290:                    Cpr.ExpoActiva(i) = True
300:                Next
310:                ModPrincipal.Proyecto.Totalcálculo = 0
320:                PorEXP = 0 : PorAME = 0 : PorESC = 0 : BandACT = False
330:                For i = 0 To ModPrincipal.Proyecto.EfecSitio.Length - 1
340:                    [ME] = New MallaEfectosSitioSismo
350:                    [ME].OpenRead(ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.EfecSitio(i)))
360:                    Cpr.AddMicroZonaSismo([ME])
370:                Next
380:                If My.Computer.FileSystem.FileExists(ModPrincipal.Proyecto.MascaraCAL) Then
390:                    Cpr.SetNombrePoligonoReductor(ModPrincipal.Proyecto.MascaraCAL)
400:                End If

                '-------------- Llamado a la Librería de Cálculo ---------
410:                Dim ArchR As String = ""
420:                If cbRepSegPredio.Checked Or cbRepSegEsc.Checked Then
431:                    ArchR = cbRepSegEsc.Checked & "*" & My.Computer.FileSystem.GetParentPath(ArchSAL)
440:                End If

                '------- Revisar el reporte terminacion        
450:                If ModPrincipal.Proyecto.MultiRiesgo >= 0 Then
470:                    ArchivosResultado = Cpr.ComputeRisk(0.5, ModPrincipal.Proyecto.MultiRiesgo + 1, ArchR)
480:                Else
490:                    ArchivosResultado = Cpr.ComputeRisk(0.5, 0, ArchR)
500:                End If

510:                ModPrincipal.Proyecto.Totalcálculo = (Now.ToOADate - TNuevo.ToOADate) * 24 * 60 * 60

520:                ActualMensaje(My.Resources.ModVentanas.ConPlayTxt7)

530:                ErrCAL = False
540:                If ArchivosResultado.Count > 1 Then
550:                    ErrCAL = True
560:                    Dim Farc As Integer = FreeFile()
570:                    ArchSAL = Mid(ModPrincipal.Proyecto.Archivo, 1, Len(ModPrincipal.Proyecto.Archivo) - 3) & "err"
580:                    FileOpen(Farc, ArchSAL, OpenMode.Output)
590:                    PrintLine(Farc, My.Resources.ModVentanas.ConPlayTxt8)
600:                    For i = 0 To ArchivosResultado.Count - 1
610:                        PrintLine(Farc, ArchivosResultado(i))
620:                    Next
630:                    FileClose(Farc)
640:                    EscribirLog(My.Resources.ModVentanas.ConPlayTxt9)
650:                    EscribirLog("")
670:                End If

680:                Call Cpr.ResultadosRiesgo.EscribeResultados(ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo), 2 ^ 0, True)
690:                Call Cpr.ResultadosRiesgo.EscribeResultados(ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo), 2 ^ 0 Or 2 ^ 1, True)

700:                CALCAPRA = 2
710:            Catch EX As Exception
720:                EscribirLog(My.Resources.ModVentanas.ConPlayTxt11)
730:                EscribirLog(EX.Message)
740:                EscribirLog("")
750:                If BanError = False AndAlso Not TypeOf EX Is ThreadAbortException Then
760:                    Dim ArcsTabla(Cpr.Exposicion.Count - 2) As String
770:                    For i = 1 To Cpr.Exposicion.Count - 1
780:                        ArcsTabla(i - 1) = Cpr.Exposicion(i)
790:                    Next
800:                    Try
810:                        Cpr.Close()
                    Catch
                    End Try
                    Try
                        Cpr.Clear()
                    Catch
                    End Try
                    Cpr = Nothing
820:                    FileClose()
830:                    Try
840:                        System.GC.WaitForPendingFinalizers()
850:                        System.GC.Collect()
860:                    Catch
870:                    End Try
880:                    Try
890:                        System.GC.WaitForPendingFinalizers()
900:                        System.GC.Collect()
910:                    Catch
920:                    End Try
930:                    Try
940:                        Dim EstaDBF As New clProcesar
950:                        For i = 0 To ArcsTabla.Count - 1
960:                            EstaDBF.FormatDBF(ArcsTabla(i) & ".dbf")
970:                        Next
980:                    Catch egb As Exception
990:                    End Try
1000:                   BanError = True
1010:                   EscribirLog(My.Resources.ModVentanas.ConPlayTxt11a)
1020:                   Cpr = New WELTEZO.Capra.ClaseProyectoCapra
                        ArchSAL = ArchEntrada
1030:                   GoTo 10 'Estilo Fortran
1040:               End If
1050:               If UCase(EX.Message) <> "SUBPROCESO ANULADO." And UCase(EX.Message) <> "THREAD WAS BEING ABORTED." Then
1060:                   MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt10 & vbNewLine & EX.Message, 50), MsgBoxStyle.Information Or vbOKOnly Or MsgBoxStyle.SystemModal, Nothing)
1070:               End If
1080:               CALCAPRA = -1
1090:           End Try
1100:           Exit Do
1110:       Loop

1120:       Try
1130:           Cpr.Close()
        Catch
        End Try
        Try
            Cpr.Clear()
        Catch
        End Try
        Cpr = Nothing
1140:       FileClose()
1150:       Try
1160:           System.GC.WaitForPendingFinalizers()
1170:           System.GC.Collect()
1180:       Catch
1190:       End Try
1200:       Try
1210:           System.GC.WaitForPendingFinalizers()
1220:           System.GC.Collect()
1230:       Catch
1240:       End Try

1270:   End Sub

    Private Sub EscribirLog(ByVal Texto As String)
        Dim Farc As Integer = FreeFile()
        Dim Log As String
        Log = ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo) & ".log"
        Try
            FileOpen(Farc, Log, OpenMode.Append)
            PrintLine(Farc, Texto)
        Catch

        End Try
        FileClose(Farc)
    End Sub

    Private Sub ActualMensaje(ByVal Texto As String)
10:         If IsNothing(PROSCalc) Then Exit Sub
20:         If CALCAPRA <> 0 Then Exit Sub
30:         If lbMensaje.InvokeRequired Then
40:             Dim TEST As New SetMensajeAtras(AddressOf ActualMensaje)
50:             Me.Invoke(TEST, New Object() {Texto})
60:         Else
70:             lbMensaje.Text = Texto
80:             lbMensaje.Refresh()
90:         End If
100:    End Sub

    Private Sub ActualTiempo(ByVal Texto As String)
10:         If IsNothing(PROSCalc) Then Exit Sub
20:         If CALCAPRA <> 0 Then Exit Sub
30:         If lbTieAct.InvokeRequired Then
40:             Dim TEST As New SetTiempoAtras(AddressOf ActualTiempo)
50:             Me.Invoke(TEST, New Object() {Texto})
60:         Else
70:             lbTieAct.Text = Texto
80:             lbTieAct.Refresh()
90:         End If
100:    End Sub

    Private Sub ActualAvance(ByVal Avance As Single)
10:         If IsNothing(PROSCalc) Then Exit Sub
20:         If CALCAPRA <> 0 Then Exit Sub
30:         If pbProgreso2.InvokeRequired Then
40:             Dim TEST As New SetAvanceAtras(AddressOf ActualAvance)
50:             Me.Invoke(TEST, New Object() {Avance})
60:         Else
70:             pbProgreso2.Value = CInt(Avance)
80:             EvenAct()
90:         End If
100:    End Sub

    Public Sub EvenAct()
        Static TiempoAnterior As Single = CSng(DateAndTime.Timer)
        If CSng(Math.Abs(DateAndTime.Timer - TiempoAnterior)) >= 1 Then
            TiempoAnterior = CSng(DateAndTime.Timer)
            Application.DoEvents()
        End If
    End Sub

    Private Sub ActualProgTotal(ByVal Avance As Single)
        Dim Total As Double
        Dim Tiempo As Double
10:         If IsNothing(PROSCalc) Then Exit Sub
20:         If CALCAPRA <> 0 Then Exit Sub
30:         If pbProgreso1.InvokeRequired Then
40:             Dim TEST As New SetAvanceTotalAtras(AddressOf ActualProgTotal)
50:             Me.Invoke(TEST, New Object() {Avance})
60:         Else
70:             Total = (PorESC / TotAME + PorAME) / TotEXP + PorEXP
80:             If Total > 100 Then Total = 100
90:             pbProgreso1.Value = CInt(Fix(Total))
100:            pbProgreso1.Refresh()
110:            If Total <> 0 Then
120:                Tiempo = (Now.ToOADate - TNuevo.ToOADate) * 24 * 60 * 60
130:                Tiempo = Tiempo / Total
140:                Tiempo = Tiempo * (101 - Total)
150:                ActualTiempo(Timer2Str(CType(Tiempo, Single)))
160:            End If
170:        End If

180:    End Sub

#End Region

    Private Sub Cpr_Mensaje(ByVal Texto As String) Handles Cpr.Mensaje
        ActualMensaje(Texto)
    End Sub

    Private Sub Cpr_TerminoProcesarExposicion(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoProcesarExposicion
10:         PorEXP = AvanceEnPorcentaje : BandACT = False : PorAME = 0 : PorESC = 0
20:         ActualProgTotal(PorEXP)
30:     End Sub

    Private Sub Cpr_TerminoAmenaza(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoAmenaza
10:         PorAME = AvanceEnPorcentaje : PorESC = 0
20:         ActualProgTotal(PorAME)
30:     End Sub

    Private Sub Cpr_TerminoEscenario(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoEscenario
10:         PorESC = AvanceEnPorcentaje
20:         ActualAvance(CType(AvanceEnPorcentaje, Single))
30:         ActualProgTotal(PorESC)
40:         BandACT = True
50:     End Sub

    Private Sub Cpr_TerminoLeerRegistro(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoLeerRegistro
        Static Conta As Integer = 0
10:         If (Not BandACT) And AvanceEnPorcentaje = 100 Then
20:             Conta += 1
30:         End If
40:         If Conta = 2 Then
50:             Conta = 0
60:             BandACT = True
70:         End If
80:         If Not BandACT Then
90:             ActualAvance(CType(AvanceEnPorcentaje, Single))
100:        End If
110:    End Sub

    Private Sub Cpr_TerminoEscribirRegistroRiesgo(ByVal AvanceEnPorcentaje As Double) Handles Cpr.TerminoEscribirRegistroRiesgo
10:         ActualAvance(CType(AvanceEnPorcentaje, Single))
20:     End Sub

    Private Sub tmCronACT_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmCronACT.Tick
10:         If CALCAPRA = -1 Then
20:             ConfBotCalculo()
30:             tmCronACT.Enabled = False
40:             Exit Sub
50:         End If
60:         Dim Tiempo As Double = Now.ToOADate - TNuevo.ToOADate
70:         Tiempo = Tiempo * 24
80:         Tiempo = Tiempo * 60
90:         Tiempo = Tiempo * 60
100:        lbTieTot.Text = Timer2Str(CType(Tiempo, Single))
110:    End Sub

    Private Sub tmFinCal_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmFinCal.Tick
        Dim SH As clsShapeFile
        Dim i As Integer

10:         If CALCAPRA = 0 Then Exit Sub

20:         PROSCalc.Abort()

30:         For i = 0 To SAIGView.Capas.Count

40:             If IsNothing(SAIGView.Capas(i).ShapeAsoc) Then Continue For
50:             SH = SAIGView.Capas(i).ShapeAsoc
60:             SH.Reactivar()
70:             SystemCAPRA.SysCAPRA.SystemTest(SH.Archivo, SAIGView.Capas(i).CapCirculos.Count + SAIGView.Capas(i).CapPoliLineas.Count)

80:         Next

90:         If ModPrincipal.Proyecto.Totalcálculo = 0 Then GoTo Salir
100:        If IsNothing(TheActual) Then TheActual = Thread.CurrentThread
110:        TheActual.Priority = ThreadPriority.Normal
120:        EscribirLog(My.Resources.ModVentanas.ConPlayTxt12)
130:        EscribirLog(My.Resources.ModVentanas.ConPlayTxt13 & Timer2Str(ModPrincipal.Proyecto.Totalcálculo))
140:        EscribirLog("")
150:        EscribirLog(My.Resources.ModVentanas.ConPlayTxt14)
160:        EscribirLog("")
170:        EscribirLog(My.Resources.ModVentanas.ConPlayTxt15)
180:        If My.Computer.FileSystem.FileExists(ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo) & "_Total.res") Then
190:            Dim Fun As Integer = FreeFile()
200:            FileOpen(Fun, ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo) & "_Total.res", OpenMode.Input)
210:            EscribirLog(ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo) & "_Total.res")
220:            FileClose(Fun)
230:        End If
240:        EscribirLog("")
250:        EscribirLog(My.Resources.ModVentanas.ConPlayTxt16)
260:        If My.Computer.FileSystem.FileExists(ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo) & "_Humana.res") Then
270:            Dim Fun As Integer = FreeFile()
280:            FileOpen(Fun, ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo) & "_Humana.res", OpenMode.Input)
290:            EscribirLog(ModManFiles.NombreRAIZ(ModPrincipal.Proyecto.Archivo) & "_Humana.res")
300:            FileClose(Fun)
310:        End If
320:        CrearListaSalidas()
330:        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt17

340:        ModPrincipal.FrmPrin.VINCULAR_RESULTADOS()

350:        lbTieAct.Text = Timer2Str(0)
360:        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt18
370:        GoTo LuegoPreg

Salir:
390:        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt19

LuegoPreg:
410:        Retardo(1, True)
420:        ConfBotCalculo()
430:        ModPrincipal.FrmPrin.pbProgreso.Value = 0
440:        ModPrincipal.FrmPrin.pbProgreso.Visible = False
450:        WinLibre()
460:    End Sub

    Private Sub CrearListaSalidas()
        Dim Ind As Integer
        Dim l As Integer
        Dim j As Integer
10:         cbArcResul.Items.Clear()
20:         cbDatAnal.Items.Clear()
30:         ArcSal = ModPrincipal.Proyecto.ArchivoSalida(Nothing)
40:         Ind = 0
50:         While Ind <= ArcSal.Length - 1
60:             If My.Computer.FileSystem.FileExists(ArcSal(Ind)) Then
70:                 cbArcResul.Items.Add(NomDirCorto(NombreFILE(ArcSal(Ind)), 50))
80:             Else
90:                 For l = Ind To ArcSal.Length - 2
100:                    ArcSal(l) = ArcSal(l + 1)
110:                Next
120:                ReDim Preserve ArcSal(ArcSal.Length - 2)
130:                Ind = Ind - 1
140:            End If
150:            Ind = Ind + 1
160:        End While
170:        For l = 0 To SAIGView.Capas.Count
180:            If (SAIGView.Capas(l).Infraestructura And SAIGView.Capas(l).SelRiesgo) <> 0 Then
190:                ReDim Preserve ArcSal(ArcSal.Length)
200:                ArcSal(ArcSal.Length - 1) = SAIGView.Capas(l).ShapeAsoc.Archivo
210:                cbArcResul.Items.Add(NomDirCorto(NombreFILE(ArcSal(ArcSal.Length - 1)), 50))
220:            End If
230:        Next
240:        ReDim ArcPosPro(-1)
250:        For l = 0 To SAIGView.Capas.Count
260:            If Not IsNothing(SAIGView.Capas(l).ShapeAsoc) Then
270:                ReDim Preserve ArcPosPro(ArcPosPro.Length)
280:                ArcPosPro(ArcPosPro.Length - 1) = SAIGView.Capas(l).ShapeAsoc.Archivo
290:            End If
300:        Next

310:        For l = 0 To ArcSal.Length - 1
320:            For j = 0 To ArcPosPro.Length - 1
330:                If UCase$(ArcSal(l)) = UCase$(ArcPosPro(j)) Then Exit For
340:            Next
350:            If j > ArcPosPro.Length - 1 Then
360:                ReDim Preserve ArcPosPro(ArcPosPro.Length)
370:                ArcPosPro(ArcPosPro.Length - 1) = ArcSal(l)
380:            End If
390:        Next
400:        cbShapeDest.Items.Clear()
410:        For l = 0 To ArcPosPro.Length - 1
420:            cbShapeDest.Items.Add(UCase$(NomDirCorto(NombreFILE(ArcPosPro(l)), 50)))
430:        Next

440:        AnchoCombo(cbArcResul)
450:        AnchoCombo(cbShapeDest)
460:        If cbShapeDest.Items.Count > 0 Then
470:            cbShapeDest.Enabled = True
480:            btAgrVinc.Enabled = True
490:            btCalShape1.Enabled = True
500:            cbShapeDest.SelectedIndex = 0
510:        Else
520:            btCalShape1.Enabled = False
530:            cbShapeDest.Enabled = False
540:            btAgrVinc.Enabled = False
550:        End If
560:        If cbArcResul.Items.Count > 0 Then
570:            cbArcResul.Enabled = True
580:        Else
590:            cbArcResul.Enabled = False
600:        End If
620:    End Sub

    Private Sub btReiniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReiniciar.Click
10:         ModPrincipal.FrmPrin.btCAPDESP_Click(Nothing, Nothing)
20:         CrearLog()
30:         ConfBotCalculo()
40:         lbFecIni.Text = ""
50:         lbTieTot.Text = ""
60:         lbTieAct.Text = ""
70:         pbProgreso2.Value = 0
80:         pbProgreso1.Value = 0
90:         cbArcResul.Items.Clear()
100:        cbDatAnal.Items.Clear()
110:        GenerarCprFile()
120:        cbArcResul.Enabled = False
130:        cbArcResul.SelectedIndex = -1
140:        cbArcResul_SelectedIndexChanged(Nothing, Nothing)
150:        lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt20
160:    End Sub

    Private Sub btCAPSTOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCAPSTOP.Click
10:         If PROSCalc Is Nothing Then Exit Sub
20:         If MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt21, 50), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes Then
30:             tmCronACT.Enabled = False : Me.Refresh()
40:             If PROSCalc.ThreadState = ThreadState.Suspended Then PROSCalc.Resume()
50:             PROSCalc.Abort() : PROSCalc = Nothing : Me.Refresh()
60:             Try
70:                 Cpr.Close()
80:             Catch
90:             End Try
            Try
                Cpr.Clear()
            Catch
            End Try
100:            Me.Refresh()
110:            Cpr = Nothing : FileClose()
120:            Try
130:                System.GC.WaitForPendingFinalizers()
140:                System.GC.Collect()
150:            Catch
160:            End Try
170:            Try
180:                System.GC.WaitForPendingFinalizers()
190:                System.GC.Collect()
200:            Catch
210:            End Try
220:            CALCAPRA = -1
230:            lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt22
240:            Me.Refresh()
250:            EscribirLog(My.Resources.ModVentanas.ConPlayTxt23)
260:            EscribirLog("")
270:            btCAPPAUSE.Text = My.Resources.ModVentanas.ConPlayTxt24
280:            ConfBotCalculo()
290:            If IsNothing(TheActual) Then TheActual = Thread.CurrentThread
300:            TheActual.Priority = ThreadPriority.Normal
310:        End If
320:    End Sub

    Private Sub btCAPPAUSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCAPPAUSE.Click
10:         If CALCAPRA <> 0 Then Exit Sub
20:         If PROSCalc Is Nothing Then Exit Sub
30:         If PROSCalc.ThreadState = ThreadState.Suspended Then
40:             WinOcupada()
50:             PROSCalc.Resume() : btCAPPAUSE.Text = My.Resources.ModVentanas.ConPlayTxt24 : lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt25
60:         Else
70:             PROSCalc.Suspend() : btCAPPAUSE.Text = My.Resources.ModVentanas.ConPlayTxt26 : lbMensaje.Text = My.Resources.ModVentanas.ConPlayTxt27
80:             WinLibre()
90:             btAnterior.Enabled = False
100:            btSiguiente.Enabled = False
110:            tvETAPA.Enabled = False
120:            Application.DoEvents()
130:        End If
140:    End Sub

End Class
