' Holds character set codes plus an optional nil reason, for XmlSerializer.
Imports System.Xml.Serialization
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_CharacterSet

    Private mD_CharacterSetCodeField() As gmd_Code
    Private nilReasonField As String
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' IsNullable is True, so a Nothing entry is written as an MD_CharacterSetCode element marked
    ''' xsi:nil instead of being dropped. Entries sit directly in this element with no wrapper.
    ''' </summary>
    <XmlElement("MD_CharacterSetCode", IsNullable:=True)>
    Public Property MD_CharacterSetCode() As gmd_Code()
        Get
            Return Me.mD_CharacterSetCodeField
        End Get
        Set(ByVal value As gmd_Code())
            Me.mD_CharacterSetCodeField = value
        End Set
    End Property

    ''' <summary>
    ''' Written as a gco:nilReason attribute, qualified with the gco namespace. When the string is
    ''' Nothing, the attribute is left out.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.isotc211.org/2005/gco")>
    Public Property nilReason() As String
        Get
            Return Me.nilReasonField
        End Get
        Set(ByVal value As String)
            Me.nilReasonField = value
        End Set
    End Property

End Class
