Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.hpAyuda.SetHelpNavigator(Me.btGrafPML, CType(resources.GetObject("btGrafPML.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btGrafPML, resources.GetString("btGrafPML.HelpString"))
        Me.btGrafPML.ImageList = Me.IconCap
        Me.btGrafPML.Name = "btGrafPML"
        Me.hpAyuda.SetShowHelp(Me.btGrafPML, CType(resources.GetObject("btGrafPML.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btGrafPML, resources.GetString("btGrafPML.ToolTip"))
        resources.ApplyResources(Me.btCalPer, "btCalPer")
        Me.btCalPer.BackColor = System.Drawing.Color.White
        Me.btCalPer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCalPer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btCalPer, resources.GetString("btCalPer.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCalPer, CType(resources.GetObject("btCalPer.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCalPer, resources.GetString("btCalPer.HelpString"))
        Me.btCalPer.ImageList = Me.IconHer
        Me.btCalPer.Name = "btCalPer"
        Me.hpAyuda.SetShowHelp(Me.btCalPer, CType(resources.GetObject("btCalPer.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCalPer, resources.GetString("btCalPer.ToolTip"))
        Me.btCalPer.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.btAsisCAL, "btAsisCAL")
        Me.btAsisCAL.BackColor = System.Drawing.Color.White
        Me.btAsisCAL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAsisCAL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btAsisCAL, resources.GetString("btAsisCAL.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btAsisCAL, CType(resources.GetObject("btAsisCAL.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btAsisCAL, resources.GetString("btAsisCAL.HelpString"))
        Me.btAsisCAL.ImageList = Me.IconHer
        Me.btAsisCAL.Name = "btAsisCAL"
        Me.hpAyuda.SetShowHelp(Me.btAsisCAL, CType(resources.GetObject("btAsisCAL.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btAsisCAL, resources.GetString("btAsisCAL.ToolTip"))
        Me.btAsisCAL.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.btConfProy, "btConfProy")
        Me.btConfProy.BackColor = System.Drawing.Color.White
        Me.btConfProy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btConfProy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btConfProy, resources.GetString("btConfProy.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btConfProy, CType(resources.GetObject("btConfProy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btConfProy, resources.GetString("btConfProy.HelpString"))
        Me.btConfProy.ImageList = Me.IconHer
        Me.btConfProy.Name = "btConfProy"
        Me.hpAyuda.SetShowHelp(Me.btConfProy, CType(resources.GetObject("btConfProy.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btConfProy, resources.GetString("btConfProy.ToolTip"))
        Me.btConfProy.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.btAbrirProy, "btAbrirProy")
        Me.btAbrirProy.BackColor = System.Drawing.Color.White
        Me.btAbrirProy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAbrirProy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btAbrirProy, resources.GetString("btAbrirProy.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btAbrirProy, CType(resources.GetObject("btAbrirProy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btAbrirProy, resources.GetString("btAbrirProy.HelpString"))
        Me.btAbrirProy.ImageList = Me.IconHer
        Me.btAbrirProy.Name = "btAbrirProy"
        Me.hpAyuda.SetShowHelp(Me.btAbrirProy, CType(resources.GetObject("btAbrirProy.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btAbrirProy, resources.GetString("btAbrirProy.ToolTip"))
        Me.btAbrirProy.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.btAbrirRiesgo, "btAbrirRiesgo")
        Me.btAbrirRiesgo.BackColor = System.Drawing.Color.White
        Me.btAbrirRiesgo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAbrirRiesgo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btAbrirRiesgo, resources.GetString("btAbrirRiesgo.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btAbrirRiesgo, CType(resources.GetObject("btAbrirRiesgo.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btAbrirRiesgo, resources.GetString("btAbrirRiesgo.HelpString"))
        Me.btAbrirRiesgo.ImageList = Me.IconHer
        Me.btAbrirRiesgo.Name = "btAbrirRiesgo"
        Me.hpAyuda.SetShowHelp(Me.btAbrirRiesgo, CType(resources.GetObject("btAbrirRiesgo.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btAbrirRiesgo, resources.GetString("btAbrirRiesgo.ToolTip"))
        Me.btAbrirRiesgo.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.btGuardarProy, "btGuardarProy")
        Me.btGuardarProy.BackColor = System.Drawing.Color.White
        Me.btGuardarProy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGuardarProy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btGuardarProy, resources.GetString("btGuardarProy.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btGuardarProy, CType(resources.GetObject("btGuardarProy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btGuardarProy, resources.GetString("btGuardarProy.HelpString"))
        Me.btGuardarProy.ImageList = Me.IconHer
        Me.btGuardarProy.Name = "btGuardarProy"
        Me.hpAyuda.SetShowHelp(Me.btGuardarProy, CType(resources.GetObject("btGuardarProy.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btGuardarProy, resources.GetString("btGuardarProy.ToolTip"))
        Me.btGuardarProy.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.btCAPDESP, "btCAPDESP")
        Me.btCAPDESP.BackColor = System.Drawing.Color.White
        Me.btCAPDESP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCAPDESP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btCAPDESP, resources.GetString("btCAPDESP.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCAPDESP, CType(resources.GetObject("btCAPDESP.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCAPDESP, resources.GetString("btCAPDESP.HelpString"))
        Me.btCAPDESP.ImageList = Me.IconHer
        Me.btCAPDESP.Name = "btCAPDESP"
        Me.hpAyuda.SetShowHelp(Me.btCAPDESP, CType(resources.GetObject("btCAPDESP.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCAPDESP, resources.GetString("btCAPDESP.ToolTip"))
        Me.btCAPDESP.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.gbParCalc, "gbParCalc")
        Me.gbParCalc.Controls.Add(Me.tvExpCal)
        Me.hpAyuda.SetHelpKeyword(Me.gbParCalc, resources.GetString("gbParCalc.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.gbParCalc, CType(resources.GetObject("gbParCalc.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.gbParCalc, resources.GetString("gbParCalc.HelpString"))
        Me.gbParCalc.Name = "gbParCalc"
        Me.hpAyuda.SetShowHelp(Me.gbParCalc, CType(resources.GetObject("gbParCalc.ShowHelp"), Boolean))
        Me.gbParCalc.TabStop = False
        Me.ttMensaje.SetToolTip(Me.gbParCalc, resources.GetString("gbParCalc.ToolTip"))
        '
        'tvExpCal
        '
        resources.ApplyResources(Me.tvExpCal, "tvExpCal")
        Me.tvExpCal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.tvExpCal, resources.GetString("tvExpCal.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tvExpCal, CType(resources.GetObject("tvExpCal.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tvExpCal, resources.GetString("tvExpCal.HelpString"))
        Me.tvExpCal.HideSelection = False
        Me.tvExpCal.ImageList = Me.IconHer
        Me.tvExpCal.Name = "tvExpCal"
        Me.hpAyuda.SetShowHelp(Me.tvExpCal, CType(resources.GetObject("tvExpCal.ShowHelp"), Boolean))
        Me.tvExpCal.ShowNodeToolTips = True
        Me.ttMensaje.SetToolTip(Me.tvExpCal, resources.GetString("tvExpCal.ToolTip"))
        '
        'gbProyDisp
        '
        resources.ApplyResources(Me.gbProyDisp, "gbProyDisp")
        Me.gbProyDisp.Controls.Add(Me.tvExpProy)
        Me.hpAyuda.SetHelpKeyword(Me.gbProyDisp, resources.GetString("gbProyDisp.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.gbProyDisp, CType(resources.GetObject("gbProyDisp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.gbProyDisp, resources.GetString("gbProyDisp.HelpString"))
        Me.gbProyDisp.Name = "gbProyDisp"
        Me.hpAyuda.SetShowHelp(Me.gbProyDisp, CType(resources.GetObject("gbProyDisp.ShowHelp"), Boolean))
        Me.gbProyDisp.TabStop = False
        Me.ttMensaje.SetToolTip(Me.gbProyDisp, resources.GetString("gbProyDisp.ToolTip"))
        '
        'tvExpProy
        '
        resources.ApplyResources(Me.tvExpProy, "tvExpProy")
        Me.tvExpProy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.tvExpProy, resources.GetString("tvExpProy.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tvExpProy, CType(resources.GetObject("tvExpProy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tvExpProy, resources.GetString("tvExpProy.HelpString"))
        Me.tvExpProy.HideSelection = False
        Me.tvExpProy.ImageList = Me.IconHer
        Me.tvExpProy.Name = "tvExpProy"
        Me.hpAyuda.SetShowHelp(Me.tvExpProy, CType(resources.GetObject("tvExpProy.ShowHelp"), Boolean))
        Me.tvExpProy.ShowNodeToolTips = True
        Me.ttMensaje.SetToolTip(Me.tvExpProy, resources.GetString("tvExpProy.ToolTip"))
        '
        'btCarProy
        '
        resources.ApplyResources(Me.btCarProy, "btCarProy")
        Me.btCarProy.BackColor = System.Drawing.Color.White
        Me.btCarProy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCarProy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btCarProy, resources.GetString("btCarProy.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCarProy, CType(resources.GetObject("btCarProy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCarProy, resources.GetString("btCarProy.HelpString"))
        Me.btCarProy.ImageList = Me.IconHer
        Me.btCarProy.Name = "btCarProy"
        Me.hpAyuda.SetShowHelp(Me.btCarProy, CType(resources.GetObject("btCarProy.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCarProy, resources.GetString("btCarProy.ToolTip"))
        Me.btCarProy.UseVisualStyleBackColor = False
        '
        'btEliProy
        '
        resources.ApplyResources(Me.btEliProy, "btEliProy")
        Me.btEliProy.BackColor = System.Drawing.Color.White
        Me.btEliProy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btEliProy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btEliProy, resources.GetString("btEliProy.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btEliProy, CType(resources.GetObject("btEliProy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btEliProy, resources.GetString("btEliProy.HelpString"))
        Me.btEliProy.ImageList = Me.IconHer
        Me.btEliProy.Name = "btEliProy"
        Me.hpAyuda.SetShowHelp(Me.btEliProy, CType(resources.GetObject("btEliProy.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btEliProy, resources.GetString("btEliProy.ToolTip"))
        Me.btEliProy.UseVisualStyleBackColor = False
        '
        'btNueProy
        '
        resources.ApplyResources(Me.btNueProy, "btNueProy")
        Me.btNueProy.BackColor = System.Drawing.Color.White
        Me.btNueProy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btNueProy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btNueProy, resources.GetString("btNueProy.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btNueProy, CType(resources.GetObject("btNueProy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btNueProy, resources.GetString("btNueProy.HelpString"))
        Me.btNueProy.ImageList = Me.IconHer
        Me.btNueProy.Name = "btNueProy"
        Me.hpAyuda.SetShowHelp(Me.btNueProy, CType(resources.GetObject("btNueProy.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btNueProy, resources.GetString("btNueProy.ToolTip"))
        Me.btNueProy.UseVisualStyleBackColor = False
        '
        'PanCon4
        '
        resources.ApplyResources(Me.PanCon4, "PanCon4")
        Me.PanCon4.Controls.Add(Me.btGuaImaMulPar)
        Me.PanCon4.Controls.Add(Me.cbVisAME2)
        Me.PanCon4.Controls.Add(Me.gbGrafAme)
        Me.PanCon4.Controls.Add(Me.btCopGraAme)
        Me.PanCon4.Controls.Add(Me.btCopDatAme)
        Me.PanCon4.Controls.Add(Me.TempCopy)
        Me.hpAyuda.SetHelpKeyword(Me.PanCon4, resources.GetString("PanCon4.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.PanCon4, CType(resources.GetObject("PanCon4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.PanCon4, resources.GetString("PanCon4.HelpString"))
        Me.PanCon4.Name = "PanCon4"
        Me.hpAyuda.SetShowHelp(Me.PanCon4, CType(resources.GetObject("PanCon4.ShowHelp"), Boolean))
        Me.PanCon4.Tag = "Visualización .AME"
        Me.ttMensaje.SetToolTip(Me.PanCon4, resources.GetString("PanCon4.ToolTip"))
        '
        'btGuaImaMulPar
        '
        resources.ApplyResources(Me.btGuaImaMulPar, "btGuaImaMulPar")
        Me.btGuaImaMulPar.BackColor = System.Drawing.Color.White
        Me.btGuaImaMulPar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGuaImaMulPar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btGuaImaMulPar, resources.GetString("btGuaImaMulPar.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btGuaImaMulPar, CType(resources.GetObject("btGuaImaMulPar.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btGuaImaMulPar, resources.GetString("btGuaImaMulPar.HelpString"))
        Me.btGuaImaMulPar.ImageList = Me.IconHer
        Me.btGuaImaMulPar.Name = "btGuaImaMulPar"
        Me.hpAyuda.SetShowHelp(Me.btGuaImaMulPar, CType(resources.GetObject("btGuaImaMulPar.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btGuaImaMulPar, resources.GetString("btGuaImaMulPar.ToolTip"))
        Me.btGuaImaMulPar.UseVisualStyleBackColor = True
        '
        'cbVisAME2
        '
        resources.ApplyResources(Me.cbVisAME2, "cbVisAME2")
        Me.cbVisAME2.BackColor = System.Drawing.Color.White
        Me.cbVisAME2.Checked = True
        Me.cbVisAME2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbVisAME2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.cbVisAME2, resources.GetString("cbVisAME2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbVisAME2, CType(resources.GetObject("cbVisAME2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbVisAME2, resources.GetString("cbVisAME2.HelpString"))
        Me.cbVisAME2.ImageList = Me.IconHer
        Me.cbVisAME2.Name = "cbVisAME2"
        Me.hpAyuda.SetShowHelp(Me.cbVisAME2, CType(resources.GetObject("cbVisAME2.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbVisAME2, resources.GetString("cbVisAME2.ToolTip"))
        Me.cbVisAME2.UseVisualStyleBackColor = False
        '
        'gbGrafAme
        '
        resources.ApplyResources(Me.gbGrafAme, "gbGrafAme")
        Me.gbGrafAme.Controls.Add(Me.btAniAme)
        Me.gbGrafAme.Controls.Add(Me.Label1)
        Me.gbGrafAme.Controls.Add(Me.btUbicar)
        Me.gbGrafAme.Controls.Add(Me.cbMomAMEGra)
        Me.gbGrafAme.Controls.Add(Me.cbArcAME)
        Me.gbGrafAme.Controls.Add(Me.btApliPunCal)
        Me.gbGrafAme.Controls.Add(Me.tbLatPunCal)
        Me.gbGrafAme.Controls.Add(Me.lbPRIN17)
        Me.gbGrafAme.Controls.Add(Me.tbLonPunCal)
        Me.gbGrafAme.Controls.Add(Me.lbPRIN16)
        Me.gbGrafAme.Controls.Add(Me.cbEscAME)
        Me.gbGrafAme.Controls.Add(Me.cbIntAME)
        Me.gbGrafAme.Controls.Add(Me.cbMomAME)
        Me.gbGrafAme.Controls.Add(Me.pbGrafEspectro)
        Me.gbGrafAme.Controls.Add(Me.cbEscAMEGra)
        Me.gbGrafAme.Controls.Add(Me.cbIntAMEGra)
        Me.hpAyuda.SetHelpKeyword(Me.gbGrafAme, resources.GetString("gbGrafAme.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.gbGrafAme, CType(resources.GetObject("gbGrafAme.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.gbGrafAme, resources.GetString("gbGrafAme.HelpString"))
        Me.gbGrafAme.Name = "gbGrafAme"
        Me.hpAyuda.SetShowHelp(Me.gbGrafAme, CType(resources.GetObject("gbGrafAme.ShowHelp"), Boolean))
        Me.gbGrafAme.TabStop = False
        Me.ttMensaje.SetToolTip(Me.gbGrafAme, resources.GetString("gbGrafAme.ToolTip"))
        '
        'btAniAme
        '
        resources.ApplyResources(Me.btAniAme, "btAniAme")
        Me.btAniAme.BackColor = System.Drawing.Color.White
        Me.hpAyuda.SetHelpKeyword(Me.btAniAme, resources.GetString("btAniAme.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btAniAme, CType(resources.GetObject("btAniAme.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btAniAme, resources.GetString("btAniAme.HelpString"))
        Me.btAniAme.Name = "btAniAme"
        Me.hpAyuda.SetShowHelp(Me.btAniAme, CType(resources.GetObject("btAniAme.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btAniAme, resources.GetString("btAniAme.ToolTip"))
        Me.btAniAme.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.Label1, resources.GetString("Label1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.Label1, CType(resources.GetObject("Label1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.Label1, resources.GetString("Label1.HelpString"))
        Me.Label1.Name = "Label1"
        Me.hpAyuda.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'btUbicar
        '
        resources.ApplyResources(Me.btUbicar, "btUbicar")
        Me.btUbicar.BackColor = System.Drawing.Color.White
        Me.hpAyuda.SetHelpKeyword(Me.btUbicar, resources.GetString("btUbicar.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btUbicar, CType(resources.GetObject("btUbicar.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btUbicar, resources.GetString("btUbicar.HelpString"))
        Me.btUbicar.Name = "btUbicar"
        Me.hpAyuda.SetShowHelp(Me.btUbicar, CType(resources.GetObject("btUbicar.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btUbicar, resources.GetString("btUbicar.ToolTip"))
        Me.btUbicar.UseVisualStyleBackColor = False
        '
        'cbMomAMEGra
        '
        resources.ApplyResources(Me.cbMomAMEGra, "cbMomAMEGra")
        Me.cbMomAMEGra.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.cbMomAMEGra, resources.GetString("cbMomAMEGra.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbMomAMEGra, CType(resources.GetObject("cbMomAMEGra.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbMomAMEGra, resources.GetString("cbMomAMEGra.HelpString"))
        Me.cbMomAMEGra.Name = "cbMomAMEGra"
        Me.hpAyuda.SetShowHelp(Me.cbMomAMEGra, CType(resources.GetObject("cbMomAMEGra.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbMomAMEGra, resources.GetString("cbMomAMEGra.ToolTip"))
        Me.cbMomAMEGra.UseVisualStyleBackColor = True
        '
        'cbArcAME
        '
        resources.ApplyResources(Me.cbArcAME, "cbArcAME")
        Me.cbArcAME.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cbArcAME.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbArcAME.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbArcAME, resources.GetString("cbArcAME.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbArcAME, CType(resources.GetObject("cbArcAME.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbArcAME, resources.GetString("cbArcAME.HelpString"))
        Me.cbArcAME.Name = "cbArcAME"
        Me.hpAyuda.SetShowHelp(Me.cbArcAME, CType(resources.GetObject("cbArcAME.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbArcAME, resources.GetString("cbArcAME.ToolTip"))
        '
        'btApliPunCal
        '
        resources.ApplyResources(Me.btApliPunCal, "btApliPunCal")
        Me.btApliPunCal.BackColor = System.Drawing.Color.White
        Me.hpAyuda.SetHelpKeyword(Me.btApliPunCal, resources.GetString("btApliPunCal.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btApliPunCal, CType(resources.GetObject("btApliPunCal.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btApliPunCal, resources.GetString("btApliPunCal.HelpString"))
        Me.btApliPunCal.Name = "btApliPunCal"
        Me.hpAyuda.SetShowHelp(Me.btApliPunCal, CType(resources.GetObject("btApliPunCal.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btApliPunCal, resources.GetString("btApliPunCal.ToolTip"))
        Me.btApliPunCal.UseVisualStyleBackColor = False
        '
        'tbLatPunCal
        '
        resources.ApplyResources(Me.tbLatPunCal, "tbLatPunCal")
        Me.hpAyuda.SetHelpKeyword(Me.tbLatPunCal, resources.GetString("tbLatPunCal.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tbLatPunCal, CType(resources.GetObject("tbLatPunCal.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tbLatPunCal, resources.GetString("tbLatPunCal.HelpString"))
        Me.tbLatPunCal.Name = "tbLatPunCal"
        Me.hpAyuda.SetShowHelp(Me.tbLatPunCal, CType(resources.GetObject("tbLatPunCal.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tbLatPunCal, resources.GetString("tbLatPunCal.ToolTip"))
        '
        'lbPRIN17
        '
        resources.ApplyResources(Me.lbPRIN17, "lbPRIN17")
        Me.lbPRIN17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hpAyuda.SetHelpKeyword(Me.lbPRIN17, resources.GetString("lbPRIN17.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbPRIN17, CType(resources.GetObject("lbPRIN17.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbPRIN17, resources.GetString("lbPRIN17.HelpString"))
        Me.lbPRIN17.Name = "lbPRIN17"
        Me.hpAyuda.SetShowHelp(Me.lbPRIN17, CType(resources.GetObject("lbPRIN17.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbPRIN17, resources.GetString("lbPRIN17.ToolTip"))
        '
        'tbLonPunCal
        '
        resources.ApplyResources(Me.tbLonPunCal, "tbLonPunCal")
        Me.hpAyuda.SetHelpKeyword(Me.tbLonPunCal, resources.GetString("tbLonPunCal.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tbLonPunCal, CType(resources.GetObject("tbLonPunCal.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tbLonPunCal, resources.GetString("tbLonPunCal.HelpString"))
        Me.tbLonPunCal.Name = "tbLonPunCal"
        Me.hpAyuda.SetShowHelp(Me.tbLonPunCal, CType(resources.GetObject("tbLonPunCal.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tbLonPunCal, resources.GetString("tbLonPunCal.ToolTip"))
        '
        'lbPRIN16
        '
        resources.ApplyResources(Me.lbPRIN16, "lbPRIN16")
        Me.lbPRIN16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hpAyuda.SetHelpKeyword(Me.lbPRIN16, resources.GetString("lbPRIN16.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbPRIN16, CType(resources.GetObject("lbPRIN16.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbPRIN16, resources.GetString("lbPRIN16.HelpString"))
        Me.lbPRIN16.Name = "lbPRIN16"
        Me.hpAyuda.SetShowHelp(Me.lbPRIN16, CType(resources.GetObject("lbPRIN16.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbPRIN16, resources.GetString("lbPRIN16.ToolTip"))
        '
        'cbEscAME
        '
        resources.ApplyResources(Me.cbEscAME, "cbEscAME")
        Me.cbEscAME.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.hpAyuda.SetHelpKeyword(Me.cbEscAME, resources.GetString("cbEscAME.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbEscAME, CType(resources.GetObject("cbEscAME.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbEscAME, resources.GetString("cbEscAME.HelpString"))
        Me.cbEscAME.Name = "cbEscAME"
        Me.hpAyuda.SetShowHelp(Me.cbEscAME, CType(resources.GetObject("cbEscAME.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbEscAME, resources.GetString("cbEscAME.ToolTip"))
        '
        'cbIntAME
        '
        resources.ApplyResources(Me.cbIntAME, "cbIntAME")
        Me.cbIntAME.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.hpAyuda.SetHelpKeyword(Me.cbIntAME, resources.GetString("cbIntAME.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbIntAME, CType(resources.GetObject("cbIntAME.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbIntAME, resources.GetString("cbIntAME.HelpString"))
        Me.cbIntAME.Items.AddRange(New Object() {resources.GetString("cbIntAME.Items"), resources.GetString("cbIntAME.Items1")})
        Me.cbIntAME.Name = "cbIntAME"
        Me.hpAyuda.SetShowHelp(Me.cbIntAME, CType(resources.GetObject("cbIntAME.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbIntAME, resources.GetString("cbIntAME.ToolTip"))
        '
        'cbMomAME
        '
        resources.ApplyResources(Me.cbMomAME, "cbMomAME")
        Me.cbMomAME.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.hpAyuda.SetHelpKeyword(Me.cbMomAME, resources.GetString("cbMomAME.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbMomAME, CType(resources.GetObject("cbMomAME.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbMomAME, resources.GetString("cbMomAME.HelpString"))
        Me.cbMomAME.Items.AddRange(New Object() {resources.GetString("cbMomAME.Items"), resources.GetString("cbMomAME.Items1")})
        Me.cbMomAME.Name = "cbMomAME"
        Me.hpAyuda.SetShowHelp(Me.cbMomAME, CType(resources.GetObject("cbMomAME.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbMomAME, resources.GetString("cbMomAME.ToolTip"))
        '
        'pbGrafEspectro
        '
        resources.ApplyResources(Me.pbGrafEspectro, "pbGrafEspectro")
        Me.pbGrafEspectro.BackColor = System.Drawing.Color.White
        Me.pbGrafEspectro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbGrafEspectro.Cursor = System.Windows.Forms.Cursors.Cross
        Me.hpAyuda.SetHelpKeyword(Me.pbGrafEspectro, resources.GetString("pbGrafEspectro.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pbGrafEspectro, CType(resources.GetObject("pbGrafEspectro.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pbGrafEspectro, resources.GetString("pbGrafEspectro.HelpString"))
        Me.pbGrafEspectro.Name = "pbGrafEspectro"
        Me.hpAyuda.SetShowHelp(Me.pbGrafEspectro, CType(resources.GetObject("pbGrafEspectro.ShowHelp"), Boolean))
        Me.pbGrafEspectro.TabStop = False
        Me.ttMensaje.SetToolTip(Me.pbGrafEspectro, resources.GetString("pbGrafEspectro.ToolTip"))
        '
        'cbEscAMEGra
        '
        resources.ApplyResources(Me.cbEscAMEGra, "cbEscAMEGra")
        Me.cbEscAMEGra.Checked = True
        Me.cbEscAMEGra.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbEscAMEGra.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.cbEscAMEGra, resources.GetString("cbEscAMEGra.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbEscAMEGra, CType(resources.GetObject("cbEscAMEGra.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbEscAMEGra, resources.GetString("cbEscAMEGra.HelpString"))
        Me.cbEscAMEGra.Name = "cbEscAMEGra"
        Me.hpAyuda.SetShowHelp(Me.cbEscAMEGra, CType(resources.GetObject("cbEscAMEGra.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbEscAMEGra, resources.GetString("cbEscAMEGra.ToolTip"))
        Me.cbEscAMEGra.UseVisualStyleBackColor = True
        '
        'cbIntAMEGra
        '
        resources.ApplyResources(Me.cbIntAMEGra, "cbIntAMEGra")
        Me.cbIntAMEGra.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.cbIntAMEGra, resources.GetString("cbIntAMEGra.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbIntAMEGra, CType(resources.GetObject("cbIntAMEGra.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbIntAMEGra, resources.GetString("cbIntAMEGra.HelpString"))
        Me.cbIntAMEGra.Name = "cbIntAMEGra"
        Me.hpAyuda.SetShowHelp(Me.cbIntAMEGra, CType(resources.GetObject("cbIntAMEGra.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbIntAMEGra, resources.GetString("cbIntAMEGra.ToolTip"))
        Me.cbIntAMEGra.UseVisualStyleBackColor = True
        '
        'btCopGraAme
        '
        resources.ApplyResources(Me.btCopGraAme, "btCopGraAme")
        Me.btCopGraAme.BackColor = System.Drawing.Color.White
        Me.btCopGraAme.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btCopGraAme, resources.GetString("btCopGraAme.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCopGraAme, CType(resources.GetObject("btCopGraAme.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCopGraAme, resources.GetString("btCopGraAme.HelpString"))
        Me.btCopGraAme.ImageList = Me.IconHer
        Me.btCopGraAme.Name = "btCopGraAme"
        Me.hpAyuda.SetShowHelp(Me.btCopGraAme, CType(resources.GetObject("btCopGraAme.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCopGraAme, resources.GetString("btCopGraAme.ToolTip"))
        Me.btCopGraAme.UseVisualStyleBackColor = False
        '
        'btCopDatAme
        '
        resources.ApplyResources(Me.btCopDatAme, "btCopDatAme")
        Me.btCopDatAme.BackColor = System.Drawing.Color.White
        Me.btCopDatAme.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btCopDatAme, resources.GetString("btCopDatAme.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCopDatAme, CType(resources.GetObject("btCopDatAme.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCopDatAme, resources.GetString("btCopDatAme.HelpString"))
        Me.btCopDatAme.ImageList = Me.IconHer
        Me.btCopDatAme.Name = "btCopDatAme"
        Me.hpAyuda.SetShowHelp(Me.btCopDatAme, CType(resources.GetObject("btCopDatAme.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCopDatAme, resources.GetString("btCopDatAme.ToolTip"))
        Me.btCopDatAme.UseVisualStyleBackColor = False
        '
        'TempCopy
        '
        resources.ApplyResources(Me.TempCopy, "TempCopy")
        Me.TempCopy.BackColor = System.Drawing.Color.White
        Me.TempCopy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.hpAyuda.SetHelpKeyword(Me.TempCopy, resources.GetString("TempCopy.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.TempCopy, CType(resources.GetObject("TempCopy.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.TempCopy, resources.GetString("TempCopy.HelpString"))
        Me.TempCopy.Name = "TempCopy"
        Me.hpAyuda.SetShowHelp(Me.TempCopy, CType(resources.GetObject("TempCopy.ShowHelp"), Boolean))
        Me.TempCopy.TabStop = False
        Me.ttMensaje.SetToolTip(Me.TempCopy, resources.GetString("TempCopy.ToolTip"))
        '
        'tsArchivo
        '
        resources.ApplyResources(Me.tsArchivo, "tsArchivo")
        Me.tsArchivo.AllowItemReorder = True
        Me.tsArchivo.BackColor = System.Drawing.Color.Transparent
        Me.hpAyuda.SetHelpKeyword(Me.tsArchivo, resources.GetString("tsArchivo.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tsArchivo, CType(resources.GetObject("tsArchivo.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tsArchivo, resources.GetString("tsArchivo.HelpString"))
        Me.tsArchivo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNuevoProy, Me.tsbAbrirProy, Me.tsbGuarProy, Me.tsbSep1, Me.tsbAbrirFILE, Me.tsbSep2, Me.tbsCopiarImag, Me.tbsImprimir, Me.tsbSep3, Me.tsbDeshacer, Me.tbsRehacer})
        Me.tsArchivo.Name = "tsArchivo"
        Me.hpAyuda.SetShowHelp(Me.tsArchivo, CType(resources.GetObject("tsArchivo.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tsArchivo, resources.GetString("tsArchivo.ToolTip"))
        '
        'tsbNuevoProy
        '
        resources.ApplyResources(Me.tsbNuevoProy, "tsbNuevoProy")
        Me.tsbNuevoProy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNuevoProy.Name = "tsbNuevoProy"
        '
        'tsbAbrirProy
        '
        resources.ApplyResources(Me.tsbAbrirProy, "tsbAbrirProy")
        Me.tsbAbrirProy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAbrirProy.Name = "tsbAbrirProy"
        '
        'tsbGuarProy
        '
        resources.ApplyResources(Me.tsbGuarProy, "tsbGuarProy")
        Me.tsbGuarProy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbGuarProy.Name = "tsbGuarProy"
        '
        'tsbSep1
        '
        resources.ApplyResources(Me.tsbSep1, "tsbSep1")
        Me.tsbSep1.Name = "tsbSep1"
        '
        'tsbAbrirFILE
        '
        resources.ApplyResources(Me.tsbAbrirFILE, "tsbAbrirFILE")
        Me.tsbAbrirFILE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAbrirFILE.Name = "tsbAbrirFILE"
        '
        'tsbSep2
        '
        resources.ApplyResources(Me.tsbSep2, "tsbSep2")
        Me.tsbSep2.Name = "tsbSep2"
        '
        'tbsCopiarImag
        '
        resources.ApplyResources(Me.tbsCopiarImag, "tbsCopiarImag")
        Me.tbsCopiarImag.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbsCopiarImag.Name = "tbsCopiarImag"
        '
        'tbsImprimir
        '
        resources.ApplyResources(Me.tbsImprimir, "tbsImprimir")
        Me.tbsImprimir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbsImprimir.Name = "tbsImprimir"
        '
        'tsbSep3
        '
        resources.ApplyResources(Me.tsbSep3, "tsbSep3")
        Me.tsbSep3.Name = "tsbSep3"
        '
        'tsbDeshacer
        '
        resources.ApplyResources(Me.tsbDeshacer, "tsbDeshacer")
        Me.tsbDeshacer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeshacer.Name = "tsbDeshacer"
        '
        'tbsRehacer
        '
        resources.ApplyResources(Me.tbsRehacer, "tbsRehacer")
        Me.tbsRehacer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbsRehacer.Name = "tbsRehacer"
        '
        'tsVisualizacion
        '
        resources.ApplyResources(Me.tsVisualizacion, "tsVisualizacion")
        Me.tsVisualizacion.AllowItemReorder = True
        Me.tsVisualizacion.BackColor = System.Drawing.Color.Transparent
        Me.hpAyuda.SetHelpKeyword(Me.tsVisualizacion, resources.GetString("tsVisualizacion.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tsVisualizacion, CType(resources.GetObject("tsVisualizacion.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tsVisualizacion, resources.GetString("tsVisualizacion.HelpString"))
        Me.tsVisualizacion.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbModoGraf, Me.tsbModoInf, Me.tsbSep4, Me.tsbRedibujar, Me.ToolStripSeparator9, Me.tsbMedir, Me.ToolStripSeparator7, Me.tsbZoomMAS, Me.tsbZoomMENOS, Me.tsbZoomDina, Me.tsbZoomWIN, Me.tsbZoomEXT, Me.tsbSep5, Me.tsbMovWIN})
        Me.tsVisualizacion.Name = "tsVisualizacion"
        Me.hpAyuda.SetShowHelp(Me.tsVisualizacion, CType(resources.GetObject("tsVisualizacion.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tsVisualizacion, resources.GetString("tsVisualizacion.ToolTip"))
        '
        'tsbModoGraf
        '
        resources.ApplyResources(Me.tsbModoGraf, "tsbModoGraf")
        Me.tsbModoGraf.Checked = True
        Me.tsbModoGraf.CheckOnClick = True
        Me.tsbModoGraf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbModoGraf.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbModoGraf.Name = "tsbModoGraf"
        '
        'tsbModoInf
        '
        resources.ApplyResources(Me.tsbModoInf, "tsbModoInf")
        Me.tsbModoInf.CheckOnClick = True
        Me.tsbModoInf.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbModoInf.Name = "tsbModoInf"
        '
        'tsbSep4
        '
        resources.ApplyResources(Me.tsbSep4, "tsbSep4")
        Me.tsbSep4.Name = "tsbSep4"
        '
        'tsbRedibujar
        '
        resources.ApplyResources(Me.tsbRedibujar, "tsbRedibujar")
        Me.tsbRedibujar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRedibujar.Name = "tsbRedibujar"
        '
        'ToolStripSeparator9
        '
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'tsbMedir
        '
        resources.ApplyResources(Me.tsbMedir, "tsbMedir")
        Me.tsbMedir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMedir.Name = "tsbMedir"
        '
        'ToolStripSeparator7
        '
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'tsbZoomMAS
        '
        resources.ApplyResources(Me.tsbZoomMAS, "tsbZoomMAS")
        Me.tsbZoomMAS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomMAS.Name = "tsbZoomMAS"
        '
        'tsbZoomMENOS
        '
        resources.ApplyResources(Me.tsbZoomMENOS, "tsbZoomMENOS")
        Me.tsbZoomMENOS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomMENOS.Name = "tsbZoomMENOS"
        '
        'tsbZoomDina
        '
        resources.ApplyResources(Me.tsbZoomDina, "tsbZoomDina")
        Me.tsbZoomDina.CheckOnClick = True
        Me.tsbZoomDina.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomDina.Name = "tsbZoomDina"
        '
        'tsbZoomWIN
        '
        resources.ApplyResources(Me.tsbZoomWIN, "tsbZoomWIN")
        Me.tsbZoomWIN.CheckOnClick = True
        Me.tsbZoomWIN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomWIN.Name = "tsbZoomWIN"
        '
        'tsbZoomEXT
        '
        resources.ApplyResources(Me.tsbZoomEXT, "tsbZoomEXT")
        Me.tsbZoomEXT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomEXT.Name = "tsbZoomEXT"
        '
        'tsbSep5
        '
        resources.ApplyResources(Me.tsbSep5, "tsbSep5")
        Me.tsbSep5.Name = "tsbSep5"
        '
        'tsbMovWIN
        '
        resources.ApplyResources(Me.tsbMovWIN, "tsbMovWIN")
        Me.tsbMovWIN.CheckOnClick = True
        Me.tsbMovWIN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMovWIN.Name = "tsbMovWIN"
        '
        'tsGoogleMaps
        '
        resources.ApplyResources(Me.tsGoogleMaps, "tsGoogleMaps")
        Me.tsGoogleMaps.AllowItemReorder = True
        Me.tsGoogleMaps.BackColor = System.Drawing.Color.Transparent
        Me.hpAyuda.SetHelpKeyword(Me.tsGoogleMaps, resources.GetString("tsGoogleMaps.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tsGoogleMaps, CType(resources.GetObject("tsGoogleMaps.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tsGoogleMaps, resources.GetString("tsGoogleMaps.HelpString"))
        Me.tsGoogleMaps.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEnableMaps, Me.ToolStripSeparator11, Me.tslMapType, Me.tscMapType, Me.tslMapTrans, Me.tscMapTrans})
        Me.tsGoogleMaps.Name = "tsGoogleMaps"
        Me.hpAyuda.SetShowHelp(Me.tsGoogleMaps, CType(resources.GetObject("tsGoogleMaps.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tsGoogleMaps, resources.GetString("tsGoogleMaps.ToolTip"))
        '
        'tsbEnableMaps
        '
        resources.ApplyResources(Me.tsbEnableMaps, "tsbEnableMaps")
        Me.tsbEnableMaps.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEnableMaps.Name = "tsbEnableMaps"
        '
        'ToolStripSeparator11
        '
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        '
        'tslMapType
        '
        resources.ApplyResources(Me.tslMapType, "tslMapType")
        Me.tslMapType.ForeColor = System.Drawing.SystemColors.Highlight
        Me.tslMapType.Name = "tslMapType"
        '
        'tscMapType
        '
        resources.ApplyResources(Me.tscMapType, "tscMapType")
        Me.tscMapType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tscMapType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscMapType.BackColor = System.Drawing.SystemColors.Window
        Me.tscMapType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscMapType.DropDownWidth = 100
        Me.tscMapType.ForeColor = System.Drawing.Color.Black
        Me.tscMapType.Items.AddRange(New Object() {resources.GetString("tscMapType.Items"), resources.GetString("tscMapType.Items1"), resources.GetString("tscMapType.Items2"), resources.GetString("tscMapType.Items3")})
        Me.tscMapType.Name = "tscMapType"
        Me.tscMapType.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        '
        'tslMapTrans
        '
        resources.ApplyResources(Me.tslMapTrans, "tslMapTrans")
        Me.tslMapTrans.ForeColor = System.Drawing.SystemColors.Highlight
        Me.tslMapTrans.Name = "tslMapTrans"
        '
        'tscMapTrans
        '
        resources.ApplyResources(Me.tscMapTrans, "tscMapTrans")
        Me.tscMapTrans.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscMapTrans.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscMapTrans.BackColor = System.Drawing.SystemColors.Window
        Me.tscMapTrans.DropDownHeight = 150
        Me.tscMapTrans.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscMapTrans.DropDownWidth = 50
        Me.tscMapTrans.Items.AddRange(New Object() {resources.GetString("tscMapTrans.Items"), resources.GetString("tscMapTrans.Items1"), resources.GetString("tscMapTrans.Items2"), resources.GetString("tscMapTrans.Items3"), resources.GetString("tscMapTrans.Items4"), resources.GetString("tscMapTrans.Items5"), resources.GetString("tscMapTrans.Items6"), resources.GetString("tscMapTrans.Items7"), resources.GetString("tscMapTrans.Items8"), resources.GetString("tscMapTrans.Items9")})
        Me.tscMapTrans.Name = "tscMapTrans"
        '
        'tsHerramientas
        '
        resources.ApplyResources(Me.tsHerramientas, "tsHerramientas")
        Me.tsHerramientas.AllowItemReorder = True
        Me.tsHerramientas.BackColor = System.Drawing.Color.Transparent
        Me.hpAyuda.SetHelpKeyword(Me.tsHerramientas, resources.GetString("tsHerramientas.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tsHerramientas, CType(resources.GetObject("tsHerramientas.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tsHerramientas, resources.GetString("tsHerramientas.HelpString"))
        Me.tsHerramientas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbMagHerr, Me.tsbVisDat, Me.tsbExpDat, Me.tsbAsisCALC, Me.tsbSep6, Me.tsdobAplicac})
        Me.tsHerramientas.Name = "tsHerramientas"
        Me.hpAyuda.SetShowHelp(Me.tsHerramientas, CType(resources.GetObject("tsHerramientas.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tsHerramientas, resources.GetString("tsHerramientas.ToolTip"))
        '
        'tsbMagHerr
        '
        resources.ApplyResources(Me.tsbMagHerr, "tsbMagHerr")
        Me.tsbMagHerr.Checked = True
        Me.tsbMagHerr.CheckOnClick = True
        Me.tsbMagHerr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbMagHerr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMagHerr.Name = "tsbMagHerr"
        '
        'tsbVisDat
        '
        resources.ApplyResources(Me.tsbVisDat, "tsbVisDat")
        Me.tsbVisDat.Checked = True
        Me.tsbVisDat.CheckOnClick = True
        Me.tsbVisDat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbVisDat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbVisDat.Name = "tsbVisDat"
        '
        'tsbExpDat
        '
        resources.ApplyResources(Me.tsbExpDat, "tsbExpDat")
        Me.tsbExpDat.CheckOnClick = True
        Me.tsbExpDat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExpDat.Name = "tsbExpDat"
        '
        'tsbAsisCALC
        '
        resources.ApplyResources(Me.tsbAsisCALC, "tsbAsisCALC")
        Me.tsbAsisCALC.CheckOnClick = True
        Me.tsbAsisCALC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAsisCALC.Name = "tsbAsisCALC"
        '
        'tsbSep6
        '
        resources.ApplyResources(Me.tsbSep6, "tsbSep6")
        Me.tsbSep6.Name = "tsbSep6"
        '
        'tsdobAplicac
        '
        resources.ApplyResources(Me.tsdobAplicac, "tsdobAplicac")
        Me.tsdobAplicac.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsdobAplicac.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAme, Me.tsmiRie, Me.tsmiVul, Me.ToolStripMenuItem2, Me.tsmiApli, Me.ToolStripMenuItem1, Me.tsmiHyp})
        Me.tsdobAplicac.Name = "tsdobAplicac"
        '
        'tsmiAme
        '
        resources.ApplyResources(Me.tsmiAme, "tsmiAme")
        Me.tsmiAme.Name = "tsmiAme"
        '
        'tsmiRie
        '
        resources.ApplyResources(Me.tsmiRie, "tsmiRie")
        Me.tsmiRie.Name = "tsmiRie"
        '
        'tsmiVul
        '
        resources.ApplyResources(Me.tsmiVul, "tsmiVul")
        Me.tsmiVul.Name = "tsmiVul"
        '
        'ToolStripMenuItem2
        '
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'tsmiApli
        '
        resources.ApplyResources(Me.tsmiApli, "tsmiApli")
        Me.tsmiApli.Name = "tsmiApli"
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'tsmiHyp
        '
        resources.ApplyResources(Me.tsmiHyp, "tsmiHyp")
        Me.tsmiHyp.Name = "tsmiHyp"
        '
        'tsVisualAME
        '
        resources.ApplyResources(Me.tsVisualAME, "tsVisualAME")
        Me.tsVisualAME.AllowItemReorder = True
        Me.tsVisualAME.BackColor = System.Drawing.Color.Transparent
        Me.hpAyuda.SetHelpKeyword(Me.tsVisualAME, resources.GetString("tsVisualAME.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tsVisualAME, CType(resources.GetObject("tsVisualAME.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tsVisualAME, resources.GetString("tsVisualAME.HelpString"))
        Me.tsVisualAME.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAMEAnt, Me.tsbAMESig, Me.ToolStripSeparator5, Me.tslAmeFile, Me.tscAMEFile, Me.tslAMEEsc, Me.tscAMEEsc, Me.tslAMEInt, Me.tscAMEInt, Me.tslAMEMom, Me.tscAMEMom, Me.ToolStripSeparator10, Me.tsbAMEAct, Me.ToolStripSeparator2, Me.tsbAMEBaj, Me.tsbAMEMed, Me.tsbAMEAlt, Me.ToolStripSeparator6, Me.tstAMEPaso, Me.tsbAMElin, Me.ToolStripSeparator4, Me.tslAMEPal, Me.tscAMEPal, Me.ToolStripSeparator1, Me.tsbExpEsc, Me.tsbAMEEdit, Me.ToolStripSeparator3, Me.tsbAMEProp})
        Me.tsVisualAME.Name = "tsVisualAME"
        Me.hpAyuda.SetShowHelp(Me.tsVisualAME, CType(resources.GetObject("tsVisualAME.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tsVisualAME, resources.GetString("tsVisualAME.ToolTip"))
        '
        'tsbAMEAnt
        '
        resources.ApplyResources(Me.tsbAMEAnt, "tsbAMEAnt")
    End Sub

End Class
