<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAniAME
    Inherits System.Windows.Forms.Form
#Region "Código generado por el Diseñador de Windows Forms "
    Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub
    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Friend WithEvents gbAniAme As System.Windows.Forms.GroupBox
    Friend WithEvents btAniSig As System.Windows.Forms.Button
    Friend WithEvents btAniPause As System.Windows.Forms.Button
    Friend WithEvents btAniStop As System.Windows.Forms.Button
    Friend WithEvents btAniPlay As System.Windows.Forms.Button
    Friend WithEvents btAniAtras As System.Windows.Forms.Button
    Friend WithEvents btAniIni As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbVelAniAme As System.Windows.Forms.TrackBar
    Friend WithEvents IconCap As System.Windows.Forms.ImageList
    Friend WithEvents btAniUlt As System.Windows.Forms.Button
    Friend WithEvents TtMensaje As System.Windows.Forms.ToolTip
    Friend WithEvents lbMensaje As System.Windows.Forms.Label
    Friend WithEvents tmTieAni As System.Windows.Forms.Timer
    Friend WithEvents hpAyuda As System.Windows.Forms.HelpProvider
    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAniAME))
        Me.gbAniAme = New System.Windows.Forms.GroupBox()
        Me.lbMensaje = New System.Windows.Forms.Label()
        Me.btAniUlt = New System.Windows.Forms.Button()
        Me.IconCap = New System.Windows.Forms.ImageList(Me.components)
        Me.btAniSig = New System.Windows.Forms.Button()
        Me.btAniPause = New System.Windows.Forms.Button()
        Me.btAniStop = New System.Windows.Forms.Button()
        Me.btAniPlay = New System.Windows.Forms.Button()
        Me.btAniAtras = New System.Windows.Forms.Button()
        Me.btAniIni = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbVelAniAme = New System.Windows.Forms.TrackBar()
        Me.TtMensaje = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmTieAni = New System.Windows.Forms.Timer(Me.components)
        Me.hpAyuda = New System.Windows.Forms.HelpProvider()
        Me.gbAniAme.SuspendLayout()
        CType(Me.tbVelAniAme, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbAniAme
        '
        Me.gbAniAme.Controls.Add(Me.lbMensaje)
        Me.gbAniAme.Controls.Add(Me.btAniUlt)
        Me.gbAniAme.Controls.Add(Me.btAniSig)
        Me.gbAniAme.Controls.Add(Me.btAniPause)
        Me.gbAniAme.Controls.Add(Me.btAniStop)
        Me.gbAniAme.Controls.Add(Me.btAniPlay)
        Me.gbAniAme.Controls.Add(Me.btAniAtras)
        Me.gbAniAme.Controls.Add(Me.btAniIni)
        Me.gbAniAme.Controls.Add(Me.Label6)
        Me.gbAniAme.Controls.Add(Me.tbVelAniAme)
        resources.ApplyResources(Me.gbAniAme, "gbAniAme")
        Me.gbAniAme.Name = "gbAniAme"
        Me.gbAniAme.TabStop = False
        '
        'lbMensaje
        '
        resources.ApplyResources(Me.lbMensaje, "lbMensaje")
        Me.lbMensaje.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbMensaje.Name = "lbMensaje"
        '
        'btAniUlt
        '
        Me.btAniUlt.BackColor = System.Drawing.Color.White
        Me.btAniUlt.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAniUlt, "btAniUlt")
        Me.btAniUlt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btAniUlt.ImageList = Me.IconCap
        Me.btAniUlt.Name = "btAniUlt"
        Me.TtMensaje.SetToolTip(Me.btAniUlt, resources.GetString("btAniUlt.ToolTip"))
        Me.btAniUlt.UseVisualStyleBackColor = False
        '
        'IconCap
        '
        Me.IconCap.ImageStream = CType(resources.GetObject("IconCap.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconCap.TransparentColor = System.Drawing.Color.Transparent
        Me.IconCap.Images.SetKeyName(0, "PrimREG.ico")
        Me.IconCap.Images.SetKeyName(1, "AntReg.ico")
        Me.IconCap.Images.SetKeyName(2, "RunCAPRA.ico")
        Me.IconCap.Images.SetKeyName(3, "StopCAPRA.ico")
        Me.IconCap.Images.SetKeyName(4, "PauseCAPRA.ico")
        Me.IconCap.Images.SetKeyName(5, "SigReg.ico")
        Me.IconCap.Images.SetKeyName(6, "UltREG.ico")
        '
        'btAniSig
        '
        Me.btAniSig.BackColor = System.Drawing.Color.White
        Me.btAniSig.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAniSig, "btAniSig")
        Me.btAniSig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btAniSig.ImageList = Me.IconCap
        Me.btAniSig.Name = "btAniSig"
        Me.TtMensaje.SetToolTip(Me.btAniSig, resources.GetString("btAniSig.ToolTip"))
        Me.btAniSig.UseVisualStyleBackColor = False
        '
        'btAniPause
        '
        Me.btAniPause.BackColor = System.Drawing.Color.White
        Me.btAniPause.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAniPause, "btAniPause")
        Me.btAniPause.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btAniPause.ImageList = Me.IconCap
        Me.btAniPause.Name = "btAniPause"
        Me.TtMensaje.SetToolTip(Me.btAniPause, resources.GetString("btAniPause.ToolTip"))
        Me.btAniPause.UseVisualStyleBackColor = False
        '
        'btAniStop
        '
        Me.btAniStop.BackColor = System.Drawing.Color.White
        Me.btAniStop.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAniStop, "btAniStop")
        Me.btAniStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btAniStop.ImageList = Me.IconCap
        Me.btAniStop.Name = "btAniStop"
        Me.TtMensaje.SetToolTip(Me.btAniStop, resources.GetString("btAniStop.ToolTip"))
        Me.btAniStop.UseVisualStyleBackColor = False
        '
        'btAniPlay
        '
        Me.btAniPlay.BackColor = System.Drawing.Color.White
        Me.btAniPlay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btAniPlay.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btAniPlay, "btAniPlay")
        Me.btAniPlay.ImageList = Me.IconCap
        Me.btAniPlay.Name = "btAniPlay"
        Me.TtMensaje.SetToolTip(Me.btAniPlay, resources.GetString("btAniPlay.ToolTip"))
        Me.btAniPlay.UseVisualStyleBackColor = False
        '
        'btAniAtras
        '
        Me.btAniAtras.BackColor = System.Drawing.Color.White
        Me.btAniAtras.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAniAtras, "btAniAtras")
        Me.btAniAtras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btAniAtras.ImageList = Me.IconCap
        Me.btAniAtras.Name = "btAniAtras"
        Me.TtMensaje.SetToolTip(Me.btAniAtras, resources.GetString("btAniAtras.ToolTip"))
        Me.btAniAtras.UseVisualStyleBackColor = False
        '
        'btAniIni
        '
        Me.btAniIni.BackColor = System.Drawing.Color.White
        Me.btAniIni.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btAniIni, "btAniIni")
        Me.btAniIni.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btAniIni.ImageList = Me.IconCap
        Me.btAniIni.Name = "btAniIni"
        Me.TtMensaje.SetToolTip(Me.btAniIni, resources.GetString("btAniIni.ToolTip"))
        Me.btAniIni.UseVisualStyleBackColor = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Name = "Label6"
        '
        'tbVelAniAme
        '
        Me.tbVelAniAme.BackColor = System.Drawing.Color.White
        Me.tbVelAniAme.LargeChange = 250
        resources.ApplyResources(Me.tbVelAniAme, "tbVelAniAme")
        Me.tbVelAniAme.Maximum = 2000
        Me.tbVelAniAme.Minimum = 10
        Me.tbVelAniAme.Name = "tbVelAniAme"
        Me.tbVelAniAme.SmallChange = 50
        Me.tbVelAniAme.TickFrequency = 250
        Me.tbVelAniAme.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TtMensaje.SetToolTip(Me.tbVelAniAme, resources.GetString("tbVelAniAme.ToolTip"))
        Me.tbVelAniAme.Value = 250
        '
        'TtMensaje
        '
        Me.TtMensaje.IsBalloon = True
        Me.TtMensaje.ShowAlways = True
        '
        'tmTieAni
        '
        Me.tmTieAni.Interval = 250
        '
        'hpAyuda
        '
        resources.ApplyResources(Me.hpAyuda, "hpAyuda")
        '
        'frmAniAME
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.gbAniAme)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.hpAyuda.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAniAME"
        Me.hpAyuda.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowInTaskbar = False
        Me.gbAniAme.ResumeLayout(False)
        Me.gbAniAme.PerformLayout()
        CType(Me.tbVelAniAme, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
