' Builds hazard maps and drives a five-panel calculation wizard. The load handler fills lists of
' layers, grids, return periods and export formats from the shared SAIG view and the Proyecto.
' Actualizar_Hoja then shows one panel at a time, keyed by ContHOJA. ProsGRID takes the selected
' hazard grid, computes maps for each intensity and return period, and writes each one to
' DirSalida. It reports completion through Finalizado and MensajeFinal, and it lists failed
' computations in a _Mapa.err log. Smaller handlers toggle checklist items, add return periods
' through a hidden text box, switch export panels and copy status text to the main window.
Imports TutorCLASS
Imports System
Imports System.Windows.Forms
Imports System.IO
Imports Crisis.GeneralClasses
Imports Crisis.GeneralFunctions
Imports WELTEZO.SiteEffects
Imports WELTEZO.Capra
Imports WELTEZO.FileTypes
Imports WELTEZO.GDALVB8
Imports FormatDBF
Imports System.Threading
Imports System.Globalization
Imports WELTEZO.HazardGrid

Partial Public Class frmConfCAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works through intensity indices HR from 0 to NumInt and stops once HR+1 passes the grid's
    ''' own intensity count. For each intensity it builds a regular calculation grid over that
    ''' intensity's bounds and asks ComputeHazardMaps for one grid per return period. A failed
    ''' computation is logged instead of stopping the run. PorINT carries progress as a percentage;
    ''' for example, with NumInt=2 and 3 intensities it steps 0, 33.3 and 66.7 at the start of each
    ''' intensity.
    ''' </summary>
    Private Sub ProsGRID()
        Dim i As Integer
        Dim PR As Integer
        Dim FILX As String
        ' Replaced wholesale by the ComputeHazardMaps result. Only elements from 1 upward are
        ' written out, one for each return period.
        Dim ProgErr(1) As ModGRN
        Dim DirSal As String
        Dim r As Integer
        Dim MC As WELTEZOGdal = New WELTEZOGdal("")
        Dim datmalla As GridHeader
        Dim MyMalla As Clases.MallaCalculo = New Clases.MallaCalculo
        Dim cN As Integer
        Dim cM As Integer
        Dim NF As Integer
        Dim ArMsg() As String
        Dim AME As WELTEZO.HazardGrid.IAME
        Try
            ' The last four characters of the project path are dropped, so a path like
            ' "C:\p\risk.cpr" gives "C:\p\risk_Mapa.err". This assumes a three-letter extension.
            ' With no project file the log goes beside the output folder ("C:\out_Mapa.err").
            ' The old log is deleted so it lists only this run's failures.
            If ModPrincipal.Proyecto.Archivo = "" Then FILX = DirSalida & "_Mapa.err" Else FILX = Mid(ModPrincipal.Proyecto.Archivo, 1, Len(ModPrincipal.Proyecto.Archivo) - 4) & "_Mapa.err"
            If My.Computer.FileSystem.FileExists(FILX) Then My.Computer.FileSystem.DeleteFile(FILX)
            Dim grid = SAIG.SAIGView.Grillas(AMEIndx).Archivo
            ' AMEFactory picks an IAME implementation for the grid file. OpenRead must run before
            ' any bounds or compute call.
            AME = AMEFactory.getAME(grid)


            AME.OpenRead(grid)
            For HR As Integer = 0 To NumInt
                ' When NumInt exceeds the available intensities, the loop ends early at
                ' NumIntensities. Dividing by that count keeps the percentage scaled to the
                ' iterations that actually run.
                If NumInt > AME.NumIntensities Then
                    PorINT = 100 * HR / (AME.NumIntensities + 1)
                Else
                    PorINT = 100 * HR / (NumInt + 1)
                End If
                ' AME intensities are addressed from 1, so the zero-based HR is passed as HR+1
                ' throughout.
                If HR + 1 > AME.NumIntensities Then Exit For

                ActualMensaje(My.Resources.ModVentanas.ConPlayTxt91)
                ' Zlo and Zhi from these bounds are passed later to ComputeHazardMaps along with
                ' the grid.
                datmalla = AME.GetBoundsXYZ(HR + 1, 1)
                ' Node counts come from the extent divided by the new cell size, with CInt
                ' rounding, plus one. For example, a width of 1.0 with newDx = 0.25 gives 5 columns.
                cM = CInt((datmalla.Xhi - datmalla.Xlo) / newDx) + 1
                cN = CInt((datmalla.Yhi - datmalla.Ylo) / newDy) + 1
                ' MyMalla is refilled for every intensity, starting from the lower-left corner
                ' (Xlo, Ylo) with cM by cN nodes.
                MyMalla.LlenaMalla(Enumerations.TipoSitios.Grilla, datmalla.Xlo, datmalla.Ylo, cM, cN, newDx, newDy, "")

                ActualMensaje(My.Resources.ModVentanas.ConPlayTxt92)
                ' A Nothing result marks a failed computation for this intensity. It takes the
                ' branch below and skips all writing for that intensity.
                ProgErr = AME.ComputeHazardMaps(MyMalla, HR + 1, PerRET, NPunt, datmalla.Zlo, datmalla.Zhi, Nothing)
                If IsNothing(ProgErr) Then
                    ' ArMsg grows by one entry per failure. NF counts the entries and later
                    ' decides whether the log is written.
                    ReDim Preserve ArMsg(NF)
                    ArMsg(NF) = My.Resources.ModVentanas.ConPlayTxt93 & "" & AME.FileName
                    NF += 1
                Else
                    ActualMensaje(My.Resources.ModVentanas.ConPlayTxt94)
                    ' PerRET and ProgErr are read at PR+1, so index 0 of both is skipped. For
                    ' example, period 475 at HR=0 yields a file stem ending in "_TR475_INT1"
                    ' inside DirSalida.
                    For PR = 0 To UBound(PerRET) - 1
                        Dim nm = DirSalida & "\" & NombreRAIZ(NombreFILE(AME.FileName)) & "_TR" & PerRET(PR + 1) & "_INT" & HR + 1
                        ' GRD output is written directly as version 11. Any other extension goes
                        ' through MC.ConvertGRD, together with a title and the AME metadata.
                        If UCase(ExtSelForSal) = "GRD" Then
                            DirSal = nm & ".grd"
                            ProgErr(PR + 1).WriteToFile(DirSal, VersionesGRNSoportadas.v11)

                        Else
                            ' The period text passes through BuscaReemplaza with comma and dot
                            ' before it goes into the title.
                            Dim Titulo = "Hazard: " & AME.HazardType.ToString & "; " & "Tr=" & BuscaReemplaza(PerRET(PR + 1).ToString, ",", ".")
                            MC.ConvertGRD(ProgErr(PR + 1), ExtSelForSal, nm & "." & ExtFile, Titulo, AME.Metadata)
                        End If
                        ' Each grid is cleared right after it is written, so its data is not kept
                        ' while the next period is handled.
                        ProgErr(PR + 1).Clear()

                        If NumInt > AME.NumIntensities Then
                            ' Adds the fraction of periods done within the current intensity. With
                            ' 3 periods (UBound 3), HR=0 and NumInt=2, the steps are 100*(0+1/4)/3
                            ' ≈ 8.3, then 16.7, then 25.
                            PorINT = 100 * (HR + (PR + 1) / (UBound(PerRET) + 1)) / (AME.NumIntensities + 1)
                        Else
                            PorINT = 100 * (HR + (PR + 1) / (UBound(PerRET) + 1)) / (NumInt + 1)
                        End If
                    Next
                End If
            Next
            MensajeFinal = My.Resources.ModVentanas.ConPlayTxt95
            ' The log is written only when at least one computation failed. In that case the final
            ' message is switched to the failure text.
            If NF > 0 Then
                Dim MF As Integer = FreeFile()
                FileOpen(MF, FILX, OpenMode.Output)
                For r = 0 To NF - 1
                    PrintLine(MF, ArMsg(r))
                Next
                FileClose(MF)
                MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt99, 50), MsgBoxStyle.Critical)
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt98
            End If

        Catch ex As Exception
            ' The comparison ignores case. A matching message skips the dialog and falls through
            ' to the cleanup below. Any other error shows a dialog, marks the run finished and
            ' returns before that cleanup.
            If UCase(ex.Message) <> "SUBPROCESO ANULADO." Then
                MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt97 & vbNewLine & ex.Message, 50), vbInformation + vbSystemModal)
                Finalizado = True
                MensajeFinal = My.Resources.ModVentanas.ConPlayTxt96
                Exit Sub
            End If

        End Try
        ' Clears every element, including index 0. Errors from an element that cannot be cleared
        ' are swallowed so the remaining ones are still released.
        If Not IsNothing(ProgErr) Then
            For i = 0 To ProgErr.Length - 1
                Try
                    ProgErr(i).Clear()
                Catch
                End Try
                ProgErr(i) = Nothing
            Next
            ProgErr = Nothing
        End If
        ' Errors on close are ignored so that Finalizado is still set below.
        Try
            AME.Close()
        Catch ex As Exception
        End Try
        Try
            AME.Close()
        Catch ex As Exception
        End Try
        AME = Nothing
        ' FileClose with no arguments closes every file opened through FileOpen.
        FileClose()
        GC.Collect()
        ' Finalizado is set last, after all resources are released.
        Finalizado = True

    End Sub

    ''' <summary>
    ''' Both invert buttons share this handler. The last character of the sender's name chooses the
    ''' list: "btInvertir1" gives index 0 (clbCamposGRD) and "btInvertir2" gives index 1 (clbPer).
    ''' </summary>
    Private Sub btInvertir1_Click(sender As Object, e As EventArgs) Handles btInvertir1.Click, btInvertir2.Click

        Dim NBoton As String = sender.name
        Dim ClCkB(1) As CheckedListBox
        Dim i As Integer

        ClCkB(0) = clbCamposGRD
        ClCkB(1) = clbPer
        Dim j As Integer = Mid(NBoton, Len(NBoton)) - 1
        For i = 0 To ClCkB(j).Items.Count - 1
            ClCkB(j).SetItemChecked(i, Not ClCkB(j).GetItemChecked(i))
        Next
    End Sub

    ''' <summary>
    ''' Uses the same trailing-digit rule as the invert handler to pick which list gets every item
    ''' checked.
    ''' </summary>
    Private Sub btTodos1_Click(sender As Object, e As EventArgs) Handles btTodos1.Click, btTodos2.Click

        Dim NBoton As String = sender.name
        Dim ClCkB(1) As CheckedListBox
        Dim i As Integer
        ClCkB(0) = clbCamposGRD
        ClCkB(1) = clbPer
        Dim j As Integer = Mid(NBoton, Len(NBoton)) - 1
        For i = 0 To ClCkB(j).Items.Count - 1
            ClCkB(j).SetItemChecked(i, True)
        Next

    End Sub

    ''' <summary>
    ''' Shows the inline entry box and locks the period list and its buttons until tbNewRet_KeyUp
    ''' restores them.
    ''' </summary>
    Private Sub btAgregar_Click(sender As Object, e As EventArgs) Handles btAgregar.Click
        tbNewRet.Visible = True
        btInvertir2.Enabled = False
        btTodos2.Enabled = False
        clbPer.Enabled = False
        btAgregar.Enabled = False
        tbNewRet.Focus()
    End Sub

    ''' <summary>
    ''' Enter adds the typed period only if no existing item has the same ValNum value. If the
    ''' search finds no match, i ends at Items.Count. For example, with items 100 and 475, typing
    ''' 475 stops at i=1 and nothing is added, while typing 1000 leaves i=2 and appends 1000 checked
    ''' and selected. Keys other than Enter or Escape return without closing the box.
    ''' </summary>
    Private Sub tbNewRet_KeyUp(sender As Object, e As KeyEventArgs) Handles tbNewRet.KeyUp

        If e.KeyCode = Keys.Enter Then
            Dim i As Integer
            For i = 0 To clbPer.Items.Count - 1
                If ValNum(clbPer.Items(i)) = ValNum(tbNewRet.Text) Then Exit For
            Next
            If i > clbPer.Items.Count - 1 Then
                clbPer.Items.Add(ValNum(tbNewRet.Text))
                clbPer.SetItemChecked(clbPer.Items.Count - 1, True)
                clbPer.SelectedItem = clbPer.Items(clbPer.Items.Count - 1)
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape jumps to label 1, which hides the box and re-enables the controls without
            ' adding anything.
            GoTo 1
        Else
            Exit Sub
        End If
1:      tbNewRet.Text = ""
        tbNewRet.Visible = False
        btInvertir2.Enabled = True
        btTodos2.Enabled = True
        clbPer.Enabled = True
        btAgregar.Enabled = True
    End Sub

    Private Sub bttbNewRet_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles tbNewRet.MouseDoubleClick
        ' A double click in the box behaves exactly like pressing Enter.
        tbNewRet_KeyUp(btAgregar, New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so exactly one of the two export panels is visible.
    ''' </summary>
    Private Sub rbPanCon1_CheckedChanged(sender As Object, e As EventArgs) Handles rbPanCon1.CheckedChanged, rbPanCon2.CheckedChanged

        If rbPanCon1.Checked Then
            pnExpAme.Visible = True
            pnExpShape.Visible = False
        Else
            pnExpAme.Visible = False
            pnExpShape.Visible = True
        End If
    End Sub


    Private Sub frmConfCAL_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Scrolls the list so the selected scenario is in view once the form is on screen.
        If lbEscAMEs.SelectedIndex >= 0 Then lbEscAMEs.TopIndex = lbEscAMEs.SelectedIndex
    End Sub

    ''' <summary>
    ''' The setup block runs only while FormLoad is False. FormLoad is set True only in the
    ''' non-EjecCapra branch, so in that mode later loads skip the setup. With EjecCapra the form
    ''' jumps straight to panel 1, and it starts the calculation if validation keeps it there.
    ''' </summary>
    Sub ConfCALCAPRA_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        btFindPath.Visible = False
        cbRepSegEsc.Visible = TIPOSEGURO
        cbRepSegPredio.Visible = TIPOSEGURO
        If TIPOSEGURO Then
            clbInfraestructura.Height = 34
        Else
            clbInfraestructura.Height = 49
        End If


        Dim Dcult As Thread = Thread.CurrentThread
        Dim CP As CultureInfo = Dcult.CurrentCulture
        Dim CP0 As CultureInfo = Dcult.CurrentUICulture

        Dim linea As String
        Dim Existe As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim Hlp As String

        ' Chooses the Spanish help file when the culture's language tag starts with "es", and the
        ' English one otherwise.
        If UCase(Mid(Dcult.CurrentCulture.IetfLanguageTag, 1, 2)) <> "ES" Then
            Hlp = "CAPRA-GIS(EN).chm"
        Else
            Hlp = "CAPRA-GIS.chm"
        End If
        hpAyuda.HelpNamespace = DIR_APP & "\" & Hlp
        If Not FormLoad Then
            Hojas(0) = pnPaso1
            Hojas(1) = pnPaso2
            Hojas(2) = pnPaso3
            Hojas(3) = pnPaso4
            Hojas(4) = pnPaso5
            ' Panels 1–4 take panel 0's position, size and border and start hidden, so they stack
            ' exactly and only one shows at a time.
            For i = 1 To 4
                Hojas(i).Left = Hojas(0).Left
                Hojas(i).Top = Hojas(0).Top
                Hojas(i).Width = Hojas(0).Width
                Hojas(i).Height = Hojas(0).Height
                Hojas(i).BorderStyle = Hojas(0).BorderStyle
                Hojas(i).Visible = False
            Next
            ' A nonzero Totalcálculo locks panel 0 and enables restart instead of run.
            If Proyecto.Totalcálculo <> 0 Then
                Hojas(0).Enabled = False
                btReiniciar.Enabled = True
                btCAPPLAY.Enabled = False
            Else
                Hojas(0).Enabled = True
                btReiniciar.Enabled = False
                btCAPPLAY.Enabled = True
            End If
            Hojas(0).Visible = True
            FormMultiTEMP()
            clbInfraestructura.Items.Clear()
            cbArcResul.Items.Clear()
            cbDatAnal.Items.Clear()
            For i = 0 To SAIG.SAIGView.Capas.Count
                If SAIG.SAIGView.Capas(i).Infraestructura Then
                    ' Each line is the layer name fitted to 19 characters, a bar, then the
                    ' polyline plus circle count, for example "Roads              |12".
                    linea = NomDirCorto(SAIG.SAIGView.Capas(i).Nombre, 19) & Space(19)
                    linea = Mid(linea, 1, 19) & "|" & SAIG.SAIGView.Capas(i).CapPoliLineas.Count + SAIG.SAIGView.Capas(i).CapCirculos.Count
                    Existe = SAIG.SAIGView.Capas(i).SelRiesgo
                    clbInfraestructura.Items.Add(linea, SAIG.SAIGView.Capas(i).SelRiesgo)
                    ' SelRiesgo is restored after the item is added, so the layer keeps the flag
                    ' it had before the list was filled.
                    SAIG.SAIGView.Capas(i).SelRiesgo = Existe
                End If
            Next
            btAddFile_Click(Nothing, Nothing)
            CrearListaSalidas()
            cbAmeDeter.Items.Clear()
            tbFileVul.Text = ""
            lbEscenario.Items.Clear()
            ' Holds the index of the last AME grid flagged SelRiesgo, or -1 when there is none. A
            ' value of -1 leaves cbAmeDeter with no selection.
            Dim AMEsel As Integer = -1
            For i = 0 To SAIG.SAIGView.Grillas.Count
                If SAIG.SAIGView.Grillas(i).TipoObj = "AME" Then
                    cbAmeDeter.Items.Add(SAIG.SAIGView.Grillas(i).Nombre)
                    If SAIG.SAIGView.Grillas(i).SelRiesgo Then AMEsel = i
                End If
            Next
            AnchoCombo(cbAmeDeter)

            rbTipoAnal1.Checked = False
            rbTipoAnal2.Checked = False
            If Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo Then
                rbTipoAnal2.Checked = True
                gbProbal.Visible = True
                gbDeterm.Visible = False
            Else
                rbTipoAnal1.Checked = True
                gbProbal.Visible = False
                gbDeterm.Visible = True
                cbAmeDeter.SelectedIndex = AMEsel

            End If

            ' Every stage node is first reset to image 1. Stage nodes 2 and 1 then get image 0
            ' when no calculation time is recorded, and node 1 only when validation fails.
            For i = 0 To tvETAPA.Nodes.Count - 1
                tvETAPA.Nodes(i).ImageIndex = 1
                tvETAPA.Nodes(i).ForeColor = Color.RoyalBlue
                tvETAPA.Nodes(i).StateImageIndex = 1
                tvETAPA.Nodes(i).SelectedImageIndex = 1
            Next
            If Proyecto.Totalcálculo = 0 Then
                tvETAPA.Nodes(2).ImageIndex = 0
                tvETAPA.Nodes(2).StateImageIndex = 0
                tvETAPA.Nodes(2).SelectedImageIndex = 0
                If Not FrmPrin.ValidarCálculoCAPRA(False) Then
                    tvETAPA.Nodes(1).ImageIndex = 0
                    tvETAPA.Nodes(1).StateImageIndex = 0
                    tvETAPA.Nodes(1).SelectedImageIndex = 0
                End If
                lbFecIni.Text = ""
                lbTieTot.Text = ""
                lbTieAct.Text = ""
                pbProgreso2.Value = 0
                pbProgreso1.Value = 0
            Else
                lbFecIni.Text = UCase(Format(Proyecto.Edicion, "dd/MM/yy hh:mm:ss tt"))
                lbTieTot.Text = Timer2Str(Proyecto.Totalcálculo)
                lbTieAct.Text = Timer2Str(0.0!)
                pbProgreso2.Value = 100
                pbProgreso1.Value = 100
            End If

            cbAmeDisp.Items.Clear()
            For i = 0 To SAIG.SAIGView.Grillas.Count
                cbAmeDisp.Items.Add(SAIG.SAIGView.Grillas(i).Nombre)
            Next
            If cbAmeDisp.Items.Count > 0 Then
                gbExpAme.Enabled = True
                cbAmeDisp.SelectedIndex = 0
                AnchoCombo(cbAmeDisp)
            Else
                gbExpAme.Enabled = False
            End If

            cbSHP2GRD.Items.Clear()
            For i = 0 To SAIG.SAIGView.Capas.Count
                cbSHP2GRD.Items.Add(SAIG.SAIGView.Capas(i).Nombre)
            Next
            If cbSHP2GRD.Items.Count > 0 Then
                gbSHPRaster.Enabled = True
                cbSHP2GRD.SelectedIndex = 0
                AnchoCombo(cbSHP2GRD)
            Else
                gbSHPRaster.Enabled = 0
            End If

            For i = 0 To clbPer.Items.Count - 1 ' periodos en retorno de las alternativas
                clbPer.SetItemChecked(i, True)
            Next
            cbInten.SelectedIndex = 0 ' valor para las intensidades
            ExtForSal = Nothing
            cbForExpor.Items.Clear()
            ' Each line is tab-separated into a display name and one or two further fields. For
            ' example, "Name<TAB>A<TAB>B" shows "Name" and stores A in ExtForSal(0, j) and B in
            ' ExtForSal(1, j). With no second tab, the second field is empty.
            If My.Computer.FileSystem.FileExists(DIR_APP & "\FWTools\ForDisp.txt") Then
                i = FreeFile()
                FileOpen(i, DIR_APP & "\FWTools\ForDisp.txt", OpenMode.Input)
                j = -1
                While Not EOF(i)
                    linea = LineInput(i)
                    j += 1
                    ' ReDim Preserve can only grow the last dimension, so entries are indexed by
                    ' the second subscript j.
                    ReDim Preserve ExtForSal(1, j)
                    cbForExpor.Items.Add(Mid(linea, 1, InStr(linea, vbTab) - 1))
                    linea = Mid(linea, InStr(linea, vbTab) + 1)
                    If InStr(linea, vbTab) > 0 Then
                        ExtForSal(0, j) = Mid(linea, 1, InStr(linea, vbTab) - 1)
                        ExtForSal(1, j) = Mid(linea, InStr(linea, vbTab) + 1)
                    Else
                        ExtForSal(0, j) = linea
                        ExtForSal(1, j) = ""
                    End If

                End While
                AnchoCombo(cbForExpor)
                cbForExpor.SelectedIndex = 0
            End If
            FileClose(i)
            ' In EjecCapra mode, GuardarMatriz runs before switching to panel 1. If validation
            ' keeps ContHOJA at 1, the calculation button is triggered automatically.
            If EjecCapra Then
                ContHOJA = 1
                GuardarMatriz()
                Actualizar_Hoja()
                If ContHOJA = 1 Then btCAPPLAY_Click(Nothing, Nothing)
            Else
                tbSHPRecor.Text = NomDirCorto(Proyecto.MascaraCAL, 40)
                tbSHPRecor.SelectionStart = 40
                If Proyecto.MascaraCAL = "" Then btElimRecor.Enabled = 0
                Actualizar_Hoja()
                fbdBuscaDestino.SelectedPath = NombreDIR(Proyecto.Archivo)
                FormLoad = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows panel ContHOJA after checking the move is allowed. The static Ct remembers the last
    ''' accepted panel (0 at first), so a rejected move reverts to it. Panel 1 requires
    ''' ValidarCálculoCAPRA(True), and panel 2 requires a nonzero Totalcálculo. ContHOJA is clamped
    ''' to 0–4, and the previous and next buttons are disabled at the ends. Entering panel 1 builds
    ''' the log and formats its display, and entering panel 3 rebuilds the output list.
    ''' </summary>
    Private Sub Actualizar_Hoja()
        Static Ct As Integer

        Dim aux As Integer
        Dim PFont As Font

        System.Windows.Forms.Application.DoEvents()
        If ContHOJA = 1 Then
            If Not FrmPrin.ValidarCálculoCAPRA(True) Then
                tvETAPA.Nodes(1).ImageIndex = 0
                tvETAPA.Nodes(1).StateImageIndex = 0
                tvETAPA.Nodes(1).SelectedImageIndex = 0
                lbMensaje.Text = My.Resources.ModVentanas.ConfActHoj1
                ContHOJA = Ct
                Exit Sub
            End If
        Else
            tvETAPA.Nodes(1).ImageIndex = 1
            tvETAPA.Nodes(1).StateImageIndex = 1
            tvETAPA.Nodes(1).SelectedImageIndex = 1
            tvETAPA.Nodes(1).ForeColor = Color.RoyalBlue
        End If
        If Not FrmPrin.ValidarCálculoCAPRA(False) Then
            tvETAPA.Nodes(1).ImageIndex = 0
            tvETAPA.Nodes(1).StateImageIndex = 0
            tvETAPA.Nodes(1).SelectedImageIndex = 0
        End If

        If Proyecto.Totalcálculo = 0 And ContHOJA = 2 Then
            lbMensaje.Text = My.Resources.ModVentanas.ConfActHoj2
            ContHOJA = Ct
            Exit Sub
        Else
            btSiguiente.Enabled = True
            btAnterior.Enabled = True
            If ContHOJA >= 4 Then
                btSiguiente.Enabled = False
                ContHOJA = 4
            ElseIf ContHOJA <= 0 Then
                btAnterior.Enabled = False
                ContHOJA = 0
            End If
        End If

        ' Bolds and highlights only the current stage node while hiding every other panel.
        For aux = 0 To 4

            If aux = ContHOJA Then
                System.Windows.Forms.Application.DoEvents()
                PFont = New Font(tvETAPA.Font, FontStyle.Bold)
                tvETAPA.Nodes(aux).ForeColor = Color.Blue
                Hojas(aux).Visible = True
            Else
                PFont = New Font(tvETAPA.Font, FontStyle.Regular)
                tvETAPA.Nodes(aux).ForeColor = Color.RoyalBlue
                Hojas(aux).Visible = False
            End If
            tvETAPA.Nodes(aux).NodeFont = PFont
        Next aux
        Ct = ContHOJA
        System.Windows.Forms.Application.DoEvents()
        ' These refreshes run only after the move is accepted and Ct has been updated.
        If ContHOJA = 1 Then
            CrearLog()
            FormateaVisual()
        ElseIf ContHOJA = 3 Then
            CrearListaSalidas()
        End If

        System.Windows.Forms.Application.DoEvents()
        lbMensaje.Text = ""

    End Sub

    Private Sub tvETAPA_Click(sender As Object, e As EventArgs) Handles tvETAPA.Click
        tvETAPA.SelectedNode = Nothing
    End Sub

    Private Sub tvETAPA_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvETAPA.NodeMouseClick
        tvETAPA.SelectedNode = Nothing
    End Sub

    ''' <summary>
    ''' Double-clicking a stage node jumps to that panel, subject to the same checks in
    ''' Actualizar_Hoja.
    ''' </summary>
    Private Sub tvETAPA_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvETAPA.NodeMouseDoubleClick
        For i = 0 To 4
            If e.Node Is tvETAPA.Nodes(i) Then
                ContHOJA = i
                Actualizar_Hoja()
                Exit For
            End If
        Next
        tvETAPA.SelectedNode = Nothing
    End Sub

    Private Sub lbMensaje_TextChanged(sender As Object, e As EventArgs) Handles lbMensaje.TextChanged
        ' Copies every status message to the main window's status bar.
        ModPrincipal.FrmPrin.EstadoMensaje.Text = lbMensaje.Text
    End Sub

    ''' <summary>
    ''' Checks every event column "T01", "T02" and onward for each row. Row j is matched to grid j.
    ''' Any non-AME row has these columns forced to False, with a message if one was checked.
    ''' </summary>
    Private Sub dgTempor_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgTempor.CurrentCellChanged

        For i = 0 To Proyecto.NumEven
            For j = 0 To SetDATOS.Tables(0).Rows.Count - 1
                If SAIG.SAIGView.Grillas(j).TipoObj <> "AME" Then
                    If SetDATOS.Tables(0).Rows(j).Item("T" & Format(i + 1, "00")) Then
                        lbMensaje.Text = My.Resources.ModVentanas.VenConfPlay1
                    End If
                    SetDATOS.Tables(0).Rows(j).Item("T" & Format(i + 1, "00")) = False
                End If
            Next j

        Next i
    End Sub

    ''' <summary>
    ''' Hidden during load. Copies the control path from AnimeOBJs.PathControl to the clipboard, or
    ''' reports that no object was found when the path is empty.
    ''' </summary>
    Private Sub btFindPath_Click(sender As Object, e As EventArgs) Handles btFindPath.Click
        Dim Objtmp As New AnimeOBJs
        Objtmp.Ventana = Me
        Dim path As String = Objtmp.PathControl
        If path <> "" Then
            My.Computer.Clipboard.SetText(path)
            MsgBox("Direccion del control copiada al portapapeles" & vbNewLine & path, vbExclamation)
        Else
            MsgBox("Objecto no encontrado!!", vbExclamation)
        End If
    End Sub
End Class
