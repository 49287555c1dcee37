<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMetEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMetEdit))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btAplicar = New System.Windows.Forms.Button()
        Me.btCerrar = New System.Windows.Forms.Button()
        Me.tvXmlNodes = New System.Windows.Forms.TreeView()
        Me.ilIconos = New System.Windows.Forms.ImageList(Me.components)
        Me.pConExt = New System.Windows.Forms.Panel()
        Me.lbNoCont = New System.Windows.Forms.Label()
        Me.lbMensaje = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.btAplicar, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btCerrar, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'btAplicar
        '
        resources.ApplyResources(Me.btAplicar, "btAplicar")
        Me.btAplicar.Name = "btAplicar"
        '
        'btCerrar
        '
        resources.ApplyResources(Me.btCerrar, "btCerrar")
        Me.btCerrar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCerrar.Name = "btCerrar"
        '
        'tvXmlNodes
        '
        resources.ApplyResources(Me.tvXmlNodes, "tvXmlNodes")
        Me.tvXmlNodes.ImageList = Me.ilIconos
        Me.tvXmlNodes.Name = "tvXmlNodes"
        '
        'ilIconos
        '
        Me.ilIconos.ImageStream = CType(resources.GetObject("ilIconos.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilIconos.TransparentColor = System.Drawing.Color.Transparent
        Me.ilIconos.Images.SetKeyName(0, "Her31.ico")
        Me.ilIconos.Images.SetKeyName(1, "Her32.ico")
        Me.ilIconos.Images.SetKeyName(2, "Cap9.ico")
        '
        'pConExt
        '
        resources.ApplyResources(Me.pConExt, "pConExt")
        Me.pConExt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pConExt.Name = "pConExt"
        '
        'lbNoCont
        '
        resources.ApplyResources(Me.lbNoCont, "lbNoCont")
        Me.lbNoCont.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbNoCont.Name = "lbNoCont"
        '
        'lbMensaje
        '
        resources.ApplyResources(Me.lbMensaje, "lbMensaje")
        Me.lbMensaje.Name = "lbMensaje"
        '
        'frmMetEdit
        '
        Me.AcceptButton = Me.btAplicar
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btCerrar
        Me.Controls.Add(Me.lbNoCont)
        Me.Controls.Add(Me.tvXmlNodes)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lbMensaje)
        Me.Controls.Add(Me.pConExt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMetEdit"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btAplicar As Button
    Friend WithEvents btCerrar As Button
    Friend WithEvents tvXmlNodes As TreeView
    Friend WithEvents pConExt As Panel
    Friend WithEvents ilIconos As ImageList
    Friend WithEvents lbMensaje As Label
    Friend WithEvents lbNoCont As Label
End Class
