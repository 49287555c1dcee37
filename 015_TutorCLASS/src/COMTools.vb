''' <summary>
''' Link between the tutor and the program: holds the object that the tutor drives (the automation
''' class Tutoring or the main window) while the program runs. Created at every start-up, so it
''' only keeps the reference.
''' </summary>
Public Class COMTools
    Implements IDisposable

    Private mvarOwner As Object

    Public Sub New(ByVal Owner As Object)
        mvarOwner = Owner
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mvarOwner = Nothing
    End Sub

End Class
