Imports System.Windows.Forms
Imports CAPRAGIS
Imports SAIG
Imports Xunit

' Projects (.cpv) on the main window behind the licence check: what a saved project keeps, where it
' opens from, the command line and the example project.
Public Class ProjectFileTests
    Inherits VentanaPrincipal

    Private Const Inst As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic

    Private Shared Function W(ByVal O As Object, ByVal Nombre As String) As Object
        Return O.GetType().GetProperty(Nombre, Inst).GetValue(O, Nothing)
    End Function

    ' A computed project (Datos.Riesgo's, as WizardTests: its exposure layer marked and selected)
    ' saved and opened again: the wizard still lists the exposure layer, the results are joined
    ' to it again and discarding them deletes its result table.
    <Fact>
    Public Sub CapaDeExposicionGuardadaYAbierta()
        Riesgo(Dir)
        F.LoadFiles({IO.Path.Combine(Dir, "sismo.ame"), IO.Path.Combine(Dir, "edificios.shp")})
        SAIGView.Grillas(0).SelRiesgo = SAIGView.YesNo.Yes
        SAIGView.Grillas(0).Vulnerabilidad = IO.Path.Combine(Dir, "vul.dat")
        SAIGView.Capas(0).Infraestructura = True
        SAIGView.Capas(0).SelRiesgo = True
        Dim P As ClsProyCAPRA = M("Proyecto")
        P.MultiRiesgo = ClsProyCAPRA.TipoRiesgo.Multiriesgo
        P.EvenMulti(0, 0) = 1
        Dim Cpv As String = IO.Path.Combine(Dir, "proy.cpv")
        Assert.True(P.Save(Cpv))
        Using A As New frmConfCAL
            A.Show(F)
            W(A, "btSiguiente").PerformClick()
            GetType(frmConfCAL).GetProperty("Cpr", Inst).SetValue(A, New WELTEZO.Capra.ClaseProyectoCapra)
            GetType(frmConfCAL).GetField("ArchSAL", Inst).SetValue(A, IO.Path.Combine(Dir, "proy.cpr"))
            GetType(frmConfCAL).GetMethod("ProsCALCULO", Inst).Invoke(A, Nothing)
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
        Dim Confirma As New Timer With {.Interval = 100}
        AddHandler Confirma.Tick, Sub()
                                      Dim D As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(X) X.Visible And X.GetType.Name = "MessageBoxForm")
                                      If D IsNot Nothing Then D.DialogResult = DialogResult.Yes
                                  End Sub
        Confirma.Start()
        F.btCAPDESP_Click(Nothing, Nothing)
        Confirma.Dispose()
        Assert.Equal(0, P.Totalcálculo)
        Assert.False(IO.File.Exists(Tabla))
    End Sub

End Class
