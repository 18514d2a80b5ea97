Namespace Cartography.XsdGpx

    ''' <summary>
    '''<para>A waypoint, route point or track point of GPX 1.1.</para>
    '''</summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="wptType", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class wptType

        ''' <summary>
        ''' The serializer writes this field as the lat attribute, but only when platSpecified is
        ''' True, by its Specified-suffix naming rule; on reading, it sets that flag when the
        ''' attribute is present.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("lat", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plat As Decimal

        ''' <summary>
        ''' Assigning plat directly leaves this flag False, so the attribute stays unwritten; go
        ''' through lat, or set the flag too.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public platSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute("lon", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plon As Decimal

        ''' <summary>
        ''' The same pairing as platSpecified, here governing the lon attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plonSpecified As Boolean

        ''' <summary>
        ''' With IsNullable False, a Nothing name omits the element entirely rather than writing an
        ''' xsi:nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pname As String

        ''' <summary>
        ''' The serializer reads and writes this field, while the extensions property wrapping it is
        ''' ignored.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("extensions", GetType(extensionsWptType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsWptType

        ''' <summary>
        ''' The wrapper properties are ignored by the serializer so each value is mapped once,
        ''' through its p-prefixed field.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property lat() As Decimal
            Get
                Return Me.plat
            End Get
            Set(ByVal Value As Decimal)
                ' Setting the flag here means any assigned value is written, even zero: lat = 0D
                ' produces lat="0", while never assigning leaves the attribute out.
                Me.plat = Value
                Me.platSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property lon() As Decimal
            Get
                Return Me.plon
            End Get
            Set(ByVal Value As Decimal)
                ' Same rule as lat: once assigned, lon is always written, whatever its value.
                Me.plon = Value
                Me.plonSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal Value As String)
                ' Unlike lat and lon, there is no Specified flag; whether the element appears
                ' depends only on pname being Nothing.
                Me.pname = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsWptType
            Get
                ' Any read of this property creates the object, so afterwards pextensions is no
                ' longer Nothing and an extensions element will be serialized; test pextensions
                ' directly to check presence without that side effect.
                If Me.pextensions Is Nothing Then
                    Me.pextensions = New extensionsWptType
                End If
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsWptType)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    ''' <summary>
    '''<para>Information about the GPX file.</para>
    '''</summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="metadataType", Namespace:="http://www.topografix.com/GPX/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class metadataType

        ''' <summary>
        ''' Serialized as the bounds element and left out while Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("bounds", GetType(boundsType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.topografix.com/GPX/1/1"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pbounds As boundsType

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property bounds() As boundsType
            Get
                ' As with wptType.extensions, merely reading bounds creates it, which then makes a
                ' bounds element appear in the output.
                If Me.pbounds Is Nothing Then
                    Me.pbounds = New boundsType
                End If
                Return Me.pbounds
            End Get
            Set(ByVal Value As boundsType)
                Me.pbounds = Value
            End Set
        End Property
    End Class
End Namespace
