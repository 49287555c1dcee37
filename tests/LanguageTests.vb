Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms
Imports CAPRAGIS
Imports SAIG
Imports Xunit

' The language Main applies before the forms are built (the tag the language menu stores): the
' main window built with Main's steps shows its texts and messages in it. Spanish is the neutral
' language; English comes from the en satellite assemblies beside the program.
Public Class LanguageTests

    Private Const Oculto As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private NotInheritable Class Ventana
        Inherits VentanaPrincipal

        ' The main window's File menu, the map's context menu item that zooms in, and the message
        ' of loading from the data explorer with no file chosen.
        Public Function Textos() As String()
            CType(C("twExpDatos"), TreeView).SelectedNode = Nothing
            GetType(frmPrincipal).GetMethod("btCargarDat_Click", Oculto).Invoke(F, {Nothing, Nothing})
            Dim Menu As ToolStripItem = GetType(SAIGView).GetProperty("mnuMas", Oculto).GetValue(C("saigConPLANO"), Nothing)
            Return {C("mnuArchivo").Text, Menu.Text, C("EstadoMensaje").Text}
        End Function
    End Class

    <Fact>
    Public Sub VentanaYMensajesEnElIdiomaElegido()
        Dim Hilo As Threading.Thread = Threading.Thread.CurrentThread
        Dim Cultura As CultureInfo = Hilo.CurrentCulture, Iu As CultureInfo = Hilo.CurrentUICulture
        Try
            For Each Idioma In {({"es-CO", "&Archivo", "Acercar", "Seleccione un archivo del explorador de datos."}),
                                ({"en-US", "&File", "Zoom in", "Select a file of the data explorer."})}
                ' What My.Application.ChangeCulture and ChangeUICulture do in Main.
                Hilo.CurrentCulture = New CultureInfo(Idioma(0))
                Hilo.CurrentUICulture = New CultureInfo(Idioma(0))
                Using V As New Ventana
                    Assert.Equal(Idioma.Skip(1), V.Textos())
                End Using
            Next
        Finally
            Hilo.CurrentCulture = Cultura
            Hilo.CurrentUICulture = Iu
        End Try
    End Sub

End Class
