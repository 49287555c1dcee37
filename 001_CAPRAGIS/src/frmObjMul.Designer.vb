<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObjMul
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObjMul))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.IconAdi = New System.Windows.Forms.ImageList(Me.components)
        Me.Aceptar = New System.Windows.Forms.Button()
        Me.Siguiente = New System.Windows.Forms.Button()
        Me.Anterior = New System.Windows.Forms.Button()
        Me.Ubicar = New System.Windows.Forms.Button()
        Me.Msg = New System.Windows.Forms.Label()
        Me.hpAyuda = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'ToolTip
        '
        Me.ToolTip.IsBalloon = True
        '
        'Cancelar
        '
        Me.Cancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Cancelar, "Cancelar")
        Me.Cancelar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.Cancelar.ImageList = Me.IconAdi
        Me.Cancelar.Name = "Cancelar"
        Me.hpAyuda.SetShowHelp(Me.Cancelar, CType(resources.GetObject("Cancelar.ShowHelp"), Boolean))
        Me.ToolTip.SetToolTip(Me.Cancelar, resources.GetString("Cancelar.ToolTip"))
        Me.Cancelar.UseVisualStyleBackColor = False
        '
        'IconAdi
        '
        Me.IconAdi.ImageStream = CType(resources.GetObject("IconAdi.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconAdi.TransparentColor = System.Drawing.Color.Transparent
        Me.IconAdi.Images.SetKeyName(0, "Aer4.ico")
        Me.IconAdi.Images.SetKeyName(1, "Aer5.ico")
        Me.IconAdi.Images.SetKeyName(2, "Aer8.ico")
        Me.IconAdi.Images.SetKeyName(3, "Cap37.ico")
        Me.IconAdi.Images.SetKeyName(4, "Cap4.ico")
        '
        'Aceptar
        '
        Me.Aceptar.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Aceptar.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Aceptar, "Aceptar")
        Me.Aceptar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.Aceptar.ImageList = Me.IconAdi
        Me.Aceptar.Name = "Aceptar"
        Me.hpAyuda.SetShowHelp(Me.Aceptar, CType(resources.GetObject("Aceptar.ShowHelp"), Boolean))
        Me.ToolTip.SetToolTip(Me.Aceptar, resources.GetString("Aceptar.ToolTip"))
        Me.Aceptar.UseVisualStyleBackColor = False
        '
        'Siguiente
        '
        Me.Siguiente.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Siguiente.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Siguiente, "Siguiente")
        Me.Siguiente.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.Siguiente.ImageList = Me.IconAdi
        Me.Siguiente.Name = "Siguiente"
        Me.hpAyuda.SetShowHelp(Me.Siguiente, CType(resources.GetObject("Siguiente.ShowHelp"), Boolean))
        Me.ToolTip.SetToolTip(Me.Siguiente, resources.GetString("Siguiente.ToolTip"))
        Me.Siguiente.UseVisualStyleBackColor = False
        '
        'Anterior
        '
        Me.Anterior.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Anterior.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Anterior, "Anterior")
        Me.Anterior.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.Anterior.ImageList = Me.IconAdi
        Me.Anterior.Name = "Anterior"
        Me.hpAyuda.SetShowHelp(Me.Anterior, CType(resources.GetObject("Anterior.ShowHelp"), Boolean))
        Me.ToolTip.SetToolTip(Me.Anterior, resources.GetString("Anterior.ToolTip"))
        Me.Anterior.UseVisualStyleBackColor = False
        '
        'Ubicar
        '
        Me.Ubicar.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Ubicar.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Ubicar, "Ubicar")
        Me.Ubicar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.Ubicar.ImageList = Me.IconAdi
        Me.Ubicar.Name = "Ubicar"
        Me.hpAyuda.SetShowHelp(Me.Ubicar, CType(resources.GetObject("Ubicar.ShowHelp"), Boolean))
        Me.ToolTip.SetToolTip(Me.Ubicar, resources.GetString("Ubicar.ToolTip"))
        Me.Ubicar.UseVisualStyleBackColor = False
        '
        'Msg
        '
        resources.ApplyResources(Me.Msg, "Msg")
        Me.Msg.Name = "Msg"
        Me.hpAyuda.SetShowHelp(Me.Msg, CType(resources.GetObject("Msg.ShowHelp"), Boolean))
        '
        'frmObjMul
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Ubicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Msg)
        Me.Controls.Add(Me.Aceptar)
        Me.Controls.Add(Me.Siguiente)
        Me.Controls.Add(Me.Anterior)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.hpAyuda.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "frmObjMul"
        Me.Opacity = 0.8R
        Me.hpAyuda.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents IconAdi As System.Windows.Forms.ImageList
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Msg As System.Windows.Forms.Label
    Friend WithEvents Aceptar As System.Windows.Forms.Button
    Friend WithEvents Siguiente As System.Windows.Forms.Button
    Friend WithEvents Anterior As System.Windows.Forms.Button
    Friend WithEvents Ubicar As System.Windows.Forms.Button
    Friend WithEvents hpAyuda As System.Windows.Forms.HelpProvider
End Class
