''' <summary>
''' Properties of the current project: user, country and description can be changed; file, dates
''' and calculation time are shown. The changes are kept in the project (saved with it).
''' </summary>
Public Class frmPropProy
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The file path is shown read-only, and btAceptar_Click never writes it back to Proyecto.
    ''' </summary>
    Friend WithEvents tbArchivo As New TextBox
    Friend WithEvents tbNomUsur As New TextBox
    Friend WithEvents cbPais As New ComboBox
    Friend WithEvents tbDescripcion As New TextBox
    Friend WithEvents lbFechas As New Label
    Friend WithEvents btAceptar As New Button
    Friend WithEvents btCancelar As New Button

    Public Sub New()
        Text = "Propiedades del proyecto"
        ClientSize = New Size(440, 290)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ' Etiqueta draws each label 3 px below the Y passed, and each Y passed is 2 px below its
        ' box, so the label text lines up with the box beside it.
        Etiqueta("Archivo:", 12)
        tbArchivo.ReadOnly = True
        tbArchivo.SetBounds(110, 10, 318, 22)
        Etiqueta("Usuario:", 42)
        tbNomUsur.SetBounds(110, 40, 318, 22)
        Etiqueta("País:", 72)
        cbPais.SetBounds(110, 70, 318, 22)
        Etiqueta("Descripción:", 102)
        tbDescripcion.Multiline = True
        tbDescripcion.ScrollBars = ScrollBars.Vertical
        tbDescripcion.SetBounds(110, 100, 318, 100)
        lbFechas.SetBounds(10, 208, 418, 40)
        btAceptar.Text = "Aceptar"
        btAceptar.SetBounds(248, 254, 86, 26)
        btCancelar.Text = "Cancelar"
        btCancelar.SetBounds(342, 254, 86, 26)
        ' Cancel closes the dialog through its DialogResult and leaves Proyecto unchanged. Aceptar
        ' has no DialogResult of its own, so its click handler can write the fields before
        ' closing.
        btCancelar.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {tbArchivo, tbNomUsur, cbPais, tbDescripcion, lbFechas, btAceptar, btCancelar})
        AcceptButton = btAceptar
        CancelButton = btCancelar
    End Sub

    Private Sub Etiqueta(ByVal Texto As String, ByVal Y As Integer)
        Controls.Add(New Label With {.Text = Texto, .AutoSize = True, .Location = New Point(10, Y + 3)})
    End Sub

    Private Sub frmPropProy_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The list is filled before cbPais.Text is set. cbPais keeps the default editable style,
        ' so a stored country that is not in the list still shows and can be typed.
        frmNewPROY.PaisesUsados(cbPais)
        tbArchivo.Text = Proyecto.Archivo
        tbNomUsur.Text = Proyecto.Usuar
        cbPais.Text = Proyecto.Pais
        tbDescripcion.Text = Proyecto.Descrip
        lbFechas.Text = "Creación: " & Format(Proyecto.Creacion, "g") & "    Edición: " & Format(Proyecto.Edicion, "g") & vbCrLf &
                        "Tiempo de cálculo: " & Timer2Str(Proyecto.Totalcálculo)
        ' A read-only project still opens the dialog with every value shown, but the user, country
        ' and description fields cannot be edited.
        Dim Editable As Boolean = Not Proyecto.SoloLectura
        tbNomUsur.ReadOnly = Not Editable
        cbPais.Enabled = Editable
        tbDescripcion.ReadOnly = Not Editable
    End Sub

    Private Sub btAceptar_Click(sender As Object, e As EventArgs) Handles btAceptar.Click
        ' Values are trimmed before storing, so text made only of spaces is saved as an empty
        ' string.
        If Not Proyecto.SoloLectura Then
            Proyecto.Usuar = Trim(tbNomUsur.Text)
            Proyecto.Pais = Trim(cbPais.Text)
            Proyecto.Descrip = Trim(tbDescripcion.Text)
        End If
        ' Setting DialogResult closes the modal dialog with OK, even for a read-only project where
        ' nothing was written.
        DialogResult = DialogResult.OK
    End Sub

End Class
