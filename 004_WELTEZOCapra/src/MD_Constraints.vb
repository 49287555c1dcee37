' Groups the constraint records of a resource for XmlSerializer. It holds one security constraint
' block, one legal constraint block, and a list of use limitation texts. Each block is a single
' element that is written only when its field is set, and the texts are carried in their own
' wrapper.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_Constraints

    Private mD_SecurityConstraintsField As MD_SecurityConstraints
    Private mD_LegalConstraintsField As MD_LegalConstraints
    Private mD_ConstraintsField() As gco_CharacterString_NF
    Public Sub New()
        MyBase.New()

    End Sub

    <XmlElement("MD_SecurityConstraints")>
    Public Property MD_SecurityConstraints() As MD_SecurityConstraints
        Get
            Return Me.mD_SecurityConstraintsField
        End Get
        Set(ByVal value As MD_SecurityConstraints)
            Me.mD_SecurityConstraintsField = value
        End Set
    End Property

    <XmlElement("MD_LegalConstraints")>
    Public Property MD_LegalConstraints() As MD_LegalConstraints
        Get
            Return Me.mD_LegalConstraintsField
        End Get
        Set(ByVal value As MD_LegalConstraints)
            Me.mD_LegalConstraintsField = value
        End Set
    End Property

    ''' <summary>
    ''' With only XmlArrayItem set, the wrapper element takes the property name d, and each text
    ''' becomes a useLimitation child. Renaming the property would rename that wrapper. For example,
    ''' two texts give one d element holding two useLimitation elements.
    ''' </summary>
    <XmlArrayItem("useLimitation", GetType(gco_CharacterString_NF), IsNullable:=False)>
    Public Property d() As gco_CharacterString_NF()
        Get
            Return Me.mD_ConstraintsField
        End Get
        Set(ByVal value As gco_CharacterString_NF())
            Me.mD_ConstraintsField = value
        End Set
    End Property

End Class
