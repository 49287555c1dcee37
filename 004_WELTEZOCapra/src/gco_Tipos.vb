Imports System.Xml.Schema
Imports System.Xml.Serialization

''' <summary>
''' Item of an ISO 19139 code list (CI_DateTypeCode, CI_RoleCode, MD_RestrictionCode, ...): the
''' list and the value as attributes, the value again as text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")>
Public Class gmd_Code

    <XmlAttribute()>
    Public Property codeList() As String

    <XmlAttribute()>
    Public Property codeListValue() As String

    <XmlText()>
    Public Property Value() As String
End Class

''' <summary>
''' Text in a gco:CharacterString child, or a gco:nilReason attribute saying why it is missing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")>
Public Class gco_StringNil

    <XmlElement([Namespace]:="http://www.isotc211.org/2005/gco")>
    Public Property CharacterString() As String

    <XmlAttribute(Form:=XmlSchemaForm.Qualified, [Namespace]:="http://www.isotc211.org/2005/gco")>
    Public Property nilReason() As String
End Class

''' <summary>
''' Same shape as gco_StringNil, with XmlRoot so that it can be serialized standalone.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd"),
 XmlRootAttribute([Namespace]:="http://www.isotc211.org/2005/gmd", IsNullable:=False)>
Public Class gco_StringNil_NF

    <XmlElement([Namespace]:="http://www.isotc211.org/2005/gco")>
    Public Property CharacterString() As String

    <XmlAttribute(Form:=XmlSchemaForm.Qualified, [Namespace]:="http://www.isotc211.org/2005/gco")>
    Public Property nilReason() As String
End Class

''' <summary>
''' Element with no content, only the gco:nilReason attribute.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")>
Public Class gco_nilReason

    <XmlAttribute(Form:=XmlSchemaForm.Qualified, [Namespace]:="http://www.isotc211.org/2005/gco")>
    Public Property nilReason() As String
End Class

''' <summary>
''' gco:Length: a value with its unit of measure.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gco")>
Public Class Length

    <XmlAttribute()>
    Public Property uom() As String

    <XmlText()>
    Public Property Value() As Double
End Class

''' <summary>
''' gco:Distance: a value with its unit of measure.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gco")>
Public Class Distance

    <XmlAttribute()>
    Public Property uom() As String

    <XmlText()>
    Public Property Value() As Double
End Class
