Option Strict Off
Option Explicit On

Imports System.Xml.Serialization


Namespace Cartography.XsdGpx
    ''' <summary>
    ''' Maps the link type: an href attribute plus optional text and type child elements.
    ''' EditorBrowsable Advanced on the class and fields can hide them from code completion, which
    ''' steers callers to the properties.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="linkType", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class linkType

        ''' <summary>
        ''' The field is named phref, but the attribute argument fixes the XML name as href, so
        ''' renaming the field does not change the output. DataType anyURI does not check the
        ''' string's contents.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("href", DataType:="anyURI"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public phref As String

        ''' <summary>
        ''' IsNullable False means a Nothing value produces no text element at all, rather than an
        ''' element marked nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptext As String

        <System.Xml.Serialization.XmlElementAttribute("type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptype As String

        ''' <summary>
        ''' Pass-through property with no validation. XmlIgnore keeps the serializer from writing
        ''' href a second time under the property's name.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property href() As String
            Get
                Return Me.phref
            End Get
            Set(ByVal Value As String)
                Me.phref = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property [text]() As String
            Get
                Return Me.ptext
            End Get
            Set(ByVal Value As String)
                Me.ptext = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property type() As String
            Get
                Return Me.ptype
            End Get
            Set(ByVal Value As String)
                Me.ptype = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds the extensions block of a route: a style line, a style text and a route options
    ''' element, each in its own XML namespace. A field left as Nothing is not written.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsRteType", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class extensionsRteType

        ''' <summary>
        ''' The namespace given here, not the GPX one, qualifies the line element. On reading, a
        ''' line element in any other namespace does not bind to this field.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("line", GetType(Global.Cartography.XsdGpxStyle.line), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pline As Global.Cartography.XsdGpxStyle.line

        <System.Xml.Serialization.XmlElementAttribute("text", GetType(Global.Cartography.XsdGpxStyle.text), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptext As Global.Cartography.XsdGpxStyle.text

        ''' <summary>
        ''' Route options come from a third namespace, so a reader must declare that namespace for
        ''' this element to bind.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("rteoptions", GetType(Global.Cartography.XsdGpxBelrifen.rteoptions), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public prteoptions As Global.Cartography.XsdGpxBelrifen.rteoptions

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property line() As Global.Cartography.XsdGpxStyle.line
            Get
                ' Lazy creation: reading line on an empty instance stores a new default line
                ' object. From then on the field is non-Nothing, so serialization writes a line
                ' element even if the caller only looked at it. Compare the field with Nothing to
                ' test for presence without this side effect.
                If (Me.pline Is Nothing) Then
                    Me.pline = New Global.Cartography.XsdGpxStyle.line
                End If
                Return Me.pline
            End Get
            Set(ByVal Value As Global.Cartography.XsdGpxStyle.line)
                Me.pline = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property [text]() As Global.Cartography.XsdGpxStyle.text
            Get
                If (Me.ptext Is Nothing) Then
                    Me.ptext = New Global.Cartography.XsdGpxStyle.text
                End If
                Return Me.ptext
            End Get
            Set(ByVal Value As Global.Cartography.XsdGpxStyle.text)
                Me.ptext = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property rteoptions() As Global.Cartography.XsdGpxBelrifen.rteoptions
            Get
                If (Me.prteoptions Is Nothing) Then
                    Me.prteoptions = New Global.Cartography.XsdGpxBelrifen.rteoptions
                End If
                Return Me.prteoptions
            End Get
            Set(ByVal Value As Global.Cartography.XsdGpxBelrifen.rteoptions)
                Me.prteoptions = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="copyrightType", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class copyrightType

        <System.Xml.Serialization.XmlAttributeAttribute("author", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pauthor As String

        ''' <summary>
        ''' gYear is kept as a String, so a value such as 2000 or any other text is written exactly
        ''' as given. Nothing omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("year", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pyear As String

        <System.Xml.Serialization.XmlElementAttribute("license", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plicense As String

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property author() As String
            Get
                Return Me.pauthor
            End Get
            Set(ByVal Value As String)
                Me.pauthor = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property year() As String
            Get
                Return Me.pyear
            End Get
            Set(ByVal Value As String)
                Me.pyear = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property license() As String
            Get
                Return Me.plicense
            End Get
            Set(ByVal Value As String)
                Me.plicense = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A timed, located point. Each value field has a Specified companion because value types
    ''' cannot be Nothing, so without the flag the serializer could not tell unset from zero.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ptType", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ptType

        ''' <summary>
        ''' The serializer links plat with platSpecified by name (field name plus Specified). If the
        ''' flag is False, lat is left out on write even though plat holds 0. On read, the
        ''' serializer sets the flag True when the attribute is present.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("lat", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plat As Decimal

        ''' <summary>
        ''' The flag only reflects a property set or a deserialized attribute. Assigning plat
        ''' directly leaves it False, so the value is silently not written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public platSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute("lon", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plon As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plonSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("ele", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pele As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public peleSpecified As Boolean

        ''' <summary>
        ''' Stored as a Date and written in xs:dateTime form. Whether a zone offset or Z appears
        ''' depends on the Kind of the stored value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptime As Date

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptimeSpecified As Boolean

        ''' <summary>
        ''' Getter returns plat even when unset, so an unset latitude reads as 0. Check
        ''' platSpecified to tell the two apart.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property lat() As Decimal
            Get
                Return Me.plat
            End Get
            Set(ByVal Value As Decimal)
                Me.plat = Value
                ' Setting the flag is what makes the new value appear in the output. Any value,
                ' including 0, counts as specified.
                Me.platSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property lon() As Decimal
            Get
                Return Me.plon
            End Get
            Set(ByVal Value As Decimal)
                Me.plon = Value
                Me.plonSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ele() As Decimal
            Get
                Return Me.pele
            End Get
            Set(ByVal Value As Decimal)
                Me.pele = Value
                Me.peleSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property time() As Date
            Get
                Return Me.ptime
            End Get
            Set(ByVal Value As Date)
                Me.ptime = Value
                Me.ptimeSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Converts on the way in and out while the field always holds local time. Example: at
        ''' UTC+2, setting a Utc value of 12:00 stores 14:00 local, and this getter returns 12:00
        ''' again. The ordinary time setter does not convert.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property timeUtc() As Date
            Get
                ' Per .NET rules, a Date with Unspecified Kind is treated as local here, so a
                ' point whose time was set that way is shifted by the local offset.
                Return Me.ptime.ToUniversalTime
            End Get
            Set(ByVal Value As Date)
                ' ToLocalTime treats an Unspecified Kind as UTC. A value built without a Kind is
                ' therefore assumed to be UTC and shifted to local time.
                Me.ptime = Value.ToLocalTime
                Me.ptimeSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Starts ptime at the current local time but leaves ptimeSpecified False. A fresh point
        ''' therefore writes no time element until time or timeUtc is assigned, or a deserialized
        ''' time replaces it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.ptime = System.DateTime.Now
        End Sub
    End Class

    ''' <summary>
    ''' Catch-all extensions block. Every child element is kept as raw XmlElement nodes and is
    ''' neither checked nor interpreted.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsType2", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class extensionsType2

        ''' <summary>
        ''' XmlAnyElement without a name collects all child elements that bind to no other member.
        ''' Here that is every child, and they are written back in the same order.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyElementAttribute()> _
        Public [Any]() As System.Xml.XmlElement

    End Class

    ''' <summary>
    ''' A sequence of pt elements, exposed as an enumerable, indexable list that delegates every
    ''' operation to one ptTypeCollection.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ptsegType", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ptsegType

        ''' <summary>
        ''' XmlElement on a collection field writes each item as a sibling pt element directly under
        ''' the segment, with no wrapper element. An empty or Nothing collection therefore writes no
        ''' pt elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("pt", GetType(ptType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pptCollection As ptTypeCollection

        ''' <summary>
        ''' DispId -4 marks this as the COM enumerator member, so For Each from COM clients walks
        ''' the points. Like every member here, it goes through ptCollection and so creates the
        ''' collection if needed.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(-4)> _
        Public Function GetEnumerator() As System.Collections.IEnumerator
            Return Me.ptCollection.GetEnumerator
        End Function

        ''' <summary>
        ''' Returns whatever the collection's Add returns, which lets callers chain on the added
        ''' point.
        ''' </summary>
        Public Function Add(ByVal obj As ptType) As ptType
            Return Me.ptCollection.Add(obj)
        End Function

        ''' <summary>
        ''' Default property, so seg(i) indexes the points directly.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Default Public ReadOnly Property Item(ByVal index As Integer) As ptType
            Get
                Return Me.ptCollection(index)
            End Get
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.ptCollection.Count
            End Get
        End Property

        Public Sub Clear()
            Me.ptCollection.Clear()
        End Sub

        ''' <summary>
        ''' Reads the point first and then removes it by reference, so the removed object can be
        ''' returned to the caller.
        ''' </summary>
        Public Function Remove(ByVal index As Integer) As ptType
            Dim obj As ptType
            obj = Me.ptCollection(index)
            Me.ptCollection.Remove(obj)
            Return obj
        End Function

        ''' <summary>
        ''' CType throws InvalidCastException for an argument of another type before the collection
        ''' is touched.
        ''' </summary>
        Public Sub Remove(ByVal obj As Object)
            Me.ptCollection.Remove(CType(obj, ptType))
        End Sub

        ''' <summary>
        ''' Sole access path for every list operation above. A Nothing field is replaced by an empty
        ''' collection on first use. Setting Nothing is allowed, and the next access then creates a
        ''' new empty collection.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ptCollection() As ptTypeCollection
            Get
                If (Me.pptCollection Is Nothing) Then
                    Me.pptCollection = New ptTypeCollection
                End If
                Return Me.pptCollection
            End Get
            Set(ByVal Value As ptTypeCollection)
                Me.pptCollection = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Track counterpart of extensionsRteType: the same style line and text, plus track options in
    ''' place of route options.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsTrkType", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class extensionsTrkType

        <System.Xml.Serialization.XmlElementAttribute("line", GetType(Global.Cartography.XsdGpxStyle.line), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pline As Global.Cartography.XsdGpxStyle.line

        <System.Xml.Serialization.XmlElementAttribute("text", GetType(Global.Cartography.XsdGpxStyle.text), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptext As Global.Cartography.XsdGpxStyle.text

        ''' <summary>
        ''' Track options share the route options namespace but use the trkoptions element name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("trkoptions", GetType(Global.Cartography.XsdGpxBelrifen.trkoptions), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptrkoptions As Global.Cartography.XsdGpxBelrifen.trkoptions

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property line() As Global.Cartography.XsdGpxStyle.line
            Get
                If (Me.pline Is Nothing) Then
                    Me.pline = New Global.Cartography.XsdGpxStyle.line
                End If
                Return Me.pline
            End Get
            Set(ByVal Value As Global.Cartography.XsdGpxStyle.line)
                Me.pline = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property [text]() As Global.Cartography.XsdGpxStyle.text
            Get
                If (Me.ptext Is Nothing) Then
                    Me.ptext = New Global.Cartography.XsdGpxStyle.text
                End If
                Return Me.ptext
            End Get
            Set(ByVal Value As Global.Cartography.XsdGpxStyle.text)
                Me.ptext = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property trkoptions() As Global.Cartography.XsdGpxBelrifen.trkoptions
            Get
                ' As with the other lazy getters, reading trkoptions stores a new object, which is
                ' then serialized even if left at its defaults.
                If (Me.ptrkoptions Is Nothing) Then
                    Me.ptrkoptions = New Global.Cartography.XsdGpxBelrifen.trkoptions
                End If
                Return Me.ptrkoptions
            End Get
            Set(ByVal Value As Global.Cartography.XsdGpxBelrifen.trkoptions)
                Me.ptrkoptions = Value
            End Set
        End Property
    End Class

End Namespace
