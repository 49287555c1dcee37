Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.pnExpDat.Controls.Add(Me.btCargarDat)
        Me.pnExpDat.Controls.Add(Me.btDesWIN2)
        Me.pnExpDat.Controls.Add(Me.btCerrarWIN2)
        Me.pnExpDat.Controls.Add(Me.ControlWIN2)
        Me.hpAyuda.SetHelpKeyword(Me.pnExpDat, resources.GetString("pnExpDat.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pnExpDat, CType(resources.GetObject("pnExpDat.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pnExpDat, resources.GetString("pnExpDat.HelpString"))
        Me.pnExpDat.Name = "pnExpDat"
        Me.hpAyuda.SetShowHelp(Me.pnExpDat, CType(resources.GetObject("pnExpDat.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.pnExpDat, resources.GetString("pnExpDat.ToolTip"))
        '
        'btExpCar
        '
        resources.ApplyResources(Me.btExpCar, "btExpCar")
        Me.btExpCar.BackColor = System.Drawing.Color.White
        Me.btExpCar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btExpCar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btExpCar, resources.GetString("btExpCar.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btExpCar, CType(resources.GetObject("btExpCar.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btExpCar, resources.GetString("btExpCar.HelpString"))
        Me.btExpCar.ImageList = Me.IconCap
        Me.btExpCar.Name = "btExpCar"
        Me.hpAyuda.SetShowHelp(Me.btExpCar, CType(resources.GetObject("btExpCar.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btExpCar, resources.GetString("btExpCar.ToolTip"))
        Me.btExpCar.UseVisualStyleBackColor = False
        '
        'btElimCarp
        '
        resources.ApplyResources(Me.btElimCarp, "btElimCarp")
        Me.btElimCarp.BackColor = System.Drawing.Color.White
        Me.btElimCarp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btElimCarp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btElimCarp, resources.GetString("btElimCarp.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btElimCarp, CType(resources.GetObject("btElimCarp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btElimCarp, resources.GetString("btElimCarp.HelpString"))
        Me.btElimCarp.ImageList = Me.IconCap
        Me.btElimCarp.Name = "btElimCarp"
        Me.hpAyuda.SetShowHelp(Me.btElimCarp, CType(resources.GetObject("btElimCarp.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btElimCarp, resources.GetString("btElimCarp.ToolTip"))
        Me.btElimCarp.UseVisualStyleBackColor = False
        '
        'btRefArbolDat
        '
        resources.ApplyResources(Me.btRefArbolDat, "btRefArbolDat")
        Me.btRefArbolDat.BackColor = System.Drawing.Color.White
        Me.btRefArbolDat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btRefArbolDat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btRefArbolDat, resources.GetString("btRefArbolDat.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btRefArbolDat, CType(resources.GetObject("btRefArbolDat.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btRefArbolDat, resources.GetString("btRefArbolDat.HelpString"))
        Me.btRefArbolDat.ImageList = Me.IconCap
        Me.btRefArbolDat.Name = "btRefArbolDat"
        Me.hpAyuda.SetShowHelp(Me.btRefArbolDat, CType(resources.GetObject("btRefArbolDat.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btRefArbolDat, resources.GetString("btRefArbolDat.ToolTip"))
        Me.btRefArbolDat.UseVisualStyleBackColor = False
        '
        'twExpDatos
        '
        resources.ApplyResources(Me.twExpDatos, "twExpDatos")
        Me.twExpDatos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.twExpDatos, resources.GetString("twExpDatos.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.twExpDatos, CType(resources.GetObject("twExpDatos.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.twExpDatos, resources.GetString("twExpDatos.HelpString"))
        Me.twExpDatos.ImageList = Me.IconCap
        Me.twExpDatos.Name = "twExpDatos"
        Me.hpAyuda.SetShowHelp(Me.twExpDatos, CType(resources.GetObject("twExpDatos.ShowHelp"), Boolean))
        Me.twExpDatos.ShowNodeToolTips = True
        Me.ttMensaje.SetToolTip(Me.twExpDatos, resources.GetString("twExpDatos.ToolTip"))
        '
        'btBuscarDat
        '
        resources.ApplyResources(Me.btBuscarDat, "btBuscarDat")
        Me.btBuscarDat.BackColor = System.Drawing.Color.White
        Me.btBuscarDat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btBuscarDat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btBuscarDat, resources.GetString("btBuscarDat.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btBuscarDat, CType(resources.GetObject("btBuscarDat.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btBuscarDat, resources.GetString("btBuscarDat.HelpString"))
        Me.btBuscarDat.ImageList = Me.IconCap
        Me.btBuscarDat.Name = "btBuscarDat"
        Me.hpAyuda.SetShowHelp(Me.btBuscarDat, CType(resources.GetObject("btBuscarDat.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btBuscarDat, resources.GetString("btBuscarDat.ToolTip"))
        Me.btBuscarDat.UseVisualStyleBackColor = False
        '
        'btCargarDat
        '
        resources.ApplyResources(Me.btCargarDat, "btCargarDat")
        Me.btCargarDat.BackColor = System.Drawing.Color.White
        Me.btCargarDat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCargarDat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btCargarDat, resources.GetString("btCargarDat.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCargarDat, CType(resources.GetObject("btCargarDat.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCargarDat, resources.GetString("btCargarDat.HelpString"))
        Me.btCargarDat.ImageList = Me.IconCap
        Me.btCargarDat.Name = "btCargarDat"
        Me.hpAyuda.SetShowHelp(Me.btCargarDat, CType(resources.GetObject("btCargarDat.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCargarDat, resources.GetString("btCargarDat.ToolTip"))
        Me.btCargarDat.UseVisualStyleBackColor = False
        '
        'btDesWIN2
        '
        resources.ApplyResources(Me.btDesWIN2, "btDesWIN2")
        Me.btDesWIN2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btDesWIN2, resources.GetString("btDesWIN2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btDesWIN2, CType(resources.GetObject("btDesWIN2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btDesWIN2, resources.GetString("btDesWIN2.HelpString"))
        Me.btDesWIN2.ImageList = Me.IconCap
        Me.btDesWIN2.Name = "btDesWIN2"
        Me.hpAyuda.SetShowHelp(Me.btDesWIN2, CType(resources.GetObject("btDesWIN2.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btDesWIN2, resources.GetString("btDesWIN2.ToolTip"))
        '
        'btCerrarWIN2
        '
        resources.ApplyResources(Me.btCerrarWIN2, "btCerrarWIN2")
        Me.btCerrarWIN2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btCerrarWIN2, resources.GetString("btCerrarWIN2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCerrarWIN2, CType(resources.GetObject("btCerrarWIN2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCerrarWIN2, resources.GetString("btCerrarWIN2.HelpString"))
        Me.btCerrarWIN2.ImageList = Me.IconCap
        Me.btCerrarWIN2.Name = "btCerrarWIN2"
        Me.hpAyuda.SetShowHelp(Me.btCerrarWIN2, CType(resources.GetObject("btCerrarWIN2.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCerrarWIN2, resources.GetString("btCerrarWIN2.ToolTip"))
        '
        'ControlWIN2
        '
        resources.ApplyResources(Me.ControlWIN2, "ControlWIN2")
        Me.ControlWIN2.BackColor = System.Drawing.Color.RoyalBlue
        Me.ControlWIN2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlWIN2.ForeColor = System.Drawing.Color.White
        Me.hpAyuda.SetHelpKeyword(Me.ControlWIN2, resources.GetString("ControlWIN2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.ControlWIN2, CType(resources.GetObject("ControlWIN2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.ControlWIN2, resources.GetString("ControlWIN2.HelpString"))
        Me.ControlWIN2.Name = "ControlWIN2"
        Me.hpAyuda.SetShowHelp(Me.ControlWIN2, CType(resources.GetObject("ControlWIN2.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.ControlWIN2, resources.GetString("ControlWIN2.ToolTip"))
        '
        'pnGridDat
        '
        resources.ApplyResources(Me.pnGridDat, "pnGridDat")
        Me.pnGridDat.BackColor = System.Drawing.SystemColors.Control
        Me.pnGridDat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnGridDat.Controls.Add(Me.btElimCol)
        Me.pnGridDat.Controls.Add(Me.btGuaShape)
        Me.pnGridDat.Controls.Add(Me.btCapaColor)
        Me.pnGridDat.Controls.Add(Me.btDesWIN3)
        Me.pnGridDat.Controls.Add(Me.btCerrarWIN3)
        Me.pnGridDat.Controls.Add(Me.ControlWIN3)
        Me.pnGridDat.Controls.Add(Me.btActDat)
        Me.pnGridDat.Controls.Add(Me.btAnuSelReg)
        Me.pnGridDat.Controls.Add(Me.btUbiReg)
        Me.pnGridDat.Controls.Add(Me.tabDatos)
        Me.hpAyuda.SetHelpKeyword(Me.pnGridDat, resources.GetString("pnGridDat.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pnGridDat, CType(resources.GetObject("pnGridDat.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pnGridDat, resources.GetString("pnGridDat.HelpString"))
        Me.pnGridDat.Name = "pnGridDat"
        Me.hpAyuda.SetShowHelp(Me.pnGridDat, CType(resources.GetObject("pnGridDat.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.pnGridDat, resources.GetString("pnGridDat.ToolTip"))
        '
        'btElimCol
        '
        resources.ApplyResources(Me.btElimCol, "btElimCol")
        Me.btElimCol.BackColor = System.Drawing.Color.White
        Me.btElimCol.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btElimCol.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btElimCol, resources.GetString("btElimCol.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btElimCol, CType(resources.GetObject("btElimCol.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btElimCol, resources.GetString("btElimCol.HelpString"))
        Me.btElimCol.ImageList = Me.IconHer
        Me.btElimCol.Name = "btElimCol"
        Me.hpAyuda.SetShowHelp(Me.btElimCol, CType(resources.GetObject("btElimCol.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btElimCol, resources.GetString("btElimCol.ToolTip"))
        Me.btElimCol.UseVisualStyleBackColor = True
        '
        'btGuaShape
        '
        resources.ApplyResources(Me.btGuaShape, "btGuaShape")
        Me.btGuaShape.BackColor = System.Drawing.Color.White
        Me.btGuaShape.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGuaShape.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btGuaShape, resources.GetString("btGuaShape.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btGuaShape, CType(resources.GetObject("btGuaShape.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btGuaShape, resources.GetString("btGuaShape.HelpString"))
        Me.btGuaShape.ImageList = Me.IconHer
        Me.btGuaShape.Name = "btGuaShape"
        Me.hpAyuda.SetShowHelp(Me.btGuaShape, CType(resources.GetObject("btGuaShape.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btGuaShape, resources.GetString("btGuaShape.ToolTip"))
        Me.btGuaShape.UseVisualStyleBackColor = True
        '
        'btCapaColor
        '
        resources.ApplyResources(Me.btCapaColor, "btCapaColor")
        Me.btCapaColor.BackColor = System.Drawing.Color.White
        Me.btCapaColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCapaColor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btCapaColor, resources.GetString("btCapaColor.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCapaColor, CType(resources.GetObject("btCapaColor.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCapaColor, resources.GetString("btCapaColor.HelpString"))
        Me.btCapaColor.ImageList = Me.IconHer
        Me.btCapaColor.Name = "btCapaColor"
        Me.hpAyuda.SetShowHelp(Me.btCapaColor, CType(resources.GetObject("btCapaColor.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCapaColor, resources.GetString("btCapaColor.ToolTip"))
        Me.btCapaColor.UseVisualStyleBackColor = True
        '
        'btDesWIN3
        '
        resources.ApplyResources(Me.btDesWIN3, "btDesWIN3")
        Me.btDesWIN3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btDesWIN3, resources.GetString("btDesWIN3.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btDesWIN3, CType(resources.GetObject("btDesWIN3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btDesWIN3, resources.GetString("btDesWIN3.HelpString"))
        Me.btDesWIN3.ImageList = Me.IconCap
        Me.btDesWIN3.Name = "btDesWIN3"
        Me.hpAyuda.SetShowHelp(Me.btDesWIN3, CType(resources.GetObject("btDesWIN3.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btDesWIN3, resources.GetString("btDesWIN3.ToolTip"))
        '
        'btCerrarWIN3
        '
        resources.ApplyResources(Me.btCerrarWIN3, "btCerrarWIN3")
        Me.btCerrarWIN3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btCerrarWIN3, resources.GetString("btCerrarWIN3.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCerrarWIN3, CType(resources.GetObject("btCerrarWIN3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCerrarWIN3, resources.GetString("btCerrarWIN3.HelpString"))
        Me.btCerrarWIN3.ImageList = Me.IconCap
        Me.btCerrarWIN3.Name = "btCerrarWIN3"
        Me.hpAyuda.SetShowHelp(Me.btCerrarWIN3, CType(resources.GetObject("btCerrarWIN3.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCerrarWIN3, resources.GetString("btCerrarWIN3.ToolTip"))
        '
        'ControlWIN3
        '
        resources.ApplyResources(Me.ControlWIN3, "ControlWIN3")
        Me.ControlWIN3.BackColor = System.Drawing.Color.RoyalBlue
        Me.ControlWIN3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.hpAyuda.SetHelpKeyword(Me.ControlWIN3, resources.GetString("ControlWIN3.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.ControlWIN3, CType(resources.GetObject("ControlWIN3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.ControlWIN3, resources.GetString("ControlWIN3.HelpString"))
        Me.ControlWIN3.Name = "ControlWIN3"
        Me.hpAyuda.SetShowHelp(Me.ControlWIN3, CType(resources.GetObject("ControlWIN3.ShowHelp"), Boolean))
        Me.ControlWIN3.TabStop = False
        Me.ControlWIN3.Tag = "Datos adjuntos"
        Me.ttMensaje.SetToolTip(Me.ControlWIN3, resources.GetString("ControlWIN3.ToolTip"))
        '
        'btActDat
        '
        resources.ApplyResources(Me.btActDat, "btActDat")
        Me.btActDat.BackColor = System.Drawing.Color.White
        Me.btActDat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btActDat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btActDat, resources.GetString("btActDat.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btActDat, CType(resources.GetObject("btActDat.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btActDat, resources.GetString("btActDat.HelpString"))
        Me.btActDat.ImageList = Me.IconCap
        Me.btActDat.Name = "btActDat"
        Me.hpAyuda.SetShowHelp(Me.btActDat, CType(resources.GetObject("btActDat.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btActDat, resources.GetString("btActDat.ToolTip"))
        Me.btActDat.UseVisualStyleBackColor = True
        '
        'btAnuSelReg
        '
        resources.ApplyResources(Me.btAnuSelReg, "btAnuSelReg")
        Me.btAnuSelReg.BackColor = System.Drawing.Color.White
        Me.btAnuSelReg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAnuSelReg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btAnuSelReg, resources.GetString("btAnuSelReg.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btAnuSelReg, CType(resources.GetObject("btAnuSelReg.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btAnuSelReg, resources.GetString("btAnuSelReg.HelpString"))
        Me.btAnuSelReg.Name = "btAnuSelReg"
        Me.hpAyuda.SetShowHelp(Me.btAnuSelReg, CType(resources.GetObject("btAnuSelReg.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btAnuSelReg, resources.GetString("btAnuSelReg.ToolTip"))
        Me.btAnuSelReg.UseVisualStyleBackColor = True
        '
        'btUbiReg
        '
        resources.ApplyResources(Me.btUbiReg, "btUbiReg")
        Me.btUbiReg.BackColor = System.Drawing.Color.White
        Me.btUbiReg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btUbiReg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btUbiReg, resources.GetString("btUbiReg.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btUbiReg, CType(resources.GetObject("btUbiReg.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btUbiReg, resources.GetString("btUbiReg.HelpString"))
        Me.btUbiReg.Name = "btUbiReg"
        Me.hpAyuda.SetShowHelp(Me.btUbiReg, CType(resources.GetObject("btUbiReg.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btUbiReg, resources.GetString("btUbiReg.ToolTip"))
        Me.btUbiReg.UseVisualStyleBackColor = True
        '
        'tabDatos
        '
        resources.ApplyResources(Me.tabDatos, "tabDatos")
        Me.tabDatos.Controls.Add(Me.TabPage1)
        Me.hpAyuda.SetHelpKeyword(Me.tabDatos, resources.GetString("tabDatos.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tabDatos, CType(resources.GetObject("tabDatos.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tabDatos, resources.GetString("tabDatos.HelpString"))
        Me.tabDatos.Name = "tabDatos"
        Me.tabDatos.SelectedIndex = 0
        Me.hpAyuda.SetShowHelp(Me.tabDatos, CType(resources.GetObject("tabDatos.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tabDatos, resources.GetString("tabDatos.ToolTip"))
        '
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.grdDatos)
        Me.hpAyuda.SetHelpKeyword(Me.TabPage1, resources.GetString("TabPage1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.TabPage1, CType(resources.GetObject("TabPage1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.TabPage1, resources.GetString("TabPage1.HelpString"))
        Me.TabPage1.Name = "TabPage1"
        Me.hpAyuda.SetShowHelp(Me.TabPage1, CType(resources.GetObject("TabPage1.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.TabPage1, resources.GetString("TabPage1.ToolTip"))
        '
        'grdDatos
        '
        resources.ApplyResources(Me.grdDatos, "grdDatos")
        Me.grdDatos.AlternatingBackColor = System.Drawing.Color.Lavender
        Me.grdDatos.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grdDatos.BackgroundColor = System.Drawing.Color.LightGray
        Me.grdDatos.CaptionBackColor = System.Drawing.Color.LightSteelBlue
        Me.grdDatos.CaptionForeColor = System.Drawing.Color.MidnightBlue
        Me.grdDatos.CaptionVisible = False
        Me.grdDatos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.grdDatos.DataMember = My.Resources.ModPrin.ProyPrinTxt78
        Me.grdDatos.FlatMode = True
        Me.grdDatos.ForeColor = System.Drawing.Color.MidnightBlue
        Me.grdDatos.GridLineColor = System.Drawing.Color.Gainsboro
        Me.grdDatos.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.grdDatos.HeaderBackColor = System.Drawing.Color.MidnightBlue
        Me.grdDatos.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.grdDatos.HeaderForeColor = System.Drawing.Color.WhiteSmoke
        Me.hpAyuda.SetHelpKeyword(Me.grdDatos, resources.GetString("grdDatos.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.grdDatos, CType(resources.GetObject("grdDatos.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.grdDatos, resources.GetString("grdDatos.HelpString"))
        Me.grdDatos.LinkColor = System.Drawing.Color.Teal
        Me.grdDatos.Name = "grdDatos"
        Me.grdDatos.ParentRowsBackColor = System.Drawing.Color.Gainsboro
        Me.grdDatos.ParentRowsForeColor = System.Drawing.Color.MidnightBlue
        Me.grdDatos.SelectionBackColor = System.Drawing.Color.CadetBlue
        Me.grdDatos.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.hpAyuda.SetShowHelp(Me.grdDatos, CType(resources.GetObject("grdDatos.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.grdDatos, resources.GetString("grdDatos.ToolTip"))
        '
        'pnGruHer
        '
        resources.ApplyResources(Me.pnGruHer, "pnGruHer")
        Me.pnGruHer.BackColor = System.Drawing.Color.White
        Me.pnGruHer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnGruHer.Controls.Add(Me.btFindPath)
        Me.pnGruHer.Controls.Add(Me.btDesWIN1)
        Me.pnGruHer.Controls.Add(Me.btCerrarWIN1)
        Me.pnGruHer.Controls.Add(Me.btConANT)
        Me.pnGruHer.Controls.Add(Me.btConSIG)
        Me.pnGruHer.Controls.Add(Me.ControlWIN1)
        Me.pnGruHer.Controls.Add(Me.PicTmp)
        Me.pnGruHer.Controls.Add(Me.PanCon1)
        Me.pnGruHer.Controls.Add(Me.PanCon3)
        Me.pnGruHer.Controls.Add(Me.PanCon2)
        Me.pnGruHer.Controls.Add(Me.pcFondHerr)
        Me.pnGruHer.Controls.Add(Me.PanCon0)
        Me.pnGruHer.Controls.Add(Me.PanCon4)
        Me.hpAyuda.SetHelpKeyword(Me.pnGruHer, resources.GetString("pnGruHer.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pnGruHer, CType(resources.GetObject("pnGruHer.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pnGruHer, resources.GetString("pnGruHer.HelpString"))
        Me.pnGruHer.Name = "pnGruHer"
        Me.hpAyuda.SetShowHelp(Me.pnGruHer, CType(resources.GetObject("pnGruHer.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.pnGruHer, resources.GetString("pnGruHer.ToolTip"))
        '
        'btFindPath
        '
        resources.ApplyResources(Me.btFindPath, "btFindPath")
        Me.hpAyuda.SetHelpKeyword(Me.btFindPath, resources.GetString("btFindPath.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btFindPath, CType(resources.GetObject("btFindPath.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btFindPath, resources.GetString("btFindPath.HelpString"))
        Me.btFindPath.Name = "btFindPath"
        Me.hpAyuda.SetShowHelp(Me.btFindPath, CType(resources.GetObject("btFindPath.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btFindPath, resources.GetString("btFindPath.ToolTip"))
        Me.btFindPath.UseVisualStyleBackColor = True
        '
        'btDesWIN1
        '
        resources.ApplyResources(Me.btDesWIN1, "btDesWIN1")
        Me.btDesWIN1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btDesWIN1, resources.GetString("btDesWIN1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btDesWIN1, CType(resources.GetObject("btDesWIN1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btDesWIN1, resources.GetString("btDesWIN1.HelpString"))
        Me.btDesWIN1.ImageList = Me.IconCap
        Me.btDesWIN1.Name = "btDesWIN1"
        Me.hpAyuda.SetShowHelp(Me.btDesWIN1, CType(resources.GetObject("btDesWIN1.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btDesWIN1, resources.GetString("btDesWIN1.ToolTip"))
        '
        'btCerrarWIN1
        '
        resources.ApplyResources(Me.btCerrarWIN1, "btCerrarWIN1")
        Me.btCerrarWIN1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btCerrarWIN1, resources.GetString("btCerrarWIN1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCerrarWIN1, CType(resources.GetObject("btCerrarWIN1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCerrarWIN1, resources.GetString("btCerrarWIN1.HelpString"))
        Me.btCerrarWIN1.ImageList = Me.IconCap
        Me.btCerrarWIN1.Name = "btCerrarWIN1"
        Me.hpAyuda.SetShowHelp(Me.btCerrarWIN1, CType(resources.GetObject("btCerrarWIN1.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCerrarWIN1, resources.GetString("btCerrarWIN1.ToolTip"))
        '
        'btConANT
        '
        resources.ApplyResources(Me.btConANT, "btConANT")
        Me.btConANT.BackColor = System.Drawing.Color.White
        Me.btConANT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btConANT, resources.GetString("btConANT.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btConANT, CType(resources.GetObject("btConANT.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btConANT, resources.GetString("btConANT.HelpString"))
        Me.btConANT.ImageList = Me.IconHer
        Me.btConANT.Name = "btConANT"
        Me.hpAyuda.SetShowHelp(Me.btConANT, CType(resources.GetObject("btConANT.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btConANT, resources.GetString("btConANT.ToolTip"))
        Me.btConANT.UseVisualStyleBackColor = False
        '
        'btConSIG
        '
        resources.ApplyResources(Me.btConSIG, "btConSIG")
        Me.btConSIG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.btConSIG, resources.GetString("btConSIG.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btConSIG, CType(resources.GetObject("btConSIG.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btConSIG, resources.GetString("btConSIG.HelpString"))
        Me.btConSIG.ImageList = Me.IconHer
        Me.btConSIG.Name = "btConSIG"
        Me.hpAyuda.SetShowHelp(Me.btConSIG, CType(resources.GetObject("btConSIG.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btConSIG, resources.GetString("btConSIG.ToolTip"))
        '
        'ControlWIN1
        '
        resources.ApplyResources(Me.ControlWIN1, "ControlWIN1")
        Me.ControlWIN1.BackColor = System.Drawing.Color.RoyalBlue
        Me.ControlWIN1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlWIN1.ForeColor = System.Drawing.Color.White
        Me.hpAyuda.SetHelpKeyword(Me.ControlWIN1, resources.GetString("ControlWIN1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.ControlWIN1, CType(resources.GetObject("ControlWIN1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.ControlWIN1, resources.GetString("ControlWIN1.HelpString"))
        Me.ControlWIN1.Name = "ControlWIN1"
        Me.hpAyuda.SetShowHelp(Me.ControlWIN1, CType(resources.GetObject("ControlWIN1.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.ControlWIN1, resources.GetString("ControlWIN1.ToolTip"))
        '
        'PicTmp
        '
        resources.ApplyResources(Me.PicTmp, "PicTmp")
        Me.PicTmp.BackColor = System.Drawing.Color.White
        Me.PicTmp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.hpAyuda.SetHelpKeyword(Me.PicTmp, resources.GetString("PicTmp.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.PicTmp, CType(resources.GetObject("PicTmp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.PicTmp, resources.GetString("PicTmp.HelpString"))
        Me.PicTmp.Name = "PicTmp"
        Me.hpAyuda.SetShowHelp(Me.PicTmp, CType(resources.GetObject("PicTmp.ShowHelp"), Boolean))
        Me.PicTmp.TabStop = False
        Me.ttMensaje.SetToolTip(Me.PicTmp, resources.GetString("PicTmp.ToolTip"))
        '
        'PanCon1
        '
        resources.ApplyResources(Me.PanCon1, "PanCon1")
        Me.PanCon1.Controls.Add(Me.btConProp)
        Me.PanCon1.Controls.Add(Me.lblPropied)
        Me.PanCon1.Controls.Add(Me.btZoomCapa)
        Me.PanCon1.Controls.Add(Me.cbVisAME1)
        Me.PanCon1.Controls.Add(Me.btLoadCap)
        Me.PanCon1.Controls.Add(Me.btCamVisCap)
        Me.PanCon1.Controls.Add(Me.btCapDown)
        Me.PanCon1.Controls.Add(Me.btCapUp)
        Me.PanCon1.Controls.Add(Me.btElimCapa)
        Me.PanCon1.Controls.Add(Me.ArbolCapas)
        Me.PanCon1.Controls.Add(Me.gbPropVisual)
        Me.PanCon1.Controls.Add(Me.pgPropVisual)
        Me.hpAyuda.SetHelpKeyword(Me.PanCon1, resources.GetString("PanCon1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.PanCon1, CType(resources.GetObject("PanCon1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.PanCon1, resources.GetString("PanCon1.HelpString"))
        Me.PanCon1.Name = "PanCon1"
        Me.hpAyuda.SetShowHelp(Me.PanCon1, CType(resources.GetObject("PanCon1.ShowHelp"), Boolean))
        Me.PanCon1.Tag = "Visualización"
        Me.ttMensaje.SetToolTip(Me.PanCon1, resources.GetString("PanCon1.ToolTip"))
        '
        'btConProp
        '
        resources.ApplyResources(Me.btConProp, "btConProp")
        Me.btConProp.BackColor = System.Drawing.Color.White
        Me.btConProp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btConProp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btConProp, resources.GetString("btConProp.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btConProp, CType(resources.GetObject("btConProp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btConProp, resources.GetString("btConProp.HelpString"))
        Me.btConProp.ImageList = Me.IconCap
        Me.btConProp.Name = "btConProp"
        Me.hpAyuda.SetShowHelp(Me.btConProp, CType(resources.GetObject("btConProp.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btConProp, resources.GetString("btConProp.ToolTip"))
        Me.btConProp.UseVisualStyleBackColor = False
        '
        'lblPropied
        '
        resources.ApplyResources(Me.lblPropied, "lblPropied")
        Me.lblPropied.BackColor = System.Drawing.Color.White
        Me.lblPropied.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPropied.ForeColor = System.Drawing.Color.Navy
        Me.hpAyuda.SetHelpKeyword(Me.lblPropied, resources.GetString("lblPropied.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.lblPropied, CType(resources.GetObject("lblPropied.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.lblPropied, resources.GetString("lblPropied.HelpString"))
        Me.lblPropied.Name = "lblPropied"
        Me.hpAyuda.SetShowHelp(Me.lblPropied, CType(resources.GetObject("lblPropied.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.lblPropied, resources.GetString("lblPropied.ToolTip"))
        '
        'btZoomCapa
        '
        resources.ApplyResources(Me.btZoomCapa, "btZoomCapa")
        Me.btZoomCapa.BackColor = System.Drawing.Color.White
        Me.btZoomCapa.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btZoomCapa.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btZoomCapa, resources.GetString("btZoomCapa.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btZoomCapa, CType(resources.GetObject("btZoomCapa.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btZoomCapa, resources.GetString("btZoomCapa.HelpString"))
        Me.btZoomCapa.ImageList = Me.IconHer
        Me.btZoomCapa.Name = "btZoomCapa"
        Me.hpAyuda.SetShowHelp(Me.btZoomCapa, CType(resources.GetObject("btZoomCapa.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btZoomCapa, resources.GetString("btZoomCapa.ToolTip"))
        Me.btZoomCapa.UseVisualStyleBackColor = False
        '
        'cbVisAME1
        '
        resources.ApplyResources(Me.cbVisAME1, "cbVisAME1")
        Me.cbVisAME1.BackColor = System.Drawing.Color.White
        Me.cbVisAME1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.cbVisAME1, resources.GetString("cbVisAME1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbVisAME1, CType(resources.GetObject("cbVisAME1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbVisAME1, resources.GetString("cbVisAME1.HelpString"))
        Me.cbVisAME1.ImageList = Me.IconHer
        Me.cbVisAME1.Name = "cbVisAME1"
        Me.hpAyuda.SetShowHelp(Me.cbVisAME1, CType(resources.GetObject("cbVisAME1.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cbVisAME1, resources.GetString("cbVisAME1.ToolTip"))
        Me.cbVisAME1.UseVisualStyleBackColor = False
        '
        'btLoadCap
        '
        resources.ApplyResources(Me.btLoadCap, "btLoadCap")
        Me.btLoadCap.BackColor = System.Drawing.Color.White
        Me.btLoadCap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btLoadCap.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btLoadCap, resources.GetString("btLoadCap.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btLoadCap, CType(resources.GetObject("btLoadCap.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btLoadCap, resources.GetString("btLoadCap.HelpString"))
        Me.btLoadCap.ImageList = Me.IconHer
        Me.btLoadCap.Name = "btLoadCap"
        Me.hpAyuda.SetShowHelp(Me.btLoadCap, CType(resources.GetObject("btLoadCap.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btLoadCap, resources.GetString("btLoadCap.ToolTip"))
        Me.btLoadCap.UseVisualStyleBackColor = False
        '
        'btCamVisCap
        '
        resources.ApplyResources(Me.btCamVisCap, "btCamVisCap")
        Me.btCamVisCap.BackColor = System.Drawing.Color.White
        Me.btCamVisCap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCamVisCap.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btCamVisCap, resources.GetString("btCamVisCap.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCamVisCap, CType(resources.GetObject("btCamVisCap.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCamVisCap, resources.GetString("btCamVisCap.HelpString"))
        Me.btCamVisCap.ImageList = Me.IconCap
        Me.btCamVisCap.Name = "btCamVisCap"
        Me.hpAyuda.SetShowHelp(Me.btCamVisCap, CType(resources.GetObject("btCamVisCap.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCamVisCap, resources.GetString("btCamVisCap.ToolTip"))
        Me.btCamVisCap.UseVisualStyleBackColor = False
        '
        'btCapDown
        '
        resources.ApplyResources(Me.btCapDown, "btCapDown")
        Me.btCapDown.BackColor = System.Drawing.Color.White
        Me.btCapDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCapDown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btCapDown, resources.GetString("btCapDown.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCapDown, CType(resources.GetObject("btCapDown.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCapDown, resources.GetString("btCapDown.HelpString"))
        Me.btCapDown.ImageList = Me.IconCap
        Me.btCapDown.Name = "btCapDown"
        Me.hpAyuda.SetShowHelp(Me.btCapDown, CType(resources.GetObject("btCapDown.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCapDown, resources.GetString("btCapDown.ToolTip"))
        Me.btCapDown.UseVisualStyleBackColor = False
        '
        'btCapUp
        '
        resources.ApplyResources(Me.btCapUp, "btCapUp")
        Me.btCapUp.BackColor = System.Drawing.Color.White
        Me.btCapUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCapUp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btCapUp, resources.GetString("btCapUp.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btCapUp, CType(resources.GetObject("btCapUp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btCapUp, resources.GetString("btCapUp.HelpString"))
        Me.btCapUp.ImageList = Me.IconCap
        Me.btCapUp.Name = "btCapUp"
        Me.hpAyuda.SetShowHelp(Me.btCapUp, CType(resources.GetObject("btCapUp.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btCapUp, resources.GetString("btCapUp.ToolTip"))
        Me.btCapUp.UseVisualStyleBackColor = False
        '
        'btElimCapa
        '
        resources.ApplyResources(Me.btElimCapa, "btElimCapa")
        Me.btElimCapa.BackColor = System.Drawing.Color.White
        Me.btElimCapa.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btElimCapa.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btElimCapa, resources.GetString("btElimCapa.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btElimCapa, CType(resources.GetObject("btElimCapa.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btElimCapa, resources.GetString("btElimCapa.HelpString"))
        Me.btElimCapa.ImageList = Me.IconCap
        Me.btElimCapa.Name = "btElimCapa"
        Me.hpAyuda.SetShowHelp(Me.btElimCapa, CType(resources.GetObject("btElimCapa.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btElimCapa, resources.GetString("btElimCapa.ToolTip"))
        Me.btElimCapa.UseVisualStyleBackColor = False
        '
        'ArbolCapas
        '
        resources.ApplyResources(Me.ArbolCapas, "ArbolCapas")
        Me.ArbolCapas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hpAyuda.SetHelpKeyword(Me.ArbolCapas, resources.GetString("ArbolCapas.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.ArbolCapas, CType(resources.GetObject("ArbolCapas.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.ArbolCapas, resources.GetString("ArbolCapas.HelpString"))
        Me.ArbolCapas.HideSelection = False
        Me.ArbolCapas.ImageList = Me.IconCap
        Me.ArbolCapas.Name = "ArbolCapas"
        Me.hpAyuda.SetShowHelp(Me.ArbolCapas, CType(resources.GetObject("ArbolCapas.ShowHelp"), Boolean))
        Me.ArbolCapas.ShowNodeToolTips = True
        Me.ttMensaje.SetToolTip(Me.ArbolCapas, resources.GetString("ArbolCapas.ToolTip"))
        '
        'gbPropVisual
        '
        resources.ApplyResources(Me.gbPropVisual, "gbPropVisual")
        Me.hpAyuda.SetHelpKeyword(Me.gbPropVisual, resources.GetString("gbPropVisual.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.gbPropVisual, CType(resources.GetObject("gbPropVisual.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.gbPropVisual, resources.GetString("gbPropVisual.HelpString"))
        Me.gbPropVisual.Name = "gbPropVisual"
        Me.hpAyuda.SetShowHelp(Me.gbPropVisual, CType(resources.GetObject("gbPropVisual.ShowHelp"), Boolean))
        Me.gbPropVisual.TabStop = False
        Me.ttMensaje.SetToolTip(Me.gbPropVisual, resources.GetString("gbPropVisual.ToolTip"))
        '
        'pgPropVisual
        '
        resources.ApplyResources(Me.pgPropVisual, "pgPropVisual")
        Me.pgPropVisual.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pgPropVisual.CommandsBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pgPropVisual.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pgPropVisual.HelpBackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.pgPropVisual, resources.GetString("pgPropVisual.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pgPropVisual, CType(resources.GetObject("pgPropVisual.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pgPropVisual, resources.GetString("pgPropVisual.HelpString"))
        Me.pgPropVisual.LineColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pgPropVisual.Name = "pgPropVisual"
        Me.hpAyuda.SetShowHelp(Me.pgPropVisual, CType(resources.GetObject("pgPropVisual.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.pgPropVisual, resources.GetString("pgPropVisual.ToolTip"))
        Me.pgPropVisual.ViewBackColor = System.Drawing.Color.White
        '
        'PanCon3
        '
        resources.ApplyResources(Me.PanCon3, "PanCon3")
        Me.PanCon3.Controls.Add(Me.btGuaVarEst)
        Me.PanCon3.Controls.Add(Me.gbEstad)
        Me.PanCon3.Controls.Add(Me.CopDatEst)
        Me.PanCon3.Controls.Add(Me.CopGrafEst)
        Me.hpAyuda.SetHelpKeyword(Me.PanCon3, resources.GetString("PanCon3.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.PanCon3, CType(resources.GetObject("PanCon3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.PanCon3, resources.GetString("PanCon3.HelpString"))
        Me.PanCon3.Name = "PanCon3"
        Me.hpAyuda.SetShowHelp(Me.PanCon3, CType(resources.GetObject("PanCon3.ShowHelp"), Boolean))
        Me.PanCon3.Tag = "Estadistica"
        Me.ttMensaje.SetToolTip(Me.PanCon3, resources.GetString("PanCon3.ToolTip"))
        '
        'btGuaVarEst
        '
        resources.ApplyResources(Me.btGuaVarEst, "btGuaVarEst")
        Me.btGuaVarEst.BackColor = System.Drawing.Color.White
        Me.btGuaVarEst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGuaVarEst.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btGuaVarEst, resources.GetString("btGuaVarEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btGuaVarEst, CType(resources.GetObject("btGuaVarEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btGuaVarEst, resources.GetString("btGuaVarEst.HelpString"))
        Me.btGuaVarEst.ImageList = Me.IconHer
        Me.btGuaVarEst.Name = "btGuaVarEst"
        Me.hpAyuda.SetShowHelp(Me.btGuaVarEst, CType(resources.GetObject("btGuaVarEst.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btGuaVarEst, resources.GetString("btGuaVarEst.ToolTip"))
        Me.btGuaVarEst.UseVisualStyleBackColor = True
        '
        'gbEstad
        '
        resources.ApplyResources(Me.gbEstad, "gbEstad")
        Me.gbEstad.Controls.Add(Me.btRedGraEst)
        Me.gbEstad.Controls.Add(Me.cbTablasDisp2)
        Me.gbEstad.Controls.Add(Me.txMaxEst)
        Me.gbEstad.Controls.Add(Me.txPromEst)
        Me.gbEstad.Controls.Add(Me.lbTabAna)
        Me.gbEstad.Controls.Add(Me.txDesEst)
        Me.gbEstad.Controls.Add(Me.lbPRIN6)
        Me.gbEstad.Controls.Add(Me.lbPRIN5)
        Me.gbEstad.Controls.Add(Me.txMinEst)
        Me.gbEstad.Controls.Add(Me.lbPRIN4)
        Me.gbEstad.Controls.Add(Me.lbPRIN3)
        Me.gbEstad.Controls.Add(Me.cbVarAna)
        Me.gbEstad.Controls.Add(Me.lbVarAna)
        Me.gbEstad.Controls.Add(Me.AutoRango)
        Me.gbEstad.Controls.Add(Me.NumClases)
        Me.gbEstad.Controls.Add(Me.pbGrafEst)
        Me.hpAyuda.SetHelpKeyword(Me.gbEstad, resources.GetString("gbEstad.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.gbEstad, CType(resources.GetObject("gbEstad.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.gbEstad, resources.GetString("gbEstad.HelpString"))
        Me.gbEstad.Name = "gbEstad"
        Me.hpAyuda.SetShowHelp(Me.gbEstad, CType(resources.GetObject("gbEstad.ShowHelp"), Boolean))
        Me.gbEstad.TabStop = False
        Me.ttMensaje.SetToolTip(Me.gbEstad, resources.GetString("gbEstad.ToolTip"))
        '
        'btRedGraEst
        '
        resources.ApplyResources(Me.btRedGraEst, "btRedGraEst")
        Me.btRedGraEst.BackColor = System.Drawing.Color.White
        Me.btRedGraEst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btRedGraEst.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.hpAyuda.SetHelpKeyword(Me.btRedGraEst, resources.GetString("btRedGraEst.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.btRedGraEst, CType(resources.GetObject("btRedGraEst.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.btRedGraEst, resources.GetString("btRedGraEst.HelpString"))
        Me.btRedGraEst.ImageList = Me.IconHer
        Me.btRedGraEst.Name = "btRedGraEst"
        Me.hpAyuda.SetShowHelp(Me.btRedGraEst, CType(resources.GetObject("btRedGraEst.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.btRedGraEst, resources.GetString("btRedGraEst.ToolTip"))
        Me.btRedGraEst.UseVisualStyleBackColor = False
        '
        'cbTablasDisp2
        '
        resources.ApplyResources(Me.cbTablasDisp2, "cbTablasDisp2")
        Me.cbTablasDisp2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.hpAyuda.SetHelpKeyword(Me.cbTablasDisp2, resources.GetString("cbTablasDisp2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cbTablasDisp2, CType(resources.GetObject("cbTablasDisp2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cbTablasDisp2, resources.GetString("cbTablasDisp2.HelpString"))
        Me.cbTablasDisp2.Name = "cbTablasDisp2"
    End Sub

End Class
