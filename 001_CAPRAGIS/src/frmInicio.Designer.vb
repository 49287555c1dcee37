<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInicio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInicio))
        Me.pbFondo = New System.Windows.Forms.PictureBox()
        Me.tbVer = New System.Windows.Forms.TextBox()
        Me.tbOrigen = New System.Windows.Forms.TextBox()
        Me.lbSeguros = New System.Windows.Forms.Label()
        CType(Me.pbFondo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbFondo
        '
        resources.ApplyResources(Me.pbFondo, "pbFondo")
        Me.pbFondo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbFondo.ErrorImage = My.Resources.Resources.Inicio
        Me.pbFondo.Name = "pbFondo"
        Me.pbFondo.TabStop = False
        '
        'tbVer
        '
        resources.ApplyResources(Me.tbVer, "tbVer")
        Me.tbVer.BackColor = System.Drawing.Color.White
        Me.tbVer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbVer.Name = "tbVer"
        Me.tbVer.ReadOnly = True
        Me.tbVer.TabStop = False
        '
        'tbOrigen
        '
        resources.ApplyResources(Me.tbOrigen, "tbOrigen")
        Me.tbOrigen.BackColor = System.Drawing.Color.White
        Me.tbOrigen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbOrigen.Name = "tbOrigen"
        Me.tbOrigen.ReadOnly = True
        Me.tbOrigen.TabStop = False
        '
        'lbSeguros
        '
        resources.ApplyResources(Me.lbSeguros, "lbSeguros")
        Me.lbSeguros.Name = "lbSeguros"
        '
        'frmInicio
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lbSeguros)
        Me.Controls.Add(Me.tbOrigen)
        Me.Controls.Add(Me.tbVer)
        Me.Controls.Add(Me.pbFondo)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmInicio"
        CType(Me.pbFondo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pbFondo As PictureBox
    Friend WithEvents tbVer As TextBox
    Friend WithEvents tbOrigen As TextBox
    Friend WithEvents lbSeguros As Label
End Class
