Imports System.Xml.Serialization
''' <summary>
''' Wraps one optional MD_Distribution so that XmlSerializer reads and writes it as a child element
''' in the gmd namespace, with no named schema type of its own.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_DistributionInfo

    ''' <summary>
    ''' Starts as Nothing, so a new instance has no distribution until the property is set.
    ''' </summary>
    Private mD_DistributionField As MD_Distribution
    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to create instances while reading.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Holds a single MD_Distribution. A Nothing value omits the element.
    ''' </summary>
    <XmlElement("MD_Distribution")>
    Public Property MD_Distribution() As MD_Distribution
        Get
            Return Me.mD_DistributionField
        End Get
        Set(ByVal value As MD_Distribution)
            Me.mD_DistributionField = value
        End Set
    End Property

End Class
