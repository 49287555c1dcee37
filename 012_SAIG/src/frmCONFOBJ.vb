''' <summary>
''' Redraws the PropVisual control whenever one of its property values is edited.
''' </summary>
Public Class frmCONFOBJ

    Private Sub PropVisual_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles PropVisual.PropertyValueChanged
        PropVisual.Refresh()
    End Sub

End Class
