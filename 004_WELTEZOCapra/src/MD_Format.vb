' Names one distribution format for XmlSerializer by its name, version and specification. Each
' value is a single element with a fixed name, and any value left as Nothing is omitted from the
' XML.
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_Format

    Private nameField As gco_CharacterString_NF
    Private versionField As gco_CharacterString
    Private specificationField As gco_CharacterString
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' name is typed gco_CharacterString_NF, unlike version and specification. Its inner XML
    ''' therefore follows that class and not gco_CharacterString, which matters if the types are
    ''' swapped.
    ''' </summary>
    <XmlElement("name")>
    Public Property name() As gco_CharacterString_NF
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As gco_CharacterString_NF)
            Me.nameField = value
        End Set
    End Property

    ''' <summary>
    ''' version and specification share the gco_CharacterString type but are independent elements.
    ''' Nothing ties one to the other.
    ''' </summary>
    <XmlElement("version")>
    Public Property version() As gco_CharacterString
        Get
            Return Me.versionField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.versionField = value
        End Set
    End Property

    <XmlElement("specification")>
    Public Property specification() As gco_CharacterString
        Get
            Return Me.specificationField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.specificationField = value
        End Set
    End Property

End Class
