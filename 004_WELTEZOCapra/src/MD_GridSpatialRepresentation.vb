' Describes gridded spatial data for XmlSerializer: a dimension count, per-axis properties, cell
' geometry codes, and a flag for whether transformation parameters are available. The count and
' the axis array are stored separately. Nothing here keeps numberOfDimensions equal to the number
' of axisDimensionProperties entries, so callers set both.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_GridSpatialRepresentation

    Private numberOfDimensionsField As gco_Integer
    Private axisDimensionPropertiesField() As axisDimension
    Private cellGeometryField() As gmd_Code
    Private transformationParameterAvailabilityField As gco_Boolean
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' The count is a gco_Integer element. It is written only when set and is not derived from the
    ''' axis array.
    ''' </summary>
    <XmlElement("numberOfDimensions")>
    Public Property numberOfDimensions() As gco_Integer
        Get
            Return Me.numberOfDimensionsField
        End Get
        Set(ByVal value As gco_Integer)
            Me.numberOfDimensionsField = value
        End Set
    End Property

    ''' <summary>
    ''' This is the flat layout: each axis becomes its own axisDimensionProperties element. For a
    ''' three-axis grid, a caller puts three entries here and a count of three in
    ''' numberOfDimensions.
    ''' </summary>
    <XmlElement("axisDimensionProperties", GetType(axisDimension), IsNullable:=False)>
    Public Property axisDimensionProperties() As axisDimension()
        Get
            Return Me.axisDimensionPropertiesField
        End Get
        Set(ByVal value As axisDimension())
            Me.axisDimensionPropertiesField = value
        End Set
    End Property

    ''' <summary>
    ''' Codes go in a cellGeometry wrapper named after the property, with one MD_CellGeometryCode
    ''' child per entry.
    ''' </summary>
    <XmlArrayItem("MD_CellGeometryCode", GetType(gmd_Code))>
    Public Property cellGeometry() As gmd_Code()
        Get
            Return Me.cellGeometryField
        End Get
        Set(ByVal value As gmd_Code())
            Me.cellGeometryField = value
        End Set
    End Property

    ''' <summary>
    ''' This is a single gco_Boolean element, omitted when the field is Nothing.
    ''' </summary>
    <XmlElement("transformationParameterAvailability")>
    Public Property transformationParameterAvailability() As gco_Boolean
        Get
            Return Me.transformationParameterAvailabilityField
        End Get
        Set(ByVal value As gco_Boolean)
            Me.transformationParameterAvailabilityField = value
        End Set
    End Property

End Class
