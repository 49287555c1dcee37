' A keyword group for XmlSerializer: the keyword texts, their type codes, and the thesaurus
' citations they belong to.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_Keywords

    Private keywordField() As gco_CharacterString
    Private typeField() As gmd_Code
    Private thesaurusNameField() As CI_Citation
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Each keyword becomes its own keyword element with no wrapper, so three keywords give three
    ''' sibling keyword elements.
    ''' </summary>
    <XmlElement("keyword")>
    Public Property keyword() As gco_CharacterString()
        Get
            Return Me.keywordField
        End Get
        Set(ByVal value As gco_CharacterString())
            Me.keywordField = value
        End Set
    End Property

    ''' <summary>
    ''' Codes go in a wrapper named type after the property, with one MD_KeywordTypeCode child per
    ''' entry. Renaming the property renames the wrapper.
    ''' </summary>
    <XmlArrayItem("MD_KeywordTypeCode", GetType(gmd_Code))>
    Public Property type() As gmd_Code()
        Get
            Return Me.typeField
        End Get
        Set(ByVal value As gmd_Code())
            Me.typeField = value
        End Set
    End Property

    ''' <summary>
    ''' Citations go in a thesaurusName wrapper, with one CI_Citation child per entry and null
    ''' entries skipped.
    ''' </summary>
    <XmlArrayItem("CI_Citation", GetType(CI_Citation), IsNullable:=False)>
    Public Property thesaurusName() As CI_Citation()
        Get
            Return Me.thesaurusNameField
        End Get
        Set(ByVal value As CI_Citation())
            Me.thesaurusNameField = value
        End Set
    End Property

End Class
