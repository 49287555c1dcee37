''' <summary>
''' Shows a startup splash whose picture is redrawn on each Progreso call: it paints the Inicio
''' resource, a progress bar scaled by Valor and the Mensaje text into one cached bitmap, then
''' refreshes pbFondo. Callers set Mensaje before calling Progreso. Disposed releases the brushes,
''' pen and Graphics; Closed and Disposed both reset FrmPrin's cursor.
''' </summary>
Public Class frmInicio

    Private Grafico As Graphics
    Private Brocha As New SolidBrush(Color.White)
    Private Brocha2 As New SolidBrush(Color.Navy)
    Private Lapiz As New Pen(Color.FromArgb(99, 117, 222))
    Public Mensaje As String = ""

    Private Sub Inicio_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed
        FrmPrin.Cursor = Cursors.Default
    End Sub

    Private Sub Inicio_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        FrmPrin.Cursor = Cursors.Default
        If Not IsNothing(Grafico) Then Grafico.Dispose()
        Grafico = Nothing
        Brocha.Dispose()
        Brocha2.Dispose()
        Lapiz.Dispose()
    End Sub

    Public Sub Progreso(ByVal NivelOpaco As Single, Optional Valor As Single = 0)

        If WinXPoSuper Then Me.Opacity = NivelOpaco

        ' The bitmap and its Graphics are made on first use and reused afterwards, so the bitmap
        ' keeps the size pbFondo had on that call.
        If IsNothing(pbFondo.Image) Or IsNothing(Grafico) Then
            pbFondo.Image = New Bitmap(pbFondo.Width, pbFondo.Height, Imaging.PixelFormat.Format24bppRgb)
            Grafico = Graphics.FromImage(pbFondo.Image)
            Grafico.Clear(pbFondo.BackColor)
        End If

        Using Fondo As Image = My.Resources.Inicio
            Grafico.DrawImage(Fondo, 0, 0, Me.Width, Me.Height)
        End Using

        Dim Rect As Rectangle

        If Not IsNothing(Valor) Then
            Rect.X = 5
            Rect.Y = Me.Height - 22
            Rect.Height = 16
            ' Width is the inner form width times Valor: a 410-pixel form with Valor 0.5 gives
            ' (410 - 10) * 0.5 = 200.
            Rect.Width = CInt((Me.Width - 10) * Valor)
            Grafico.FillRectangle(Brocha, Rect)
            Grafico.DrawRectangle(Lapiz, Rect)
        End If

        Dim SizeMsg As SizeF = Grafico.MeasureString(Mensaje, Font)
        ' Centers the text by subtracting half its measured width from the form's midpoint.
        Grafico.DrawString(Mensaje, Font, Brocha2, CSng(Me.Width / 2 - SizeMsg.Width / 2), CSng(Me.Height - 21))

        tbVer.Visible = True
        tbOrigen.Visible = True
        lbSeguros.Visible = TIPOSEGURO
        pbFondo.Refresh()

    End Sub

    Private Sub frmInicio_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        If Environment.Is64BitProcess Then tbVer.Text = My.Resources.ModVentanas.InicioTxt1 & " " & System.Windows.Forms.Application.ProductVersion & " x64" Else tbVer.Text = My.Resources.ModVentanas.InicioTxt1 & " " & System.Windows.Forms.Application.ProductVersion
    End Sub

End Class
