' Carries the descriptive metadata of a vulnerability model: the intensity type and units, who
' created it and when, and two parameter groups, one physical and one human. Each backing field is
' set at declaration, so a new instance reports today's date, a fixed creator text, Empty enums
' and two empty groups rather than Nothing. The properties pass values straight through with no
' checks, so anything assigned, Nothing included, is stored as given.
#Region "Imports"

Imports System.ComponentModel
Imports System.Xml.Serialization

#End Region

''' Metadata of a VulnerabilityModel
<Serializable>
<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.1432")>
<DesignerCategory("code")>
Public Class MetadatosVul

#Region "Attributes"

    ''' <summary>
    ''' Today has no time part, which matches the date-only XML form used for CreationDate.
    ''' </summary>
    Private mvarCreationDate As Date = Today

    Private mvarCreator As String = "WELTEZO-LA Vulnerability Group"

    Private mvarIntensityType As TipoIntensidad = TipoIntensidad.Empty

    Private mvarIntensityUnits As TipoUnidad = TipoUnidad.Empty

    Private mvarParamPhy As ParameterGroup = New ParameterGroup()

    Private mvarParamHum As ParameterGroup = New ParameterGroup()

#End Region

#Region "Fragility Parameters"

    Public Property IntensityUnits As TipoUnidad
        Get
            Return mvarIntensityUnits
        End Get
        Set(value As TipoUnidad)
            mvarIntensityUnits = value
        End Set
    End Property

    Public Property IntensityType As TipoIntensidad
        Get
            Return mvarIntensityType
        End Get
        Set(value As TipoIntensidad)
            mvarIntensityType = value
        End Set
    End Property

#End Region

#Region "Aditional Properties"

    Public Property Creator As String
        Get
            Return mvarCreator
        End Get
        Set(value As String)
            mvarCreator = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" makes the XML serializer write only the date part, so any time of day set
    ''' here is lost on a round trip.
    ''' </summary>
    <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>
    Public Property CreationDate As Date
        Get
            Return mvarCreationDate
        End Get
        Set(value As Date)
            mvarCreationDate = value
        End Set
    End Property

#End Region

#Region "Parameter Groups"

    ''' <summary>
    ''' Hidden from property grids; the group is edited through its own Parameters list.
    ''' </summary>
    <Browsable(False)>
    Public Property PhysicalParameters As ParameterGroup
        Get
            Return mvarParamPhy
        End Get
        Set(value As ParameterGroup)
            mvarParamPhy = value
        End Set
    End Property

    <Browsable(False)>
    Public Property HumanParameters As ParameterGroup
        Get
            Return mvarParamHum
        End Get
        Set(value As ParameterGroup)
            mvarParamHum = value
        End Set
    End Property

#End Region

End Class
