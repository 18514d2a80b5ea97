' Maps the GPX 1.1 document structure to XML for XmlSerializer. The types cover a root gpxType
' that holds metadata, waypoints, routes and tracks, along with route, track segment, person,
' email, bounds and waypoint-extension types. Each class keeps its data in public p-prefixed
' fields that carry the serialization attributes. Same-named properties are marked XmlIgnore, so
' the serializer reads and writes only the fields while code works through the properties. Getters
' for object and collection members create an empty instance on first read, so a read alone can
' add an element to later output. Repeated elements live in typed collections built on ArrayList,
' which the serializer fills on load and writes back as a flat run of sibling elements.
Imports System.Xml.Serialization

Namespace Cartography.XsdGpx
    ''' <summary>
    '''<para>A list of tracks.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class trkTypeCollection
        Inherits System.Collections.ArrayList

        ''' <summary>
        ''' Shadows hides ArrayList's Object-typed indexer, so callers get a trkType without a cast.
        ''' Because the class still inherits ArrayList, the untyped base members stay callable
        ''' alongside these typed overloads.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As trkType
            Get
                ' The cast assumes every stored element is a trkType. An object of another type
                ' added through an untyped base member makes this getter throw
                ' InvalidCastException, while a stored Nothing comes back as Nothing. An index
                ' below 0, or at or past Count, throws ArgumentOutOfRangeException from the base
                ' list.
                Return CType(MyBase.Item(index), trkType)
            End Get
            Set(ByVal Value As trkType)
                ' Replaces an existing slot in place and never grows the list, so the index must
                ' already be below Count.
                MyBase.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Appends at the end and returns the same reference, so a caller can add an item and keep
        ''' using it in one expression. Nothing is accepted and stored as a null entry.
        ''' </summary>
        Public Overloads Function Add(ByVal obj As trkType) As trkType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Appends a freshly constructed, empty track and returns it for the caller to fill in. For
        ''' example, on an empty list Add() leaves Count at 1 and returns the object now at index 0,
        ''' so later edits to it change what the owning gpxType serializes.
        ''' </summary>
        Public Overloads Function Add() As trkType
            Return Add(New trkType)
        End Function

        ''' <summary>
        ''' Removes only the first element equal to obj. If obj is not in the list, the list is left
        ''' unchanged and no error is raised.
        ''' </summary>
        Public Overloads Sub Remove(ByVal obj As trkType)
            MyBase.Remove(obj)
        End Sub

        ''' <summary>
        ''' The index may range from 0 to Count inclusive. Passing Count appends, and elements at or
        ''' after the index shift up by one, so indexes held by callers for those elements become
        ''' stale.
        ''' </summary>
        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As trkType)
            MyBase.Insert(index, obj)
        End Sub
    End Class

    ''' <summary>
    '''<para>The list of links for a track.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class linkTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As linkType
            Get
                ' Same cast rule as the track list: an element that is not a linkType makes this
                ' getter throw InvalidCastException.
                Return CType(MyBase.Item(index), linkType)
            End Get
            Set(ByVal Value As linkType)
                MyBase.Item(index) = Value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As linkType) As linkType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As linkType
            ' The blank link returned is already in the list, so filling in its fields afterwards
            ' changes the owning route's output without any further call.
            Return Add(New linkType)
        End Function

        Public Overloads Sub Remove(ByVal obj As linkType)
            MyBase.Remove(obj)
        End Sub

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
            MyBase.Insert(index, obj)
        End Sub
    End Class

    ''' <summary>
    '''<para>A list of waypoints.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class wptTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As wptType
            Get
                ' This one collection type serves three roles in this file: top-level waypoints,
                ' route points and track points. The XML element name (wpt, rtept or trkpt) comes
                ' from the owning field's XmlElementAttribute, not from the collection.
                Return CType(MyBase.Item(index), wptType)
            End Get
            Set(ByVal Value As wptType)
                MyBase.Item(index) = Value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As wptType) As wptType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As wptType
            ' Appends a default waypoint; whether it is written as a waypoint, route point or
            ' track point depends on which owner's list it was added to.
            Return Add(New wptType)
        End Function

        Public Overloads Sub Remove(ByVal obj As wptType)
            ' Removal compares by Equals and drops only the first match, so when the same object
            ' is added twice, one call leaves one copy behind.
            MyBase.Remove(obj)
        End Sub

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As wptType)
            MyBase.Insert(index, obj)
        End Sub
    End Class

    ''' <summary>
    '''<para>A list of routes.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class rteTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As rteType
            Get
                ' Same cast rule as the other typed lists: a non-rteType entry makes this throw
                ' InvalidCastException.
                Return CType(MyBase.Item(index), rteType)
            End Get
            Set(ByVal Value As rteType)
                MyBase.Item(index) = Value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As rteType) As rteType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As rteType
            ' Appends and returns an empty route whose name, points and links are all unset until
            ' the caller fills them in.
            Return Add(New rteType)
        End Function

        Public Overloads Sub Remove(ByVal obj As rteType)
            MyBase.Remove(obj)
        End Sub

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As rteType)
            MyBase.Insert(index, obj)
        End Sub
    End Class

    ''' <summary>
    '''<para>An ordered list of points (coordinates description).</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class ptTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As ptType
            Get
                ' Same cast rule: a non-ptType entry makes this getter throw InvalidCastException.
                Return CType(MyBase.Item(index), ptType)
            End Get
            Set(ByVal Value As ptType)
                MyBase.Item(index) = Value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As ptType) As ptType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As ptType
            ' Appends a default ptType and returns it for the caller to populate.
            Return Add(New ptType)
        End Function

        Public Overloads Sub Remove(ByVal obj As ptType)
            MyBase.Remove(obj)
        End Sub

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ptType)
            MyBase.Insert(index, obj)
        End Sub
    End Class

    ''' <summary>
    '''<para>A list of track segments.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class trksegTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As trksegType
            Get
                ' Same cast rule: a non-trksegType entry makes this getter throw
                ' InvalidCastException.
                Return CType(MyBase.Item(index), trksegType)
            End Get
            Set(ByVal Value As trksegType)
                MyBase.Item(index) = Value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As trksegType) As trksegType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As trksegType
            ' Appends an empty segment. A new segment is how a break in continuous track data is
            ' represented, so call this at each gap before adding points to the returned segment.
            Return Add(New trksegType)
        End Function

        Public Overloads Sub Remove(ByVal obj As trksegType)
            MyBase.Remove(obj)
        End Sub

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As trksegType)
            MyBase.Insert(index, obj)
        End Sub
    End Class

    ''' <summary>
    '''<para>GPX documents contain a metadata header, followed by waypoints, routes,
    '''and tracks. You can add your own elements to the extensions section of the GPX
    '''document.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="gpxType", [Namespace]:="http://www.topografix.com/GPX/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class gpxType

        ''' <summary>
        ''' When Nothing, the serializer omits the version attribute, and a document without the
        ''' attribute leaves this field Nothing after reading. Any string set here is written as
        ''' given.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(attributename:="version", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pversion As String

        ''' <summary>
        ''' Follows the same rule as version: Nothing omits the creator attribute on write, and a
        ''' missing attribute leaves this field Nothing on read.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(attributename:="creator", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcreator As String

        ''' <summary>
        '''<para>Metadata about the file.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(type:=GetType(metadataType), elementname:="metadata", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public pmetadata As metadataType

        ''' <summary>
        '''<para>A list of waypoints.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(type:=GetType(wptType), elementname:="wpt", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public pwptCollection As wptTypeCollection

        ''' <summary>
        '''<para>A list of routes.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(type:=GetType(rteType), elementname:="rte", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public prteCollection As rteTypeCollection

        ''' <summary>
        '''<para>A list of tracks.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(type:=GetType(trkType), elementname:="trk", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public ptrkCollection As trkTypeCollection

        ''' <summary>
        '''<para>You can add extend GPX by adding your own elements from another schema
        '''here.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(type:=GetType(extensionsType2), elementname:="extensions", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public pextensions As extensionsType2

        ''' <summary>
        ''' XmlIgnore stops the serializer from also emitting this property, which would duplicate
        ''' the field's value. The property is a plain pass-through, so the field and property must
        ''' stay paired when either is renamed.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property version() As String
            Get
                Return pversion
            End Get
            Set(ByVal Value As String)
                pversion = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property creator() As String
            Get
                Return pcreator
            End Get
            Set(ByVal Value As String)
                pcreator = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading this property when pmetadata is Nothing stores a new empty metadataType. Even an
        ''' inspection-only read therefore causes an empty metadata element to be written on the
        ''' next serialization. Test pmetadata directly to check for presence without that side
        ''' effect.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property metadata() As metadataType
            Get
                If pmetadata Is Nothing Then
                    pmetadata = New metadataType
                End If
                Return pmetadata
            End Get
            Set(ByVal Value As metadataType)
                ' Assigning Nothing drops the metadata element from output until the getter is
                ' read again and recreates it.
                pmetadata = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live list owned by this object, not a copy. Items added through it serialize
        ''' as consecutive wpt elements directly under the root with no wrapping element, and an
        ''' empty list writes none, so the lazy creation here does not change output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property wptCollection() As wptTypeCollection
            Get
                If pwptCollection Is Nothing Then
                    pwptCollection = New wptTypeCollection
                End If
                Return pwptCollection
            End Get
            Set(ByVal Value As wptTypeCollection)
                pwptCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' The list works like the waypoint list; list order is the order in which rte elements are
        ''' written and read back.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property rteCollection() As rteTypeCollection
            Get
                If prteCollection Is Nothing Then
                    prteCollection = New rteTypeCollection
                End If
                Return prteCollection
            End Get
            Set(ByVal Value As rteTypeCollection)
                prteCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' Tracks are written as a flat run of trk elements in list order. Assigning Nothing and
        ''' then reading the property yields a new empty list.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property trkCollection() As trkTypeCollection
            Get
                If ptrkCollection Is Nothing Then
                    ptrkCollection = New trkTypeCollection
                End If
                Return ptrkCollection
            End Get
            Set(ByVal Value As trkTypeCollection)
                ptrkCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' As with metadata, the first read creates an empty extensionsType2, which then appears as
        ''' an empty extensions element in output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType2
            Get
                If pextensions Is Nothing Then
                    pextensions = New extensionsType2
                End If
                Return pextensions
            End Get
            Set(ByVal Value As extensionsType2)
                pextensions = Value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create instances while
        ''' reading. It leaves every field Nothing, and the lazy getters fill them on demand.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    '''<para>A Route represents a route - an ordered list of waypoints representing
    '''a series of turns leading to a destination.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="rteType", [Namespace]:="http://www.topografix.com/GPX/1/1")>  _
    Public Class rteType

        ''' <summary>
        '''<para>GPS name of route.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(elementname:="name", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pname As String

        ''' <summary>
        '''<para>GPS comment for route.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(elementname:="cmt", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public pcmt As String

        ''' <summary>
        '''<para>Text description of route for user.  Not sent to GPS.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(elementname:="desc", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pdesc As String

        ''' <summary>
        '''<para>Source of data. Included to give user some idea of reliability and accuracy
        '''of data.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(elementname:="src", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public psrc As String

        ''' <summary>
        '''<para>Links to external information about the route.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(type:=GetType(linkType), elementname:="link", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plinkCollection As linkTypeCollection

        ''' <summary>
        '''<para>GPS route number.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(elementname:="number", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="nonNegativeInteger", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pnumber As String

        ''' <summary>
        '''<para>Type (classification) of route.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(elementname:="type", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptype As String

        ''' <summary>
        '''<para>You can add extend GPX by adding your own elements from another schema
        '''here.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(type:=GetType(extensionsRteType), elementname:="extensions", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsRteType

        ''' <summary>
        '''<para>A list of route points.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(type:=GetType(wptType), elementname:="rtept", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public prteptCollection As wptTypeCollection

        ''' <summary>
        ''' The serializer writes element fields in declaration order, so the field sequence above
        ''' fixes the order of child elements inside each rte. This property only passes through to
        ''' pname.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property name() As String
            Get
                Return pname
            End Get
            Set(ByVal Value As String)
                pname = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cmt() As String
            Get
                Return pcmt
            End Get
            Set(ByVal Value As String)
                pcmt = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property desc() As String
            Get
                Return pdesc
            End Get
            Set(ByVal Value As String)
                pdesc = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property src() As String
            Get
                Return psrc
            End Get
            Set(ByVal Value As String)
                psrc = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live link list, creating it on first read. An empty list writes no link
        ''' elements, and each item becomes one link element in list order.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property linkCollection() As linkTypeCollection
            Get
                If plinkCollection Is Nothing Then
                    plinkCollection = New linkTypeCollection
                End If
                Return plinkCollection
            End Get
            Set(ByVal Value As linkTypeCollection)
                plinkCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' The value is kept as a string even though its XML type is nonNegativeInteger. This
        ''' property does no parsing or range check, so whatever string is set is exactly what the
        ''' serializer receives.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property number() As String
            Get
                Return pnumber
            End Get
            Set(ByVal Value As String)
                pnumber = Value
            End Set
        End Property

        ''' <summary>
        ''' The brackets let a keyword serve as the property name. The output element is named type
        ''' by the attribute on ptype, not by this property.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property [type]() As String
            Get
                Return ptype
            End Get
            Set(ByVal Value As String)
                ptype = Value
            End Set
        End Property

        ''' <summary>
        ''' Route extensions use their own extensionsRteType rather than the type used at the
        ''' document root. Reading this property creates an empty one, which then writes an empty
        ''' extensions element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsRteType
            Get
                If pextensions Is Nothing Then
                    pextensions = New extensionsRteType
                End If
                Return pextensions
            End Get
            Set(ByVal Value As extensionsRteType)
                pextensions = Value
            End Set
        End Property

        ''' <summary>
        ''' Route points reuse the waypoint class but are written as rtept elements. List order is
        ''' the order of the route, so inserting or removing an item changes the sequence of points
        ''' a route follows.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property rteptCollection() As wptTypeCollection
            Get
                If prteptCollection Is Nothing Then
                    prteptCollection = New wptTypeCollection
                End If
                Return prteptCollection
            End Get
            Set(ByVal Value As wptTypeCollection)
                prteptCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' This constructor leaves all fields Nothing. The lazy getters create the link list,
        ''' extensions and point list when they are first read.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    '''<para>A Track Segment holds a list of track points which are logically connected
    '''in order. To represent a single GPS track where GPS reception was lost, or the GPS
    '''receiver was turned off, start a new Track Segment for each continuous span
    '''of track data.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="trksegType", [Namespace]:="http://www.topografix.com/GPX/1/1")>  _
    Public Class trksegType

        ''' <summary>
        '''<para>A list of track points.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(type:=GetType(wptType), elementname:="trkpt", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public ptrkptCollection As wptTypeCollection

        ''' <summary>
        '''<para>You can add extend GPX by adding your own elements from another schema
        '''here.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(type:=GetType(extensionsType2), elementname:="extensions", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType2

        ''' <summary>
        ''' The returned list is one continuous span of track points, kept in the order they appear
        ''' in the trkpt elements. Splitting it belongs in a separate trksegType added to the
        ''' track's segment list.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property trkptCollection() As wptTypeCollection
            Get
                If ptrkptCollection Is Nothing Then
                    ptrkptCollection = New wptTypeCollection
                End If
                Return ptrkptCollection
            End Get
            Set(ByVal Value As wptTypeCollection)
                ptrkptCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' This type shares extensionsType2 with the document root. As elsewhere, reading the
        ''' property when unset creates and later writes an empty extensions element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType2
            Get
                If pextensions Is Nothing Then
                    pextensions = New extensionsType2
                End If
                Return pextensions
            End Get
            Set(ByVal Value As extensionsType2)
                pextensions = Value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer uses this constructor for every trkseg element it reads, then fills
        ''' ptrkptCollection with one wptType per trkpt.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    '''<para>Person type has various data types to store information about persons.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="personType", [Namespace]:="http://www.topografix.com/GPX/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class personType

        ''' <summary>
        '''<para>Name of person.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(elementname:="name", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public pname As String

        ''' <summary>
        '''<para>Email address.  Broken into two parts (id and domain) to help prevent
        '''email harvesting.</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(type:=GetType(emailType), elementname:="email", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pemail As emailType

        ''' <summary>
        '''<para>Link to Web site or other external information about person.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(type:=GetType(linkType), elementname:="link", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1")> _
        Public plink As linkType

        ''' <summary>
        ''' This is a plain pass-through to pname. A value of Nothing omits the person's name
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property name() As String
            Get
                Return pname
            End Get
            Set(ByVal Value As String)
                pname = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading this property creates an emailType whose id and domain are both Nothing. That
        ''' causes an email element with no attributes to be written unless the parts are set or
        ''' pemail is reset to Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property email() As emailType
            Get
                If pemail Is Nothing Then
                    pemail = New emailType
                End If
                Return pemail
            End Get
            Set(ByVal Value As emailType)
                pemail = Value
            End Set
        End Property

        ''' <summary>
        ''' A person holds a single link rather than a collection, so setting this property replaces
        ''' any earlier link. Reading it when unset creates an empty linkType that will then be
        ''' serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property link() As linkType
            Get
                If plink Is Nothing Then
                    plink = New linkType
                End If
                Return plink
            End Get
            Set(ByVal Value As linkType)
                plink = Value
            End Set
        End Property

        ''' <summary>
        ''' Leaves name, email and link unset, so a freshly created person serializes with no child
        ''' elements until they are set or read.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    '''<para>Extensions of a waypoint.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsWptType", [Namespace]:="http://www.topografix.com/GPX/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class extensionsWptType

        ''' <summary>
        '''<para>For textual waypoints</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(type:=GetType(Cartography.XsdGpxStyle.text), elementname:="text", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
        Public ptext As Cartography.XsdGpxStyle.text

        ''' <summary>
        '''<para>belrifen way point options</para>
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute(type:=GetType(Cartography.XsdGpxBelrifen.wptoptions), elementname:="wptoptions", isnullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pwptoptions As Cartography.XsdGpxBelrifen.wptoptions

        ''' <summary>
        ''' The text element belongs to a separate style namespace given in the field's attribute,
        ''' not the GPX namespace of the enclosing type. Reading this property creates an empty
        ''' instance that is then written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property text() As Cartography.XsdGpxStyle.text
            Get
                If ptext Is Nothing Then
                    ptext = New Cartography.XsdGpxStyle.text
                End If
                Return ptext
            End Get
            Set(ByVal Value As Cartography.XsdGpxStyle.text)
                ptext = Value
            End Set
        End Property

        ''' <summary>
        ''' Options come from a second extension namespace declared on pwptoptions. Like the other
        ''' lazy getters, a read when unset adds an empty wptoptions element to the output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property wptoptions() As Cartography.XsdGpxBelrifen.wptoptions
            Get
                If pwptoptions Is Nothing Then
                    pwptoptions = New Cartography.XsdGpxBelrifen.wptoptions
                End If
                Return pwptoptions
            End Get
            Set(ByVal Value As Cartography.XsdGpxBelrifen.wptoptions)
                pwptoptions = Value
            End Set
        End Property

        ''' <summary>
        ''' Both extension members start as Nothing, so an untouched instance writes an extensions
        ''' element with no children.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    '''<para>Two lat/lon pairs defining the extent of an element.</para>
    '''</summary>
    <System.SerializableAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="boundsType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public Class boundsType

        ''' <summary>
        '''<para>The minimum lat/lon values.</para>
        '''</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(attributename:="minlat", DataType:="decimal")> _
        Public pminlat As Decimal

        ''' <summary>
        ''' By the XmlSerializer convention, a public Boolean named after a member plus "Specified"
        ''' decides whether that member is written. While this flag is False, the minlat attribute
        ''' is omitted even though the Decimal holds 0. On read, the flag is set True when the
        ''' attribute is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pminlatSpecified As Boolean

        ''' <summary>
        '''<para>The minimum lat/lon values.</para>
        '''</summary>
        <System.Xml.Serialization.XmlAttributeAttribute(attributename:="minlon", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pminlon As Decimal

        ''' <summary>
        ''' Controls whether minlon is written, under the same Specified rule as pminlatSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pminlonSpecified As Boolean

        ''' <summary>
        '''<para>The maximum lat/lon values.</para>
        '''</summary>
        <System.Xml.Serialization.XmlAttributeAttribute(attributename:="maxlat", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pmaxlat As Decimal

        ''' <summary>
        ''' Controls whether maxlat is written, under the same Specified rule.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pmaxlatSpecified As Boolean

        ''' <summary>
        '''<para>The maximum lat/lon values.</para>
        '''</summary>
        <System.Xml.Serialization.XmlAttributeAttribute(attributename:="maxlon", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pmaxlon As Decimal

        ''' <summary>
        ''' Controls whether maxlon is written, under the same Specified rule.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pmaxlonSpecified As Boolean

        ''' <summary>
        ''' The getter returns 0 when the value was never set. Only pminlatSpecified distinguishes
        ''' an explicit 0 from a missing attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property minlat() As Decimal
            Get
                Return pminlat
            End Get
            Set(ByVal Value As Decimal)
                ' Setting through the property also raises the Specified flag. For example, a new
                ' boundsType given minlat = 45.5 writes only minlat="45.5", while the other three
                ' attributes stay omitted.
                pminlat = Value
                ' Without this line the value would be stored but silently dropped on output. The
                ' same happens when pminlat is assigned directly, and no property clears the flag,
                ' so resetting pminlatSpecified to False is the only way to omit the attribute
                ' again.
                pminlatSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property minlon() As Decimal
            Get
                Return pminlon
            End Get
            Set(ByVal Value As Decimal)
                ' Writing the value and its flag together keeps minlon in the output. The order of
                ' the two assignments does not matter, because nothing reads them in between.
                pminlon = Value
                pminlonSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property maxlat() As Decimal
            Get
                Return pmaxlat
            End Get
            Set(ByVal Value As Decimal)
                ' Once the flag is raised, a later value of 0 is still written as maxlat="0",
                ' because the flag is never lowered here.
                pmaxlat = Value
                pmaxlatSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property maxlon() As Decimal
            Get
                Return pmaxlon
            End Get
            Set(ByVal Value As Decimal)
                ' This completes the four-way pattern: each bound is written only if it was set
                ' through its property or read from an attribute. A partly set box therefore
                ' serializes with just the bounds that were set.
                pmaxlon = Value
                pmaxlonSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' All four values start at 0 and all four flags start False, so a new instance writes a
        ''' bounds element with no attributes.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    '''<para>An email address. Broken into two parts (id and domain) to help prevent
    '''email harvesting.</para>
    '''</summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="emailType", [Namespace]:="http://www.topografix.com/GPX/1/1")>  _
    Public Class emailType

        ''' <summary>
        '''<para>id half of email address.</para>
        '''</summary>
        <System.Xml.Serialization.XmlAttributeAttribute(attributename:="id", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pid As String

        ''' <summary>
        '''<para>domain half of email address.</para>
        '''</summary>
        <System.Xml.Serialization.XmlAttributeAttribute(attributename:="domain", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pdomain As String

        ''' <summary>
        ''' The two halves are stored separately as the id and domain attributes. A value of Nothing
        ''' in either omits that attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property id() As String
            Get
                Return pid
            End Get
            Set(ByVal Value As String)
                pid = Value
            End Set
        End Property

        ''' <summary>
        ''' The domain half passes straight through to pdomain. No joining or validation happens in
        ''' this class.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property domain() As String
            Get
                Return pdomain
            End Get
            Set(ByVal Value As String)
                pdomain = Value
            End Set
        End Property

        ''' <summary>
        ''' Both parts start as Nothing, which is why the lazy email getter in personType produces
        ''' an email element with no attributes.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

End Namespace
