Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsbModoGraf As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbModoInf As System.Windows.Forms.ToolStripButton

    Friend WithEvents tsbSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbZoomMAS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomMENOS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomDina As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomWIN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomEXT As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbMovWIN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsAyuda As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAyuda As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbActual As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsArchivo As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNuevoProy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAbrirProy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbGuarProy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAbrirFILE As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbsCopiarImag As System.Windows.Forms.ToolStripButton
    Friend WithEvents EstadoCordY As System.Windows.Forms.StatusBarPanel
    Friend WithEvents EstadoMensaje As System.Windows.Forms.StatusBarPanel
    Friend WithEvents EstadoCordX As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.SuspendLayout()
        pnGruHer.Width = 290
        'AJUSTANDO TAMAÑOS DE LOS PANELES CONTENEDORES
        pcFondHerr.Top = 0
        pcFondHerr.Left = 0

        pcFondHerr.Top = 0
        pcFondHerr.Left = 0

        'SUBIENDO LOS PANELES CONTENEDORES DE CADA MENU
        ReDim PansCons(3)

        PansCons(0) = PanCon1
        PansCons(1) = PanCon2
        PansCons(2) = PanCon3
        PansCons(3) = PanCon0
        Dim i As Integer
        For i = 0 To UBound(PansCons)
            PansCons(i).Enabled = True
            PansCons(i).AutoScroll = True
            PansCons(i).Parent = Me.pnGruHer
            PansCons(i).Visible = False
            PansCons(i).Top = 38

            PansCons(i).Left = 31
            PansCons(i).Height = Me.pnGruHer.Height - (PansCons(i).Top + 35)
            PansCons(i).Width = 250
            PansCons(i).Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right

            Select Case i
                Case 0
                    PansCons(i).Tag = My.Resources.ModPrin.VenPrinTab0
                Case 1
                    PansCons(i).Tag = My.Resources.ModPrin.VenPrinTab1
                Case 2
                    PansCons(i).Tag = My.Resources.ModPrin.VenPrinTab2
                Case 3  'PanelDeControles
                    PansCons(i).Tag = My.Resources.ModPrin.VenPrinTab3
            End Select

        Next
        ControlWIN3.Tag = My.Resources.ModPrin.DatAjun 'DATOS ADICIONALES RELACIONADOS

        PanCon4.Anchor = AnchorStyles.None
        PanCon4.AutoScroll = True
        PanCon4.Parent = Me.pnGruHer
        PanCon4.Visible = False
        PanCon4.Top = 38

        PanCon4.Left = 31
        PanCon4.Height = pnGruHer.Height - (PanCon4.Top + 35)
        PanCon4.Width = 244
        PanCon4.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right

        PosLef = PansCons(1).Left
        tsArchivo.Items.Item(0).Image = IconHer.Images.Item(43)
        tsArchivo.Items.Item(2).Image = IconHer.Images.Item(52)
        tsArchivo.Items.Item(1).Image = IconHer.Images.Item(42)

        tsArchivo.Items.Item(4).Image = IconHer.Images.Item(31)
        tsArchivo.Items.Item(6).Image = IconHer.Images.Item(3)
        tsArchivo.Items.Item(7).Image = IconHer.Images.Item(5)

        tsArchivo.Items.Item(9).Image = IconHer.Images.Item(6)
        tsArchivo.Items.Item(10).Image = IconHer.Images.Item(7)


        tsVisualizacion.Items.Item(0).Image = IconHer.Images.Item(8)
        tsVisualizacion.Items.Item(1).Image = IconHer.Images.Item(9)
        tsVisualizacion.Items.Item(3).Image = IconHer.Images.Item(67)
        tsVisualizacion.Items.Item(5).Image = IconHer.Images.Item(74)

        tsVisualizacion.Items.Item(7).Image = IconHer.Images.Item(10)
        tsVisualizacion.Items.Item(8).Image = IconHer.Images.Item(11)
        tsVisualizacion.Items.Item(9).Image = IconHer.Images.Item(12)
        tsVisualizacion.Items.Item(10).Image = IconHer.Images.Item(13)
        tsVisualizacion.Items.Item(11).Image = IconHer.Images.Item(14)
        tsVisualizacion.Items.Item(13).Image = IconHer.Images.Item(16)

        tsHerramientas.Items.Item(0).Image = IconHer.Images.Item(26)
        tsHerramientas.Items.Item(1).Image = IconHer.Images.Item(32)
        tsHerramientas.Items.Item(2).Image = IconHer.Images.Item(51)
        tsHerramientas.Items.Item(3).Image = IconHer.Images.Item(79)

        tsAyuda.Items.Item(0).Image = IconHer.Images.Item(53)
        tsAyuda.Items.Item(2).Image = IconHer.Images.Item(15)

        tsbAMEAlt.Image = IconHer.Images(57)
        tsbAMEMed.Image = IconHer.Images(56)
        tsbAMEBaj.Image = IconHer.Images(58)
        tsbAMElin.Image = IconHer.Images(59)

        tsbAMEProp.Image = IconHer.Images(32)
        tsbAMEAct.Image = IconHer.Images(35)
        tsbAMEAnt.Image = IconCap.Images(11)
        tsbAMESig.Image = IconCap.Images(12)

        tsbAMEEdit.Image = IconHer.Images(77)
        tsbExpEsc.Image = IconHer.Images(76)

        WinPorDEFECTO(True)
        btnConSIG_Click(0, Nothing)
        sbESTADO.SendToBack()
        Me.ResumeLayout()
        SISINI = True 'INDICA QUE EL SISTEMA YA ESTA LISTO
    End Sub

#Region "INICIALIZACION"
    Friend WithEvents tsbRedibujar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btCapaColor As System.Windows.Forms.Button
    Friend WithEvents gbPropVisual As System.Windows.Forms.GroupBox
    Friend WithEvents btAsisCAL As System.Windows.Forms.Button
    Friend WithEvents tsdobAplicac As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btCalPer As System.Windows.Forms.Button
#End Region

End Class
