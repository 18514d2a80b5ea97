' Maps a metadata element of the photos schema for XmlSerializer. The serializer reads and writes
' only the public p-prefixed fields, because every property carries XmlIgnore. The properties are
' the program's view of those same fields, so setting either one gives the same output. Child
' objects are created the first time their property is read. The value-type time is guarded by a
' Specified flag, so it is written only when set. Null fields are omitted rather than written as
' nil, because each element has IsNullable set to False.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdPhotos
	
	<System.SerializableAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
	Public Class metadataType
		
		''' <summary>
		''' Reference-type elements need no Specified flag: a Nothing field alone keeps the element
		''' out of the output.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
		Public pname As String
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
		Public pdesc As String
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("author", GetType(personType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
		Public pauthor As personType
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("copyright", GetType(copyrightType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
		Public pcopyright As copyrightType
		
		''' <summary>
		''' Each item is written as a repeated link element directly inside metadata, with no
		''' wrapping collection element. GetType(linkType) tells the serializer what type the
		''' untyped list items are.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		System.Xml.Serialization.XmlElementAttribute("link", GetType(linkType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
		Public plinkCollection As linkTypeCollection
		
		''' <summary>
		''' Starts as the construction time, but ptimeSpecified starts False, so that default is not
		''' written. Only a value set through time or timeUtc, or read from a time element, is
		''' emitted.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
		Public ptime As Date = Date.Now
		
		''' <summary>
		''' XmlSerializer pairs a bool field named after a member plus Specified with that member.
		''' False omits time on write, and reading a time element sets it True.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public ptimeSpecified As Boolean
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("keywords", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
		Public pkeywords As String
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("extensions", GetType(extensionsType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.maptools.example/xsd/photos/1/1")> _
		Public pextensions As extensionsType
		
		
		
		''' <summary>
		''' Pass-through to pname with no flag handling; a Nothing name leaves the name element out.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property name() As String
			Get
				Return Me.pname
			End Get
			Set(ByVal value As String)
				Me.pname = value
			End Set
		End Property

		
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property desc() As String
			Get
				Return Me.pdesc
			End Get
			Set(ByVal value As String)
				Me.pdesc = value
			End Set
		End Property
		
		''' <summary>
		''' Reading author on a fresh instance creates an empty personType and stores it. From then
		''' on an author element is written even if nothing was filled in; assign Nothing to drop it
		''' again.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property author() As personType
			Get
				If (Me.pauthor Is Nothing) Then
					Me.pauthor = New personType()
				End If
				Return Me.pauthor
			End Get
			Set(ByVal value As personType)
				Me.pauthor = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnore()> _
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
		
		''' <summary>
		''' Same create-on-read rule: the caller gets a live list to Add to. An empty list stays
		''' attached but writes no link elements.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property linkCollection() As linkTypeCollection
			Get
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
		''' The setter marks the value as specified so it reaches the XML. Assigning ptime directly
		''' leaves the flag as it was, and the value may then stay out of the output.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property time() As Date
			Get
				Return Me.ptime
			End Get
			Set(ByVal value As Date)
				Me.ptime = value
				Me.ptimeSpecified = true
			End Set
		End Property
		
		
		''' <summary>
		''' Converts between UTC and the local time held in ptime. With a +02:00 local offset,
		''' setting 10:00 UTC stores 12:00 local, and reading gives 10:00 UTC back. A setter value
		''' of Unspecified kind is taken as UTC by ToLocalTime.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property timeUtc() As Date
			Get
				Return Me.ptime.ToUniversalTime()
			End Get
			Set(ByVal value As Date)
				Me.ptime = value.ToLocalTime()
				Me.ptimeSpecified = true
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property keywords() As String
			Get
				Return Me.pkeywords
			End Get
			Set(ByVal value As String)
				Me.pkeywords = value
			End Set
		End Property
		
		''' <summary>
		''' Like author, reading this creates and keeps an empty extensionsType, which is then
		''' written as an empty extensions element.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property extensions() As extensionsType
			Get
				If (Me.pextensions Is Nothing) Then
					Me.pextensions = New extensionsType()
				End If
				Return Me.pextensions
			End Get
			Set(ByVal value As extensionsType)
				Me.pextensions = value
			End Set
		End Property
	End Class
End Namespace
