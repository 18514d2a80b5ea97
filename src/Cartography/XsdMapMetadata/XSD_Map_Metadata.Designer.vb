Imports System.Xml.Serialization

Namespace Cartography.XsdMapMetadata


<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class projType
    
    <System.Xml.Serialization.XmlElementAttribute("name", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pname As String
    
    <System.Xml.Serialization.XmlElementAttribute("falseEasting", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfalseEasting As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfalseEastingSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("falseNorthing", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfalseNorthing As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfalseNorthingSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("centerLon", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcenterLon As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcenterLonSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("centerLat", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcenterLat As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcenterLatSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("scaleX", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pscaleX As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pscaleXSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("scaleY", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pscaleY As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pscaleYSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("centerLineAzimuth", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcenterLineAzimuth As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcenterLineAzimuthSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("centerLineBearing", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcenterLineBearing As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcenterLineBearingSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("firstStdLat", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfirstStdLat As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfirstStdLatSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("secondStdLat", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public psecondStdLat As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public psecondStdLatSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set
            Me.pname = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property falseEasting() As Decimal
        Get
            Return Me.pfalseEasting
        End Get
        Set
            Me.pfalseEasting = value
            Me.pfalseEastingSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property falseNorthing() As Decimal
        Get
            Return Me.pfalseNorthing
        End Get
        Set
            Me.pfalseNorthing = value
            Me.pfalseNorthingSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property centerLon() As Decimal
        Get
            Return Me.pcenterLon
        End Get
        Set
            Me.pcenterLon = value
            Me.pcenterLonSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property centerLat() As Decimal
        Get
            Return Me.pcenterLat
        End Get
        Set
            Me.pcenterLat = value
            Me.pcenterLatSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property scaleX() As Decimal
        Get
            Return Me.pscaleX
        End Get
        Set
            Me.pscaleX = value
            Me.pscaleXSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property scaleY() As Decimal
        Get
            Return Me.pscaleY
        End Get
        Set
            Me.pscaleY = value
            Me.pscaleYSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property centerLineAzimuth() As Decimal
        Get
            Return Me.pcenterLineAzimuth
        End Get
        Set
            Me.pcenterLineAzimuth = value
            Me.pcenterLineAzimuthSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property centerLineBearing() As Decimal
        Get
            Return Me.pcenterLineBearing
        End Get
        Set
            Me.pcenterLineBearing = value
            Me.pcenterLineBearingSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property firstStdLat() As Decimal
        Get
            Return Me.pfirstStdLat
        End Get
        Set
            Me.pfirstStdLat = value
            Me.pfirstStdLatSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property secondStdLat() As Decimal
        Get
            Return Me.psecondStdLat
        End Get
        Set
            Me.psecondStdLat = value
            Me.psecondStdLatSpecified = true
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class boundsType
    
    <System.Xml.Serialization.XmlAttributeAttribute("minlat", DataType:="decimal"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pminlat As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pminlatSpecified As Boolean
    
    <System.Xml.Serialization.XmlAttributeAttribute("minlon", DataType:="decimal"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pminlon As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pminlonSpecified As Boolean
    
    <System.Xml.Serialization.XmlAttributeAttribute("maxlat", DataType:="decimal"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmaxlat As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmaxlatSpecified As Boolean
    
    <System.Xml.Serialization.XmlAttributeAttribute("maxlon", DataType:="decimal"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmaxlon As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmaxlonSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property minlat() As Decimal
        Get
            Return Me.pminlat
        End Get
        Set
            Me.pminlat = value
            Me.pminlatSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property minlon() As Decimal
        Get
            Return Me.pminlon
        End Get
        Set
            Me.pminlon = value
            Me.pminlonSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property maxlat() As Decimal
        Get
            Return Me.pmaxlat
        End Get
        Set
            Me.pmaxlat = value
            Me.pmaxlatSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property maxlon() As Decimal
        Get
            Return Me.pmaxlon
        End Get
        Set
            Me.pmaxlon = value
            Me.pmaxlonSpecified = true
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class linkType
    
    <System.Xml.Serialization.XmlAttributeAttribute("href", DataType:="anyURI"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public phref As String
    
    <System.Xml.Serialization.XmlElementAttribute("text", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ptext As String
    
    <System.Xml.Serialization.XmlElementAttribute("type", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ptype As String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property href() As String
        Get
            Return Me.phref
        End Get
        Set
            Me.phref = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property text() As String
        Get
            Return Me.ptext
        End Get
        Set
            Me.ptext = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property type() As String
        Get
            Return Me.ptype
        End Get
        Set
            Me.ptype = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class mapType
    
    <System.Xml.Serialization.XmlAttributeAttribute("version", DataType:="string"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pversion As String
    
    <System.Xml.Serialization.XmlAttributeAttribute("creator", DataType:="string"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcreator As String
    
    <System.Xml.Serialization.XmlElementAttribute("metadata", GetType(metadataType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmetadata As metadataType
    
    <System.Xml.Serialization.XmlElementAttribute("filename", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfilename As String
    
    <System.Xml.Serialization.XmlElementAttribute("size", GetType(sizeType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public psize As sizeType
    
    <System.Xml.Serialization.XmlElementAttribute("datum", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pdatum As String
    
    <System.Xml.Serialization.XmlElementAttribute("proj", GetType(projType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pproj As projType
    
    <System.Xml.Serialization.XmlElementAttribute("grid", GetType(gridType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pgrid As gridType
    
    <System.Xml.Serialization.XmlElementAttribute("gref", GetType(grefType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pgref As grefType
    
    <System.Xml.Serialization.XmlElementAttribute("extensions", GetType(extensionsType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pextensions As extensionsType
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property version() As String
        Get
            Return Me.pversion
        End Get
        Set
            Me.pversion = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property creator() As String
        Get
            Return Me.pcreator
        End Get
        Set
            Me.pcreator = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property metadata() As metadataType
        Get
            If (Me.pmetadata Is Nothing) Then
                Me.pmetadata = New metadataType
            End If

            Return Me.pmetadata
        End Get
        Set
            Me.pmetadata = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property filename() As String
        Get
            Return Me.pfilename
        End Get
        Set
            Me.pfilename = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property size() As sizeType
        Get
            If (Me.psize Is Nothing) Then
                Me.psize = New sizeType
            End If

            Return Me.psize
        End Get
        Set
            Me.psize = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property datum() As String
        Get
            Return Me.pdatum
        End Get
        Set
            Me.pdatum = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property proj() As projType
        Get
            If (Me.pproj Is Nothing) Then
                Me.pproj = New projType
            End If

            Return Me.pproj
        End Get
        Set
            Me.pproj = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property grid() As gridType
        Get
            If (Me.pgrid Is Nothing) Then
                Me.pgrid = New gridType
            End If

            Return Me.pgrid
        End Get
        Set
            Me.pgrid = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property gref() As grefType
        Get
            If (Me.pgref Is Nothing) Then
                Me.pgref = New grefType
            End If

            Return Me.pgref
        End Get
        Set
            Me.pgref = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property extensions() As extensionsType
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If

            Return Me.pextensions
        End Get
        Set
            Me.pextensions = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class sizeType
    
    <System.Xml.Serialization.XmlElementAttribute("width", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pwidth As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pwidthSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("height", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pheight As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pheightSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property width() As Integer
        Get
            Return Me.pwidth
        End Get
        Set
            Me.pwidth = value
            Me.pwidthSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property height() As Integer
        Get
            Return Me.pheight
        End Get
        Set
            Me.pheight = value
            Me.pheightSpecified = true
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class copyrightType
    
    <System.Xml.Serialization.XmlAttributeAttribute("author", DataType:="string"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pauthor As String
    
    <System.Xml.Serialization.XmlElementAttribute("year", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pyear As String
    
    <System.Xml.Serialization.XmlElementAttribute("license", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plicense As String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property author() As String
        Get
            Return Me.pauthor
        End Get
        Set
            Me.pauthor = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property year() As String
        Get
            Return Me.pyear
        End Get
        Set
            Me.pyear = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property license() As String
        Get
            Return Me.plicense
        End Get
        Set
            Me.plicense = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class grefpntType
    
    <System.Xml.Serialization.XmlElementAttribute("x", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public px As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pxSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("y", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public py As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pySpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("lon", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plon As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plonSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("lat", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plat As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public platSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property x() As Integer
        Get
            Return Me.px
        End Get
        Set
            Me.px = value
            Me.pxSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property y() As Integer
        Get
            Return Me.py
        End Get
        Set
            Me.py = value
            Me.pySpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property lon() As Decimal
        Get
            Return Me.plon
        End Get
        Set
            Me.plon = value
            Me.plonSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property lat() As Decimal
        Get
            Return Me.plat
        End Get
        Set
            Me.plat = value
            Me.platSpecified = true
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class gridType
    
    <System.Xml.Serialization.XmlElementAttribute("lonIncrement", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plonIncrement As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plonIncrementSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("latIncrement", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public platIncrement As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public platIncrementSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("northIncrement", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pnorthIncrement As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pnorthIncrementSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("eastIncrement", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public peastIncrement As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public peastIncrementSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("zone", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pzone As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pzoneSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("zoneNS", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pzoneNS As String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property lonIncrement() As Integer
        Get
            Return Me.plonIncrement
        End Get
        Set
            Me.plonIncrement = value
            Me.plonIncrementSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property latIncrement() As Integer
        Get
            Return Me.platIncrement
        End Get
        Set
            Me.platIncrement = value
            Me.platIncrementSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property northIncrement() As Integer
        Get
            Return Me.pnorthIncrement
        End Get
        Set
            Me.pnorthIncrement = value
            Me.pnorthIncrementSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property eastIncrement() As Integer
        Get
            Return Me.peastIncrement
        End Get
        Set
            Me.peastIncrement = value
            Me.peastIncrementSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property zone() As Integer
        Get
            Return Me.pzone
        End Get
        Set
            Me.pzone = value
            Me.pzoneSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property zoneNS() As String
        Get
            Return Me.pzoneNS
        End Get
        Set
            Me.pzoneNS = value
        End Set
    End Property
End Class

End Namespace
