' Drives the configuration wizard's season, scenario, infrastructure and run pages, keeping the
' shared project object (Proyecto) and the map's grid and layer collections (SAIGView.Grillas,
' SAIGView.Capas) in step with the form's controls. Season checkboxes in the SetDATOS table are
' copied into Proyecto.EvenMulti by GuardarMatriz, which then picks the grids to use and calls
' GenerarCprFile. For a single scenario, the chosen grid and scenario index are kept in SelRiesgo
' and Proyecto.MultiRiesgo. The run button checks inputs and output files, saves the project,
' frees the previous Cpr object and starts ProsCALCULO on a new thread.
Imports WELTEZO.GDALVB8 'dll libgdalvb
Imports WELTEZO.GDALVB8.Enumeraciones
Imports SAIG
Imports SAIG.SAIGView
Imports SystemCAPRA
Imports WELTEZO.FileTypes

Partial Public Class frmConfCAL
   Inherits System.Windows.Forms.Form


#Region "Temporada de Ocurrencia"

   ''' <summary>
   ''' One handler for three buttons: add hands off to the main form, remove deletes a single path,
   ''' and delete-all empties the list. Every branch that reaches the end reloads lbEfecFiles from
   ''' Proyecto.EfecSitio.
   ''' </summary>
   Private Sub btAddFile_Click(sender As Object, e As EventArgs) Handles btAddFile.Click, btRemFile.Click, btEliminar.Click
      Dim I As Integer

      If sender Is btAddFile Then
         FrmPrin.tsmiAdicionar_Click(Nothing, Nothing)
      ElseIf sender Is btRemFile Then

         ' With nothing selected the handler returns without reloading the list.
         If lbEfecFiles.SelectedIndex >= 0 Then
            Dim ARCH As String
            ARCH = Proyecto.EfecSitio(lbEfecFiles.SelectedIndex)
            Dim BR As Integer

            I = MsgBox(FormatStr(My.Resources.ModPrin.PrinSitEfec4, 50), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical)
            If I = vbYes Then

               ' Only the first case-insensitive match is removed. Later entries shift down one
               ' place, then the array shrinks by one; for example, deleting index 1 of [a,b,c]
               ' leaves [a,c].
               For I = 0 To Proyecto.EfecSitio.Length - 1
                  If UCase(Proyecto.EfecSitio(I)) = UCase(ARCH) Then
                     For BR = I To Proyecto.EfecSitio.Length - 2
                        Proyecto.EfecSitio(BR) = Proyecto.EfecSitio(BR + 1)
                     Next
                     ReDim Preserve Proyecto.EfecSitio(Proyecto.EfecSitio.Length - 2)
                     Exit For
                  End If
               Next
            Else
               Exit Sub
            End If
         Else
            ' Returning early here, and on any "No" answer, leaves the list as it was.
            Exit Sub
         End If

      ElseIf sender Is btEliminar Then
         I = MsgBox(FormatStr(My.Resources.ModPrin.PrinSitEfec3, 50), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical)
         If I = vbYes Then
            ' ReDim to -1 leaves an empty array, so Length is 0 and the reload loop adds nothing.
            ReDim Proyecto.EfecSitio(-1)
         Else
            Exit Sub
         End If
      End If

      'Recargar la lista
      lbEfecFiles.Items.Clear()
      For I = 0 To Proyecto.EfecSitio.Length - 1
         lbEfecFiles.Items.Add(NombreFILE(Proyecto.EfecSitio(I)))
      Next


   End Sub
   ''' <summary>
   ''' NumEven is zero-based, so a season can only be removed while at least two exist, and the
   ''' prompt shows the count NumEven+1.
   ''' </summary>
   Private Sub btDelTemp_Click(sender As Object, e As EventArgs) Handles btDelTemp.Click

      If Proyecto.NumEven >= 1 Then
         If MsgBox(My.Resources.ModVentanas.ConfDelTmp & CStr(Proyecto.NumEven + 1) & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' The count is lowered before GuardarMatriz, so the last season column is no longer
            ' read into EvenMulti. FormMultiTEMP then rebuilds the season view.
            Proyecto.NumEven -= 1
            GuardarMatriz()
            FormMultiTEMP()
         End If
      End If

   End Sub
   Private Sub bVulner_Click(sender As Object, e As EventArgs) Handles bVulner.Click
      Dim VAR As Integer
      ' VAR is the current grid row, matching one entry in SAIGView.Grillas.
      VAR = dgTempor.CurrentCell.RowNumber

      If VAR < 0 Then Exit Sub
      If VAR > SAIGView.Grillas.Count Then Exit Sub
      ' Only grids of type "AME" take a vulnerability file; for any other type a message is shown
      ' and nothing changes.
      If SAIGView.Grillas(VAR).TipoObj <> "AME" Then
         lbMensaje.Text = My.Resources.ModVentanas.VenConfPlay1
         Exit Sub

      Else
         If SAIGView.Grillas(VAR).Vulnerabilidad <> "" Then pfdVulner.InitialDirectory = NombreDIR(SAIGView.Grillas(VAR).Vulnerabilidad)
         pfdVulner.FileName = ""
         pfdVulner.Multiselect = False
         pfdVulner.Title = My.Resources.ModVentanas.ConfBusVul1
         pfdVulner.Filter = My.Resources.ModVentanas.ConfBusVul2
         pfdVulner.CheckFileExists = True
         pfdVulner.CheckPathExists = True
         pfdVulner.AddExtension = True

         ' On cancel the stored path stays as it was, but FormMultiTEMP still refreshes the view.
         If pfdVulner.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            SAIGView.Grillas(VAR).Vulnerabilidad = pfdVulner.FileName
         End If

         FormMultiTEMP()

      End If

   End Sub
   Private Sub GuardarMatriz() 'actualiza la matriz
      Dim I, J As Integer
      ' Per-row count of selected seasons, with room for every table row and grid.
      Dim SUMATIA(Math.Max(SetDATOS.Tables(0).Rows.Count - 1, SAIGView.Grillas.Count)) As Integer
      ' Called before the table is read, so the current cell's handler runs first.
      dgTempor_CurrentCellChanged(Nothing, Nothing)
      For I = 0 To Proyecto.NumEven
         SetDATOS.Tables(0).AcceptChanges()
         For J = 0 To SetDATOS.Tables(0).Rows.Count - 1
            If SetDATOS.Tables(0).Rows(J).Item("T" & Format(I + 1, "00")) Then
               Proyecto.EvenMulti(J, I) = 1

            Else
               Proyecto.EvenMulti(J, I) = 0

            End If
            ' SUMATIA(J) ends as the number of seasons checked for row J.
            SUMATIA(J) += Proyecto.EvenMulti(J, I)
         Next

      Next

      ' In multi-hazard mode, a grid is used for risk when at least one season is checked in its
      ' row; a row with a total of 0 turns it off.
      If Proyecto.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo Then
         For I = 0 To SAIGView.Grillas.Count
            If SUMATIA(I) = 0 Then
               SAIGView.Grillas(I).SelRiesgo = SAIGView.YesNo.No

            Else
               SAIGView.Grillas(I).SelRiesgo = SAIGView.YesNo.Yes

            End If
         Next
      End If

      ' The project file is written again after every change to the matrix.
      GenerarCprFile()
   End Sub
   Private Sub cbAmeDeter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbAmeDeter.SelectedIndexChanged
      Dim SUMA As Integer
      Dim PosDiv As Integer

      PosDiv = -1

      If cbAmeDeter.SelectedIndex < 0 Then
         Exit Sub
      End If

      tbFileVul.Text = SAIGView.Grillas(cbAmeDeter.SelectedIndex).Vulnerabilidad
      lbEscenario.Items.Clear()


      ' The current scenario index is kept because changing the list items below can fire
      ' lbEscenario_SelectedIndexChanged. That handler overwrites Proyecto.MultiRiesgo; the value
      ' is restored afterwards.
      SUMA = Proyecto.MultiRiesgo

      Dim ANCHO As Integer
      Dim TIEMPO As Single
      Dim PORC As Single
      Dim mask As String
      Dim PutESC As String
      Dim CUERPO() As String
      Dim BR As Integer

      TIEMPO = DateAndTime.Timer
      ReDim CUERPO(SAIGView.Grillas(cbAmeDeter.SelectedIndex).NumEsc)

      ' The label gets enough digits for the largest scenario number. With NumEsc=99 there are 100
      ' scenarios, log10 gives 2, Fix+1 gives 3, and labels run "001 | ..." to "100 | ...". With
      ' NumEsc=8, log10(9)=0.95, so labels use 1 digit.
      PORC = SAIGView.Grillas(cbAmeDeter.SelectedIndex).NumEsc + 1
      PORC = Math.Log10(PORC)
      PORC = Fix(PORC) + 1
      mask = StrDup(CInt(PORC), "0"c)
      For BR = 0 To SAIGView.Grillas(cbAmeDeter.SelectedIndex).NumEsc
         PutESC = Format(BR + 1, mask) & " | " & SAIGView.Grillas(cbAmeDeter.SelectedIndex).NomEscenario(BR)
         ANCHO = AnchoTxt(PutESC, FrmPrin.tscAMEFile.Font)
         If ANCHO > PosDiv Then PosDiv = ANCHO

         ' The progress message is refreshed at most every 0.1 s, so long scenario lists don't
         ' spend their time redrawing.
         If DateAndTime.Timer - TIEMPO > 0.1 Then
            lbMensaje.Text = My.Resources.ModVentanas.ConfAmeDet & Format((PORC), "00 %") & "]"
            lbMensaje.Refresh()
            TIEMPO = DateAndTime.Timer
         End If

         CUERPO(BR) = PutESC
         PORC = BR / (SAIGView.Grillas(cbAmeDeter.SelectedIndex).NumEsc + 1)
      Next
      ' All labels are built first and added in one AddRange call instead of one Add per item.
      lbEscenario.Items.AddRange(CUERPO)

      ' Exactly one grid ends up selected for risk: all are cleared, then the chosen one is set.
      For BR = 0 To SAIGView.Grillas.Count
         SAIGView.Grillas(BR).SelRiesgo = SAIGView.YesNo.No
      Next
      SAIGView.Grillas(cbAmeDeter.SelectedIndex).SelRiesgo = SAIGView.YesNo.Yes

      Proyecto.MultiRiesgo = SUMA

      ' The saved index is reselected only if it still falls inside the rebuilt list.
      If lbEscenario.Items.Count - 1 >= SUMA And SUMA >= 0 Then
         lbEscenario.SelectedIndex = SUMA
      End If
      CUERPO = Nothing


      ' Scenario selection and AME file choice are turned on only for "AME" grids.
      If SAIGView.Grillas(cbAmeDeter.SelectedIndex).TipoObj <> "AME" Then
         lbEscenario.Enabled = False
         bFileAme.Enabled = False
         lbMensaje.Text = My.Resources.ModVentanas.VenConfPlay1

      Else
         lbEscenario.Enabled = True
         bFileAme.Enabled = True
         lbMensaje.Text = ""

      End If

   End Sub
   Private Sub bFileAme_Click(sender As Object, e As EventArgs) Handles bFileAme.Click
      ' Like bVulner_Click, but for the grid chosen in cbAmeDeter; tbFileVul is then updated to
      ' show the stored path.
      If cbAmeDeter.SelectedIndex < 0 Then Exit Sub

      If SAIGView.Grillas(cbAmeDeter.SelectedIndex).Vulnerabilidad <> "" Then pfdVulner.InitialDirectory = NombreDIR(SAIGView.Grillas(cbAmeDeter.SelectedIndex).Vulnerabilidad)
      pfdVulner.FileName = ""
      pfdVulner.Multiselect = False
      pfdVulner.Title = My.Resources.ModVentanas.ConfBusAME1
      pfdVulner.Filter = My.Resources.ModVentanas.ConfBusAME2
      pfdVulner.CheckFileExists = True
      pfdVulner.CheckPathExists = True
      pfdVulner.AddExtension = True

      If pfdVulner.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
         SAIGView.Grillas(cbAmeDeter.SelectedIndex).Vulnerabilidad = pfdVulner.FileName
      End If

      tbFileVul.Text = SAIGView.Grillas(cbAmeDeter.SelectedIndex).Vulnerabilidad

   End Sub
   Private Sub btExpFunVun2_Click(sender As Object, e As EventArgs) Handles btExpFunVun1.Click, btExpFunVun2.Click
      Dim FORMA As New frmExpVul

      ' btExpFunVun1 opens the vulnerability viewer empty. btExpFunVun2 first loads the file named
      ' in tbFileVul, if that file exists.
      If (sender Is btExpFunVun2) Then 'Coloca los datos en la grilla
         If tbFileVul.Text <> "" Then
            If My.Computer.FileSystem.FileExists(tbFileVul.Text) Then
               FORMA.Open(tbFileVul.Text)
            End If
         End If
      End If

      ' The dialog is modal, so it is disposed only after the user closes it.
      FORMA.ShowDialog(Me)
      FORMA.Dispose()
      FORMA = Nothing
   End Sub
   Private Sub lbEscenario_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbEscenario.SelectedIndexChanged
      If cbAmeDeter.SelectedIndex < 0 Then Exit Sub
      ' The selected scenario index is stored in Proyecto.MultiRiesgo, which
      ' cbAmeDeter_SelectedIndexChanged reads back to restore the selection.
      Proyecto.MultiRiesgo = lbEscenario.SelectedIndex
   End Sub
#End Region

   ''' <summary>
   ''' ItemCheck and Click both send the work through one routine, which maps check states onto
   ''' layers.
   ''' </summary>
   Private Sub clbInfraestructura_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbInfraestructura.ItemCheck
      clbInfraestructura_SelectedValueChanged(sender, Nothing)
   End Sub
   Private Sub clbInfraestructura_Click(sender As Object, e As EventArgs) Handles clbInfraestructura.Click
      clbInfraestructura_SelectedValueChanged(Nothing, Nothing)
   End Sub
   Private Sub clbInfraestructura_SelectedValueChanged(sender As Object, e As EventArgs) Handles clbInfraestructura.SelectedValueChanged
      ' The static flag blocks re-entry, since DoEvents can raise another list event while the
      ' loop runs.
      Static SB1 As Boolean
      Dim I, UUIDF As Integer

      If SB1 = True Then
         Exit Sub
      End If

      SB1 = True
      Application.DoEvents()

      ' List item k matches the k-th layer in Capas whose Infraestructura is assigned. Layers
      ' without it are skipped and don't take up an item index.
      UUIDF = -1
      For I = 0 To SAIGView.Capas.Count
         If SAIGView.Capas(I).Infraestructura <> CapaImagen.Origen.SinASIGNAR Then
            UUIDF += 1
            ' Layers beyond the number of list items are left unchanged.
            If clbInfraestructura.Items.Count - 1 >= UUIDF Then
               If clbInfraestructura.GetItemChecked(UUIDF) = True Then 'esta seleccionado
                  SAIGView.Capas(I).SelRiesgo = SAIGView.YesNo.Yes
               Else
                  SAIGView.Capas(I).SelRiesgo = SAIGView.YesNo.No
               End If
            End If
         End If
      Next
      SB1 = False

   End Sub


#Region "Ejecutar"
   ''' <summary>
   ''' Shows the wait cursor and locks the user out. On page 1 (ContHOJA = 1) only the navigation
   ''' controls are disabled; on any other page the whole form is. Errors are swallowed so the lock
   ''' never throws.
   ''' </summary>
   Private Sub WinOcupada()
      Application.UseWaitCursor = True
      Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

      Try
         Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
         If ContHOJA <> 1 Then
            Me.Enabled = False
         Else
            btAnterior.Enabled = False
            btSiguiente.Enabled = False
            btCancelar.Enabled = False
            pArbolNod.Enabled = False
            tvETAPA.Enabled = False
         End If
      Catch
      End Try
   End Sub
   ''' <summary>
   ''' Undoes WinOcupada: restores the cursor, re-enables the page-1 navigation controls and, in
   ''' every case, re-enables the form.
   ''' </summary>
   Private Sub WinLibre()
      Application.UseWaitCursor = False
      Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
      Try
         Me.Cursor = System.Windows.Forms.Cursors.Default
         If Form.ActiveForm IsNot Me Then
            Me.Activate()
         End If

      Catch
      End Try

      If ContHOJA = 1 Then
         btAnterior.Enabled = True
         btSiguiente.Enabled = True
         btCancelar.Enabled = True
         pArbolNod.Enabled = True
         tvETAPA.Enabled = True
      End If

      Me.Enabled = True

   End Sub

   Private Sub btCAPPLAY_Click(sender As Object, e As EventArgs) Handles btCAPPLAY.Click
      Dim I As Integer
      Dim ARCHS() As String
      Dim EXISTEN As String = ""
      Dim NUEVO As String
      Dim MENS As String = ""
      Dim CONT As Integer = 0
      Dim EFECTO As WELTEZO.SiteEffects.MallaEfectosSitioSismo
      Dim LISTA As ArrayList
      Dim J As Integer

      ' Guards against a second run while a calculation is active, since the button is disabled
      ' when the thread starts.
      If Not btCAPPLAY.Enabled Then Exit Sub

      If Proyecto.Archivo <> "" Then
         ' A missing site-effect file is looked for under the same name in the project folder; if
         ' found, the stored path is updated to point there.
         For I = 0 To Proyecto.EfecSitio.Length - 1
            If Not My.Computer.FileSystem.FileExists(Proyecto.EfecSitio(I)) Then
               NUEVO = NombreDIR(Proyecto.Archivo) & "\" & NombreFILE(Proyecto.EfecSitio(I))
               If My.Computer.FileSystem.FileExists(NUEVO) Then
                  Proyecto.EfecSitio(I) = NUEVO
               Else
                  CONT += 1
                  MENS = MENS & vbCrLf & "[" & CStr(CONT) & My.Resources.ModPrin.ProyPrinTxt57A & NombreFILE(Proyecto.EfecSitio(I))
               End If
            End If

            If My.Computer.FileSystem.FileExists(Proyecto.EfecSitio(I)) Then
               EFECTO = New WELTEZO.SiteEffects.MallaEfectosSitioSismo
               Try
                  LISTA = EFECTO.OpenRead(NombreRAIZ(Proyecto.EfecSitio(I)))
                  ' Entries from index 1 of the list returned by OpenRead are reported as problems
                  ' for that file; entry 0 is not reported.
                  For J = 1 To LISTA.Count - 1
                     CONT += 1
                     MENS = MENS & vbCrLf & "[" & CStr(CONT) & "] " & LISTA(J) & " " & NombreFILE(Proyecto.EfecSitio(I))
                  Next
               Catch ex As Exception
                  CONT += 1
                  MENS = MENS & vbCrLf & "[" & CStr(CONT) & "] " & My.Resources.ModVentanas.VenConfTxt9A & " " & NombreFILE(Proyecto.EfecSitio(I))
               End Try
               Try
                  EFECTO.Close()
               Catch
               End Try
               EFECTO = Nothing
            End If

            ' Checking stops once more than 10 problems are collected, so the message box stays
            ' readable.
            If CONT > 10 Then Exit For
         Next

         ' Any problem with a site-effect file stops the run.
         If CONT > 0 Then
            MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt58 & vbCrLf & MENS, 65), MsgBoxStyle.Critical)
            Exit Sub
         End If
      End If

      ' A mask file is optional, but if one is named it must exist.
      If Not My.Computer.FileSystem.FileExists(Proyecto.MascaraCAL) And Proyecto.MascaraCAL <> "" Then
         MsgBox(FormatStr(My.Resources.ModVentanas.VenConfTxt22, 50), MsgBoxStyle.Critical)
         Exit Sub
      End If

      ' Output files may not share a root name (compared case-insensitively) with a shapefile
      ' loaded as a map layer. Any such match stops the run.
      ARCHS = Proyecto.ArchivoSalida(Nothing)
      For I = 0 To ARCHS.Length - 1
         For J = 0 To SAIGView.Capas.Count
            If Not IsNothing(SAIGView.Capas(J).ShapeAsoc) AndAlso UCase(NombreRAIZ(ARCHS(I))) = UCase(NombreRAIZ(SAIGView.Capas(J).ShapeAsoc.Archivo)) Then
               MENS = MENS & "* " & NomDirCorto(SAIGView.Capas(J).ShapeAsoc.Archivo, 50) & vbCrLf
               CONT += 1
               Exit For
            End If
         Next
         If CONT > 10 Then Exit For
      Next

      If CONT > 0 Then
         MsgBox(FormatStr(My.Resources.ModPrin.ProyPrinTxt34A, 50) & vbCrLf & vbCrLf & MENS, MsgBoxStyle.Critical)
         FrmPrin.EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt47
         Exit Sub
      End If

      For I = 0 To ARCHS.Length - 1
         If My.Computer.FileSystem.FileExists(ARCHS(I)) Then
            EXISTEN = EXISTEN & vbCr & NomDirCorto(ARCHS(I), 100)
         End If
      Next

      ' Output files that already exist are listed, and the run goes on only if the user agrees to
      ' overwrite them.
      If EXISTEN <> "" Then
         I = MsgBox(FormatStr(My.Resources.ModVentanas.ConPlayTxt1, 100) & vbCr & EXISTEN & vbCr & vbCr & My.Resources.ModVentanas.ConPlayTxt2, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical)
         If I <> vbYes Then Exit Sub
      End If

      CrearLog()
      EscribirLog(My.Resources.ModVentanas.ConfCreaLog1)
      EscribirLog("")
      EscribirLog(My.Resources.ModVentanas.ConPlayTxt3)
      EscribirLog(UCase(Format(Now, "MMMM dd yyyy hh:mm:ss tt")))
      EscribirLog("")

      ' The project must save successfully before calculating; a failed save is logged and stops
      ' the run.
      If Not Proyecto.Save(Proyecto.Archivo) Then
         EscribirLog(My.Resources.ModVentanas.ConPlayTxt4)
         Exit Sub
      End If

      lbFecIni.Text = UCase(Format(Now, "dd/MM/yy hh:mm:ss tt"))
      lbFecIni.Visible = True
      lbFecIni.Refresh()
      Application.DoEvents()

      btAnterior.Enabled = False
      btSiguiente.Enabled = False
      btCancelar.Enabled = False
      pArbolNod.Enabled = False

      ' Every layer with a shapefile is suspended, and infrastructure layers also have their
      ' colors removed, before the calculation starts.
      For I = 0 To SAIGView.Capas.Count
         If Not IsNothing(SAIGView.Capas(I).ShapeAsoc) Then
            If SAIGView.Capas(I).Infraestructura <> CapaImagen.Origen.SinASIGNAR Then
               SAIGView.Capas(I).AnularColores()
            End If
            SAIGView.Capas(I).ShapeAsoc.Suspender()
         End If
      Next

      ' The previous calculation object is closed and cleared, then dropped, with each step's
      ' errors ignored. FileClose closes all open VB file numbers.
      Try
         Cpr.Close()
      Catch
      End Try
      Try
         Cpr.Clear()
      Catch
      End Try
      Cpr = Nothing
      FileClose()

      ' Waiting for finalizers and collecting twice lets objects released just above be finalized
      ' before the new calculation starts.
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

      SysCAPRA.VerSystemTest()

      ' A fresh calculation object is created for this run. The UI thread's priority is lowered
      ' and the worker's raised, so ProsCALCULO gets most of the CPU.
      Cpr = New WELTEZO.Capra.ClaseProyectoCapra
      TheActual = System.Threading.Thread.CurrentThread
      TheActual.Priority = System.Threading.ThreadPriority.BelowNormal
      PROSCalc = New System.Threading.Thread(AddressOf ProsCALCULO)
      PROSCalc.Priority = System.Threading.ThreadPriority.AboveNormal

      ' The timers start watching progress and completion, and the window's close box is hidden
      ' while the worker runs.
      ControlBox = False
      tmCronACT.Enabled = True
      tmFinCal.Enabled = True
      btCAPPAUSE.Enabled = True
      btCAPSTOP.Enabled = True
      btCAPPLAY.Enabled = False

      ' Results are written beside the project file under its root name with a .cpr extension.
      ArchSAL = NombreRAIZ(Proyecto.Archivo) & ".cpr"

      WinOcupada()
      FormateaVisual()
      Application.DoEvents()
      ' The thread starts only after the form is locked and the display is prepared.
      PROSCalc.Start()
   End Sub
#End Region
End Class
