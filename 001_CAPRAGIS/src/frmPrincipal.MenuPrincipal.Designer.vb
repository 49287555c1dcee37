Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.tsbAMEAnt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAMEAnt.Name = "tsbAMEAnt"
        resources.ApplyResources(Me.tsbAMESig, "tsbAMESig")
        Me.tsbAMESig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAMESig.Name = "tsbAMESig"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.tslAmeFile, "tslAmeFile")
        Me.tslAmeFile.ForeColor = System.Drawing.SystemColors.Highlight
        Me.tslAmeFile.Name = "tslAmeFile"
        resources.ApplyResources(Me.tscAMEFile, "tscAMEFile")
        Me.tscAMEFile.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tscAMEFile.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscAMEFile.BackColor = System.Drawing.SystemColors.Window
        Me.tscAMEFile.DropDownWidth = 100
        Me.tscAMEFile.ForeColor = System.Drawing.Color.Black
        Me.tscAMEFile.Name = "tscAMEFile"
        Me.tscAMEFile.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        resources.ApplyResources(Me.tslAMEEsc, "tslAMEEsc")
        Me.tslAMEEsc.ForeColor = System.Drawing.SystemColors.Highlight
        Me.tslAMEEsc.Name = "tslAMEEsc"
        resources.ApplyResources(Me.tscAMEEsc, "tscAMEEsc")
        Me.tscAMEEsc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscAMEEsc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscAMEEsc.BackColor = System.Drawing.SystemColors.Window
        Me.tscAMEEsc.Name = "tscAMEEsc"
        resources.ApplyResources(Me.tslAMEInt, "tslAMEInt")
        Me.tslAMEInt.ForeColor = System.Drawing.SystemColors.Highlight
        Me.tslAMEInt.Name = "tslAMEInt"
        resources.ApplyResources(Me.tscAMEInt, "tscAMEInt")
        Me.tscAMEInt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscAMEInt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscAMEInt.BackColor = System.Drawing.SystemColors.Window
        Me.tscAMEInt.DropDownWidth = 10
        Me.tscAMEInt.Name = "tscAMEInt"
        resources.ApplyResources(Me.tslAMEMom, "tslAMEMom")
        Me.tslAMEMom.ForeColor = System.Drawing.SystemColors.Highlight
        Me.tslAMEMom.Name = "tslAMEMom"
        resources.ApplyResources(Me.tscAMEMom, "tscAMEMom")
        Me.tscAMEMom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscAMEMom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscAMEMom.BackColor = System.Drawing.SystemColors.Window
        Me.tscAMEMom.DropDownWidth = 50
        Me.tscAMEMom.Name = "tscAMEMom"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.tsbAMEAct, "tsbAMEAct")
        Me.tsbAMEAct.Name = "tsbAMEAct"
        Me.tsbAMEAct.Tag = "0"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.tsbAMEBaj, "tsbAMEBaj")
        Me.tsbAMEBaj.CheckOnClick = True
        Me.tsbAMEBaj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAMEBaj.Name = "tsbAMEBaj"
        resources.ApplyResources(Me.tsbAMEMed, "tsbAMEMed")
        Me.tsbAMEMed.CheckOnClick = True
        Me.tsbAMEMed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAMEMed.Name = "tsbAMEMed"
        resources.ApplyResources(Me.tsbAMEAlt, "tsbAMEAlt")
        Me.tsbAMEAlt.CheckOnClick = True
        Me.tsbAMEAlt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAMEAlt.Name = "tsbAMEAlt"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.tstAMEPaso, "tstAMEPaso")
        Me.tstAMEPaso.Name = "tstAMEPaso"
        resources.ApplyResources(Me.tsbAMElin, "tsbAMElin")
        Me.tsbAMElin.CheckOnClick = True
        Me.tsbAMElin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAMElin.Name = "tsbAMElin"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.tslAMEPal, "tslAMEPal")
        Me.tslAMEPal.ForeColor = System.Drawing.SystemColors.Highlight
        Me.tslAMEPal.Name = "tslAMEPal"
        resources.ApplyResources(Me.tscAMEPal, "tscAMEPal")
        Me.tscAMEPal.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscAMEPal.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscAMEPal.BackColor = System.Drawing.SystemColors.Window
        Me.tscAMEPal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscAMEPal.DropDownWidth = 40
        Me.tscAMEPal.Items.AddRange(New Object() {resources.GetString("tscAMEPal.Items"), resources.GetString("tscAMEPal.Items1"), resources.GetString("tscAMEPal.Items2")})
        Me.tscAMEPal.Name = "tscAMEPal"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.tsbExpEsc, "tsbExpEsc")
        Me.tsbExpEsc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExpEsc.Name = "tsbExpEsc"
        resources.ApplyResources(Me.tsbAMEEdit, "tsbAMEEdit")
        Me.tsbAMEEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAMEEdit.Name = "tsbAMEEdit"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.tsbAMEProp, "tsbAMEProp")
        Me.tsbAMEProp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAMEProp.Name = "tsbAMEProp"
        resources.ApplyResources(Me.tsAyuda, "tsAyuda")
        Me.tsAyuda.AllowItemReorder = True
        Me.tsAyuda.BackColor = System.Drawing.Color.Transparent
        Me.hpAyuda.SetHelpKeyword(Me.tsAyuda, resources.GetString("tsAyuda.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.tsAyuda, CType(resources.GetObject("tsAyuda.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.tsAyuda, resources.GetString("tsAyuda.HelpString"))
        Me.tsAyuda.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbActual, Me.ToolStripSeparator8, Me.tsbAyuda})
        Me.tsAyuda.Name = "tsAyuda"
        Me.hpAyuda.SetShowHelp(Me.tsAyuda, CType(resources.GetObject("tsAyuda.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.tsAyuda, resources.GetString("tsAyuda.ToolTip"))
        resources.ApplyResources(Me.tsbActual, "tsbActual")
        Me.tsbActual.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbActual.Name = "tsbActual"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.tsbAyuda, "tsbAyuda")
        Me.tsbAyuda.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAyuda.Name = "tsbAyuda"
        resources.ApplyResources(Me.EstadoCordY, "EstadoCordY")
        resources.ApplyResources(Me.sbESTADO, "sbESTADO")
        Me.hpAyuda.SetHelpKeyword(Me.sbESTADO, resources.GetString("sbESTADO.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.sbESTADO, CType(resources.GetObject("sbESTADO.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.sbESTADO, resources.GetString("sbESTADO.HelpString"))
        Me.sbESTADO.Name = "sbESTADO"
        Me.sbESTADO.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.EstadoMensaje, Me.Monitor, Me.EstadoProgreso, Me.EstadoCordX, Me.EstadoCordY})
        Me.hpAyuda.SetShowHelp(Me.sbESTADO, CType(resources.GetObject("sbESTADO.ShowHelp"), Boolean))
        Me.sbESTADO.ShowPanels = True
        Me.ttMensaje.SetToolTip(Me.sbESTADO, resources.GetString("sbESTADO.ToolTip"))
        resources.ApplyResources(Me.EstadoMensaje, "EstadoMensaje")
        Me.EstadoMensaje.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.EstadoMensaje.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        resources.ApplyResources(Me.Monitor, "Monitor")
        resources.ApplyResources(Me.EstadoProgreso, "EstadoProgreso")
        resources.ApplyResources(Me.EstadoCordX, "EstadoCordX")
        resources.ApplyResources(Me.cmsMenuCols, "cmsMenuCols")
        Me.hpAyuda.SetHelpKeyword(Me.cmsMenuCols, resources.GetString("cmsMenuCols.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cmsMenuCols, CType(resources.GetObject("cmsMenuCols.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cmsMenuCols, resources.GetString("cmsMenuCols.HelpString"))
        Me.cmsMenuCols.Name = "cmsMenuComandos"
        Me.hpAyuda.SetShowHelp(Me.cmsMenuCols, CType(resources.GetObject("cmsMenuCols.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cmsMenuCols, resources.GetString("cmsMenuCols.ToolTip"))
        resources.ApplyResources(Me.cmsEfectosSitio, "cmsEfectosSitio")
        Me.hpAyuda.SetHelpKeyword(Me.cmsEfectosSitio, resources.GetString("cmsEfectosSitio.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cmsEfectosSitio, CType(resources.GetObject("cmsEfectosSitio.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cmsEfectosSitio, resources.GetString("cmsEfectosSitio.HelpString"))
        Me.cmsEfectosSitio.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAdicionar, Me.tsmiEliminar, Me.tsmiSep1, Me.tsmiEliminarTodos})
        Me.cmsEfectosSitio.Name = "cmsMenuComandos"
        Me.hpAyuda.SetShowHelp(Me.cmsEfectosSitio, CType(resources.GetObject("cmsEfectosSitio.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cmsEfectosSitio, resources.GetString("cmsEfectosSitio.ToolTip"))
        resources.ApplyResources(Me.tsmiAdicionar, "tsmiAdicionar")
        Me.tsmiAdicionar.Name = "tsmiAdicionar"
        resources.ApplyResources(Me.tsmiEliminar, "tsmiEliminar")
        Me.tsmiEliminar.Name = "tsmiEliminar"
        resources.ApplyResources(Me.tsmiSep1, "tsmiSep1")
        Me.tsmiSep1.Name = "tsmiSep1"
        resources.ApplyResources(Me.tsmiEliminarTodos, "tsmiEliminarTodos")
        Me.tsmiEliminarTodos.Name = "tsmiEliminarTodos"
        resources.ApplyResources(Me.pbProgreso, "pbProgreso")
        Me.hpAyuda.SetHelpKeyword(Me.pbProgreso, resources.GetString("pbProgreso.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pbProgreso, CType(resources.GetObject("pbProgreso.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pbProgreso, resources.GetString("pbProgreso.HelpString"))
        Me.pbProgreso.Name = "pbProgreso"
        Me.hpAyuda.SetShowHelp(Me.pbProgreso, CType(resources.GetObject("pbProgreso.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.pbProgreso, resources.GetString("pbProgreso.ToolTip"))
        resources.ApplyResources(Me.cmsMenuGuar, "cmsMenuGuar")
        Me.hpAyuda.SetHelpKeyword(Me.cmsMenuGuar, resources.GetString("cmsMenuGuar.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cmsMenuGuar, CType(resources.GetObject("cmsMenuGuar.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cmsMenuGuar, resources.GetString("cmsMenuGuar.HelpString"))
        Me.cmsMenuGuar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSoloTabla, Me.tsmSoloShape})
        Me.cmsMenuGuar.Name = "cmsMenuComandos"
        Me.hpAyuda.SetShowHelp(Me.cmsMenuGuar, CType(resources.GetObject("cmsMenuGuar.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cmsMenuGuar, resources.GetString("cmsMenuGuar.ToolTip"))
        resources.ApplyResources(Me.tsmSoloTabla, "tsmSoloTabla")
        Me.tsmSoloTabla.Name = "tsmSoloTabla"
        resources.ApplyResources(Me.tsmSoloShape, "tsmSoloShape")
        Me.tsmSoloShape.Name = "tsmSoloShape"
        resources.ApplyResources(Me.cmsSHPRecor, "cmsSHPRecor")
        Me.hpAyuda.SetHelpKeyword(Me.cmsSHPRecor, resources.GetString("cmsSHPRecor.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.cmsSHPRecor, CType(resources.GetObject("cmsSHPRecor.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.cmsSHPRecor, resources.GetString("cmsSHPRecor.HelpString"))
        Me.cmsSHPRecor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem4})
        Me.cmsSHPRecor.Name = "cmsMenuComandos"
        Me.hpAyuda.SetShowHelp(Me.cmsSHPRecor, CType(resources.GetObject("cmsSHPRecor.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me.cmsSHPRecor, resources.GetString("cmsSHPRecor.ToolTip"))
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ofdOpenFile.AutoUpgradeEnabled = False
        resources.ApplyResources(Me.ofdOpenFile, "ofdOpenFile")
        resources.ApplyResources(Me.sfdSaveFile, "sfdSaveFile")
        Me.ilApliExtra.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        resources.ApplyResources(Me.ilApliExtra, "ilApliExtra")
        Me.ilApliExtra.TransparentColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.fbdBuscaDirs, "fbdBuscaDirs")
        Me.MenuPrinc.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuArchivo, Me.mnuProy, Me.mnuEdicion, Me.mnuHerramientas, Me.mnuAyuda})
        resources.ApplyResources(Me.MenuPrinc, "MenuPrinc")
        resources.ApplyResources(Me.mnuArchivo, "mnuArchivo")
        Me.mnuArchivo.Index = 0
        Me.mnuArchivo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbrirFile, Me.mnuSep1, Me.mnuEXPVisActual, Me.mnuEXPAme, Me.MenuItem3, Me.mnuEXPDatActual, Me.mnuEXPShaActual, Me.MenuItem10, Me.mnuProyEjem, Me.mnuSep2, Me.mnuEXPPro2zip, Me.mnuEXPPro2Dir, Me.MenuItem11, Me.mnuConfImp, Me.mnuImpVis, Me.MenuItem6, Me.MenuItem1, Me.mnuSep3, Me.mnuSalir})
        resources.ApplyResources(Me.mnuAbrirFile, "mnuAbrirFile")
        Me.mnuAbrirFile.Index = 0
        Me.mnuAbrirFile.OwnerDraw = True
        resources.ApplyResources(Me.mnuSep1, "mnuSep1")
        Me.mnuSep1.Index = 1
        Me.mnuSep1.OwnerDraw = True
        resources.ApplyResources(Me.mnuEXPVisActual, "mnuEXPVisActual")
        Me.mnuEXPVisActual.Index = 2
        Me.mnuEXPVisActual.OwnerDraw = True
        resources.ApplyResources(Me.mnuEXPAme, "mnuEXPAme")
        Me.mnuEXPAme.Index = 3
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        Me.MenuItem3.Index = 4
        resources.ApplyResources(Me.mnuEXPDatActual, "mnuEXPDatActual")
        Me.mnuEXPDatActual.Index = 5
        Me.mnuEXPDatActual.OwnerDraw = True
        resources.ApplyResources(Me.mnuEXPShaActual, "mnuEXPShaActual")
        Me.mnuEXPShaActual.Index = 6
        resources.ApplyResources(Me.MenuItem10, "MenuItem10")
        Me.MenuItem10.Index = 7
        resources.ApplyResources(Me.mnuProyEjem, "mnuProyEjem")
        Me.mnuProyEjem.Index = 8
        resources.ApplyResources(Me.mnuSep2, "mnuSep2")
        Me.mnuSep2.Index = 9
        Me.mnuSep2.OwnerDraw = True
        resources.ApplyResources(Me.mnuEXPPro2zip, "mnuEXPPro2zip")
        Me.mnuEXPPro2zip.Index = 10
        Me.mnuEXPPro2zip.OwnerDraw = True
        resources.ApplyResources(Me.mnuEXPPro2Dir, "mnuEXPPro2Dir")
        Me.mnuEXPPro2Dir.Index = 11
        resources.ApplyResources(Me.MenuItem11, "MenuItem11")
        Me.MenuItem11.Index = 12
        resources.ApplyResources(Me.mnuConfImp, "mnuConfImp")
        Me.mnuConfImp.Index = 13
        Me.mnuConfImp.OwnerDraw = True
        resources.ApplyResources(Me.mnuImpVis, "mnuImpVis")
        Me.mnuImpVis.Index = 14
        Me.mnuImpVis.OwnerDraw = True
        resources.ApplyResources(Me.MenuItem6, "MenuItem6")
        Me.MenuItem6.Index = 15
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        Me.MenuItem1.Index = 16
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIdio1, Me.mnuIdio2, Me.mnuIdio3})
        Me.MenuItem1.OwnerDraw = True
        Me.mnuIdio1.Checked = True
        resources.ApplyResources(Me.mnuIdio1, "mnuIdio1")
        Me.mnuIdio1.Index = 0
        Me.mnuIdio1.OwnerDraw = True
        resources.ApplyResources(Me.mnuIdio2, "mnuIdio2")
        Me.mnuIdio2.Index = 1
        Me.mnuIdio2.OwnerDraw = True
        resources.ApplyResources(Me.mnuIdio3, "mnuIdio3")
        Me.mnuIdio3.Index = 2
        Me.mnuIdio3.OwnerDraw = True
        resources.ApplyResources(Me.mnuSep3, "mnuSep3")
        Me.mnuSep3.Index = 17
        Me.mnuSep3.OwnerDraw = True
        resources.ApplyResources(Me.mnuSalir, "mnuSalir")
        Me.mnuSalir.Index = 18
        Me.mnuSalir.OwnerDraw = True
        resources.ApplyResources(Me.mnuProy, "mnuProy")
        Me.mnuProy.Index = 1
        Me.mnuProy.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNueProy, Me.mnuSep4, Me.mnuAbrProy, Me.mnuSep5, Me.mnuGuarProy, Me.mnuGuarComo, Me.mnuSep6, Me.mnuProyCONF, Me.mnuSep7, Me.mnuProyDES, Me.mnuProyWIZ, Me.mnuSep8, Me.mnuProyCAL})
        resources.ApplyResources(Me.mnuNueProy, "mnuNueProy")
        Me.mnuNueProy.Index = 0
        Me.mnuNueProy.OwnerDraw = True
        resources.ApplyResources(Me.mnuSep4, "mnuSep4")
        Me.mnuSep4.Index = 1
        Me.mnuSep4.OwnerDraw = True
        resources.ApplyResources(Me.mnuAbrProy, "mnuAbrProy")
        Me.mnuAbrProy.Index = 2
        resources.ApplyResources(Me.mnuSep5, "mnuSep5")
        Me.mnuSep5.Index = 3
        resources.ApplyResources(Me.mnuGuarProy, "mnuGuarProy")
        Me.mnuGuarProy.Index = 4
        Me.mnuGuarProy.OwnerDraw = True
        resources.ApplyResources(Me.mnuGuarComo, "mnuGuarComo")
        Me.mnuGuarComo.Index = 5
        Me.mnuGuarComo.OwnerDraw = True
        resources.ApplyResources(Me.mnuSep6, "mnuSep6")
        Me.mnuSep6.Index = 6
        Me.mnuSep6.OwnerDraw = True
        resources.ApplyResources(Me.mnuProyCONF, "mnuProyCONF")
        Me.mnuProyCONF.Index = 7
        resources.ApplyResources(Me.mnuSep7, "mnuSep7")
        Me.mnuSep7.Index = 8
        resources.ApplyResources(Me.mnuProyDES, "mnuProyDES")
        Me.mnuProyDES.Index = 9
        resources.ApplyResources(Me.mnuProyWIZ, "mnuProyWIZ")
        Me.mnuProyWIZ.Index = 10
        resources.ApplyResources(Me.mnuSep8, "mnuSep8")
        Me.mnuSep8.Index = 11
        resources.ApplyResources(Me.mnuProyCAL, "mnuProyCAL")
        Me.mnuProyCAL.Index = 12
        resources.ApplyResources(Me.mnuEdicion, "mnuEdicion")
        Me.mnuEdicion.Index = 2
        Me.mnuEdicion.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDes, Me.mnuRea, Me.mnuSep9, Me.mnuRedibujar, Me.MenuItem2, Me.mnuMas, Me.mnuMen, Me.mnuDin, Me.mnuVen, Me.mnuExt, Me.mnuSep10, Me.mnuMovVent, Me.mnuSep11, Me.mnuCop, Me.mnuCopIma})
        resources.ApplyResources(Me.mnuDes, "mnuDes")
        Me.mnuDes.Index = 0
        Me.mnuDes.OwnerDraw = True
        resources.ApplyResources(Me.mnuRea, "mnuRea")
        Me.mnuRea.Index = 1
        Me.mnuRea.OwnerDraw = True
        resources.ApplyResources(Me.mnuSep9, "mnuSep9")
        Me.mnuSep9.Index = 2
        Me.mnuSep9.OwnerDraw = True
        resources.ApplyResources(Me.mnuRedibujar, "mnuRedibujar")
        Me.mnuRedibujar.Index = 3
        Me.mnuRedibujar.OwnerDraw = True
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        Me.MenuItem2.Index = 4
        resources.ApplyResources(Me.mnuMas, "mnuMas")
        Me.mnuMas.Index = 5
        Me.mnuMas.OwnerDraw = True
        resources.ApplyResources(Me.mnuMen, "mnuMen")
        Me.mnuMen.Index = 6
        Me.mnuMen.OwnerDraw = True
        resources.ApplyResources(Me.mnuDin, "mnuDin")
        Me.mnuDin.Index = 7
        Me.mnuDin.OwnerDraw = True
        resources.ApplyResources(Me.mnuVen, "mnuVen")
        Me.mnuVen.Index = 8
        Me.mnuVen.OwnerDraw = True
        resources.ApplyResources(Me.mnuExt, "mnuExt")
        Me.mnuExt.Index = 9
        Me.mnuExt.OwnerDraw = True
        resources.ApplyResources(Me.mnuSep10, "mnuSep10")
        Me.mnuSep10.Index = 10
        resources.ApplyResources(Me.mnuMovVent, "mnuMovVent")
        Me.mnuMovVent.Index = 11
        Me.mnuMovVent.OwnerDraw = True
        resources.ApplyResources(Me.mnuSep11, "mnuSep11")
        Me.mnuSep11.Index = 12
        resources.ApplyResources(Me.mnuCop, "mnuCop")
        Me.mnuCop.Index = 13
        Me.mnuCop.OwnerDraw = True
        resources.ApplyResources(Me.mnuCopIma, "mnuCopIma")
        Me.mnuCopIma.Index = 14
        Me.mnuCopIma.OwnerDraw = True
        resources.ApplyResources(Me.mnuHerramientas, "mnuHerramientas")
        Me.mnuHerramientas.Index = 3
        Me.mnuHerramientas.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuVerAsisCalc, Me.mnuMagHer, Me.mnuVerGrilla, Me.mnuVerExpDat, Me.mnuSep12, Me.miApliAme, Me.miApliVul, Me.miApliRie, Me.MenuItem14, Me.miApliOtros, Me.MenuItem13, Me.miHipLink})
        resources.ApplyResources(Me.mnuVerAsisCalc, "mnuVerAsisCalc")
        Me.mnuVerAsisCalc.Index = 0
        Me.mnuVerAsisCalc.OwnerDraw = True
        Me.mnuVerAsisCalc.RadioCheck = True
        resources.ApplyResources(Me.mnuMagHer, "mnuMagHer")
        Me.mnuMagHer.Index = 1
        Me.mnuMagHer.OwnerDraw = True
        Me.mnuMagHer.RadioCheck = True
        resources.ApplyResources(Me.mnuVerGrilla, "mnuVerGrilla")
        Me.mnuVerGrilla.Index = 2
        Me.mnuVerGrilla.OwnerDraw = True
        Me.mnuVerGrilla.RadioCheck = True
        resources.ApplyResources(Me.mnuVerExpDat, "mnuVerExpDat")
        Me.mnuVerExpDat.Index = 3
        Me.mnuVerExpDat.OwnerDraw = True
        Me.mnuVerExpDat.RadioCheck = True
        resources.ApplyResources(Me.mnuSep12, "mnuSep12")
        Me.mnuSep12.Index = 4
        resources.ApplyResources(Me.miApliAme, "miApliAme")
        Me.miApliAme.Index = 5
        Me.miApliAme.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miElimTodAme, Me.miAdiAme, Me.MenuItem4})
        resources.ApplyResources(Me.miElimTodAme, "miElimTodAme")
        Me.miElimTodAme.Index = 0
        resources.ApplyResources(Me.miAdiAme, "miAdiAme")
        Me.miAdiAme.Index = 1
        resources.ApplyResources(Me.MenuItem4, "MenuItem4")
        Me.MenuItem4.Index = 2
        resources.ApplyResources(Me.miApliVul, "miApliVul")
        Me.miApliVul.Index = 6
        Me.miApliVul.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miElimTodVul, Me.miAdiVul, Me.MenuItem19})
        resources.ApplyResources(Me.miElimTodVul, "miElimTodVul")
        Me.miElimTodVul.Index = 0
        resources.ApplyResources(Me.miAdiVul, "miAdiVul")
        Me.miAdiVul.Index = 1
        resources.ApplyResources(Me.MenuItem19, "MenuItem19")
        Me.MenuItem19.Index = 2
        resources.ApplyResources(Me.miApliRie, "miApliRie")
        Me.miApliRie.Index = 7
        Me.miApliRie.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miElimTodRie, Me.miAdiRie, Me.MenuItem20})
        resources.ApplyResources(Me.miElimTodRie, "miElimTodRie")
        Me.miElimTodRie.Index = 0
        resources.ApplyResources(Me.miAdiRie, "miAdiRie")
        Me.miAdiRie.Index = 1
        resources.ApplyResources(Me.MenuItem20, "MenuItem20")
        Me.MenuItem20.Index = 2
        resources.ApplyResources(Me.MenuItem14, "MenuItem14")
        Me.MenuItem14.Index = 8
        resources.ApplyResources(Me.miApliOtros, "miApliOtros")
        Me.miApliOtros.Index = 9
        Me.miApliOtros.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miElimTodApli, Me.miAdiApli, Me.MenuItem5})
        resources.ApplyResources(Me.miElimTodApli, "miElimTodApli")
        Me.miElimTodApli.Index = 0
        resources.ApplyResources(Me.miAdiApli, "miAdiApli")
        Me.miAdiApli.Index = 1
        resources.ApplyResources(Me.MenuItem5, "MenuItem5")
        Me.MenuItem5.Index = 2
        resources.ApplyResources(Me.MenuItem13, "MenuItem13")
        Me.MenuItem13.Index = 10
        resources.ApplyResources(Me.miHipLink, "miHipLink")
        Me.miHipLink.Index = 11
        Me.miHipLink.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miElimTodHip, Me.miAdiHiper, Me.MenuItem8})
        resources.ApplyResources(Me.miElimTodHip, "miElimTodHip")
        Me.miElimTodHip.Index = 0
        resources.ApplyResources(Me.miAdiHiper, "miAdiHiper")
        Me.miAdiHiper.Index = 1
        resources.ApplyResources(Me.MenuItem8, "MenuItem8")
        Me.MenuItem8.Index = 2
        resources.ApplyResources(Me.mnuAyuda, "mnuAyuda")
        Me.mnuAyuda.Index = 4
        Me.mnuAyuda.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContAyuda, Me.MenuItem12, Me.mnuRegistrarCOMs, Me.mnuTutor, Me.MenuItem7, Me.mnuGenError, Me.mnuSep13, Me.mnuBusACT, Me.mnuSep15, Me.mnuAcercaDe})
        resources.ApplyResources(Me.mnuContAyuda, "mnuContAyuda")
        Me.mnuContAyuda.Index = 0
        Me.mnuContAyuda.OwnerDraw = True
        resources.ApplyResources(Me.MenuItem12, "MenuItem12")
        Me.MenuItem12.Index = 1
        resources.ApplyResources(Me.mnuRegistrarCOMs, "mnuRegistrarCOMs")
        Me.mnuRegistrarCOMs.Index = 2
        resources.ApplyResources(Me.mnuTutor, "mnuTutor")
        Me.mnuTutor.Index = 3
        resources.ApplyResources(Me.MenuItem7, "MenuItem7")
        Me.MenuItem7.Index = 4
        resources.ApplyResources(Me.mnuGenError, "mnuGenError")
        Me.mnuGenError.Index = 5
        resources.ApplyResources(Me.mnuSep13, "mnuSep13")
        Me.mnuSep13.Index = 6
        Me.mnuSep13.OwnerDraw = True
        resources.ApplyResources(Me.mnuBusACT, "mnuBusACT")
        Me.mnuBusACT.Index = 7
        resources.ApplyResources(Me.mnuSep15, "mnuSep15")
        Me.mnuSep15.Index = 8
        resources.ApplyResources(Me.mnuAcercaDe, "mnuAcercaDe")
        Me.mnuAcercaDe.Index = 9
        Me.mnuAcercaDe.OwnerDraw = True
        resources.ApplyResources(Me.hpAyuda, "hpAyuda")
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pbProgreso)
        Me.Controls.Add(Me.tscContFONDO)
        Me.Controls.Add(Me.sbESTADO)
        Me.hpAyuda.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Menu = Me.MenuPrinc
        Me.Name = "frmPrincipal"
        Me.hpAyuda.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ttMensaje.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tscContFONDO.ContentPanel.ResumeLayout(False)
        Me.tscContFONDO.TopToolStripPanel.ResumeLayout(False)
        Me.tscContFONDO.TopToolStripPanel.PerformLayout()
        Me.tscContFONDO.ResumeLayout(False)
        Me.tscContFONDO.PerformLayout()
        Me.pnAsisCALC.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.pbPosActual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDesPaso.ResumeLayout(False)
        Me.pnExpDat.ResumeLayout(False)
        Me.pnGridDat.ResumeLayout(False)
        CType(Me.ControlWIN3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDatos.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnGruHer.ResumeLayout(False)
        CType(Me.PicTmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanCon1.ResumeLayout(False)
        Me.PanCon3.ResumeLayout(False)
        Me.gbEstad.ResumeLayout(False)
        Me.gbEstad.PerformLayout()
        CType(Me.NumClases, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGrafEst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanCon2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GruPar.ResumeLayout(False)
        Me.GruPar.PerformLayout()
        CType(Me.pbVisAerea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcFondHerr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanCon0.ResumeLayout(False)
        Me.gbParCalc.ResumeLayout(False)
        Me.gbProyDisp.ResumeLayout(False)
        Me.PanCon4.ResumeLayout(False)
        Me.gbGrafAme.ResumeLayout(False)
        Me.gbGrafAme.PerformLayout()
        CType(Me.pbGrafEspectro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempCopy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsArchivo.ResumeLayout(False)
        Me.tsArchivo.PerformLayout()
        Me.tsVisualizacion.ResumeLayout(False)
        Me.tsVisualizacion.PerformLayout()
        Me.tsGoogleMaps.ResumeLayout(False)
        Me.tsGoogleMaps.PerformLayout()
        Me.tsHerramientas.ResumeLayout(False)
        Me.tsHerramientas.PerformLayout()
        Me.tsVisualAME.ResumeLayout(False)
        Me.tsVisualAME.PerformLayout()
        Me.tsAyuda.ResumeLayout(False)
        Me.tsAyuda.PerformLayout()
        CType(Me.EstadoCordY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EstadoMensaje, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Monitor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EstadoProgreso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EstadoCordX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsEfectosSitio.ResumeLayout(False)
        Me.cmsMenuGuar.ResumeLayout(False)
        Me.cmsSHPRecor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
