' Stand-in for ArcGIS Engine (ESRI.ArcGIS.esriSystem): only what src/MelreRia uses.
Namespace ESRI.ArcGIS.esriSystem
    Public Enum esriUnits
        esriUnknownUnits = 0
        esriCentimeters = 8
    End Enum

    Public Interface IUID
        Property Value As Object
    End Interface

    Public Class UID
        Implements IUID
        Public Property Value As Object Implements IUID.Value
    End Class

    Public Interface IAngleFormat
        Property AngleInDegrees As Boolean
        Property DisplayDegrees As Boolean
    End Interface

    Public Interface INumberFormat
        Function ValueToString(Value As Double) As String
    End Interface

    ''' <summary>
    ''' Formats an angle: in degrees as given (radians are turned into degrees when AngleInDegrees
    ''' is False), followed by the degree sign when DisplayDegrees is set.
    ''' </summary>
    Public Class AngleFormat
        Implements IAngleFormat, INumberFormat
        Public Property AngleInDegrees As Boolean = True Implements IAngleFormat.AngleInDegrees
        Public Property DisplayDegrees As Boolean Implements IAngleFormat.DisplayDegrees

        Public Function ValueToString(Value As Double) As String Implements INumberFormat.ValueToString
            Dim degrees = If(AngleInDegrees, Value, Value * 180 / Math.PI)
            Return degrees.ToString(Globalization.CultureInfo.InvariantCulture) & If(DisplayDegrees, "°", "")
        End Function
    End Class

    Public Interface ITrackCancel
    End Interface

    Public Interface IPropertySet
    End Interface
End Namespace
