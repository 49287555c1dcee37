' Carries a resource language for XmlSerializer, either as free text, as language code elements,
' or as both.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class Language

    Private languageStringField As String

    Private languageCodeField() As gmd_Code
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' No element name is given, so the element takes the property name CharacterString. It is
    ''' placed in the gco namespace rather than the gmd namespace of the class.
    ''' </summary>
    <XmlElement([Namespace]:="http://www.isotc211.org/2005/gco")> _
    Public Property CharacterString() As String
        Get
            Return Me.languageStringField
        End Get
        Set(ByVal value As String)
            Me.languageStringField = value
        End Set
    End Property

    ''' <summary>
    ''' Each code is written as its own LanguageCode element directly inside the language element,
    ''' with no wrapper array element.
    ''' </summary>
    <XmlElement("LanguageCode", GetType(gmd_Code))> _
    Public Property LanguageCode() As gmd_Code()
        Get
            Return Me.languageCodeField
        End Get
        Set(ByVal value As gmd_Code())
            Me.languageCodeField = value
        End Set
    End Property

End Class
