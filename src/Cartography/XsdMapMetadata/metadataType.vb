' Maps the metadata and geo-referencing parts of the map schema onto classes that XmlSerializer
' reads and writes. Each XML element binds to a public p-prefixed field, while the matching public
' property carries XmlIgnore, so the serializer sees each value once and other code goes through
' the property. Getters for object and collection members create an empty instance on first read,
' so those getters never return Nothing. The new instance stays in the field, though, and is
' written on the next serialization. The time element follows the Specified pattern: it is written
' only while ptimeSpecified is True, which the time setters turn on.
Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Cartography.XsdMapMetadata
    ''' <summary>
    ''' Carries three repeated element lists. Each collection field uses XmlElement rather than
    ''' XmlArray, so its items appear as sibling grefpnt, forCoeff and invCoeff elements with no
    ''' wrapper, written in field order.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="grefType", [Namespace]:="http://www.mapformats.example/xsd/map/1/1")> _
    Public Class grefType
        ''' <summary>
        ''' The type argument tells the serializer which item type fills the ArrayList-style
        ''' collection. A null field writes no grefpnt elements at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("grefpnt", GetType(grefpntType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pgrefpntCollection As grefpntTypeCollection
        ''' <summary>
        ''' Each forCoeff element's text is read as an xs:double and added to this collection. Text
        ''' that does not parse as a double makes deserialization throw.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("forCoeff", GetType(Double), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            DataType:="double", IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pforCoeffCollection As forCoeffCollection
        ''' <summary>
        ''' Same binding as the forCoeff list, for invCoeff elements. Nothing here ties the two
        ''' lists together, so their lengths can differ.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("invCoeff", GetType(Double), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            DataType:="double", IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pinvCoeffCollection As invCoeffCollection

        ''' <summary>
        ''' Creates the collection on first read so callers can Add without a null check. Assigning
        ''' Nothing clears it, and the next read supplies a fresh empty one.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property grefpntCollection() As grefpntTypeCollection
            Get
                Dim result As grefpntTypeCollection

                ' The new collection is stored in the field, not just returned, so items the
                ' caller adds reach the serializer.
                If (Me.pgrefpntCollection Is Nothing) Then
                    Me.pgrefpntCollection = New grefpntTypeCollection()
                End If

                result = Me.pgrefpntCollection

                Return result
            End Get
            Set(ByVal value As grefpntTypeCollection)
                Me.pgrefpntCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Lazy creation as for grefpntCollection. A list that was only read but never filled still
        ''' writes no forCoeff elements, because it has no items.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property forCoeffCollection() As forCoeffCollection
            Get
                Dim result As forCoeffCollection

                If (Me.pforCoeffCollection Is Nothing) Then
                    Me.pforCoeffCollection = New forCoeffCollection()
                End If

                result = Me.pforCoeffCollection

                Return result
            End Get
            Set(ByVal value As forCoeffCollection)
                Me.pforCoeffCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy pattern for the invCoeff list; a collection assigned through the setter
        ''' replaces the old one outright rather than merging with it.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property invCoeffCollection() As invCoeffCollection
            Get
                Dim result As invCoeffCollection

                If (Me.pinvCoeffCollection Is Nothing) Then
                    Me.pinvCoeffCollection = New invCoeffCollection()
                End If

                result = Me.pinvCoeffCollection

                Return result
            End Get
            Set(ByVal value As invCoeffCollection)
                Me.pinvCoeffCollection = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes a map document: text fields and optional child objects, each written only when
    ''' non-null, plus a time stamp guarded by ptimeSpecified.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="metadataType", [Namespace]:="http://www.mapformats.example/xsd/map/1/1")> _
    Public Class metadataType
        ''' <summary>
        ''' With IsNullable False, a null string leaves the name element out entirely, while an
        ''' empty string still produces an empty name element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("name", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pname As String
        <System.Xml.Serialization.XmlElement("desc", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pdesc As String
        ''' <summary>
        ''' The author property substitutes a new personType when this field is Nothing, so reading
        ''' it has the side effect of filling the field.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("author", GetType(personType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pauthor As personType
        <System.Xml.Serialization.XmlElement("copyright", GetType(copyrightType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcopyright As copyrightType
        ''' <summary>
        ''' One link element per item, repeated directly inside metadata with no wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("link", GetType(linkType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plinkCollection As linkTypeCollection
        ''' <summary>
        ''' Starts as the construction time, not a value from any document. When deserialization
        ''' finds no time element, the value stays that way, so check ptimeSpecified before relying
        ''' on it.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("time", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptime As Date = Date.Now
        ''' <summary>
        ''' XmlSerializer pairs a Boolean named after a member plus Specified with that member and
        ''' writes the member only while the flag is True. The flag is False by default, so time is
        ''' omitted until it is set through time or timeUtc, or until a time element is
        ''' deserialized.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptimeSpecified As Boolean
        ''' <summary>
        ''' Keywords are kept as one string; no splitting or joining of separate words happens here.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("keywords", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pkeywords As String
        ''' <summary>
        ''' Left null unless assigned or read through bounds; a null value writes no bounds element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("bounds", GetType(boundsType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pbounds As boundsType
        ''' <summary>
        ''' Holds any foreign elements found under extensions; see extensionsType for how they pass
        ''' through untouched.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("extensions", GetType(extensionsType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property name() As String
            Get
                Dim result As String

                result = Me.pname

                Return result
            End Get
            Set(ByVal value As String)
                Me.pname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property desc() As String
            Get
                Dim result As String

                result = Me.pdesc

                Return result
            End Get
            Set(ByVal value As String)
                Me.pdesc = value
            End Set
        End Property

        ''' <summary>
        ''' Reading author on an object loaded without one leaves an empty personType behind, which
        ''' a later save writes as an empty author element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property author() As personType
            Get
                Dim result As personType

                If (Me.pauthor Is Nothing) Then
                    Me.pauthor = New personType()
                End If

                result = Me.pauthor

                Return result
            End Get
            Set(ByVal value As personType)
                Me.pauthor = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property copyright() As copyrightType
            Get
                Dim result As copyrightType

                If (Me.pcopyright Is Nothing) Then
                    Me.pcopyright = New copyrightType()
                End If

                result = Me.pcopyright

                Return result
            End Get
            Set(ByVal value As copyrightType)
                Me.pcopyright = value
            End Set
        End Property

        ''' <summary>
        ''' Lazy creation lets callers append links straight away, e.g. linkCollection.Add() returns
        ''' a new linkType already stored in the list.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property linkCollection() As linkTypeCollection
            Get
                Dim result As linkTypeCollection

                If (Me.plinkCollection Is Nothing) Then
                    Me.plinkCollection = New linkTypeCollection()
                End If

                result = Me.plinkCollection

                Return result
            End Get
            Set(ByVal value As linkTypeCollection)
                Me.plinkCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Setting any value, even the one already held, marks time as present so it is serialized.
        ''' Assigning ptime directly does not touch the flag.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property time() As Date
            Get
                Dim result As Date

                result = Me.ptime

                Return result
            End Get
            Set(ByVal value As Date)
                Me.ptime = value
                Me.ptimeSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Exposes the same stored value converted to UTC. ToUniversalTime treats a ptime of
        ''' Unspecified kind as local. For example, at UTC+2, setting timeUtc to 10:00 UTC stores
        ''' 12:00 local, and reading timeUtc returns 10:00 UTC.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property timeUtc() As Date
            Get
                Return Me.ptime.ToUniversalTime()
            End Get
            Set(ByVal value As Date)
                ' ToLocalTime treats an input of Unspecified kind as UTC and leaves a Local input
                ' unchanged, so pass a value whose kind matches what it means.
                Me.ptime = value.ToLocalTime()
                Me.ptimeSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property keywords() As String
            Get
                Dim result As String

                result = Me.pkeywords

                Return result
            End Get
            Set(ByVal value As String)
                Me.pkeywords = value
            End Set
        End Property

        ''' <summary>
        ''' Creates an empty boundsType on first read; after that, the metadata is written with a
        ''' bounds element even if nothing in it was filled in.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property bounds() As boundsType
            Get
                Dim result As boundsType

                If (Me.pbounds Is Nothing) Then
                    Me.pbounds = New boundsType()
                End If

                result = Me.pbounds

                Return result
            End Get
            Set(ByVal value As boundsType)
                Me.pbounds = value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy pattern; assign Nothing to drop the extensions element from the next
        ''' serialization.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType
            Get
                Dim result As extensionsType

                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType()
                End If

                result = Me.pextensions

                Return result
            End Get
            Set(ByVal value As extensionsType)
                Me.pextensions = value
            End Set
        End Property
    End Class

End Namespace
