''' <summary>
''' Link between two tables (frmConfCAL.btAgrVinc_Click): by position (record n with record n) or
''' by a field of each table. RelTabla is {type ("0" position, "1" field), table 1, field 1,
''' table 2, field 2}, empty when the dialog is cancelled.
''' </summary>
Public Class frmSelCol
    Inherits System.Windows.Forms.Form

    Friend WithEvents rbPosicion As New RadioButton
    Friend WithEvents rbCampo As New RadioButton
    Friend WithEvents cbTabla1 As New ComboBox
    Friend WithEvents cbCampo1 As New ComboBox
    Friend WithEvents cbTabla2 As New ComboBox
    Friend WithEvents cbCampo2 As New ComboBox
    Friend WithEvents btAceptar As New Button
    Friend WithEvents btCancelar As New Button

    ''' <summary>
    ''' RelTabla is replaced by a new five-element array only after both checks in btAceptar_Click
    ''' pass.
    ''' </summary>
    Public RelTabla() As String = {}
    ''' <summary>
    ''' Both table combos are filled from mTablas in the same order, so a combo's SelectedIndex is
    ''' also the index of the full path here.
    ''' </summary>
    Private mTablas() As String = {}

    Public Sub New()
        Text = "Vincular tablas"
        ClientSize = New Size(420, 190)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ' With manual placement, the dialog opens at whatever Location the caller sets.
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        rbPosicion.Text = "Por posición del registro"
        rbPosicion.SetBounds(10, 8, 190, 22)
        rbCampo.Text = "Por campo"
        rbCampo.SetBounds(210, 8, 190, 22)
        ' Field mode is the default. The field combos start enabled, because the CheckedChanged
        ' handler only runs when the choice changes.
        rbCampo.Checked = True
        Controls.Add(New Label With {.Text = "Tabla 1:", .AutoSize = True, .Location = New Point(10, 43)})
        cbTabla1.SetBounds(70, 40, 200, 22)
        cbCampo1.SetBounds(280, 40, 130, 22)
        Controls.Add(New Label With {.Text = "Tabla 2:", .AutoSize = True, .Location = New Point(10, 83)})
        cbTabla2.SetBounds(70, 80, 200, 22)
        cbCampo2.SetBounds(280, 80, 130, 22)
        ' DropDownList allows only listed items, so a field combo's Text is always one of the
        ' names loaded from its table.
        For Each C As ComboBox In New ComboBox() {cbTabla1, cbCampo1, cbTabla2, cbCampo2}
            C.DropDownStyle = ComboBoxStyle.DropDownList
        Next
        btAceptar.Text = "Aceptar"
        btAceptar.SetBounds(230, 150, 86, 26)
        btCancelar.Text = "Cancelar"
        btCancelar.SetBounds(324, 150, 86, 26)
        btCancelar.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {rbPosicion, rbCampo, cbTabla1, cbCampo1, cbTabla2, cbCampo2, btAceptar, btCancelar})
        AcceptButton = btAceptar
        CancelButton = btCancelar
    End Sub

    ''' <summary>The tables (.dbf paths) offered in both lists.</summary>
    Public Property Tablas() As String()
        Get
            Return mTablas
        End Get
        Set(ByVal value As String())
            ' A Nothing value becomes an empty array, so the Length checks and the index lookups
            ' keep working.
            mTablas = If(value, New String() {})
            cbTabla1.Items.Clear()
            cbTabla2.Items.Clear()
            For Each T As String In mTablas
                cbTabla1.Items.Add(NombreFILE(T))
                cbTabla2.Items.Add(NombreFILE(T))
            Next
            ' Setting SelectedIndex raises cbTabla_SelectedIndexChanged, which fills the field
            ' list. With a single table, cbTabla2 stays at -1 and Aceptar refuses until two tables
            ' are chosen.
            If mTablas.Length > 0 Then cbTabla1.SelectedIndex = 0
            If mTablas.Length > 1 Then cbTabla2.SelectedIndex = 1
        End Set
    End Property

    Private Sub cbTabla_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTabla1.SelectedIndexChanged, cbTabla2.SelectedIndexChanged
        ' One handler serves both table combos, and sender decides which field combo is refilled.
        Dim Campos As ComboBox = If(sender Is cbTabla1, cbCampo1, cbCampo2)
        Campos.Items.Clear()
        ' The field list is cleared first, so a combo with no selection leaves an empty,
        ' unselected field list.
        If sender.SelectedIndex < 0 Then Exit Sub
        Campos.Items.AddRange(NomCamposDBF(mTablas(sender.SelectedIndex), False))
        If Campos.Items.Count > 0 Then Campos.SelectedIndex = 0
        AnchoCombo(Campos)
    End Sub

    Private Sub rbCampo_CheckedChanged(sender As Object, e As EventArgs) Handles rbCampo.CheckedChanged
        cbCampo1.Enabled = rbCampo.Checked
        cbCampo2.Enabled = rbCampo.Checked
    End Sub

    Private Sub btAceptar_Click(sender As Object, e As EventArgs) Handles btAceptar.Click
        ' This rejects a missing table and also the same table picked in both lists, for example
        ' index 2 in each.
        If cbTabla1.SelectedIndex < 0 Or cbTabla2.SelectedIndex < 0 Or cbTabla1.SelectedIndex = cbTabla2.SelectedIndex Then
            MsgBox("Seleccione dos tablas diferentes.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Fields are required only in field mode. In position mode, the field combos are disabled
        ' and ignored.
        If rbCampo.Checked And (cbCampo1.SelectedIndex < 0 Or cbCampo2.SelectedIndex < 0) Then
            MsgBox("Seleccione el campo de cada tabla.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If rbPosicion.Checked Then
            ' Position mode stores empty strings in the field slots. The table slots hold full
            ' paths, not the file names shown in the lists.
            RelTabla = New String() {"0", mTablas(cbTabla1.SelectedIndex), "", mTablas(cbTabla2.SelectedIndex), ""}
        Else
            RelTabla = New String() {"1", mTablas(cbTabla1.SelectedIndex), cbCampo1.Text, mTablas(cbTabla2.SelectedIndex), cbCampo2.Text}
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
