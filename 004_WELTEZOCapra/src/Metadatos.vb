' Maps the gmd and gco metadata XML vocabulary onto plain classes that
' System.Xml.Serialization.XmlSerializer reads and writes. MD_Metadata is the document root: its
' named properties and its mixed Items array hold the container classes, and those hold small
' wrapper classes whose single string property becomes an inner gco element. No class holds logic
' or validation, and each property only stores what the serializer or caller assigns. The
' attributes alone decide element names, namespaces, nesting, and how arrays and nulls are
' written. Date, boolean and numeric values stay strings, so their text passes through unparsed in
' both directions.
Option Strict On
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class MD_GeometricObjects
    
    ''' <summary>
    ''' Written under one geometricObjectType wrapper element with one MD_GeometricObjectTypeCode
    ''' child per entry; a null array leaves out the wrapper entirely.
    ''' </summary>
    Private geometricObjectTypeField() As gmd_Code
    
    ''' <summary>
    ''' The count is a gco_Integer holding text, so nothing checks that it matches the number of
    ''' entries in the type array.
    ''' </summary>
    Private geometricObjectCountField As gco_Integer
    
    ''' <summary>
    ''' XmlArrayItem without XmlArray keeps the property name as the wrapper element, so two entries
    ''' give geometricObjectType containing two MD_GeometricObjectTypeCode elements.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("MD_GeometricObjectTypeCode", GetType(gmd_Code))>  _
    Public Property geometricObjectType() As gmd_Code()
        Get
            Return Me.geometricObjectTypeField
        End Get
        Set
            Me.geometricObjectTypeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Naming the element explicitly keeps the XML name fixed even if the property is renamed.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("geometricObjectCount")>  _
    Public Property geometricObjectCount() As gco_Integer
        Get
            Return Me.geometricObjectCountField
        End Get
        Set
            Me.geometricObjectCountField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class Spatial_GeoObj
    
    ''' <summary>
    ''' With XmlElement on an array there is no wrapper: each entry becomes its own
    ''' MD_GeometricObjects element, repeated in array order directly under this class's element.
    ''' </summary>
    Private geoObjField() As MD_GeometricObjects
    
    ''' <summary>
    ''' IsNullable false means a Nothing entry is skipped rather than written as an xsi:nil element,
    ''' so a three-slot array with one Nothing produces two elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MD_GeometricObjects", GetType(MD_GeometricObjects), IsNullable:=false)>  _
    Public Property MD_GeometricObjects() As MD_GeometricObjects()
        Get
            Return Me.geoObjField
        End Get
        Set
            Me.geoObjField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class axisDimension
    
    ''' <summary>
    ''' Same unwrapped repetition as Spatial_GeoObj: each MD_Dimension entry is a sibling element,
    ''' and reading rebuilds the array in document order.
    ''' </summary>
    Private axisDimField() As MD_Dimension
    
    <System.Xml.Serialization.XmlElementAttribute("MD_Dimension", GetType(MD_Dimension), IsNullable:=false)>  _
    Public Property MD_Dimension() As MD_Dimension()
        Get
            Return Me.axisDimField
        End Get
        Set
            Me.axisDimField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class MD_SpatialRepresentationInfo
    
    ''' <summary>
    ''' Each of the two representations is optional: a Nothing field writes no element, and reading
    ''' leaves the field Nothing when its element is absent.
    ''' </summary>
    Private mD_GridSpatialRepresentationField As MD_GridSpatialRepresentation
    
    Private mD_VectorSpatialRepresentationField As MD_VectorSpatialRepresentation
    
    ''' <summary>
    ''' Nothing stops both properties from being set, in which case both elements are written, grid
    ''' first, following declaration order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MD_GridSpatialRepresentation")>  _
    Public Property MD_GridSpatialRepresentation() As MD_GridSpatialRepresentation
        Get
            Return Me.mD_GridSpatialRepresentationField
        End Get
        Set
            Me.mD_GridSpatialRepresentationField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("MD_VectorSpatialRepresentation")>  _
    Public Property MD_VectorSpatialRepresentation() As MD_VectorSpatialRepresentation
        Get
            Return Me.mD_VectorSpatialRepresentationField
        End Get
        Set
            Me.mD_VectorSpatialRepresentationField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class MD_HierarchyLevel
    
    ''' <summary>
    ''' Entries are repeated MD_ScopeCode elements with no wrapper element around them.
    ''' </summary>
    Private mD_ScopeCodeField() As gmd_Code
    
    ''' <summary>
    ''' IsNullable true means a Nothing entry is still written, as an empty MD_ScopeCode element
    ''' marked xsi:nil, and reading such an element puts Nothing back in that slot.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MD_ScopeCode", IsNullable:=true)>  _
    Public Property MD_ScopeCode() As gmd_Code()
        Get
            Return Me.mD_ScopeCodeField
        End Get
        Set
            Me.mD_ScopeCodeField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class MD_ReferenceSystemInfo
    
    ''' <summary>
    ''' The three array levels map to three nested element levels, so the outer index picks a
    ''' referenceSystemIdentifier, the middle one an RS_Identifier, and the inner one a code.
    ''' </summary>
    Private mD_ReferenceSystemField()()() As gco_CharacterString_NF
    
    ''' <summary>
    ''' NestingLevel ties each item name to an array depth; for example, the value {{{a, b}}}
    ''' serializes as MD_ReferenceSystem / referenceSystemIdentifier / RS_Identifier with two code
    ''' children, and IsNullable false skips Nothing at every level.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("referenceSystemIdentifier", GetType(gco_CharacterString_NF()()), IsNullable:=false), _
     System.Xml.Serialization.XmlArrayItemAttribute("RS_Identifier", GetType(gco_CharacterString_NF()), IsNullable:=false, NestingLevel:=1), _
     System.Xml.Serialization.XmlArrayItemAttribute("code", GetType(gco_CharacterString_NF), IsNullable:=false, NestingLevel:=2)>  _
    Public Property MD_ReferenceSystem() As gco_CharacterString_NF()()()
        Get
            Return Me.mD_ReferenceSystemField
        End Get
        Set
            Me.mD_ReferenceSystemField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.isotc211.org/2005/gmd", IsNullable:=false)>  _
Public Class MD_Metadata
    
    ''' <summary>
    ''' Holds a mixed sequence of child elements. On reading, each recognised element name becomes
    ''' an instance of its mapped type, appended in document order; on writing, each item's runtime
    ''' type picks its element name.
    ''' </summary>
    Private itemsField() As Object
    
    Private metadataStandardNameField As gco_CharacterString
    
    Private metadataStandardVersionField As gco_CharacterString
    
    Private fileIdentifierField As gco_CharacterString
    
    Private dataSetURIField As gco_CharacterString
    
    Private characterSetField As MD_CharacterSet
    
    Private languageField() As Language
    
    Private resourceMaintenanceField As MD_MaintenanceInformation
    
    ''' <summary>
    ''' On writing, prefixes added to this collection are declared on the root element. On reading,
    ''' the serializer fills it with the namespace declarations found there.
    ''' </summary>
    <System.Xml.Serialization.XmlNamespaceDeclarationsAttribute()>
    Public xmlns As System.Xml.Serialization.XmlSerializerNamespaces
    
    ''' <summary>
    ''' Every item must be exactly one of the listed types, otherwise serialization fails. Because
    ''' this property is declared first, the serializer writes all of these elements before
    ''' metadataStandardName and the other named properties.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("contentInfo", GetType(MD_ContentInfo)),  _
     System.Xml.Serialization.XmlElementAttribute("CI_Citation", GetType(CI_Citation)),  _
     System.Xml.Serialization.XmlElementAttribute("dateStamp", GetType(gco_Date)),  _
     System.Xml.Serialization.XmlElementAttribute("CI_ResponsibleParty", GetType(CI_ResponsibleParty)),  _
     System.Xml.Serialization.XmlElementAttribute("identificationInfo", GetType(MD_IdentificationInfo)),  _
     System.Xml.Serialization.XmlElementAttribute("referenceSystemInfo", GetType(MD_ReferenceSystemInfo)),  _
     System.Xml.Serialization.XmlElementAttribute("spatialRepresentationInfo", GetType(MD_SpatialRepresentationInfo)),  _
     System.Xml.Serialization.XmlElementAttribute("hierarchyLevel", GetType(MD_HierarchyLevel)),  _
     System.Xml.Serialization.XmlElementAttribute("MD_RestrictionCode", GetType(gmd_Code), IsNullable:=true),  _
     System.Xml.Serialization.XmlElementAttribute("metadataConstraints", GetType(MD_Constraints)),  _
     System.Xml.Serialization.XmlElementAttribute("MD_LegalConstraints", GetType(MD_LegalConstraints)),  _
     System.Xml.Serialization.XmlElementAttribute("useLimitation", GetType(gco_CharacterString_NF)),  _
     System.Xml.Serialization.XmlElementAttribute("distributionInfo", GetType(MD_DistributionInfo)),  _
     System.Xml.Serialization.XmlElementAttribute("contact", GetType(MD_Contact))>  _
    Public Property Items() As Object()
        Get
            Return Me.itemsField
        End Get
        Set
            Me.itemsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each gco_CharacterString property wraps its text one level deeper, so a value of X is
    ''' written as metadataStandardName containing a gco CharacterString element holding X.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("metadataStandardName", GetType(gco_CharacterString))>  _
    Public Property metadataStandardName() As gco_CharacterString
        Get
            Return Me.metadataStandardNameField
        End Get
        Set
            Me.metadataStandardNameField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("metadataStandardVersion", GetType(gco_CharacterString))>  _
    Public Property metadataStandardVersion() As gco_CharacterString
        Get
            Return Me.metadataStandardVersionField
        End Get
        Set
            Me.metadataStandardVersionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("fileIdentifier", GetType(gco_CharacterString))>  _
    Public Property fileIdentifier() As gco_CharacterString
        Get
            Return Me.fileIdentifierField
        End Get
        Set
            Me.fileIdentifierField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("dataSetURI", GetType(gco_CharacterString))>  _
    Public Property dataSetURI() As gco_CharacterString
        Get
            Return Me.dataSetURIField
        End Get
        Set
            Me.dataSetURIField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Languages repeat as sibling language elements with no wrapper; a Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("language", GetType(Language))>  _
    Public Property language() As Language()
        Get
            Return Me.languageField
        End Get
        Set
            Me.languageField = value
        End Set
    End Property
    
    ''' <summary>
    ''' A Nothing value writes no characterSet element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("characterSet")>  _
    Public Property characterSet() As MD_CharacterSet
        Get
            Return Me.characterSetField
        End Get
        Set
            Me.characterSetField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The element name MD_MaintenanceInformation differs from the property name, so XML holding a
    ''' resourceMaintenance element would not fill this property.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MD_MaintenanceInformation")>  _
    Public Property resourceMaintenance() As MD_MaintenanceInformation
        Get
            Return Me.resourceMaintenanceField
        End Get
        Set
            Me.resourceMaintenanceField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class gmd_URL
    
    ''' <summary>
    ''' With no XML attribute, the property name URL is used as the element name, in the class's gmd
    ''' namespace.
    ''' </summary>
    Private uRLField As String
    
    Public Property URL() As String
        Get
            Return Me.uRLField
        End Get
        Set
            Me.uRLField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class gmd_TopicCategoryCode
    
    ''' <summary>
    ''' The text is stored as given, so nothing checks it against a list of allowed topic codes.
    ''' </summary>
    Private mD_TopicCategoryCodeField As String
    
    Public Property MD_TopicCategoryCode() As String
        Get
            Return Me.mD_TopicCategoryCodeField
        End Get
        Set
            Me.mD_TopicCategoryCodeField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class gco_CharacterString
    
    ''' <summary>
    ''' The outer element carries the gmd namespace, but the text itself is always inside a
    ''' CharacterString element in the gco namespace.
    ''' </summary>
    Private characterStringField As String
    
    ''' <summary>
    ''' Reading matches this element only when it is in the gco namespace, so a CharacterString
    ''' element in gmd would leave the value Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.isotc211.org/2005/gco")>  _
    Public Property CharacterString() As String
        Get
            Return Me.characterStringField
        End Get
        Set
            Me.characterStringField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.isotc211.org/2005/gmd", IsNullable:=false)>  _
Public Class gco_CharacterString_NF
    
    ''' <summary>
    ''' Same content shape as gco_CharacterString; the XmlRoot on this class also lets an instance
    ''' be serialized as a document root on its own.
    ''' </summary>
    Private characterStringField As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.isotc211.org/2005/gco")>  _
    Public Property CharacterString() As String
        Get
            Return Me.characterStringField
        End Get
        Set
            Me.characterStringField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class gco_Date
    
    ''' <summary>
    ''' The date is kept as raw text, so any format in the XML is accepted on reading and written
    ''' back unchanged.
    ''' </summary>
    Private dateField As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.isotc211.org/2005/gco")>  _
    Public Property [Date]() As String
        Get
            Return Me.dateField
        End Get
        Set
            Me.dateField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class gco_Boolean
    
    ''' <summary>
    ''' Kept as text, so values such as true, 1 or anything else pass through without conversion to
    ''' a Boolean.
    ''' </summary>
    Private booleanField As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.isotc211.org/2005/gco")>  _
    Public Property [Boolean]() As String
        Get
            Return Me.booleanField
        End Get
        Set
            Me.booleanField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class gco_Integer
    
    ''' <summary>
    ''' Kept as text, so a count too large for an Integer, or a non-numeric one, still round-trips
    ''' without error.
    ''' </summary>
    Private integerField As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.isotc211.org/2005/gco")>  _
    Public Property [Integer]() As String
        Get
            Return Me.integerField
        End Get
        Set
            Me.integerField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class gco_Decimal
    
    ''' <summary>
    ''' Kept as text, so the exact digits and separators from the XML are preserved rather than
    ''' reformatted by culture or precision.
    ''' </summary>
    Private decimalField As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.isotc211.org/2005/gco")>  _
    Public Property [Decimal]() As String
        Get
            Return Me.decimalField
        End Get
        Set
            Me.decimalField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.isotc211.org/2005/gmd")>  _
Public Class gco_LocalName
    
    ''' <summary>
    ''' Like the other gco wrappers, a Nothing value writes an empty outer element with no LocalName
    ''' child.
    ''' </summary>
    Private localNameField As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.isotc211.org/2005/gco")>  _
    Public Property LocalName() As String
        Get
            Return Me.localNameField
        End Get
        Set
            Me.localNameField = value
        End Set
    End Property
End Class
