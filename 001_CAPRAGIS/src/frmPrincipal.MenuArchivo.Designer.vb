Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents btGrafPML As System.Windows.Forms.Button
    Friend WithEvents btUbicar As System.Windows.Forms.Button
    Friend WithEvents btAniAme As System.Windows.Forms.Button
    Friend WithEvents btGuaImaMulPar As System.Windows.Forms.Button
    Friend WithEvents btGuaVarEst As System.Windows.Forms.Button
    Friend WithEvents fbdBuscaDirs As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tsmiAdicionar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiEliminar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiEliminarTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btExpFunVun As System.Windows.Forms.Button
    Friend WithEvents MenuPrinc As System.Windows.Forms.MainMenu
    Friend WithEvents mnuArchivo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbrirFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEXPVisActual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEXPDatActual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEXPAme As System.Windows.Forms.MenuItem
End Class
