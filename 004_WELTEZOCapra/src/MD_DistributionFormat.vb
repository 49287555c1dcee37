' Wraps the format entries that belong to one distributionFormat element of MD_Distribution, for
' XmlSerializer.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_DistributionFormat

    Private distributionFormatField() As MD_Format
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Each format is written as its own MD_Format element directly inside this one, with no
    ''' wrapper and null entries skipped.
    ''' </summary>
    <XmlElement("MD_Format", GetType(MD_Format), IsNullable:=False)>
    Public Property MD_Format() As MD_Format()
        Get
            Return Me.distributionFormatField
        End Get
        Set(ByVal value As MD_Format())
            Me.distributionFormatField = value
        End Set
    End Property

End Class
