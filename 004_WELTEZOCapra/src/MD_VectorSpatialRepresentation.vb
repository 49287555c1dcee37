' Describes vector spatial data for XmlSerializer: topology level codes and entries for the
' geometric objects.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_VectorSpatialRepresentation

    Private topologyLevelField() As gmd_Code
    Private geometricObjectsField() As Spatial_GeoObj
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Codes go in a topologyLevel wrapper named after the property, with one MD_TopologyLevelCode
    ''' child per entry.
    ''' </summary>
    <XmlArrayItem("MD_TopologyLevelCode", GetType(gmd_Code))>
    Public Property topologyLevel() As gmd_Code()
        Get
            Return Me.topologyLevelField
        End Get
        Set(ByVal value As gmd_Code())
            Me.topologyLevelField = value
        End Set
    End Property

    ''' <summary>
    ''' Each entry becomes its own geometricObjects element with no wrapper, so two Spatial_GeoObj
    ''' entries give two sibling elements. Null entries are skipped.
    ''' </summary>
    <XmlElement("geometricObjects", GetType(Spatial_GeoObj), IsNullable:=False)>
    Public Property geometricObjects() As Spatial_GeoObj()
        Get
            Return Me.geometricObjectsField
        End Get
        Set(ByVal value As Spatial_GeoObj())
            Me.geometricObjectsField = value
        End Set
    End Property

End Class
