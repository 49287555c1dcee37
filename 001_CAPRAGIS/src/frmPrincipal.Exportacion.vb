Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ' Picture of the map taken for the print preview; released when the preview closes.
    Dim ImaImpresion As Image

#Region "Árbol de capas"

    ' Keys of the layer tree, as tvExpProy_KeyUp does for the projects.
    Private Sub ArbolCapas_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ArbolCapas.KeyUp
        Select Case e.KeyCode
            Case Keys.Delete
                If btElimCapa.Enabled Then btElimCapa_Click(Nothing, Nothing)
            Case Keys.Enter
                If btConProp.Enabled Then btConProp_Click(Nothing, Nothing)
            Case Keys.Space
                ArbolCapas_DoubleClick(Nothing, Nothing)
        End Select
    End Sub

#End Region

#Region "Exportar"

    Private Sub mnuEXPPro2zip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEXPPro2zip.Click, mnuEXPPro2Dir.Click
        If ProyLISTO() = MsgBoxResult.Cancel Or Proyecto.Archivo = "" Then Exit Sub
        Dim Destino As String
        If sender Is mnuEXPPro2zip Then
            sfdSaveFile.FileName = NombreRAIZ(NombreFILE(Proyecto.Archivo)) & ".zip"
            sfdSaveFile.Filter = "ZIP (*.zip)|*.zip"
            sfdSaveFile.DefaultExt = "zip"
            If sfdSaveFile.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Destino = sfdSaveFile.FileName
        Else
            If fbdBuscaDirs.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Destino = fbdBuscaDirs.SelectedPath
        End If
        WinOcupada()
        If Not ExportarProyecto(Destino, sender Is mnuEXPPro2zip) Then EstadoMensaje.Text = My.Resources.ModPrin.ProyPrinTxt25
        pbProgreso.Visible = False
        WinLibre()
    End Sub

    ''' <summary>
    ''' Copies the saved project into a zip file (modZIPs.MakeZip) or a folder: the .cpv and the files
    ''' sharing the root of the project, of each layer's shapefile, grid, vulnerability file (with
    ''' the FVU files it lists), site-effect grid and mask (results "root_*" included). Files from
    ''' other folders than the project's go into a folder of their folder's name.
    ''' </summary>
    Public Function ExportarProyecto(ByVal Destino As String, ByVal Zip As Boolean) As Boolean
        Dim Raices As New List(Of String) From {Proyecto.Archivo, Proyecto.MascaraCAL}
        Raices.AddRange(Proyecto.EfecSitio)
        For I As Integer = 0 To SAIGView.Capas.Count
            If SAIGView.Capas(I).ShapeAsoc IsNot Nothing Then Raices.Add(SAIGView.Capas(I).ShapeAsoc.Archivo)
        Next
        For I As Integer = 0 To SAIGView.Grillas.Count
            Raices.Add(SAIGView.Grillas(I).Archivo)
            Dim Vul As New WELTEZO.Capra.VulnerabilidadCAPRA
            If My.Computer.FileSystem.FileExists(SAIGView.Grillas(I).Vulnerabilidad) AndAlso Vul.Lee(SAIGView.Grillas(I).Vulnerabilidad) Then
                Raices.Add(SAIGView.Grillas(I).Vulnerabilidad)
                For Each K As String In Vul.Claves
                    Raices.Add(Vul.GetElemento(K).FileName)
                Next
            End If
        Next
        Dim Archivos As New List(Of String), Dirs As New List(Of String)
        For Each R As String In Raices
            If R = "" OrElse Not My.Computer.FileSystem.DirectoryExists(NombreDIR(R)) Then Continue For
            For Each A As String In My.Computer.FileSystem.GetFiles(NombreDIR(R), FileIO.SearchOption.SearchTopLevelOnly, NombreFILE(NombreRAIZ(R)) & ".*", NombreFILE(NombreRAIZ(R)) & "_*")
                If Archivos.Contains(A) Then Continue For
                Archivos.Add(A)
                Dirs.Add(If(NombreDIR(A) = NombreDIR(Proyecto.Archivo), "", NombreFILE(NombreDIR(A))))
            Next
        Next
        Try
            If Zip Then
                If My.Computer.FileSystem.FileExists(Destino) Then My.Computer.FileSystem.DeleteFile(Destino)
                pbProgreso.Visible = True
                Return MakeZip(Archivos.ToArray, Dirs.ToArray, Destino, pbProgreso)
            End If
            For I As Integer = 0 To Archivos.Count - 1
                My.Computer.FileSystem.CopyFile(Archivos(I), IO.Path.Combine(Destino, Dirs(I), NombreFILE(Archivos(I))), True)
            Next
            Return True
        Catch ex As Exception
            MsgBox(FormatStr(ex.Message, 50), MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Sub mnuEXPVisActual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEXPVisActual.Click
        sfdSaveFile.FileName = NombreRAIZ(NombreFILE(Proyecto.Archivo)) & ".png"
        sfdSaveFile.Filter = "PNG (*.png)|*.png|JPEG (*.jpg)|*.jpg|BMP (*.bmp)|*.bmp"
        sfdSaveFile.DefaultExt = "png"
        If sfdSaveFile.ShowDialog(Me) = DialogResult.OK Then ExportarVista(sfdSaveFile.FileName)
    End Sub

    ''' <summary>
    ''' Saves the view (with the overview and palettes, as the map's copy command) as an image whose
    ''' format follows the extension: jpg, bmp, else png.
    ''' </summary>
    Public Sub ExportarVista(ByVal Archivo As String)
        Dim Formato As Imaging.ImageFormat = Imaging.ImageFormat.Png
        Select Case UCase(NombreEXT(Archivo))
            Case "JPG", "JPEG" : Formato = Imaging.ImageFormat.Jpeg
            Case "BMP" : Formato = Imaging.ImageFormat.Bmp
        End Select
        saigConPLANO.Imagen(True, True).Save(Archivo, Formato)
    End Sub

    Private Sub mnuCopIma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopIma.Click, tbsCopiarImag.Click
        Clipboard.SetDataObject(saigConPLANO.Imagen(True, True))
    End Sub

#End Region

#Region "Impresión"

    Private Sub mnuImpVis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImpVis.Click, tbsImprimir.Click
        ppd.Document = pdoc
        ppd.ShowDialog(Me)
    End Sub

    ' The view fills the page inside its margins, keeping its proportions.
    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs) Handles pdoc.PrintPage
        If ImaImpresion Is Nothing Then ImaImpresion = saigConPLANO.Imagen(True, True)
        Dim Esc As Single = Math.Min(e.MarginBounds.Width / ImaImpresion.Width, e.MarginBounds.Height / ImaImpresion.Height)
        e.Graphics.DrawImage(ImaImpresion, e.MarginBounds.Left, e.MarginBounds.Top, ImaImpresion.Width * Esc, ImaImpresion.Height * Esc)
        e.HasMorePages = False
    End Sub

    Private Sub ppd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ppd.Closing
        If ImaImpresion IsNot Nothing Then ImaImpresion.Dispose()
        ImaImpresion = Nothing
    End Sub

#End Region

#Region "Programa"

    ''' <summary>
    ''' Language of the next start (Main reads CONFIGURACION\LENGUAJE before building the forms):
    ''' Spanish, English, or the system's (the setting is removed).
    ''' </summary>
    Private Sub mnuIdio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIdio1.Click, mnuIdio2.Click, mnuIdio3.Click
        If sender IsNot mnuIdio3 Then
            SaveSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", If(sender Is mnuIdio1, "es-CO", "en-US"))
        ElseIf GetSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE", "") <> "" Then
            DeleteSetting("CAPRASIG", "CONFIGURACION", "LENGUAJE")
        End If
        mnuIdio1.Checked = sender Is mnuIdio1
        mnuIdio2.Checked = sender Is mnuIdio2
        mnuIdio3.Checked = sender Is mnuIdio3
    End Sub

    Private Sub mnuAcercaDe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAcercaDe.Click
        Using Acerca As New FrmLicencia
            Acerca.ShowDialog(Me)
        End Using
    End Sub

    ' The tutor's help file (its path is the menu's Tag, set on Load).
    Private Sub mnuTutor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTutor.Click
        Help.ShowHelp(Me, CStr(mnuTutor.Tag))
    End Sub

    ' Registers the automation class Tutoring for COM clients, as regasm /codebase does.
    Private Sub mnuRegistrarCOMs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegistrarCOMs.Click
        Try
            Call New Runtime.InteropServices.RegistrationServices().RegisterAssembly(GetType(Tutoring).Assembly, Runtime.InteropServices.AssemblyRegistrationFlags.SetCodeBase)
        Catch ex As Exception
            MsgBox(FormatStr(ex.Message, 50), MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
