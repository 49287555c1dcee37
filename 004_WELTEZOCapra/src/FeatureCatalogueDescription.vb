' Describes a feature catalogue for XmlSerializer: a flag for whether it comes with the dataset, a
' feature type name, and the catalogue citations. MD_ContentInfo holds one instance under an
' element named MD_FeatureCatalogueDescription, so the XML name comes from that property attribute
' and not from this class name.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class FeatureCatalogueDescription

    Private includedWithDatasetField As gco_Boolean
    Private featureTypesField As gco_LocalName
    Private featureCatalogueCitationField() As CI_Citation
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' This is a gco_Boolean element, so its inner layout follows that class. A Nothing value omits
    ''' the element.
    ''' </summary>
    <XmlElement("includedWithDataset")>
    Public Property includedWithDataset() As gco_Boolean
        Get
            Return Me.includedWithDatasetField
        End Get
        Set(ByVal value As gco_Boolean)
            Me.includedWithDatasetField = value
        End Set
    End Property

    <XmlElement("featureTypes")>
    Public Property featureTypes() As gco_LocalName
        Get
            Return Me.featureTypesField
        End Get
        Set(ByVal value As gco_LocalName)
            Me.featureTypesField = value
        End Set
    End Property

    ''' <summary>
    ''' Citations go in a featureCatalogueCitation wrapper named after the property, with one
    ''' CI_Citation child per entry and null entries skipped.
    ''' </summary>
    <XmlArrayItem("CI_Citation", GetType(CI_Citation), IsNullable:=False)>
    Public Property featureCatalogueCitation() As CI_Citation()
        Get
            Return Me.featureCatalogueCitationField
        End Get
        Set(ByVal value As CI_Citation())
            Me.featureCatalogueCitationField = value
        End Set
    End Property

End Class
