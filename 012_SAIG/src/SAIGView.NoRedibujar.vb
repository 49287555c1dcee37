' Exposes NoRedibujar as a Shared property over _NoRedibujar, so all SAIGView instances read and
' set one value.
Partial Public Class SAIGView
    Inherits System.Windows.Forms.UserControl

    Public Shared Property NoRedibujar() As Boolean
        Get
            Return _NoRedibujar
        End Get
        Set(ByVal value As Boolean)
            _NoRedibujar = value
        End Set
    End Property

End Class
