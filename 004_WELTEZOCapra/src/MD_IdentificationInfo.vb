' Holds the data identification records of a metadata document, for XmlSerializer.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_IdentificationInfo

    Private mD_DataIdentificationField() As MD_DataIdentification
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Because XmlElement is on an array, each entry becomes its own MD_DataIdentification element
    ''' directly inside this one. For example, two entries give two sibling elements and no wrapper.
    ''' </summary>
    <XmlElement("MD_DataIdentification")>
    Public Property MD_DataIdentification() As MD_DataIdentification()
        Get
            Return Me.mD_DataIdentificationField
        End Get
        Set(ByVal value As MD_DataIdentification())
            Me.mD_DataIdentificationField = value
        End Set
    End Property

End Class
