''' <summary>
''' Shows a dialog that, on load, centres itself on the primary screen by halving the leftover width
''' and height (a 1920-pixel screen and a 400-pixel form give Left 760) and fills RichTextBox1 from
''' Disclaimer.rtf under DIR_APP.
''' </summary>
Public Class FrmLicencia

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = CInt((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2)
        Me.Top = CInt((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)

        RichTextBox1.LoadFile(DIR_APP & "\Disclaimer.rtf")
    End Sub

End Class
