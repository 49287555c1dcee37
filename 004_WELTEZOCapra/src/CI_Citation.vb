' Maps a citation to and from XML through XmlSerializer. A citation holds a title, dates, an
' edition, identifier codes and cited responsible parties. Each value sits in a private field
' behind a plain property, and the attributes on each property set the element layout, so editing
' an attribute changes the XML that is read and written. The type is anonymous in the gmd
' namespace and, through XmlRoot, can also be the root element of a document.
' MD_DataIdentification, MD_Keywords and FeatureCatalogueDescription nest it in their citation
' arrays.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
<XmlRoot([Namespace]:="http://www.isotc211.org/2005/gmd", IsNullable:=False)> _
Public Class CI_Citation

    Private titleField As gco_CharacterString
    Private dateField() As CI_Date
    Private editionField As gco_CharacterString
    Private identifierField()() As gco_CharacterString_NF
    Private citedResponsiblePartyField() As CI_citedResponsibleParty
    Public Sub New()
        MyBase.New()

    End Sub

    <XmlElement("title")>
    Public Property title() As gco_CharacterString
        Get
            Return Me.titleField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.titleField = value
        End Set
    End Property

    ''' <summary>
    ''' With only XmlArrayItem set, the array is wrapped in an element named after the property,
    ''' date, and each entry becomes a CI_Date child. Null entries are skipped. Renaming the
    ''' property would rename the wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("CI_Date", GetType(CI_Date), IsNullable:=False)>
    Public Property [date]() As CI_Date()
        Get
            Return Me.dateField
        End Get
        Set(ByVal value As CI_Date())
            Me.dateField = value
        End Set
    End Property

    <XmlElement("edition")>
    Public Property edition() As gco_CharacterString
        Get
            Return Me.editionField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.editionField = value
        End Set
    End Property

    ''' <summary>
    ''' There are two nesting levels. Each outer entry becomes an MD_Identifier element inside an
    ''' identifier wrapper, and each inner entry becomes a code element. For example, the array
    ''' {{a},{b,c}} writes two MD_Identifier elements holding one and two code elements.
    ''' </summary>
    <XmlArrayItem("MD_Identifier", GetType(gco_CharacterString_NF()), IsNullable:=False)>
    <XmlArrayItem("code", GetType(gco_CharacterString_NF), IsNullable:=False, NestingLevel:=1)>
    Public Property identifier() As gco_CharacterString_NF()()
        Get
            Return Me.identifierField
        End Get
        Set(ByVal value As gco_CharacterString_NF()())
            Me.identifierField = value
        End Set
    End Property

    <XmlElement("citedResponsibleParty", GetType(CI_citedResponsibleParty), IsNullable:=False)>
    Public Property citedResponsibleParty() As CI_citedResponsibleParty()
        Get
            Return Me.citedResponsiblePartyField
        End Get
        Set(ByVal value As CI_citedResponsibleParty())
            Me.citedResponsiblePartyField = value
        End Set
    End Property

End Class
