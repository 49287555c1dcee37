' Names a preview graphic for XmlSerializer by file name and file type, both as
' gco_CharacterString elements. MD_DataIdentification lists these under its graphicOverview
' wrapper. A value left as Nothing writes no element.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_BrowseGraphic

    Private fileNameField As gco_CharacterString
    Private fileTypeField As gco_CharacterString
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' The fileName and fileType values are independent, and nothing here checks one against the
    ''' other.
    ''' </summary>
    <XmlElement("fileName")>
    Public Property fileName() As gco_CharacterString
        Get
            Return Me.fileNameField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.fileNameField = value
        End Set
    End Property

    <XmlElement("fileType")>
    Public Property fileType() As gco_CharacterString
        Get
            Return Me.fileTypeField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.fileTypeField = value
        End Set
    End Property

End Class
