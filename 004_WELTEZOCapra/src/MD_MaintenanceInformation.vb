' Holds maintenance details for XmlSerializer: a note, the update frequency codes, and the date of
' the next update. Each value is optional, and a value left as Nothing writes no element.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class MD_MaintenanceInformation

    Private maintenanceNoteField As gco_CharacterString
    Private maintenanceAndUpdateFrequencyField() As gmd_Code
    Private dateOfNextUpdateField As gco_Date
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' The note is a single gco_CharacterString element, independent of the codes and the date.
    ''' </summary>
    <XmlElement("maintenanceNote")>
    Public Property maintenanceNote() As gco_CharacterString
        Get
            Return Me.maintenanceNoteField
        End Get
        Set(ByVal value As gco_CharacterString)
            Me.maintenanceNoteField = value
        End Set
    End Property

    ''' <summary>
    ''' Codes go in a maintenanceAndUpdateFrequency wrapper named after the property, with one
    ''' MD_MaintenanceFrequencyCode child per entry.
    ''' </summary>
    <XmlArrayItem("MD_MaintenanceFrequencyCode", GetType(gmd_Code))>
    Public Property maintenanceAndUpdateFrequency() As gmd_Code()
        Get
            Return Me.maintenanceAndUpdateFrequencyField
        End Get
        Set(ByVal value As gmd_Code())
            Me.maintenanceAndUpdateFrequencyField = value
        End Set
    End Property

    ''' <summary>
    ''' The element is named date, not dateOfNextUpdate. On read, this property is filled from a gmd
    ''' date element inside the maintenance record.
    ''' </summary>
    <XmlElement("date")>
    Public Property dateOfNextUpdate() As gco_Date
        Get
            Return Me.dateOfNextUpdateField
        End Get
        Set(ByVal value As gco_Date)
            Me.dateOfNextUpdateField = value
        End Set
    End Property

End Class
