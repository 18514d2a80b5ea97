' Holds the projection-presets XML namespace string as a shared constant.
Namespace Cartography.XsdProjectionPresets
	Public Module Declarations
		Public Const SchemaVersion As String = "http://www.maptools.example/xsd/projectionPresets/1/1"
	End Module


End Namespace
