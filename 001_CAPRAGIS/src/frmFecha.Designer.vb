<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFecha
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFecha))
        Me.mcCalendario = New System.Windows.Forms.MonthCalendar()
        Me.btCerrar = New System.Windows.Forms.Button()
        Me.hpAyuda = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'mcCalendario
        '
        resources.ApplyResources(Me.mcCalendario, "mcCalendario")
        Me.mcCalendario.Name = "mcCalendario"
        Me.hpAyuda.SetShowHelp(Me.mcCalendario, CType(resources.GetObject("mcCalendario.ShowHelp"), Boolean))
        '
        'btCerrar
        '
        resources.ApplyResources(Me.btCerrar, "btCerrar")
        Me.btCerrar.Name = "btCerrar"
        Me.hpAyuda.SetShowHelp(Me.btCerrar, CType(resources.GetObject("btCerrar.ShowHelp"), Boolean))
        Me.btCerrar.UseVisualStyleBackColor = True
        '
        'frmFecha
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.btCerrar)
        Me.Controls.Add(Me.mcCalendario)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.hpAyuda.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "frmFecha"
        Me.hpAyuda.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mcCalendario As System.Windows.Forms.MonthCalendar
    Friend WithEvents btCerrar As System.Windows.Forms.Button
    Friend WithEvents hpAyuda As System.Windows.Forms.HelpProvider
End Class
