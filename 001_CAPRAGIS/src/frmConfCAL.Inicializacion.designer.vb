Partial Class frmConfCAL
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfCAL))
        Me.Iconos = New System.Windows.Forms.ImageList(Me.components)
        Me.lbMensaje = New System.Windows.Forms.Label()
        Me.pArbolNod = New System.Windows.Forms.Panel()
        Me.tvETAPA = New System.Windows.Forms.TreeView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnPaso1 = New System.Windows.Forms.Panel()
        Me.gbEfecSit = New System.Windows.Forms.GroupBox()
        Me.btEliminar = New System.Windows.Forms.Button()
        Me.btRemFile = New System.Windows.Forms.Button()
        Me.btAddFile = New System.Windows.Forms.Button()
        Me.lbEfecFiles = New System.Windows.Forms.ListBox()
        Me.gbTipoAnal = New System.Windows.Forms.GroupBox()
        Me.rbTipoAnal2 = New System.Windows.Forms.RadioButton()
        Me.rbTipoAnal1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbRepSegEsc = New System.Windows.Forms.CheckBox()
        Me.cbRepSegPredio = New System.Windows.Forms.CheckBox()
        Me.btElimRecor = New System.Windows.Forms.Button()
        Me.tbSHPRecor = New System.Windows.Forms.TextBox()
        Me.btBuscRecor = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.clbInfraestructura = New System.Windows.Forms.CheckedListBox()
        Me.gbProbal = New System.Windows.Forms.GroupBox()
        Me.btExpFunVun1 = New System.Windows.Forms.Button()
        Me.bVulner = New System.Windows.Forms.Button()
        Me.dgTempor = New System.Windows.Forms.DataGrid()
        Me.btDelTemp = New System.Windows.Forms.Button()
        Me.btTemp = New System.Windows.Forms.Button()
        Me.gbDeterm = New System.Windows.Forms.GroupBox()
        Me.btExpFunVun2 = New System.Windows.Forms.Button()
        Me.tbFileVul = New System.Windows.Forms.TextBox()
        Me.bFileAme = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbEscenario = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbAmeDeter = New System.Windows.Forms.ComboBox()
        Me.pnPaso2 = New System.Windows.Forms.Panel()
        Me.btResLog = New System.Windows.Forms.Button()
        Me.btVerLog = New System.Windows.Forms.Button()
        Me.pbProgreso2 = New System.Windows.Forms.ProgressBar()
        Me.pbProgreso1 = New System.Windows.Forms.ProgressBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btReiniciar = New System.Windows.Forms.Button()
        Me.rtbProyPros = New System.Windows.Forms.RichTextBox()
        Me.btCAPPAUSE = New System.Windows.Forms.Button()
        Me.btCAPSTOP = New System.Windows.Forms.Button()
        Me.btCAPPLAY = New System.Windows.Forms.Button()
        Me.gbProTot = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbFecIni = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbTieTot = New System.Windows.Forms.Label()
        Me.lbTieAct = New System.Windows.Forms.Label()
        Me.pnPaso3 = New System.Windows.Forms.Panel()
        Me.btDesCal = New System.Windows.Forms.Button()
        Me.btRecFrec = New System.Windows.Forms.Button()
        Me.cbDatAnal = New System.Windows.Forms.ComboBox()
        Me.btGrafPML = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tbDesSt = New System.Windows.Forms.TextBox()
        Me.tbProm = New System.Windows.Forms.TextBox()
        Me.tbMin = New System.Windows.Forms.TextBox()
        Me.tbMax = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btExten = New System.Windows.Forms.Button()
        Me.gbComVisual = New System.Windows.Forms.GroupBox()
        Me.cbValProm = New System.Windows.Forms.ComboBox()
        Me.btCent = New System.Windows.Forms.Button()
        Me.btRegen = New System.Windows.Forms.Button()
        Me.gbFigura = New System.Windows.Forms.GroupBox()
        Me.btGuaIma = New System.Windows.Forms.Button()
        Me.btRedGraf = New System.Windows.Forms.Button()
        Me.nudNumClases = New System.Windows.Forms.NumericUpDown()
        Me.cbAutoRango = New System.Windows.Forms.CheckBox()
        Me.btCopGrafEst = New System.Windows.Forms.Button()
        Me.btCopDatEst = New System.Windows.Forms.Button()
        Me.pbGrafEst = New System.Windows.Forms.PictureBox()
        Me.cbArcResul = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnPaso4 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lbArcAdi = New System.Windows.Forms.ListBox()
        Me.btBusdbfVin = New System.Windows.Forms.Button()
        Me.gbAgruObj = New System.Windows.Forms.GroupBox()
        Me.btElimAgrup = New System.Windows.Forms.Button()
        Me.btCalShape2 = New System.Windows.Forms.Button()
        Me.lbComAgrup = New System.Windows.Forms.ListBox()
        Me.tbShpAgrup = New System.Windows.Forms.TextBox()
        Me.btBusdbfPlus = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btAplicarFun2 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.tbComando = New System.Windows.Forms.TextBox()
        Me.btEliVinc = New System.Windows.Forms.Button()
        Me.btCalShape1 = New System.Windows.Forms.Button()
        Me.btAgrVinc = New System.Windows.Forms.Button()
        Me.btAplicarFun1 = New System.Windows.Forms.Button()
        Me.lbRelTablas = New System.Windows.Forms.ListBox()
        Me.cbShapeDest = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.pnPaso5 = New System.Windows.Forms.Panel()
        Me.rbPanCon2 = New System.Windows.Forms.RadioButton()
        Me.ilExpLabel = New System.Windows.Forms.ImageList(Me.components)
        Me.rbPanCon1 = New System.Windows.Forms.RadioButton()
        Me.pnExpAme = New System.Windows.Forms.Panel()
        Me.gbExpAme = New System.Windows.Forms.GroupBox()
        Me.btIniExpor = New System.Windows.Forms.Button()
        Me.cbUseGra2 = New System.Windows.Forms.CheckBox()
        Me.gbRetornos = New System.Windows.Forms.GroupBox()
        Me.btAgregar = New System.Windows.Forms.Button()
        Me.IconHer = New System.Windows.Forms.ImageList(Me.components)
        Me.tbNewRet = New System.Windows.Forms.TextBox()
        Me.btTodos2 = New System.Windows.Forms.Button()
        Me.btInvertir2 = New System.Windows.Forms.Button()
        Me.clbPer = New System.Windows.Forms.CheckedListBox()
        Me.cbForExpor = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbInten = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.udPuntos = New System.Windows.Forms.DomainUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tbDelY2 = New System.Windows.Forms.TextBox()
        Me.lbGrillaY2 = New System.Windows.Forms.Label()
        Me.lbGrillaX2 = New System.Windows.Forms.Label()
        Me.tbDelX2 = New System.Windows.Forms.TextBox()
        Me.gbExpEsc = New System.Windows.Forms.GroupBox()
        Me.btIniExpESC = New System.Windows.Forms.Button()
        Me.tbDelY3 = New System.Windows.Forms.TextBox()
        Me.tbDelX3 = New System.Windows.Forms.TextBox()
        Me.lbGrillaX3 = New System.Windows.Forms.Label()
        Me.cbUseGra3 = New System.Windows.Forms.CheckBox()
        Me.lbGrillaY3 = New System.Windows.Forms.Label()
        Me.lbEscAMEs = New System.Windows.Forms.ListBox()
        Me.lbEscMomAMEs = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lbEscIntAMEs = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.rbNomEsc = New System.Windows.Forms.RadioButton()
        Me.ilImaEsc = New System.Windows.Forms.ImageList(Me.components)
        Me.cbAmeDisp = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.pnExpShape = New System.Windows.Forms.Panel()
        Me.gbSHPRaster = New System.Windows.Forms.GroupBox()
        Me.tbDelY1 = New System.Windows.Forms.TextBox()
        Me.tbDelX1 = New System.Windows.Forms.TextBox()
        Me.btIniSHP2GRD = New System.Windows.Forms.Button()
        Me.lbGrillaX1 = New System.Windows.Forms.Label()
        Me.cbUseGra1 = New System.Windows.Forms.CheckBox()
        Me.lbGrillaY1 = New System.Windows.Forms.Label()
        Me.cbSHP2GRD = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.gbAmenazas = New System.Windows.Forms.GroupBox()
        Me.btTodos1 = New System.Windows.Forms.Button()
        Me.btInvertir1 = New System.Windows.Forms.Button()
        Me.clbCamposGRD = New System.Windows.Forms.CheckedListBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pfdVulner = New System.Windows.Forms.OpenFileDialog()
        Me.TtMensaje = New System.Windows.Forms.ToolTip(Me.components)
        Me.btAnterior = New System.Windows.Forms.Button()
        Me.btSiguiente = New System.Windows.Forms.Button()
        Me.btCancelar = New System.Windows.Forms.Button()
        Me.tmCronACT = New System.Windows.Forms.Timer(Me.components)
        Me.tmFinCal = New System.Windows.Forms.Timer(Me.components)
        Me.sfdImagen = New System.Windows.Forms.SaveFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.fbdBuscaDestino = New System.Windows.Forms.FolderBrowserDialog()
        Me.hpAyuda = New System.Windows.Forms.HelpProvider()
        Me.btFindPath = New System.Windows.Forms.Button()
        Me.pArbolNod.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnPaso1.SuspendLayout()
        Me.gbEfecSit.SuspendLayout()
        Me.gbTipoAnal.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbProbal.SuspendLayout()
        CType(Me.dgTempor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDeterm.SuspendLayout()
        Me.pnPaso2.SuspendLayout()
        Me.gbProTot.SuspendLayout()
        Me.pnPaso3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbComVisual.SuspendLayout()
        Me.gbFigura.SuspendLayout()
        CType(Me.nudNumClases, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbGrafEst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnPaso4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.gbAgruObj.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnPaso5.SuspendLayout()
        Me.pnExpAme.SuspendLayout()
        Me.gbExpAme.SuspendLayout()
        Me.gbRetornos.SuspendLayout()
        Me.gbExpEsc.SuspendLayout()
        Me.pnExpShape.SuspendLayout()
        Me.gbSHPRaster.SuspendLayout()
        Me.gbAmenazas.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Iconos
        '
        Me.Iconos.ImageStream = CType(resources.GetObject("Iconos.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Iconos.TransparentColor = System.Drawing.Color.Transparent
        Me.Iconos.Images.SetKeyName(0, "Cuadro2.ico")
        Me.Iconos.Images.SetKeyName(1, "StopCAPRA.ico")
        Me.Iconos.Images.SetKeyName(2, "")
        Me.Iconos.Images.SetKeyName(3, "")
        Me.Iconos.Images.SetKeyName(4, "")
        Me.Iconos.Images.SetKeyName(5, "")
        Me.Iconos.Images.SetKeyName(6, "")
        Me.Iconos.Images.SetKeyName(7, "")
        Me.Iconos.Images.SetKeyName(8, "")
        Me.Iconos.Images.SetKeyName(9, "")
        Me.Iconos.Images.SetKeyName(10, "RunCAPRA.ico")
        Me.Iconos.Images.SetKeyName(11, "PauseCAPRA.ico")
        Me.Iconos.Images.SetKeyName(12, "StopCAPRA.ico")
        Me.Iconos.Images.SetKeyName(13, "AnularSeg.ico")
        Me.Iconos.Images.SetKeyName(14, "Her18.ico")
        Me.Iconos.Images.SetKeyName(15, "Her5.ico")
        Me.Iconos.Images.SetKeyName(16, "Her4.ico")
        Me.Iconos.Images.SetKeyName(17, "Be Paint.ico")
        Me.Iconos.Images.SetKeyName(18, "Her15.ico")
        Me.Iconos.Images.SetKeyName(19, "Aer1.ico")
        Me.Iconos.Images.SetKeyName(20, "RedibCAPRA.ico")
        Me.Iconos.Images.SetKeyName(21, "PML.ico")
        Me.Iconos.Images.SetKeyName(22, "Base64.ico")
        Me.Iconos.Images.SetKeyName(23, "GFrec.ico")
        Me.Iconos.Images.SetKeyName(24, "Her2.ico")
        Me.Iconos.Images.SetKeyName(25, "Her7.ico")
        Me.Iconos.Images.SetKeyName(26, "Base10.ico")
        Me.Iconos.Images.SetKeyName(27, "CambiarSel.ico")
        Me.Iconos.Images.SetKeyName(28, "AnulVinculo.ico")
        Me.Iconos.Images.SetKeyName(29, "AnulFile.ico")
        Me.Iconos.Images.SetKeyName(30, "AnulFile.ico")
        Me.Iconos.Images.SetKeyName(31, "FunVul.ico")
        '
        'lbMensaje
        '
        resources.ApplyResources(Me.lbMensaje, "lbMensaje")
        Me.lbMensaje.Name = "lbMensaje"
        Me.hpAyuda.SetShowHelp(Me.lbMensaje, CType(resources.GetObject("lbMensaje.ShowHelp"), Boolean))
        '
        'pArbolNod
        '
        Me.pArbolNod.BackColor = System.Drawing.Color.White
        Me.pArbolNod.Controls.Add(Me.tvETAPA)
        Me.pArbolNod.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.pArbolNod, "pArbolNod")
        Me.pArbolNod.Name = "pArbolNod"
        Me.hpAyuda.SetShowHelp(Me.pArbolNod, CType(resources.GetObject("pArbolNod.ShowHelp"), Boolean))
        '
        'tvETAPA
        '
        Me.tvETAPA.BackColor = System.Drawing.Color.White
        Me.tvETAPA.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tvETAPA, "tvETAPA")
        Me.tvETAPA.ForeColor = System.Drawing.Color.Blue
        Me.tvETAPA.ImageList = Me.Iconos
        Me.tvETAPA.ItemHeight = 31
        Me.tvETAPA.LineColor = System.Drawing.Color.Blue
        Me.tvETAPA.Name = "tvETAPA"
        Me.tvETAPA.Scrollable = False
        Me.hpAyuda.SetShowHelp(Me.tvETAPA, CType(resources.GetObject("tvETAPA.ShowHelp"), Boolean))
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.MiniLogo
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.hpAyuda.SetShowHelp(Me.PictureBox1, CType(resources.GetObject("PictureBox1.ShowHelp"), Boolean))
        Me.PictureBox1.TabStop = False
        '
        'pnPaso1
        '
        Me.pnPaso1.Controls.Add(Me.gbEfecSit)
        Me.pnPaso1.Controls.Add(Me.gbTipoAnal)
        Me.pnPaso1.Controls.Add(Me.GroupBox2)
        Me.pnPaso1.Controls.Add(Me.gbProbal)
        Me.pnPaso1.Controls.Add(Me.gbDeterm)
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso1, resources.GetString("pnPaso1.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso1, CType(resources.GetObject("pnPaso1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pnPaso1, resources.GetString("pnPaso1.HelpString"))
        resources.ApplyResources(Me.pnPaso1, "pnPaso1")
        Me.pnPaso1.Name = "pnPaso1"
        Me.hpAyuda.SetShowHelp(Me.pnPaso1, CType(resources.GetObject("pnPaso1.ShowHelp"), Boolean))
        '
        'gbEfecSit
        '
        Me.gbEfecSit.Controls.Add(Me.btEliminar)
        Me.gbEfecSit.Controls.Add(Me.btRemFile)
        Me.gbEfecSit.Controls.Add(Me.btAddFile)
        Me.gbEfecSit.Controls.Add(Me.lbEfecFiles)
        resources.ApplyResources(Me.gbEfecSit, "gbEfecSit")
        Me.gbEfecSit.Name = "gbEfecSit"
        Me.hpAyuda.SetShowHelp(Me.gbEfecSit, CType(resources.GetObject("gbEfecSit.ShowHelp"), Boolean))
        Me.gbEfecSit.TabStop = False
        '
        'btEliminar
        '
        resources.ApplyResources(Me.btEliminar, "btEliminar")
        Me.btEliminar.ImageList = Me.Iconos
        Me.btEliminar.Name = "btEliminar"
        Me.hpAyuda.SetShowHelp(Me.btEliminar, CType(resources.GetObject("btEliminar.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btEliminar, resources.GetString("btEliminar.ToolTip"))
        Me.btEliminar.UseVisualStyleBackColor = True
        '
        'btRemFile
        '
        resources.ApplyResources(Me.btRemFile, "btRemFile")
        Me.btRemFile.ImageList = Me.Iconos
        Me.btRemFile.Name = "btRemFile"
        Me.hpAyuda.SetShowHelp(Me.btRemFile, CType(resources.GetObject("btRemFile.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btRemFile, resources.GetString("btRemFile.ToolTip"))
        Me.btRemFile.UseVisualStyleBackColor = True
        '
        'btAddFile
        '
        resources.ApplyResources(Me.btAddFile, "btAddFile")
        Me.btAddFile.ImageList = Me.Iconos
        Me.btAddFile.Name = "btAddFile"
        Me.hpAyuda.SetShowHelp(Me.btAddFile, CType(resources.GetObject("btAddFile.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btAddFile, resources.GetString("btAddFile.ToolTip"))
        Me.btAddFile.UseVisualStyleBackColor = True
        '
        'lbEfecFiles
        '
        resources.ApplyResources(Me.lbEfecFiles, "lbEfecFiles")
        Me.lbEfecFiles.FormattingEnabled = True
        Me.lbEfecFiles.Name = "lbEfecFiles"
        Me.hpAyuda.SetShowHelp(Me.lbEfecFiles, CType(resources.GetObject("lbEfecFiles.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.lbEfecFiles, resources.GetString("lbEfecFiles.ToolTip"))
        '
        'gbTipoAnal
        '
        Me.gbTipoAnal.Controls.Add(Me.rbTipoAnal2)
        Me.gbTipoAnal.Controls.Add(Me.rbTipoAnal1)
        resources.ApplyResources(Me.gbTipoAnal, "gbTipoAnal")
        Me.gbTipoAnal.Name = "gbTipoAnal"
        Me.hpAyuda.SetShowHelp(Me.gbTipoAnal, CType(resources.GetObject("gbTipoAnal.ShowHelp"), Boolean))
        Me.gbTipoAnal.TabStop = False
        '
        'rbTipoAnal2
        '
        resources.ApplyResources(Me.rbTipoAnal2, "rbTipoAnal2")
        Me.rbTipoAnal2.Name = "rbTipoAnal2"
        Me.hpAyuda.SetShowHelp(Me.rbTipoAnal2, CType(resources.GetObject("rbTipoAnal2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.rbTipoAnal2, resources.GetString("rbTipoAnal2.ToolTip"))
        Me.rbTipoAnal2.UseVisualStyleBackColor = True
        '
        'rbTipoAnal1
        '
        resources.ApplyResources(Me.rbTipoAnal1, "rbTipoAnal1")
        Me.rbTipoAnal1.Name = "rbTipoAnal1"
        Me.hpAyuda.SetShowHelp(Me.rbTipoAnal1, CType(resources.GetObject("rbTipoAnal1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.rbTipoAnal1, resources.GetString("rbTipoAnal1.ToolTip"))
        Me.rbTipoAnal1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbRepSegEsc)
        Me.GroupBox2.Controls.Add(Me.cbRepSegPredio)
        Me.GroupBox2.Controls.Add(Me.btElimRecor)
        Me.GroupBox2.Controls.Add(Me.tbSHPRecor)
        Me.GroupBox2.Controls.Add(Me.btBuscRecor)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.clbInfraestructura)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.hpAyuda.SetShowHelp(Me.GroupBox2, CType(resources.GetObject("GroupBox2.ShowHelp"), Boolean))
        Me.GroupBox2.TabStop = False
        '
        'cbRepSegEsc
        '
        resources.ApplyResources(Me.cbRepSegEsc, "cbRepSegEsc")
        Me.cbRepSegEsc.Name = "cbRepSegEsc"
        Me.hpAyuda.SetShowHelp(Me.cbRepSegEsc, CType(resources.GetObject("cbRepSegEsc.ShowHelp"), Boolean))
        Me.cbRepSegEsc.UseVisualStyleBackColor = True
        '
        'cbRepSegPredio
        '
        resources.ApplyResources(Me.cbRepSegPredio, "cbRepSegPredio")
        Me.cbRepSegPredio.Checked = True
        Me.cbRepSegPredio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbRepSegPredio.Name = "cbRepSegPredio"
        Me.cbRepSegPredio.UseVisualStyleBackColor = True
        '
        'btElimRecor
        '
        resources.ApplyResources(Me.btElimRecor, "btElimRecor")
        Me.btElimRecor.ImageList = Me.Iconos
        Me.btElimRecor.Name = "btElimRecor"
        Me.hpAyuda.SetShowHelp(Me.btElimRecor, CType(resources.GetObject("btElimRecor.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btElimRecor, resources.GetString("btElimRecor.ToolTip"))
        Me.btElimRecor.UseVisualStyleBackColor = True
        '
        'tbSHPRecor
        '
        resources.ApplyResources(Me.tbSHPRecor, "tbSHPRecor")
        Me.tbSHPRecor.Name = "tbSHPRecor"
        Me.tbSHPRecor.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbSHPRecor, CType(resources.GetObject("tbSHPRecor.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbSHPRecor, resources.GetString("tbSHPRecor.ToolTip"))
        '
        'btBuscRecor
        '
        resources.ApplyResources(Me.btBuscRecor, "btBuscRecor")
        Me.btBuscRecor.ImageList = Me.Iconos
        Me.btBuscRecor.Name = "btBuscRecor"
        Me.hpAyuda.SetShowHelp(Me.btBuscRecor, CType(resources.GetObject("btBuscRecor.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btBuscRecor, resources.GetString("btBuscRecor.ToolTip"))
        Me.btBuscRecor.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        Me.hpAyuda.SetShowHelp(Me.Label19, CType(resources.GetObject("Label19.ShowHelp"), Boolean))
        '
        'clbInfraestructura
        '
        resources.ApplyResources(Me.clbInfraestructura, "clbInfraestructura")
        Me.clbInfraestructura.FormattingEnabled = True
        Me.clbInfraestructura.Name = "clbInfraestructura"
        Me.hpAyuda.SetShowHelp(Me.clbInfraestructura, CType(resources.GetObject("clbInfraestructura.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.clbInfraestructura, resources.GetString("clbInfraestructura.ToolTip"))
        '
        'gbProbal
        '
        Me.gbProbal.Controls.Add(Me.btExpFunVun1)
        Me.gbProbal.Controls.Add(Me.bVulner)
        Me.gbProbal.Controls.Add(Me.dgTempor)
        Me.gbProbal.Controls.Add(Me.btDelTemp)
        Me.gbProbal.Controls.Add(Me.btTemp)
        resources.ApplyResources(Me.gbProbal, "gbProbal")
        Me.gbProbal.Name = "gbProbal"
        Me.hpAyuda.SetShowHelp(Me.gbProbal, CType(resources.GetObject("gbProbal.ShowHelp"), Boolean))
        Me.gbProbal.TabStop = False
        '
        'btExpFunVun1
        '
        Me.btExpFunVun1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btExpFunVun1, "btExpFunVun1")
        Me.btExpFunVun1.ImageList = Me.Iconos
        Me.btExpFunVun1.Name = "btExpFunVun1"
        Me.hpAyuda.SetShowHelp(Me.btExpFunVun1, CType(resources.GetObject("btExpFunVun1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btExpFunVun1, resources.GetString("btExpFunVun1.ToolTip"))
        '
        'bVulner
        '
        resources.ApplyResources(Me.bVulner, "bVulner")
        Me.bVulner.ImageList = Me.Iconos
        Me.bVulner.Name = "bVulner"
        Me.hpAyuda.SetShowHelp(Me.bVulner, CType(resources.GetObject("bVulner.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.bVulner, resources.GetString("bVulner.ToolTip"))
        Me.bVulner.UseVisualStyleBackColor = True
        '
        'dgTempor
        '
        Me.dgTempor.AlternatingBackColor = System.Drawing.Color.Lavender
        resources.ApplyResources(Me.dgTempor, "dgTempor")
        Me.dgTempor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dgTempor.BackgroundColor = System.Drawing.Color.LightGray
        Me.dgTempor.CaptionBackColor = System.Drawing.Color.LightSteelBlue
        Me.dgTempor.CaptionForeColor = System.Drawing.Color.MidnightBlue
        Me.dgTempor.CaptionVisible = False
        Me.dgTempor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.dgTempor.DataMember = ""
        Me.dgTempor.FlatMode = True
        Me.dgTempor.ForeColor = System.Drawing.Color.MidnightBlue
        Me.dgTempor.GridLineColor = System.Drawing.Color.Gainsboro
        Me.dgTempor.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.dgTempor.HeaderBackColor = System.Drawing.Color.MidnightBlue
        Me.dgTempor.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.dgTempor.HeaderForeColor = System.Drawing.Color.WhiteSmoke
        Me.dgTempor.LinkColor = System.Drawing.Color.Teal
        Me.dgTempor.Name = "dgTempor"
        Me.dgTempor.ParentRowsBackColor = System.Drawing.Color.Gainsboro
        Me.dgTempor.ParentRowsForeColor = System.Drawing.Color.MidnightBlue
        Me.dgTempor.SelectionBackColor = System.Drawing.Color.CadetBlue
        Me.dgTempor.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.hpAyuda.SetShowHelp(Me.dgTempor, CType(resources.GetObject("dgTempor.ShowHelp"), Boolean))
        '
        'btDelTemp
        '
        resources.ApplyResources(Me.btDelTemp, "btDelTemp")
        Me.btDelTemp.ImageList = Me.Iconos
        Me.btDelTemp.Name = "btDelTemp"
        Me.hpAyuda.SetShowHelp(Me.btDelTemp, CType(resources.GetObject("btDelTemp.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btDelTemp, resources.GetString("btDelTemp.ToolTip"))
        Me.btDelTemp.UseVisualStyleBackColor = True
        '
        'btTemp
        '
        resources.ApplyResources(Me.btTemp, "btTemp")
        Me.btTemp.ImageList = Me.Iconos
        Me.btTemp.Name = "btTemp"
        Me.hpAyuda.SetShowHelp(Me.btTemp, CType(resources.GetObject("btTemp.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btTemp, resources.GetString("btTemp.ToolTip"))
        Me.btTemp.UseVisualStyleBackColor = True
        '
        'gbDeterm
        '
        Me.gbDeterm.Controls.Add(Me.btExpFunVun2)
        Me.gbDeterm.Controls.Add(Me.tbFileVul)
        Me.gbDeterm.Controls.Add(Me.bFileAme)
        Me.gbDeterm.Controls.Add(Me.Label3)
        Me.gbDeterm.Controls.Add(Me.lbEscenario)
        Me.gbDeterm.Controls.Add(Me.Label4)
        Me.gbDeterm.Controls.Add(Me.Label2)
        Me.gbDeterm.Controls.Add(Me.cbAmeDeter)
        resources.ApplyResources(Me.gbDeterm, "gbDeterm")
        Me.gbDeterm.Name = "gbDeterm"
        Me.hpAyuda.SetShowHelp(Me.gbDeterm, CType(resources.GetObject("gbDeterm.ShowHelp"), Boolean))
        Me.gbDeterm.TabStop = False
        '
        'btExpFunVun2
        '
        Me.btExpFunVun2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btExpFunVun2, "btExpFunVun2")
        Me.btExpFunVun2.ImageList = Me.Iconos
        Me.btExpFunVun2.Name = "btExpFunVun2"
        Me.hpAyuda.SetShowHelp(Me.btExpFunVun2, CType(resources.GetObject("btExpFunVun2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btExpFunVun2, resources.GetString("btExpFunVun2.ToolTip"))
        '
        'tbFileVul
        '
        resources.ApplyResources(Me.tbFileVul, "tbFileVul")
        Me.tbFileVul.Name = "tbFileVul"
        Me.tbFileVul.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbFileVul, CType(resources.GetObject("tbFileVul.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbFileVul, resources.GetString("tbFileVul.ToolTip"))
        '
        'bFileAme
        '
        resources.ApplyResources(Me.bFileAme, "bFileAme")
        Me.bFileAme.ImageList = Me.Iconos
        Me.bFileAme.Name = "bFileAme"
        Me.hpAyuda.SetShowHelp(Me.bFileAme, CType(resources.GetObject("bFileAme.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.bFileAme, resources.GetString("bFileAme.ToolTip"))
        Me.bFileAme.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.hpAyuda.SetShowHelp(Me.Label3, CType(resources.GetObject("Label3.ShowHelp"), Boolean))
        '
        'lbEscenario
        '
        resources.ApplyResources(Me.lbEscenario, "lbEscenario")
        Me.lbEscenario.FormattingEnabled = True
        Me.lbEscenario.Name = "lbEscenario"
        Me.hpAyuda.SetShowHelp(Me.lbEscenario, CType(resources.GetObject("lbEscenario.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.lbEscenario, resources.GetString("lbEscenario.ToolTip"))
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.hpAyuda.SetShowHelp(Me.Label4, CType(resources.GetObject("Label4.ShowHelp"), Boolean))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.hpAyuda.SetShowHelp(Me.Label2, CType(resources.GetObject("Label2.ShowHelp"), Boolean))
        '
        'cbAmeDeter
        '
        Me.cbAmeDeter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbAmeDeter, "cbAmeDeter")
        Me.cbAmeDeter.FormattingEnabled = True
        Me.cbAmeDeter.Name = "cbAmeDeter"
        Me.hpAyuda.SetShowHelp(Me.cbAmeDeter, CType(resources.GetObject("cbAmeDeter.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbAmeDeter, resources.GetString("cbAmeDeter.ToolTip"))
        '
        'pnPaso2
        '
        Me.pnPaso2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnPaso2.Controls.Add(Me.btResLog)
        Me.pnPaso2.Controls.Add(Me.btVerLog)
        Me.pnPaso2.Controls.Add(Me.pbProgreso2)
        Me.pnPaso2.Controls.Add(Me.pbProgreso1)
        Me.pnPaso2.Controls.Add(Me.Label7)
        Me.pnPaso2.Controls.Add(Me.Label8)
        Me.pnPaso2.Controls.Add(Me.btReiniciar)
        Me.pnPaso2.Controls.Add(Me.rtbProyPros)
        Me.pnPaso2.Controls.Add(Me.btCAPPAUSE)
        Me.pnPaso2.Controls.Add(Me.btCAPSTOP)
        Me.pnPaso2.Controls.Add(Me.btCAPPLAY)
        Me.pnPaso2.Controls.Add(Me.gbProTot)
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso2, resources.GetString("pnPaso2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso2, CType(resources.GetObject("pnPaso2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pnPaso2, resources.GetString("pnPaso2.HelpString"))
        resources.ApplyResources(Me.pnPaso2, "pnPaso2")
        Me.pnPaso2.Name = "pnPaso2"
        Me.hpAyuda.SetShowHelp(Me.pnPaso2, CType(resources.GetObject("pnPaso2.ShowHelp"), Boolean))
        '
        'btResLog
        '
        resources.ApplyResources(Me.btResLog, "btResLog")
        Me.btResLog.ImageList = Me.Iconos
        Me.btResLog.Name = "btResLog"
        Me.hpAyuda.SetShowHelp(Me.btResLog, CType(resources.GetObject("btResLog.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btResLog, resources.GetString("btResLog.ToolTip"))
        Me.btResLog.UseVisualStyleBackColor = True
        '
        'btVerLog
        '
        resources.ApplyResources(Me.btVerLog, "btVerLog")
        Me.btVerLog.ImageList = Me.Iconos
        Me.btVerLog.Name = "btVerLog"
        Me.hpAyuda.SetShowHelp(Me.btVerLog, CType(resources.GetObject("btVerLog.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btVerLog, resources.GetString("btVerLog.ToolTip"))
        Me.btVerLog.UseVisualStyleBackColor = True
        '
        'pbProgreso2
        '
        Me.pbProgreso2.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.pbProgreso2, "pbProgreso2")
        Me.pbProgreso2.Name = "pbProgreso2"
        Me.hpAyuda.SetShowHelp(Me.pbProgreso2, CType(resources.GetObject("pbProgreso2.ShowHelp"), Boolean))
        Me.pbProgreso2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.TtMensaje.SetToolTip(Me.pbProgreso2, resources.GetString("pbProgreso2.ToolTip"))
        '
        'pbProgreso1
        '
        Me.pbProgreso1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.pbProgreso1, "pbProgreso1")
        Me.pbProgreso1.Name = "pbProgreso1"
        Me.hpAyuda.SetShowHelp(Me.pbProgreso1, CType(resources.GetObject("pbProgreso1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.pbProgreso1, resources.GetString("pbProgreso1.ToolTip"))
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label7.Name = "Label7"
        Me.hpAyuda.SetShowHelp(Me.Label7, CType(resources.GetObject("Label7.ShowHelp"), Boolean))
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label8.Name = "Label8"
        Me.hpAyuda.SetShowHelp(Me.Label8, CType(resources.GetObject("Label8.ShowHelp"), Boolean))
        '
        'btReiniciar
        '
        Me.btReiniciar.BackColor = System.Drawing.Color.White
        Me.btReiniciar.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btReiniciar, "btReiniciar")
        Me.btReiniciar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btReiniciar.ImageList = Me.Iconos
        Me.btReiniciar.Name = "btReiniciar"
        Me.hpAyuda.SetShowHelp(Me.btReiniciar, CType(resources.GetObject("btReiniciar.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btReiniciar, resources.GetString("btReiniciar.ToolTip"))
        Me.btReiniciar.UseVisualStyleBackColor = False
        '
        'rtbProyPros
        '
        Me.rtbProyPros.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.rtbProyPros, "rtbProyPros")
        Me.rtbProyPros.ForeColor = System.Drawing.Color.Lime
        Me.rtbProyPros.Name = "rtbProyPros"
        Me.rtbProyPros.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.rtbProyPros, CType(resources.GetObject("rtbProyPros.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.rtbProyPros, resources.GetString("rtbProyPros.ToolTip"))
        '
        'btCAPPAUSE
        '
        Me.btCAPPAUSE.BackColor = System.Drawing.Color.White
        Me.btCAPPAUSE.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btCAPPAUSE, "btCAPPAUSE")
        Me.btCAPPAUSE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btCAPPAUSE.ImageList = Me.Iconos
        Me.btCAPPAUSE.Name = "btCAPPAUSE"
        Me.hpAyuda.SetShowHelp(Me.btCAPPAUSE, CType(resources.GetObject("btCAPPAUSE.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCAPPAUSE, resources.GetString("btCAPPAUSE.ToolTip"))
        Me.btCAPPAUSE.UseVisualStyleBackColor = False
        '
        'btCAPSTOP
        '
        Me.btCAPSTOP.BackColor = System.Drawing.Color.White
        Me.btCAPSTOP.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btCAPSTOP, "btCAPSTOP")
        Me.btCAPSTOP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btCAPSTOP.ImageList = Me.Iconos
        Me.btCAPSTOP.Name = "btCAPSTOP"
        Me.hpAyuda.SetShowHelp(Me.btCAPSTOP, CType(resources.GetObject("btCAPSTOP.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCAPSTOP, resources.GetString("btCAPSTOP.ToolTip"))
        Me.btCAPSTOP.UseVisualStyleBackColor = False
        '
        'btCAPPLAY
        '
        Me.btCAPPLAY.BackColor = System.Drawing.Color.White
        Me.btCAPPLAY.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btCAPPLAY, "btCAPPLAY")
        Me.btCAPPLAY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btCAPPLAY.ImageList = Me.Iconos
        Me.btCAPPLAY.Name = "btCAPPLAY"
        Me.hpAyuda.SetShowHelp(Me.btCAPPLAY, CType(resources.GetObject("btCAPPLAY.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCAPPLAY, resources.GetString("btCAPPLAY.ToolTip"))
        Me.btCAPPLAY.UseVisualStyleBackColor = False
        '
        'gbProTot
        '
        Me.gbProTot.Controls.Add(Me.Label1)
        Me.gbProTot.Controls.Add(Me.lbFecIni)
        Me.gbProTot.Controls.Add(Me.Label6)
        Me.gbProTot.Controls.Add(Me.Label5)
        Me.gbProTot.Controls.Add(Me.lbTieTot)
        Me.gbProTot.Controls.Add(Me.lbTieAct)
        resources.ApplyResources(Me.gbProTot, "gbProTot")
        Me.gbProTot.Name = "gbProTot"
        Me.hpAyuda.SetShowHelp(Me.gbProTot, CType(resources.GetObject("gbProTot.ShowHelp"), Boolean))
        Me.gbProTot.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label1.Name = "Label1"
        Me.hpAyuda.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        '
        'lbFecIni
        '
        resources.ApplyResources(Me.lbFecIni, "lbFecIni")
        Me.lbFecIni.Name = "lbFecIni"
        Me.hpAyuda.SetShowHelp(Me.lbFecIni, CType(resources.GetObject("lbFecIni.ShowHelp"), Boolean))
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label6.Name = "Label6"
        Me.hpAyuda.SetShowHelp(Me.Label6, CType(resources.GetObject("Label6.ShowHelp"), Boolean))
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label5.Name = "Label5"
        Me.hpAyuda.SetShowHelp(Me.Label5, CType(resources.GetObject("Label5.ShowHelp"), Boolean))
        '
        'lbTieTot
        '
        resources.ApplyResources(Me.lbTieTot, "lbTieTot")
        Me.lbTieTot.Name = "lbTieTot"
        Me.hpAyuda.SetShowHelp(Me.lbTieTot, CType(resources.GetObject("lbTieTot.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.lbTieTot, resources.GetString("lbTieTot.ToolTip"))
        '
        'lbTieAct
        '
        resources.ApplyResources(Me.lbTieAct, "lbTieAct")
        Me.lbTieAct.Name = "lbTieAct"
        Me.hpAyuda.SetShowHelp(Me.lbTieAct, CType(resources.GetObject("lbTieAct.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.lbTieAct, resources.GetString("lbTieAct.ToolTip"))
        '
        'pnPaso3
        '
        Me.pnPaso3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnPaso3.Controls.Add(Me.btDesCal)
        Me.pnPaso3.Controls.Add(Me.btRecFrec)
        Me.pnPaso3.Controls.Add(Me.cbDatAnal)
        Me.pnPaso3.Controls.Add(Me.btGrafPML)
        Me.pnPaso3.Controls.Add(Me.GroupBox1)
        Me.pnPaso3.Controls.Add(Me.btExten)
        Me.pnPaso3.Controls.Add(Me.gbComVisual)
        Me.pnPaso3.Controls.Add(Me.btRegen)
        Me.pnPaso3.Controls.Add(Me.gbFigura)
        Me.pnPaso3.Controls.Add(Me.cbArcResul)
        Me.pnPaso3.Controls.Add(Me.Label10)
        Me.pnPaso3.Controls.Add(Me.Label9)
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso3, resources.GetString("pnPaso3.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso3, CType(resources.GetObject("pnPaso3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pnPaso3, resources.GetString("pnPaso3.HelpString"))
        resources.ApplyResources(Me.pnPaso3, "pnPaso3")
        Me.pnPaso3.Name = "pnPaso3"
        Me.hpAyuda.SetShowHelp(Me.pnPaso3, CType(resources.GetObject("pnPaso3.ShowHelp"), Boolean))
        '
        'btDesCal
        '
        Me.btDesCal.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btDesCal, "btDesCal")
        Me.btDesCal.ImageList = Me.Iconos
        Me.btDesCal.Name = "btDesCal"
        Me.hpAyuda.SetShowHelp(Me.btDesCal, CType(resources.GetObject("btDesCal.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btDesCal, resources.GetString("btDesCal.ToolTip"))
        '
        'btRecFrec
        '
        Me.btRecFrec.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btRecFrec, "btRecFrec")
        Me.btRecFrec.ImageList = Me.Iconos
        Me.btRecFrec.Name = "btRecFrec"
        Me.hpAyuda.SetShowHelp(Me.btRecFrec, CType(resources.GetObject("btRecFrec.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btRecFrec, resources.GetString("btRecFrec.ToolTip"))
        '
        'cbDatAnal
        '
        Me.cbDatAnal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbDatAnal, "cbDatAnal")
        Me.cbDatAnal.FormattingEnabled = True
        Me.cbDatAnal.Name = "cbDatAnal"
        Me.hpAyuda.SetShowHelp(Me.cbDatAnal, CType(resources.GetObject("cbDatAnal.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbDatAnal, resources.GetString("cbDatAnal.ToolTip"))
        '
        'btGrafPML
        '
        Me.btGrafPML.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btGrafPML, "btGrafPML")
        Me.btGrafPML.ImageList = Me.Iconos
        Me.btGrafPML.Name = "btGrafPML"
        Me.hpAyuda.SetShowHelp(Me.btGrafPML, CType(resources.GetObject("btGrafPML.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btGrafPML, resources.GetString("btGrafPML.ToolTip"))
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbDesSt)
        Me.GroupBox1.Controls.Add(Me.tbProm)
        Me.GroupBox1.Controls.Add(Me.tbMin)
        Me.GroupBox1.Controls.Add(Me.tbMax)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.hpAyuda.SetShowHelp(Me.GroupBox1, CType(resources.GetObject("GroupBox1.ShowHelp"), Boolean))
        Me.GroupBox1.TabStop = False
        '
        'tbDesSt
        '
        resources.ApplyResources(Me.tbDesSt, "tbDesSt")
        Me.tbDesSt.Name = "tbDesSt"
        Me.tbDesSt.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbDesSt, CType(resources.GetObject("tbDesSt.ShowHelp"), Boolean))
        '
        'tbProm
        '
        resources.ApplyResources(Me.tbProm, "tbProm")
        Me.tbProm.Name = "tbProm"
        Me.tbProm.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbProm, CType(resources.GetObject("tbProm.ShowHelp"), Boolean))
        '
        'tbMin
        '
        resources.ApplyResources(Me.tbMin, "tbMin")
        Me.tbMin.Name = "tbMin"
        Me.hpAyuda.SetShowHelp(Me.tbMin, CType(resources.GetObject("tbMin.ShowHelp"), Boolean))
        '
        'tbMax
        '
        resources.ApplyResources(Me.tbMax, "tbMax")
        Me.tbMax.Name = "tbMax"
        Me.hpAyuda.SetShowHelp(Me.tbMax, CType(resources.GetObject("tbMax.ShowHelp"), Boolean))
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        Me.hpAyuda.SetShowHelp(Me.Label14, CType(resources.GetObject("Label14.ShowHelp"), Boolean))
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        Me.hpAyuda.SetShowHelp(Me.Label13, CType(resources.GetObject("Label13.ShowHelp"), Boolean))
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        Me.hpAyuda.SetShowHelp(Me.Label12, CType(resources.GetObject("Label12.ShowHelp"), Boolean))
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        Me.hpAyuda.SetShowHelp(Me.Label11, CType(resources.GetObject("Label11.ShowHelp"), Boolean))
        '
        'btExten
        '
        Me.btExten.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btExten, "btExten")
        Me.btExten.ImageList = Me.Iconos
        Me.btExten.Name = "btExten"
        Me.hpAyuda.SetShowHelp(Me.btExten, CType(resources.GetObject("btExten.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btExten, resources.GetString("btExten.ToolTip"))
        '
        'gbComVisual
        '
        Me.gbComVisual.Controls.Add(Me.cbValProm)
        Me.gbComVisual.Controls.Add(Me.btCent)
        resources.ApplyResources(Me.gbComVisual, "gbComVisual")
        Me.gbComVisual.Name = "gbComVisual"
        Me.hpAyuda.SetShowHelp(Me.gbComVisual, CType(resources.GetObject("gbComVisual.ShowHelp"), Boolean))
        Me.gbComVisual.TabStop = False
        '
        'cbValProm
        '
        Me.cbValProm.FormattingEnabled = True
        resources.ApplyResources(Me.cbValProm, "cbValProm")
        Me.cbValProm.Name = "cbValProm"
        Me.hpAyuda.SetShowHelp(Me.cbValProm, CType(resources.GetObject("cbValProm.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbValProm, resources.GetString("cbValProm.ToolTip"))
        '
        'btCent
        '
        Me.btCent.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btCent, "btCent")
        Me.btCent.ImageList = Me.Iconos
        Me.btCent.Name = "btCent"
        Me.hpAyuda.SetShowHelp(Me.btCent, CType(resources.GetObject("btCent.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCent, resources.GetString("btCent.ToolTip"))
        '
        'btRegen
        '
        Me.btRegen.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btRegen, "btRegen")
        Me.btRegen.ImageList = Me.Iconos
        Me.btRegen.Name = "btRegen"
        Me.hpAyuda.SetShowHelp(Me.btRegen, CType(resources.GetObject("btRegen.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btRegen, resources.GetString("btRegen.ToolTip"))
        '
        'gbFigura
        '
        Me.gbFigura.Controls.Add(Me.btGuaIma)
        Me.gbFigura.Controls.Add(Me.btRedGraf)
        Me.gbFigura.Controls.Add(Me.nudNumClases)
        Me.gbFigura.Controls.Add(Me.cbAutoRango)
        Me.gbFigura.Controls.Add(Me.btCopGrafEst)
        Me.gbFigura.Controls.Add(Me.btCopDatEst)
        Me.gbFigura.Controls.Add(Me.pbGrafEst)
        resources.ApplyResources(Me.gbFigura, "gbFigura")
        Me.gbFigura.Name = "gbFigura"
        Me.hpAyuda.SetShowHelp(Me.gbFigura, CType(resources.GetObject("gbFigura.ShowHelp"), Boolean))
        Me.gbFigura.TabStop = False
        '
        'btGuaIma
        '
        Me.btGuaIma.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btGuaIma, "btGuaIma")
        Me.btGuaIma.ImageList = Me.Iconos
        Me.btGuaIma.Name = "btGuaIma"
        Me.hpAyuda.SetShowHelp(Me.btGuaIma, CType(resources.GetObject("btGuaIma.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btGuaIma, resources.GetString("btGuaIma.ToolTip"))
        '
        'btRedGraf
        '
        Me.btRedGraf.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btRedGraf, "btRedGraf")
        Me.btRedGraf.ImageList = Me.Iconos
        Me.btRedGraf.Name = "btRedGraf"
        Me.hpAyuda.SetShowHelp(Me.btRedGraf, CType(resources.GetObject("btRedGraf.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btRedGraf, resources.GetString("btRedGraf.ToolTip"))
        '
        'nudNumClases
        '
        resources.ApplyResources(Me.nudNumClases, "nudNumClases")
        Me.nudNumClases.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudNumClases.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNumClases.Name = "nudNumClases"
        Me.hpAyuda.SetShowHelp(Me.nudNumClases, CType(resources.GetObject("nudNumClases.ShowHelp"), Boolean))
        Me.nudNumClases.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbAutoRango
        '
        resources.ApplyResources(Me.cbAutoRango, "cbAutoRango")
        Me.cbAutoRango.Checked = True
        Me.cbAutoRango.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAutoRango.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.cbAutoRango.Name = "cbAutoRango"
        Me.hpAyuda.SetShowHelp(Me.cbAutoRango, CType(resources.GetObject("cbAutoRango.ShowHelp"), Boolean))
        '
        'btCopGrafEst
        '
        Me.btCopGrafEst.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btCopGrafEst, "btCopGrafEst")
        Me.btCopGrafEst.ImageList = Me.Iconos
        Me.btCopGrafEst.Name = "btCopGrafEst"
        Me.hpAyuda.SetShowHelp(Me.btCopGrafEst, CType(resources.GetObject("btCopGrafEst.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCopGrafEst, resources.GetString("btCopGrafEst.ToolTip"))
        '
        'btCopDatEst
        '
        Me.btCopDatEst.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btCopDatEst, "btCopDatEst")
        Me.btCopDatEst.ImageList = Me.Iconos
        Me.btCopDatEst.Name = "btCopDatEst"
        Me.hpAyuda.SetShowHelp(Me.btCopDatEst, CType(resources.GetObject("btCopDatEst.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCopDatEst, resources.GetString("btCopDatEst.ToolTip"))
        '
        'pbGrafEst
        '
        Me.pbGrafEst.BackColor = System.Drawing.Color.White
        Me.pbGrafEst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbGrafEst.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.pbGrafEst, "pbGrafEst")
        Me.pbGrafEst.Name = "pbGrafEst"
        Me.hpAyuda.SetShowHelp(Me.pbGrafEst, CType(resources.GetObject("pbGrafEst.ShowHelp"), Boolean))
        Me.pbGrafEst.TabStop = False
        Me.TtMensaje.SetToolTip(Me.pbGrafEst, resources.GetString("pbGrafEst.ToolTip"))
        '
        'cbArcResul
        '
        Me.cbArcResul.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbArcResul, "cbArcResul")
        Me.cbArcResul.FormattingEnabled = True
        Me.cbArcResul.Name = "cbArcResul"
        Me.hpAyuda.SetShowHelp(Me.cbArcResul, CType(resources.GetObject("cbArcResul.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbArcResul, resources.GetString("cbArcResul.ToolTip"))
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        Me.hpAyuda.SetShowHelp(Me.Label10, CType(resources.GetObject("Label10.ShowHelp"), Boolean))
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        Me.hpAyuda.SetShowHelp(Me.Label9, CType(resources.GetObject("Label9.ShowHelp"), Boolean))
        '
        'pnPaso4
        '
        Me.pnPaso4.Controls.Add(Me.GroupBox4)
        Me.pnPaso4.Controls.Add(Me.gbAgruObj)
        Me.pnPaso4.Controls.Add(Me.GroupBox3)
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso4, resources.GetString("pnPaso4.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso4, CType(resources.GetObject("pnPaso4.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pnPaso4, resources.GetString("pnPaso4.HelpString"))
        resources.ApplyResources(Me.pnPaso4, "pnPaso4")
        Me.pnPaso4.Name = "pnPaso4"
        Me.hpAyuda.SetShowHelp(Me.pnPaso4, CType(resources.GetObject("pnPaso4.ShowHelp"), Boolean))
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lbArcAdi)
        Me.GroupBox4.Controls.Add(Me.btBusdbfVin)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.hpAyuda.SetShowHelp(Me.GroupBox4, CType(resources.GetObject("GroupBox4.ShowHelp"), Boolean))
        Me.GroupBox4.TabStop = False
        '
        'lbArcAdi
        '
        resources.ApplyResources(Me.lbArcAdi, "lbArcAdi")
        Me.lbArcAdi.FormattingEnabled = True
        Me.lbArcAdi.Name = "lbArcAdi"
        Me.hpAyuda.SetShowHelp(Me.lbArcAdi, CType(resources.GetObject("lbArcAdi.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.lbArcAdi, resources.GetString("lbArcAdi.ToolTip"))
        '
        'btBusdbfVin
        '
        resources.ApplyResources(Me.btBusdbfVin, "btBusdbfVin")
        Me.btBusdbfVin.ImageList = Me.Iconos
        Me.btBusdbfVin.Name = "btBusdbfVin"
        Me.hpAyuda.SetShowHelp(Me.btBusdbfVin, CType(resources.GetObject("btBusdbfVin.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btBusdbfVin, resources.GetString("btBusdbfVin.ToolTip"))
        Me.btBusdbfVin.UseVisualStyleBackColor = True
        '
        'gbAgruObj
        '
        Me.gbAgruObj.Controls.Add(Me.btElimAgrup)
        Me.gbAgruObj.Controls.Add(Me.btCalShape2)
        Me.gbAgruObj.Controls.Add(Me.lbComAgrup)
        Me.gbAgruObj.Controls.Add(Me.tbShpAgrup)
        Me.gbAgruObj.Controls.Add(Me.btBusdbfPlus)
        Me.gbAgruObj.Controls.Add(Me.Label15)
        Me.gbAgruObj.Controls.Add(Me.btAplicarFun2)
        resources.ApplyResources(Me.gbAgruObj, "gbAgruObj")
        Me.gbAgruObj.Name = "gbAgruObj"
        Me.hpAyuda.SetShowHelp(Me.gbAgruObj, CType(resources.GetObject("gbAgruObj.ShowHelp"), Boolean))
        Me.gbAgruObj.TabStop = False
        '
        'btElimAgrup
        '
        resources.ApplyResources(Me.btElimAgrup, "btElimAgrup")
        Me.btElimAgrup.ImageList = Me.Iconos
        Me.btElimAgrup.Name = "btElimAgrup"
        Me.hpAyuda.SetShowHelp(Me.btElimAgrup, CType(resources.GetObject("btElimAgrup.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btElimAgrup, resources.GetString("btElimAgrup.ToolTip"))
        Me.btElimAgrup.UseVisualStyleBackColor = True
        '
        'btCalShape2
        '
        resources.ApplyResources(Me.btCalShape2, "btCalShape2")
        Me.btCalShape2.ImageList = Me.Iconos
        Me.btCalShape2.Name = "btCalShape2"
        Me.hpAyuda.SetShowHelp(Me.btCalShape2, CType(resources.GetObject("btCalShape2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCalShape2, resources.GetString("btCalShape2.ToolTip"))
        Me.btCalShape2.UseVisualStyleBackColor = True
        '
        'lbComAgrup
        '
        resources.ApplyResources(Me.lbComAgrup, "lbComAgrup")
        Me.lbComAgrup.FormattingEnabled = True
        Me.lbComAgrup.Name = "lbComAgrup"
        Me.hpAyuda.SetShowHelp(Me.lbComAgrup, CType(resources.GetObject("lbComAgrup.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.lbComAgrup, resources.GetString("lbComAgrup.ToolTip"))
        '
        'tbShpAgrup
        '
        resources.ApplyResources(Me.tbShpAgrup, "tbShpAgrup")
        Me.tbShpAgrup.Name = "tbShpAgrup"
        Me.tbShpAgrup.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbShpAgrup, CType(resources.GetObject("tbShpAgrup.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbShpAgrup, resources.GetString("tbShpAgrup.ToolTip"))
        '
        'btBusdbfPlus
        '
        resources.ApplyResources(Me.btBusdbfPlus, "btBusdbfPlus")
        Me.btBusdbfPlus.ImageList = Me.Iconos
        Me.btBusdbfPlus.Name = "btBusdbfPlus"
        Me.hpAyuda.SetShowHelp(Me.btBusdbfPlus, CType(resources.GetObject("btBusdbfPlus.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btBusdbfPlus, resources.GetString("btBusdbfPlus.ToolTip"))
        Me.btBusdbfPlus.UseVisualStyleBackColor = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        Me.hpAyuda.SetShowHelp(Me.Label15, CType(resources.GetObject("Label15.ShowHelp"), Boolean))
        '
        'btAplicarFun2
        '
        Me.btAplicarFun2.BackColor = System.Drawing.Color.White
        Me.btAplicarFun2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAplicarFun2, "btAplicarFun2")
        Me.btAplicarFun2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btAplicarFun2.ImageList = Me.Iconos
        Me.btAplicarFun2.Name = "btAplicarFun2"
        Me.hpAyuda.SetShowHelp(Me.btAplicarFun2, CType(resources.GetObject("btAplicarFun2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btAplicarFun2, resources.GetString("btAplicarFun2.ToolTip"))
        Me.btAplicarFun2.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.tbComando)
        Me.GroupBox3.Controls.Add(Me.btEliVinc)
        Me.GroupBox3.Controls.Add(Me.btCalShape1)
        Me.GroupBox3.Controls.Add(Me.btAgrVinc)
        Me.GroupBox3.Controls.Add(Me.btAplicarFun1)
        Me.GroupBox3.Controls.Add(Me.lbRelTablas)
        Me.GroupBox3.Controls.Add(Me.cbShapeDest)
        Me.GroupBox3.Controls.Add(Me.Label17)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.hpAyuda.SetShowHelp(Me.GroupBox3, CType(resources.GetObject("GroupBox3.ShowHelp"), Boolean))
        Me.GroupBox3.TabStop = False
        '
        'tbComando
        '
        resources.ApplyResources(Me.tbComando, "tbComando")
        Me.tbComando.Name = "tbComando"
        Me.tbComando.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbComando, CType(resources.GetObject("tbComando.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbComando, resources.GetString("tbComando.ToolTip"))
        '
        'btEliVinc
        '
        resources.ApplyResources(Me.btEliVinc, "btEliVinc")
        Me.btEliVinc.ImageList = Me.Iconos
        Me.btEliVinc.Name = "btEliVinc"
        Me.hpAyuda.SetShowHelp(Me.btEliVinc, CType(resources.GetObject("btEliVinc.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btEliVinc, resources.GetString("btEliVinc.ToolTip"))
        Me.btEliVinc.UseVisualStyleBackColor = True
        '
        'btCalShape1
        '
        resources.ApplyResources(Me.btCalShape1, "btCalShape1")
        Me.btCalShape1.ImageList = Me.Iconos
        Me.btCalShape1.Name = "btCalShape1"
        Me.hpAyuda.SetShowHelp(Me.btCalShape1, CType(resources.GetObject("btCalShape1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCalShape1, resources.GetString("btCalShape1.ToolTip"))
        Me.btCalShape1.UseVisualStyleBackColor = True
        '
        'btAgrVinc
        '
        resources.ApplyResources(Me.btAgrVinc, "btAgrVinc")
        Me.btAgrVinc.ImageList = Me.Iconos
        Me.btAgrVinc.Name = "btAgrVinc"
        Me.hpAyuda.SetShowHelp(Me.btAgrVinc, CType(resources.GetObject("btAgrVinc.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btAgrVinc, resources.GetString("btAgrVinc.ToolTip"))
        Me.btAgrVinc.UseVisualStyleBackColor = True
        '
        'btAplicarFun1
        '
        Me.btAplicarFun1.BackColor = System.Drawing.Color.White
        Me.btAplicarFun1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAplicarFun1, "btAplicarFun1")
        Me.btAplicarFun1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btAplicarFun1.ImageList = Me.Iconos
        Me.btAplicarFun1.Name = "btAplicarFun1"
        Me.hpAyuda.SetShowHelp(Me.btAplicarFun1, CType(resources.GetObject("btAplicarFun1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btAplicarFun1, resources.GetString("btAplicarFun1.ToolTip"))
        Me.btAplicarFun1.UseVisualStyleBackColor = False
        '
        'lbRelTablas
        '
        resources.ApplyResources(Me.lbRelTablas, "lbRelTablas")
        Me.lbRelTablas.FormattingEnabled = True
        Me.lbRelTablas.Name = "lbRelTablas"
        Me.hpAyuda.SetShowHelp(Me.lbRelTablas, CType(resources.GetObject("lbRelTablas.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.lbRelTablas, resources.GetString("lbRelTablas.ToolTip"))
        '
        'cbShapeDest
        '
        Me.cbShapeDest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbShapeDest, "cbShapeDest")
        Me.cbShapeDest.FormattingEnabled = True
        Me.cbShapeDest.Name = "cbShapeDest"
        Me.hpAyuda.SetShowHelp(Me.cbShapeDest, CType(resources.GetObject("cbShapeDest.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbShapeDest, resources.GetString("cbShapeDest.ToolTip"))
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        Me.hpAyuda.SetShowHelp(Me.Label17, CType(resources.GetObject("Label17.ShowHelp"), Boolean))
        '
        'pnPaso5
        '
        Me.pnPaso5.Controls.Add(Me.rbPanCon2)
        Me.pnPaso5.Controls.Add(Me.rbPanCon1)
        Me.pnPaso5.Controls.Add(Me.pnExpAme)
        Me.pnPaso5.Controls.Add(Me.pnExpShape)
        Me.pnPaso5.Controls.Add(Me.PictureBox2)
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso5, resources.GetString("pnPaso5.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso5, CType(resources.GetObject("pnPaso5.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.pnPaso5, resources.GetString("pnPaso5.HelpString"))
        resources.ApplyResources(Me.pnPaso5, "pnPaso5")
        Me.pnPaso5.Name = "pnPaso5"
        Me.hpAyuda.SetShowHelp(Me.pnPaso5, CType(resources.GetObject("pnPaso5.ShowHelp"), Boolean))
        '
        'rbPanCon2
        '
        resources.ApplyResources(Me.rbPanCon2, "rbPanCon2")
        Me.rbPanCon2.BackColor = System.Drawing.Color.Transparent
        Me.rbPanCon2.ImageList = Me.ilExpLabel
        Me.rbPanCon2.Name = "rbPanCon2"
        Me.hpAyuda.SetShowHelp(Me.rbPanCon2, CType(resources.GetObject("rbPanCon2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.rbPanCon2, resources.GetString("rbPanCon2.ToolTip"))
        Me.rbPanCon2.UseVisualStyleBackColor = False
        '
        'ilExpLabel
        '
        Me.ilExpLabel.ImageStream = CType(resources.GetObject("ilExpLabel.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilExpLabel.TransparentColor = System.Drawing.Color.Transparent
        Me.ilExpLabel.Images.SetKeyName(0, "SHAPEFile.gif")
        Me.ilExpLabel.Images.SetKeyName(1, "AMEFile.gif")
        '
        'rbPanCon1
        '
        resources.ApplyResources(Me.rbPanCon1, "rbPanCon1")
        Me.rbPanCon1.BackColor = System.Drawing.Color.Transparent
        Me.rbPanCon1.Checked = True
        Me.rbPanCon1.ImageList = Me.ilExpLabel
        Me.rbPanCon1.Name = "rbPanCon1"
        Me.hpAyuda.SetShowHelp(Me.rbPanCon1, CType(resources.GetObject("rbPanCon1.ShowHelp"), Boolean))
        Me.rbPanCon1.TabStop = True
        Me.TtMensaje.SetToolTip(Me.rbPanCon1, resources.GetString("rbPanCon1.ToolTip"))
        Me.rbPanCon1.UseVisualStyleBackColor = False
        '
        'pnExpAme
        '
        Me.pnExpAme.Controls.Add(Me.gbExpAme)
        Me.pnExpAme.Controls.Add(Me.gbExpEsc)
        Me.pnExpAme.Controls.Add(Me.cbAmeDisp)
        Me.pnExpAme.Controls.Add(Me.Label22)
        resources.ApplyResources(Me.pnExpAme, "pnExpAme")
        Me.pnExpAme.Name = "pnExpAme"
        Me.hpAyuda.SetShowHelp(Me.pnExpAme, CType(resources.GetObject("pnExpAme.ShowHelp"), Boolean))
        '
        'gbExpAme
        '
        Me.gbExpAme.Controls.Add(Me.btIniExpor)
        Me.gbExpAme.Controls.Add(Me.cbUseGra2)
        Me.gbExpAme.Controls.Add(Me.gbRetornos)
        Me.gbExpAme.Controls.Add(Me.cbForExpor)
        Me.gbExpAme.Controls.Add(Me.Label21)
        Me.gbExpAme.Controls.Add(Me.cbInten)
        Me.gbExpAme.Controls.Add(Me.Label16)
        Me.gbExpAme.Controls.Add(Me.udPuntos)
        Me.gbExpAme.Controls.Add(Me.Label18)
        Me.gbExpAme.Controls.Add(Me.tbDelY2)
        Me.gbExpAme.Controls.Add(Me.lbGrillaY2)
        Me.gbExpAme.Controls.Add(Me.lbGrillaX2)
        Me.gbExpAme.Controls.Add(Me.tbDelX2)
        resources.ApplyResources(Me.gbExpAme, "gbExpAme")
        Me.gbExpAme.Name = "gbExpAme"
        Me.hpAyuda.SetShowHelp(Me.gbExpAme, CType(resources.GetObject("gbExpAme.ShowHelp"), Boolean))
        Me.gbExpAme.TabStop = False
        '
        'btIniExpor
        '
        Me.btIniExpor.BackColor = System.Drawing.Color.White
        Me.btIniExpor.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btIniExpor, "btIniExpor")
        Me.btIniExpor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btIniExpor.Name = "btIniExpor"
        Me.hpAyuda.SetShowHelp(Me.btIniExpor, CType(resources.GetObject("btIniExpor.ShowHelp"), Boolean))
        Me.btIniExpor.Tag = ""
        Me.TtMensaje.SetToolTip(Me.btIniExpor, resources.GetString("btIniExpor.ToolTip"))
        Me.btIniExpor.UseVisualStyleBackColor = False
        '
        'cbUseGra2
        '
        resources.ApplyResources(Me.cbUseGra2, "cbUseGra2")
        Me.cbUseGra2.Name = "cbUseGra2"
        Me.hpAyuda.SetShowHelp(Me.cbUseGra2, CType(resources.GetObject("cbUseGra2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbUseGra2, resources.GetString("cbUseGra2.ToolTip"))
        Me.cbUseGra2.UseVisualStyleBackColor = True
        '
        'gbRetornos
        '
        Me.gbRetornos.Controls.Add(Me.btAgregar)
        Me.gbRetornos.Controls.Add(Me.tbNewRet)
        Me.gbRetornos.Controls.Add(Me.btTodos2)
        Me.gbRetornos.Controls.Add(Me.btInvertir2)
        Me.gbRetornos.Controls.Add(Me.clbPer)
        resources.ApplyResources(Me.gbRetornos, "gbRetornos")
        Me.gbRetornos.Name = "gbRetornos"
        Me.hpAyuda.SetShowHelp(Me.gbRetornos, CType(resources.GetObject("gbRetornos.ShowHelp"), Boolean))
        Me.gbRetornos.TabStop = False
        '
        'btAgregar
        '
        Me.btAgregar.BackColor = System.Drawing.Color.White
        Me.btAgregar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAgregar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        resources.ApplyResources(Me.btAgregar, "btAgregar")
        Me.btAgregar.ImageList = Me.IconHer
        Me.btAgregar.Name = "btAgregar"
        Me.hpAyuda.SetShowHelp(Me.btAgregar, CType(resources.GetObject("btAgregar.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btAgregar, resources.GetString("btAgregar.ToolTip"))
        Me.btAgregar.UseVisualStyleBackColor = False
        '
        'IconHer
        '
        Me.IconHer.ImageStream = CType(resources.GetObject("IconHer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconHer.TransparentColor = System.Drawing.Color.Transparent
        Me.IconHer.Images.SetKeyName(0, "PauseCAPRA.ico")
        Me.IconHer.Images.SetKeyName(1, "RunCAPRA.ico")
        Me.IconHer.Images.SetKeyName(2, "StopCAPRA.ico")
        Me.IconHer.Images.SetKeyName(3, "CambiarSel.ico")
        Me.IconHer.Images.SetKeyName(4, "Aer8.ico")
        Me.IconHer.Images.SetKeyName(5, "Cap9.ico")
        '
        'tbNewRet
        '
        resources.ApplyResources(Me.tbNewRet, "tbNewRet")
        Me.tbNewRet.Name = "tbNewRet"
        Me.hpAyuda.SetShowHelp(Me.tbNewRet, CType(resources.GetObject("tbNewRet.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbNewRet, resources.GetString("tbNewRet.ToolTip"))
        '
        'btTodos2
        '
        Me.btTodos2.BackColor = System.Drawing.Color.White
        Me.btTodos2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btTodos2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        resources.ApplyResources(Me.btTodos2, "btTodos2")
        Me.btTodos2.ImageList = Me.IconHer
        Me.btTodos2.Name = "btTodos2"
        Me.hpAyuda.SetShowHelp(Me.btTodos2, CType(resources.GetObject("btTodos2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btTodos2, resources.GetString("btTodos2.ToolTip"))
        Me.btTodos2.UseVisualStyleBackColor = False
        '
        'btInvertir2
        '
        Me.btInvertir2.BackColor = System.Drawing.Color.White
        Me.btInvertir2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btInvertir2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        resources.ApplyResources(Me.btInvertir2, "btInvertir2")
        Me.btInvertir2.ImageList = Me.IconHer
        Me.btInvertir2.Name = "btInvertir2"
        Me.hpAyuda.SetShowHelp(Me.btInvertir2, CType(resources.GetObject("btInvertir2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btInvertir2, resources.GetString("btInvertir2.ToolTip"))
        Me.btInvertir2.UseVisualStyleBackColor = False
        '
        'clbPer
        '
        Me.clbPer.CheckOnClick = True
        resources.ApplyResources(Me.clbPer, "clbPer")
        Me.clbPer.FormattingEnabled = True
        Me.clbPer.Items.AddRange(New Object() {resources.GetString("clbPer.Items"), resources.GetString("clbPer.Items1"), resources.GetString("clbPer.Items2"), resources.GetString("clbPer.Items3")})
        Me.clbPer.Name = "clbPer"
        Me.hpAyuda.SetShowHelp(Me.clbPer, CType(resources.GetObject("clbPer.ShowHelp"), Boolean))
        '
        'cbForExpor
        '
        Me.cbForExpor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbForExpor, "cbForExpor")
        Me.cbForExpor.FormattingEnabled = True
        Me.cbForExpor.Name = "cbForExpor"
        Me.hpAyuda.SetShowHelp(Me.cbForExpor, CType(resources.GetObject("cbForExpor.ShowHelp"), Boolean))
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        Me.hpAyuda.SetShowHelp(Me.Label21, CType(resources.GetObject("Label21.ShowHelp"), Boolean))
        '
        'cbInten
        '
        Me.cbInten.DropDownHeight = 300
        Me.cbInten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbInten.DropDownWidth = 120
        resources.ApplyResources(Me.cbInten, "cbInten")
        Me.cbInten.FormattingEnabled = True
        Me.cbInten.Items.AddRange(New Object() {resources.GetString("cbInten.Items"), resources.GetString("cbInten.Items1"), resources.GetString("cbInten.Items2"), resources.GetString("cbInten.Items3"), resources.GetString("cbInten.Items4"), resources.GetString("cbInten.Items5"), resources.GetString("cbInten.Items6"), resources.GetString("cbInten.Items7"), resources.GetString("cbInten.Items8"), resources.GetString("cbInten.Items9"), resources.GetString("cbInten.Items10")})
        Me.cbInten.Name = "cbInten"
        Me.hpAyuda.SetShowHelp(Me.cbInten, CType(resources.GetObject("cbInten.ShowHelp"), Boolean))
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        Me.hpAyuda.SetShowHelp(Me.Label16, CType(resources.GetObject("Label16.ShowHelp"), Boolean))
        '
        'udPuntos
        '
        resources.ApplyResources(Me.udPuntos, "udPuntos")
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items1"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items2"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items3"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items4"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items5"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items6"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items7"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items8"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items9"))
        Me.udPuntos.Items.Add(resources.GetString("udPuntos.Items10"))
        Me.udPuntos.Name = "udPuntos"
        Me.hpAyuda.SetShowHelp(Me.udPuntos, CType(resources.GetObject("udPuntos.ShowHelp"), Boolean))
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        Me.hpAyuda.SetShowHelp(Me.Label18, CType(resources.GetObject("Label18.ShowHelp"), Boolean))
        '
        'tbDelY2
        '
        resources.ApplyResources(Me.tbDelY2, "tbDelY2")
        Me.tbDelY2.Name = "tbDelY2"
        Me.hpAyuda.SetShowHelp(Me.tbDelY2, CType(resources.GetObject("tbDelY2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbDelY2, resources.GetString("tbDelY2.ToolTip"))
        '
        'lbGrillaY2
        '
        resources.ApplyResources(Me.lbGrillaY2, "lbGrillaY2")
        Me.lbGrillaY2.Name = "lbGrillaY2"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaY2, CType(resources.GetObject("lbGrillaY2.ShowHelp"), Boolean))
        '
        'lbGrillaX2
        '
        resources.ApplyResources(Me.lbGrillaX2, "lbGrillaX2")
        Me.lbGrillaX2.Name = "lbGrillaX2"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaX2, CType(resources.GetObject("lbGrillaX2.ShowHelp"), Boolean))
        '
        'tbDelX2
        '
        resources.ApplyResources(Me.tbDelX2, "tbDelX2")
        Me.tbDelX2.Name = "tbDelX2"
        Me.hpAyuda.SetShowHelp(Me.tbDelX2, CType(resources.GetObject("tbDelX2.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbDelX2, resources.GetString("tbDelX2.ToolTip"))
        '
        'gbExpEsc
        '
        Me.gbExpEsc.Controls.Add(Me.btIniExpESC)
        Me.gbExpEsc.Controls.Add(Me.tbDelY3)
        Me.gbExpEsc.Controls.Add(Me.tbDelX3)
        Me.gbExpEsc.Controls.Add(Me.lbGrillaX3)
        Me.gbExpEsc.Controls.Add(Me.cbUseGra3)
        Me.gbExpEsc.Controls.Add(Me.lbGrillaY3)
        Me.gbExpEsc.Controls.Add(Me.lbEscAMEs)
        Me.gbExpEsc.Controls.Add(Me.lbEscMomAMEs)
        Me.gbExpEsc.Controls.Add(Me.Label25)
        Me.gbExpEsc.Controls.Add(Me.lbEscIntAMEs)
        Me.gbExpEsc.Controls.Add(Me.Label24)
        Me.gbExpEsc.Controls.Add(Me.rbNomEsc)
        resources.ApplyResources(Me.gbExpEsc, "gbExpEsc")
        Me.gbExpEsc.Name = "gbExpEsc"
        Me.hpAyuda.SetShowHelp(Me.gbExpEsc, CType(resources.GetObject("gbExpEsc.ShowHelp"), Boolean))
        Me.gbExpEsc.TabStop = False
        '
        'btIniExpESC
        '
        Me.btIniExpESC.BackColor = System.Drawing.Color.White
        Me.btIniExpESC.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btIniExpESC, "btIniExpESC")
        Me.btIniExpESC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btIniExpESC.Name = "btIniExpESC"
        Me.hpAyuda.SetShowHelp(Me.btIniExpESC, CType(resources.GetObject("btIniExpESC.ShowHelp"), Boolean))
        Me.btIniExpESC.Tag = ""
        Me.TtMensaje.SetToolTip(Me.btIniExpESC, resources.GetString("btIniExpESC.ToolTip"))
        Me.btIniExpESC.UseVisualStyleBackColor = False
        '
        'tbDelY3
        '
        resources.ApplyResources(Me.tbDelY3, "tbDelY3")
        Me.tbDelY3.Name = "tbDelY3"
        Me.hpAyuda.SetShowHelp(Me.tbDelY3, CType(resources.GetObject("tbDelY3.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbDelY3, resources.GetString("tbDelY3.ToolTip"))
        '
        'tbDelX3
        '
        resources.ApplyResources(Me.tbDelX3, "tbDelX3")
        Me.tbDelX3.Name = "tbDelX3"
        Me.hpAyuda.SetShowHelp(Me.tbDelX3, CType(resources.GetObject("tbDelX3.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbDelX3, resources.GetString("tbDelX3.ToolTip"))
        '
        'lbGrillaX3
        '
        resources.ApplyResources(Me.lbGrillaX3, "lbGrillaX3")
        Me.lbGrillaX3.Name = "lbGrillaX3"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaX3, CType(resources.GetObject("lbGrillaX3.ShowHelp"), Boolean))
        '
        'cbUseGra3
        '
        resources.ApplyResources(Me.cbUseGra3, "cbUseGra3")
        Me.cbUseGra3.Name = "cbUseGra3"
        Me.hpAyuda.SetShowHelp(Me.cbUseGra3, CType(resources.GetObject("cbUseGra3.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbUseGra3, resources.GetString("cbUseGra3.ToolTip"))
        Me.cbUseGra3.UseVisualStyleBackColor = True
        '
        'lbGrillaY3
        '
        resources.ApplyResources(Me.lbGrillaY3, "lbGrillaY3")
        Me.lbGrillaY3.Name = "lbGrillaY3"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaY3, CType(resources.GetObject("lbGrillaY3.ShowHelp"), Boolean))
        '
        'lbEscAMEs
        '
        resources.ApplyResources(Me.lbEscAMEs, "lbEscAMEs")
        Me.lbEscAMEs.FormattingEnabled = True
        Me.lbEscAMEs.Name = "lbEscAMEs"
        Me.hpAyuda.SetShowHelp(Me.lbEscAMEs, CType(resources.GetObject("lbEscAMEs.ShowHelp"), Boolean))
        '
        'lbEscMomAMEs
        '
        Me.lbEscMomAMEs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.lbEscMomAMEs, "lbEscMomAMEs")
        Me.lbEscMomAMEs.FormattingEnabled = True
        Me.lbEscMomAMEs.Name = "lbEscMomAMEs"
        Me.hpAyuda.SetShowHelp(Me.lbEscMomAMEs, CType(resources.GetObject("lbEscMomAMEs.ShowHelp"), Boolean))
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        Me.hpAyuda.SetShowHelp(Me.Label25, CType(resources.GetObject("Label25.ShowHelp"), Boolean))
        '
        'lbEscIntAMEs
        '
        Me.lbEscIntAMEs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.lbEscIntAMEs, "lbEscIntAMEs")
        Me.lbEscIntAMEs.FormattingEnabled = True
        Me.lbEscIntAMEs.Name = "lbEscIntAMEs"
        Me.hpAyuda.SetShowHelp(Me.lbEscIntAMEs, CType(resources.GetObject("lbEscIntAMEs.ShowHelp"), Boolean))
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        Me.hpAyuda.SetShowHelp(Me.Label24, CType(resources.GetObject("Label24.ShowHelp"), Boolean))
        '
        'rbNomEsc
        '
        resources.ApplyResources(Me.rbNomEsc, "rbNomEsc")
        Me.rbNomEsc.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.rbNomEsc.ImageList = Me.ilImaEsc
        Me.rbNomEsc.Name = "rbNomEsc"
        Me.hpAyuda.SetShowHelp(Me.rbNomEsc, CType(resources.GetObject("rbNomEsc.ShowHelp"), Boolean))
        Me.rbNomEsc.TabStop = True
        Me.rbNomEsc.UseVisualStyleBackColor = True
        '
        'ilImaEsc
        '
        Me.ilImaEsc.ImageStream = CType(resources.GetObject("ilImaEsc.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilImaEsc.TransparentColor = System.Drawing.Color.Transparent
        Me.ilImaEsc.Images.SetKeyName(0, "Escenario.gif")
        Me.ilImaEsc.Images.SetKeyName(1, "Scenery.gif")
        '
        'cbAmeDisp
        '
        Me.cbAmeDisp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbAmeDisp, "cbAmeDisp")
        Me.cbAmeDisp.FormattingEnabled = True
        Me.cbAmeDisp.Name = "cbAmeDisp"
        Me.hpAyuda.SetShowHelp(Me.cbAmeDisp, CType(resources.GetObject("cbAmeDisp.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbAmeDisp, resources.GetString("cbAmeDisp.ToolTip"))
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        Me.hpAyuda.SetShowHelp(Me.Label22, CType(resources.GetObject("Label22.ShowHelp"), Boolean))
        '
        'pnExpShape
        '
        Me.pnExpShape.Controls.Add(Me.gbSHPRaster)
        resources.ApplyResources(Me.pnExpShape, "pnExpShape")
        Me.pnExpShape.Name = "pnExpShape"
        Me.hpAyuda.SetShowHelp(Me.pnExpShape, CType(resources.GetObject("pnExpShape.ShowHelp"), Boolean))
        '
        'gbSHPRaster
        '
        Me.gbSHPRaster.Controls.Add(Me.tbDelY1)
        Me.gbSHPRaster.Controls.Add(Me.tbDelX1)
        Me.gbSHPRaster.Controls.Add(Me.btIniSHP2GRD)
        Me.gbSHPRaster.Controls.Add(Me.lbGrillaX1)
        Me.gbSHPRaster.Controls.Add(Me.cbUseGra1)
        Me.gbSHPRaster.Controls.Add(Me.lbGrillaY1)
        Me.gbSHPRaster.Controls.Add(Me.cbSHP2GRD)
        Me.gbSHPRaster.Controls.Add(Me.Label23)
        Me.gbSHPRaster.Controls.Add(Me.gbAmenazas)
        resources.ApplyResources(Me.gbSHPRaster, "gbSHPRaster")
        Me.gbSHPRaster.Name = "gbSHPRaster"
        Me.hpAyuda.SetShowHelp(Me.gbSHPRaster, CType(resources.GetObject("gbSHPRaster.ShowHelp"), Boolean))
        Me.gbSHPRaster.TabStop = False
        '
        'tbDelY1
        '
        resources.ApplyResources(Me.tbDelY1, "tbDelY1")
        Me.tbDelY1.Name = "tbDelY1"
        Me.hpAyuda.SetShowHelp(Me.tbDelY1, CType(resources.GetObject("tbDelY1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbDelY1, resources.GetString("tbDelY1.ToolTip"))
        '
        'tbDelX1
        '
        resources.ApplyResources(Me.tbDelX1, "tbDelX1")
        Me.tbDelX1.Name = "tbDelX1"
        Me.hpAyuda.SetShowHelp(Me.tbDelX1, CType(resources.GetObject("tbDelX1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.tbDelX1, resources.GetString("tbDelX1.ToolTip"))
        '
        'btIniSHP2GRD
        '
        Me.btIniSHP2GRD.BackColor = System.Drawing.Color.White
        Me.btIniSHP2GRD.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btIniSHP2GRD, "btIniSHP2GRD")
        Me.btIniSHP2GRD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btIniSHP2GRD.Name = "btIniSHP2GRD"
        Me.hpAyuda.SetShowHelp(Me.btIniSHP2GRD, CType(resources.GetObject("btIniSHP2GRD.ShowHelp"), Boolean))
        Me.btIniSHP2GRD.Tag = ""
        Me.TtMensaje.SetToolTip(Me.btIniSHP2GRD, resources.GetString("btIniSHP2GRD.ToolTip"))
        Me.btIniSHP2GRD.UseVisualStyleBackColor = False
        '
        'lbGrillaX1
        '
        resources.ApplyResources(Me.lbGrillaX1, "lbGrillaX1")
        Me.lbGrillaX1.Name = "lbGrillaX1"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaX1, CType(resources.GetObject("lbGrillaX1.ShowHelp"), Boolean))
        '
        'cbUseGra1
        '
        resources.ApplyResources(Me.cbUseGra1, "cbUseGra1")
        Me.cbUseGra1.Name = "cbUseGra1"
        Me.hpAyuda.SetShowHelp(Me.cbUseGra1, CType(resources.GetObject("cbUseGra1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbUseGra1, resources.GetString("cbUseGra1.ToolTip"))
        Me.cbUseGra1.UseVisualStyleBackColor = True
        '
        'lbGrillaY1
        '
        resources.ApplyResources(Me.lbGrillaY1, "lbGrillaY1")
        Me.lbGrillaY1.Name = "lbGrillaY1"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaY1, CType(resources.GetObject("lbGrillaY1.ShowHelp"), Boolean))
        '
        'cbSHP2GRD
        '
        Me.cbSHP2GRD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbSHP2GRD, "cbSHP2GRD")
        Me.cbSHP2GRD.FormattingEnabled = True
        Me.cbSHP2GRD.Name = "cbSHP2GRD"
        Me.hpAyuda.SetShowHelp(Me.cbSHP2GRD, CType(resources.GetObject("cbSHP2GRD.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.cbSHP2GRD, resources.GetString("cbSHP2GRD.ToolTip"))
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        Me.hpAyuda.SetShowHelp(Me.Label23, CType(resources.GetObject("Label23.ShowHelp"), Boolean))
        '
        'gbAmenazas
        '
        Me.gbAmenazas.Controls.Add(Me.btTodos1)
        Me.gbAmenazas.Controls.Add(Me.btInvertir1)
        Me.gbAmenazas.Controls.Add(Me.clbCamposGRD)
        resources.ApplyResources(Me.gbAmenazas, "gbAmenazas")
        Me.gbAmenazas.Name = "gbAmenazas"
        Me.hpAyuda.SetShowHelp(Me.gbAmenazas, CType(resources.GetObject("gbAmenazas.ShowHelp"), Boolean))
        Me.gbAmenazas.TabStop = False
        '
        'btTodos1
        '
        Me.btTodos1.BackColor = System.Drawing.Color.White
        Me.btTodos1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btTodos1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        resources.ApplyResources(Me.btTodos1, "btTodos1")
        Me.btTodos1.ImageList = Me.IconHer
        Me.btTodos1.Name = "btTodos1"
        Me.hpAyuda.SetShowHelp(Me.btTodos1, CType(resources.GetObject("btTodos1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btTodos1, resources.GetString("btTodos1.ToolTip"))
        Me.btTodos1.UseVisualStyleBackColor = False
        '
        'btInvertir1
        '
        Me.btInvertir1.BackColor = System.Drawing.Color.White
        Me.btInvertir1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btInvertir1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        resources.ApplyResources(Me.btInvertir1, "btInvertir1")
        Me.btInvertir1.ImageList = Me.IconHer
        Me.btInvertir1.Name = "btInvertir1"
        Me.hpAyuda.SetShowHelp(Me.btInvertir1, CType(resources.GetObject("btInvertir1.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btInvertir1, resources.GetString("btInvertir1.ToolTip"))
        Me.btInvertir1.UseVisualStyleBackColor = False
        '
        'clbCamposGRD
        '
        Me.clbCamposGRD.CheckOnClick = True
        resources.ApplyResources(Me.clbCamposGRD, "clbCamposGRD")
        Me.clbCamposGRD.FormattingEnabled = True
        Me.clbCamposGRD.Name = "clbCamposGRD"
        Me.hpAyuda.SetShowHelp(Me.clbCamposGRD, CType(resources.GetObject("clbCamposGRD.ShowHelp"), Boolean))
        '
        'PictureBox2
        '
        Me.hpAyuda.SetHelpKeyword(Me.PictureBox2, resources.GetString("PictureBox2.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me.PictureBox2, CType(resources.GetObject("PictureBox2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me.PictureBox2, resources.GetString("PictureBox2.HelpString"))
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.hpAyuda.SetShowHelp(Me.PictureBox2, CType(resources.GetObject("PictureBox2.ShowHelp"), Boolean))
        Me.PictureBox2.TabStop = False
        '
        'TtMensaje
        '
        Me.TtMensaje.IsBalloon = True
        Me.TtMensaje.ShowAlways = True
        '
        'btAnterior
        '
        resources.ApplyResources(Me.btAnterior, "btAnterior")
        Me.btAnterior.ImageList = Me.Iconos
        Me.btAnterior.Name = "btAnterior"
        Me.hpAyuda.SetShowHelp(Me.btAnterior, CType(resources.GetObject("btAnterior.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btAnterior, resources.GetString("btAnterior.ToolTip"))
        '
        'btSiguiente
        '
        resources.ApplyResources(Me.btSiguiente, "btSiguiente")
        Me.btSiguiente.ImageList = Me.Iconos
        Me.btSiguiente.Name = "btSiguiente"
        Me.hpAyuda.SetShowHelp(Me.btSiguiente, CType(resources.GetObject("btSiguiente.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btSiguiente, resources.GetString("btSiguiente.ToolTip"))
        '
        'btCancelar
        '
        resources.ApplyResources(Me.btCancelar, "btCancelar")
        Me.btCancelar.ImageList = Me.Iconos
        Me.btCancelar.Name = "btCancelar"
        Me.hpAyuda.SetShowHelp(Me.btCancelar, CType(resources.GetObject("btCancelar.ShowHelp"), Boolean))
        Me.TtMensaje.SetToolTip(Me.btCancelar, resources.GetString("btCancelar.ToolTip"))
        '
        'tmCronACT
        '
        Me.tmCronACT.Interval = 999
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'fbdBuscaDestino
        '
        resources.ApplyResources(Me.fbdBuscaDestino, "fbdBuscaDestino")
        '
        'hpAyuda
        '
        resources.ApplyResources(Me.hpAyuda, "hpAyuda")
        '
        'btFindPath
        '
        resources.ApplyResources(Me.btFindPath, "btFindPath")
        Me.btFindPath.Name = "btFindPath"
        Me.hpAyuda.SetShowHelp(Me.btFindPath, CType(resources.GetObject("btFindPath.ShowHelp"), Boolean))
        Me.btFindPath.UseVisualStyleBackColor = True
        '
        'frmConfCAL
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.btFindPath)
        Me.Controls.Add(Me.btAnterior)
        Me.Controls.Add(Me.lbMensaje)
        Me.Controls.Add(Me.btSiguiente)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.pArbolNod)
        Me.Controls.Add(Me.pnPaso5)
        Me.Controls.Add(Me.pnPaso4)
        Me.Controls.Add(Me.pnPaso1)
        Me.Controls.Add(Me.pnPaso3)
        Me.Controls.Add(Me.pnPaso2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.hpAyuda.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfCAL"
        Me.hpAyuda.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowInTaskbar = False
        Me.pArbolNod.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnPaso1.ResumeLayout(False)
        Me.gbEfecSit.ResumeLayout(False)
        Me.gbTipoAnal.ResumeLayout(False)
        Me.gbTipoAnal.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbProbal.ResumeLayout(False)
        CType(Me.dgTempor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDeterm.ResumeLayout(False)
        Me.gbDeterm.PerformLayout()
        Me.pnPaso2.ResumeLayout(False)
        Me.pnPaso2.PerformLayout()
        Me.gbProTot.ResumeLayout(False)
        Me.gbProTot.PerformLayout()
        Me.pnPaso3.ResumeLayout(False)
        Me.pnPaso3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbComVisual.ResumeLayout(False)
        Me.gbFigura.ResumeLayout(False)
        CType(Me.nudNumClases, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGrafEst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnPaso4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.gbAgruObj.ResumeLayout(False)
        Me.gbAgruObj.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnPaso5.ResumeLayout(False)
        Me.pnExpAme.ResumeLayout(False)
        Me.pnExpAme.PerformLayout()
        Me.gbExpAme.ResumeLayout(False)
        Me.gbExpAme.PerformLayout()
        Me.gbRetornos.ResumeLayout(False)
        Me.gbRetornos.PerformLayout()
        Me.gbExpEsc.ResumeLayout(False)
        Me.gbExpEsc.PerformLayout()
        Me.pnExpShape.ResumeLayout(False)
        Me.gbSHPRaster.ResumeLayout(False)
        Me.gbSHPRaster.PerformLayout()
        Me.gbAmenazas.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
