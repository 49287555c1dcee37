' Records legal constraints for XmlSerializer. It holds free-text other constraints, a single use
' limitation text, and lists of access and use restriction codes. Through XmlRoot it can be a
' document root, and it is also nested by MD_DataIdentification and MD_Constraints. Fields left as
' Nothing produce no element.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
<XmlRoot([Namespace]:="http://www.isotc211.org/2005/gmd", IsNullable:=False)> _
Public Class MD_LegalConstraints

    Private otherConstraintsField As gco_StringNil
    Private useLimitationField As gco_CharacterString_NF
    Private accessConstraintsField() As gmd_Code
    Private useConstraintsField() As gmd_Code
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' This element is typed gco_StringNil, so any nil handling for it comes from that class.
    ''' </summary>
    <XmlElement("otherConstraints")>
    Public Property otherConstraints() As gco_StringNil
        Get
            Return Me.otherConstraintsField
        End Get
        Set(ByVal value As gco_StringNil)
            Me.otherConstraintsField = value
        End Set
    End Property

    ''' <summary>
    ''' There is a single useLimitation here, while MD_Constraints keeps an array of them.
    ''' </summary>
    <XmlElement("useLimitation")>
    Public Property useLimitation() As gco_CharacterString_NF
        Get
            Return Me.useLimitationField
        End Get
        Set(ByVal value As gco_CharacterString_NF)
            Me.useLimitationField = value
        End Set
    End Property

    ''' <summary>
    ''' accessConstraints and useConstraints both use the item name MD_RestrictionCode. They are
    ''' told apart only by their wrapper elements, which take the property names, so renaming either
    ''' property changes where its codes are written and read.
    ''' </summary>
    <XmlArrayItem("MD_RestrictionCode", GetType(gmd_Code))>
    Public Property accessConstraints() As gmd_Code()
        Get
            Return Me.accessConstraintsField
        End Get
        Set(ByVal value As gmd_Code())
            Me.accessConstraintsField = value
        End Set
    End Property

    <XmlArrayItem("MD_RestrictionCode", GetType(gmd_Code))>
    Public Property useConstraints() As gmd_Code()
        Get
            Return Me.useConstraintsField
        End Get
        Set(ByVal value As gmd_Code())
            Me.useConstraintsField = value
        End Set
    End Property

End Class
