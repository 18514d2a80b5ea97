' Maps part of the GPX style extension for XmlSerializer: a typed list of dash entries, text
' styling, and a dash-array wrapper. dashTypeCollection narrows an ArrayList to dashType items.
' dasharrayType owns one such collection, creates it on first use, and forwards enumeration,
' adding, indexing, counting, clearing and removal to it. The serializer sees only its field
' pdashCollection, written as repeated dash elements. textType follows the
' field-plus-XmlIgnore-property pattern, with Specified flags on its value-typed optional elements
' so that unset values stay out of the XML.
Imports System.Xml.Serialization

Namespace Cartography.XsdGpxStyle
    Public Module Declarations
        ''' <summary>
        ''' This holds the same namespace string that the attributes below repeat literally.
        ''' Changing one does not change the others.
        ''' </summary>
        Public Const SchemaVersion As String = "http://www.topografix.com/GPX/gpx_style/0/2"
    End Module

    ''' <summary>
    ''' Overloads hides the ArrayList members only by signature, so the untyped Object versions stay
    ''' callable and can store items that are not dashType.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class dashTypeCollection
        Inherits System.Collections.ArrayList

        ''' <summary>
        ''' Returning the argument lets a caller add and keep a reference in one expression.
        ''' </summary>
        Public Overloads Function Add(ByVal obj As dashType) As dashType
            MyBase.Add(obj)
            Return obj
        End Function


        ''' <summary>
        ''' This creates a default dashType, appends it and returns it, so the caller fills it in
        ''' after it is already in the list.
        ''' </summary>
        Public Overloads Function Add() As dashType
            Return Add(New dashType)
        End Function


        ''' <summary>
        ''' ArrayList throws ArgumentOutOfRangeException for an index below 0 or above Count. An
        ''' index equal to Count appends.
        ''' </summary>
        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As dashType)
            MyBase.Insert(index, obj)
        End Sub


        Public Overloads Sub Remove(ByVal obj As dashType)
            ' Only the first item equal to obj is removed. If obj is not in the list, nothing
            ' happens.
            MyBase.Remove(obj)
        End Sub


        Public Overloads Default Property Item(ByVal index As Integer) As dashType
            Get
                ' The cast assumes every stored item is a dashType. Anything else throws
                ' InvalidCastException here.
                Return CType(MyBase.Item(index), dashType)
            End Get
            Set(ByVal value As dashType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="textType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Class textType
        Inherits Object

        ''' <summary>
        ''' hexBinary writes each byte as two hexadecimal digits, so a three-byte color becomes six
        ''' digits.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("color", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", _
                                                      DataType:="hexBinary", _
                                                      IsNullable:=False)> _
        Public pcolor() As Byte

        ''' <summary>
        ''' Decimal keeps the value exact, so 0.5 reads in and writes back as 0.5 without binary
        ''' rounding.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("opacity", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", _
                                                      DataType:="decimal", _
                                                      IsNullable:=False)> _
        Public popacity As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public popacitySpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(fontType), _
                                                      ElementName:="font", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", _
                                                      IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pfont As fontType

        ''' <summary>
        ''' alignType is a value type and always holds some value. palignSpecified alone decides
        ''' whether an align element is written.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("align", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", _
                                                      IsNullable:=False)> _
        Public palign As alignType

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public palignSpecified As Boolean

        ''' <summary>
        ''' The hyphen in the XML name is not allowed in a VB identifier, hence the underscore. The
        ''' element name comes only from this attribute.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("vertical-align", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", _
                                                      IsNullable:=False)> _
        Public pvertical_align As vertical_alignType

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pvertical_alignSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(extensionsType2), _
                                                      ElementName:="extensions", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", _
                                                      IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType2


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property color() As Byte()
            Get
                ' The stored array itself is returned, so changing its bytes changes the color
                ' held here.
                Return Me.pcolor
            End Get
            Set(ByVal value As Byte())
                Me.pcolor = value
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property opacity() As Decimal
            Get
                Return Me.popacity
            End Get
            Set(ByVal value As Decimal)
                Me.popacity = value
                Me.popacitySpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property font() As fontType
            Get
                ' The first read creates a fontType. From then on a font element is written even
                ' if none of its members were set.
                If (Me.pfont Is Nothing) Then
                    Me.pfont = New fontType
                End If
                Return Me.pfont
            End Get
            Set(ByVal value As fontType)
                Me.pfont = value
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property align() As alignType
            Get
                Return Me.palign
            End Get
            Set(ByVal value As alignType)
                Me.palign = value
                Me.palignSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property vertical_align() As vertical_alignType
            Get
                Return Me.pvertical_align
            End Get
            Set(ByVal value As vertical_alignType)
                Me.pvertical_align = value
                Me.pvertical_alignSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType2
            Get
                ' Same lazy creation as font: after a read, an extensions element is written even
                ' if it stays empty.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType2
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As extensionsType2)
                Me.pextensions = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' This wraps the dash list so that code can treat a dash array like a collection while the XML
    ''' holds only repeated dash children.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="dasharrayType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Class dasharrayType
        Inherits Object

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(dashType), _
                                                      ElementName:="dash", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", _
                                                      IsNullable:=False)> _
        Public pdashCollection As dashTypeCollection

        ''' <summary>
        ''' DispId -4 is the COM id for an enumerator, so COM clients can enumerate the dashes. VB
        ''' For Each over a dasharrayType also binds to this method.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(-4)> _
        Public Function GetEnumerator() As System.Collections.IEnumerator
            Return CType(Me.dashCollection.GetEnumerator, System.Collections.IEnumerator)
        End Function


        Public Overloads Function Add(ByVal obj As dashType) As dashType
            Return Me.dashCollection.Add(obj)
        End Function


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Default Public ReadOnly Overloads Property Item(ByVal index As Integer) As dashType
            Get
                ' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException from the
                ' underlying ArrayList.
                Return Me.dashCollection.Item(index)
            End Get
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public ReadOnly Overloads Property Count() As Integer
            Get
                ' Reading Count on a fresh object creates the empty collection, which still
                ' serializes no dash elements.
                Return Me.dashCollection.Count
            End Get
        End Property


        Public Overloads Sub Clear()
            Me.dashCollection.Clear()
        End Sub


        ''' <summary>
        ''' obj is declared As Object, so the call below binds to Remove(Object) rather than
        ''' recursing into this overload. That overload removes the first equal item, not
        ''' necessarily the one at index: in a list a, b, a, Remove(2) returns a but deletes the
        ''' entry at index 0.
        ''' </summary>
        Public Overloads Function Remove(ByVal index As Integer) As dashType
            Dim obj As Object
            obj = Me.dashCollection.Item(index)
            Remove(obj)
            Return CType(obj, dashType)
        End Function


        Public Overloads Sub Remove(ByVal obj As Object)
            ' Nothing passes this cast. Any other non-dashType argument throws
            ' InvalidCastException before anything is removed.
            Me.dashCollection.Remove(CType(obj, dashType))
        End Sub


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property dashCollection() As dashTypeCollection
            Get
                ' Every forwarding member reaches the list through this getter, so none of them
                ' sees Nothing.
                If (Me.pdashCollection Is Nothing) Then
                    Me.pdashCollection = New dashTypeCollection
                End If
                Return Me.pdashCollection
            End Get
            Set(ByVal value As dashTypeCollection)
                Me.pdashCollection = value
            End Set
        End Property
    End Class

End Namespace
