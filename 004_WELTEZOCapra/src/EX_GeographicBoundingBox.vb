' Holds the four bounds of a geographic box, each a gco_Decimal written as its own gmd element.
' The class does not compare or check the bounds, so any west/east or south/north relation depends
' only on the values a caller assigns. A bound left as Nothing is omitted from the XML, and after
' reading it stays Nothing when its element is absent.
Imports System.Xml.Serialization
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.isotc211.org/2005/gmd")> _
Public Class EX_GeographicBoundingBox

    Private westBoundLongitudeField As gco_Decimal
    Private eastBoundLongitudeField As gco_Decimal
    Private southBoundLatitudeField As gco_Decimal
    Private northBoundLatitudeField As gco_Decimal
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Each bound has an explicit element name that matches its property name. The XML name
    ''' therefore stays fixed even if the property is renamed.
    ''' </summary>
    <XmlElement("westBoundLongitude")>
    Public Property westBoundLongitude() As gco_Decimal
        Get
            Return Me.westBoundLongitudeField
        End Get
        Set(ByVal value As gco_Decimal)
            Me.westBoundLongitudeField = value
        End Set
    End Property

    <XmlElement("eastBoundLongitude")>
    Public Property eastBoundLongitude() As gco_Decimal
        Get
            Return Me.eastBoundLongitudeField
        End Get
        Set(ByVal value As gco_Decimal)
            Me.eastBoundLongitudeField = value
        End Set
    End Property

    ''' <summary>
    ''' Latitudes use the same pattern as the longitudes above: one gco_Decimal element each, with
    ''' no range limit applied here.
    ''' </summary>
    <XmlElement("southBoundLatitude")>
    Public Property southBoundLatitude() As gco_Decimal
        Get
            Return Me.southBoundLatitudeField
        End Get
        Set(ByVal value As gco_Decimal)
            Me.southBoundLatitudeField = value
        End Set
    End Property

    <XmlElement("northBoundLatitude")>
    Public Property northBoundLatitude() As gco_Decimal
        Get
            Return Me.northBoundLatitudeField
        End Get
        Set(ByVal value As gco_Decimal)
            Me.northBoundLatitudeField = value
        End Set
    End Property

End Class
