Imports System.Windows.Forms
Imports CAPRAGIS
Imports Xunit

' The Tools menu's linked tools and hyperlinks, the table export's dialog and F1, in the main
' window behind the licence check. A window that a handler opens modally is answered by Responde.
Public Class ToolsMenuTests
    Inherits VentanaPrincipal

    ' A vulnerability tool whose file is missing: Yes to the question takes it off the menu and out
    ' of the settings; the group's default entry stays.
    <Fact>
    Public Sub HerramientaSinArchivoSeQuita()
        Vinculos(Sub()
                     C("miElimTodVul").PerformClick()
                     F.AdicionarVinculo("HERR_VUL", IO.Path.Combine(Dir, "Falta.exe"))
                     Dim Menu As ToolStripMenuItem = C("tsmiVul")
                     Assert.Equal(2, Menu.DropDownItems.Count)
                     Responde(Nothing, Nothing, DialogResult.Yes)
                     Menu.DropDownItems(1).PerformClick()
                     Assert.Equal(1, Menu.DropDownItems.Count)
                     Assert.Equal("1", GetSetting("CAPRASIG", "CONFIGURACION", "TOT_HERR_VUL"))
                     Assert.Equal("", GetSetting("CAPRASIG", "CONFIGURACION", "HERR_VUL2"))
                 End Sub)
        Assert.Empty(Errores)
    End Sub

    ' Add hyperlink: the address typed in its box is checked and becomes an entry of the menu.
    <Fact>
    Public Sub HipervinculoSeAgrega()
        Vinculos(Sub()
                     Responde(Nothing, Sub(V) V.Controls.OfType(Of TextBox).Single.Text = "http://www.example.org", DialogResult.OK)
                     C("miAdiHiper").PerformClick()
                     Dim Menu As ToolStripMenuItem = C("tsmiHyp")
                     Assert.Equal("http://www.example.org", Menu.DropDownItems(Menu.DropDownItems.Count - 1).Tag)
                 End Sub)
        Assert.Empty(Errores)
    End Sub

    ' Exporting a layer's table offers the types its handler writes.
    <Fact>
    Public Sub ExportarTablaOfreceSusTipos()
        F.LoadFiles({Zonas()})
        If Not C("pnGridDat").Visible Then C("tsbVisDat").PerformClick()
        CType(C("tabDatos"), TabControl).SelectedIndex = 0
        Responde(Nothing, Nothing, DialogResult.Cancel)
        C("tsmSoloTabla").PerformClick()
        Dim Filtro() As String = CType(C("sfdSaveFile"), SaveFileDialog).Filter.Split("|"c)
        Assert.Equal({"*.dbf", "*.csv", "*.mdb"}, Filtro.Where(Function(X, I) I Mod 2 = 1))
        Assert.Empty(Errores)
    End Sub

    ' F1 makes the Help menu's call: Mono hands the help file to the viewer MONO_HELP_VIEWER names,
    ' here a script that writes down its argument.
    <Fact>
    Public Sub F1AbreLaAyuda()
        Dim Visor As String = IO.Path.Combine(Dir, "visor.sh"), Nota As String = IO.Path.Combine(Dir, "ayuda.txt")
        IO.File.WriteAllText(Visor, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Nota & """" & vbLf)
        Process.Start("chmod", "+x " & Visor).WaitForExit()
        Dim Antes As String = Environment.GetEnvironmentVariable("MONO_HELP_VIEWER")
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Visor)
        Try
            Dim Tecla As Message = Message.Create(F.Handle, &H100, New IntPtr(Keys.F1), IntPtr.Zero)
            F.PreProcessMessage(Tecla)
            Dim Hasta As Date = Now.AddSeconds(10)
            While Not (IO.File.Exists(Nota) AndAlso New IO.FileInfo(Nota).Length > 0) AndAlso Now < Hasta
                Threading.Thread.Sleep(100)
            End While
            Assert.Equal(CType(C("hpAyuda"), HelpProvider).HelpNamespace.Replace("\", "/"), IO.File.ReadAllText(Nota).Trim)
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Antes)
        End Try
    End Sub

End Class
