Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents ControlWIN3 As System.Windows.Forms.PictureBox
    Friend WithEvents tabDatos As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents PanCon0 As Panel
    Friend WithEvents ttMensaje As ToolTip
    Friend WithEvents btConfProy As Button
    Friend WithEvents btAbrirProy As Button
    Friend WithEvents btAbrirRiesgo As Button
    Friend WithEvents btGuardarProy As Button
    Friend WithEvents btCAPDESP As Button
    Friend WithEvents gbProyDisp As GroupBox
    Friend WithEvents tvExpProy As TreeView
    Friend WithEvents btCarProy As Button
    Friend WithEvents btEliProy As Button
    Friend WithEvents btNueProy As Button
    Friend WithEvents cbParBus As ComboBox
    Friend WithEvents lbParBus As Label
    Friend WithEvents txBusCri As TextBox
    Friend WithEvents lbComBUS As Label
    Friend WithEvents cbComBUS As ComboBox
    Friend WithEvents rbTipFil1 As RadioButton
    Friend WithEvents cbOpeFIL As ComboBox
    Friend WithEvents lbOpeFIL As Label
    Friend WithEvents cbParFIL As ComboBox
    Friend WithEvents lbCriBUS As Label
    Friend WithEvents GruPar As GroupBox
    Friend WithEvents lbParFIL As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents PanCon2 As Panel
    Friend WithEvents btEliPar As Button
    Friend WithEvents chActFiltro As CheckBox
    Friend WithEvents btSigReg As Button
    Friend WithEvents btAntReg As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btFilAgre As Button
    Friend WithEvents rbTipFil2 As RadioButton
    Friend WithEvents tbValFilt As TextBox
    Friend WithEvents pbVisAerea As PictureBox
    Friend WithEvents chAerCord As CheckBox
    Friend WithEvents chAerMover As CheckBox
    Friend WithEvents chAerZoom As CheckBox
    Friend WithEvents ControlWIN1 As Label
    Friend WithEvents tsbSep6 As ToolStripSeparator
End Class
