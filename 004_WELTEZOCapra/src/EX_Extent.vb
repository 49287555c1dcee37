' Describes an extent for XmlSerializer. It holds a description that can be nil, a list of
' geographic bounding boxes, and a vertical element typed as a nil reason. MD_DataIdentification
' carries these objects in its extent array, and fields left as Nothing produce no element.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class EX_Extent

    Private descriptionField As gco_StringNil_NF
    Private geographicElementField() As EX_GeographicBoundingBox
    Private verticalElementField As gco_nilReason
    Public Sub New()
        MyBase.New()

    End Sub

    <XmlElement("description")>
    Public Property description() As gco_StringNil_NF
        Get
            Return Me.descriptionField
        End Get
        Set(ByVal value As gco_StringNil_NF)
            Me.descriptionField = value
        End Set
    End Property

    ''' <summary>
    ''' Boxes sit in a geographicElement wrapper named after the property, with one
    ''' EX_GeographicBoundingBox child per entry and null entries skipped.
    ''' </summary>
    <XmlArrayItem("EX_GeographicBoundingBox", GetType(EX_GeographicBoundingBox), IsNullable:=False)>
    Public Property geographicElement() As EX_GeographicBoundingBox()
        Get
            Return Me.geographicElementField
        End Get
        Set(ByVal value As EX_GeographicBoundingBox())
            Me.geographicElementField = value
        End Set
    End Property

    ''' <summary>
    ''' The type is gco_nilReason, so the content of this element is whatever that class serializes.
    ''' </summary>
    <XmlElement("verticalElement")>
    Public Property verticalElement() As gco_nilReason
        Get
            Return Me.verticalElementField
        End Get
        Set(ByVal value As gco_nilReason)
            Me.verticalElementField = value
        End Set
    End Property

End Class
