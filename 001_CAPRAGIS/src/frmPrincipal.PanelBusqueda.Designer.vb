Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.hpAyuda.SetShowHelp(Me.cbTablasDisp2, CType(resources.GetObject("cbTablasDisp2.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbTablasDisp2, resources.GetString("cbTablasDisp2.ToolTip"))
        resources.ApplyResources(Me.txMaxEst, "txMaxEst")
        Me.hpAyuda.SetHelpKeyword(Me.txMaxEst, resources.GetString("txMaxEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.txMaxEst, CType(resources.GetObject("txMaxEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.txMaxEst, resources.GetString("txMaxEst.HelpString"))
        Me.txMaxEst.Name = "txMaxEst"
        Me.txMaxEst.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.txMaxEst, CType(resources.GetObject("txMaxEst.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.txMaxEst, resources.GetString("txMaxEst.ToolTip"))
        resources.ApplyResources(Me.txPromEst, "txPromEst")
        Me.hpAyuda.SetHelpKeyword(Me.txPromEst, resources.GetString("txPromEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.txPromEst, CType(resources.GetObject("txPromEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.txPromEst, resources.GetString("txPromEst.HelpString"))
        Me.txPromEst.Name = "txPromEst"
        Me.txPromEst.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.txPromEst, CType(resources.GetObject("txPromEst.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.txPromEst, resources.GetString("txPromEst.ToolTip"))
        resources.ApplyResources(Me.lbTabAna, "lbTabAna")
        Me.lbTabAna.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbTabAna.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.lbTabAna, resources.GetString("lbTabAna.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbTabAna, CType(resources.GetObject("lbTabAna.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbTabAna, resources.GetString("lbTabAna.HelpString"))
        Me.lbTabAna.Name = "lbTabAna"
        Me.hpAyuda.SetShowHelp(Me.lbTabAna, CType(resources.GetObject("lbTabAna.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbTabAna, resources.GetString("lbTabAna.ToolTip"))
        resources.ApplyResources(Me.txDesEst, "txDesEst")
        Me.hpAyuda.SetHelpKeyword(Me.txDesEst, resources.GetString("txDesEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.txDesEst, CType(resources.GetObject("txDesEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.txDesEst, resources.GetString("txDesEst.HelpString"))
        Me.txDesEst.Name = "txDesEst"
        Me.txDesEst.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.txDesEst, CType(resources.GetObject("txDesEst.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.txDesEst, resources.GetString("txDesEst.ToolTip"))
        resources.ApplyResources(Me.lbPRIN6, "lbPRIN6")
        Me.lbPRIN6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hpAyuda.SetHelpKeyword(Me.lbPRIN6, resources.GetString("lbPRIN6.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbPRIN6, CType(resources.GetObject("lbPRIN6.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbPRIN6, resources.GetString("lbPRIN6.HelpString"))
        Me.lbPRIN6.Name = "lbPRIN6"
        Me.hpAyuda.SetShowHelp(Me.lbPRIN6, CType(resources.GetObject("lbPRIN6.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbPRIN6, resources.GetString("lbPRIN6.ToolTip"))
        resources.ApplyResources(Me.lbPRIN5, "lbPRIN5")
        Me.lbPRIN5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hpAyuda.SetHelpKeyword(Me.lbPRIN5, resources.GetString("lbPRIN5.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbPRIN5, CType(resources.GetObject("lbPRIN5.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbPRIN5, resources.GetString("lbPRIN5.HelpString"))
        Me.lbPRIN5.Name = "lbPRIN5"
        Me.hpAyuda.SetShowHelp(Me.lbPRIN5, CType(resources.GetObject("lbPRIN5.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbPRIN5, resources.GetString("lbPRIN5.ToolTip"))
        resources.ApplyResources(Me.txMinEst, "txMinEst")
        Me.hpAyuda.SetHelpKeyword(Me.txMinEst, resources.GetString("txMinEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.txMinEst, CType(resources.GetObject("txMinEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.txMinEst, resources.GetString("txMinEst.HelpString"))
        Me.txMinEst.Name = "txMinEst"
        Me.txMinEst.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.txMinEst, CType(resources.GetObject("txMinEst.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.txMinEst, resources.GetString("txMinEst.ToolTip"))
        resources.ApplyResources(Me.lbPRIN4, "lbPRIN4")
        Me.lbPRIN4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hpAyuda.SetHelpKeyword(Me.lbPRIN4, resources.GetString("lbPRIN4.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbPRIN4, CType(resources.GetObject("lbPRIN4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbPRIN4, resources.GetString("lbPRIN4.HelpString"))
        Me.lbPRIN4.Name = "lbPRIN4"
        Me.hpAyuda.SetShowHelp(Me.lbPRIN4, CType(resources.GetObject("lbPRIN4.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbPRIN4, resources.GetString("lbPRIN4.ToolTip"))
        resources.ApplyResources(Me.lbPRIN3, "lbPRIN3")
        Me.lbPRIN3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hpAyuda.SetHelpKeyword(Me.lbPRIN3, resources.GetString("lbPRIN3.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbPRIN3, CType(resources.GetObject("lbPRIN3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbPRIN3, resources.GetString("lbPRIN3.HelpString"))
        Me.lbPRIN3.Name = "lbPRIN3"
        Me.hpAyuda.SetShowHelp(Me.lbPRIN3, CType(resources.GetObject("lbPRIN3.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbPRIN3, resources.GetString("lbPRIN3.ToolTip"))
        resources.ApplyResources(Me.cbVarAna, "cbVarAna")
        Me.cbVarAna.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbVarAna, resources.GetString("cbVarAna.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbVarAna, CType(resources.GetObject("cbVarAna.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbVarAna, resources.GetString("cbVarAna.HelpString"))
        Me.cbVarAna.Name = "cbVarAna"
        Me.hpAyuda.SetShowHelp(Me.cbVarAna, CType(resources.GetObject("cbVarAna.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbVarAna, resources.GetString("cbVarAna.ToolTip"))
        resources.ApplyResources(Me.lbVarAna, "lbVarAna")
        Me.lbVarAna.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbVarAna.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.lbVarAna, resources.GetString("lbVarAna.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbVarAna, CType(resources.GetObject("lbVarAna.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbVarAna, resources.GetString("lbVarAna.HelpString"))
        Me.lbVarAna.Name = "lbVarAna"
        Me.hpAyuda.SetShowHelp(Me.lbVarAna, CType(resources.GetObject("lbVarAna.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbVarAna, resources.GetString("lbVarAna.ToolTip"))
        resources.ApplyResources(Me.AutoRango, "AutoRango")
        Me.AutoRango.Checked = True
        Me.AutoRango.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoRango.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hpAyuda.SetHelpKeyword(Me.AutoRango, resources.GetString("AutoRango.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.AutoRango, CType(resources.GetObject("AutoRango.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.AutoRango, resources.GetString("AutoRango.HelpString"))
        Me.AutoRango.Name = "AutoRango"
        Me.hpAyuda.SetShowHelp(Me.AutoRango, CType(resources.GetObject("AutoRango.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.AutoRango, resources.GetString("AutoRango.ToolTip"))
        resources.ApplyResources(Me.NumClases, "NumClases")
        Me.hpAyuda.SetHelpKeyword(Me.NumClases, resources.GetString("NumClases.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.NumClases, CType(resources.GetObject("NumClases.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.NumClases, resources.GetString("NumClases.HelpString"))
        Me.NumClases.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumClases.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumClases.Name = "NumClases"
        Me.hpAyuda.SetShowHelp(Me.NumClases, CType(resources.GetObject("NumClases.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.NumClases, resources.GetString("NumClases.ToolTip"))
        Me.NumClases.Value = New Decimal(New Integer() {2, 0, 0, 0})
        resources.ApplyResources(Me.pbGrafEst, "pbGrafEst")
        Me.pbGrafEst.BackColor = System.Drawing.Color.White
        Me.pbGrafEst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbGrafEst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.pbGrafEst, resources.GetString("pbGrafEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pbGrafEst, CType(resources.GetObject("pbGrafEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pbGrafEst, resources.GetString("pbGrafEst.HelpString"))
        Me.pbGrafEst.Name = "pbGrafEst"
        Me.hpAyuda.SetShowHelp(Me.pbGrafEst, CType(resources.GetObject("pbGrafEst.ShowHelp"), Boolean))
        Me.pbGrafEst.TabStop = False
        Me.ttMensaje.SetToolTip(Me.pbGrafEst, resources.GetString("pbGrafEst.ToolTip"))
        resources.ApplyResources(Me.CopDatEst, "CopDatEst")
        Me.CopDatEst.BackColor = System.Drawing.Color.White
        Me.CopDatEst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CopDatEst.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.CopDatEst, resources.GetString("CopDatEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.CopDatEst, CType(resources.GetObject("CopDatEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.CopDatEst, resources.GetString("CopDatEst.HelpString"))
        Me.CopDatEst.ImageList = Me.IconHer
        Me.CopDatEst.Name = "CopDatEst"
        Me.hpAyuda.SetShowHelp(Me.CopDatEst, CType(resources.GetObject("CopDatEst.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.CopDatEst, resources.GetString("CopDatEst.ToolTip"))
        Me.CopDatEst.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.CopGrafEst, "CopGrafEst")
        Me.CopGrafEst.BackColor = System.Drawing.Color.White
        Me.CopGrafEst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CopGrafEst.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.CopGrafEst, resources.GetString("CopGrafEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.CopGrafEst, CType(resources.GetObject("CopGrafEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.CopGrafEst, resources.GetString("CopGrafEst.HelpString"))
        Me.CopGrafEst.ImageList = Me.IconHer
        Me.CopGrafEst.Name = "CopGrafEst"
        Me.hpAyuda.SetShowHelp(Me.CopGrafEst, CType(resources.GetObject("CopGrafEst.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.CopGrafEst, resources.GetString("CopGrafEst.ToolTip"))
        Me.CopGrafEst.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.PanCon2, "PanCon2")
        Me.PanCon2.Controls.Add(Me.btBuscar)
        Me.PanCon2.Controls.Add(Me.btSelCir)
        Me.PanCon2.Controls.Add(Me.btSelRec)
        Me.PanCon2.Controls.Add(Me.btRedVisAerea)
        Me.PanCon2.Controls.Add(Me.btEliPar)
        Me.PanCon2.Controls.Add(Me.chActFiltro)
        Me.PanCon2.Controls.Add(Me.btSigReg)
        Me.PanCon2.Controls.Add(Me.btAntReg)
        Me.PanCon2.Controls.Add(Me.GroupBox1)
        Me.PanCon2.Controls.Add(Me.GruPar)
        Me.PanCon2.Controls.Add(Me.pbVisAerea)
        Me.PanCon2.Controls.Add(Me.chAerCord)
        Me.PanCon2.Controls.Add(Me.chAerMover)
        Me.PanCon2.Controls.Add(Me.chAerZoom)
        Me.hpAyuda.SetHelpKeyword(Me.PanCon2, resources.GetString("PanCon2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.PanCon2, CType(resources.GetObject("PanCon2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.PanCon2, resources.GetString("PanCon2.HelpString"))
        Me.PanCon2.Name = "PanCon2"
        Me.hpAyuda.SetShowHelp(Me.PanCon2, CType(resources.GetObject("PanCon2.ShowHelp"), Boolean))
        Me.PanCon2.Tag = "Busqueda"
        Me.ttMensaje.SetToolTip(Me.PanCon2, resources.GetString("PanCon2.ToolTip"))
        'btBuscar
        resources.ApplyResources(Me.btBuscar, "btBuscar")
        Me.btBuscar.BackColor = System.Drawing.Color.White
        Me.btBuscar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btBuscar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btBuscar, resources.GetString("btBuscar.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btBuscar, CType(resources.GetObject("btBuscar.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btBuscar, resources.GetString("btBuscar.HelpString"))
        Me.btBuscar.ImageList = Me.IconHer
        Me.btBuscar.Name = "btBuscar"
        Me.hpAyuda.SetShowHelp(Me.btBuscar, CType(resources.GetObject("btBuscar.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btBuscar, resources.GetString("btBuscar.ToolTip"))
        Me.btBuscar.UseVisualStyleBackColor = False
        'btSelCir
        resources.ApplyResources(Me.btSelCir, "btSelCir")
        Me.btSelCir.BackColor = System.Drawing.Color.White
        Me.btSelCir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btSelCir.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btSelCir, resources.GetString("btSelCir.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btSelCir, CType(resources.GetObject("btSelCir.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btSelCir, resources.GetString("btSelCir.HelpString"))
        Me.btSelCir.ImageList = Me.IconCap
        Me.btSelCir.Name = "btSelCir"
        Me.hpAyuda.SetShowHelp(Me.btSelCir, CType(resources.GetObject("btSelCir.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btSelCir, resources.GetString("btSelCir.ToolTip"))
        Me.btSelCir.UseVisualStyleBackColor = False
        'btSelRec
        resources.ApplyResources(Me.btSelRec, "btSelRec")
        Me.btSelRec.BackColor = System.Drawing.Color.White
        Me.btSelRec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btSelRec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btSelRec, resources.GetString("btSelRec.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btSelRec, CType(resources.GetObject("btSelRec.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btSelRec, resources.GetString("btSelRec.HelpString"))
        Me.btSelRec.ImageList = Me.IconCap
        Me.btSelRec.Name = "btSelRec"
        Me.hpAyuda.SetShowHelp(Me.btSelRec, CType(resources.GetObject("btSelRec.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btSelRec, resources.GetString("btSelRec.ToolTip"))
        Me.btSelRec.UseVisualStyleBackColor = False
        'btRedVisAerea
        resources.ApplyResources(Me.btRedVisAerea, "btRedVisAerea")
        Me.btRedVisAerea.BackColor = System.Drawing.Color.White
        Me.btRedVisAerea.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btRedVisAerea.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btRedVisAerea, resources.GetString("btRedVisAerea.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btRedVisAerea, CType(resources.GetObject("btRedVisAerea.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btRedVisAerea, resources.GetString("btRedVisAerea.HelpString"))
        Me.btRedVisAerea.ImageList = Me.IconHer
        Me.btRedVisAerea.Name = "btRedVisAerea"
        Me.hpAyuda.SetShowHelp(Me.btRedVisAerea, CType(resources.GetObject("btRedVisAerea.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btRedVisAerea, resources.GetString("btRedVisAerea.ToolTip"))
        Me.btRedVisAerea.UseVisualStyleBackColor = False
        'btEliPar
        resources.ApplyResources(Me.btEliPar, "btEliPar")
        Me.btEliPar.BackColor = System.Drawing.Color.White
        Me.btEliPar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btEliPar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btEliPar, resources.GetString("btEliPar.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btEliPar, CType(resources.GetObject("btEliPar.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btEliPar, resources.GetString("btEliPar.HelpString"))
        Me.btEliPar.ImageList = Me.IconCap
        Me.btEliPar.Name = "btEliPar"
        Me.hpAyuda.SetShowHelp(Me.btEliPar, CType(resources.GetObject("btEliPar.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btEliPar, resources.GetString("btEliPar.ToolTip"))
        Me.btEliPar.UseVisualStyleBackColor = False
        'chActFiltro
        resources.ApplyResources(Me.chActFiltro, "chActFiltro")
        Me.chActFiltro.BackColor = System.Drawing.Color.White
        Me.chActFiltro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.chActFiltro, resources.GetString("chActFiltro.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.chActFiltro, CType(resources.GetObject("chActFiltro.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.chActFiltro, resources.GetString("chActFiltro.HelpString"))
        Me.chActFiltro.ImageList = Me.IconCap
        Me.chActFiltro.Name = "chActFiltro"
        Me.hpAyuda.SetShowHelp(Me.chActFiltro, CType(resources.GetObject("chActFiltro.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.chActFiltro, resources.GetString("chActFiltro.ToolTip"))
        Me.chActFiltro.UseVisualStyleBackColor = False
        'btSigReg
        resources.ApplyResources(Me.btSigReg, "btSigReg")
        Me.btSigReg.BackColor = System.Drawing.Color.White
        Me.btSigReg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btSigReg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btSigReg, resources.GetString("btSigReg.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btSigReg, CType(resources.GetObject("btSigReg.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btSigReg, resources.GetString("btSigReg.HelpString"))
        Me.btSigReg.ImageList = Me.IconHer
        Me.btSigReg.Name = "btSigReg"
        Me.hpAyuda.SetShowHelp(Me.btSigReg, CType(resources.GetObject("btSigReg.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btSigReg, resources.GetString("btSigReg.ToolTip"))
        Me.btSigReg.UseVisualStyleBackColor = False
        'btAntReg
        resources.ApplyResources(Me.btAntReg, "btAntReg")
        Me.btAntReg.BackColor = System.Drawing.Color.White
        Me.btAntReg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAntReg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btAntReg, resources.GetString("btAntReg.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btAntReg, CType(resources.GetObject("btAntReg.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btAntReg, resources.GetString("btAntReg.HelpString"))
        Me.btAntReg.ImageList = Me.IconHer
        Me.btAntReg.Name = "btAntReg"
        Me.hpAyuda.SetShowHelp(Me.btAntReg, CType(resources.GetObject("btAntReg.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btAntReg, resources.GetString("btAntReg.ToolTip"))
        Me.btAntReg.UseVisualStyleBackColor = False
        'GroupBox1
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.lbFiltLista)
        Me.GroupBox1.Controls.Add(Me.cbTablasDisp3)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.btFilAgre)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.rbTipFil2)
        Me.GroupBox1.Controls.Add(Me.rbTipFil1)
        Me.GroupBox1.Controls.Add(Me.cbOpeFIL)
        Me.GroupBox1.Controls.Add(Me.lbOpeFIL)
        Me.GroupBox1.Controls.Add(Me.cbParFIL)
        Me.GroupBox1.Controls.Add(Me.lbParFIL)
        Me.GroupBox1.Controls.Add(Me.tbValFilt)
        Me.hpAyuda.SetHelpKeyword(Me.GroupBox1, resources.GetString("GroupBox1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.GroupBox1, CType(resources.GetObject("GroupBox1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.GroupBox1, resources.GetString("GroupBox1.HelpString"))
        Me.GroupBox1.Name = "GroupBox1"
        Me.hpAyuda.SetShowHelp(Me.GroupBox1, CType(resources.GetObject("GroupBox1.ShowHelp"), Boolean))
        Me.GroupBox1.TabStop = False
        Me.ttMensaje.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        'lbFiltLista
        resources.ApplyResources(Me.lbFiltLista, "lbFiltLista")
        Me.lbFiltLista.FormattingEnabled = True
        Me.hpAyuda.SetHelpKeyword(Me.lbFiltLista, resources.GetString("lbFiltLista.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbFiltLista, CType(resources.GetObject("lbFiltLista.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbFiltLista, resources.GetString("lbFiltLista.HelpString"))
        Me.lbFiltLista.Name = "lbFiltLista"
        Me.hpAyuda.SetShowHelp(Me.lbFiltLista, CType(resources.GetObject("lbFiltLista.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbFiltLista, resources.GetString("lbFiltLista.ToolTip"))
        'cbTablasDisp3
        resources.ApplyResources(Me.cbTablasDisp3, "cbTablasDisp3")
        Me.cbTablasDisp3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbTablasDisp3, resources.GetString("cbTablasDisp3.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbTablasDisp3, CType(resources.GetObject("cbTablasDisp3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbTablasDisp3, resources.GetString("cbTablasDisp3.HelpString"))
        Me.cbTablasDisp3.Name = "cbTablasDisp3"
        Me.hpAyuda.SetShowHelp(Me.cbTablasDisp3, CType(resources.GetObject("cbTablasDisp3.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbTablasDisp3, resources.GetString("cbTablasDisp3.ToolTip"))
        'Label5
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label5.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.Label5, resources.GetString("Label5.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.Label5, CType(resources.GetObject("Label5.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.Label5, resources.GetString("Label5.HelpString"))
        Me.Label5.Name = "Label5"
        Me.hpAyuda.SetShowHelp(Me.Label5, CType(resources.GetObject("Label5.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        'btFilAgre
        resources.ApplyResources(Me.btFilAgre, "btFilAgre")
        Me.btFilAgre.BackColor = System.Drawing.Color.White
        Me.btFilAgre.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btFilAgre.ForeColor = System.Drawing.SystemColors.WindowText
        Me.hpAyuda.SetHelpKeyword(Me.btFilAgre, resources.GetString("btFilAgre.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btFilAgre, CType(resources.GetObject("btFilAgre.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btFilAgre, resources.GetString("btFilAgre.HelpString"))
        Me.btFilAgre.Name = "btFilAgre"
        Me.hpAyuda.SetShowHelp(Me.btFilAgre, CType(resources.GetObject("btFilAgre.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btFilAgre, resources.GetString("btFilAgre.ToolTip"))
        Me.btFilAgre.UseVisualStyleBackColor = False
        'Label3
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hpAyuda.SetHelpKeyword(Me.Label3, resources.GetString("Label3.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.Label3, CType(resources.GetObject("Label3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.Label3, resources.GetString("Label3.HelpString"))
        Me.Label3.Name = "Label3"
        Me.hpAyuda.SetShowHelp(Me.Label3, CType(resources.GetObject("Label3.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        'rbTipFil2
        resources.ApplyResources(Me.rbTipFil2, "rbTipFil2")
        Me.hpAyuda.SetHelpKeyword(Me.rbTipFil2, resources.GetString("rbTipFil2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.rbTipFil2, CType(resources.GetObject("rbTipFil2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.rbTipFil2, resources.GetString("rbTipFil2.HelpString"))
        Me.rbTipFil2.Name = "rbTipFil2"
        Me.hpAyuda.SetShowHelp(Me.rbTipFil2, CType(resources.GetObject("rbTipFil2.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.rbTipFil2, resources.GetString("rbTipFil2.ToolTip"))
        Me.rbTipFil2.UseVisualStyleBackColor = True
        'rbTipFil1
        resources.ApplyResources(Me.rbTipFil1, "rbTipFil1")
        Me.rbTipFil1.Checked = True
        Me.hpAyuda.SetHelpKeyword(Me.rbTipFil1, resources.GetString("rbTipFil1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.rbTipFil1, CType(resources.GetObject("rbTipFil1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.rbTipFil1, resources.GetString("rbTipFil1.HelpString"))
        Me.rbTipFil1.Name = "rbTipFil1"
        Me.hpAyuda.SetShowHelp(Me.rbTipFil1, CType(resources.GetObject("rbTipFil1.ShowHelp"), Boolean))
        Me.rbTipFil1.TabStop = True
        Me.ttMensaje.SetToolTip(Me.rbTipFil1, resources.GetString("rbTipFil1.ToolTip"))
        Me.rbTipFil1.UseVisualStyleBackColor = True
        'cbOpeFIL
        resources.ApplyResources(Me.cbOpeFIL, "cbOpeFIL")
        Me.cbOpeFIL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbOpeFIL, resources.GetString("cbOpeFIL.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbOpeFIL, CType(resources.GetObject("cbOpeFIL.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbOpeFIL, resources.GetString("cbOpeFIL.HelpString"))
        Me.cbOpeFIL.Items.AddRange(New Object() {resources.GetString("cbOpeFIL.Items"), resources.GetString("cbOpeFIL.Items1"), resources.GetString("cbOpeFIL.Items2"), resources.GetString("cbOpeFIL.Items3"), resources.GetString("cbOpeFIL.Items4")})
        Me.cbOpeFIL.Name = "cbOpeFIL"
        Me.hpAyuda.SetShowHelp(Me.cbOpeFIL, CType(resources.GetObject("cbOpeFIL.ShowHelp"), Boolean))
        Me.cbOpeFIL.Sorted = True
        Me.ttMensaje.SetToolTip(Me.cbOpeFIL, resources.GetString("cbOpeFIL.ToolTip"))
        'lbOpeFIL
        resources.ApplyResources(Me.lbOpeFIL, "lbOpeFIL")
        Me.lbOpeFIL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbOpeFIL.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.lbOpeFIL, resources.GetString("lbOpeFIL.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbOpeFIL, CType(resources.GetObject("lbOpeFIL.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbOpeFIL, resources.GetString("lbOpeFIL.HelpString"))
        Me.lbOpeFIL.Name = "lbOpeFIL"
        Me.hpAyuda.SetShowHelp(Me.lbOpeFIL, CType(resources.GetObject("lbOpeFIL.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbOpeFIL, resources.GetString("lbOpeFIL.ToolTip"))
        'cbParFIL
        resources.ApplyResources(Me.cbParFIL, "cbParFIL")
        Me.cbParFIL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbParFIL, resources.GetString("cbParFIL.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbParFIL, CType(resources.GetObject("cbParFIL.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbParFIL, resources.GetString("cbParFIL.HelpString"))
        Me.cbParFIL.Name = "cbParFIL"
        Me.hpAyuda.SetShowHelp(Me.cbParFIL, CType(resources.GetObject("cbParFIL.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbParFIL, resources.GetString("cbParFIL.ToolTip"))
        'lbParFIL
        resources.ApplyResources(Me.lbParFIL, "lbParFIL")
        Me.lbParFIL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbParFIL.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.lbParFIL, resources.GetString("lbParFIL.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbParFIL, CType(resources.GetObject("lbParFIL.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbParFIL, resources.GetString("lbParFIL.HelpString"))
        Me.lbParFIL.Name = "lbParFIL"
        Me.hpAyuda.SetShowHelp(Me.lbParFIL, CType(resources.GetObject("lbParFIL.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbParFIL, resources.GetString("lbParFIL.ToolTip"))
        'tbValFilt
        resources.ApplyResources(Me.tbValFilt, "tbValFilt")
        Me.hpAyuda.SetHelpKeyword(Me.tbValFilt, resources.GetString("tbValFilt.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tbValFilt, CType(resources.GetObject("tbValFilt.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tbValFilt, resources.GetString("tbValFilt.HelpString"))
        Me.tbValFilt.Name = "tbValFilt"
        Me.hpAyuda.SetShowHelp(Me.tbValFilt, CType(resources.GetObject("tbValFilt.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tbValFilt, resources.GetString("tbValFilt.ToolTip"))
        'GruPar
        resources.ApplyResources(Me.GruPar, "GruPar")
        Me.GruPar.Controls.Add(Me.cbTablasDisp1)
        Me.GruPar.Controls.Add(Me.cbComBUS)
        Me.GruPar.Controls.Add(Me.lbComBUS)
        Me.GruPar.Controls.Add(Me.cbParBus)
        Me.GruPar.Controls.Add(Me.Label4)
        Me.GruPar.Controls.Add(Me.lbParBus)
        Me.GruPar.Controls.Add(Me.txBusCri)
        Me.GruPar.Controls.Add(Me.lbCriBUS)
        Me.hpAyuda.SetHelpKeyword(Me.GruPar, resources.GetString("GruPar.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.GruPar, CType(resources.GetObject("GruPar.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.GruPar, resources.GetString("GruPar.HelpString"))
        Me.GruPar.Name = "GruPar"
        Me.hpAyuda.SetShowHelp(Me.GruPar, CType(resources.GetObject("GruPar.ShowHelp"), Boolean))
        Me.GruPar.TabStop = False
        Me.ttMensaje.SetToolTip(Me.GruPar, resources.GetString("GruPar.ToolTip"))
        'cbTablasDisp1
        resources.ApplyResources(Me.cbTablasDisp1, "cbTablasDisp1")
        Me.cbTablasDisp1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbTablasDisp1, resources.GetString("cbTablasDisp1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbTablasDisp1, CType(resources.GetObject("cbTablasDisp1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbTablasDisp1, resources.GetString("cbTablasDisp1.HelpString"))
        Me.cbTablasDisp1.Name = "cbTablasDisp1"
        Me.hpAyuda.SetShowHelp(Me.cbTablasDisp1, CType(resources.GetObject("cbTablasDisp1.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbTablasDisp1, resources.GetString("cbTablasDisp1.ToolTip"))
        'cbComBUS
        resources.ApplyResources(Me.cbComBUS, "cbComBUS")
        Me.cbComBUS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbComBUS, resources.GetString("cbComBUS.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbComBUS, CType(resources.GetObject("cbComBUS.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbComBUS, resources.GetString("cbComBUS.HelpString"))
        Me.cbComBUS.Items.AddRange(New Object() {resources.GetString("cbComBUS.Items"), resources.GetString("cbComBUS.Items1"), resources.GetString("cbComBUS.Items2"), resources.GetString("cbComBUS.Items3"), resources.GetString("cbComBUS.Items4")})
        Me.cbComBUS.Name = "cbComBUS"
        Me.hpAyuda.SetShowHelp(Me.cbComBUS, CType(resources.GetObject("cbComBUS.ShowHelp"), Boolean))
        Me.cbComBUS.Sorted = True
        Me.ttMensaje.SetToolTip(Me.cbComBUS, resources.GetString("cbComBUS.ToolTip"))
        'lbComBUS
        resources.ApplyResources(Me.lbComBUS, "lbComBUS")
        Me.lbComBUS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbComBUS.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.lbComBUS, resources.GetString("lbComBUS.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbComBUS, CType(resources.GetObject("lbComBUS.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbComBUS, resources.GetString("lbComBUS.HelpString"))
        Me.lbComBUS.Name = "lbComBUS"
        Me.hpAyuda.SetShowHelp(Me.lbComBUS, CType(resources.GetObject("lbComBUS.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbComBUS, resources.GetString("lbComBUS.ToolTip"))
        'cbParBus
        resources.ApplyResources(Me.cbParBus, "cbParBus")
        Me.cbParBus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbParBus, resources.GetString("cbParBus.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbParBus, CType(resources.GetObject("cbParBus.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbParBus, resources.GetString("cbParBus.HelpString"))
        Me.cbParBus.Name = "cbParBus"
        Me.hpAyuda.SetShowHelp(Me.cbParBus, CType(resources.GetObject("cbParBus.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbParBus, resources.GetString("cbParBus.ToolTip"))
        'Label4
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.Label4, resources.GetString("Label4.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.Label4, CType(resources.GetObject("Label4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.Label4, resources.GetString("Label4.HelpString"))
        Me.Label4.Name = "Label4"
        Me.hpAyuda.SetShowHelp(Me.Label4, CType(resources.GetObject("Label4.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        'lbParBus
        resources.ApplyResources(Me.lbParBus, "lbParBus")
        Me.lbParBus.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbParBus.ForeColor = System.Drawing.SystemColors.Highlight
        Me.hpAyuda.SetHelpKeyword(Me.lbParBus, resources.GetString("lbParBus.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbParBus, CType(resources.GetObject("lbParBus.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbParBus, resources.GetString("lbParBus.HelpString"))
        Me.lbParBus.Name = "lbParBus"
        Me.hpAyuda.SetShowHelp(Me.lbParBus, CType(resources.GetObject("lbParBus.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbParBus, resources.GetString("lbParBus.ToolTip"))
        'txBusCri
        resources.ApplyResources(Me.txBusCri, "txBusCri")
        Me.hpAyuda.SetHelpKeyword(Me.txBusCri, resources.GetString("txBusCri.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.txBusCri, CType(resources.GetObject("txBusCri.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.txBusCri, resources.GetString("txBusCri.HelpString"))
        Me.txBusCri.Name = "txBusCri"
        Me.hpAyuda.SetShowHelp(Me.txBusCri, CType(resources.GetObject("txBusCri.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.txBusCri, resources.GetString("txBusCri.ToolTip"))
        'lbCriBUS
        resources.ApplyResources(Me.lbCriBUS, "lbCriBUS")
        Me.hpAyuda.SetHelpKeyword(Me.lbCriBUS, resources.GetString("lbCriBUS.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lbCriBUS, CType(resources.GetObject("lbCriBUS.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lbCriBUS, resources.GetString("lbCriBUS.HelpString"))
        Me.lbCriBUS.Name = "lbCriBUS"
        Me.hpAyuda.SetShowHelp(Me.lbCriBUS, CType(resources.GetObject("lbCriBUS.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lbCriBUS, resources.GetString("lbCriBUS.ToolTip"))
        'pbVisAerea
        resources.ApplyResources(Me.pbVisAerea, "pbVisAerea")
        Me.pbVisAerea.BackColor = System.Drawing.Color.White
        Me.pbVisAerea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbVisAerea.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.hpAyuda.SetHelpKeyword(Me.pbVisAerea, resources.GetString("pbVisAerea.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pbVisAerea, CType(resources.GetObject("pbVisAerea.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pbVisAerea, resources.GetString("pbVisAerea.HelpString"))
        Me.pbVisAerea.Name = "pbVisAerea"
        Me.hpAyuda.SetShowHelp(Me.pbVisAerea, CType(resources.GetObject("pbVisAerea.ShowHelp"), Boolean))
        Me.pbVisAerea.TabStop = False
        Me.ttMensaje.SetToolTip(Me.pbVisAerea, resources.GetString("pbVisAerea.ToolTip"))
        'chAerCord
        resources.ApplyResources(Me.chAerCord, "chAerCord")
        Me.chAerCord.BackColor = System.Drawing.Color.White
        Me.chAerCord.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.chAerCord, resources.GetString("chAerCord.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.chAerCord, CType(resources.GetObject("chAerCord.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.chAerCord, resources.GetString("chAerCord.HelpString"))
        Me.chAerCord.ImageList = Me.IconCap
        Me.chAerCord.Name = "chAerCord"
        Me.hpAyuda.SetShowHelp(Me.chAerCord, CType(resources.GetObject("chAerCord.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.chAerCord, resources.GetString("chAerCord.ToolTip"))
        Me.chAerCord.UseVisualStyleBackColor = False
        'chAerMover
        resources.ApplyResources(Me.chAerMover, "chAerMover")
        Me.chAerMover.BackColor = System.Drawing.Color.White
        Me.chAerMover.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.chAerMover, resources.GetString("chAerMover.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.chAerMover, CType(resources.GetObject("chAerMover.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.chAerMover, resources.GetString("chAerMover.HelpString"))
        Me.chAerMover.ImageList = Me.IconCap
        Me.chAerMover.Name = "chAerMover"
        Me.hpAyuda.SetShowHelp(Me.chAerMover, CType(resources.GetObject("chAerMover.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.chAerMover, resources.GetString("chAerMover.ToolTip"))
        Me.chAerMover.UseVisualStyleBackColor = False
        'chAerZoom
        resources.ApplyResources(Me.chAerZoom, "chAerZoom")
        Me.chAerZoom.BackColor = System.Drawing.Color.White
        Me.chAerZoom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.chAerZoom, resources.GetString("chAerZoom.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.chAerZoom, CType(resources.GetObject("chAerZoom.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.chAerZoom, resources.GetString("chAerZoom.HelpString"))
        Me.chAerZoom.ImageList = Me.IconHer
        Me.chAerZoom.Name = "chAerZoom"
        Me.hpAyuda.SetShowHelp(Me.chAerZoom, CType(resources.GetObject("chAerZoom.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.chAerZoom, resources.GetString("chAerZoom.ToolTip"))
        Me.chAerZoom.UseVisualStyleBackColor = False
        'pcFondHerr
        resources.ApplyResources(Me.pcFondHerr, "pcFondHerr")
        Me.hpAyuda.SetHelpKeyword(Me.pcFondHerr, resources.GetString("pcFondHerr.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pcFondHerr, CType(resources.GetObject("pcFondHerr.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pcFondHerr, resources.GetString("pcFondHerr.HelpString"))
        Me.pcFondHerr.Name = "pcFondHerr"
        Me.hpAyuda.SetShowHelp(Me.pcFondHerr, CType(resources.GetObject("pcFondHerr.ShowHelp"), Boolean))
        Me.pcFondHerr.TabStop = False
        Me.ttMensaje.SetToolTip(Me.pcFondHerr, resources.GetString("pcFondHerr.ToolTip"))
        'PanCon0
        resources.ApplyResources(Me.PanCon0, "PanCon0")
        Me.PanCon0.BackColor = System.Drawing.Color.White
        Me.PanCon0.Controls.Add(Me.btExpFunVun)
        Me.PanCon0.Controls.Add(Me.btGrafPML)
        Me.PanCon0.Controls.Add(Me.btCalPer)
        Me.PanCon0.Controls.Add(Me.btAsisCAL)
        Me.PanCon0.Controls.Add(Me.btConfProy)
        Me.PanCon0.Controls.Add(Me.btAbrirProy)
        Me.PanCon0.Controls.Add(Me.btAbrirRiesgo)
        Me.PanCon0.Controls.Add(Me.btGuardarProy)
        Me.PanCon0.Controls.Add(Me.btCAPDESP)
        Me.PanCon0.Controls.Add(Me.gbParCalc)
        Me.PanCon0.Controls.Add(Me.gbProyDisp)
        Me.PanCon0.Controls.Add(Me.btCarProy)
        Me.PanCon0.Controls.Add(Me.btEliProy)
        Me.PanCon0.Controls.Add(Me.btNueProy)
        Me.hpAyuda.SetHelpKeyword(Me.PanCon0, resources.GetString("PanCon0.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.PanCon0, CType(resources.GetObject("PanCon0.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.PanCon0, resources.GetString("PanCon0.HelpString"))
        Me.PanCon0.Name = "PanCon0"
        Me.hpAyuda.SetShowHelp(Me.PanCon0, CType(resources.GetObject("PanCon0.ShowHelp"), Boolean))
        Me.PanCon0.Tag = "Proyecto CAPRA"
        Me.ttMensaje.SetToolTip(Me.PanCon0, resources.GetString("PanCon0.ToolTip"))
        'btExpFunVun
        resources.ApplyResources(Me.btExpFunVun, "btExpFunVun")
        Me.btExpFunVun.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btExpFunVun, resources.GetString("btExpFunVun.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btExpFunVun, CType(resources.GetObject("btExpFunVun.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btExpFunVun, resources.GetString("btExpFunVun.HelpString"))
        Me.btExpFunVun.ImageList = Me.IconCap
        Me.btExpFunVun.Name = "btExpFunVun"
        Me.hpAyuda.SetShowHelp(Me.btExpFunVun, CType(resources.GetObject("btExpFunVun.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btExpFunVun, resources.GetString("btExpFunVun.ToolTip"))
        'btGrafPML
        resources.ApplyResources(Me.btGrafPML, "btGrafPML")
        Me.btGrafPML.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btGrafPML, resources.GetString("btGrafPML.HelpKeyword"))
    End Sub

End Class
