' Maps a GPX 1.1 track element to and from XML through XmlSerializer, and gives the gpx document
' element its root mapping. Each child element lives in a public field that carries the XmlElement
' mapping. A same-named property marked XmlIgnore wraps that field for code, so the serializer
' reads and writes only the fields. The reference-typed children (links, extensions, segments) are
' created on first read through their property, so callers can add to them without a null check.
' The gpx class adds nothing to gpxType except the root element name and namespace.
Imports System.Xml.Serialization

Namespace Cartography.XsdGpx

''' <summary>
''' The type name and namespace qualify this element wherever it appears under its parent.
''' EditorBrowsable Advanced only hides the class from the default IntelliSense list and has no
''' effect on serialization.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="trkType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class trkType
    Inherits Object

    ''' <summary>
    ''' The string elements are qualified in the GPX namespace. Because IsNullable is False, a
    ''' Nothing value makes the serializer leave the element out, and no xsi:nil marker is written.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("name", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  DataType:="string", _
                                                  IsNullable:=False)> _
    Public pname As String


    ''' <summary>
    ''' This is a plain pass-through to pname. XmlIgnore keeps the serializer from writing the same
    ''' element twice, once for the field and once for the property.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal value As String)
            Me.pname = value
        End Set
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("cmt", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  DataType:="string", _
                                                  IsNullable:=False)> _
    Public pcmt As String


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property cmt() As String
        Get
            Return Me.pcmt
        End Get
        Set(ByVal value As String)
            Me.pcmt = value
        End Set
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("desc", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  DataType:="string", _
                                                  IsNullable:=False)> _
    Public pdesc As String


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property desc() As String
        Get
            Return Me.pdesc
        End Get
        Set(ByVal value As String)
            Me.pdesc = value
        End Set
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("src", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  DataType:="string", _
                                                  IsNullable:=False)> _
    Public psrc As String


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property src() As String
        Get
            Return Me.psrc
        End Get
        Set(ByVal value As String)
            Me.psrc = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement is used here rather than XmlArray, so each linkType in the collection is written
    ''' as a repeated link element directly under trk, with no wrapping container element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(linkType), _
                                                  ElementName:="link", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  IsNullable:=False)> _
    Public plinkCollection As linkTypeCollection


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property linkCollection() As linkTypeCollection
        Get
            ' The first read replaces Nothing with an empty collection, so callers can Add
            ' straight away. An empty collection produces no link elements in the output.
            If (Me.plinkCollection Is Nothing) Then
                Me.plinkCollection = New linkTypeCollection
            End If
            Return Me.plinkCollection
        End Get
        Set(ByVal value As linkTypeCollection)
            Me.plinkCollection = value
        End Set
    End Property

    ''' <summary>
    ''' The nonNegativeInteger data type requires a String member under XmlSerializer, so this class
    ''' keeps the number as text and does no numeric range check. Callers supply the digits, for
    ''' example "3".
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("number", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  DataType:="nonNegativeInteger", _
                                                  IsNullable:=False)> _
    Public pnumber As String


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property number() As String
        Get
            Return Me.pnumber
        End Get
        Set(ByVal value As String)
            Me.pnumber = value
        End Set
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("type", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  DataType:="string", _
                                                  IsNullable:=False)> _
    Public ptype As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property type() As String
        Get
            Return Me.ptype
        End Get
        Set(ByVal value As String)
            Me.ptype = value
        End Set
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(extensionsTrkType), _
                                                  ElementName:="extensions", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  IsNullable:=False)> _
    Public pextensions As extensionsTrkType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsTrkType
        Get
            ' A collection that stays empty writes nothing, but any non-Nothing extensions object
            ' is written. Merely reading this property therefore makes later serialization emit an
            ' empty extensions element.
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsTrkType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As extensionsTrkType)
            Me.pextensions = value
        End Set
    End Property

    ''' <summary>
    ''' Segments are written in collection order as repeated trkseg elements. Reordering the
    ''' collection reorders the track's segments in the output.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(trksegType), _
                                                  ElementName:="trkseg", _
                                                  Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                  [Namespace]:="http://www.topografix.com/GPX/1/1", _
                                                  IsNullable:=False)> _
    Public ptrksegCollection As trksegTypeCollection

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property trksegCollection() As trksegTypeCollection
        Get
            ' This is the same lazy creation as linkCollection, so a new track can take segments
            ' immediately.
            If (Me.ptrksegCollection Is Nothing) Then
                Me.ptrksegCollection = New trksegTypeCollection
            End If
            Return Me.ptrksegCollection
        End Get
        Set(ByVal value As trksegTypeCollection)
            Me.ptrksegCollection = value
        End Set
    End Property
End Class

''' <summary>
''' This class adds only the XmlRoot mapping, so XmlSerializer(GetType(gpx)) reads and writes whole
''' GPX documents. All content members come from gpxType.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlRootAttribute(ElementName:="gpx", [Namespace]:="http://www.topografix.com/GPX/1/1", IsNullable:=False)> _
Public Class gpx
    Inherits gpxType
End Class

End Namespace
