''' <summary>
''' New project (frmPrincipal.tsbNuevoProy_Click fills the proposed values): file, user, country
''' and description. Accepting closes the current project and saves the new one, which puts it in
''' the recent-projects list (Proyecto_Guardado).
''' </summary>
Public Class frmNewPROY
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbNomProy As New TextBox
    Friend WithEvents btBusDest As New Button
    Friend WithEvents tbNomUsur As New TextBox
    Friend WithEvents cbPais As New ComboBox
    Friend WithEvents tbDescripcion As New TextBox
    Friend WithEvents btAceptar As New Button
    Friend WithEvents btCancelar As New Button
    Friend WithEvents sfdSaveFile As New SaveFileDialog

    Public Sub New()
        Text = "Nuevo proyecto"
        ClientSize = New Size(440, 250)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        Etiqueta("Archivo del proyecto:", 12)
        tbNomProy.SetBounds(130, 10, 262, 22)
        btBusDest.Text = "..."
        btBusDest.SetBounds(398, 9, 30, 24)
        Etiqueta("Usuario:", 42)
        tbNomUsur.SetBounds(130, 40, 298, 22)
        Etiqueta("País:", 72)
        cbPais.SetBounds(130, 70, 298, 22)
        Etiqueta("Descripción:", 102)
        tbDescripcion.Multiline = True
        tbDescripcion.ScrollBars = ScrollBars.Vertical
        tbDescripcion.SetBounds(130, 100, 298, 100)
        btAceptar.Text = "Aceptar"
        btAceptar.SetBounds(248, 214, 86, 26)
        btCancelar.Text = "Cancelar"
        btCancelar.SetBounds(342, 214, 86, 26)
        ' Cancel closes the modal dialog without a handler. btAceptar has no DialogResult, so the
        ' dialog closes only when btAceptar_Click sets OK after a successful save.
        btCancelar.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {tbNomProy, btBusDest, tbNomUsur, cbPais, tbDescripcion, btAceptar, btCancelar})
        AcceptButton = btAceptar
        CancelButton = btCancelar
        sfdSaveFile.Filter = "Proyecto CAPRA (*.cpv)|*.cpv"
        sfdSaveFile.DefaultExt = "cpv"
        sfdSaveFile.OverwritePrompt = True
    End Sub

    Private Sub Etiqueta(ByVal Texto As String, ByVal Y As Integer)
        Controls.Add(New Label With {.Text = Texto, .AutoSize = True, .Location = New Point(10, Y + 3)})
    End Sub

    Private Sub frmNewPROY_Load(sender As Object, e As EventArgs) Handles Me.Load
        PaisesUsados(cbPais)
    End Sub

    ' The countries already used group the recent projects (first level of tvExpProy).
    Friend Shared Sub PaisesUsados(ByVal Lista As ComboBox)
        If FrmPrin IsNot Nothing Then
            For Each N As TreeNode In FrmPrin.tvExpProy.Nodes
                ' The node whose text equals PrinProyPais is skipped. The Contains test keeps a
                ' country from being added twice.
                If N.Text <> My.Resources.ModPrin.PrinProyPais AndAlso Not Lista.Items.Contains(N.Text) Then Lista.Items.Add(N.Text)
            Next
        End If
    End Sub

    Private Sub btBusDest_Click(sender As Object, e As EventArgs) Handles btBusDest.Click
        ' An InitialDirectory that does not exist is replaced by what NombreDIR returns for it
        ' before the dialog opens.
        If Not My.Computer.FileSystem.DirectoryExists(sfdSaveFile.InitialDirectory) Then
            sfdSaveFile.InitialDirectory = NombreDIR(sfdSaveFile.InitialDirectory)
        End If
        ' The picked path is rooted and ends in .cpv, so ArchivoProyecto returns it unchanged.
        ' btAceptar_Click then finds it equal to FileName and does not ask a second time about
        ' overwriting.
        If sfdSaveFile.ShowDialog(Me) = DialogResult.OK Then tbNomProy.Text = sfdSaveFile.FileName
    End Sub

    ''' <summary>
    ''' The project file: the text as given when it holds a folder, otherwise in the folder of the
    ''' projects (My Documents\Proyectos CAPRA), always with the .cpv extension.
    ''' </summary>
    Private Function ArchivoProyecto() As String
        Dim Nombre As String = Trim(tbNomProy.Text)
        If Nombre = "" Then Return ""
        ' A relative name goes under My Documents\Proyectos CAPRA. For example, "Lima" becomes
        ' ...\Proyectos CAPRA\Lima.cpv.
        If Not IO.Path.IsPathRooted(Nombre) Then
            Nombre = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Proyectos CAPRA\" & Nombre
        End If
        ' The extension check ignores case, so "Lima.CPV" is kept as it is. Any other extension is
        ' appended to, not replaced: "obra.txt" becomes "obra.txt.cpv".
        If UCase(NombreEXT(Nombre)) <> "CPV" Then Nombre &= ".cpv"
        Return Nombre
    End Function

    Private Sub btAceptar_Click(sender As Object, e As EventArgs) Handles btAceptar.Click
        Dim Archivo As String = ArchivoProyecto()
        ' NomFileValido checks only the file-name part, not the folder.
        If Archivo = "" OrElse Not NomFileValido(NombreFILE(Archivo)) Then
            MsgBox("El nombre del archivo del proyecto no es válido.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Only a path typed by hand is asked about here. A path picked in the dialog was already
        ' confirmed through OverwritePrompt.
        If My.Computer.FileSystem.FileExists(Archivo) AndAlso sfdSaveFile.FileName <> Archivo Then
            If MsgBox("El archivo" & vbCrLf & Archivo & vbCrLf & "ya existe. ¿Desea reemplazarlo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
        End If
        ' The folder is created when missing, for example the default projects folder on first
        ' use.
        If Not My.Computer.FileSystem.DirectoryExists(NombreDIR(Archivo)) Then My.Computer.FileSystem.CreateDirectory(NombreDIR(Archivo))
        ' Cerrar runs before the new values are set on the same Proyecto. If Save then fails, the
        ' previous project stays closed and this dialog stays open.
        Proyecto.Cerrar()
        Proyecto.Usuar = Trim(tbNomUsur.Text)
        Proyecto.Pais = Trim(cbPais.Text)
        Proyecto.Descrip = Trim(tbDescripcion.Text)
        If Not Proyecto.Save(Archivo) Then
            MsgBox("No fue posible guardar el proyecto" & vbCrLf & Archivo, MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Setting DialogResult closes the modal form and returns OK to the caller.
        DialogResult = DialogResult.OK
    End Sub

End Class
