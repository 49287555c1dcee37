' Gathers the identification of a dataset for XmlSerializer and ties together most records of this
' model. It covers citations, descriptive texts, contacts, preview graphics, keyword groups, legal
' constraints, languages, character set, topic category, extents and maintenance details.
' MD_IdentificationInfo holds these objects in an array. Two array layouts are used. Properties
' marked XmlArrayItem get a wrapper element named after the property, with one child per entry.
' Properties marked XmlElement repeat their elements directly, with no wrapper. Any field left as
' Nothing writes no element, and any element missing on read leaves its field Nothing.
Imports System.Xml.Serialization
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_DataIdentification

    Private citationField() As CI_Citation
    Private abstractField As gco_CharacterString
    Private purposeField As gco_CharacterString
    Private creditField As gco_CharacterString
    Private pointOfContactField() As CI_ResponsibleParty
    Private graphicOverviewField() As MD_BrowseGraphic
    Private descriptiveKeywordsField() As MD_KeyWords_List
    Private resourceConstraintsField() As MD_LegalConstraints
    Private characterSetField As MD_CharacterSet
    Private topicCategoryField As gmd_TopicCategoryCode
    Private extentField() As EX_Extent
    Private supplementalInformationField As gco_CharacterString
    Private languageField() As Language
    Private metadataMaintenanceField As MD_MaintenanceInformation
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' This is the wrapper layout: two citations give one citation element holding two CI_Citation
    ''' children, and null entries are skipped.
    ''' </summary>
    <XmlArrayItem("CI_Citation", GetType(CI_Citation), IsNullable:=False)>
    Public Property citation() As CI_Citation()
        Get
            Return Me.citationField
        End Get
        Set(ByVal value As CI_Citation())
            Me.citationField = value
        End Set
    End Property

    ''' <summary>
    ''' abstract, purpose and credit are each one gco_CharacterString element with a fixed name.
    ''' None of them depends on the others.
    ''' </summary>
    <XmlElement("abstract")>
    Public Property abstract() As gco_CharacterString
        Get
            Return Me.abstractField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.abstractField = value
        End Set
    End Property

    <XmlElement("purpose")>
    Public Property purpose() As gco_CharacterString
        Get
            Return Me.purposeField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.purposeField = value
        End Set
    End Property

    <XmlElement("credit")>
    Public Property credit() As gco_CharacterString
        Get
            Return Me.creditField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.creditField = value
        End Set
    End Property

    ''' <summary>
    ''' Contacts go in a pointOfContact wrapper, with one CI_ResponsibleParty child per entry.
    ''' </summary>
    <XmlArrayItem("CI_ResponsibleParty", GetType(CI_ResponsibleParty), IsNullable:=False)>
    Public Property pointOfContact() As CI_ResponsibleParty()
        Get
            Return Me.pointOfContactField
        End Get
        Set(ByVal value As CI_ResponsibleParty())
            Me.pointOfContactField = value
        End Set
    End Property

    ''' <summary>
    ''' Graphics go in a graphicOverview wrapper, with one MD_BrowseGraphic child per entry.
    ''' </summary>
    <XmlArrayItem("MD_BrowseGraphic", GetType(MD_BrowseGraphic), IsNullable:=False)>
    Public Property graphicOverview() As MD_BrowseGraphic()
        Get
            Return Me.graphicOverviewField
        End Get
        Set(ByVal value As MD_BrowseGraphic())
            Me.graphicOverviewField = value
        End Set
    End Property

    ''' <summary>
    ''' This is the flat layout: each list becomes its own descriptiveKeywords element, and each of
    ''' those holds its MD_Keywords children. For example, three lists give three sibling
    ''' descriptiveKeywords elements.
    ''' </summary>
    <XmlElement("descriptiveKeywords", GetType(MD_KeyWords_List), IsNullable:=False)>
    Public Property descriptiveKeywords() As MD_KeyWords_List()
        Get
            Return Me.descriptiveKeywordsField
        End Get
        Set(ByVal value As MD_KeyWords_List())
            Me.descriptiveKeywordsField = value
        End Set
    End Property

    ''' <summary>
    ''' The wrapper is resourceConstraints, and its children are MD_LegalConstraints only, because
    ''' the array type allows no other constraint class here.
    ''' </summary>
    <XmlArrayItem("MD_LegalConstraints", GetType(MD_LegalConstraints), IsNullable:=False)>
    Public Property resourceConstraints() As MD_LegalConstraints()
        Get
            Return Me.resourceConstraintsField
        End Get
        Set(ByVal value As MD_LegalConstraints())
            Me.resourceConstraintsField = value
        End Set
    End Property

    ''' <summary>
    ''' This is flat as well: each Language entry becomes its own language element with no wrapper.
    ''' </summary>
    <XmlElement("language", GetType(Language))>
    Public Property language() As Language()
        Get
            Return Me.languageField
        End Get
        Set(ByVal value As Language())
            Me.languageField = value
        End Set
    End Property

    ''' <summary>
    ''' A single characterSet element whose content, including any nil reason, comes from
    ''' MD_CharacterSet.
    ''' </summary>
    <XmlElement("characterSet")>
    Public Property characterSet() As MD_CharacterSet
        Get
            Return Me.characterSetField
        End Get
        Set(ByVal value As MD_CharacterSet)
            Me.characterSetField = value
        End Set
    End Property

    ''' <summary>
    ''' A single topicCategory element. Its content comes from gmd_TopicCategoryCode.
    ''' </summary>
    <XmlElement("topicCategory")>
    Public Property topicCategory() As gmd_TopicCategoryCode
        Get
            Return Me.topicCategoryField
        End Get
        Set(ByVal value As gmd_TopicCategoryCode)
            Me.topicCategoryField = value
        End Set
    End Property

    ''' <summary>
    ''' Extents go in an extent wrapper, with one EX_Extent child per entry.
    ''' </summary>
    <XmlArrayItem("EX_Extent", GetType(EX_Extent), IsNullable:=False)>
    Public Property extent() As EX_Extent()
        Get
            Return Me.extentField
        End Get
        Set(ByVal value As EX_Extent())
            Me.extentField = value
        End Set
    End Property

    <XmlElement("supplementalInformation")>
    Public Property supplementalInformation() As gco_CharacterString
        Get
            Return Me.supplementalInformationField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.supplementalInformationField = value
        End Set
    End Property

    ''' <summary>
    ''' The element is named MD_MaintenanceInformation, not metadataMaintenance, so XML is matched
    ''' by that name on read.
    ''' </summary>
    <XmlElement("MD_MaintenanceInformation")>
    Public Property metadataMaintenance() As MD_MaintenanceInformation
        Get
            Return Me.metadataMaintenanceField
        End Get
        Set(ByVal value As MD_MaintenanceInformation)
            Me.metadataMaintenanceField = value
        End Set
    End Property

End Class
