' Stand-in for ArcGIS Engine's use of OLE fonts (stdole): the font object that text symbols take.
Namespace stdole
    Public Interface IFontDisp
        Property Name As String
        Property Size As Decimal
        Property Bold As Boolean
    End Interface

    Public Interface Font
        Inherits IFontDisp
    End Interface

    Public Class StdFont
        Implements Font
        Public Property Name As String = "Arial" Implements IFontDisp.Name
        Public Property Size As Decimal = 9 Implements IFontDisp.Size
        Public Property Bold As Boolean Implements IFontDisp.Bold
    End Class

    Public Class StdFontClass
        Inherits StdFont
    End Class
End Namespace
