''' <summary>
''' Error report of the program (ModPrincipal.ErrorAplicacion): shows the report text, which the
''' user can copy to send it.
''' </summary>
Public Class frmErrorProg
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbInfErr As New TextBox
    Friend WithEvents btCopiar As New Button
    Friend WithEvents btCerrar As New Button

    Public Sub New()
        Text = "Error en la aplicación"
        ClientSize = New Size(560, 340)
        StartPosition = FormStartPosition.CenterScreen
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        With tbInfErr
            .Multiline = True
            .ReadOnly = True
            .ScrollBars = ScrollBars.Both
            .WordWrap = False
            .Font = New Font(FontFamily.GenericMonospace, 9)
            .SetBounds(8, 8, 544, 286)
            ' Anchoring on all four sides lets the report box grow with the form, while the
            ' buttons, anchored bottom-right, stay in that corner.
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        End With
        btCopiar.Text = "Copiar"
        btCopiar.SetBounds(372, 304, 86, 26)
        btCopiar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btCerrar.Text = "Cerrar"
        btCerrar.SetBounds(466, 304, 86, 26)
        btCerrar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ' With this DialogResult, a click on Cerrar closes the form when it is shown modally, so
        ' no Click handler is needed.
        btCerrar.DialogResult = DialogResult.OK
        Controls.AddRange(New Control() {tbInfErr, btCopiar, btCerrar})
        ' Enter and Esc both trigger Cerrar.
        AcceptButton = btCerrar
        CancelButton = btCerrar
    End Sub

    Private Sub btCopiar_Click(sender As Object, e As EventArgs) Handles btCopiar.Click
        ' The check skips the copy when the box is empty, because Clipboard.SetText throws on an
        ' empty string.
        If tbInfErr.Text <> "" Then Clipboard.SetText(tbInfErr.Text)
    End Sub

End Class
