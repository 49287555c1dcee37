''' <summary>
''' Shows scenario names so the user can pick one, and stores the chosen index in
''' Proyecto.MultiRiesgo. Setting Escenarios saves the names and starts CronosLista, whose ticks
''' fill ltEscenario in batches while the title shows progress. The final batch stops the timer and
''' reselects the stored index. Aceptar or a double-click writes the selection back, while Cancelar
''' closes without changing it.
''' </summary>
Public Class frmEscCal
#Region "Propiedades"
    Public WriteOnly Property Escenarios() As System.Array
        Set(ByVal value As System.Array)
            Escen = value
            CronosLista.Enabled = True
        End Set
    End Property
    Dim Escen() As String
#End Region

#Region "Métodos"
    Private Sub Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aceptar.Click
        Proyecto.MultiRiesgo = ltEscenario.SelectedIndex
        CronosLista.Enabled = False
        Me.Close()
    End Sub
    Private Sub ltEscenario_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ltEscenario.DoubleClick
        Proyecto.MultiRiesgo = ltEscenario.SelectedIndex
        CronosLista.Enabled = False
        Me.Close()
    End Sub
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.Close()
    End Sub
    Private Sub CronosLista_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CronosLista.Tick
        ' Static keeps the start position across ticks, so each tick resumes where the previous
        ' batch ended.
        Static i As Integer = 0
        Dim VarTmp() As String
        ReDim VarTmp(500)
        Dim j As Integer = i + 500
        Dim x As Integer
        ' Each tick copies 501 names (i to i+500 inclusive); with 1200 names the ticks cover
        ' 0–500, 501–1001, then 1002–1199.
        For x = i To j
            VarTmp(x - i) = Escen(x)
            If x = Escen.Length - 1 Then
                CronosLista.Enabled = False
                Me.Text = My.Resources.ModVentanas.EscCalTxt1
                ' On the final batch the buffer is cut to the names actually copied, e.g. 198 for
                ' 1002–1199.
                ReDim Preserve VarTmp(x - i)
                ltEscenario.Items.AddRange(VarTmp)
                ' The stored choice is restored only when it fits the list; -1 leaves nothing
                ' selected.
                If ltEscenario.Items.Count > Proyecto.MultiRiesgo And Proyecto.MultiRiesgo > -2 Then ltEscenario.SelectedIndex = Proyecto.MultiRiesgo
                Exit Sub
            End If
        Next
        ltEscenario.Items.AddRange(VarTmp)
        ltEscenario.Refresh()
        ' After a full loop x equals i+501, the next batch start; 501 of 1200 shows 41.8 %.
        i = x
        Dim Progreso As Single = i / Escen.Length
        Me.Text = My.Resources.ModVentanas.EscCalTxt2 & Format(Progreso, "0.0 %") & "]"
        System.Windows.Forms.Application.DoEvents()
    End Sub
#End Region
    Private Sub frmEscCal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim hilo As Threading.Thread = Threading.Thread.CurrentThread
        Dim IdiomaCode As Globalization.CultureInfo = hilo.CurrentCulture
        Dim IdiomaGUI As Globalization.CultureInfo = hilo.CurrentUICulture

        Dim SufijoAyuda As String
        If UCase(Mid(hilo.CurrentCulture.IetfLanguageTag, 1, 2)) = "ES" Then
            SufijoAyuda = ""
        Else
            SufijoAyuda = "(EN)"
        End If

        hpAyuda.HelpNamespace = DIR_APP & "\" & "CAPRA-GIS" & SufijoAyuda & ".chm"
    End Sub
End Class
