' Holds a resolution as a Distance value and a Length value, both in the gco namespace, for
' XmlSerializer.
Imports System.Xml.Serialization
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_DimensionResolution

    Private distanceField As Distance
    Private lengthField As Length
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' IsNullable is True, so a Nothing value is still written, as a Distance element marked
    ''' xsi:nil, instead of being omitted. Length behaves the same way, so both elements appear each
    ''' time this object is serialized.
    ''' </summary>
    <XmlElement([Namespace]:="http://www.isotc211.org/2005/gco", IsNullable:=True)>
    Public Property Distance() As Distance
        Get
            Return Me.distanceField
        End Get
        Set(ByVal value As Distance)
            Me.distanceField = value
        End Set
    End Property

    <XmlElement([Namespace]:="http://www.isotc211.org/2005/gco", IsNullable:=True)>
    Public Property Length() As Length
        Get
            Return Me.lengthField
        End Get
        Set(ByVal value As Length)
            Me.lengthField = value
        End Set
    End Property

End Class
