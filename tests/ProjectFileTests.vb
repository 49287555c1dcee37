Imports System.Windows.Forms
Imports CAPRAGIS
Imports SAIG
Imports Xunit

' Projects (.cpv) on the main window behind the licence check: what a saved project keeps, where it
' opens from, the command line and the example project.
Public Class ProjectFileTests
    Inherits VentanaPrincipal

    ' Runs Accion while a timer answers each message box (or dialog of the form type Tipo) it shows
    ' with Respuesta; the number of boxes answered.
    Private Shared Function Mensajes(ByVal Accion As Action, ByVal Respuesta As DialogResult, Optional ByVal Tipo As String = "MessageBoxForm") As Integer
        Dim N As Integer = 0
        Dim Tm As New Timer With {.Interval = 100}
        AddHandler Tm.Tick, Sub()
                                For Each D As Form In Application.OpenForms.Cast(Of Form).Where(Function(X) X.Visible And X.GetType.Name = Tipo And X.DialogResult = DialogResult.None).ToList
                                    D.DialogResult = Respuesta
                                    N += 1
                                Next
                            End Sub
        Tm.Start()
        Accion()
        Tm.Dispose()
        Return N
    End Function

    ' A computed project (Datos.Riesgo's, as WizardTests: its exposure layer marked and selected)
    ' saved and opened again: the wizard still lists the exposure layer, the results are joined
    ' to it again and discarding them deletes its result table.
    <Fact>
    Public Sub CapaDeExposicionGuardadaYAbierta()
        Dim P As ClsProyCAPRA = ProyectoDeRiesgo()
        Dim Cpv As String = IO.Path.Combine(Dir, "proy.cpv")
        Using A As New frmConfCAL
            A.Show(F)
            CalculoDelAsistente(A)
        End Using
        Assert.True(P.Totalcálculo > 0)
        Assert.True(P.Save(Cpv))

        F.AbrirPROYECTO(Cpv, False)
        Using A As New frmConfCAL
            A.Show(F)
            Assert.Equal(1, CType(W(A, "clbInfraestructura"), CheckedListBox).CheckedItems.Count)
        End Using
        Assert.Contains("PAE_FIS(TOT)", SAIGView.Capas(0).TablaObjetos.Columns.Cast(Of Data.DataColumn).Select(Function(X) X.ColumnName))
        Dim Tabla As String = IO.Path.Combine(Dir, "edificios_Riesgo.dbf")
        Assert.True(IO.File.Exists(Tabla))
        Mensajes(Sub() F.btCAPDESP_Click(Nothing, Nothing), DialogResult.Yes)
        Assert.Equal(0, P.Totalcálculo)
        Assert.False(IO.File.Exists(Tabla))
    End Sub

    ' A project exported to a folder, opened from there once the originals are moved away, reads
    ' the folder's own files (the grid in the folder of its folder's name) and asks for none.
    <Fact>
    Public Sub ProyectoExportadoAbreDesdeSuCarpeta()
        F.LoadFiles({Zonas(), Malla()})
        Assert.True(M("Proyecto").Save(IO.Path.Combine(Dir, "proyecto.cpv")))
        Dim Carpeta As String = IO.Path.Combine(Dir, "copia")
        Assert.True(F.ExportarProyecto(Carpeta, False))
        Assert.True(F.CerrarPROYECTO())
        IO.Directory.Move(IO.Path.Combine(Dir, "amenazas"), IO.Path.Combine(Dir, "movidas"))
        For Each A As String In IO.Directory.GetFiles(Dir, "zonas.*")
            IO.File.Delete(A)
        Next
        Assert.Equal(0, Mensajes(Sub() F.AbrirPROYECTO(IO.Path.Combine(Carpeta, "proyecto.cpv"), False), DialogResult.No))
        Assert.Equal(IO.Path.Combine(Carpeta, "zonas.shp"), SAIGView.Capas(0).ShapeAsoc.Archivo.Replace("\", "/"))
        Assert.Equal(2, SAIGView.Capas(0).TablaObjetos.Rows.Count)
        Assert.Equal(IO.Path.Combine(Carpeta, "amenazas", "malla.grd"), SAIGView.Grillas(0).Archivo.Replace("\", "/"))
    End Sub

    ' A project holding a grid, opened, is unchanged: closing it asks nothing.
    <Fact>
    Public Sub ProyectoConMallaAbiertoSinCambios()
        F.LoadFiles({Malla()})
        Dim Cpv As String = IO.Path.Combine(Dir, "proyecto.cpv")
        Assert.True(M("Proyecto").Save(Cpv))
        F.AbrirPROYECTO(Cpv, False)
        Assert.Equal(0, Mensajes(Sub() F.CerrarPROYECTO(), DialogResult.Cancel))
    End Sub

    ' A project file given on the command line, followed through Main's steps after the licence
    ' check (LeerComandos, then ActProyectosArbol), opens under its own text: its folder Riesgo is
    ' no /R switch, and the lower-case /nologo is a switch.
    <Fact>
    Public Sub ProyectoDeLaLineaDeComandos()
        IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "Riesgo"))
        Dim Cpv As String = IO.Path.Combine(Dir, "Riesgo", "Proyecto.cpv")
        Assert.True(M("Proyecto").Save(Cpv))
        Assert.True(F.CerrarPROYECTO())
        Dim Args As Object() = {"/nologo """ & Cpv & """", Nothing, True}
        Dim Linea As String = Modulo.GetMethod("LeerComandos").Invoke(Nothing, Args)
        Assert.Equal({Cpv, Nothing, False}, {Linea, Args(1), Args(2)})
        Assert.True(F.ActProyectosArbol(Linea))
        Assert.Equal(Cpv, M("Proyecto").Archivo)
    End Sub

    ' The example project that ships in Plantillas is listed in the Project menu and opens from
    ' there with its layer, read-only: Save goes to Save As (its dialog cancelled here) and the
    ' example stays as it was.
    <Fact>
    Public Sub EjemploDePlantillasSoloLectura()
        Dim Ejemplo As MenuItem = CType(C("mnuProyEjem"), MenuItem).MenuItems.Cast(Of MenuItem).Single(Function(X) X.Text = "Ejemplo")
        Dim Cpv As String = CStr(Ejemplo.Tag)
        Dim Antes() As Byte = IO.File.ReadAllBytes(Cpv)
        Ejemplo.PerformClick()
        Assert.Equal(Cpv, M("Proyecto").Archivo)
        Assert.Equal(4, SAIGView.Capas(0).TablaObjetos.Rows.Count)
        Assert.Equal(1, Mensajes(Sub() C("mnuGuarProy").PerformClick(), DialogResult.Cancel, "DialogForm"))
        Assert.Equal(Antes, IO.File.ReadAllBytes(Cpv))
    End Sub

End Class
