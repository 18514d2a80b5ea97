' Publishes the namespace URI of the demFtpFiles schema as a shared constant.
Imports System.Xml.XPath
Imports System.Xml.Serialization

Namespace Cartography.XsdDemFtpFiles
    Public Module Declarations
	    Public Const SchemaVersion As String = "http://www.mapdata.example/xsd/demFtpFiles/1/1"
    End Module
End Namespace
