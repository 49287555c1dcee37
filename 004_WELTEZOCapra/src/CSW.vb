Imports System.ComponentModel
Imports System.Xml.Serialization

#Region " Responsible Party "

''' <summary>
''' Responsible party in the ISO 19139 gmd namespace. It is the only one of these classes with
''' XmlRoot, so it alone can be the root of a document; the others appear only nested.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
<System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.isotc211.org/2005/gmd", IsNullable:=False)> _
Public Class CI_ResponsibleParty

    Inherits System.Object

    ''' <summary>
    ''' Each field holds exactly what its property hands out and takes in, with no validation,
    ''' copying or defaulting. A field left Nothing makes XmlSerializer write no individualName
    ''' element at all.
    ''' </summary>
    Private individualNameField As gco_CharacterString

    ''' <summary>
    ''' XmlSerializer writes elements in member declaration order, so organisationName always sits
    ''' between individualName and positionName. Reordering the properties reorders the output.
    ''' </summary>
    Private organisationNameField As gco_CharacterString

    Private positionNameField As gco_CharacterString

    ''' <summary>
    ''' Stored as an array but serialized through XmlArrayItem, so it becomes one contactInfo
    ''' wrapper with a CI_Contact child per entry. For example, two entries give contactInfo holding
    ''' two CI_Contact elements, while Nothing writes no wrapper.
    ''' </summary>
    Private contactInfoField() As CI_Contact

    ''' <summary>
    ''' Uses the same wrapper pattern as contactInfo: a role element with one CI_RoleCode child per
    ''' gmd_Code entry. Unlike contactInfo, the item attribute here does not set IsNullable to
    ''' False.
    ''' </summary>
    Private roleField() As gmd_Code

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("individualName")> _
    Public Property individualName() As gco_CharacterString
        Get
            Return Me.individualNameField
        End Get
        Set(value As gco_CharacterString)
            Me.individualNameField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("organisationName")> _
    Public Property organisationName() As gco_CharacterString
        Get
            Return Me.organisationNameField
        End Get
        Set(value As gco_CharacterString)
            Me.organisationNameField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("positionName")> _
    Public Property positionName() As gco_CharacterString
        Get
            Return Me.positionNameField
        End Get
        Set(value As gco_CharacterString)
            Me.positionNameField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CI_Contact", GetType(CI_Contact), IsNullable:=False)> _
    Public Property contactInfo() As CI_Contact()
        Get
            ' Returns the stored array itself, so a caller who edits an element of the returned
            ' array changes this object too.
            Return Me.contactInfoField
        End Get
        Set(value As CI_Contact())
            ' Replaces the reference wholesale and there is no append member, so adding one
            ' contact means building a longer array and assigning it.
            Me.contactInfoField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CI_RoleCode", GetType(gmd_Code))> _
    Public Property role() As gmd_Code()
        Get
            Return Me.roleField
        End Get
        Set(value As gmd_Code())
            Me.roleField = value
        End Set
    End Property
End Class

''' <summary>
''' Phone, address and online resource are arrays because one contact may list several of each.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class CI_Contact

    Inherits System.Object

    ''' <summary>
    ''' IsNullable is False on the item attribute, so a Nothing entry inside this array is skipped
    ''' when writing instead of producing an empty or nil CI_Telephone element.
    ''' </summary>
    Private phoneField() As CI_ContactPhone

    Private addressField() As CI_ContactAddress

    Private onlineResourceField() As CI_ContactOnlineResource

    ''' <summary>
    ''' A single value, not an array, so it maps to at most one contactInstructions element, written
    ''' after all three wrappers above.
    ''' </summary>
    Private contactInstructionsField As gco_CharacterString

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CI_Telephone", GetType(CI_ContactPhone), IsNullable:=False)> _
    Public Property phone() As CI_ContactPhone()
        Get
            Return Me.phoneField
        End Get
        Set(value As CI_ContactPhone())
            Me.phoneField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CI_Address", GetType(CI_ContactAddress), IsNullable:=False)> _
    Public Property address() As CI_ContactAddress()
        Get
            Return Me.addressField
        End Get
        Set(value As CI_ContactAddress())
            Me.addressField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CI_OnlineResource", GetType(CI_ContactOnlineResource), IsNullable:=False)> _
    Public Property onlineResource() As CI_ContactOnlineResource()
        Get
            ' Nothing here means the contact has no onlineResource wrapper in the output, rather
            ' than an empty one.
            Return Me.onlineResourceField
        End Get
        Set(value As CI_ContactOnlineResource())
            Me.onlineResourceField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("contactInstructions")> _
    Public Property contactInstructions() As gco_CharacterString
        Get
            Return Me.contactInstructionsField
        End Get
        Set(value As gco_CharacterString)
            Me.contactInstructionsField = value
        End Set
    End Property
End Class

''' <summary>
''' Like the other classes, this relies on the implicit public parameterless constructor that
''' XmlSerializer needs to build instances when reading. Adding a constructor with parameters and no
''' parameterless one would break deserialization.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class CI_ContactPhone

    Inherits System.Object

    ''' <summary>
    ''' Uses XmlElement on an array rather than XmlArrayItem, so entries are written as repeated
    ''' sibling voice elements with no wrapper. Three numbers give three voice elements directly
    ''' under CI_Telephone.
    ''' </summary>
    Private voiceField() As gco_CharacterString

    ''' <summary>
    ''' Uses the same flat layout as voice; all facsimile elements follow all voice elements because
    ''' voice is declared first.
    ''' </summary>
    Private facsimileField() As gco_CharacterString

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("voice")> _
    Public Property voice() As gco_CharacterString()
        Get
            Return Me.voiceField
        End Get
        Set(value As gco_CharacterString())
            Me.voiceField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("facsimile")> _
    Public Property facsimile() As gco_CharacterString()
        Get
            Return Me.facsimileField
        End Get
        Set(value As gco_CharacterString())
            Me.facsimileField = value
        End Set
    End Property
End Class

''' <summary>
''' Every member is an array of flat repeated elements, so one address can carry, for instance, two
''' deliveryPoint lines and several electronicMailAddress values. The arrays are independent, and
''' nothing pairs the n-th city with the n-th postalCode.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class CI_ContactAddress

    Inherits System.Object

    Private deliveryPointField() As gco_CharacterString

    Private cityField() As gco_CharacterString

    Private administrativeAreaField() As gco_CharacterString

    Private postalCodeField() As gco_CharacterString

    Private countryField() As gco_CharacterString

    ''' <summary>
    ''' Declared last, so email elements are written after country.
    ''' </summary>
    Private electronicMailAddressField() As gco_CharacterString

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("deliveryPoint")> _
    Public Property deliveryPoint() As gco_CharacterString()
        Get
            Return Me.deliveryPointField
        End Get
        Set(value As gco_CharacterString())
            Me.deliveryPointField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("city")> _
    Public Property city() As gco_CharacterString()
        Get
            Return Me.cityField
        End Get
        Set(value As gco_CharacterString())
            Me.cityField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("administrativeArea")> _
    Public Property administrativeArea() As gco_CharacterString()
        Get
            Return Me.administrativeAreaField
        End Get
        Set(value As gco_CharacterString())
            Me.administrativeAreaField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("postalCode")> _
    Public Property postalCode() As gco_CharacterString()
        Get
            Return Me.postalCodeField
        End Get
        Set(value As gco_CharacterString())
            Me.postalCodeField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("country")> _
    Public Property country() As gco_CharacterString()
        Get
            Return Me.countryField
        End Get
        Set(value As gco_CharacterString())
            Me.countryField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("electronicMailAddress")> _
    Public Property electronicMailAddress() As gco_CharacterString()
        Get
            Return Me.electronicMailAddressField
        End Get
        Set(value As gco_CharacterString())
            Me.electronicMailAddressField = value
        End Set
    End Property
End Class

''' <summary>
''' Its text members use three different types, and the field declarations fix which one each
''' element uses. Changing a field's type changes the XML shape the serializer writes and expects
''' when reading.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class CI_ContactOnlineResource

    Inherits System.Object

    ''' <summary>
    ''' A single linkage value; Nothing omits the element.
    ''' </summary>
    Private linkageField As gmd_URL

    Private protocolField As gco_CharacterString

    ''' <summary>
    ''' name and description use different types from protocol, and the serializer reads and writes
    ''' each element through the type declared here.
    ''' </summary>
    Private nameField As gco_CharacterString_NF

    Private descriptionField As gco_StringNil_NF

    ''' <summary>
    ''' Wrapped as a function element containing CI_OnLineFunctionCode children, the same pattern as
    ''' role on the responsible party. The brackets around function in the property declaration only
    ''' escape the Visual Basic keyword; the wrapper element name still comes from the property
    ''' name.
    ''' </summary>
    Private functionField() As gmd_Code

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("linkage")> _
    Public Property linkage() As gmd_URL
        Get
            Return Me.linkageField
        End Get
        Set(value As gmd_URL)
            Me.linkageField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("protocol")> _
    Public Property protocol() As gco_CharacterString
        Get
            Return Me.protocolField
        End Get
        Set(value As gco_CharacterString)
            Me.protocolField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("name")> _
    Public Property name() As gco_CharacterString_NF
        Get
            Return Me.nameField
        End Get
        Set(value As gco_CharacterString_NF)
            Me.nameField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("description")> _
    Public Property description() As gco_StringNil_NF
        Get
            Return Me.descriptionField
        End Get
        Set(value As gco_StringNil_NF)
            Me.descriptionField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("CI_OnLineFunctionCode", GetType(gmd_Code))> _
    Public Property [function]() As gmd_Code()
        Get
            Return Me.functionField
        End Get
        Set(value As gmd_Code())
            Me.functionField = value
        End Set
    End Property
End Class

''' <summary>
''' Wraps a single responsible party as the contact element of a metadata record.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_Contact

    Inherits System.Object

    ''' <summary>
    ''' The property shares its name with its type, which Visual Basic allows. The XmlElement
    ''' attribute sets the element name explicitly, so renaming the property would not change the
    ''' XML.
    ''' </summary>
    Private cI_ResponsiblePartyField As CI_ResponsibleParty

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("CI_ResponsibleParty")> _
    Public Property CI_ResponsibleParty() As CI_ResponsibleParty
        Get
            ' Returns the held party as is; Nothing means the wrapper is written without a
            ' CI_ResponsibleParty child.
            Return Me.cI_ResponsiblePartyField
        End Get
        Set(value As CI_ResponsibleParty)
            Me.cI_ResponsiblePartyField = value
        End Set
    End Property
End Class

#End Region
