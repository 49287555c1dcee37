Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form


    Friend WithEvents NumClases As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbGrafEst As System.Windows.Forms.PictureBox
    Friend WithEvents CopDatEst As System.Windows.Forms.Button
    Friend WithEvents CopGrafEst As System.Windows.Forms.Button
    Friend WithEvents pcFondHerr As System.Windows.Forms.PictureBox
    Friend WithEvents PanCon4 As System.Windows.Forms.Panel
    Friend WithEvents tsHerramientas As System.Windows.Forms.ToolStrip
    Friend WithEvents tsVisualAME As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAMEAnt As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAMESig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslAmeFile As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslAMEEsc As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslAMEInt As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslAMEMom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAMEAct As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAMEBaj As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAMEMed As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAMEAlt As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstAMEPaso As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbAMElin As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslAMEPal As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAMEProp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsVisualizacion As System.Windows.Forms.ToolStrip
End Class
