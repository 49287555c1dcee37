''' <summary>
''' Editor de los rangos y colores libres de una paleta (TipoPaleta.Libre y ColDist.Libre): una
''' fila por rango con su límite y su color.
''' </summary>
Public Class frmConfPAL

    Private Pal As SAIGView.Paleta

    Public Property PalAsoc() As SAIGView.Paleta
        Get
            Return Pal
        End Get
        Set(ByVal Valor As SAIGView.Paleta)
            Pal = Valor
            dgRangos.Rows.Clear()
            Dim Lim() As Single = CType(Pal.Rangos, Single())
            For i As Integer = 0 To Pal.TotalRangos - 1
                dgRangos.Rows.Add(Lim(i), "")
                dgRangos.Rows(i).Cells(1).Style.BackColor = Pal.Brocha(i).Color
                dgRangos.Rows(i).Cells(1).Style.SelectionBackColor = Pal.Brocha(i).Color
            Next
        End Set
    End Property

    Private Sub dgRangos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgRangos.CellDoubleClick
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Exit Sub
        Using Dlg As New ColorDialog
            Dlg.Color = dgRangos.Rows(e.RowIndex).Cells(1).Style.BackColor
            If Dlg.ShowDialog(Me) = DialogResult.OK Then
                dgRangos.Rows(e.RowIndex).Cells(1).Style.BackColor = Dlg.Color
                dgRangos.Rows(e.RowIndex).Cells(1).Style.SelectionBackColor = Dlg.Color
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Los límites deben ser números crecientes; si no, la fila se marca y el diálogo sigue abierto.
    ''' Se aplica como los manejadores de CambioConf de la grilla y de la capa.
    ''' </summary>
    Private Sub btAceptar_Click(sender As Object, e As EventArgs) Handles btAceptar.Click
        Dim Lim(dgRangos.Rows.Count - 1) As Single
        For i As Integer = 0 To Lim.Length - 1
            Dim Texto As String = CStr(dgRangos.Rows(i).Cells(0).Value)
            If Not IsNumeric(Texto) OrElse (i > 0 AndAlso CSng(Texto) < Lim(i - 1)) Then
                dgRangos.CurrentCell = dgRangos.Rows(i).Cells(0)
                Exit Sub
            End If
            Lim(i) = CSng(Texto)
        Next
        For i As Integer = 0 To Lim.Length - 1
            Dim Col As Color = dgRangos.Rows(i).Cells(1).Style.BackColor
            Pal.Brocha(i) = New SolidBrush(Color.FromArgb(Pal.Brocha(i).Color.A, Col))
            Pal.Lapiz(i).Color = Pal.Brocha(i).Color
        Next
        Pal.Rangos = Lim
        If Not IsNothing(Pal.GrillaAsociada) Then Pal.GrillaAsociada.Recalcular()
        If Not IsNothing(Pal.CapaAsociada) Then Pal.CapaAsociada.AplicarDatos(False)
        SAIGView.Redibujar(True, True, True, True, True)
        DialogResult = DialogResult.OK
    End Sub

End Class
