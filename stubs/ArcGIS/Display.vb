' Stand-in for ArcGIS Engine (ESRI.ArcGIS.Display): colours and symbols keep what is set.
Namespace ESRI.ArcGIS.Display
    Public Enum esriTextHorizontalAlignment
        esriTHALeft = 0
        esriTHACenter = 1
        esriTHARight = 2
    End Enum

    Public Enum esriTextVerticalAlignment
        esriTVATop = 0
        esriTVACenter = 1
        esriTVABaseline = 2
        esriTVABottom = 3
    End Enum

    Public Enum esriSimpleFillStyle
        esriSFSSolid = 0
        esriSFSBackwardDiagonal = 5
    End Enum

    Public Enum esriSimpleLineStyle
        esriSLSSolid = 0
        esriSLSInsideFrame = 6
    End Enum

    Public Interface IColor
        Property RGB As Integer
    End Interface

    Public Interface ILineSymbol
        Property Color As IColor
        Property Width As Double
    End Interface

    Public Interface ISimpleLineSymbol
        Inherits ILineSymbol
        Property Style As esriSimpleLineStyle
    End Interface

    Public Interface IFillSymbol
        Property Outline As ILineSymbol
    End Interface

    Public Interface ISimpleFillSymbol
        Inherits IFillSymbol
        Property Style As esriSimpleFillStyle
    End Interface

    Public Interface ITextSymbol
        Property Font As stdole.IFontDisp
        Property Size As Double
        Property HorizontalAlignment As esriTextHorizontalAlignment
        Property VerticalAlignment As esriTextVerticalAlignment
        Property Angle As Double
    End Interface

    Public Interface IDisplay
    End Interface

    Public Interface IScreenDisplay
        Inherits IDisplay
    End Interface

    Public Class RgbColor
        Implements IColor
        Public Property RGB As Integer Implements IColor.RGB
    End Class

    Public Class RgbColorClass
        Inherits RgbColor
    End Class

    Public Class SimpleLineSymbol
        Implements ISimpleLineSymbol
        Public Property Color As IColor Implements ILineSymbol.Color
        Public Property Width As Double = 1 Implements ILineSymbol.Width
        Public Property Style As esriSimpleLineStyle Implements ISimpleLineSymbol.Style
    End Class

    Public Class SimpleLineSymbolClass
        Inherits SimpleLineSymbol
    End Class

    Public Class SimpleFillSymbol
        Implements ISimpleFillSymbol
        Public Property Outline As ILineSymbol Implements IFillSymbol.Outline
        Public Property Style As esriSimpleFillStyle Implements ISimpleFillSymbol.Style
    End Class

    ''' <summary>
    ''' Size is in points. A copy is kept by text elements, so a symbol changed after it was set on
    ''' one element does not change that element.
    ''' </summary>
    Public Class TextSymbol
        Implements ITextSymbol
        Public Property Font As stdole.IFontDisp Implements ITextSymbol.Font
        Public Property Size As Double = 10 Implements ITextSymbol.Size
        Public Property HorizontalAlignment As esriTextHorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter Implements ITextSymbol.HorizontalAlignment
        Public Property VerticalAlignment As esriTextVerticalAlignment = esriTextVerticalAlignment.esriTVABaseline Implements ITextSymbol.VerticalAlignment
        Public Property Angle As Double Implements ITextSymbol.Angle

        Friend Function Copy() As TextSymbol
            Return CType(MemberwiseClone(), TextSymbol)
        End Function
    End Class

    Public Class TextSymbolClass
        Inherits TextSymbol
    End Class

    ''' <summary>
    ''' This class is empty in this stub, so a screen display here draws nothing and has none of the
    ''' members of the ArcGIS Engine screen display.
    ''' </summary>
    Public Class ScreenDisplay
        Implements IScreenDisplay
    End Class
End Namespace
