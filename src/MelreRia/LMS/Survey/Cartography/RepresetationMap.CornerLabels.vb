' Draws coordinate labels around the four corners of a map sheet's frame. The sheet's corner
' coordinates are worked out from strTHFMXD by calcBndByTFH, and each value needed is split into
' degree, minute and second parts by ddToDMS. Each corner then gets three text elements: a degree
' label, a minutes-and-seconds label, and a combined label set further out. The labels are placed
' relative to the corner points pointsw, pointnw, pointne and pointse and added to pGraphicsCon,
' so those members must be set before Draw4Text runs. One text symbol is shared by all twelve
' labels and has its alignment changed before each one.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports System.Runtime.InteropServices.Marshal
Imports ESRI.ArcGIS.esriSystem
Imports System.Windows.Forms

Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.AnalysisTools
Imports ESRI.ArcGIS.esriSystem.UID
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DataSourcesGDB

Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class RepresetationMap
#Region "变量"
#End Region
    ''' <summary>
    ''' Works through the corners one by one (southwest, northwest, northeast, southeast), repeating
    ''' the same convert-then-add steps with different source values, offsets and alignments.
    ''' </summary>
    Sub Draw4Text()
        Dim BLX As Double '左下角经度BLX
        Dim BLY As Double '左下角纬度BLY
        Dim TRX As Double '右上角经度TRX
        Dim [TRY] As Double '右上角纬度TRY
        '将Topocell 的数据集名称传过来，计算出左下，右上的经纬度。
        calcBndByTFH(strTHFMXD, BLY, BLX, [TRY], TRX)
        ' A readable sheet number always gives a width of 3.75 minutes; equal bounds mean it could not be parsed.
        If BLX = BLY Then Exit Sub
        '四个梯形图框给标记的经纬度
        Dim SD As Long
        Dim SF As Long
        Dim SM As Double
        Dim WD As Long
        Dim WF As Long
        Dim WM As Double

        ' With AngleInDegrees and DisplayDegrees set, ValueToString reads its input as degrees and
        ' writes it with a degree sign, so a degree value of 112 becomes a label like 112°. It is
        ' only used through the INumberFormat view.
        Dim pAngleFormat As IAngleFormat
        pAngleFormat = New AngleFormat
        pAngleFormat.AngleInDegrees = True
        pAngleFormat.DisplayDegrees = True
        Dim pNumberFormat As INumberFormat
        pNumberFormat = pAngleFormat
        '西南角的经纬度
        Dim s_SD, s_SF, s_SM As String
        s_SD = ""
        s_SF = ""
        s_SM = ""
        ' For this corner the degree label and the minutes-seconds label come from [TRY], and the
        ' combined label comes from BLY. ddToDMS fills the strings by reference. Assigning them to
        ' the Long and Double variables converts the text implicitly, so the strings must hold
        ' numeric text or the assignment throws.
        ddToDMS([TRY], s_SD, s_SF, s_SM)
        SD = s_SD
        SF = s_SF
        SM = s_SM

        Dim s_WD, s_WF, s_WM As String
        s_WD = ""
        s_WF = ""
        s_WM = ""
        ddToDMS(BLY, s_WD, s_WF, s_WM)
        WD = s_WD
        WF = s_WF
        WM = s_WM

        Dim pEleCon As IElement
        pEleCon = pMapFrame
        Dim pPC As IPointCollection
        pPC = pEleCon.Geometry
        Dim pTextEle As ITextElement
        Dim pTextSym As ITextSymbol
        '西南角 text
        pTextEle = New TextElement
        pTextSym = New TextSymbol
        ' pEleCon is reused as the IElement view of each new text element, so setting its Geometry
        ' places the label that pTextEle describes.
        pEleCon = pTextEle
        Dim ptText As IPoint
        ptText = New Point
        Dim ptPosi As IPoint
        ptPosi = New Point
        Dim pFont As stdole.Font
        pFont = New stdole.StdFont

        pFont.Name = "黑体"
        pTextSym.Font = pFont
        ' Right and bottom alignment, with an anchor just left of and above the corner, makes the
        ' degree text end beside the corner and sit on top of it.
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSym.Size = 5.67

        pTextEle.Symbol = pTextSym
        pTextEle.Text = pNumberFormat.ValueToString(SD)
        ' With the corner at (10, 20), the anchor is (9.93, 20.05).
        ptPosi.PutCoords(pointsw.X - 0.07, pointsw.Y + 0.05)
        pEleCon.Geometry = ptPosi
        ' The second argument of AddElement is the z-order given to the element.
        pGraphicsCon.AddElement(pEleCon, 2)

        pTextEle = New TextElement
        pEleCon = pTextEle
        ' Only the vertical alignment changes here. Horizontal alignment stays right from the
        ' previous label because pTextSym is the same object throughout.
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextEle.Symbol = pTextSym
        ' With SF = 7 and SM = 30, the text is 07'30". The "00" pattern keeps single digits to two
        ' places.
        pTextEle.Text = Format(SF, "00") + "'" + Format(SM, "00") + """"
        ptPosi.PutCoords(pointsw.X - 0.05, pointsw.Y - 0.05)
        pEleCon.Geometry = ptPosi
        pGraphicsCon.AddElement(pEleCon, 2)

        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter

        pTextEle.Symbol = pTextSym
        ' The combined label holds degrees, minutes and seconds in one string, led by two spaces.
        pTextEle.Text = "  " + pNumberFormat.ValueToString(WD) + _
        Format(WF, "00") + "'" + Format(WM, "00") + """"
        ' The combined label is centred 0.02 right of the corner and 0.35 below it, outside the
        ' other two labels.
        ptText.PutCoords(pointsw.X + 0.02, pointsw.Y - 0.35)
        pEleCon.Geometry = ptText
        pGraphicsCon.AddElement(pEleCon, 2)

        '西北角 text
        s_SD = ""
        s_SF = ""
        s_SM = ""
        ' For the northwest corner the first two labels use TRX and the combined label uses BLY.
        ddToDMS(TRX, s_SD, s_SF, s_SM)
        SD = s_SD
        SF = s_SF
        SM = s_SM

        s_WD = ""
        s_WF = ""
        s_WM = ""
        ddToDMS(BLY, s_WD, s_WF, s_WM)
        WD = s_WD
        WF = s_WF
        WM = s_WM


        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextEle.Symbol = pTextSym
        pTextEle.Text = pNumberFormat.ValueToString(SD)
        ptPosi.PutCoords(pointnw.X - 0.07, pointnw.Y + 0.05)
        pEleCon.Geometry = ptPosi
        pGraphicsCon.AddElement(pEleCon, 2)

        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextEle.Symbol = pTextSym
        pTextEle.Text = Format(SF, "00") + "'" + Format(SM, "00") + """"
        ptPosi.PutCoords(pointnw.X - 0.05, pointnw.Y - 0.05)
        pEleCon.Geometry = ptPosi
        pGraphicsCon.AddElement(pEleCon, 2)

        pTextEle = New TextElement
        pEleCon = pTextEle
        ' Bottom alignment with an anchor 0.35 above the corner puts the northwest combined label
        ' above the frame, mirroring the southwest one below.
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter

        pTextEle.Symbol = pTextSym
        pTextEle.Text = "  " + pNumberFormat.ValueToString(WD) + _
        Format(WF, "00") + "'" + Format(WM, "00") + """"
        ptText.PutCoords(pointnw.X + 0.02, pointnw.Y + 0.35)
        pEleCon.Geometry = ptText
        pGraphicsCon.AddElement(pEleCon, 2)

        '东北角 text
        s_SD = ""
        s_SF = ""
        s_SM = ""
        ' For the northeast corner the first two labels use TRX and the combined label uses BLX.
        ddToDMS(TRX, s_SD, s_SF, s_SM)
        SD = s_SD
        SF = s_SF
        SM = s_SM

        s_WD = ""
        s_WF = ""
        s_WM = ""
        ddToDMS(BLX, s_WD, s_WF, s_WM)
        WD = s_WD
        WF = s_WF
        WM = s_WM

        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        ' Left alignment with an anchor 0.07 right of the corner sets the eastern labels outside
        ' the frame on the east side, mirroring the western corners.
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextEle.Symbol = pTextSym
        pTextEle.Text = "  " + pNumberFormat.ValueToString(SD)
        ptPosi.PutCoords(pointne.X + 0.07, pointne.Y + 0.05)
        pEleCon.Geometry = ptPosi
        pGraphicsCon.AddElement(pEleCon, 2)

        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextEle.Symbol = pTextSym
        ' This minutes-seconds label gets one leading space, while the southeast one gets none.
        pTextEle.Text = " " + Format(SF, "00") + "'" + Format(SM, "00") + """"
        ptPosi.PutCoords(pointne.X + 0.05, pointne.Y - 0.05)
        pEleCon.Geometry = ptPosi
        pGraphicsCon.AddElement(pEleCon, 2)

        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter

        pTextEle.Symbol = pTextSym
        pTextEle.Text = "  " + pNumberFormat.ValueToString(WD) + _
        Format(WF, "00") + "'" + Format(WM, "00") + """"
        ptText.PutCoords(pointne.X + 0.02, pointne.Y + 0.35)
        pEleCon.Geometry = ptText
        pGraphicsCon.AddElement(pEleCon, 2)

        '东南角textele
        s_SD = ""
        s_SF = ""
        s_SM = ""
        ' For the southeast corner the first two labels use [TRY] and the combined label uses BLX.
        ddToDMS([TRY], s_SD, s_SF, s_SM)
        SD = s_SD
        SF = s_SF
        SM = s_SM

        s_WD = ""
        s_WF = ""
        s_WM = ""
        ddToDMS(BLX, s_WD, s_WF, s_WM)
        WD = s_WD
        WF = s_WF
        WM = s_WM

        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextEle.Symbol = pTextSym
        pTextEle.Text = "  " + pNumberFormat.ValueToString(SD)
        ptPosi.PutCoords(pointse.X + 0.07, pointse.Y + 0.05)
        pEleCon.Geometry = ptPosi
        pGraphicsCon.AddElement(pEleCon, 2)

        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextEle.Symbol = pTextSym
        pTextEle.Text = Format(SF, "00") + "'" + Format(SM, "00") + """"
        ptPosi.PutCoords(pointse.X + 0.05, pointse.Y - 0.05)
        pEleCon.Geometry = ptPosi
        pGraphicsCon.AddElement(pEleCon, 2)


        pTextEle = New TextElement
        pEleCon = pTextEle
        pTextSym.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter

        pTextEle.Symbol = pTextSym
        pTextEle.Text = "  " + pNumberFormat.ValueToString(WD) + _
        Format(WF, "00") + "'" + Format(WM, "00") + """"
        ' As at the southwest corner, the combined label is top-aligned 0.35 below the corner, so
        ' it hangs beneath the frame.
        ptText.PutCoords(pointse.X + 0.02, pointse.Y - 0.35)
        pEleCon.Geometry = ptText
        pGraphicsCon.AddElement(pEleCon, 2)
    End Sub

End Class
End Namespace
