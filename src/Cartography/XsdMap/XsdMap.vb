' Declares the XML namespace used by map documents, typed list classes for their repeated items,
' and vboundsType, which stores the limits of a rectangle. Every list derives from ArrayList and
' shadows Add, Insert, Remove and the default Item property with versions typed to one element
' type. This gives callers compile-time checks and gives XmlSerializer a typed Add and
' Item(Integer) from which to learn the element type. Because Shadows hides the base members
' rather than overriding them, the checks apply only through a reference of the collection's own
' type. vboundsType uses the same field, Specified flag and wrapper property scheme as the style
' types.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization

Namespace Cartography.XsdMap
    ''' <summary>
    ''' Members of a public Module are visible across the namespace without qualification, which is
    ''' why the XmlType attributes below can name SchemaVersion directly.
    ''' </summary>
    Public Module Declarations
        ''' <summary>Schema version</summary>
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/map/1/1"
    End Module

    ''' <summary>
    ''' A list of iconType items. The methods that follow are the pattern repeated by every
    ''' collection in this namespace.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class iconTypeCollection
        Inherits ArrayList
        ''' <summary>
        ''' Appends obj and returns the same instance, so the caller can keep working with it.
        ''' Nothing is accepted and stored like any other item.
        ''' </summary>
        Public Shadows Function Add(ByVal obj As iconType) As iconType
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Creates a default iconType, appends it and returns it, so an empty item can be added
        ''' first and filled in through the returned reference.
        ''' </summary>
        Public Shadows Function Add() As iconType
            Return Add(New iconType())
        End Function
        ''' <summary>
        ''' Valid indexes run from 0 to Count, and inserting at Count appends. Any index outside
        ''' that range makes ArrayList throw ArgumentOutOfRangeException.
        ''' </summary>
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As iconType)
            MyBase.Insert(index, obj)
        End Sub
        ''' <summary>
        ''' ArrayList.Remove takes out only the first element that equals obj by Equals, and does
        ''' nothing when there is no match.
        ''' </summary>
        Public Shadows Sub Remove(ByVal obj As iconType)
            MyBase.Remove(obj)
        End Sub
        ''' <summary>
        ''' The getter casts the stored object back to iconType. An item of another type stored
        ''' through an ArrayList or IList reference therefore makes it throw InvalidCastException,
        ''' and an index outside 0 to Count-1 throws ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As iconType
            Get
                Return CType(MyBase.Item(index), iconType)
            End Get
            Set(ByVal value As iconType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of grefpntType items with the same members and behaviour as iconTypeCollection.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class grefpntTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As grefpntType) As grefpntType
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Each call appends a new, distinct object, so two calls raise Count by two, with items
        ''' that are not shared.
        ''' </summary>
        Public Shadows Function Add() As grefpntType
            Return Add(New grefpntType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As grefpntType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As grefpntType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As grefpntType
            Get
                Return CType(MyBase.Item(index), grefpntType)
            End Get
            Set(ByVal value As grefpntType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds Double values. ArrayList stores them as boxed objects, so each Add allocates a box and
    ''' each Item read unboxes it.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class invCoeffCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As Double) As Double
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' New Double is 0.0, so this appends a zero and returns the value, not a reference to the
        ''' stored item; changing the returned number does not change the list.
        ''' </summary>
        Public Shadows Function Add() As Double
            Return Add(New Double)
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As Double)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As Double)
            ' Boxed doubles compare by value: with {1.5, 2.0, 1.5}, Remove(1.5) leaves {2.0, 1.5}.
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As Double
            Get
                ' Returns a copy of the value, so changing an entry takes an assignment through
                ' Item(index) = newValue.
                Return CType(MyBase.Item(index), Double)
            End Get
            Set(ByVal value As Double)
                ' The setter boxes the new value and replaces the old entry in place, which leaves
                ' Count unchanged.
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of partType items. AddRange, inherited from ArrayList, stays untyped and accepts
    ''' elements of any type.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class partTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As partType) As partType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As partType
            Return Add(New partType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As partType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As partType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As partType
            Get
                Return CType(MyBase.Item(index), partType)
            End Get
            Set(ByVal value As partType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of linkType items. Clear, Count, IndexOf and the other ArrayList members stay
    ''' available unchanged.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class linkTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As linkType) As linkType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As linkType
            Return Add(New linkType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As linkType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As linkType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As linkType
            Get
                Return CType(MyBase.Item(index), linkType)
            End Get
            Set(ByVal value As linkType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of pntType items. A For Each over it uses the ArrayList enumerator, so each
    ''' element arrives as Object and is cast to the loop variable's type.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class pntTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As pntType) As pntType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As pntType
            Return Add(New pntType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As pntType)
            MyBase.Insert(index, obj)
        End Sub
        ''' <summary>
        ''' Removing an object that is not in the list leaves it unchanged and raises no error.
        ''' </summary>
        Public Shadows Sub Remove(ByVal obj As pntType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As pntType
            Get
                Return CType(MyBase.Item(index), pntType)
            End Get
            Set(ByVal value As pntType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of themeType items. Sort from ArrayList needs the items to implement IComparable
    ''' or needs a comparer, because this class supplies neither.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class themeTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As themeType) As themeType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As themeType
            Return Add(New themeType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As themeType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As themeType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As themeType
            Get
                Return CType(MyBase.Item(index), themeType)
            End Get
            Set(ByVal value As themeType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of multiPointType items. Like ArrayList, it offers no thread safety, so
    ''' concurrent writers must synchronize themselves.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class multiPointTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As multiPointType) As multiPointType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As multiPointType
            Return Add(New multiPointType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As multiPointType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As multiPointType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As multiPointType
            Get
                Return CType(MyBase.Item(index), multiPointType)
            End Get
            Set(ByVal value As multiPointType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of polygonType items. Duplicates are allowed, so the same instance can be added
    ''' twice, and Remove then takes out only its first occurrence.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class polygonTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As polygonType) As polygonType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As polygonType
            Return Add(New polygonType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As polygonType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As polygonType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As polygonType
            Get
                Return CType(MyBase.Item(index), polygonType)
            End Get
            Set(ByVal value As polygonType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of commentType items with the same Add, Insert, Remove and Item members as the
    ''' other lists.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class commentTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As commentType) As commentType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As commentType
            Return Add(New commentType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As commentType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As commentType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As commentType
            Get
                Return CType(MyBase.Item(index), commentType)
            End Get
            Set(ByVal value As commentType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of polyLineType items. Insert shifts the items at and after the index up by one.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class polyLineTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As polyLineType) As polyLineType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As polyLineType
            Return Add(New polyLineType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As polyLineType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As polyLineType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As polyLineType
            Get
                Return CType(MyBase.Item(index), polyLineType)
            End Get
            Set(ByVal value As polyLineType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same behaviour as invCoeffCollection for a second sequence of Double values: Add() appends
    ''' 0.0 and Remove matches by value.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class forCoeffCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As Double) As Double
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As Double
            Return Add(New Double)
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As Double)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As Double)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As Double
            Get
                Return CType(MyBase.Item(index), Double)
            End Get
            Set(ByVal value As Double)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of pointType items. The parameterless Add creates each new pointType with its
    ''' default constructor.
    ''' </summary>
    <Serializable(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class pointTypeCollection
        Inherits ArrayList
        Public Shadows Function Add(ByVal obj As pointType) As pointType
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Function Add() As pointType
            Return Add(New pointType())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As pointType)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As pointType)
            MyBase.Remove(obj)
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As pointType
            Get
                Return CType(MyBase.Item(index), pointType)
            End Get
            Set(ByVal value As pointType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Stores a bounding box as four decimal attributes, minx, miny, maxx and maxy. Each attribute
    ''' is written only while its Specified flag is True, so a box with only minx set writes only
    ''' minx.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:=SchemaVersion, TypeName:="vboundsType"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class vboundsType
        Inherits Object
        ''' <summary>
        ''' Written as the minx attribute while pminxSpecified is True; on read, the serializer
        ''' fills the field and sets the flag.
        ''' </summary>
        <XmlAttribute(DataType:="decimal", AttributeName:="minx"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pminx As Decimal

        ''' <summary>
        ''' Follows the member-name-plus-Specified convention, so it decides whether minx is
        ''' written.
        ''' </summary>
        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pminxSpecified As Boolean

        <XmlAttribute(DataType:="decimal", AttributeName:="miny"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pminy As Decimal

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pminySpecified As Boolean

        <XmlAttribute(DataType:="decimal", AttributeName:="maxx"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pmaxx As Decimal

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pmaxxSpecified As Boolean

        <XmlAttribute(DataType:="decimal", AttributeName:="maxy"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pmaxy As Decimal

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pmaxySpecified As Boolean

        <XmlIgnore()> _
        Public Property minx() As Decimal
            Get
                Return Me.pminx
            End Get
            Set(ByVal value As Decimal)
                Me.pminx = value
                ' Only the property raises the flag. Each setter acts alone, so nothing compares
                ' minx with maxx or requires all four values to be present.
                Me.pminxSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property miny() As Decimal
            Get
                Return Me.pminy
            End Get
            Set(ByVal value As Decimal)
                Me.pminy = value
                ' Assigning pminy directly rather than through miny leaves this flag False, and
                ' the attribute is then not written.
                Me.pminySpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property maxx() As Decimal
            Get
                Return Me.pmaxx
            End Get
            Set(ByVal value As Decimal)
                Me.pmaxx = value
                ' Example: maxx = 10.5 stores 10.5 and sets pmaxxSpecified, so the element gains
                ' maxx="10.5".
                Me.pmaxxSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property maxy() As Decimal
            Get
                Return Me.pmaxy
            End Get
            Set(ByVal value As Decimal)
                Me.pmaxy = value
                ' Once raised, the flag stays True; a caller must clear pmaxySpecified to leave
                ' maxy out again.
                Me.pmaxySpecified = True
            End Set
        End Property
    End Class
End Namespace
