' Gives XmlSerializer a root photos element in the photos namespace, whose content comes entirely
' from inherited photosType.
Option Strict Off
Option Explicit Off

Imports System
Imports System.Xml.Serialization
Imports Cartography.XsdPhotos

Namespace Cartography.XsdPhotos

	<System.SerializableAttribute(), System.Xml.Serialization.XmlRootAttribute("photos", [Namespace]:="http://www.maptools.example/xsd/photos/1/1", IsNullable:=false)> _
	Public Class photos
		Inherits photosType
		
	End Class

End Namespace
