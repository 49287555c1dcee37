' Describes one grid axis for XmlSerializer: its name codes, its size as a gco_Integer, and its
' resolution.
Imports System.Xml.Serialization
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_Dimension

    Private dimensionNameField() As gmd_Code
    Private dimensionSizeField As gco_Integer
    Private resolutionField As MD_DimensionResolution
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Codes go in a dimensionName wrapper named after the property, with one
    ''' MD_DimensionNameTypeCode child per entry.
    ''' </summary>
    <XmlArrayItem("MD_DimensionNameTypeCode", GetType(gmd_Code))>
    Public Property dimensionName() As gmd_Code()
        Get
            Return Me.dimensionNameField
        End Get
        Set(ByVal value As gmd_Code())
            Me.dimensionNameField = value
        End Set
    End Property

    ''' <summary>
    ''' The size is a single gco_Integer element, and nothing here checks it against the resolution.
    ''' </summary>
    <XmlElement("dimensionSize")>
    Public Property dimensionSize() As gco_Integer
        Get
            Return Me.dimensionSizeField
        End Get
        Set(ByVal value As gco_Integer)
            Me.dimensionSizeField = value
        End Set
    End Property

    ''' <summary>
    ''' The resolution element holds an MD_DimensionResolution. That object always writes its
    ''' Distance and Length elements, in nil form when they are unset.
    ''' </summary>
    <XmlElement("resolution")>
    Public Property resolution() As MD_DimensionResolution
        Get
            Return Me.resolutionField
        End Get
        Set(ByVal value As MD_DimensionResolution)
            Me.resolutionField = value
        End Set
    End Property

End Class
