' Represents one descriptiveKeywords element of MD_DataIdentification and holds its keyword
' groups, for XmlSerializer.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_KeyWords_List

    Private descriptiveKeywordsField() As MD_Keywords
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Each group is written as its own MD_Keywords element directly inside this one, with no
    ''' wrapper and null entries skipped.
    ''' </summary>
    <XmlElement("MD_Keywords", GetType(MD_Keywords), IsNullable:=False)>
    Public Property MD_Keywords() As MD_Keywords()
        Get
            Return Me.descriptiveKeywordsField
        End Get
        Set(ByVal value As MD_Keywords())
            Me.descriptiveKeywordsField = value
        End Set
    End Property

End Class
