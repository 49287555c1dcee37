' Groups vulnerability parameters under a single method tag and keeps them in a list in insertion
' order. Add appends, and the default indexer finds a parameter by name.
Imports System.Xml.Serialization

''' Represent an ordered list of parameters with the same direction
Public Class ParameterGroup

#Region "Attributes"

    Private mvarMethod As TipoMetodoVul = TipoMetodoVul.Empty

    Private mvarParameters As List(Of Parameter) = New List(Of Parameter)

#End Region

#Region "Public Methods"

    Public Sub Add(newPar As Parameter)
        mvarParameters.Add(newPar)
    End Sub

#End Region

#Region "Properties"

    Public Property Method As TipoMetodoVul
        Get
            Return mvarMethod
        End Get
        Set(value As TipoMetodoVul)
            mvarMethod = value
        End Set
    End Property

    Public Property Parameters As List(Of Parameter)
        Get
            Return mvarParameters
        End Get
        Set(value As List(Of Parameter))
            ' Replaces the list reference itself, so later calls to Add write into the list that
            ' was assigned.
            mvarParameters = value
        End Set
    End Property

    ''' <summary>
    ''' Linear scan on ParameterName: with duplicate names the first one added wins, and an unknown
    ''' key returns Nothing instead of throwing.
    ''' </summary>
    <XmlIgnore()>
    Default Public ReadOnly Property ParameterWithKey(ByVal key As String) As Parameter
        Get
            For Each p As Parameter In mvarParameters
                If p.ParameterName = key Then
                    Return p
                End If
            Next
            Return Nothing
        End Get
    End Property

#End Region


End Class
