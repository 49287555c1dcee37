Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsbExpDat As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbsRehacer As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbMagHerr As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbVisDat As System.Windows.Forms.ToolStripButton
    Friend WithEvents tscContFONDO As System.Windows.Forms.ToolStripContainer
    Friend WithEvents pnExpDat As System.Windows.Forms.Panel
    Friend WithEvents btRefArbolDat As System.Windows.Forms.Button
    Friend WithEvents twExpDatos As System.Windows.Forms.TreeView
    Friend WithEvents btBuscarDat As System.Windows.Forms.Button
    Friend WithEvents btCargarDat As System.Windows.Forms.Button
    Friend WithEvents btDesWIN2 As System.Windows.Forms.Button
    Friend WithEvents btCerrarWIN2 As System.Windows.Forms.Button
    Friend WithEvents ControlWIN2 As System.Windows.Forms.Label
    Friend WithEvents pnGridDat As System.Windows.Forms.Panel
    Friend WithEvents btDesWIN3 As System.Windows.Forms.Button
    Friend WithEvents btCerrarWIN3 As System.Windows.Forms.Button
    Friend WithEvents btActDat As System.Windows.Forms.Button
    Friend WithEvents btAnuSelReg As System.Windows.Forms.Button
    Friend WithEvents btUbiReg As System.Windows.Forms.Button
    Friend WithEvents pnGruHer As System.Windows.Forms.Panel
    Friend WithEvents btDesWIN1 As System.Windows.Forms.Button
    Friend WithEvents btCerrarWIN1 As System.Windows.Forms.Button
    Friend WithEvents btConANT As System.Windows.Forms.Button
    Friend WithEvents btConSIG As System.Windows.Forms.Button
    Friend WithEvents PanCon3 As System.Windows.Forms.Panel
    Friend WithEvents gbEstad As System.Windows.Forms.GroupBox
    Friend WithEvents txMaxEst As System.Windows.Forms.TextBox
    Friend WithEvents txPromEst As System.Windows.Forms.TextBox
    Friend WithEvents lbTabAna As System.Windows.Forms.Label
    Friend WithEvents txDesEst As System.Windows.Forms.TextBox
    Friend WithEvents lbPRIN6 As System.Windows.Forms.Label
    Friend WithEvents lbPRIN5 As System.Windows.Forms.Label
    Friend WithEvents txMinEst As System.Windows.Forms.TextBox
    Friend WithEvents lbPRIN4 As System.Windows.Forms.Label
    Friend WithEvents lbPRIN3 As System.Windows.Forms.Label
    Friend WithEvents cbVarAna As System.Windows.Forms.ComboBox
    Friend WithEvents lbVarAna As System.Windows.Forms.Label
    Friend WithEvents AutoRango As System.Windows.Forms.CheckBox
End Class
