<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRunCAPRA
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRunCAPRA))
        Me.Iconos = New System.Windows.Forms.ImageList(Me.components)
        Me.IconHer = New System.Windows.Forms.ImageList(Me.components)
        Me.pbProgreso2 = New System.Windows.Forms.ProgressBar()
        Me.pbProgreso1 = New System.Windows.Forms.ProgressBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.gbProTot = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbFecIni = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbTieTot = New System.Windows.Forms.Label()
        Me.lbTieAct = New System.Windows.Forms.Label()
        Me.IniCAL = New System.Windows.Forms.Timer(Me.components)
        Me.lbMensaje = New System.Windows.Forms.Label()
        Me.hpAyuda = New System.Windows.Forms.HelpProvider()
        Me.gbProTot.SuspendLayout()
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
        'pbProgreso2
        '
        Me.pbProgreso2.BackColor = System.Drawing.Color.Gainsboro
        Me.pbProgreso2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbProgreso2.Location = New System.Drawing.Point(111, 6)
        Me.pbProgreso2.Name = "pbProgreso2"
        Me.pbProgreso2.Size = New System.Drawing.Size(191, 18)
        Me.pbProgreso2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbProgreso2.TabIndex = 90
        '
        'pbProgreso1
        '
        Me.pbProgreso1.BackColor = System.Drawing.Color.White
        Me.pbProgreso1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pbProgreso1.Location = New System.Drawing.Point(111, 30)
        Me.pbProgreso1.Name = "pbProgreso1"
        Me.pbProgreso1.Size = New System.Drawing.Size(191, 18)
        Me.pbProgreso1.TabIndex = 101
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(6, 28)
        Me.Label7.Name = "Label7"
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
        Me.Label8.Location = New System.Drawing.Point(6, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 15)
        Me.Label8.TabIndex = 99
        Me.Label8.Text = "Proceso actual:"
        '
        'gbProTot
        '
        Me.gbProTot.Controls.Add(Me.Label1)
        Me.gbProTot.Controls.Add(Me.lbFecIni)
        Me.gbProTot.Controls.Add(Me.Label6)
        Me.gbProTot.Controls.Add(Me.Label5)
        Me.gbProTot.Controls.Add(Me.lbTieTot)
        Me.gbProTot.Controls.Add(Me.lbTieAct)
        Me.gbProTot.Location = New System.Drawing.Point(5, 46)
        Me.gbProTot.Name = "gbProTot"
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
        Me.lbFecIni.Size = New System.Drawing.Size(129, 13)
        Me.lbFecIni.TabIndex = 7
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
        Me.lbTieTot.Size = New System.Drawing.Size(55, 13)
        Me.lbTieTot.TabIndex = 11
        Me.lbTieTot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbTieAct
        '
        Me.lbTieAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbTieAct.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbTieAct.Location = New System.Drawing.Point(234, 46)
        Me.lbTieAct.Name = "lbTieAct"
        Me.lbTieAct.Size = New System.Drawing.Size(55, 13)
        Me.lbTieAct.TabIndex = 9
        Me.lbTieAct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IniCAL
        '
        Me.IniCAL.Enabled = True
        Me.IniCAL.Interval = 1500
        '
        'lbMensaje
        '
        Me.lbMensaje.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbMensaje.ForeColor = System.Drawing.Color.Black
        Me.lbMensaje.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbMensaje.Location = New System.Drawing.Point(7, 116)
        Me.lbMensaje.Name = "lbMensaje"
        Me.lbMensaje.Size = New System.Drawing.Size(293, 22)
        Me.lbMensaje.TabIndex = 102
        Me.lbMensaje.Text = "                            "
        '
        'frmRunCAPRA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(306, 138)
        Me.Controls.Add(Me.lbMensaje)
        Me.Controls.Add(Me.pbProgreso2)
        Me.Controls.Add(Me.pbProgreso1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.gbProTot)
        Me.Controls.Add(Me.Label8)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmRunCAPRA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calcular estimación de pérdidas"
        Me.gbProTot.ResumeLayout(False)
        Me.gbProTot.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Iconos As System.Windows.Forms.ImageList
    Friend WithEvents IconHer As System.Windows.Forms.ImageList
    Friend WithEvents pbProgreso2 As System.Windows.Forms.ProgressBar
    Friend WithEvents pbProgreso1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents gbProTot As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbFecIni As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbTieTot As System.Windows.Forms.Label
    Friend WithEvents lbTieAct As System.Windows.Forms.Label
    Friend WithEvents IniCAL As System.Windows.Forms.Timer
    Friend WithEvents lbMensaje As System.Windows.Forms.Label
    Friend WithEvents hpAyuda As System.Windows.Forms.HelpProvider
End Class
