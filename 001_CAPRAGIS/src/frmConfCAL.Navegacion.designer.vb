Partial Class frmConfCAL
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbMensaje As System.Windows.Forms.Label
    Friend WithEvents btSiguiente As System.Windows.Forms.Button
    Friend WithEvents Iconos As System.Windows.Forms.ImageList
    Friend WithEvents pArbolNod As System.Windows.Forms.Panel
    Friend WithEvents pnPaso1 As System.Windows.Forms.Panel
    Friend WithEvents btAnterior As System.Windows.Forms.Button
End Class
