<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalCam
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalCam))
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cbTabla = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbEstad6 = New System.Windows.Forms.CheckBox()
        Me.cbEstad5 = New System.Windows.Forms.CheckBox()
        Me.cbEstad4 = New System.Windows.Forms.CheckBox()
        Me.cbEstad3 = New System.Windows.Forms.CheckBox()
        Me.cbEstad2 = New System.Windows.Forms.CheckBox()
        Me.cbEstad1 = New System.Windows.Forms.CheckBox()
        Me.btAplicar = New System.Windows.Forms.Button()
        Me.cbCampo = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btFun8 = New System.Windows.Forms.Button()
        Me.btFun5 = New System.Windows.Forms.Button()
        Me.cbInvFun = New System.Windows.Forms.CheckBox()
        Me.btAperFin = New System.Windows.Forms.Button()
        Me.btAperIni = New System.Windows.Forms.Button()
        Me.btPi = New System.Windows.Forms.Button()
        Me.btFun7 = New System.Windows.Forms.Button()
        Me.btFun6 = New System.Windows.Forms.Button()
        Me.btFun4 = New System.Windows.Forms.Button()
        Me.btFun3 = New System.Windows.Forms.Button()
        Me.btFun2 = New System.Windows.Forms.Button()
        Me.btFun1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btOpeMat5 = New System.Windows.Forms.Button()
        Me.btOpeMat4 = New System.Windows.Forms.Button()
        Me.btOpeMat3 = New System.Windows.Forms.Button()
        Me.btOpeMat2 = New System.Windows.Forms.Button()
        Me.btOpeMat6 = New System.Windows.Forms.Button()
        Me.btOpeMat1 = New System.Windows.Forms.Button()
        Me.btNum0 = New System.Windows.Forms.Button()
        Me.btNum3 = New System.Windows.Forms.Button()
        Me.btNum2 = New System.Windows.Forms.Button()
        Me.btNum1 = New System.Windows.Forms.Button()
        Me.btNum6 = New System.Windows.Forms.Button()
        Me.btNum5 = New System.Windows.Forms.Button()
        Me.btNum4 = New System.Windows.Forms.Button()
        Me.btNum9 = New System.Windows.Forms.Button()
        Me.btNum8 = New System.Windows.Forms.Button()
        Me.btNum7 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rtbSalCal = New System.Windows.Forms.RichTextBox()
        Me.btClear = New System.Windows.Forms.Button()
        Me.Iconos = New System.Windows.Forms.ImageList(Me.components)
        Me.btUndo = New System.Windows.Forms.Button()
        Me.tbNomCampo = New System.Windows.Forms.TextBox()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btAceptar = New System.Windows.Forms.Button()
        Me.btCancelar = New System.Windows.Forms.Button()
        Me.lbMensaje = New System.Windows.Forms.Label()
        Me.TtMensaje = New System.Windows.Forms.ToolTip(Me.components)
        Me.hpAyuda = New System.Windows.Forms.HelpProvider()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label17.Name = "Label17"
        '
        'cbTabla
        '
        Me.cbTabla.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbTabla, "cbTabla")
        Me.cbTabla.FormattingEnabled = True
        Me.cbTabla.Name = "cbTabla"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbEstad6)
        Me.GroupBox1.Controls.Add(Me.cbEstad5)
        Me.GroupBox1.Controls.Add(Me.cbEstad4)
        Me.GroupBox1.Controls.Add(Me.cbEstad3)
        Me.GroupBox1.Controls.Add(Me.cbEstad2)
        Me.GroupBox1.Controls.Add(Me.cbEstad1)
        Me.GroupBox1.Controls.Add(Me.btAplicar)
        Me.GroupBox1.Controls.Add(Me.cbCampo)
        Me.GroupBox1.Controls.Add(Me.cbTabla)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cbEstad6
        '
        resources.ApplyResources(Me.cbEstad6, "cbEstad6")
        Me.cbEstad6.BackColor = System.Drawing.Color.White
        Me.cbEstad6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbEstad6.Name = "cbEstad6"
        Me.cbEstad6.UseVisualStyleBackColor = False
        '
        'cbEstad5
        '
        resources.ApplyResources(Me.cbEstad5, "cbEstad5")
        Me.cbEstad5.BackColor = System.Drawing.Color.White
        Me.cbEstad5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbEstad5.Name = "cbEstad5"
        Me.cbEstad5.UseVisualStyleBackColor = False
        '
        'cbEstad4
        '
        resources.ApplyResources(Me.cbEstad4, "cbEstad4")
        Me.cbEstad4.BackColor = System.Drawing.Color.White
        Me.cbEstad4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbEstad4.Name = "cbEstad4"
        Me.cbEstad4.UseVisualStyleBackColor = False
        '
        'cbEstad3
        '
        resources.ApplyResources(Me.cbEstad3, "cbEstad3")
        Me.cbEstad3.BackColor = System.Drawing.Color.White
        Me.cbEstad3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbEstad3.Name = "cbEstad3"
        Me.cbEstad3.UseVisualStyleBackColor = False
        '
        'cbEstad2
        '
        resources.ApplyResources(Me.cbEstad2, "cbEstad2")
        Me.cbEstad2.BackColor = System.Drawing.Color.White
        Me.cbEstad2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbEstad2.Name = "cbEstad2"
        Me.cbEstad2.UseVisualStyleBackColor = False
        '
        'cbEstad1
        '
        resources.ApplyResources(Me.cbEstad1, "cbEstad1")
        Me.cbEstad1.BackColor = System.Drawing.Color.White
        Me.cbEstad1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbEstad1.Name = "cbEstad1"
        Me.cbEstad1.UseVisualStyleBackColor = False
        '
        'btAplicar
        '
        Me.btAplicar.BackColor = System.Drawing.Color.White
        Me.btAplicar.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAplicar, "btAplicar")
        Me.btAplicar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btAplicar.Name = "btAplicar"
        Me.TtMensaje.SetToolTip(Me.btAplicar, resources.GetString("btAplicar.ToolTip"))
        Me.btAplicar.UseVisualStyleBackColor = False
        '
        'cbCampo
        '
        Me.cbCampo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbCampo, "cbCampo")
        Me.cbCampo.FormattingEnabled = True
        Me.cbCampo.Name = "cbCampo"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btFun8)
        Me.GroupBox2.Controls.Add(Me.btFun5)
        Me.GroupBox2.Controls.Add(Me.cbInvFun)
        Me.GroupBox2.Controls.Add(Me.btAperFin)
        Me.GroupBox2.Controls.Add(Me.btAperIni)
        Me.GroupBox2.Controls.Add(Me.btPi)
        Me.GroupBox2.Controls.Add(Me.btFun7)
        Me.GroupBox2.Controls.Add(Me.btFun6)
        Me.GroupBox2.Controls.Add(Me.btFun4)
        Me.GroupBox2.Controls.Add(Me.btFun3)
        Me.GroupBox2.Controls.Add(Me.btFun2)
        Me.GroupBox2.Controls.Add(Me.btFun1)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btFun8
        '
        Me.btFun8.BackColor = System.Drawing.Color.White
        Me.btFun8.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btFun8, "btFun8")
        Me.btFun8.ForeColor = System.Drawing.Color.Green
        Me.btFun8.Name = "btFun8"
        Me.btFun8.UseVisualStyleBackColor = False
        '
        'btFun5
        '
        Me.btFun5.BackColor = System.Drawing.Color.White
        Me.btFun5.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btFun5, "btFun5")
        Me.btFun5.ForeColor = System.Drawing.Color.Green
        Me.btFun5.Name = "btFun5"
        Me.btFun5.UseVisualStyleBackColor = False
        '
        'cbInvFun
        '
        resources.ApplyResources(Me.cbInvFun, "cbInvFun")
        Me.cbInvFun.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbInvFun.Name = "cbInvFun"
        Me.TtMensaje.SetToolTip(Me.cbInvFun, resources.GetString("cbInvFun.ToolTip"))
        Me.cbInvFun.UseVisualStyleBackColor = True
        '
        'btAperFin
        '
        Me.btAperFin.BackColor = System.Drawing.Color.White
        Me.btAperFin.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAperFin, "btAperFin")
        Me.btAperFin.ForeColor = System.Drawing.Color.Black
        Me.btAperFin.Name = "btAperFin"
        Me.btAperFin.UseVisualStyleBackColor = False
        '
        'btAperIni
        '
        Me.btAperIni.BackColor = System.Drawing.Color.White
        Me.btAperIni.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAperIni, "btAperIni")
        Me.btAperIni.ForeColor = System.Drawing.Color.Black
        Me.btAperIni.Name = "btAperIni"
        Me.btAperIni.UseVisualStyleBackColor = False
        '
        'btPi
        '
        Me.btPi.BackColor = System.Drawing.Color.White
        Me.btPi.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btPi, "btPi")
        Me.btPi.ForeColor = System.Drawing.Color.Black
        Me.btPi.Name = "btPi"
        Me.btPi.UseVisualStyleBackColor = False
        '
        'btFun7
        '
        Me.btFun7.BackColor = System.Drawing.Color.White
        Me.btFun7.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btFun7, "btFun7")
        Me.btFun7.ForeColor = System.Drawing.Color.Green
        Me.btFun7.Name = "btFun7"
        Me.btFun7.UseVisualStyleBackColor = False
        '
        'btFun6
        '
        Me.btFun6.BackColor = System.Drawing.Color.White
        Me.btFun6.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btFun6, "btFun6")
        Me.btFun6.ForeColor = System.Drawing.Color.Green
        Me.btFun6.Name = "btFun6"
        Me.btFun6.UseVisualStyleBackColor = False
        '
        'btFun4
        '
        Me.btFun4.BackColor = System.Drawing.Color.White
        Me.btFun4.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btFun4, "btFun4")
        Me.btFun4.ForeColor = System.Drawing.Color.Green
        Me.btFun4.Name = "btFun4"
        Me.btFun4.UseVisualStyleBackColor = False
        '
        'btFun3
        '
        Me.btFun3.BackColor = System.Drawing.Color.White
        Me.btFun3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btFun3, "btFun3")
        Me.btFun3.ForeColor = System.Drawing.Color.Green
        Me.btFun3.Name = "btFun3"
        Me.btFun3.UseVisualStyleBackColor = False
        '
        'btFun2
        '
        Me.btFun2.BackColor = System.Drawing.Color.White
        Me.btFun2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btFun2, "btFun2")
        Me.btFun2.ForeColor = System.Drawing.Color.Green
        Me.btFun2.Name = "btFun2"
        Me.btFun2.UseVisualStyleBackColor = False
        '
        'btFun1
        '
        Me.btFun1.BackColor = System.Drawing.Color.White
        Me.btFun1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btFun1, "btFun1")
        Me.btFun1.ForeColor = System.Drawing.Color.Green
        Me.btFun1.Name = "btFun1"
        Me.btFun1.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btOpeMat5)
        Me.GroupBox3.Controls.Add(Me.btOpeMat4)
        Me.GroupBox3.Controls.Add(Me.btOpeMat3)
        Me.GroupBox3.Controls.Add(Me.btOpeMat2)
        Me.GroupBox3.Controls.Add(Me.btOpeMat6)
        Me.GroupBox3.Controls.Add(Me.btOpeMat1)
        Me.GroupBox3.Controls.Add(Me.btNum0)
        Me.GroupBox3.Controls.Add(Me.btNum3)
        Me.GroupBox3.Controls.Add(Me.btNum2)
        Me.GroupBox3.Controls.Add(Me.btNum1)
        Me.GroupBox3.Controls.Add(Me.btNum6)
        Me.GroupBox3.Controls.Add(Me.btNum5)
        Me.GroupBox3.Controls.Add(Me.btNum4)
        Me.GroupBox3.Controls.Add(Me.btNum9)
        Me.GroupBox3.Controls.Add(Me.btNum8)
        Me.GroupBox3.Controls.Add(Me.btNum7)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'btOpeMat5
        '
        Me.btOpeMat5.BackColor = System.Drawing.Color.White
        Me.btOpeMat5.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btOpeMat5, "btOpeMat5")
        Me.btOpeMat5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btOpeMat5.Name = "btOpeMat5"
        Me.btOpeMat5.UseVisualStyleBackColor = False
        '
        'btOpeMat4
        '
        Me.btOpeMat4.BackColor = System.Drawing.Color.White
        Me.btOpeMat4.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btOpeMat4, "btOpeMat4")
        Me.btOpeMat4.ForeColor = System.Drawing.Color.Black
        Me.btOpeMat4.Name = "btOpeMat4"
        Me.btOpeMat4.UseVisualStyleBackColor = False
        '
        'btOpeMat3
        '
        Me.btOpeMat3.BackColor = System.Drawing.Color.White
        Me.btOpeMat3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btOpeMat3, "btOpeMat3")
        Me.btOpeMat3.ForeColor = System.Drawing.Color.Black
        Me.btOpeMat3.Name = "btOpeMat3"
        Me.btOpeMat3.UseVisualStyleBackColor = False
        '
        'btOpeMat2
        '
        Me.btOpeMat2.BackColor = System.Drawing.Color.White
        Me.btOpeMat2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btOpeMat2, "btOpeMat2")
        Me.btOpeMat2.ForeColor = System.Drawing.Color.Black
        Me.btOpeMat2.Name = "btOpeMat2"
        Me.btOpeMat2.UseVisualStyleBackColor = False
        '
        'btOpeMat6
        '
        Me.btOpeMat6.BackColor = System.Drawing.Color.White
        Me.btOpeMat6.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btOpeMat6, "btOpeMat6")
        Me.btOpeMat6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btOpeMat6.Name = "btOpeMat6"
        Me.btOpeMat6.UseVisualStyleBackColor = False
        '
        'btOpeMat1
        '
        Me.btOpeMat1.BackColor = System.Drawing.Color.White
        Me.btOpeMat1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btOpeMat1, "btOpeMat1")
        Me.btOpeMat1.ForeColor = System.Drawing.Color.Black
        Me.btOpeMat1.Name = "btOpeMat1"
        Me.btOpeMat1.UseVisualStyleBackColor = False
        '
        'btNum0
        '
        Me.btNum0.BackColor = System.Drawing.Color.White
        Me.btNum0.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum0, "btNum0")
        Me.btNum0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum0.Name = "btNum0"
        Me.btNum0.UseVisualStyleBackColor = False
        '
        'btNum3
        '
        Me.btNum3.BackColor = System.Drawing.Color.White
        Me.btNum3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum3, "btNum3")
        Me.btNum3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum3.Name = "btNum3"
        Me.btNum3.UseVisualStyleBackColor = False
        '
        'btNum2
        '
        Me.btNum2.BackColor = System.Drawing.Color.White
        Me.btNum2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum2, "btNum2")
        Me.btNum2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum2.Name = "btNum2"
        Me.btNum2.UseVisualStyleBackColor = False
        '
        'btNum1
        '
        Me.btNum1.BackColor = System.Drawing.Color.White
        Me.btNum1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum1, "btNum1")
        Me.btNum1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum1.Name = "btNum1"
        Me.btNum1.UseVisualStyleBackColor = False
        '
        'btNum6
        '
        Me.btNum6.BackColor = System.Drawing.Color.White
        Me.btNum6.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum6, "btNum6")
        Me.btNum6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum6.Name = "btNum6"
        Me.btNum6.UseVisualStyleBackColor = False
        '
        'btNum5
        '
        Me.btNum5.BackColor = System.Drawing.Color.White
        Me.btNum5.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum5, "btNum5")
        Me.btNum5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum5.Name = "btNum5"
        Me.btNum5.UseVisualStyleBackColor = False
        '
        'btNum4
        '
        Me.btNum4.BackColor = System.Drawing.Color.White
        Me.btNum4.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum4, "btNum4")
        Me.btNum4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum4.Name = "btNum4"
        Me.btNum4.UseVisualStyleBackColor = False
        '
        'btNum9
        '
        Me.btNum9.BackColor = System.Drawing.Color.White
        Me.btNum9.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum9, "btNum9")
        Me.btNum9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum9.Name = "btNum9"
        Me.btNum9.UseVisualStyleBackColor = False
        '
        'btNum8
        '
        Me.btNum8.BackColor = System.Drawing.Color.White
        Me.btNum8.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum8, "btNum8")
        Me.btNum8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum8.Name = "btNum8"
        Me.btNum8.UseVisualStyleBackColor = False
        '
        'btNum7
        '
        Me.btNum7.BackColor = System.Drawing.Color.White
        Me.btNum7.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btNum7, "btNum7")
        Me.btNum7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btNum7.Name = "btNum7"
        Me.btNum7.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rtbSalCal)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'rtbSalCal
        '
        Me.rtbSalCal.BackColor = System.Drawing.Color.Navy
        Me.rtbSalCal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbSalCal.Cursor = System.Windows.Forms.Cursors.No
        Me.rtbSalCal.DetectUrls = False
        resources.ApplyResources(Me.rtbSalCal, "rtbSalCal")
        Me.rtbSalCal.ForeColor = System.Drawing.Color.White
        Me.rtbSalCal.Name = "rtbSalCal"
        Me.rtbSalCal.ReadOnly = True
        '
        'btClear
        '
        resources.ApplyResources(Me.btClear, "btClear")
        Me.btClear.ImageList = Me.Iconos
        Me.btClear.Name = "btClear"
        Me.btClear.UseVisualStyleBackColor = True
        '
        'Iconos
        '
        Me.Iconos.ImageStream = CType(resources.GetObject("Iconos.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Iconos.TransparentColor = System.Drawing.Color.Transparent
        Me.Iconos.Images.SetKeyName(0, "")
        Me.Iconos.Images.SetKeyName(1, "Her7.ico")
        Me.Iconos.Images.SetKeyName(2, "Her8.ico")
        Me.Iconos.Images.SetKeyName(3, "ERASE01F.ICO")
        Me.Iconos.Images.SetKeyName(4, "Aer4.ico")
        Me.Iconos.Images.SetKeyName(5, "Aer5.ico")
        '
        'btUndo
        '
        resources.ApplyResources(Me.btUndo, "btUndo")
        Me.btUndo.ImageList = Me.Iconos
        Me.btUndo.Name = "btUndo"
        Me.btUndo.UseVisualStyleBackColor = True
        '
        'tbNomCampo
        '
        resources.ApplyResources(Me.tbNomCampo, "tbNomCampo")
        Me.tbNomCampo.Name = "tbNomCampo"
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.ImageList = Me.Iconos
        Me.btOK.Name = "btOK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btAceptar
        '
        Me.btAceptar.BackColor = System.Drawing.Color.White
        Me.btAceptar.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAceptar, "btAceptar")
        Me.btAceptar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.UseVisualStyleBackColor = False
        '
        'btCancelar
        '
        Me.btCancelar.BackColor = System.Drawing.Color.White
        Me.btCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btCancelar, "btCancelar")
        Me.btCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.UseVisualStyleBackColor = False
        '
        'lbMensaje
        '
        resources.ApplyResources(Me.lbMensaje, "lbMensaje")
        Me.lbMensaje.ForeColor = System.Drawing.Color.Black
        Me.lbMensaje.Name = "lbMensaje"
        '
        'TtMensaje
        '
        Me.TtMensaje.IsBalloon = True
        Me.TtMensaje.ShowAlways = True
        '
        'hpAyuda
        '
        resources.ApplyResources(Me.hpAyuda, "hpAyuda")
        '
        'frmCalCam
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.lbMensaje)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.tbNomCampo)
        Me.Controls.Add(Me.btUndo)
        Me.Controls.Add(Me.btClear)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.hpAyuda.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalCam"
        Me.hpAyuda.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cbTabla As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCampo As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btNum3 As System.Windows.Forms.Button
    Friend WithEvents btNum2 As System.Windows.Forms.Button
    Friend WithEvents btNum1 As System.Windows.Forms.Button
    Friend WithEvents btNum6 As System.Windows.Forms.Button
    Friend WithEvents btNum5 As System.Windows.Forms.Button
    Friend WithEvents btNum4 As System.Windows.Forms.Button
    Friend WithEvents btNum9 As System.Windows.Forms.Button
    Friend WithEvents btNum8 As System.Windows.Forms.Button
    Friend WithEvents btNum7 As System.Windows.Forms.Button
    Friend WithEvents btNum0 As System.Windows.Forms.Button
    Friend WithEvents btOpeMat4 As System.Windows.Forms.Button
    Friend WithEvents btOpeMat3 As System.Windows.Forms.Button
    Friend WithEvents btOpeMat2 As System.Windows.Forms.Button
    Friend WithEvents btOpeMat6 As System.Windows.Forms.Button
    Friend WithEvents btOpeMat1 As System.Windows.Forms.Button
    Friend WithEvents btFun3 As System.Windows.Forms.Button
    Friend WithEvents btFun2 As System.Windows.Forms.Button
    Friend WithEvents btFun1 As System.Windows.Forms.Button
    Friend WithEvents btFun4 As System.Windows.Forms.Button
    Friend WithEvents btFun7 As System.Windows.Forms.Button
    Friend WithEvents btFun6 As System.Windows.Forms.Button
    Friend WithEvents btPi As System.Windows.Forms.Button
    Friend WithEvents btAperFin As System.Windows.Forms.Button
    Friend WithEvents btAperIni As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btAplicar As System.Windows.Forms.Button
    Friend WithEvents rtbSalCal As System.Windows.Forms.RichTextBox
    Friend WithEvents btClear As System.Windows.Forms.Button
    Friend WithEvents btUndo As System.Windows.Forms.Button
    Friend WithEvents tbNomCampo As System.Windows.Forms.TextBox
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents Iconos As System.Windows.Forms.ImageList
    Friend WithEvents cbInvFun As System.Windows.Forms.CheckBox
    Friend WithEvents btFun5 As System.Windows.Forms.Button
    Friend WithEvents btFun8 As System.Windows.Forms.Button
    Friend WithEvents btAceptar As System.Windows.Forms.Button
    Friend WithEvents btCancelar As System.Windows.Forms.Button
    Friend WithEvents lbMensaje As System.Windows.Forms.Label
    Friend WithEvents btOpeMat5 As System.Windows.Forms.Button
    Friend WithEvents TtMensaje As System.Windows.Forms.ToolTip
    Friend WithEvents cbEstad1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbEstad6 As System.Windows.Forms.CheckBox
    Friend WithEvents cbEstad5 As System.Windows.Forms.CheckBox
    Friend WithEvents cbEstad4 As System.Windows.Forms.CheckBox
    Friend WithEvents cbEstad3 As System.Windows.Forms.CheckBox
    Friend WithEvents cbEstad2 As System.Windows.Forms.CheckBox
    Friend WithEvents hpAyuda As System.Windows.Forms.HelpProvider
End Class
