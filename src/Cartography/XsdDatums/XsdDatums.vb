' Defines the XmlSerializer data classes for datum records and their metadata. Each class keeps
' its data in public fields that carry the XML mapping attributes. Same-named properties marked
' XmlIgnore wrap those fields for callers, so the serializer reads and writes only the fields.
' Value-type fields are paired with a Boolean ...Specified flag that decides whether their element
' is written, and the property setters raise that flag. In metadataType, reference-typed members
' are created on first read through their properties. The datums class is the document root and
' takes its content from datumsType.
Imports System.Xml.Serialization

Namespace Cartography.XsdDatums

    ''' <summary>
    ''' One datum record: name and ids, ellipsoid parameters, centre offsets, three rotations and a
    ''' scaling, each mapped to a qualified element in the datums namespace. EditorBrowsable
    ''' Advanced hides the raw fields from default IntelliSense lists, steering callers toward the
    ''' properties.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="datumType", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class datumType

        ''' <summary>
        ''' Strings carry no Specified flag. A field left Nothing is simply not written, and
        ''' IsNullable false means no xsi:nil element is produced in its place.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pname As String

        ''' <summary>
        ''' An Int32 cannot be Nothing, so the serializer relies on pidDatumSpecified to tell an
        ''' absent element from the value 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="idDatum", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="int", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pidDatum As Int32

        ''' <summary>
        ''' XmlSerializer pairs a Boolean named after a member plus "Specified" with that member
        ''' even though the flag itself is XmlIgnore. On write, the element is emitted only when the
        ''' flag is True. On read, the flag is set True when the element is present. Assigning
        ''' pidDatum directly leaves the flag False, so that value is dropped on output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pidDatumSpecified As Boolean

        ''' <summary>
        ''' With pflagEnabledSpecified False nothing is written. A reader of the XML then sees the
        ''' element as missing, not as false.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="flagEnabled", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="boolean", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pflagEnabled As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pflagEnabledSpecified As Boolean

        ''' <summary>
        ''' Kept separately from pellipsoid below; nothing in this class checks that the id and the
        ''' name refer to the same ellipsoid.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="idEllipsoid", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="int", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pidEllipsoid As Int32

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pidEllipsoidSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="ellipsoid", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pellipsoid As String

        ''' <summary>
        ''' rMajor, rMinor, invFlattening, flattening, eccentricity and eccentricitySec are stored
        ''' as independent values. This class never derives one from another or keeps them
        ''' consistent, so each must be set on its own to appear in the output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="rMajor", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public prMajor As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public prMajorSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="rMinor", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public prMinor As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public prMinorSpecified As Boolean

        ''' <summary>
        ''' Setting only invFlattening writes only invFlattening. The flattening element stays
        ''' absent until it is assigned as well.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="invFlattening", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pinvFlattening As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pinvFlatteningSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="flattening", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pflattening As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pflatteningSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="eccentricity", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public peccentricity As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public peccentricitySpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="eccentricitySec", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public peccentricitySec As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public peccentricitySecSpecified As Boolean

        ''' <summary>
        ''' Centre offsets, rotations and scaling each have their own flag, so a partial set can be
        ''' written. A component that was never written reads back as 0 with its flag False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="centerX", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pcenterX As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pcenterXSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="centerY", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pcenterY As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pcenterYSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="centerZ", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pcenterZ As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pcenterZSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="rotationX", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public protationX As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public protationXSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="rotationY", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public protationY As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public protationYSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="rotationZ", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public protationZ As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public protationZSpecified As Boolean

        ''' <summary>
        ''' A scaling of 0 set through the property is still written, because the flag, not the
        ''' value, controls output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="scaling", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="double", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pscaling As Double

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pscalingSpecified As Boolean

        ''' <summary>
        ''' The XmlIgnore properties keep each value mapped once, through its field. This string
        ''' setter raises no flag; assigning Nothing removes the element from the next output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal value As String)
                Me.pname = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment through this setter, including 0, marks the element for output. No
        ''' property returns the value to "absent"; that needs pidDatumSpecified set False on the
        ''' field.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idDatum() As Int32
            Get
                Return Me.pidDatum
            End Get
            Set(ByVal value As Int32)
                Me.pidDatum = value
                Me.pidDatumSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Assigning False here still produces a flagEnabled element containing false, unlike
        ''' leaving the property untouched.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property flagEnabled() As Boolean
            Get
                Return Me.pflagEnabled
            End Get
            Set(ByVal value As Boolean)
                Me.pflagEnabled = value
                Me.pflagEnabledSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Same flag-raising setter as idDatum. After idEllipsoid = 7 both pidEllipsoid = 7 and
        ''' pidEllipsoidSpecified = True, so an idEllipsoid element is written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idEllipsoid() As Int32
            Get
                Return Me.pidEllipsoid
            End Get
            Set(ByVal value As Int32)
                Me.pidEllipsoid = value
                Me.pidEllipsoidSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' No flag is involved; the element is present exactly when the string is not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ellipsoid() As String
            Get
                Return Me.pellipsoid
            End Get
            Set(ByVal value As String)
                Me.pellipsoid = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property rMajor() As Double
            Get
                ' The getter ignores the flag, so an unset value reads as 0.0. Check
                ' prMajorSpecified to tell "unset" from a real zero.
                Return Me.prMajor
            End Get
            Set(ByVal value As Double)
                Me.prMajor = value
                Me.prMajorSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property rMinor() As Double
            Get
                Return Me.prMinor
            End Get
            Set(ByVal value As Double)
                Me.prMinor = value
                Me.prMinorSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Only pinvFlattening and its flag change. The separate flattening value is not
        ''' recalculated from the value set here.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property invFlattening() As Double
            Get
                Return Me.pinvFlattening
            End Get
            Set(ByVal value As Double)
                Me.pinvFlattening = value
                Me.pinvFlatteningSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property flattening() As Double
            Get
                Return Me.pflattening
            End Get
            Set(ByVal value As Double)
                Me.pflattening = value
                Me.pflatteningSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' eccentricity and eccentricitySec are independent stored values with independent flags.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property eccentricity() As Double
            Get
                Return Me.peccentricity
            End Get
            Set(ByVal value As Double)
                Me.peccentricity = value
                Me.peccentricitySpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property eccentricitySec() As Double
            Get
                Return Me.peccentricitySec
            End Get
            Set(ByVal value As Double)
                Me.peccentricitySec = value
                Me.peccentricitySecSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Each centre component is flagged on its own, so setting only centerX writes one of the
        ''' three centre elements.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property centerX() As Double
            Get
                Return Me.pcenterX
            End Get
            Set(ByVal value As Double)
                Me.pcenterX = value
                Me.pcenterXSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property centerY() As Double
            Get
                Return Me.pcenterY
            End Get
            Set(ByVal value As Double)
                Me.pcenterY = value
                Me.pcenterYSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property centerZ() As Double
            Get
                Return Me.pcenterZ
            End Get
            Set(ByVal value As Double)
                Me.pcenterZ = value
                Me.pcenterZSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Rotations follow the same pattern; an unset rotation is omitted, not written as 0.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property rotationX() As Double
            Get
                Return Me.protationX
            End Get
            Set(ByVal value As Double)
                Me.protationX = value
                Me.protationXSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property rotationY() As Double
            Get
                Return Me.protationY
            End Get
            Set(ByVal value As Double)
                Me.protationY = value
                Me.protationYSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property rotationZ() As Double
            Get
                Return Me.protationZ
            End Get
            Set(ByVal value As Double)
                Me.protationZ = value
                Me.protationZSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Last of the flagged setters; like the others it cannot clear its own flag.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property scaling() As Double
            Get
                Return Me.pscaling
            End Get
            Set(ByVal value As Double)
                Me.pscaling = value
                Me.pscalingSpecified = True
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="metadataType", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class metadataType

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pname As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="desc", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pdesc As String

        ''' <summary>
        ''' Written as an author element with the personType structure. Nothing means no author
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(personType), ElementName:="author", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pauthor As personType

        <System.Xml.Serialization.XmlElementAttribute(GetType(copyrightType), ElementName:="copyright", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pcopyright As copyrightType

        ''' <summary>
        ''' XmlElement on a collection writes each item as its own repeated link element, with no
        ''' wrapping element. An empty or Nothing collection writes no link elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(linkType), ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public plinkCollection As linkTypeCollection

        ''' <summary>
        ''' When a document lacks the time element, deserialization leaves the constructor's
        ''' timestamp in place with ptimeSpecified still False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="time", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="dateTime", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ptime As Date

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ptimeSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="keywords", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pkeywords As String

        <System.Xml.Serialization.XmlElementAttribute(GetType(extensionsType), ElementName:="extensions", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                [Namespace]:="http://www.geodata.example/xsd/datums/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pextensions As extensionsType

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal value As String)
                Me.pname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property desc() As String
            Get
                Return Me.pdesc
            End Get
            Set(ByVal value As String)
                Me.pdesc = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property author() As personType
            Get
                ' Reading author on a fresh instance creates and stores a blank personType, which
                ' the serializer then writes as an author element. Test pauthor for Nothing to
                ' check presence without that side effect.
                If (Me.pauthor Is Nothing) Then
                    Me.pauthor = New personType()
                End If
                Return Me.pauthor
            End Get
            Set(ByVal value As personType)
                Me.pauthor = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property copyright() As copyrightType
            Get
                If (Me.pcopyright Is Nothing) Then
                    Me.pcopyright = New copyrightType()
                End If
                Return Me.pcopyright
            End Get
            Set(ByVal value As copyrightType)
                Me.pcopyright = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property linkCollection() As linkTypeCollection
            Get
                ' Lazy creation lets callers call linkCollection.Add without a null check. An
                ' empty collection still writes no link elements.
                If (Me.plinkCollection Is Nothing) Then
                    Me.plinkCollection = New linkTypeCollection()
                End If
                Return Me.plinkCollection
            End Get
            Set(ByVal value As linkTypeCollection)
                Me.plinkCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Stores the Date as given, without converting its Kind, and marks it for output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property time() As Date
            Get
                Return Me.ptime
            End Get
            Set(ByVal value As Date)
                Me.ptime = value
                Me.ptimeSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' This is a UTC view of the same stored value. The getter converts ptime with
        ''' ToUniversalTime, and the setter converts the input with ToLocalTime, so after this
        ''' setter ptime holds local time. Example: with a local offset of +02:00, setting 10:00 UTC
        ''' stores 12:00 local, and reading back gives 10:00 UTC. ToUniversalTime treats a value of
        ''' Unspecified Kind as local, while ToLocalTime treats it as UTC.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property timeUtc() As Date
            Get
                Return Me.ptime.ToUniversalTime
            End Get
            Set(ByVal value As Date)
                Me.ptime = value.ToLocalTime
                Me.ptimeSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property keywords() As String
            Get
                Return Me.pkeywords
            End Get
            Set(ByVal value As String)
                Me.pkeywords = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property extensions() As extensionsType
            Get
                ' Same lazy creation; an extensions element is written once this getter has run.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType()
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As extensionsType)
                Me.pextensions = value
            End Set
        End Property

        ''' <summary>
        ''' Seeds ptime with the current local time but leaves ptimeSpecified False. A new instance
        ''' therefore writes no time element until time or timeUtc is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.ptime = Date.Now
        End Sub
    End Class

    ''' <summary>
    ''' Document root: XmlRoot maps it to the element named datums in the datums namespace. An
    ''' XmlSerializer built for this type reads and writes whole documents. It adds no members of
    ''' its own; all content is inherited from datumsType.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="datums", [Namespace]:="http://www.geodata.example/xsd/datums/1/1", IsNullable:=false)>  _
    Public Class datums
        Inherits datumsType

        ''' <summary>
        ''' XmlSerializer needs this public parameterless constructor to create the root object
        ''' while reading.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

End Namespace
