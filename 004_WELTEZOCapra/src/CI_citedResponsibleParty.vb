' Wraps the responsible parties listed under one citedResponsibleParty element of CI_Citation, so
' XmlSerializer can read and write them as a group.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class CI_citedResponsibleParty

    Private citedResponsiblePartyField() As CI_ResponsibleParty
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Because XmlElement is on an array, each party is written as its own CI_ResponsibleParty
    ''' element directly inside this one, with no extra wrapper, and null entries are left out.
    ''' </summary>
    <XmlElement("CI_ResponsibleParty", GetType(CI_ResponsibleParty), IsNullable:=False)> _
    Public Property CI_ResponsibleParty() As CI_ResponsibleParty()
        Get
            Return Me.citedResponsiblePartyField
        End Get
        Set(ByVal value As CI_ResponsibleParty())
            Me.citedResponsiblePartyField = value
        End Set
    End Property

End Class
