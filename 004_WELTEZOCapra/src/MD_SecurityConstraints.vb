' Records security constraints for XmlSerializer: a use limitation text, classification codes, and
' a user note. MD_Constraints holds at most one instance of this class, in a single element.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_SecurityConstraints

    Private useLimitationField As gco_CharacterString_NF
    Private classificationField() As gmd_Code
    Private userNoteField As gco_CharacterString
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' This is one gco_CharacterString_NF element. It is separate from the useLimitation of
    ''' MD_LegalConstraints and is not shared with it.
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
    ''' Codes go in a classification wrapper named after the property, with one
    ''' MD_ClassificationCode child per entry.
    ''' </summary>
    <XmlArrayItem("MD_ClassificationCode", GetType(gmd_Code))>
    Public Property classification() As gmd_Code()
        Get
            Return Me.classificationField
        End Get
        Set(ByVal value As gmd_Code())
            Me.classificationField = value
        End Set
    End Property

    ''' <summary>
    ''' userNote is a single gco_CharacterString element, omitted when the field is Nothing.
    ''' </summary>
    <XmlElement("userNote")>
    Public Property userNote() As gco_CharacterString
        Get
            Return Me.userNoteField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.userNoteField = value
        End Set
    End Property

End Class
