''' <summary>
''' Preview of a recent project (its MiniVista) shown beside the projects tree while the pointer is
''' over the project (frmPrincipal.tvExpProy_MouseMove sets the picture, place and size).
''' </summary>
Public Class frmVistaProy
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "Vista del proyecto"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        ControlBox = False
        BackgroundImageLayout = ImageLayout.None
    End Sub

    ' Shown without taking the focus from the projects tree.
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

End Class
