' Maps the XML elements that describe line, fill, dash and font styles onto classes that
' XmlSerializer can read and write. Each value lives in a public p-prefixed field that carries the
' XML mapping. A property of the same name without the prefix is marked XmlIgnore and only wraps
' that field, so the serializer sees each value once. Value-typed fields are paired with a flag
' named after the field plus Specified: the serializer writes the element only while the flag is
' True and sets it when the element is read, and the property setters raise it. Getters of nested
' objects create an empty object on first read. The fill, line and text classes at the end add
' XmlRoot so those elements can stand as the root of a document.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization

Namespace Cartography.XsdGpxStyle
    ''' <summary>
    ''' Describes how a line is stroked: colour, opacity, width, pattern, cap, dash array and
    ''' extensions, each written as a qualified child element in the style namespace.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", TypeName:="lineType"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class lineType
        Inherits Object
        ''' <summary>
        ''' Written as hexBinary, so each byte becomes two hex digits: {&amp;HFF, &amp;H80,
        ''' &amp;H00} is written as FF8000. Nothing checks the length, and a Nothing array leaves
        ''' the element out because IsNullable is False.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="hexBinary", ElementName:="color", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pcolor As Byte()
        ''' <summary>
        ''' A Decimal cannot be Nothing, so whether opacity appears depends on popacitySpecified
        ''' alone; a value left at 0 with the flag False is not written.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", ElementName:="opacity", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public popacity As Decimal

        ''' <summary>
        ''' XmlSerializer treats a public Boolean named after a member plus Specified as that
        ''' member's presence switch, and sets it to True when the element is read. Assigning
        ''' popacity directly leaves it False; the opacity property sets it.
        ''' </summary>
        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public popacitySpecified As Boolean

        ''' <summary>
        ''' Uses the same flag pattern as opacity; nothing here limits the range of the value.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", ElementName:="width", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pwidth As Decimal

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pwidthSpecified As Boolean

        ''' <summary>
        ''' A reference type needs no Specified flag, because the element is left out while the
        ''' string is Nothing.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", ElementName:="pattern", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public ppattern As String
        ''' <summary>
        ''' The value is written as the text of the linecap element and is governed by
        ''' plinecapSpecified in the same way as opacity.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="linecap", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public plinecap As linecapType

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public plinecapSpecified As Boolean

        ''' <summary>
        ''' Holds a nested dasharray element. It is written whenever the field is not Nothing, and
        ''' that includes after any read of the dasharray property.
        ''' </summary>
        <XmlElement(GetType(dasharrayType), IsNullable:=False, ElementName:="dasharray", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pdasharray As dasharrayType

        ''' <summary>
        ''' Holds foreign content inside an extensions element; extensionsType2 below keeps the
        ''' child elements.
        ''' </summary>
        <XmlElement(GetType(extensionsType2), IsNullable:=False, ElementName:="extensions", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType2

        ''' <summary>
        ''' Plain wrapper. XmlIgnore stops the serializer from emitting the colour a second time,
        ''' because it already maps pcolor.
        ''' </summary>
        <XmlIgnore()> _
        Public Property color() As Byte()
            Get
                Return Me.pcolor
            End Get
            Set(ByVal value As Byte())
                Me.pcolor = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property opacity() As Decimal
            Get
                Return Me.popacity
            End Get
            Set(ByVal value As Decimal)
                Me.popacity = value
                ' Raising the flag here is what makes a value set through the property reach the
                ' XML. The property never clears it, so to drop the element again a caller must
                ' set popacitySpecified to False.
                Me.popacitySpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property width() As Decimal
            Get
                Return Me.pwidth
            End Get
            Set(ByVal value As Decimal)
                Me.pwidth = value
                ' Example: width = 2.5 stores 2.5 in pwidth and sets pwidthSpecified, so a width
                ' element with text 2.5 is written.
                Me.pwidthSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property pattern() As String
            Get
                Return Me.ppattern
            End Get
            Set(ByVal value As String)
                Me.ppattern = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property linecap() As linecapType
            Get
                Return Me.plinecap
            End Get
            Set(ByVal value As linecapType)
                Me.plinecap = value
                ' Sets the flag the same way, so any cap assigned here, including the default one,
                ' is written out.
                Me.plinecapSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property dasharray() As dasharrayType
            Get
                ' Lazy creation lets callers reach into line.dasharray without a Nothing check.
                ' After the first read, though, pdasharray is no longer Nothing, so the serializer
                ' emits a dasharray element even if nothing was filled in.
                If (Me.pdasharray Is Nothing) Then
                    Me.pdasharray = New dasharrayType()
                End If
                Return Me.pdasharray
            End Get
            Set(ByVal value As dasharrayType)
                ' Assigning Nothing removes the element from the output until the getter is read
                ' again.
                Me.pdasharray = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property extensions() As extensionsType2
            Get
                ' Same lazy creation as dasharray: any read leaves an extensions element in the
                ' output, even if it is empty.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType2()
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As extensionsType2)
                Me.pextensions = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes a filled area using the same field, flag and property scheme as lineType, limited
    ''' to colour, opacity, pattern and extensions.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", TypeName:="fillType"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class fillType
        Inherits Object
        ''' <summary>
        ''' Uses the same hexBinary encoding as the line colour, with two hex digits written per
        ''' byte.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="hexBinary", ElementName:="color", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pcolor As Byte()
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", ElementName:="opacity", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public popacity As Decimal

        ''' <summary>
        ''' Decides whether the fill's opacity is written; it becomes True when the element is read
        ''' or when the opacity property is set.
        ''' </summary>
        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public popacitySpecified As Boolean

        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", ElementName:="pattern", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public ppattern As String
        <XmlElement(GetType(extensionsType2), IsNullable:=False, ElementName:="extensions", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType2

        <XmlIgnore()> _
        Public Property color() As Byte()
            Get
                Return Me.pcolor
            End Get
            Set(ByVal value As Byte())
                Me.pcolor = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property opacity() As Decimal
            Get
                Return Me.popacity
            End Get
            Set(ByVal value As Decimal)
                Me.popacity = value
                ' Without this flag a fill opacity set through the property would be silently
                ' dropped on write.
                Me.popacitySpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property pattern() As String
            Get
                Return Me.ppattern
            End Get
            Set(ByVal value As String)
                Me.ppattern = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property extensions() As extensionsType2
            Get
                ' Reading fill.extensions creates and keeps an empty container, so the output then
                ' contains an extensions element.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType2()
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As extensionsType2)
                Me.pextensions = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One dash segment. Unlike the other types, its two values are written as the attributes mark
    ''' and space on the element rather than as child elements.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", TypeName:="dashType"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class dashType
        Inherits Object
        ''' <summary>
        ''' As an attribute, mark appears as mark="..." only while pmarkSpecified is True.
        ''' </summary>
        <XmlAttribute(DataType:="decimal", AttributeName:="mark"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pmark As Decimal

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pmarkSpecified As Boolean

        <XmlAttribute(DataType:="decimal", AttributeName:="space"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pspace As Decimal

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pspaceSpecified As Boolean

        <XmlIgnore()> _
        Public Property mark() As Decimal
            Get
                Return Me.pmark
            End Get
            Set(ByVal value As Decimal)
                Me.pmark = value
                ' Setting mark alone leaves pspaceSpecified False, so mark = 3 gives an element
                ' with mark="3" and no space attribute.
                Me.pmarkSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property space() As Decimal
            Get
                Return Me.pspace
            End Get
            Set(ByVal value As Decimal)
                Me.pspace = value
                Me.pspaceSpecified = True
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries arbitrary child elements so that content from other namespaces survives a read
    ''' followed by a write.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", TypeName:="extensionsType2"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class extensionsType2
        Inherits Object
        ''' <summary>
        ''' XmlAnyElement collects into this array every child element that no other member maps,
        ''' and writes them back as they are.
        ''' </summary>
        <XmlAnyElement()> _
        Public Any As XmlElement()
    End Class

    ''' <summary>
    ''' Names a font, either as a generic family given by an attribute or as a specific face given
    ''' by a child element; either one can be left out.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", TypeName:="fontFamilyType"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class fontFamilyType
        Inherits Object
        ''' <summary>
        ''' Written as the generic attribute only while pgenericSpecified is True.
        ''' </summary>
        <XmlAttribute(AttributeName:="generic"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pgeneric As genericFontFamilyType

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pgenericSpecified As Boolean

        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", ElementName:="face", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pface As String

        <XmlIgnore()> _
        Public Property generic() As genericFontFamilyType
            Get
                Return Me.pgeneric
            End Get
            Set(ByVal value As genericFontFamilyType)
                Me.pgeneric = value
                ' Raising the flag here is what puts the generic attribute into the output.
                Me.pgenericSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property face() As String
            Get
                Return Me.pface
            End Get
            Set(ByVal value As String)
                Me.pface = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Text font settings: family, size, weight, style, text transform and extensions, each held as
    ''' an optional child element.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", TypeName:="fontType"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class fontType
        Inherits Object
        ''' <summary>
        ''' A nested element that is written whenever this field is not Nothing; the family getter
        ''' fills it in on first read.
        ''' </summary>
        <XmlElement(GetType(fontFamilyType), IsNullable:=False, ElementName:="family", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pfamily As fontFamilyType

        ''' <summary>
        ''' Font size follows the same Decimal and flag pattern as line width, and nothing here
        ''' limits its range.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", ElementName:="size", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public psize As Decimal

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public psizeSpecified As Boolean

        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="weight", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pweight As weightType

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pweightSpecified As Boolean

        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="style", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pstyle As styleType

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pstyleSpecified As Boolean

        ''' <summary>
        ''' The XML name text-transform contains a hyphen, which a VB identifier cannot hold, so the
        ''' field uses an underscore and ElementName supplies the real name.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="text-transform", IsNullable:=False, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public ptext_transform As textTransformType

        <XmlIgnore(), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public ptext_transformSpecified As Boolean

        <XmlElement(GetType(extensionsType2), IsNullable:=False, ElementName:="extensions", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType2

        <XmlIgnore()> _
        Public Property family() As fontFamilyType
            Get
                ' The first read stores an empty fontFamilyType, so font.family.face can be
                ' assigned at once; the family element is then written even if it is left empty.
                If (Me.pfamily Is Nothing) Then
                    Me.pfamily = New fontFamilyType()
                End If
                Return Me.pfamily
            End Get
            Set(ByVal value As fontFamilyType)
                Me.pfamily = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property size() As Decimal
            Get
                Return Me.psize
            End Get
            Set(ByVal value As Decimal)
                Me.psize = value
                ' Example: size = 12 sets psize to 12 and psizeSpecified to True, so a size
                ' element with text 12 is written.
                Me.psizeSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property weight() As weightType
            Get
                Return Me.pweight
            End Get
            Set(ByVal value As weightType)
                Me.pweight = value
                Me.pweightSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property style() As styleType
            Get
                Return Me.pstyle
            End Get
            Set(ByVal value As styleType)
                Me.pstyle = value
                Me.pstyleSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property text_transform() As textTransformType
            Get
                Return Me.ptext_transform
            End Get
            Set(ByVal value As textTransformType)
                Me.ptext_transform = value
                ' Raises the flag for the hyphenated element, so it is written under its XML name
                ' text-transform.
                Me.ptext_transformSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property extensions() As extensionsType2
            Get
                ' Same lazy creation as in the other types: a read leaves an empty extensions
                ' element in the output.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType2()
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As extensionsType2)
                Me.pextensions = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds only XmlRoot, so a fill can be serialized as the root element of its own document; all
    ''' of its members come from fillType.
    ''' </summary>
    <Serializable(), XmlRoot(ElementName:="fill", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", IsNullable:=False)> _
    Public Class fill
        Inherits fillType

    End Class

    ''' <summary>
    ''' Root form of lineType, so a line element can be serialized on its own; it adds no members.
    ''' </summary>
    <Serializable(), XmlRoot(ElementName:="line", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", IsNullable:=False)> _
    Public Class line
        Inherits lineType

    End Class

    ''' <summary>
    ''' Root form for the text element; like fill and line, it declares no members of its own.
    ''' </summary>
    <Serializable(), XmlRoot(ElementName:="text", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", IsNullable:=False)> _
    Public Class text
        Inherits textType

    End Class

End Namespace
