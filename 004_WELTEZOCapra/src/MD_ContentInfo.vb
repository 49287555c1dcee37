' Wraps a single feature catalogue description for XmlSerializer.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_ContentInfo

    Private mD_FeatureCatalogueDescriptionField As FeatureCatalogueDescription
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' The element name MD_FeatureCatalogueDescription is fixed by the attribute, while the type is
    ''' FeatureCatalogueDescription. Renaming the class therefore leaves the XML unchanged. A
    ''' Nothing value writes no element.
    ''' </summary>
    <XmlElement("MD_FeatureCatalogueDescription")>
    Public Property MD_FeatureCatalogueDescription() As FeatureCatalogueDescription
        Get
            Return Me.mD_FeatureCatalogueDescriptionField
        End Get
        Set(ByVal value As FeatureCatalogueDescription)
            Me.mD_FeatureCatalogueDescriptionField = value
        End Set
    End Property

End Class
