''' Represents a single parameter of the Vulnerability function
Public Class Parameter

#Region "Attributes"

    ''' <summary>
    ''' Empty-string defaults mean an instance never starts with Nothing as its name or description.
    ''' </summary>
    Private mvarName As String = ""

    Private mvarValue As Double = 0.0

    Private mvarDesc As String = ""

#End Region

#Region "Constructors"

    ''' Constructor without parameters
    Public Sub New()
        ' Assigning through the properties stores into the same fields, so the result equals the
        ' field initialisers.
        Me.Name = ""
        Me.Value = 0.0
        Me.Desc = ""
    End Sub

    ''' Constructor with supplied values
    Public Sub New(newName As String, newValue As Double, newDesc As String)
        Me.Name = newName
        Me.Value = newValue
        Me.Desc = newDesc
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Read-only view of Name; ParameterGroup's indexer matches keys against it, and it stays
    ''' visible in property grids while Name is hidden.
    ''' </summary>
    Public ReadOnly Property ParameterName As String
        Get
            Return mvarName
        End Get
    End Property

    ''' Name
    <ComponentModel.Browsable(False)>
    Public Property Name As String
        Get
            Return mvarName
        End Get
        Set(value As String)
            mvarName = value
        End Set
    End Property

    ''' Value
    Public Property Value As Double
        Get
            Return mvarValue
        End Get
        Set(value As Double)
            mvarValue = value
        End Set
    End Property

    ''' Description
    <ComponentModel.Browsable(False)>
    Public Property Desc As String
        Get
            Return mvarDesc
        End Get
        Set(value As String)
            mvarDesc = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of Desc, shown in property grids in place of the hidden Desc.
    ''' </summary>
    Public ReadOnly Property Description As String
        Get
            Return Me.Desc
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Plain record with public fields, marked for XML serialization as an anonymous type and as a root
''' element with no namespace.
''' </summary>
<Serializable>
<System.ComponentModel.DesignerCategory("code")>
<System.Xml.Serialization.XmlType(AnonymousType:=True)>
<System.Xml.Serialization.XmlRoot([Namespace]:="", IsNullable:=False)>
Public Class StructuralItem
    Public Name As String
    Public FileName As String
    ''' <summary>
    ''' Stored as a bare integer; nothing here maps it to a TipoIntensidad value.
    ''' </summary>
    Public IntensityMeasure As Integer
End Class
