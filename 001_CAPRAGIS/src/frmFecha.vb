''' <summary>
''' Closes on btCerrar and, on load, points the help provider at the help file for the current
''' culture.
''' </summary>
Public Class frmFecha
    Private Sub btCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCerrar.Click
        Me.Close()
    End Sub
    Private Sub frmFecha_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim hilo As Threading.Thread = Threading.Thread.CurrentThread
        Dim IdiomaCode As Globalization.CultureInfo = hilo.CurrentCulture
        Dim IdiomaGUI As Globalization.CultureInfo = hilo.CurrentUICulture

        Dim SufijoAyuda As String
        ' Only the first two letters of the language tag count, so "es-CO" and "es-ES" both get
        ' the file without the "(EN)" suffix.
        If UCase(Mid(hilo.CurrentCulture.IetfLanguageTag, 1, 2)) = "ES" Then
            SufijoAyuda = ""
        Else
            SufijoAyuda = "(EN)"
        End If

        hpAyuda.HelpNamespace = DIR_APP & "\" & "CAPRA-GIS" & SufijoAyuda & ".chm"
    End Sub

End Class
