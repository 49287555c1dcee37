<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEscCal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEscCal))
        Me.ltEscenario = New System.Windows.Forms.ListBox()
        Me.Aceptar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.CronosLista = New System.Windows.Forms.Timer(Me.components)
        Me.hpAyuda = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'ltEscenario
        '
        resources.ApplyResources(Me.ltEscenario, "ltEscenario")
        Me.ltEscenario.FormattingEnabled = True
        Me.ltEscenario.Name = "ltEscenario"
        Me.hpAyuda.SetShowHelp(Me.ltEscenario, CType(resources.GetObject("ltEscenario.ShowHelp"), Boolean))
        '
        'Aceptar
        '
        resources.ApplyResources(Me.Aceptar, "Aceptar")
        Me.Aceptar.Name = "Aceptar"
        Me.hpAyuda.SetShowHelp(Me.Aceptar, CType(resources.GetObject("Aceptar.ShowHelp"), Boolean))
        Me.Aceptar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        resources.ApplyResources(Me.Cancelar, "Cancelar")
        Me.Cancelar.Name = "Cancelar"
        Me.hpAyuda.SetShowHelp(Me.Cancelar, CType(resources.GetObject("Cancelar.ShowHelp"), Boolean))
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'CronosLista
        '
        '
        'frmEscCal
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Aceptar)
        Me.Controls.Add(Me.ltEscenario)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.hpAyuda.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.hpAyuda.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.hpAyuda.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "frmEscCal"
        Me.Opacity = 0.9R
        Me.hpAyuda.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ltEscenario As System.Windows.Forms.ListBox
    Friend WithEvents Aceptar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Private WithEvents CronosLista As System.Windows.Forms.Timer
    Friend WithEvents hpAyuda As System.Windows.Forms.HelpProvider
End Class
