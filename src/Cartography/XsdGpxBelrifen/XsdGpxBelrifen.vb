' Serializes display options that a GPX file can carry for routes, tracks and waypoints, under a
' separate namespace. The options cover shape and label visibility and selection state, plus
' position visibility for tracks and a bitmap name for waypoints. Each option is a public field
' mapped for XmlSerializer and fronted by an XmlIgnore property. Every Boolean field has a
' companion Specified flag that the serializer consults, so a value reaches the XML only after the
' property setter raised that flag or deserialization found the element. Each options type can
' carry an extensionsType with arbitrary unmapped XML, and three root classes let each options
' type be the top element of its own fragment.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Cartography.XsdGpxBelrifen

    Public Module Declarations
        ''' <summary>
        ''' This holds the same namespace string that the XmlType, XmlElement and XmlRoot attributes
        ''' below repeat literally. Those attributes do not refer to this constant, so changing the
        ''' namespace means editing each of them as well.
        ''' </summary>
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/gpx_belrifen/1/1"
    End Module

    ''' <summary>
    ''' All three Boolean options here are optional. An option is absent from the XML until it is
    ''' set, which is different from being False.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="rteoptionsType", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class rteoptionsType
        Inherits Object

        ''' <summary>
        ''' XmlSerializer writes this element only when pshapevisSpecified is True, matching the
        ''' flag by the field name plus the Specified suffix. If either field is renamed without the
        ''' other, that link breaks and the element is always written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("shapevis", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevis As Boolean

        ''' <summary>
        ''' The flag is False by default, so a fresh object writes no shapevis element even though
        ''' pshapevis holds False. On reading, the serializer sets the flag to True when the element
        ''' is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("labelvis", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvis As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("selected", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselected As Boolean

        ''' <summary>
        ''' Assigning pselected directly, instead of through the selected setter, leaves this flag
        ''' False and the value is dropped on output. Set the flag as well whenever the field is
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselectedSpecified As Boolean

        ''' <summary>
        ''' The extensions child is qualified in this options namespace, not the GPX namespace, so
        ''' it is distinct from the GPX extensions element of the enclosing route.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(extensionsType), _
                                                      ElementName:="extensions", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      IsNullable:=False)> _
        Public pextensions As extensionsType


        ''' <summary>
        ''' Reading never touches the flag. An option that was never set reads as False yet is
        ''' absent from the XML, and only pshapevisSpecified tells the two cases apart.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property shapevis() As Boolean
            Get
                Return Me.pshapevis
            End Get
            Set(ByVal value As Boolean)
                Me.pshapevis = value
                ' Raising the flag is what makes the assigned value appear in the output. The
                ' property offers no way to lower it again, so setting False still writes a
                ' shapevis element containing false.
                Me.pshapevisSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property labelvis() As Boolean
            Get
                Return Me.plabelvis
            End Get
            Set(ByVal value As Boolean)
                Me.plabelvis = value
                Me.plabelvisSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                Me.pselectedSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType
            Get
                ' This lazy creation has a side effect: once read, a non-Nothing extensions object
                ' exists and is serialized as an empty extensions element even if nothing is
                ' added.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As extensionsType)
                Me.pextensions = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' This is a catch-all container. It has no named members, so on reading every child element of
    ''' extensions lands in Any, and on writing those elements are emitted back. Content from
    ''' foreign namespaces survives a round trip.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsType", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class extensionsType
        Inherits Object

        ''' <summary>
        ''' Nothing or an empty array writes no children. The array does not grow by itself, so
        ''' adding an element means building a larger array, for example with ReDim Preserve.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyElementAttribute()> _
        Public Any() As XmlElement
    End Class

    ''' <summary>
    ''' This follows the rteoptionsType pattern, adding a positionvis option with its own Specified
    ''' flag.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="trkoptionsType", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public Class trkoptionsType
        Inherits Object

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("shapevis", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False)> _
        Public pshapevis As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("labelvis", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvis As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvisSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("positionvis", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False)> _
        Public ppositionvis As Boolean

        ''' <summary>
        ''' positionvis is raised by its setter like the other flags. On reading, the serializer
        ''' raises it when a positionvis element is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ppositionvisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("selected", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselected As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselectedSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(extensionsType), _
                                                      ElementName:="extensions", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      IsNullable:=False)> _
        Public pextensions As extensionsType


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property shapevis() As Boolean
            Get
                Return Me.pshapevis
            End Get
            Set(ByVal value As Boolean)
                Me.pshapevis = value
                Me.pshapevisSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property labelvis() As Boolean
            Get
                Return Me.plabelvis
            End Get
            Set(ByVal value As Boolean)
                Me.plabelvis = value
                Me.plabelvisSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property positionvis() As Boolean
            Get
                Return Me.ppositionvis
            End Get
            Set(ByVal value As Boolean)
                Me.ppositionvis = value
                ' Setting positionvis to either value commits it to the output, just as shapevis
                ' does above.
                Me.ppositionvisSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                Me.pselectedSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType
            Get
                ' Reading extensions on a track's options creates the container and leads to an
                ' empty extensions element on output.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As extensionsType)
                Me.pextensions = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The waypoint options replace position visibility with a bitmap name. The Boolean options
    ''' keep the same Specified behaviour as the route and track types.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="wptoptionsType", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public Class wptoptionsType
        Inherits Object

        ''' <summary>
        ''' posBitmap is a reference type and has no Specified flag. A Nothing value is simply
        ''' omitted, while any other string is written as-is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("posBitmap", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="string", _
                                                      IsNullable:=False)> _
        Public pposBitmap As String

        <System.Xml.Serialization.XmlElementAttribute("shapevis", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevis As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevisSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("labelvis", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False)> _
        Public plabelvis As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvisSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute("selected", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      DataType:="boolean", _
                                                      IsNullable:=False)> _
        Public pselected As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselectedSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(extensionsType), _
                                                      ElementName:="extensions", _
                                                      Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                                                      [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
                                                      IsNullable:=False)> _
        Public pextensions As extensionsType


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property posBitmap() As String
            Get
                Return Me.pposBitmap
            End Get
            Set(ByVal value As String)
                ' The setter raises no flag, because presence depends only on the string.
                ' Assigning Nothing removes the element from the output.
                Me.pposBitmap = value
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property shapevis() As Boolean
            Get
                Return Me.pshapevis
            End Get
            Set(ByVal value As Boolean)
                Me.pshapevis = value
                Me.pshapevisSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property labelvis() As Boolean
            Get
                Return Me.plabelvis
            End Get
            Set(ByVal value As Boolean)
                Me.plabelvis = value
                Me.plabelvisSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                Me.pselectedSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType
            Get
                ' Same lazy creation as the other options types, with the same empty-element
                ' effect after a read.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As extensionsType)
                Me.pextensions = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' This class adds only the root mapping, so XmlSerializer(GetType(rteoptions)) can read or
    ''' write a standalone rteoptions element. The inherited fields keep their rteoptionsType
    ''' element mappings.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="rteoptions", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", IsNullable:=False)> _
    Public Class rteoptions
        Inherits rteoptionsType
    End Class

    ''' <summary>
    ''' This is the root counterpart of trkoptionsType, needed when track options are serialized as
    ''' the top element rather than nested in another document.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="trkoptions", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", IsNullable:=False)> _
    Public Class trkoptions
        Inherits trkoptionsType
    End Class

    ''' <summary>
    ''' This is the root counterpart of wptoptionsType, serialized under the wptoptions element name
    ''' in the same namespace.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="wptoptions", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", IsNullable:=False)> _
    Public Class wptoptions
        Inherits wptoptionsType
    End Class

End Namespace
