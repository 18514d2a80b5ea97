' Holds the GPX 1.1 namespace URI as a shared constant.
Namespace Cartography.XsdGpx
    Public Module Declarations
	    Public Const SchemaVersion As String = "http://www.topografix.com/GPX/1/1"
    End Module

End Namespace
