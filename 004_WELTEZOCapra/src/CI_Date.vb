' Holds one dated entry of a citation for XmlSerializer in the gmd namespace: a date value plus a
' list of date type codes.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class CI_Date

    Private ddateField As gco_Date
    Private dateTypeField() As gmd_Code
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' The element is named date although the property is ddate, so the XML name here does not
    ''' follow the property name.
    ''' </summary>
    <XmlElement("date")>
    Public Property ddate() As gco_Date
        Get
            Return Me.ddateField
        End Get
        Set(ByVal value As gco_Date)
            Me.ddateField = value
        End Set
    End Property

    ''' <summary>
    ''' The codes go inside a dateType wrapper named after the property, with one CI_DateTypeCode
    ''' child per entry.
    ''' </summary>
    <XmlArrayItem("CI_DateTypeCode", GetType(gmd_Code))>
    Public Property dateType() As gmd_Code()
        Get
            Return Me.dateTypeField
        End Get
        Set(ByVal value As gmd_Code())
            Me.dateTypeField = value
        End Set
    End Property

End Class
