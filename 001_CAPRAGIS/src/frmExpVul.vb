' Shows vulnerability functions from a CAPRA library (.dat) or a single function file (.fvu) as a
' list, a metadata text panel and a damage curve plot. Open turns either kind of file into the
' LibFunVul table, one entry per function, and fills each entry through LeerFVUFile, which also
' computes a mean and a spread for each curve. The list view rows keep the entry index in Tag and
' match it by position. Selecting a row rebuilds the metadata text and calls ActualGraf, which
' redraws whichever curve the radio buttons pick. TipoFlotante switches to a compact floating
' mode, where Open shows no message boxes and TmClose closes the window once the cursor leaves it,
' so it must be called before Open for Open to behave that way.
Imports System.IO
Imports WELTEZO.Capra

Public Class frmExpVul
    ''' <summary>
    ''' Becomes True only through TipoFlotante; Open, TmClose_Tick and the LostFocus check read it
    ''' to choose between message boxes and silent auto-closing.
    ''' </summary>
    Private Flotante As Boolean = False
    ''' <summary>
    ''' One curve of a function. As LeerFVUFile fills it, Curva row 0 holds intensity, row 1 the
    ''' mean damage ratio and row 2 the standard deviation, with TotPun columns, one per point.
    ''' </summary>
    Private Structure FunVun
        Public TotPun As Integer
        Public Curva(,) As Single
        Public Media As Single
        Public DesStd As Single
    End Structure
    ''' <summary>
    ''' One vulnerability function. ID is its key in the library, or "0" for a lone .fvu file;
    ''' Fisica and Humana are its two curves; InfoExtra is the multi-line text shown in the rich
    ''' text box.
    ''' </summary>
    Private Structure fvuFILE
        Public Archivo As String
        Public Humana As FunVun
        Public Fisica As FunVun
        Public Tipo As String
        Public InfoExtra As String
        Public ID As String
        Public Intensidad As Integer
    End Structure
    Private Structure BiblioFunvun
        Public TotFun As Integer
        Public Archivos() As fvuFILE
        Public Tipo As String
    End Structure
    ''' <summary>
    ''' An entry's index in Archivos equals its row position and Tag in lvFunIndi, so the handlers
    ''' reach the entry straight from SelectedIndices(0).
    ''' </summary>
    Dim LibFunVul As BiblioFunvun
    ''' <summary>
    ''' Set only after a successful Open, to the path just loaded.
    ''' </summary>
    Public FileAct As String
    Private MsgError As String
    ''' <summary>
    ''' Cambia la presentación del formulario a vista flotante
    ''' </summary>
    Public Sub TipoFlotante()
        ' Sizes the window to wrap the preview group box with the same margin on each side, plus
        ' room for the border and title bar.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Width = gbVistaPrev.Width + 2 * gbVistaPrev.Left + 8
        Me.Height = gbVistaPrev.Height + 2 * gbVistaPrev.Top + 30
        btBuscar.Visible = False
        btCancel.Visible = False
        gbAdiInfo.Visible = False
        btPlanPRI.Visible = True
        btPlanANT.Visible = True
        btPlanSIG.Visible = True
        btPlanULT.Visible = True
        Flotante = True
    End Sub

    ''' <summary>
    ''' Returns False when the file is missing, has an extension other than DAT or FVU, or fails to
    ''' parse. If building the table from a parsed library throws, the table is emptied and Open
    ''' still returns True with an empty list.
    ''' </summary>
    Public Function Open(ByVal Archivo As String) As Boolean
        Dim VulFile As WELTEZO.Capra.VulnerabilidadCAPRA
        Dim ArcExt As String
        Dim IVul As Integer
        Dim Vul As VulnerabilityItem

        VulFile = New VulnerabilidadCAPRA
        Vul = New VulnerabilityItem

        If Not My.Computer.FileSystem.FileExists(Archivo) Then Return False

        ' Stops the timer during loading so a floating window cannot close itself halfway; each
        ' exit path below decides whether to restart it.
        TmClose.Enabled = False

        ' The extension is upper-cased so "file.dat" and "FILE.DAT" take the same branch.
        ArcExt = UCase(NombreEXT(Archivo))
        ' Any relative path used afterwards, such as the file names the library lists, resolves
        ' against the folder of the opened file.
        My.Computer.FileSystem.CurrentDirectory = NombreDIR(Archivo)
        MsgError = ""
        If ArcExt = "DAT" Then

            Try ' Lee el archivo plano
                If Not VulFile.Lee(Archivo) Then
                    If Not Flotante Then MsgBox("Vulnerability file has errors. Process cancelled" & vbNewLine & VulFile.LastError, MsgBoxStyle.Critical)
                    If Flotante Then TmClose.Enabled = True
                    Return False
                End If
            Catch ex As Exception
                If Not Flotante Then MsgBox("Vulnerability file has errors. Process cancelled", MsgBoxStyle.Critical)
                If Flotante Then TmClose.Enabled = True
                Return False
            End Try

            Try ' Crea la primera estructura de bilbioteca con la información del archivo plano cargado
                LibFunVul.Tipo = VulFile.HazardType.ToString
                LibFunVul.TotFun = VulFile.NumTipos
                ' Creates one entry per library key. With NumTipos 0 this gives Archivos(-1), an
                ' empty array, and the loops below do nothing.
                ReDim LibFunVul.Archivos(LibFunVul.TotFun - 1)
                For IVul = 0 To LibFunVul.TotFun - 1
                    ' Each curve starts with 3 rows and 0 points until LeerFVUFile replaces the
                    ' whole entry.
                    LibFunVul.Archivos(IVul).Fisica.TotPun = -1
                    ReDim LibFunVul.Archivos(IVul).Fisica.Curva(2, -1)
                    LibFunVul.Archivos(IVul).Humana.TotPun = -1
                    ReDim LibFunVul.Archivos(IVul).Humana.Curva(2, -1)
                Next

                For IVul = 0 To LibFunVul.TotFun - 1
                    LibFunVul.Archivos(IVul).ID = VulFile.Claves(IVul)
                    ' The key order from Claves fixes the row order in the list; an entry whose
                    ' element is Nothing gets no file name.
                    Vul = VulFile.GetElemento(VulFile.Claves(IVul))
                    If Not IsNothing(Vul) Then
                        LibFunVul.Archivos(IVul).Archivo = Vul.FileName
                    End If
                Next
            Catch ex As Exception
                If Not Flotante Then MsgBox(FormatStr(My.Resources.ModVentanas.VenVulErr3, 50), MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)
                lbErrorGraf.Text = My.Resources.ModVentanas.VenVulErr2
                lbErrorGraf.Visible = True
                ' With TotFun 0 the fill loop below adds no rows, so the list ends up empty.
                LibFunVul.TotFun = 0
            End Try

            VulFile = Nothing

        ElseIf ArcExt = "FVU" Then
            LibFunVul.Tipo = ""
            LibFunVul.TotFun = 1
            ReDim LibFunVul.Archivos(0)

            LibFunVul.Archivos(0).Archivo = Archivo
            ' ID is a String, so the integer 0 is stored as "0".
            LibFunVul.Archivos(0).ID = 0

        Else
            ' An unknown extension leaves the table untouched; in floating mode the timer restarts
            ' so the window can still close itself.
            If Flotante Then
                TmClose.Enabled = True
            Else
                TmClose.Enabled = False
            End If
            Return False
        End If
        lvFunIndi.Items.Clear()

        For IVul = 0 To LibFunVul.TotFun - 1
            ' Replaces the whole entry with the one LeerFVUFile builds, passing in the entry's own
            ' file name and ID so they are kept.
            LibFunVul.Archivos(IVul) = LeerFVUFile(LibFunVul.Archivos(IVul).Archivo, LibFunVul.Archivos(IVul).ID)
            With lvFunIndi.Items.Add(LibFunVul.Archivos(IVul).ID)
                .ToolTipText = ""
                .SubItems.Add(LibFunVul.Archivos(IVul).Intensidad)
                .SubItems.Add(NombreRAIZ(NombreFILE(LibFunVul.Archivos(IVul).Archivo)))
                .SubItems.Add(LibFunVul.Archivos(IVul).Tipo)
                .SubItems.Add(Format(LibFunVul.Archivos(IVul).Fisica.Media, "0.000"))
                .SubItems.Add(Format(LibFunVul.Archivos(IVul).Fisica.DesStd, "0.000"))
                .SubItems.Add(Format(LibFunVul.Archivos(IVul).Humana.Media, "0.000"))
                .SubItems.Add(Format(LibFunVul.Archivos(IVul).Humana.DesStd, "0.000"))
                .ImageIndex = 5
                ' Tag keeps the entry index. The row also shows the physical and human mean and
                ' spread to three decimals, so 0.5 shows as "0.500".
                .Tag = IVul
            End With
        Next
        If lvFunIndi.Items.Count > 0 Then
            ' Selecting the first row raises SelectedIndexChanged, which fills the text panel and
            ' draws the first curve.
            lvFunIndi.Items(0).Selected = True
            lvFunIndi.Items(0).EnsureVisible()
        End If

        FileAct = Archivo
        If Flotante Then
            TmClose.Enabled = True
        Else
            TmClose.Enabled = False
        End If
        ' Collected errors are shown only outside floating mode.
        If MsgError <> "" And Not Flotante Then MsgBox(FormatStr(My.Resources.ModVentanas.VenVulErr1, 50) & MsgError, MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)
        Return True
    End Function

    ''' <summary>
    ''' Reads one .fvu file and builds an entry. The item's point arrays are read from index 1,
    ''' while Curva columns start at 0. For each curve, Media and DesStd weight each point's
    ''' intensity by the damage increase to the next point, divided by the largest damage.
    ''' </summary>
    Private Function LeerFVUFile(ByVal Archivo As String, ByVal ID As String) As fvuFILE
        Dim Vul As VulnerabilityItem
        Dim Factor() As Single

        Vul = New VulnerabilityItem
        Vul = VulnerabilityItem.LeeFVU(Archivo)

        LeerFVUFile = New fvuFILE
        LeerFVUFile.Archivo = Archivo
        LeerFVUFile.ID = ID
        LeerFVUFile.Tipo = Vul.Description
        LeerFVUFile.Intensidad = Vul.IntensityMeasure

        LeerFVUFile.Fisica.TotPun = Vul.FVFisica.NumPuntos
        ReDim LeerFVUFile.Fisica.Curva(2, LeerFVUFile.Fisica.TotPun - 1)
        Dim DamageMax As Single
        Dim Damage() As Single
        Dim I As Integer
        ReDim Damage(LeerFVUFile.Fisica.TotPun - 1)
        ' Starting at negative infinity makes the first point always set the maximum, even when
        ' every damage is negative.
        DamageMax = Single.NegativeInfinity
        For I = 0 To LeerFVUFile.Fisica.TotPun - 1
            LeerFVUFile.Fisica.Curva(0, I) = Vul.FVFisica.Intensity(I + 1)
            LeerFVUFile.Fisica.Curva(1, I) = Vul.FVFisica.MDR(I + 1)
            LeerFVUFile.Fisica.Curva(2, I) = Vul.FVFisica.StdDev(I + 1)
            Damage(I) = LeerFVUFile.Fisica.Curva(1, I)
            If DamageMax < Damage(I) Then DamageMax = Damage(I)
        Next

        Dim Dif() As Single
        Dim Suma As Single
        ReDim Dif(LeerFVUFile.Fisica.TotPun - 1)
        Suma = 0
        ' Example: intensities 0, 1, 2 with damage 0, 0.5, 1 give DamageMax 1, Dif 0.5 and 0.5,
        ' and Media = 0.5*0 + 0.5*1 = 0.5. The loop stops one point short because each step needs
        ' the next point.
        For I = 0 To LeerFVUFile.Fisica.TotPun - 2
            Dif(I) = Damage(I + 1) - Damage(I)
            Suma = Suma + (Dif(I) * LeerFVUFile.Fisica.Curva(0, I)) / DamageMax
        Next
        LeerFVUFile.Fisica.Media = Suma
        Suma = 0
        For I = 0 To LeerFVUFile.Fisica.TotPun - 1
            ' Dif of the last point is never assigned, so it stays 0 and that point adds nothing.
            ' With the example above, Suma = 0.5*0.25 + 0.5*0.25 = 0.25, and taking the root
            ' gives DesStd 0.5.
            Suma = Suma + (Dif(I) / DamageMax) * ((LeerFVUFile.Fisica.Curva(0, I) - LeerFVUFile.Fisica.Media) ^ 2)
        Next
        ' Takes the square root of the weighted variance.
        LeerFVUFile.Fisica.DesStd = Suma ^ (1 / 2)

        ' Repeats the physical-curve steps for the human curve, with Damage and Dif re-sized to
        ' its point count.
        LeerFVUFile.Humana.TotPun = Vul.FVHumana.NumPuntos
        ReDim LeerFVUFile.Humana.Curva(2, LeerFVUFile.Humana.TotPun - 1)
        ReDim Damage(LeerFVUFile.Humana.TotPun - 1)
        DamageMax = Single.NegativeInfinity
        For I = 0 To LeerFVUFile.Humana.TotPun - 1
            LeerFVUFile.Humana.Curva(0, I) = Vul.FVHumana.Intensity(I + 1)
            LeerFVUFile.Humana.Curva(1, I) = Vul.FVHumana.MDR(I + 1)
            LeerFVUFile.Humana.Curva(2, I) = Vul.FVHumana.StdDev(I + 1)
            Damage(I) = LeerFVUFile.Humana.Curva(1, I)
            If DamageMax < Damage(I) Then DamageMax = Damage(I)
        Next
        ReDim Dif(LeerFVUFile.Humana.TotPun - 1)
        Suma = 0
        For I = 0 To LeerFVUFile.Humana.TotPun - 2
            Dif(I) = Damage(I + 1) - Damage(I)
            Suma = Suma + (Dif(I) * LeerFVUFile.Humana.Curva(0, I)) / DamageMax
        Next
        LeerFVUFile.Humana.Media = Suma
        Suma = 0
        For I = 0 To LeerFVUFile.Humana.TotPun - 1
            Suma = Suma + (Dif(I) / DamageMax) * ((LeerFVUFile.Humana.Curva(0, I) - LeerFVUFile.Humana.Media) ^ 2)
        Next
        LeerFVUFile.Humana.DesStd = Suma ^ (1 / 2)

        ' Every line has the form "label: value", which the selection handler relies on to bold
        ' each label.
        LeerFVUFile.InfoExtra = "Tipo Amenaza: " & Vul.Description

        LeerFVUFile.InfoExtra = LeerFVUFile.InfoExtra & vbNewLine & "Creador: " & Vul.MetaData.Creator
        ' The date is written as day/month/year followed by hour and minutes.
        LeerFVUFile.InfoExtra = LeerFVUFile.InfoExtra & vbNewLine & "Fecha: " & Format(Vul.MetaData.CreationDate, "dd/MM/yyyy h:mm")
        LeerFVUFile.InfoExtra = LeerFVUFile.InfoExtra & vbNewLine & "Tipo Intensidad: " & Vul.MetaData.IntensityType.ToString
        LeerFVUFile.InfoExtra = LeerFVUFile.InfoExtra & vbNewLine & "Unidad: " & Vul.MetaData.IntensityUnits.ToString

        Vul = Nothing
    End Function

    Private Sub frmExpVul_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the registered instance below re-enters this handler with Me being that
        ' instance, which exits here, so the chain stops after one step.
        If Me Is FrmPrin.VenExpVul Then Exit Sub
        'como la ventana que se ha cerrado no es FrmPrin.VenExpVul, es una ventana colgante
        Try
            ' Both steps are wrapped so that a reference that is already Nothing, or a form
            ' already disposed, does not stop the rest of the cleanup.
            FrmPrin.VenExpVul.Close()
        Catch
        End Try
        Try
            FrmPrin.VenExpVul = Nothing
        Catch
        End Try
        TmClose.Enabled = False
        WinLibre()
    End Sub

    ''' <summary>
    ''' Handles all four navigation buttons. First and last jump to the ends, previous and next move
    ''' by one, and the result is clamped, so previous on row 0 stays at 0 and next on the last row
    ''' stays there.
    ''' </summary>
    Private Sub btPlanPRI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPlanPRI.Click, btPlanANT.Click, btPlanSIG.Click, btPlanULT.Click
        If lvFunIndi.SelectedIndices.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim Ind As Integer
        Ind = lvFunIndi.SelectedIndices(0)


        If sender Is btPlanPRI Then
            Ind = 0
        ElseIf sender Is btPlanANT Then
            Ind -= 1
        ElseIf sender Is btPlanSIG Then
            Ind += 1
        ElseIf sender Is btPlanULT Then
            Ind = lvFunIndi.Items.Count - 1
        End If
        If Ind < 0 Then Ind = 0
        If Ind > lvFunIndi.Items.Count - 1 Then Ind = lvFunIndi.Items.Count - 1

        ' Selecting the row raises SelectedIndexChanged, which redraws the text and the plot.
        lvFunIndi.Items(Ind).Selected = True
        lvFunIndi.Items(Ind).EnsureVisible()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btBuscar.Click
        ' The dialog accepts only existing paths; cancelling it leaves the loaded library as it
        ' is.
        pfdVulner.FileName = ""
        pfdVulner.Multiselect = False
        pfdVulner.Title = My.Resources.ModVentanas.ConfBusVul1
        pfdVulner.Filter = My.Resources.ModVentanas.ConfBusVul2 & "|" & My.Resources.ModVentanas.ConfBusVul3

        pfdVulner.CheckFileExists = True
        pfdVulner.CheckPathExists = True
        pfdVulner.AddExtension = True

        If pfdVulner.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        Call Open(pfdVulner.FileName)
    End Sub

    Private Sub lvFunIndi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvFunIndi.SelectedIndexChanged
        If lvFunIndi.SelectedIndices.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim Item As Integer

        Item = lvFunIndi.SelectedIndices(0)

        Dim fi As Integer
        Dim Arc As String
        Dim Texto As String
        ' Passes the text through a temporary file, loaded as plain text so it replaces the box
        ' contents; the file is deleted right after.
        fi = FreeFile()
        Arc = My.Computer.FileSystem.GetTempFileName
        FileOpen(fi, Arc, OpenMode.Output)
        Print(fi, LibFunVul.Archivos(Item).InfoExtra)
        FileClose(fi)
        rtbProyPros.LoadFile(Arc, RichTextBoxStreamType.PlainText)
        My.Computer.FileSystem.DeleteFile(Arc)

        Dim PosIni As Integer
        Dim PosDosPts As Integer
        Dim TextEncontrar As String
        Dim Fuente As Font
        ' Bolds each label: on every line, the text from the line start through the colon of the
        ' first ": " gets a bold font 3 points larger. For "Creador: X" at the start, PosDosPts is
        ' 9, so the 8 characters "Creador:" are selected.
        TextEncontrar = ": "
        PosIni = 1
        Fuente = New Font(rtbProyPros.Font.FontFamily, rtbProyPros.Font.Size + 3, FontStyle.Bold)
        Do While InStr(PosIni, rtbProyPros.Text, TextEncontrar) > 0 And PosIni < Len(rtbProyPros.Text) - 3
            PosDosPts = InStr(PosIni, rtbProyPros.Text, TextEncontrar) + 1
            rtbProyPros.SelectionStart = PosIni - 1
            rtbProyPros.SelectionLength = PosDosPts - PosIni
            rtbProyPros.SelectionFont = Fuente
            ' Moves to the character after the next line feed. When no line feed remains, InStr
            ' returns 0, PosIni becomes 1 and the loop ends instead of restarting at the top.
            PosIni = InStr(PosIni, rtbProyPros.Text, Chr(10)) + 1
            If PosIni = 1 Then Exit Do
        Loop
        ActualGraf()
        Me.Cursor = Cursors.Default
        WinLibre()
    End Sub

    Private Sub ActualGraf()
        If lvFunIndi.SelectedIndices.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim Ind As Integer
        Dim myCurva(,) As Single
        Dim I As Integer
        Dim Ext As Object

        Ind = lvFunIndi.SelectedIndices(0)
        Ext = Nothing
        Me.Cursor = Cursors.WaitCursor
        Dim OldImg As Image = pbVisPrevia.Image
        ' A new bitmap, 5 pixels larger than the box in each direction, replaces the shown one;
        ' the old image is disposed only after it is unassigned.
        pbVisPrevia.Image = New System.Drawing.Bitmap(pbVisPrevia.Width + 5, pbVisPrevia.Height + 5, Imaging.PixelFormat.Format24bppRgb)
        If OldImg IsNot Nothing Then OldImg.Dispose()
        If rbFisica.Checked Then
            ' Damage ratios are multiplied by 100 to plot percent, so 0.35 becomes 35. The
            ' physical curve passes 100 as the last argument to GraficaXY, the human curve passes
            ' Nothing.
            Ext = 100
            ReDim myCurva(1, LibFunVul.Archivos(Ind).Fisica.TotPun - 1)
            For I = 0 To LibFunVul.Archivos(Ind).Fisica.TotPun - 1
                myCurva(0, I) = LibFunVul.Archivos(Ind).Fisica.Curva(0, I)
                myCurva(1, I) = LibFunVul.Archivos(Ind).Fisica.Curva(1, I) * 100
            Next
        Else
            ReDim myCurva(1, LibFunVul.Archivos(Ind).Humana.TotPun - 1)
            For I = 0 To LibFunVul.Archivos(Ind).Humana.TotPun - 1
                myCurva(0, I) = LibFunVul.Archivos(Ind).Humana.Curva(0, I)
                myCurva(1, I) = LibFunVul.Archivos(Ind).Humana.Curva(1, I) * 100
            Next
            Ext = Nothing
        End If

        Dim EstTra As Drawing.Font
        EstTra = New Drawing.Font("Arial", 7)
        ' A False result shows the error label; success hides it.
        If Not GraficaXY(pbVisPrevia.Image, EstTra, "Intensidad", "Daño(%)", NombreFILE(LibFunVul.Archivos(Ind).Archivo), myCurva, Ext) Then
            lbErrorGraf.Text = My.Resources.ModVentanas.VenVulErr2
            lbErrorGraf.Visible = True
        Else
            lbErrorGraf.Visible = False
        End If
        EstTra.Dispose()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' A switch raises CheckedChanged on both the button being unchecked and the one being checked,
    ''' so the plot is drawn twice per switch.
    ''' </summary>
    Private Sub rbFisica_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFisica.CheckedChanged, rbHumana.CheckedChanged
        Call ActualGraf()
    End Sub

    Private Sub TmClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmClose.Tick
        Dim Pos As Point
        Dim PosRef As Point
        Dim Cerrado As Boolean
        Cerrado = False

        ' Outside floating mode the timer turns itself off.
        If Not Flotante Then
            TmClose.Enabled = False
            Exit Sub
        End If

        PosRef.Y = Me.Top
        PosRef.X = Me.Left
        Pos = Windows.Forms.Cursor.Position
        ' Marks the window for closing when the cursor is outside its rectangle; a cursor exactly
        ' on the right or bottom edge still counts as inside.
        If Pos.X < PosRef.X Then Cerrado = True
        If Pos.X > PosRef.X + Me.Width Then Cerrado = True
        If Pos.Y < PosRef.Y Then Cerrado = True
        If Pos.Y > PosRef.Y + Me.Height Then Cerrado = True

        If Cerrado Then
            Me.TmClose.Enabled = False
            ' The window is hidden first and the main window refreshed, with a short delay, before
            ' the form is closed.
            Me.Hide()
            Call FrmPrin.Refresh()
            Retardo(0.1, True)
            WinLibre()
            Me.Close()
        End If
    End Sub

    Private Sub frmExpVul_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        'Cerrada si pierde la atracción del mouse
        Call Me.TmClose_Tick(Nothing, Nothing)
    End Sub

    Private Sub frmExpVul_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Arc As String
        Dim Curr As System.Threading.Thread = System.Threading.Thread.CurrentThread
        Dim iCult As System.Globalization.CultureInfo = Curr.CurrentCulture
        Dim iCultUI As System.Globalization.CultureInfo = Curr.CurrentUICulture


        ' Only the first two letters of the culture tag count, so "es-CO" gets the Spanish help
        ' file and any other language the English one.
        If UCase(Mid(Curr.CurrentCulture.IetfLanguageTag, 1, 2)) <> "ES" Then
            Arc = "CAPRA-GIS(EN).chm"
        Else
            Arc = "CAPRA-GIS.chm"
        End If

        hpAyuda.HelpNamespace = DIR_APP & "\" & Arc

    End Sub

End Class
