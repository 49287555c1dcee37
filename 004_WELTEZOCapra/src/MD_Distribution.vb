' Describes how a resource is distributed, for XmlSerializer: the formats offered, and the
' distributors with their contact parties.
Imports System.Xml.Serialization
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_Distribution

    Private distributionFormatField() As MD_DistributionFormat
    ''' <summary>
    ''' The outer index is a distributor, the middle index is one of its contacts, and the inner
    ''' index is a responsible party within that contact.
    ''' </summary>
    Private distributorField()()() As CI_ResponsibleParty
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Each entry becomes its own distributionFormat element directly inside, with no wrapper and
    ''' null entries skipped.
    ''' </summary>
    <XmlElement("distributionFormat", GetType(MD_DistributionFormat), IsNullable:=False)>
    Public Property distributionFormat() As MD_DistributionFormat()
        Get
            Return Me.distributionFormatField
        End Get
        Set(ByVal value As MD_DistributionFormat())
            Me.distributionFormatField = value
        End Set
    End Property

    ''' <summary>
    ''' The three attributes name the three nesting levels. The array {{{a,b}}} writes one
    ''' distributor wrapper holding one MD_Distributor, which holds one distributorContact with two
    ''' CI_ResponsibleParty children.
    ''' </summary>
    <XmlArrayItem("MD_Distributor", GetType(CI_ResponsibleParty()()), IsNullable:=False)>
    <XmlArrayItem("distributorContact", GetType(CI_ResponsibleParty()), IsNullable:=False, NestingLevel:=1)>
    <XmlArrayItem("CI_ResponsibleParty", GetType(CI_ResponsibleParty), IsNullable:=False, NestingLevel:=2)>
    Public Property distributor() As CI_ResponsibleParty()()()
        Get
            Return Me.distributorField
        End Get
        Set(ByVal value As CI_ResponsibleParty()()())
            Me.distributorField = value
        End Set
    End Property

End Class
