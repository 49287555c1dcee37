Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configuración  ")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Cálculo  ")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Resultados  ")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("PostProcesamiento        ")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Exportación  ")
        Me.Iconos = New System.Windows.Forms.ImageList(Me.components)
        Me.tbNewRet = New System.Windows.Forms.TextBox()
        Me.cbUseGra2 = New System.Windows.Forms.CheckBox()
        Me.btTodos2 = New System.Windows.Forms.Button()
        Me.IconHer = New System.Windows.Forms.ImageList(Me.components)
        Me.btIniExpor = New System.Windows.Forms.Button()
        Me.rbPanCon2 = New System.Windows.Forms.RadioButton()
        Me.ilExpLabel = New System.Windows.Forms.ImageList(Me.components)
        Me.btAgregar = New System.Windows.Forms.Button()
        Me.btInvertir2 = New System.Windows.Forms.Button()
        Me.gbRetornos = New System.Windows.Forms.GroupBox()
        Me.clbPer = New System.Windows.Forms.CheckedListBox()
        Me.cbForExpor = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbInten = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.udPuntos = New System.Windows.Forms.DomainUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tbDelY2 = New System.Windows.Forms.TextBox()
        Me.gbExpAme = New System.Windows.Forms.GroupBox()
        Me.lbGrillaY2 = New System.Windows.Forms.Label()
        Me.lbGrillaX2 = New System.Windows.Forms.Label()
        Me.tbDelX2 = New System.Windows.Forms.TextBox()
        Me.btCalShape2 = New System.Windows.Forms.Button()
        Me.pnExpAme = New System.Windows.Forms.Panel()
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
        Me.lbComAgrup = New System.Windows.Forms.ListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.tbComando = New System.Windows.Forms.TextBox()
        Me.btEliVinc = New System.Windows.Forms.Button()
        Me.btCalShape1 = New System.Windows.Forms.Button()
        Me.btAgrVinc = New System.Windows.Forms.Button()
        Me.btAplicarFun1 = New System.Windows.Forms.Button()
        Me.lbRelTablas = New System.Windows.Forms.ListBox()
        Me.cbShapeDest = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tbShpAgrup = New System.Windows.Forms.TextBox()
        Me.btBusdbfPlus = New System.Windows.Forms.Button()
        Me.lbArcAdi = New System.Windows.Forms.ListBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btAplicarFun2 = New System.Windows.Forms.Button()
        Me.pnPaso5 = New System.Windows.Forms.Panel()
        Me.rbPanCon1 = New System.Windows.Forms.RadioButton()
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
        Me.btAnterior = New System.Windows.Forms.Button()
        Me.sfdImagen = New System.Windows.Forms.SaveFileDialog()
        Me.fbdBuscaDestino = New System.Windows.Forms.FolderBrowserDialog()
        Me.btSiguiente = New System.Windows.Forms.Button()
        Me.btCancelar = New System.Windows.Forms.Button()
        Me.btElimAgrup = New System.Windows.Forms.Button()
        Me.gbAgruObj = New System.Windows.Forms.GroupBox()
        Me.btExpFunVun1 = New System.Windows.Forms.Button()
        Me.btBusdbfVin = New System.Windows.Forms.Button()
        Me.bVulner = New System.Windows.Forms.Button()
        Me.dgTempor = New System.Windows.Forms.DataGrid()
        Me.btDelTemp = New System.Windows.Forms.Button()
        Me.btExpFunVun2 = New System.Windows.Forms.Button()
        Me.gbProbal = New System.Windows.Forms.GroupBox()
        Me.btTemp = New System.Windows.Forms.Button()
        Me.tbFileVul = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btResLog = New System.Windows.Forms.Button()
        Me.pnPaso2 = New System.Windows.Forms.Panel()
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
        Me.bFileAme = New System.Windows.Forms.Button()
        Me.gbEfecSit = New System.Windows.Forms.GroupBox()
        Me.btEliminar = New System.Windows.Forms.Button()
        Me.btRemFile = New System.Windows.Forms.Button()
        Me.btAddFile = New System.Windows.Forms.Button()
        Me.lbEfecFiles = New System.Windows.Forms.ListBox()
        Me.gbDeterm = New System.Windows.Forms.GroupBox()
        Me.lbEscenario = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbAmeDeter = New System.Windows.Forms.ComboBox()
        Me.pnPaso1 = New System.Windows.Forms.Panel()
        Me.gbTipoAnal = New System.Windows.Forms.GroupBox()
        Me.rbTipoAnal2 = New System.Windows.Forms.RadioButton()
        Me.rbTipoAnal1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.clbInfraestructura = New System.Windows.Forms.CheckedListBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbMensaje = New System.Windows.Forms.Label()
        Me.pArbolNod = New System.Windows.Forms.Panel()
        Me.tvETAPA = New System.Windows.Forms.TreeView()
        Me.tbDesSt = New System.Windows.Forms.TextBox()
        Me.tbProm = New System.Windows.Forms.TextBox()
        Me.gbFigura = New System.Windows.Forms.GroupBox()
        Me.btGuaIma = New System.Windows.Forms.Button()
        Me.btRedGraf = New System.Windows.Forms.Button()
        Me.nudNumClases = New System.Windows.Forms.NumericUpDown()
        Me.cbAutoRango = New System.Windows.Forms.CheckBox()
        Me.btCopGrafEst = New System.Windows.Forms.Button()
        Me.btCopDatEst = New System.Windows.Forms.Button()
        Me.pbGrafEst = New System.Windows.Forms.PictureBox()
        Me.tbMin = New System.Windows.Forms.TextBox()
        Me.tbMax = New System.Windows.Forms.TextBox()
        Me.btCent = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btRegen = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.pnPaso4 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cbArcResul = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbValProm = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.gbComVisual = New System.Windows.Forms.GroupBox()
        Me.btExten = New System.Windows.Forms.Button()
        Me.pnPaso3 = New System.Windows.Forms.Panel()
        Me.btDesCal = New System.Windows.Forms.Button()
        Me.btRecFrec = New System.Windows.Forms.Button()
        Me.cbDatAnal = New System.Windows.Forms.ComboBox()
        Me.btGrafPML = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.hpAyuda = New System.Windows.Forms.HelpProvider()
        Me.TtMensaje = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmFinCal = New System.Windows.Forms.Timer(Me.components)
        Me.tmCronACT = New System.Windows.Forms.Timer(Me.components)
        Me.gbRetornos.SuspendLayout()
        Me.gbExpAme.SuspendLayout()
        Me.pnExpAme.SuspendLayout()
        Me.gbExpEsc.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnPaso5.SuspendLayout()
        Me.pnExpShape.SuspendLayout()
        Me.gbSHPRaster.SuspendLayout()
        Me.gbAmenazas.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAgruObj.SuspendLayout()
        CType(Me.dgTempor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbProbal.SuspendLayout()
        Me.pnPaso2.SuspendLayout()
        Me.gbProTot.SuspendLayout()
        Me.gbEfecSit.SuspendLayout()
        Me.gbDeterm.SuspendLayout()
        Me.pnPaso1.SuspendLayout()
        Me.gbTipoAnal.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pArbolNod.SuspendLayout()
        Me.gbFigura.SuspendLayout()
        CType(Me.nudNumClases, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbGrafEst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnPaso4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.gbComVisual.SuspendLayout()
        Me.pnPaso3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Iconos
        '
        Me.Iconos.ImageStream = CType(resources.GetObject("Iconos.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Iconos.TransparentColor = System.Drawing.Color.Transparent
        Me.Iconos.Images.SetKeyName(0, "Cuadro2.ico")
        Me.Iconos.Images.SetKeyName(1, "StopCAPRA.ico")
        Me.Iconos.Images.SetKeyName(2, "Aer4.ico")
        Me.Iconos.Images.SetKeyName(3, "Aer5.ico")
        Me.Iconos.Images.SetKeyName(4, "OpenFile.ico")
        Me.Iconos.Images.SetKeyName(5, "028.ico")
        Me.Iconos.Images.SetKeyName(6, "ElimColum.ico")
        Me.Iconos.Images.SetKeyName(7, "Cap35.ico")
        Me.Iconos.Images.SetKeyName(8, "Aer8.ico")
        Me.Iconos.Images.SetKeyName(9, "cerrarwin.ico")
        Me.Iconos.Images.SetKeyName(10, "RunCAPRA.ico")
        Me.Iconos.Images.SetKeyName(11, "PauseCAPRA.ico")
        '
        'tbNewRet
        '
        Me.tbNewRet.Location = New System.Drawing.Point(32, 62)
        Me.tbNewRet.Name = "tbNewRet"
        Me.hpAyuda.SetShowHelp(Me.tbNewRet, True)
        Me.tbNewRet.Size = New System.Drawing.Size(74, 20)
        Me.tbNewRet.TabIndex = 99
        Me.TtMensaje.SetToolTip(Me.tbNewRet, "Para agregar el nuevo valor a la lista escriba el valor y luego presione Enter. Para cancelar precione ESC")
        Me.tbNewRet.Visible = False
        '
        'cbUseGra2
        '
        Me.cbUseGra2.AutoSize = True
        Me.cbUseGra2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cbUseGra2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbUseGra2.Location = New System.Drawing.Point(186, 86)
        Me.cbUseGra2.Name = "cbUseGra2"
        Me.hpAyuda.SetShowHelp(Me.cbUseGra2, True)
        Me.cbUseGra2.Size = New System.Drawing.Size(83, 17)
        Me.cbUseGra2.TabIndex = 117
        Me.cbUseGra2.Text = "Usar grados"
        Me.TtMensaje.SetToolTip(Me.cbUseGra2, "Cambiar escala de generación de gilla (Grados/Km)")
        Me.cbUseGra2.UseVisualStyleBackColor = True
        '
        'btTodos2
        '
        Me.btTodos2.BackColor = System.Drawing.Color.White
        Me.btTodos2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btTodos2.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btTodos2.ImageIndex = 4
        Me.btTodos2.ImageList = Me.IconHer
        Me.btTodos2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btTodos2.Location = New System.Drawing.Point(3, 38)
        Me.btTodos2.Name = "btTodos2"
        Me.hpAyuda.SetShowHelp(Me.btTodos2, True)
        Me.btTodos2.Size = New System.Drawing.Size(26, 26)
        Me.btTodos2.TabIndex = 96
        Me.TtMensaje.SetToolTip(Me.btTodos2, "Seleccionar todos los periodos disponibles")
        Me.btTodos2.UseVisualStyleBackColor = False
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
        'btIniExpor
        '
        Me.btIniExpor.BackColor = System.Drawing.Color.White
        Me.btIniExpor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btIniExpor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btIniExpor.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btIniExpor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btIniExpor.Location = New System.Drawing.Point(265, 82)
        Me.btIniExpor.Name = "btIniExpor"
        Me.hpAyuda.SetShowHelp(Me.btIniExpor, True)
        Me.btIniExpor.Size = New System.Drawing.Size(93, 26)
        Me.btIniExpor.TabIndex = 97
        Me.btIniExpor.Tag = ""
        Me.btIniExpor.Text = "&Iniciar"
        Me.TtMensaje.SetToolTip(Me.btIniExpor, "Iniciar/Cancelar generación de mapas de amenaza")
        Me.btIniExpor.UseVisualStyleBackColor = False
        '
        'rbPanCon2
        '
        Me.rbPanCon2.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPanCon2.BackColor = System.Drawing.Color.Transparent
        Me.rbPanCon2.ImageIndex = 0
        Me.rbPanCon2.ImageList = Me.ilExpLabel
        Me.rbPanCon2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbPanCon2.Location = New System.Drawing.Point(6, 97)
        Me.rbPanCon2.Name = "rbPanCon2"
        Me.hpAyuda.SetShowHelp(Me.rbPanCon2, True)
        Me.rbPanCon2.Size = New System.Drawing.Size(25, 64)
        Me.rbPanCon2.TabIndex = 112
        Me.TtMensaje.SetToolTip(Me.rbPanCon2, "Cambiar la visualización de herramientas para exportar SHAPEs")
        Me.rbPanCon2.UseVisualStyleBackColor = False
        '
        'ilExpLabel
        '
        Me.ilExpLabel.ImageStream = CType(resources.GetObject("ilExpLabel.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilExpLabel.TransparentColor = System.Drawing.Color.Transparent
        Me.ilExpLabel.Images.SetKeyName(0, "SHAPEFile.gif")
        Me.ilExpLabel.Images.SetKeyName(1, "AMEFile.gif")
        '
        'btAgregar
        '
        Me.btAgregar.BackColor = System.Drawing.Color.White
        Me.btAgregar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAgregar.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btAgregar.ImageIndex = 5
        Me.btAgregar.ImageList = Me.IconHer
        Me.btAgregar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btAgregar.Location = New System.Drawing.Point(3, 63)
        Me.btAgregar.Name = "btAgregar"
        Me.hpAyuda.SetShowHelp(Me.btAgregar, True)
        Me.btAgregar.Size = New System.Drawing.Size(26, 26)
        Me.btAgregar.TabIndex = 100
        Me.TtMensaje.SetToolTip(Me.btAgregar, "Agregar un nuevo periodo de retorno")
        Me.btAgregar.UseVisualStyleBackColor = False
        '
        'btInvertir2
        '
        Me.btInvertir2.BackColor = System.Drawing.Color.White
        Me.btInvertir2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btInvertir2.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btInvertir2.ImageIndex = 3
        Me.btInvertir2.ImageList = Me.IconHer
        Me.btInvertir2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btInvertir2.Location = New System.Drawing.Point(3, 13)
        Me.btInvertir2.Name = "btInvertir2"
        Me.hpAyuda.SetShowHelp(Me.btInvertir2, True)
        Me.btInvertir2.Size = New System.Drawing.Size(26, 26)
        Me.btInvertir2.TabIndex = 95
        Me.TtMensaje.SetToolTip(Me.btInvertir2, "Invertir la selección de periodos de retorno para el cálculo")
        Me.btInvertir2.UseVisualStyleBackColor = False
        '
        'gbRetornos
        '
        Me.gbRetornos.Controls.Add(Me.btAgregar)
        Me.gbRetornos.Controls.Add(Me.tbNewRet)
        Me.gbRetornos.Controls.Add(Me.btTodos2)
        Me.gbRetornos.Controls.Add(Me.btInvertir2)
        Me.gbRetornos.Controls.Add(Me.clbPer)
        Me.gbRetornos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gbRetornos.Location = New System.Drawing.Point(6, 15)
        Me.gbRetornos.Name = "gbRetornos"
        Me.hpAyuda.SetShowHelp(Me.gbRetornos, True)
        Me.gbRetornos.Size = New System.Drawing.Size(112, 91)
        Me.gbRetornos.TabIndex = 102
        Me.gbRetornos.TabStop = False
        Me.gbRetornos.Text = "Retorno(años)"
        '
        'clbPer
        '
        Me.clbPer.CheckOnClick = True
        Me.clbPer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.clbPer.FormattingEnabled = True
        Me.clbPer.Items.AddRange(New Object() {"50", "100", "500", "1000"})
        Me.clbPer.Location = New System.Drawing.Point(31, 19)
        Me.clbPer.Name = "clbPer"
        Me.hpAyuda.SetShowHelp(Me.clbPer, True)
        Me.clbPer.Size = New System.Drawing.Size(76, 64)
        Me.clbPer.TabIndex = 94
        '
        'cbForExpor
        '
        Me.cbForExpor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbForExpor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cbForExpor.FormattingEnabled = True
        Me.cbForExpor.Location = New System.Drawing.Point(186, 59)
        Me.cbForExpor.Name = "cbForExpor"
        Me.hpAyuda.SetShowHelp(Me.cbForExpor, True)
        Me.cbForExpor.Size = New System.Drawing.Size(172, 21)
        Me.cbForExpor.TabIndex = 105
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(118, 62)
        Me.Label21.Name = "Label21"
        Me.hpAyuda.SetShowHelp(Me.Label21, True)
        Me.Label21.Size = New System.Drawing.Size(56, 13)
        Me.Label21.TabIndex = 104
        Me.Label21.Text = "Formato:"
        '
        'cbInten
        '
        Me.cbInten.DropDownHeight = 300
        Me.cbInten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbInten.DropDownWidth = 120
        Me.cbInten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cbInten.FormattingEnabled = True
        Me.cbInten.IntegralHeight = False
        Me.cbInten.Items.AddRange(New Object() {"Todas las intesidades", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbInten.Location = New System.Drawing.Point(311, 35)
        Me.cbInten.Name = "cbInten"
        Me.hpAyuda.SetShowHelp(Me.cbInten, True)
        Me.cbInten.Size = New System.Drawing.Size(47, 21)
        Me.cbInten.TabIndex = 104
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(240, 38)
        Me.Label16.Name = "Label16"
        Me.hpAyuda.SetShowHelp(Me.Label16, True)
        Me.Label16.Size = New System.Drawing.Size(70, 13)
        Me.Label16.TabIndex = 103
        Me.Label16.Text = "Intensidades:"
        '
        'udPuntos
        '
        Me.udPuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.udPuntos.Items.Add("10")
        Me.udPuntos.Items.Add("11")
        Me.udPuntos.Items.Add("12")
        Me.udPuntos.Items.Add("13")
        Me.udPuntos.Items.Add("14")
        Me.udPuntos.Items.Add("15")
        Me.udPuntos.Items.Add("16")
        Me.udPuntos.Items.Add("17")
        Me.udPuntos.Items.Add("18")
        Me.udPuntos.Items.Add("19")
        Me.udPuntos.Items.Add("20")
        Me.udPuntos.Location = New System.Drawing.Point(187, 35)
        Me.udPuntos.Name = "udPuntos"
        Me.hpAyuda.SetShowHelp(Me.udPuntos, True)
        Me.udPuntos.Size = New System.Drawing.Size(47, 20)
        Me.udPuntos.TabIndex = 102
        Me.udPuntos.Text = "10"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(118, 36)
        Me.Label18.Name = "Label18"
        Me.hpAyuda.SetShowHelp(Me.Label18, True)
        Me.Label18.Size = New System.Drawing.Size(66, 13)
        Me.Label18.TabIndex = 101
        Me.Label18.Text = "Punt. Curva:"
        '
        'tbDelY2
        '
        Me.tbDelY2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbDelY2.Location = New System.Drawing.Point(311, 13)
        Me.tbDelY2.Name = "tbDelY2"
        Me.hpAyuda.SetShowHelp(Me.tbDelY2, True)
        Me.tbDelY2.Size = New System.Drawing.Size(47, 20)
        Me.tbDelY2.TabIndex = 100
        Me.tbDelY2.Text = "30"
        Me.tbDelY2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TtMensaje.SetToolTip(Me.tbDelY2, "Espaciamiento en Y de la grilla de salida")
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
        Me.gbExpAme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.gbExpAme.Location = New System.Drawing.Point(6, 23)
        Me.gbExpAme.Name = "gbExpAme"
        Me.hpAyuda.SetShowHelp(Me.gbExpAme, True)
        Me.gbExpAme.Size = New System.Drawing.Size(362, 112)
        Me.gbExpAme.TabIndex = 106
        Me.gbExpAme.TabStop = False
        Me.gbExpAme.Text = "Exportar mapa de amenaza"
        '
        'lbGrillaY2
        '
        Me.lbGrillaY2.AutoSize = True
        Me.lbGrillaY2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbGrillaY2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbGrillaY2.Location = New System.Drawing.Point(240, 17)
        Me.lbGrillaY2.Name = "lbGrillaY2"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaY2, True)
        Me.lbGrillaY2.Size = New System.Drawing.Size(64, 13)
        Me.lbGrillaY2.TabIndex = 99
        Me.lbGrillaY2.Text = "Grilla Y(Km):"
        '
        'lbGrillaX2
        '
        Me.lbGrillaX2.AutoSize = True
        Me.lbGrillaX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbGrillaX2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbGrillaX2.Location = New System.Drawing.Point(118, 17)
        Me.lbGrillaX2.Name = "lbGrillaX2"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaX2, True)
        Me.lbGrillaX2.Size = New System.Drawing.Size(64, 13)
        Me.lbGrillaX2.TabIndex = 97
        Me.lbGrillaX2.Text = "Grilla X(Km):"
        '
        'tbDelX2
        '
        Me.tbDelX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbDelX2.Location = New System.Drawing.Point(187, 13)
        Me.tbDelX2.Name = "tbDelX2"
        Me.hpAyuda.SetShowHelp(Me.tbDelX2, True)
        Me.tbDelX2.Size = New System.Drawing.Size(47, 20)
        Me.tbDelX2.TabIndex = 98
        Me.tbDelX2.Text = "30"
        Me.tbDelX2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TtMensaje.SetToolTip(Me.tbDelX2, "Espaciamiento en X de la grilla de salida")
        '
        'btCalShape2
        '
        Me.btCalShape2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btCalShape2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCalShape2.ImageIndex = 11
        Me.btCalShape2.ImageList = Me.Iconos
        Me.btCalShape2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCalShape2.Location = New System.Drawing.Point(4, 40)
        Me.btCalShape2.Name = "btCalShape2"
        Me.hpAyuda.SetShowHelp(Me.btCalShape2, True)
        Me.btCalShape2.Size = New System.Drawing.Size(24, 24)
        Me.btCalShape2.TabIndex = 106
        Me.btCalShape2.Text = " "
        Me.btCalShape2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.btCalShape2, "Calculadora de campos de agruapción")
        Me.btCalShape2.UseVisualStyleBackColor = True
        '
        'pnExpAme
        '
        Me.pnExpAme.Controls.Add(Me.gbExpAme)
        Me.pnExpAme.Controls.Add(Me.gbExpEsc)
        Me.pnExpAme.Controls.Add(Me.cbAmeDisp)
        Me.pnExpAme.Controls.Add(Me.Label22)
        Me.pnExpAme.Location = New System.Drawing.Point(35, 3)
        Me.pnExpAme.Name = "pnExpAme"
        Me.hpAyuda.SetShowHelp(Me.pnExpAme, True)
        Me.pnExpAme.Size = New System.Drawing.Size(372, 225)
        Me.pnExpAme.TabIndex = 110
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
        Me.gbExpEsc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.gbExpEsc.Location = New System.Drawing.Point(6, 135)
        Me.gbExpEsc.Name = "gbExpEsc"
        Me.hpAyuda.SetShowHelp(Me.gbExpEsc, True)
        Me.gbExpEsc.Size = New System.Drawing.Size(362, 87)
        Me.gbExpEsc.TabIndex = 107
        Me.gbExpEsc.TabStop = False
        Me.gbExpEsc.Text = "Exportar escenario"
        '
        'btIniExpESC
        '
        Me.btIniExpESC.BackColor = System.Drawing.Color.White
        Me.btIniExpESC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btIniExpESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btIniExpESC.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btIniExpESC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btIniExpESC.Location = New System.Drawing.Point(265, 58)
        Me.btIniExpESC.Name = "btIniExpESC"
        Me.hpAyuda.SetShowHelp(Me.btIniExpESC, True)
        Me.btIniExpESC.Size = New System.Drawing.Size(93, 26)
        Me.btIniExpESC.TabIndex = 98
        Me.btIniExpESC.Tag = ""
        Me.btIniExpESC.Text = "&Iniciar"
        Me.TtMensaje.SetToolTip(Me.btIniExpESC, "Iniciar/Cancelar generación de mapas de amenaza")
        Me.btIniExpESC.UseVisualStyleBackColor = False
        '
        'tbDelY3
        '
        Me.tbDelY3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbDelY3.Location = New System.Drawing.Point(67, 40)
        Me.tbDelY3.Name = "tbDelY3"
        Me.hpAyuda.SetShowHelp(Me.tbDelY3, True)
        Me.tbDelY3.Size = New System.Drawing.Size(30, 20)
        Me.tbDelY3.TabIndex = 113
        Me.tbDelY3.Text = "30"
        Me.tbDelY3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TtMensaje.SetToolTip(Me.tbDelY3, "Espaciamiento en Y de la grilla de salida")
        '
        'tbDelX3
        '
        Me.tbDelX3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbDelX3.Location = New System.Drawing.Point(67, 16)
        Me.tbDelX3.Name = "tbDelX3"
        Me.hpAyuda.SetShowHelp(Me.tbDelX3, True)
        Me.tbDelX3.Size = New System.Drawing.Size(30, 20)
        Me.tbDelX3.TabIndex = 115
        Me.tbDelX3.Text = "30"
        Me.tbDelX3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TtMensaje.SetToolTip(Me.tbDelX3, "Espaciamiento en X de la grilla de salida")
        '
        'lbGrillaX3
        '
        Me.lbGrillaX3.AutoSize = True
        Me.lbGrillaX3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbGrillaX3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbGrillaX3.Location = New System.Drawing.Point(2, 18)
        Me.lbGrillaX3.Name = "lbGrillaX3"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaX3, True)
        Me.lbGrillaX3.Size = New System.Drawing.Size(64, 13)
        Me.lbGrillaX3.TabIndex = 112
        Me.lbGrillaX3.Text = "Grilla X(Km):"
        '
        'cbUseGra3
        '
        Me.cbUseGra3.AutoSize = True
        Me.cbUseGra3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cbUseGra3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbUseGra3.Location = New System.Drawing.Point(7, 65)
        Me.cbUseGra3.Name = "cbUseGra3"
        Me.hpAyuda.SetShowHelp(Me.cbUseGra3, True)
        Me.cbUseGra3.Size = New System.Drawing.Size(83, 17)
        Me.cbUseGra3.TabIndex = 116
        Me.cbUseGra3.Text = "Usar grados"
        Me.TtMensaje.SetToolTip(Me.cbUseGra3, "Cambiar escala de generación de gilla (Grados/Km)")
        Me.cbUseGra3.UseVisualStyleBackColor = True
        '
        'lbGrillaY3
        '
        Me.lbGrillaY3.AutoSize = True
        Me.lbGrillaY3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbGrillaY3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbGrillaY3.Location = New System.Drawing.Point(2, 43)
        Me.lbGrillaY3.Name = "lbGrillaY3"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaY3, True)
        Me.lbGrillaY3.Size = New System.Drawing.Size(64, 13)
        Me.lbGrillaY3.TabIndex = 114
        Me.lbGrillaY3.Text = "Grilla Y(Km):"
        '
        'lbEscAMEs
        '
        Me.lbEscAMEs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbEscAMEs.FormattingEnabled = True
        Me.lbEscAMEs.HorizontalScrollbar = True
        Me.lbEscAMEs.Location = New System.Drawing.Point(115, 14)
        Me.lbEscAMEs.Name = "lbEscAMEs"
        Me.hpAyuda.SetShowHelp(Me.lbEscAMEs, True)
        Me.lbEscAMEs.Size = New System.Drawing.Size(144, 69)
        Me.lbEscAMEs.TabIndex = 110
        '
        'lbEscMomAMEs
        '
        Me.lbEscMomAMEs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lbEscMomAMEs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbEscMomAMEs.FormattingEnabled = True
        Me.lbEscMomAMEs.Location = New System.Drawing.Point(318, 35)
        Me.lbEscMomAMEs.Name = "lbEscMomAMEs"
        Me.hpAyuda.SetShowHelp(Me.lbEscMomAMEs, True)
        Me.lbEscMomAMEs.Size = New System.Drawing.Size(38, 21)
        Me.lbEscMomAMEs.TabIndex = 109
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(262, 39)
        Me.Label25.Name = "Label25"
        Me.hpAyuda.SetShowHelp(Me.Label25, True)
        Me.Label25.Size = New System.Drawing.Size(54, 13)
        Me.Label25.TabIndex = 108
        Me.Label25.Text = "Momento:"
        '
        'lbEscIntAMEs
        '
        Me.lbEscIntAMEs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lbEscIntAMEs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbEscIntAMEs.FormattingEnabled = True
        Me.lbEscIntAMEs.Location = New System.Drawing.Point(318, 12)
        Me.lbEscIntAMEs.Name = "lbEscIntAMEs"
        Me.hpAyuda.SetShowHelp(Me.lbEscIntAMEs, True)
        Me.lbEscIntAMEs.Size = New System.Drawing.Size(38, 21)
        Me.lbEscIntAMEs.TabIndex = 107
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(262, 16)
        Me.Label24.Name = "Label24"
        Me.hpAyuda.SetShowHelp(Me.Label24, True)
        Me.Label24.Size = New System.Drawing.Size(59, 13)
        Me.Label24.TabIndex = 106
        Me.Label24.Text = "Intensidad:"
        '
        'rbNomEsc
        '
        Me.rbNomEsc.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbNomEsc.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.rbNomEsc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbNomEsc.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.rbNomEsc.ImageIndex = 0
        Me.rbNomEsc.ImageList = Me.ilImaEsc
        Me.rbNomEsc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbNomEsc.Location = New System.Drawing.Point(94, 22)
        Me.rbNomEsc.Name = "rbNomEsc"
        Me.hpAyuda.SetShowHelp(Me.rbNomEsc, True)
        Me.rbNomEsc.Size = New System.Drawing.Size(18, 61)
        Me.rbNomEsc.TabIndex = 117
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
        Me.cbAmeDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cbAmeDisp.FormattingEnabled = True
        Me.cbAmeDisp.Location = New System.Drawing.Point(105, 2)
        Me.cbAmeDisp.Name = "cbAmeDisp"
        Me.hpAyuda.SetShowHelp(Me.cbAmeDisp, True)
        Me.cbAmeDisp.Size = New System.Drawing.Size(263, 21)
        Me.cbAmeDisp.TabIndex = 107
        Me.TtMensaje.SetToolTip(Me.cbAmeDisp, "Archivo de amenaza seleccionado para la generacion de mapas de amenaza")
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(4, 6)
        Me.Label22.Name = "Label22"
        Me.hpAyuda.SetShowHelp(Me.Label22, True)
        Me.Label22.Size = New System.Drawing.Size(100, 13)
        Me.Label22.TabIndex = 106
        Me.Label22.Text = "Amenaza (AME):"
        '
        'lbComAgrup
        '
        Me.lbComAgrup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbComAgrup.FormattingEnabled = True
        Me.lbComAgrup.HorizontalScrollbar = True
        Me.lbComAgrup.Location = New System.Drawing.Point(31, 43)
        Me.lbComAgrup.Name = "lbComAgrup"
        Me.lbComAgrup.ScrollAlwaysVisible = True
        Me.hpAyuda.SetShowHelp(Me.lbComAgrup, True)
        Me.lbComAgrup.Size = New System.Drawing.Size(165, 82)
        Me.lbComAgrup.TabIndex = 105
        Me.TtMensaje.SetToolTip(Me.lbComAgrup, "Lista de campos asociados a crear")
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
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GroupBox3.Location = New System.Drawing.Point(206, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.hpAyuda.SetShowHelp(Me.GroupBox3, True)
        Me.GroupBox3.Size = New System.Drawing.Size(200, 225)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Creación de campos"
        '
        'tbComando
        '
        Me.tbComando.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.tbComando.Location = New System.Drawing.Point(32, 136)
        Me.tbComando.Multiline = True
        Me.tbComando.Name = "tbComando"
        Me.tbComando.ReadOnly = True
        Me.tbComando.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.hpAyuda.SetShowHelp(Me.tbComando, True)
        Me.tbComando.Size = New System.Drawing.Size(163, 85)
        Me.tbComando.TabIndex = 111
        Me.TtMensaje.SetToolTip(Me.tbComando, "Formula de datos a aplicar")
        '
        'btEliVinc
        '
        Me.btEliVinc.Enabled = False
        Me.btEliVinc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btEliVinc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btEliVinc.ImageIndex = 11
        Me.btEliVinc.ImageList = Me.Iconos
        Me.btEliVinc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btEliVinc.Location = New System.Drawing.Point(5, 43)
        Me.btEliVinc.Name = "btEliVinc"
        Me.hpAyuda.SetShowHelp(Me.btEliVinc, True)
        Me.btEliVinc.Size = New System.Drawing.Size(24, 24)
        Me.btEliVinc.TabIndex = 117
        Me.btEliVinc.Text = " "
        Me.btEliVinc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.btEliVinc, "Eliminar relación entre tablas independientes")
        Me.btEliVinc.UseVisualStyleBackColor = True
        '
        'btCalShape1
        '
        Me.btCalShape1.Enabled = False
        Me.btCalShape1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btCalShape1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCalShape1.ImageIndex = 11
        Me.btCalShape1.ImageList = Me.Iconos
        Me.btCalShape1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCalShape1.Location = New System.Drawing.Point(4, 134)
        Me.btCalShape1.Name = "btCalShape1"
        Me.hpAyuda.SetShowHelp(Me.btCalShape1, True)
        Me.btCalShape1.Size = New System.Drawing.Size(24, 24)
        Me.btCalShape1.TabIndex = 110
        Me.btCalShape1.Text = " "
        Me.btCalShape1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.btCalShape1, "Calculadora de campos de agruapción")
        Me.btCalShape1.UseVisualStyleBackColor = True
        '
        'btAgrVinc
        '
        Me.btAgrVinc.Enabled = False
        Me.btAgrVinc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btAgrVinc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAgrVinc.ImageIndex = 11
        Me.btAgrVinc.ImageList = Me.Iconos
        Me.btAgrVinc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btAgrVinc.Location = New System.Drawing.Point(4, 17)
        Me.btAgrVinc.Name = "btAgrVinc"
        Me.hpAyuda.SetShowHelp(Me.btAgrVinc, True)
        Me.btAgrVinc.Size = New System.Drawing.Size(24, 24)
        Me.btAgrVinc.TabIndex = 116
        Me.btAgrVinc.Text = " "
        Me.btAgrVinc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.btAgrVinc, "Agregar relación entre tablas independientes")
        Me.btAgrVinc.UseVisualStyleBackColor = True
        '
        'btAplicarFun1
        '
        Me.btAplicarFun1.BackColor = System.Drawing.Color.White
        Me.btAplicarFun1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAplicarFun1.Enabled = False
        Me.btAplicarFun1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btAplicarFun1.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btAplicarFun1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAplicarFun1.ImageIndex = 11
        Me.btAplicarFun1.ImageList = Me.Iconos
        Me.btAplicarFun1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btAplicarFun1.Location = New System.Drawing.Point(4, 159)
        Me.btAplicarFun1.Name = "btAplicarFun1"
        Me.hpAyuda.SetShowHelp(Me.btAplicarFun1, True)
        Me.btAplicarFun1.Size = New System.Drawing.Size(24, 26)
        Me.btAplicarFun1.TabIndex = 109
        Me.btAplicarFun1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TtMensaje.SetToolTip(Me.btAplicarFun1, "Iniciar el cálculo de resultados agrupados")
        Me.btAplicarFun1.UseVisualStyleBackColor = False
        '
        'lbRelTablas
        '
        Me.lbRelTablas.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.lbRelTablas.FormattingEnabled = True
        Me.lbRelTablas.HorizontalScrollbar = True
        Me.lbRelTablas.ItemHeight = 14
        Me.lbRelTablas.Location = New System.Drawing.Point(34, 18)
        Me.lbRelTablas.Name = "lbRelTablas"
        Me.lbRelTablas.ScrollAlwaysVisible = True
        Me.hpAyuda.SetShowHelp(Me.lbRelTablas, True)
        Me.lbRelTablas.Size = New System.Drawing.Size(160, 88)
        Me.lbRelTablas.TabIndex = 115
        Me.TtMensaje.SetToolTip(Me.lbRelTablas, "Lista de relaciónes entre tablas")
        '
        'cbShapeDest
        '
        Me.cbShapeDest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbShapeDest.Enabled = False
        Me.cbShapeDest.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.cbShapeDest.FormattingEnabled = True
        Me.cbShapeDest.Location = New System.Drawing.Point(79, 110)
        Me.cbShapeDest.Name = "cbShapeDest"
        Me.hpAyuda.SetShowHelp(Me.cbShapeDest, True)
        Me.cbShapeDest.Size = New System.Drawing.Size(116, 22)
        Me.cbShapeDest.TabIndex = 108
        Me.TtMensaje.SetToolTip(Me.cbShapeDest, "Seleccione el archivo shape donde se añadira el campo calculado")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(2, 114)
        Me.Label17.Name = "Label17"
        Me.hpAyuda.SetShowHelp(Me.Label17, True)
        Me.Label17.Size = New System.Drawing.Size(78, 13)
        Me.Label17.TabIndex = 102
        Me.Label17.Text = "Shape destino:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbShpAgrup
        '
        Me.tbShpAgrup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbShpAgrup.Location = New System.Drawing.Point(85, 19)
        Me.tbShpAgrup.Name = "tbShpAgrup"
        Me.tbShpAgrup.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbShpAgrup, True)
        Me.tbShpAgrup.Size = New System.Drawing.Size(85, 20)
        Me.tbShpAgrup.TabIndex = 104
        Me.tbShpAgrup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TtMensaje.SetToolTip(Me.tbShpAgrup, "Archivo shape para agrupación de resultados")
        '
        'btBusdbfPlus
        '
        Me.btBusdbfPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btBusdbfPlus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btBusdbfPlus.ImageIndex = 4
        Me.btBusdbfPlus.ImageList = Me.Iconos
        Me.btBusdbfPlus.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btBusdbfPlus.Location = New System.Drawing.Point(172, 16)
        Me.btBusdbfPlus.Name = "btBusdbfPlus"
        Me.hpAyuda.SetShowHelp(Me.btBusdbfPlus, True)
        Me.btBusdbfPlus.Size = New System.Drawing.Size(24, 24)
        Me.btBusdbfPlus.TabIndex = 103
        Me.btBusdbfPlus.Text = " "
        Me.btBusdbfPlus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.btBusdbfPlus, "Buscar archivo shape para agrupación de resultados")
        Me.btBusdbfPlus.UseVisualStyleBackColor = True
        '
        'lbArcAdi
        '
        Me.lbArcAdi.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.lbArcAdi.FormattingEnabled = True
        Me.lbArcAdi.HorizontalScrollbar = True
        Me.lbArcAdi.ItemHeight = 14
        Me.lbArcAdi.Location = New System.Drawing.Point(30, 15)
        Me.lbArcAdi.Name = "lbArcAdi"
        Me.lbArcAdi.ScrollAlwaysVisible = True
        Me.hpAyuda.SetShowHelp(Me.lbArcAdi, True)
        Me.lbArcAdi.Size = New System.Drawing.Size(165, 74)
        Me.lbArcAdi.TabIndex = 119
        Me.TtMensaje.SetToolTip(Me.lbArcAdi, "Lista de tablas adicionales para calculos")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(1, 22)
        Me.Label15.Name = "Label15"
        Me.hpAyuda.SetShowHelp(Me.Label15, True)
        Me.Label15.Size = New System.Drawing.Size(85, 13)
        Me.Label15.TabIndex = 101
        Me.Label15.Text = "Shp agrupación:"
        '
        'btAplicarFun2
        '
        Me.btAplicarFun2.BackColor = System.Drawing.Color.White
        Me.btAplicarFun2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAplicarFun2.Enabled = False
        Me.btAplicarFun2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btAplicarFun2.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btAplicarFun2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAplicarFun2.ImageIndex = 11
        Me.btAplicarFun2.ImageList = Me.Iconos
        Me.btAplicarFun2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btAplicarFun2.Location = New System.Drawing.Point(4, 88)
        Me.btAplicarFun2.Name = "btAplicarFun2"
        Me.hpAyuda.SetShowHelp(Me.btAplicarFun2, True)
        Me.btAplicarFun2.Size = New System.Drawing.Size(24, 26)
        Me.btAplicarFun2.TabIndex = 99
        Me.btAplicarFun2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TtMensaje.SetToolTip(Me.btAplicarFun2, "Iniciar el cálculo de resultados agrupados")
        Me.btAplicarFun2.UseVisualStyleBackColor = False
        '
        'pnPaso5
        '
        Me.pnPaso5.Controls.Add(Me.rbPanCon2)
        Me.pnPaso5.Controls.Add(Me.rbPanCon1)
        Me.pnPaso5.Controls.Add(Me.pnExpAme)
        Me.pnPaso5.Controls.Add(Me.pnExpShape)
        Me.pnPaso5.Controls.Add(Me.PictureBox2)
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso5, "31")
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso5, System.Windows.Forms.HelpNavigator.TopicId)
        Me.hpAyuda.SetHelpString(Me.pnPaso5, "31")
        Me.pnPaso5.Location = New System.Drawing.Point(158, 4)
        Me.pnPaso5.Name = "pnPaso5"
        Me.hpAyuda.SetShowHelp(Me.pnPaso5, True)
        Me.pnPaso5.Size = New System.Drawing.Size(411, 232)
        Me.pnPaso5.TabIndex = 27
        '
        'rbPanCon1
        '
        Me.rbPanCon1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPanCon1.BackColor = System.Drawing.Color.Transparent
        Me.rbPanCon1.Checked = True
        Me.rbPanCon1.ImageIndex = 1
        Me.rbPanCon1.ImageList = Me.ilExpLabel
        Me.rbPanCon1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbPanCon1.Location = New System.Drawing.Point(6, 161)
        Me.rbPanCon1.Name = "rbPanCon1"
        Me.hpAyuda.SetShowHelp(Me.rbPanCon1, True)
        Me.rbPanCon1.Size = New System.Drawing.Size(25, 64)
        Me.rbPanCon1.TabIndex = 111
        Me.rbPanCon1.TabStop = True
        Me.TtMensaje.SetToolTip(Me.rbPanCon1, "Cambiar la visualización de herramientas para exportar AMEs")
        Me.rbPanCon1.UseVisualStyleBackColor = False
        '
        'pnExpShape
        '
        Me.pnExpShape.Controls.Add(Me.gbSHPRaster)
        Me.pnExpShape.Location = New System.Drawing.Point(35, 3)
        Me.pnExpShape.Name = "pnExpShape"
        Me.hpAyuda.SetShowHelp(Me.pnExpShape, True)
        Me.pnExpShape.Size = New System.Drawing.Size(372, 225)
        Me.pnExpShape.TabIndex = 109
        Me.pnExpShape.Visible = False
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
        Me.gbSHPRaster.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.gbSHPRaster.Location = New System.Drawing.Point(5, 2)
        Me.gbSHPRaster.Name = "gbSHPRaster"
        Me.hpAyuda.SetShowHelp(Me.gbSHPRaster, True)
        Me.gbSHPRaster.Size = New System.Drawing.Size(191, 217)
        Me.gbSHPRaster.TabIndex = 107
        Me.gbSHPRaster.TabStop = False
        Me.gbSHPRaster.Text = "Rasterizar SHAPE"
        '
        'tbDelY1
        '
        Me.tbDelY1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbDelY1.Location = New System.Drawing.Point(156, 160)
        Me.tbDelY1.Name = "tbDelY1"
        Me.hpAyuda.SetShowHelp(Me.tbDelY1, True)
        Me.tbDelY1.Size = New System.Drawing.Size(30, 20)
        Me.tbDelY1.TabIndex = 98
        Me.tbDelY1.Text = "30"
        Me.tbDelY1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TtMensaje.SetToolTip(Me.tbDelY1, "Espaciamiento en Y de la grilla de salida")
        '
        'tbDelX1
        '
        Me.tbDelX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbDelX1.Location = New System.Drawing.Point(63, 160)
        Me.tbDelX1.Name = "tbDelX1"
        Me.hpAyuda.SetShowHelp(Me.tbDelX1, True)
        Me.tbDelX1.Size = New System.Drawing.Size(30, 20)
        Me.tbDelX1.TabIndex = 100
        Me.tbDelX1.Text = "30"
        Me.tbDelX1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TtMensaje.SetToolTip(Me.tbDelX1, "Espaciamiento en X de la grilla de salida")
        '
        'btIniSHP2GRD
        '
        Me.btIniSHP2GRD.BackColor = System.Drawing.Color.White
        Me.btIniSHP2GRD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btIniSHP2GRD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btIniSHP2GRD.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btIniSHP2GRD.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btIniSHP2GRD.Location = New System.Drawing.Point(88, 183)
        Me.btIniSHP2GRD.Name = "btIniSHP2GRD"
        Me.hpAyuda.SetShowHelp(Me.btIniSHP2GRD, True)
        Me.btIniSHP2GRD.Size = New System.Drawing.Size(98, 29)
        Me.btIniSHP2GRD.TabIndex = 110
        Me.btIniSHP2GRD.Tag = ""
        Me.btIniSHP2GRD.Text = "&Iniciar"
        Me.TtMensaje.SetToolTip(Me.btIniSHP2GRD, "Iniciar/Cancelar generacion de raster desde un shape")
        Me.btIniSHP2GRD.UseVisualStyleBackColor = False
        '
        'lbGrillaX1
        '
        Me.lbGrillaX1.AutoSize = True
        Me.lbGrillaX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbGrillaX1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbGrillaX1.Location = New System.Drawing.Point(1, 163)
        Me.lbGrillaX1.Name = "lbGrillaX1"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaX1, True)
        Me.lbGrillaX1.Size = New System.Drawing.Size(64, 13)
        Me.lbGrillaX1.TabIndex = 97
        Me.lbGrillaX1.Text = "Grilla X(Km):"
        '
        'cbUseGra1
        '
        Me.cbUseGra1.AutoSize = True
        Me.cbUseGra1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cbUseGra1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbUseGra1.Location = New System.Drawing.Point(7, 190)
        Me.cbUseGra1.Name = "cbUseGra1"
        Me.hpAyuda.SetShowHelp(Me.cbUseGra1, True)
        Me.cbUseGra1.Size = New System.Drawing.Size(83, 17)
        Me.cbUseGra1.TabIndex = 111
        Me.cbUseGra1.Text = "Usar grados"
        Me.TtMensaje.SetToolTip(Me.cbUseGra1, "Cambiar escala de generación de gilla (Grados/Km)")
        Me.cbUseGra1.UseVisualStyleBackColor = True
        '
        'lbGrillaY1
        '
        Me.lbGrillaY1.AutoSize = True
        Me.lbGrillaY1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbGrillaY1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbGrillaY1.Location = New System.Drawing.Point(92, 163)
        Me.lbGrillaY1.Name = "lbGrillaY1"
        Me.hpAyuda.SetShowHelp(Me.lbGrillaY1, True)
        Me.lbGrillaY1.Size = New System.Drawing.Size(64, 13)
        Me.lbGrillaY1.TabIndex = 99
        Me.lbGrillaY1.Text = "Grilla Y(Km):"
        '
        'cbSHP2GRD
        '
        Me.cbSHP2GRD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSHP2GRD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cbSHP2GRD.FormattingEnabled = True
        Me.cbSHP2GRD.Location = New System.Drawing.Point(47, 14)
        Me.cbSHP2GRD.Name = "cbSHP2GRD"
        Me.hpAyuda.SetShowHelp(Me.cbSHP2GRD, True)
        Me.cbSHP2GRD.Size = New System.Drawing.Size(139, 21)
        Me.cbSHP2GRD.TabIndex = 109
        Me.TtMensaje.SetToolTip(Me.cbSHP2GRD, "Archivo shape a rasterizar")
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(1, 18)
        Me.Label23.Name = "Label23"
        Me.hpAyuda.SetShowHelp(Me.Label23, True)
        Me.Label23.Size = New System.Drawing.Size(47, 13)
        Me.Label23.TabIndex = 108
        Me.Label23.Text = "Shape:"
        '
        'gbAmenazas
        '
        Me.gbAmenazas.Controls.Add(Me.btTodos1)
        Me.gbAmenazas.Controls.Add(Me.btInvertir1)
        Me.gbAmenazas.Controls.Add(Me.clbCamposGRD)
        Me.gbAmenazas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gbAmenazas.Location = New System.Drawing.Point(4, 37)
        Me.gbAmenazas.Name = "gbAmenazas"
        Me.hpAyuda.SetShowHelp(Me.gbAmenazas, True)
        Me.gbAmenazas.Size = New System.Drawing.Size(182, 118)
        Me.gbAmenazas.TabIndex = 100
        Me.gbAmenazas.TabStop = False
        Me.gbAmenazas.Text = "Campos a exportar"
        '
        'btTodos1
        '
        Me.btTodos1.BackColor = System.Drawing.Color.White
        Me.btTodos1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btTodos1.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btTodos1.ImageIndex = 4
        Me.btTodos1.ImageList = Me.IconHer
        Me.btTodos1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btTodos1.Location = New System.Drawing.Point(4, 43)
        Me.btTodos1.Name = "btTodos1"
        Me.hpAyuda.SetShowHelp(Me.btTodos1, True)
        Me.btTodos1.Size = New System.Drawing.Size(26, 26)
        Me.btTodos1.TabIndex = 96
        Me.TtMensaje.SetToolTip(Me.btTodos1, "Seleccionar todos los campos para exportación")
        Me.btTodos1.UseVisualStyleBackColor = False
        '
        'btInvertir1
        '
        Me.btInvertir1.BackColor = System.Drawing.Color.White
        Me.btInvertir1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btInvertir1.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btInvertir1.ImageIndex = 3
        Me.btInvertir1.ImageList = Me.IconHer
        Me.btInvertir1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btInvertir1.Location = New System.Drawing.Point(4, 16)
        Me.btInvertir1.Name = "btInvertir1"
        Me.hpAyuda.SetShowHelp(Me.btInvertir1, True)
        Me.btInvertir1.Size = New System.Drawing.Size(26, 26)
        Me.btInvertir1.TabIndex = 95
        Me.TtMensaje.SetToolTip(Me.btInvertir1, "Invertir la selección de campos para exportación")
        Me.btInvertir1.UseVisualStyleBackColor = False
        '
        'clbCamposGRD
        '
        Me.clbCamposGRD.CheckOnClick = True
        Me.clbCamposGRD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.clbCamposGRD.FormattingEnabled = True
        Me.clbCamposGRD.Location = New System.Drawing.Point(33, 18)
        Me.clbCamposGRD.Name = "clbCamposGRD"
        Me.hpAyuda.SetShowHelp(Me.clbCamposGRD, True)
        Me.clbCamposGRD.Size = New System.Drawing.Size(145, 94)
        Me.clbCamposGRD.TabIndex = 94
        '
        'PictureBox2
        '
        Me.hpAyuda.SetHelpKeyword(Me.PictureBox2, "31")
        Me.hpAyuda.SetHelpNavigator(Me.PictureBox2, System.Windows.Forms.HelpNavigator.TopicId)
        Me.hpAyuda.SetHelpString(Me.PictureBox2, "31")
        Me.PictureBox2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox2.Location = New System.Drawing.Point(4, 1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.hpAyuda.SetShowHelp(Me.PictureBox2, True)
        Me.PictureBox2.Size = New System.Drawing.Size(404, 229)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 103
        Me.PictureBox2.TabStop = False
        '
        'btAnterior
        '
        Me.btAnterior.Enabled = False
        Me.btAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btAnterior.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAnterior.ImageIndex = 2
        Me.btAnterior.ImageList = Me.Iconos
        Me.btAnterior.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btAnterior.Location = New System.Drawing.Point(324, 251)
        Me.btAnterior.Name = "btAnterior"
        Me.hpAyuda.SetShowHelp(Me.btAnterior, True)
        Me.btAnterior.Size = New System.Drawing.Size(79, 28)
        Me.btAnterior.TabIndex = 21
        Me.btAnterior.Text = " &Anterior"
        Me.btAnterior.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TtMensaje.SetToolTip(Me.btAnterior, "Ir al anterior paso de procesamiento")
        '
        'fbdBuscaDestino
        '
        Me.fbdBuscaDestino.Description = "Seleccione directorio de salida para archivos generados"
        '
        'btSiguiente
        '
        Me.btSiguiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btSiguiente.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btSiguiente.ImageIndex = 3
        Me.btSiguiente.ImageList = Me.Iconos
        Me.btSiguiente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btSiguiente.Location = New System.Drawing.Point(404, 251)
        Me.btSiguiente.Name = "btSiguiente"
        Me.hpAyuda.SetShowHelp(Me.btSiguiente, True)
        Me.btSiguiente.Size = New System.Drawing.Size(88, 28)
        Me.btSiguiente.TabIndex = 18
        Me.btSiguiente.Text = "&Siguiente"
        Me.btSiguiente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btSiguiente.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.TtMensaje.SetToolTip(Me.btSiguiente, "Ir al siguiente paso de procesamiento")
        '
        'btCancelar
        '
        Me.btCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCancelar.ImageIndex = 9
        Me.btCancelar.ImageList = Me.Iconos
        Me.btCancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCancelar.Location = New System.Drawing.Point(492, 251)
        Me.btCancelar.Name = "btCancelar"
        Me.hpAyuda.SetShowHelp(Me.btCancelar, True)
        Me.btCancelar.Size = New System.Drawing.Size(77, 28)
        Me.btCancelar.TabIndex = 19
        Me.btCancelar.Text = "&Cerrar"
        Me.btCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.TtMensaje.SetToolTip(Me.btCancelar, "Cerrar la ventana de procesamiento")
        '
        'btElimAgrup
        '
        Me.btElimAgrup.Enabled = False
        Me.btElimAgrup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btElimAgrup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btElimAgrup.ImageIndex = 11
        Me.btElimAgrup.ImageList = Me.Iconos
        Me.btElimAgrup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btElimAgrup.Location = New System.Drawing.Point(4, 64)
        Me.btElimAgrup.Name = "btElimAgrup"
        Me.hpAyuda.SetShowHelp(Me.btElimAgrup, True)
        Me.btElimAgrup.Size = New System.Drawing.Size(24, 24)
        Me.btElimAgrup.TabIndex = 118
        Me.btElimAgrup.Text = " "
        Me.btElimAgrup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.btElimAgrup, "Eliminar campo de agrupación archivo de salida")
        Me.btElimAgrup.UseVisualStyleBackColor = True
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
        Me.gbAgruObj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.gbAgruObj.Location = New System.Drawing.Point(3, 98)
        Me.gbAgruObj.Name = "gbAgruObj"
        Me.hpAyuda.SetShowHelp(Me.gbAgruObj, True)
        Me.gbAgruObj.Size = New System.Drawing.Size(200, 130)
        Me.gbAgruObj.TabIndex = 1
        Me.gbAgruObj.TabStop = False
        Me.gbAgruObj.Text = "Agrupación resultados"
        '
        'btExpFunVun1
        '
        Me.btExpFunVun1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btExpFunVun1.ImageIndex = 11
        Me.btExpFunVun1.ImageList = Me.Iconos
        Me.btExpFunVun1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btExpFunVun1.Location = New System.Drawing.Point(6, 90)
        Me.btExpFunVun1.Name = "btExpFunVun1"
        Me.hpAyuda.SetShowHelp(Me.btExpFunVun1, True)
        Me.btExpFunVun1.Size = New System.Drawing.Size(24, 24)
        Me.btExpFunVun1.TabIndex = 97
        Me.TtMensaje.SetToolTip(Me.btExpFunVun1, "Explorar y visualizar funciones de vulnerabilidad")
        '
        'btBusdbfVin
        '
        Me.btBusdbfVin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btBusdbfVin.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btBusdbfVin.ImageIndex = 4
        Me.btBusdbfVin.ImageList = Me.Iconos
        Me.btBusdbfVin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btBusdbfVin.Location = New System.Drawing.Point(4, 18)
        Me.btBusdbfVin.Name = "btBusdbfVin"
        Me.hpAyuda.SetShowHelp(Me.btBusdbfVin, True)
        Me.btBusdbfVin.Size = New System.Drawing.Size(24, 24)
        Me.btBusdbfVin.TabIndex = 118
        Me.btBusdbfVin.Text = " "
        Me.btBusdbfVin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.btBusdbfVin, "Buscar archivo dbf para usar como dato de cálculo")
        Me.btBusdbfVin.UseVisualStyleBackColor = True
        '
        'bVulner
        '
        Me.bVulner.ImageIndex = 7
        Me.bVulner.ImageList = Me.Iconos
        Me.bVulner.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bVulner.Location = New System.Drawing.Point(6, 66)
        Me.bVulner.Name = "bVulner"
        Me.hpAyuda.SetShowHelp(Me.bVulner, True)
        Me.bVulner.Size = New System.Drawing.Size(24, 24)
        Me.bVulner.TabIndex = 17
        Me.TtMensaje.SetToolTip(Me.bVulner, "Cambiar la función de vulnerabilidad asociada")
        Me.bVulner.UseVisualStyleBackColor = True
        '
        'dgTempor
        '
        Me.dgTempor.AlternatingBackColor = System.Drawing.Color.Lavender
        Me.dgTempor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.dgTempor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dgTempor.BackgroundColor = System.Drawing.Color.LightGray
        Me.dgTempor.CaptionBackColor = System.Drawing.Color.LightSteelBlue
        Me.dgTempor.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.dgTempor.CaptionForeColor = System.Drawing.Color.MidnightBlue
        Me.dgTempor.CaptionText = "Información adicional de objetos visibles en el mapa actual"
        Me.dgTempor.CaptionVisible = False
        Me.dgTempor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.dgTempor.DataMember = ""
        Me.dgTempor.FlatMode = True
        Me.dgTempor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.dgTempor.ForeColor = System.Drawing.Color.MidnightBlue
        Me.dgTempor.GridLineColor = System.Drawing.Color.Gainsboro
        Me.dgTempor.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.dgTempor.HeaderBackColor = System.Drawing.Color.MidnightBlue
        Me.dgTempor.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.dgTempor.HeaderForeColor = System.Drawing.Color.WhiteSmoke
        Me.dgTempor.LinkColor = System.Drawing.Color.Teal
        Me.dgTempor.Location = New System.Drawing.Point(33, 20)
        Me.dgTempor.Name = "dgTempor"
        Me.dgTempor.ParentRowsBackColor = System.Drawing.Color.Gainsboro
        Me.dgTempor.ParentRowsForeColor = System.Drawing.Color.MidnightBlue
        Me.dgTempor.SelectionBackColor = System.Drawing.Color.CadetBlue
        Me.dgTempor.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.hpAyuda.SetShowHelp(Me.dgTempor, True)
        Me.dgTempor.Size = New System.Drawing.Size(358, 105)
        Me.dgTempor.TabIndex = 14
        '
        'btDelTemp
        '
        Me.btDelTemp.ImageIndex = 6
        Me.btDelTemp.ImageList = Me.Iconos
        Me.btDelTemp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btDelTemp.Location = New System.Drawing.Point(6, 42)
        Me.btDelTemp.Name = "btDelTemp"
        Me.hpAyuda.SetShowHelp(Me.btDelTemp, True)
        Me.btDelTemp.Size = New System.Drawing.Size(24, 24)
        Me.btDelTemp.TabIndex = 16
        Me.TtMensaje.SetToolTip(Me.btDelTemp, "Eliminar temporalidad al cálculo")
        Me.btDelTemp.UseVisualStyleBackColor = True
        '
        'btExpFunVun2
        '
        Me.btExpFunVun2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btExpFunVun2.ImageIndex = 11
        Me.btExpFunVun2.ImageList = Me.Iconos
        Me.btExpFunVun2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btExpFunVun2.Location = New System.Drawing.Point(365, 103)
        Me.btExpFunVun2.Name = "btExpFunVun2"
        Me.hpAyuda.SetShowHelp(Me.btExpFunVun2, True)
        Me.btExpFunVun2.Size = New System.Drawing.Size(26, 24)
        Me.btExpFunVun2.TabIndex = 97
        Me.TtMensaje.SetToolTip(Me.btExpFunVun2, "Explorar y visualizar funciones de vulnerabilidad")
        '
        'gbProbal
        '
        Me.gbProbal.Controls.Add(Me.btExpFunVun1)
        Me.gbProbal.Controls.Add(Me.bVulner)
        Me.gbProbal.Controls.Add(Me.dgTempor)
        Me.gbProbal.Controls.Add(Me.btDelTemp)
        Me.gbProbal.Controls.Add(Me.btTemp)
        Me.gbProbal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.gbProbal.Location = New System.Drawing.Point(7, 95)
        Me.gbProbal.Name = "gbProbal"
        Me.hpAyuda.SetShowHelp(Me.gbProbal, True)
        Me.gbProbal.Size = New System.Drawing.Size(398, 131)
        Me.gbProbal.TabIndex = 18
        Me.gbProbal.TabStop = False
        Me.gbProbal.Text = "4. Configurar temporalidades"
        '
        'btTemp
        '
        Me.btTemp.ImageIndex = 5
        Me.btTemp.ImageList = Me.Iconos
        Me.btTemp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btTemp.Location = New System.Drawing.Point(6, 18)
        Me.btTemp.Name = "btTemp"
        Me.hpAyuda.SetShowHelp(Me.btTemp, True)
        Me.btTemp.Size = New System.Drawing.Size(24, 24)
        Me.btTemp.TabIndex = 15
        Me.TtMensaje.SetToolTip(Me.btTemp, "Agregar temporalidad al cálculo")
        Me.btTemp.UseVisualStyleBackColor = True
        '
        'tbFileVul
        '
        Me.tbFileVul.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbFileVul.Location = New System.Drawing.Point(171, 105)
        Me.tbFileVul.Name = "tbFileVul"
        Me.tbFileVul.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbFileVul, True)
        Me.tbFileVul.Size = New System.Drawing.Size(116, 21)
        Me.tbFileVul.TabIndex = 4
        Me.tbFileVul.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TtMensaje.SetToolTip(Me.tbFileVul, "Archivo de vulnerabilidad asociada con la amenaza de cálculo")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(5, 104)
        Me.Label3.Name = "Label3"
        Me.hpAyuda.SetShowHelp(Me.Label3, True)
        Me.Label3.Size = New System.Drawing.Size(142, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Vulnerabilidad asociada:"
        '
        'btResLog
        '
        Me.btResLog.ImageIndex = 11
        Me.btResLog.ImageList = Me.Iconos
        Me.btResLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btResLog.Location = New System.Drawing.Point(6, 30)
        Me.btResLog.Name = "btResLog"
        Me.hpAyuda.SetShowHelp(Me.btResLog, True)
        Me.btResLog.Size = New System.Drawing.Size(24, 24)
        Me.btResLog.TabIndex = 103
        Me.TtMensaje.SetToolTip(Me.btResLog, "Reescribir archivo de procesamiento")
        Me.btResLog.UseVisualStyleBackColor = True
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
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso2, "28")
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso2, System.Windows.Forms.HelpNavigator.TopicId)
        Me.hpAyuda.SetHelpString(Me.pnPaso2, "28")
        Me.pnPaso2.Location = New System.Drawing.Point(159, 12)
        Me.pnPaso2.Name = "pnPaso2"
        Me.hpAyuda.SetShowHelp(Me.pnPaso2, True)
        Me.pnPaso2.Size = New System.Drawing.Size(411, 232)
        Me.pnPaso2.TabIndex = 24
        '
        'btVerLog
        '
        Me.btVerLog.ImageIndex = 11
        Me.btVerLog.ImageList = Me.Iconos
        Me.btVerLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btVerLog.Location = New System.Drawing.Point(6, 4)
        Me.btVerLog.Name = "btVerLog"
        Me.hpAyuda.SetShowHelp(Me.btVerLog, True)
        Me.btVerLog.Size = New System.Drawing.Size(24, 24)
        Me.btVerLog.TabIndex = 102
        Me.TtMensaje.SetToolTip(Me.btVerLog, "Ver archivo de procesamiento")
        Me.btVerLog.UseVisualStyleBackColor = True
        '
        'pbProgreso2
        '
        Me.pbProgreso2.BackColor = System.Drawing.Color.Gainsboro
        Me.pbProgreso2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbProgreso2.Location = New System.Drawing.Point(212, 121)
        Me.pbProgreso2.Name = "pbProgreso2"
        Me.hpAyuda.SetShowHelp(Me.pbProgreso2, True)
        Me.pbProgreso2.Size = New System.Drawing.Size(191, 18)
        Me.pbProgreso2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbProgreso2.TabIndex = 90
        Me.TtMensaje.SetToolTip(Me.pbProgreso2, "Barra de progreso de la tarea actual")
        '
        'pbProgreso1
        '
        Me.pbProgreso1.BackColor = System.Drawing.Color.White
        Me.pbProgreso1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbProgreso1.Location = New System.Drawing.Point(212, 145)
        Me.pbProgreso1.Name = "pbProgreso1"
        Me.hpAyuda.SetShowHelp(Me.pbProgreso1, True)
        Me.pbProgreso1.Size = New System.Drawing.Size(191, 18)
        Me.pbProgreso1.TabIndex = 101
        Me.TtMensaje.SetToolTip(Me.pbProgreso1, "Barra de progreso del cálculo total")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(107, 143)
        Me.Label7.Name = "Label7"
        Me.hpAyuda.SetShowHelp(Me.Label7, True)
        Me.Label7.Size = New System.Drawing.Size(92, 15)
        Me.Label7.TabIndex = 100
        Me.Label7.Text = "Avance Total:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(107, 120)
        Me.Label8.Name = "Label8"
        Me.hpAyuda.SetShowHelp(Me.Label8, True)
        Me.Label8.Size = New System.Drawing.Size(106, 15)
        Me.Label8.TabIndex = 99
        Me.Label8.Text = "Proceso actual:"
        '
        'btReiniciar
        '
        Me.btReiniciar.BackColor = System.Drawing.Color.White
        Me.btReiniciar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btReiniciar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btReiniciar.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btReiniciar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btReiniciar.ImageIndex = 11
        Me.btReiniciar.ImageList = Me.Iconos
        Me.btReiniciar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btReiniciar.Location = New System.Drawing.Point(6, 123)
        Me.btReiniciar.Name = "btReiniciar"
        Me.hpAyuda.SetShowHelp(Me.btReiniciar, True)
        Me.btReiniciar.Size = New System.Drawing.Size(95, 26)
        Me.btReiniciar.TabIndex = 98
        Me.btReiniciar.Text = "&Reiniciar"
        Me.btReiniciar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TtMensaje.SetToolTip(Me.btReiniciar, "Borrar resultados anteriores")
        Me.btReiniciar.UseVisualStyleBackColor = False
        '
        'rtbProyPros
        '
        Me.rtbProyPros.BackColor = System.Drawing.Color.Black
        Me.rtbProyPros.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.rtbProyPros.ForeColor = System.Drawing.Color.Lime
        Me.rtbProyPros.Location = New System.Drawing.Point(33, 3)
        Me.rtbProyPros.Name = "rtbProyPros"
        Me.rtbProyPros.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.rtbProyPros, True)
        Me.rtbProyPros.Size = New System.Drawing.Size(371, 112)
        Me.rtbProyPros.TabIndex = 96
        Me.rtbProyPros.Text = "Se debe seleccionar la tabla de salida"
        Me.TtMensaje.SetToolTip(Me.rtbProyPros, "Vista previa del proyecto de cálculo")
        Me.rtbProyPros.WordWrap = False
        '
        'btCAPPAUSE
        '
        Me.btCAPPAUSE.BackColor = System.Drawing.Color.White
        Me.btCAPPAUSE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCAPPAUSE.Enabled = False
        Me.btCAPPAUSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btCAPPAUSE.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btCAPPAUSE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCAPPAUSE.ImageIndex = 11
        Me.btCAPPAUSE.ImageList = Me.Iconos
        Me.btCAPPAUSE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCAPPAUSE.Location = New System.Drawing.Point(6, 174)
        Me.btCAPPAUSE.Name = "btCAPPAUSE"
        Me.hpAyuda.SetShowHelp(Me.btCAPPAUSE, True)
        Me.btCAPPAUSE.Size = New System.Drawing.Size(95, 26)
        Me.btCAPPAUSE.TabIndex = 94
        Me.btCAPPAUSE.Text = "&Pausar"
        Me.btCAPPAUSE.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TtMensaje.SetToolTip(Me.btCAPPAUSE, "Pausar el proceso de cálculo")
        Me.btCAPPAUSE.UseVisualStyleBackColor = False
        '
        'btCAPSTOP
        '
        Me.btCAPSTOP.BackColor = System.Drawing.Color.White
        Me.btCAPSTOP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCAPSTOP.Enabled = False
        Me.btCAPSTOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btCAPSTOP.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btCAPSTOP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCAPSTOP.ImageIndex = 11
        Me.btCAPSTOP.ImageList = Me.Iconos
        Me.btCAPSTOP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCAPSTOP.Location = New System.Drawing.Point(6, 199)
        Me.btCAPSTOP.Name = "btCAPSTOP"
        Me.hpAyuda.SetShowHelp(Me.btCAPSTOP, True)
        Me.btCAPSTOP.Size = New System.Drawing.Size(95, 26)
        Me.btCAPSTOP.TabIndex = 93
        Me.btCAPSTOP.Text = "&Detener"
        Me.btCAPSTOP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TtMensaje.SetToolTip(Me.btCAPSTOP, "Cancelar el proceso de cálculo")
        Me.btCAPSTOP.UseVisualStyleBackColor = False
        '
        'btCAPPLAY
        '
        Me.btCAPPLAY.BackColor = System.Drawing.Color.White
        Me.btCAPPLAY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCAPPLAY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btCAPPLAY.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.btCAPPLAY.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCAPPLAY.ImageIndex = 10
        Me.btCAPPLAY.ImageList = Me.Iconos
        Me.btCAPPLAY.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCAPPLAY.Location = New System.Drawing.Point(6, 149)
        Me.btCAPPLAY.Name = "btCAPPLAY"
        Me.hpAyuda.SetShowHelp(Me.btCAPPLAY, True)
        Me.btCAPPLAY.Size = New System.Drawing.Size(95, 26)
        Me.btCAPPLAY.TabIndex = 92
        Me.btCAPPLAY.Text = "&Calcular"
        Me.btCAPPLAY.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TtMensaje.SetToolTip(Me.btCAPPLAY, "Continuar con el proceso de cálculo")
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
        Me.gbProTot.Location = New System.Drawing.Point(106, 161)
        Me.gbProTot.Name = "gbProTot"
        Me.hpAyuda.SetShowHelp(Me.gbProTot, True)
        Me.gbProTot.Size = New System.Drawing.Size(295, 64)
        Me.gbProTot.TabIndex = 89
        Me.gbProTot.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(3, 44)
        Me.Label1.Name = "Label1"
        Me.hpAyuda.SetShowHelp(Me.Label1, True)
        Me.Label1.Size = New System.Drawing.Size(115, 15)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Tiempo restante:"
        '
        'lbFecIni
        '
        Me.lbFecIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbFecIni.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbFecIni.Location = New System.Drawing.Point(160, 10)
        Me.lbFecIni.Margin = New System.Windows.Forms.Padding(0)
        Me.lbFecIni.Name = "lbFecIni"
        Me.hpAyuda.SetShowHelp(Me.lbFecIni, True)
        Me.lbFecIni.Size = New System.Drawing.Size(129, 13)
        Me.lbFecIni.TabIndex = 7
        Me.lbFecIni.Text = "11/11/2008 17:25:00 AM"
        Me.lbFecIni.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(3, 27)
        Me.Label6.Name = "Label6"
        Me.hpAyuda.SetShowHelp(Me.Label6, True)
        Me.Label6.Size = New System.Drawing.Size(140, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Tiempo transcurrido:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(3, 10)
        Me.Label5.Name = "Label5"
        Me.hpAyuda.SetShowHelp(Me.Label5, True)
        Me.Label5.Size = New System.Drawing.Size(109, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Fecha de inicio:"
        '
        'lbTieTot
        '
        Me.lbTieTot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbTieTot.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbTieTot.Location = New System.Drawing.Point(234, 28)
        Me.lbTieTot.Name = "lbTieTot"
        Me.lbTieTot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.hpAyuda.SetShowHelp(Me.lbTieTot, True)
        Me.lbTieTot.Size = New System.Drawing.Size(55, 13)
        Me.lbTieTot.TabIndex = 11
        Me.lbTieTot.Text = "000:24:40"
        Me.lbTieTot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.lbTieTot, "Tiempo total de cálculo trancurrido")
        '
        'lbTieAct
        '
        Me.lbTieAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbTieAct.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbTieAct.Location = New System.Drawing.Point(234, 46)
        Me.lbTieAct.Name = "lbTieAct"
        Me.hpAyuda.SetShowHelp(Me.lbTieAct, True)
        Me.lbTieAct.Size = New System.Drawing.Size(55, 13)
        Me.lbTieAct.TabIndex = 9
        Me.lbTieAct.Text = "000:12:40"
        Me.lbTieAct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TtMensaje.SetToolTip(Me.lbTieAct, "Tiempo estimado restante para finalizar el cálculo")
        '
        'bFileAme
        '
        Me.bFileAme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.bFileAme.ImageIndex = 4
        Me.bFileAme.ImageList = Me.Iconos
        Me.bFileAme.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bFileAme.Location = New System.Drawing.Point(290, 103)
        Me.bFileAme.Name = "bFileAme"
        Me.hpAyuda.SetShowHelp(Me.bFileAme, True)
        Me.bFileAme.Size = New System.Drawing.Size(74, 24)
        Me.bFileAme.TabIndex = 3
        Me.bFileAme.Text = "&Buscar "
        Me.bFileAme.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bFileAme.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.TtMensaje.SetToolTip(Me.bFileAme, "Buscar archivo de vulnerabilidad asociada con la amenaza de cálculo")
        Me.bFileAme.UseVisualStyleBackColor = True
        '
        'gbEfecSit
        '
        Me.gbEfecSit.Controls.Add(Me.btEliminar)
        Me.gbEfecSit.Controls.Add(Me.btRemFile)
        Me.gbEfecSit.Controls.Add(Me.btAddFile)
        Me.gbEfecSit.Controls.Add(Me.lbEfecFiles)
        Me.gbEfecSit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.gbEfecSit.Location = New System.Drawing.Point(256, 0)
        Me.gbEfecSit.Name = "gbEfecSit"
        Me.hpAyuda.SetShowHelp(Me.gbEfecSit, True)
        Me.gbEfecSit.Size = New System.Drawing.Size(149, 95)
        Me.gbEfecSit.TabIndex = 19
        Me.gbEfecSit.TabStop = False
        Me.gbEfecSit.Text = "2. Efectos de sitio"
        '
        'btEliminar
        '
        Me.btEliminar.ImageIndex = 9
        Me.btEliminar.ImageList = Me.Iconos
        Me.btEliminar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btEliminar.Location = New System.Drawing.Point(4, 62)
        Me.btEliminar.Name = "btEliminar"
        Me.hpAyuda.SetShowHelp(Me.btEliminar, True)
        Me.btEliminar.Size = New System.Drawing.Size(24, 24)
        Me.btEliminar.TabIndex = 20
        Me.TtMensaje.SetToolTip(Me.btEliminar, "Eliminar todos los archivos de efecto de sitio")
        Me.btEliminar.UseVisualStyleBackColor = True
        '
        'btRemFile
        '
        Me.btRemFile.ImageIndex = 11
        Me.btRemFile.ImageList = Me.Iconos
        Me.btRemFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btRemFile.Location = New System.Drawing.Point(4, 39)
        Me.btRemFile.Name = "btRemFile"
        Me.hpAyuda.SetShowHelp(Me.btRemFile, True)
        Me.btRemFile.Size = New System.Drawing.Size(24, 24)
        Me.btRemFile.TabIndex = 19
        Me.TtMensaje.SetToolTip(Me.btRemFile, "Eliminar archivo seleccionado de efecto de sitio")
        Me.btRemFile.UseVisualStyleBackColor = True
        '
        'btAddFile
        '
        Me.btAddFile.ImageIndex = 4
        Me.btAddFile.ImageList = Me.Iconos
        Me.btAddFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btAddFile.Location = New System.Drawing.Point(4, 16)
        Me.btAddFile.Name = "btAddFile"
        Me.hpAyuda.SetShowHelp(Me.btAddFile, True)
        Me.btAddFile.Size = New System.Drawing.Size(24, 24)
        Me.btAddFile.TabIndex = 18
        Me.TtMensaje.SetToolTip(Me.btAddFile, "Agregar archivo para efecto de sitio")
        Me.btAddFile.UseVisualStyleBackColor = True
        '
        'lbEfecFiles
        '
        Me.lbEfecFiles.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.lbEfecFiles.FormattingEnabled = True
        Me.lbEfecFiles.ItemHeight = 14
        Me.lbEfecFiles.Location = New System.Drawing.Point(30, 16)
        Me.lbEfecFiles.Name = "lbEfecFiles"
        Me.hpAyuda.SetShowHelp(Me.lbEfecFiles, True)
        Me.lbEfecFiles.Size = New System.Drawing.Size(113, 74)
        Me.lbEfecFiles.TabIndex = 0
        Me.TtMensaje.SetToolTip(Me.lbEfecFiles, "Lista de archivos de efecto de sitio asociados")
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
        Me.gbDeterm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.gbDeterm.Location = New System.Drawing.Point(7, 95)
        Me.gbDeterm.Name = "gbDeterm"
        Me.hpAyuda.SetShowHelp(Me.gbDeterm, True)
        Me.gbDeterm.Size = New System.Drawing.Size(398, 131)
        Me.gbDeterm.TabIndex = 7
        Me.gbDeterm.TabStop = False
        Me.gbDeterm.Text = "4. Configurar amenaza para estimación"
        '
        'lbEscenario
        '
        Me.lbEscenario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbEscenario.FormattingEnabled = True
        Me.lbEscenario.HorizontalScrollbar = True
        Me.lbEscenario.Location = New System.Drawing.Point(171, 44)
        Me.lbEscenario.Name = "lbEscenario"
        Me.hpAyuda.SetShowHelp(Me.lbEscenario, True)
        Me.lbEscenario.Size = New System.Drawing.Size(220, 56)
        Me.lbEscenario.TabIndex = 6
        Me.TtMensaje.SetToolTip(Me.lbEscenario, "Escenario seleccionado pora la amenaza de cálculo")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(5, 44)
        Me.Label4.Name = "Label4"
        Me.hpAyuda.SetShowHelp(Me.Label4, True)
        Me.Label4.Size = New System.Drawing.Size(137, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Escenarios disponibles:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(5, 18)
        Me.Label2.Name = "Label2"
        Me.hpAyuda.SetShowHelp(Me.Label2, True)
        Me.Label2.Size = New System.Drawing.Size(101, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Archivo de origen"
        '
        'cbAmeDeter
        '
        Me.cbAmeDeter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAmeDeter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAmeDeter.FormattingEnabled = True
        Me.cbAmeDeter.Location = New System.Drawing.Point(171, 18)
        Me.cbAmeDeter.Name = "cbAmeDeter"
        Me.hpAyuda.SetShowHelp(Me.cbAmeDeter, True)
        Me.cbAmeDeter.Size = New System.Drawing.Size(220, 23)
        Me.cbAmeDeter.TabIndex = 1
        Me.TtMensaje.SetToolTip(Me.cbAmeDeter, "Amenza seleccionada para el cálculo")
        '
        'pnPaso1
        '
        Me.pnPaso1.Controls.Add(Me.gbEfecSit)
        Me.pnPaso1.Controls.Add(Me.gbTipoAnal)
        Me.pnPaso1.Controls.Add(Me.GroupBox2)
        Me.pnPaso1.Controls.Add(Me.gbDeterm)
        Me.pnPaso1.Controls.Add(Me.gbProbal)
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso1, "27")
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.hpAyuda.SetHelpString(Me.pnPaso1, "27")
        Me.pnPaso1.Location = New System.Drawing.Point(159, 13)
        Me.pnPaso1.Name = "pnPaso1"
        Me.hpAyuda.SetShowHelp(Me.pnPaso1, True)
        Me.pnPaso1.Size = New System.Drawing.Size(411, 232)
        Me.pnPaso1.TabIndex = 23
        '
        'gbTipoAnal
        '
        Me.gbTipoAnal.Controls.Add(Me.rbTipoAnal2)
        Me.gbTipoAnal.Controls.Add(Me.rbTipoAnal1)
        Me.gbTipoAnal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.gbTipoAnal.Location = New System.Drawing.Point(7, 0)
        Me.gbTipoAnal.Name = "gbTipoAnal"
        Me.hpAyuda.SetShowHelp(Me.gbTipoAnal, True)
        Me.gbTipoAnal.Size = New System.Drawing.Size(243, 39)
        Me.gbTipoAnal.TabIndex = 1
        Me.gbTipoAnal.TabStop = False
        Me.gbTipoAnal.Text = "1. Seleccionar tipo de ánalisis"
        '
        'rbTipoAnal2
        '
        Me.rbTipoAnal2.AutoSize = True
        Me.rbTipoAnal2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.rbTipoAnal2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbTipoAnal2.Location = New System.Drawing.Point(138, 17)
        Me.rbTipoAnal2.Name = "rbTipoAnal2"
        Me.hpAyuda.SetShowHelp(Me.rbTipoAnal2, True)
        Me.rbTipoAnal2.Size = New System.Drawing.Size(99, 19)
        Me.rbTipoAnal2.TabIndex = 1
        Me.rbTipoAnal2.Text = "Probabilistico"
        Me.TtMensaje.SetToolTip(Me.rbTipoAnal2, "Cálculo probabilistico por combinación de escenarios")
        Me.rbTipoAnal2.UseVisualStyleBackColor = True
        '
        'rbTipoAnal1
        '
        Me.rbTipoAnal1.AutoSize = True
        Me.rbTipoAnal1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.rbTipoAnal1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbTipoAnal1.Location = New System.Drawing.Point(6, 16)
        Me.rbTipoAnal1.Name = "rbTipoAnal1"
        Me.hpAyuda.SetShowHelp(Me.rbTipoAnal1, True)
        Me.rbTipoAnal1.Size = New System.Drawing.Size(134, 19)
        Me.rbTipoAnal1.TabIndex = 0
        Me.rbTipoAnal1.Text = "Por escenario unico"
        Me.TtMensaje.SetToolTip(Me.rbTipoAnal1, "Cálculo de un unico escenario sobre la infraestructura")
        Me.rbTipoAnal1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.clbInfraestructura)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.hpAyuda.SetShowHelp(Me.GroupBox2, True)
        Me.GroupBox2.Size = New System.Drawing.Size(243, 55)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "3. Exposición de estimación"
        '
        'clbInfraestructura
        '
        Me.clbInfraestructura.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.clbInfraestructura.FormattingEnabled = True
        Me.clbInfraestructura.Location = New System.Drawing.Point(6, 17)
        Me.clbInfraestructura.Name = "clbInfraestructura"
        Me.clbInfraestructura.ScrollAlwaysVisible = True
        Me.hpAyuda.SetShowHelp(Me.clbInfraestructura, True)
        Me.clbInfraestructura.Size = New System.Drawing.Size(231, 34)
        Me.clbInfraestructura.TabIndex = 0
        Me.TtMensaje.SetToolTip(Me.clbInfraestructura, "Infraestructuras seleccionadas para el cálculo")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.MiniLogo
        Me.PictureBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.hpAyuda.SetShowHelp(Me.PictureBox1, True)
        Me.PictureBox1.Size = New System.Drawing.Size(142, 42)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'lbMensaje
        '
        Me.lbMensaje.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbMensaje.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbMensaje.Location = New System.Drawing.Point(2, 257)
        Me.lbMensaje.Name = "lbMensaje"
        Me.hpAyuda.SetShowHelp(Me.lbMensaje, True)
        Me.lbMensaje.Size = New System.Drawing.Size(380, 16)
        Me.lbMensaje.TabIndex = 20
        '
        'pArbolNod
        '
        Me.pArbolNod.BackColor = System.Drawing.Color.White
        Me.pArbolNod.Controls.Add(Me.PictureBox1)
        Me.pArbolNod.Controls.Add(Me.tvETAPA)
        Me.pArbolNod.Location = New System.Drawing.Point(5, 14)
        Me.pArbolNod.Name = "pArbolNod"
        Me.hpAyuda.SetShowHelp(Me.pArbolNod, True)
        Me.pArbolNod.Size = New System.Drawing.Size(151, 232)
        Me.pArbolNod.TabIndex = 22
        '
        'tvETAPA
        '
        Me.tvETAPA.BackColor = System.Drawing.Color.White
        Me.tvETAPA.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvETAPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tvETAPA.ForeColor = System.Drawing.Color.Blue
        Me.tvETAPA.ImageIndex = 0
        Me.tvETAPA.ImageList = Me.Iconos
        Me.tvETAPA.ItemHeight = 31
        Me.tvETAPA.LineColor = System.Drawing.Color.Blue
        Me.tvETAPA.Location = New System.Drawing.Point(-7, 51)
        Me.tvETAPA.Name = "tvETAPA"
        TreeNode1.ForeColor = System.Drawing.Color.Blue
        TreeNode1.Name = "Nodo0"
        TreeNode1.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        TreeNode1.Text = "Configuración  "
        TreeNode2.ForeColor = System.Drawing.Color.RoyalBlue
        TreeNode2.Name = "Nodo1"
        TreeNode2.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        TreeNode2.Text = "Cálculo  "
        TreeNode3.ForeColor = System.Drawing.Color.RoyalBlue
        TreeNode3.Name = "Nodo2"
        TreeNode3.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        TreeNode3.Text = "Resultados  "
        TreeNode4.ForeColor = System.Drawing.Color.RoyalBlue
        TreeNode4.Name = "Nodo3"
        TreeNode4.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        TreeNode4.Text = "PostProcesamiento        "
        TreeNode5.ForeColor = System.Drawing.Color.RoyalBlue
        TreeNode5.Name = "Nodo4"
        TreeNode5.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        TreeNode5.Text = "Exportación  "
        Me.tvETAPA.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5})
        Me.tvETAPA.Scrollable = False
        Me.tvETAPA.SelectedImageIndex = 0
        Me.hpAyuda.SetShowHelp(Me.tvETAPA, True)
        Me.tvETAPA.Size = New System.Drawing.Size(153, 176)
        Me.tvETAPA.TabIndex = 10
        '
        'tbDesSt
        '
        Me.tbDesSt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbDesSt.Location = New System.Drawing.Point(68, 82)
        Me.tbDesSt.Name = "tbDesSt"
        Me.tbDesSt.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbDesSt, True)
        Me.tbDesSt.Size = New System.Drawing.Size(63, 20)
        Me.tbDesSt.TabIndex = 7
        '
        'tbProm
        '
        Me.tbProm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbProm.Location = New System.Drawing.Point(68, 60)
        Me.tbProm.Name = "tbProm"
        Me.tbProm.ReadOnly = True
        Me.hpAyuda.SetShowHelp(Me.tbProm, True)
        Me.tbProm.Size = New System.Drawing.Size(63, 20)
        Me.tbProm.TabIndex = 6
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
        Me.gbFigura.Enabled = False
        Me.gbFigura.Location = New System.Drawing.Point(168, 0)
        Me.gbFigura.Name = "gbFigura"
        Me.hpAyuda.SetShowHelp(Me.gbFigura, True)
        Me.gbFigura.Size = New System.Drawing.Size(232, 225)
        Me.gbFigura.TabIndex = 7
        Me.gbFigura.TabStop = False
        '
        'btGuaIma
        '
        Me.btGuaIma.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGuaIma.ImageIndex = 11
        Me.btGuaIma.ImageList = Me.Iconos
        Me.btGuaIma.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btGuaIma.Location = New System.Drawing.Point(58, 9)
        Me.btGuaIma.Name = "btGuaIma"
        Me.hpAyuda.SetShowHelp(Me.btGuaIma, True)
        Me.btGuaIma.Size = New System.Drawing.Size(26, 26)
        Me.btGuaIma.TabIndex = 79
        Me.TtMensaje.SetToolTip(Me.btGuaIma, "Guardar datos de la grafica en disco")
        '
        'btRedGraf
        '
        Me.btRedGraf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btRedGraf.ImageIndex = 11
        Me.btRedGraf.ImageList = Me.Iconos
        Me.btRedGraf.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btRedGraf.Location = New System.Drawing.Point(198, 40)
        Me.btRedGraf.Name = "btRedGraf"
        Me.hpAyuda.SetShowHelp(Me.btRedGraf, True)
        Me.btRedGraf.Size = New System.Drawing.Size(26, 26)
        Me.btRedGraf.TabIndex = 78
        Me.TtMensaje.SetToolTip(Me.btRedGraf, "Redibujar grafica")
        '
        'nudNumClases
        '
        Me.nudNumClases.Enabled = False
        Me.nudNumClases.Location = New System.Drawing.Point(189, 12)
        Me.nudNumClases.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudNumClases.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNumClases.Name = "nudNumClases"
        Me.hpAyuda.SetShowHelp(Me.nudNumClases, True)
        Me.nudNumClases.Size = New System.Drawing.Size(37, 20)
        Me.nudNumClases.TabIndex = 5
        Me.nudNumClases.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbAutoRango
        '
        Me.cbAutoRango.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAutoRango.Checked = True
        Me.cbAutoRango.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAutoRango.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.cbAutoRango.ForeColor = System.Drawing.Color.FromArgb(33, 93, 198)
        Me.cbAutoRango.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbAutoRango.Location = New System.Drawing.Point(87, 13)
        Me.cbAutoRango.Name = "cbAutoRango"
        Me.hpAyuda.SetShowHelp(Me.cbAutoRango, True)
        Me.cbAutoRango.Size = New System.Drawing.Size(111, 20)
        Me.cbAutoRango.TabIndex = 76
        Me.cbAutoRango.Text = "Autonum. clases"
        '
        'btCopGrafEst
        '
        Me.btCopGrafEst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCopGrafEst.ImageIndex = 11
        Me.btCopGrafEst.ImageList = Me.Iconos
        Me.btCopGrafEst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCopGrafEst.Location = New System.Drawing.Point(32, 9)
        Me.btCopGrafEst.Name = "btCopGrafEst"
        Me.hpAyuda.SetShowHelp(Me.btCopGrafEst, True)
        Me.btCopGrafEst.Size = New System.Drawing.Size(26, 26)
        Me.btCopGrafEst.TabIndex = 75
        Me.TtMensaje.SetToolTip(Me.btCopGrafEst, "Copiar imagen al portapapeles")
        '
        'btCopDatEst
        '
        Me.btCopDatEst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCopDatEst.ImageIndex = 11
        Me.btCopDatEst.ImageList = Me.Iconos
        Me.btCopDatEst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCopDatEst.Location = New System.Drawing.Point(6, 9)
        Me.btCopDatEst.Name = "btCopDatEst"
        Me.hpAyuda.SetShowHelp(Me.btCopDatEst, True)
        Me.btCopDatEst.Size = New System.Drawing.Size(26, 26)
        Me.btCopDatEst.TabIndex = 74
        Me.TtMensaje.SetToolTip(Me.btCopDatEst, "Copiar los datos en el portapapeles")
        '
        'pbGrafEst
        '
        Me.pbGrafEst.BackColor = System.Drawing.Color.White
        Me.pbGrafEst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbGrafEst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbGrafEst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbGrafEst.Location = New System.Drawing.Point(6, 37)
        Me.pbGrafEst.Name = "pbGrafEst"
        Me.hpAyuda.SetShowHelp(Me.pbGrafEst, True)
        Me.pbGrafEst.Size = New System.Drawing.Size(220, 182)
        Me.pbGrafEst.TabIndex = 3
        Me.pbGrafEst.TabStop = False
        Me.TtMensaje.SetToolTip(Me.pbGrafEst, "Gráfica de barras para resumen estadístico")
        '
        'tbMin
        '
        Me.tbMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbMin.Location = New System.Drawing.Point(68, 38)
        Me.tbMin.Name = "tbMin"
        Me.hpAyuda.SetShowHelp(Me.tbMin, True)
        Me.tbMin.Size = New System.Drawing.Size(63, 20)
        Me.tbMin.TabIndex = 5
        '
        'tbMax
        '
        Me.tbMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tbMax.Location = New System.Drawing.Point(68, 16)
        Me.tbMax.Name = "tbMax"
        Me.hpAyuda.SetShowHelp(Me.tbMax, True)
        Me.tbMax.Size = New System.Drawing.Size(63, 20)
        Me.tbMax.TabIndex = 4
        '
        'btCent
        '
        Me.btCent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btCent.ImageIndex = 11
        Me.btCent.ImageList = Me.Iconos
        Me.btCent.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCent.Location = New System.Drawing.Point(103, 17)
        Me.btCent.Name = "btCent"
        Me.hpAyuda.SetShowHelp(Me.btCent, True)
        Me.btCent.Size = New System.Drawing.Size(26, 26)
        Me.btCent.TabIndex = 77
        Me.TtMensaje.SetToolTip(Me.btCent, "Hacer zoom sobre el area con media mas cercana al valor establecido")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(6, 84)
        Me.Label14.Name = "Label14"
        Me.hpAyuda.SetShowHelp(Me.Label14, True)
        Me.Label14.Size = New System.Drawing.Size(57, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Desv. Std:"
        '
        'btRegen
        '
        Me.btRegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btRegen.ImageIndex = 11
        Me.btRegen.ImageList = Me.Iconos
        Me.btRegen.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btRegen.Location = New System.Drawing.Point(1, 7)
        Me.btRegen.Name = "btRegen"
        Me.hpAyuda.SetShowHelp(Me.btRegen, True)
        Me.btRegen.Size = New System.Drawing.Size(26, 26)
        Me.btRegen.TabIndex = 75
        Me.TtMensaje.SetToolTip(Me.btRegen, "Aplicar los datos de análisis en el mapa de visualiación")
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(6, 62)
        Me.Label13.Name = "Label13"
        Me.hpAyuda.SetShowHelp(Me.Label13, True)
        Me.Label13.Size = New System.Drawing.Size(54, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Promedio:"
        '
        'pnPaso4
        '
        Me.pnPaso4.Controls.Add(Me.GroupBox4)
        Me.pnPaso4.Controls.Add(Me.gbAgruObj)
        Me.pnPaso4.Controls.Add(Me.GroupBox3)
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso4, "30")
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso4, System.Windows.Forms.HelpNavigator.TopicId)
        Me.hpAyuda.SetHelpString(Me.pnPaso4, "30")
        Me.pnPaso4.Location = New System.Drawing.Point(158, 14)
        Me.pnPaso4.Name = "pnPaso4"
        Me.hpAyuda.SetShowHelp(Me.pnPaso4, True)
        Me.pnPaso4.Size = New System.Drawing.Size(411, 232)
        Me.pnPaso4.TabIndex = 26
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lbArcAdi)
        Me.GroupBox4.Controls.Add(Me.btBusdbfVin)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GroupBox4.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.hpAyuda.SetShowHelp(Me.GroupBox4, True)
        Me.GroupBox4.Size = New System.Drawing.Size(200, 95)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Tablas adicionales"
        '
        'cbArcResul
        '
        Me.cbArcResul.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbArcResul.Enabled = False
        Me.cbArcResul.FormattingEnabled = True
        Me.cbArcResul.Location = New System.Drawing.Point(30, 14)
        Me.cbArcResul.Name = "cbArcResul"
        Me.hpAyuda.SetShowHelp(Me.cbArcResul, True)
        Me.cbArcResul.Size = New System.Drawing.Size(132, 21)
        Me.cbArcResul.TabIndex = 1
        Me.TtMensaje.SetToolTip(Me.cbArcResul, "Seleccione el archivo de resultados")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(27, 35)
        Me.Label10.Name = "Label10"
        Me.hpAyuda.SetShowHelp(Me.Label10, True)
        Me.Label10.Size = New System.Drawing.Size(75, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Datos análisis:"
        '
        'cbValProm
        '
        Me.cbValProm.FormattingEnabled = True
        Me.cbValProm.Location = New System.Drawing.Point(6, 18)
        Me.cbValProm.Name = "cbValProm"
        Me.hpAyuda.SetShowHelp(Me.cbValProm, True)
        Me.cbValProm.Size = New System.Drawing.Size(91, 21)
        Me.cbValProm.TabIndex = 78
        Me.TtMensaje.SetToolTip(Me.cbValProm, "Seleccione el archivo de resultados")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(27, -1)
        Me.Label9.Name = "Label9"
        Me.hpAyuda.SetShowHelp(Me.Label9, True)
        Me.Label9.Size = New System.Drawing.Size(63, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Resultados:"
        '
        'gbComVisual
        '
        Me.gbComVisual.Controls.Add(Me.cbValProm)
        Me.gbComVisual.Controls.Add(Me.btCent)
        Me.gbComVisual.Enabled = False
        Me.gbComVisual.Location = New System.Drawing.Point(30, 178)
        Me.gbComVisual.Name = "gbComVisual"
        Me.hpAyuda.SetShowHelp(Me.gbComVisual, True)
        Me.gbComVisual.Size = New System.Drawing.Size(135, 47)
        Me.gbComVisual.TabIndex = 8
        Me.gbComVisual.TabStop = False
        Me.gbComVisual.Text = "Sectorización"
        Me.gbComVisual.Visible = False
        '
        'btExten
        '
        Me.btExten.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btExten.ImageIndex = 11
        Me.btExten.ImageList = Me.Iconos
        Me.btExten.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btExten.Location = New System.Drawing.Point(2, 32)
        Me.btExten.Name = "btExten"
        Me.hpAyuda.SetShowHelp(Me.btExten, True)
        Me.btExten.Size = New System.Drawing.Size(26, 26)
        Me.btExten.TabIndex = 76
        Me.TtMensaje.SetToolTip(Me.btExten, "Hacer zoom extender del mapa de visualización")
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
        Me.hpAyuda.SetHelpKeyword(Me.pnPaso3, "29")
        Me.hpAyuda.SetHelpNavigator(Me.pnPaso3, System.Windows.Forms.HelpNavigator.TopicId)
        Me.hpAyuda.SetHelpString(Me.pnPaso3, "29")
        Me.pnPaso3.Location = New System.Drawing.Point(162, 17)
        Me.pnPaso3.Name = "pnPaso3"
        Me.hpAyuda.SetShowHelp(Me.pnPaso3, True)
        Me.pnPaso3.Size = New System.Drawing.Size(411, 232)
        Me.pnPaso3.TabIndex = 25
        '
        'btDesCal
        '
        Me.btDesCal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btDesCal.ImageIndex = 11
        Me.btDesCal.ImageList = Me.Iconos
        Me.btDesCal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btDesCal.Location = New System.Drawing.Point(2, 79)
        Me.btDesCal.Name = "btDesCal"
        Me.hpAyuda.SetShowHelp(Me.btDesCal, True)
        Me.btDesCal.Size = New System.Drawing.Size(26, 26)
        Me.btDesCal.TabIndex = 79
        Me.TtMensaje.SetToolTip(Me.btDesCal, "Deshacer los cambios realizados sobre los valores maximo y minumo de la serie")
        '
        'btRecFrec
        '
        Me.btRecFrec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btRecFrec.ImageIndex = 11
        Me.btRecFrec.ImageList = Me.Iconos
        Me.btRecFrec.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btRecFrec.Location = New System.Drawing.Point(2, 104)
        Me.btRecFrec.Name = "btRecFrec"
        Me.hpAyuda.SetShowHelp(Me.btRecFrec, True)
        Me.btRecFrec.Size = New System.Drawing.Size(26, 26)
        Me.btRecFrec.TabIndex = 78
        Me.TtMensaje.SetToolTip(Me.btRecFrec, "Recalcular y dibujar la serie de datos")
        '
        'cbDatAnal
        '
        Me.cbDatAnal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDatAnal.Enabled = False
        Me.cbDatAnal.FormattingEnabled = True
        Me.cbDatAnal.Location = New System.Drawing.Point(30, 50)
        Me.cbDatAnal.Name = "cbDatAnal"
        Me.hpAyuda.SetShowHelp(Me.cbDatAnal, True)
        Me.cbDatAnal.Size = New System.Drawing.Size(132, 21)
        Me.cbDatAnal.TabIndex = 5
        Me.TtMensaje.SetToolTip(Me.cbDatAnal, "Seleccione el archivo de resultados")
        '
        'btGrafPML
        '
        Me.btGrafPML.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGrafPML.ImageIndex = 11
        Me.btGrafPML.ImageList = Me.Iconos
        Me.btGrafPML.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btGrafPML.Location = New System.Drawing.Point(2, 129)
        Me.btGrafPML.Name = "btGrafPML"
        Me.hpAyuda.SetShowHelp(Me.btGrafPML, True)
        Me.btGrafPML.Size = New System.Drawing.Size(26, 26)
        Me.btGrafPML.TabIndex = 77
        Me.TtMensaje.SetToolTip(Me.btGrafPML, "Visualizar gráfica de PML")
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
        Me.GroupBox1.Location = New System.Drawing.Point(30, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.hpAyuda.SetShowHelp(Me.GroupBox1, True)
        Me.GroupBox1.Size = New System.Drawing.Size(135, 109)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Estadisticas"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(6, 40)
        Me.Label12.Name = "Label12"
        Me.hpAyuda.SetShowHelp(Me.Label12, True)
        Me.Label12.Size = New System.Drawing.Size(45, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Mínimo:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(6, 18)
        Me.Label11.Name = "Label11"
        Me.hpAyuda.SetShowHelp(Me.Label11, True)
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Máximo:"
        '
        'hpAyuda
        '
        Me.hpAyuda.HelpNamespace = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "CAPRA-GIS.chm")
        '
        'TtMensaje
        '
        Me.TtMensaje.IsBalloon = True
        Me.TtMensaje.ShowAlways = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'tmCronACT
        '
        Me.tmCronACT.Interval = 999
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(575, 285)
        Me.Controls.Add(Me.pnPaso5)
        Me.Controls.Add(Me.btAnterior)
        Me.Controls.Add(Me.btSiguiente)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.pnPaso2)
        Me.Controls.Add(Me.pnPaso1)
        Me.Controls.Add(Me.lbMensaje)
        Me.Controls.Add(Me.pArbolNod)
        Me.Controls.Add(Me.pnPaso4)
        Me.Controls.Add(Me.pnPaso3)
        Me.Name = "Form1"
        Me.Text = "Asistente de cálculo de riesgo y post-procesamiento de proyecto"
        Me.gbRetornos.ResumeLayout(False)
        Me.gbRetornos.PerformLayout()
        Me.gbExpAme.ResumeLayout(False)
        Me.gbExpAme.PerformLayout()
        Me.pnExpAme.ResumeLayout(False)
        Me.pnExpAme.PerformLayout()
        Me.gbExpEsc.ResumeLayout(False)
        Me.gbExpEsc.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnPaso5.ResumeLayout(False)
        Me.pnExpShape.ResumeLayout(False)
        Me.gbSHPRaster.ResumeLayout(False)
        Me.gbSHPRaster.PerformLayout()
        Me.gbAmenazas.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAgruObj.ResumeLayout(False)
        Me.gbAgruObj.PerformLayout()
        CType(Me.dgTempor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbProbal.ResumeLayout(False)
        Me.pnPaso2.ResumeLayout(False)
        Me.pnPaso2.PerformLayout()
        Me.gbProTot.ResumeLayout(False)
        Me.gbProTot.PerformLayout()
        Me.gbEfecSit.ResumeLayout(False)
        Me.gbDeterm.ResumeLayout(False)
        Me.gbDeterm.PerformLayout()
        Me.pnPaso1.ResumeLayout(False)
        Me.gbTipoAnal.ResumeLayout(False)
        Me.gbTipoAnal.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pArbolNod.ResumeLayout(False)
        Me.gbFigura.ResumeLayout(False)
        CType(Me.nudNumClases, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGrafEst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnPaso4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.gbComVisual.ResumeLayout(False)
        Me.pnPaso3.ResumeLayout(False)
        Me.pnPaso3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
