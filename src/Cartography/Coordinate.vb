' Holds one geographic position that the user can view and edit on six tab pages: decimal degrees,
' degrees with decimal minutes, degrees-minutes-seconds, radians, UTM and an alternative projected
' system. The radian text boxes are the hub. PerformConversions first writes the tab being left
' into signed radians, then rebuilds every other tab from that radian text, and finally rounds the
' radian text itself. A tab change runs in two steps: Deselecting refuses to leave a tab that
' ValidateFields rejects, and Selecting converts from mSelTab before recording the new tab. Blank
' fields map to Double.MinValue or Integer.MinValue in the public properties, and copy and paste
' move a datum plus radian coordinates through the clipboard.
Imports Cartography.Coordinates

Namespace Cartography
''' <summary>
''' Controllo per l'inserimento delle coordinate geografiche
''' </summary>
''' <remarks></remarks>
Public Class Coordinate

#Region "Propieta' private"
    ''' <summary>
    ''' Tabs che verra' visualizzato all'avvio del controllo
    ''' </summary>
    ''' <remarks></remarks>
    Dim mSelTab As Integer = 0

    ''' <summary>
    ''' Identifica se il controllo E' di sola lettura
    ''' </summary>
    ''' <remarks></remarks>
    Dim mOnlyRead As Boolean = False

    ''' <summary>
    ''' Datum di riferimento
    ''' </summary>
    ''' <remarks></remarks>
    Dim mDatumRif As XsdDatums.datumType

    ''' <summary>
    ''' Datum alternativo
    ''' </summary>
    ''' <remarks></remarks>
    Dim mDatumAlt As XsdDatums.datumType

    ''' <summary>
    ''' Projezione alternativa
    ''' </summary>
    ''' <remarks></remarks>
    Dim mProjectionAlt As XsdMap.projType


    ''' <summary>
    ''' Digits passed to Math.Round when PerformConversions fills each tab: 6 for degrees, 3 for
    ''' minutes and 1 for seconds. Math.Round only accepts 0 to 15 digits, so any value outside that
    ''' range makes the rounding call throw.
    ''' </summary>
    Dim mDecimalDeg As Integer = 6
    Dim mDecimalMin As Integer = 3
    Dim mDecimalSec As Integer = 1
    ''' <summary>
    ''' mDecimalRad also rounds the ±pi and ±pi/2 limits in ValidateFields. The limits therefore
    ''' carry the same precision as the radian text that PerformConversions stores.
    ''' </summary>
    Dim mDecimalRad As Integer = 15
    ''' <summary>
    ''' mDecimalAlt rounds the metre values of both the UTM tab and the alternative tab. The UTM tab
    ''' has no digits setting of its own.
    ''' </summary>
    Dim mDecimalAlt As Integer = 1
#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because InitializeMyComponent fills and sets combo boxes
    ''' that it creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitializeMyComponent()
    End Sub

#Region "Proprieta' pubbliche"
    ''' <summary>
    ''' The values are the tab page indices held in TabControl1.SelectedIndex and mSelTab, and they
    ''' choose the branches of ValidateFields and PerformConversions. Alt = 5 points at the
    ''' alternative page only while that page sits last, which is where ShowTabPage appends it.
    ''' </summary>
    Public Enum TabCoordinate
        Deg = 0
        DMM = 1
        DMS = 2
        Rad = 3
        UTM = 4
        Alt = 5
    End Enum

    ''' <summary>
    ''' Tabs che verra' visualizzato all'avvio del controllo
    ''' </summary>
    ''' <remarks></remarks>
    Public Property TabSelected() As Integer
        Get
            ' Reads the tab control directly rather than mSelTab. mSelTab is only updated inside
            ' the Selecting handler and names the tab that validation and conversion treat as the
            ' source.
            Return TabControl1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            TabControl1.SelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Proprieta' che identifica se il controllo E' di sola lettura
    ''' </summary>
    ''' <remarks></remarks>
    Public Property OnlyRead() As Boolean
        Get
            Return mOnlyRead
        End Get
        Set(ByVal value As Boolean)
            ' Stores the flag, then applies it to each listed input. Text boxes get ReadOnly.
            ' Combo boxes have no ReadOnly property in Windows Forms, so they are disabled
            ' instead, which locks hemisphere and zone choices.
            mOnlyRead = value

            DegtxtLatitudeDeg.ReadOnly = mOnlyRead
            DegtxtLongitudeDeg.ReadOnly = mOnlyRead
            DegcboLongitudeEW.Enabled = Not mOnlyRead
            DegcboLatitudeNS.Enabled = Not mOnlyRead
            DMMtxtLatitudeDeg.ReadOnly = mOnlyRead
            DMMtxtLatitudeMin.ReadOnly = mOnlyRead
            DMMtxtLongitudeDeg.ReadOnly = mOnlyRead
            DMMtxtLongitudeMin.ReadOnly = mOnlyRead
            DMMcboLongitudeEW.Enabled = Not mOnlyRead
            DMMcboLatitudeNS.Enabled = Not mOnlyRead
            DMStxtLatitudeDeg.ReadOnly = mOnlyRead
            DMStxtLatitudeMin.ReadOnly = mOnlyRead
            DMStxtLatitudeSec.ReadOnly = mOnlyRead
            DMStxtLongitudeDeg.ReadOnly = mOnlyRead
            DMStxtLongitudeMin.ReadOnly = mOnlyRead
            DMStxtLongitudeSec.ReadOnly = mOnlyRead
            DMScboLongitudeEW.Enabled = Not mOnlyRead
            DMScboLatitudeNS.Enabled = Not mOnlyRead
            RadtxtLatitudeRad.ReadOnly = mOnlyRead
            RadtxtLongitudeRad.ReadOnly = mOnlyRead
            UTMtxtEasting.ReadOnly = mOnlyRead
            UTMtxtNorthing.ReadOnly = mOnlyRead
            UTMcboZone.Enabled = Not mOnlyRead
            UTMcboNSZone.Enabled = Not mOnlyRead
            AlttxtEasting.ReadOnly = mOnlyRead
            AlttxtNorthing.ReadOnly = mOnlyRead
        End Set
    End Property

    ''' <summary>
    ''' Proprieta' del datum di riferimento
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DatumRif() As XsdDatums.datumType
        Set(ByVal Value As XsdDatums.datumType)
            ' A Nothing datum is replaced by whatever SetDatumDefault returns, so the name lookups
            ' below run on that datum rather than on the Nothing that was passed in.
            If Not IsNothing(Value) Then
                mDatumRif = Value
            Else
                mDatumRif = SetDatumDefault()
            End If

            ' The reference datum is the one used for UTM conversion and as the target of
            ' ConvDatum. Its name becomes the tooltip of the Deg, DMM, DMS and Rad pages and of
            ' every field on those pages and the UTM page.
            ToolTip1.SetToolTip(Deg, mDatumRif.name)
            ToolTip1.SetToolTip(DMM, mDatumRif.name)
            ToolTip1.SetToolTip(DMS, mDatumRif.name)
            ToolTip1.SetToolTip(Rad, mDatumRif.name)

            ToolTip1.SetToolTip(DegtxtLatitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DegtxtLongitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DegcboLongitudeEW, mDatumRif.name)
            ToolTip1.SetToolTip(DegcboLatitudeNS, mDatumRif.name)

            ToolTip1.SetToolTip(DMMtxtLatitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DMMtxtLatitudeMin, mDatumRif.name)
            ToolTip1.SetToolTip(DMMtxtLongitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DMMtxtLongitudeMin, mDatumRif.name)
            ToolTip1.SetToolTip(DMMcboLongitudeEW, mDatumRif.name)
            ToolTip1.SetToolTip(DMMcboLatitudeNS, mDatumRif.name)

            ToolTip1.SetToolTip(DMStxtLatitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLatitudeMin, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLatitudeSec, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLongitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLongitudeMin, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLongitudeSec, mDatumRif.name)
            ToolTip1.SetToolTip(DMScboLongitudeEW, mDatumRif.name)
            ToolTip1.SetToolTip(DMScboLatitudeNS, mDatumRif.name)

            ToolTip1.SetToolTip(RadtxtLatitudeRad, mDatumRif.name)
            ToolTip1.SetToolTip(RadtxtLongitudeRad, mDatumRif.name)

            ToolTip1.SetToolTip(UTMtxtEasting, mDatumRif.name)
            ToolTip1.SetToolTip(UTMtxtNorthing, mDatumRif.name)
            ToolTip1.SetToolTip(UTMcboZone, mDatumRif.name)
            ToolTip1.SetToolTip(UTMcboNSZone, mDatumRif.name)
        End Set
        Get
            Return mDatumRif
        End Get
    End Property

    ''' <summary>
    ''' Proprieta' del datum alternativo
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DatumAlt() As XsdDatums.datumType
        Set(ByVal Value As XsdDatums.datumType)
            ' Same Nothing fallback as DatumRif. The alternative datum labels only the alternative
            ' page and its fields. It is used with ProjectionAlt for projecting, and with
            ' ConvDatum to move between it and the reference datum.
            If Not IsNothing(Value) Then
                mDatumAlt = Value
            Else
                mDatumAlt = SetDatumDefault()
            End If

            ToolTip1.SetToolTip(Alt, mDatumAlt.name)
            ToolTip1.SetToolTip(AlttxtEasting, mDatumAlt.name)
            ToolTip1.SetToolTip(AlttxtNorthing, mDatumAlt.name)
        End Set
        Get
            Return mDatumAlt
        End Get
    End Property

    ''' <summary>
    ''' Proprieta' della projezione alternativa
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ProjectionAlt() As XsdMap.projType
        Set(ByVal Value As XsdMap.projType)
            mProjectionAlt = Value
            ' The alternative page is shown only when a projection with a non-Nothing name is
            ' assigned. Assigning Nothing, or a projection whose name is Nothing, removes the page
            ' from TabControl1, while the value is still stored in mProjectionAlt.
            If Not IsNothing(mProjectionAlt) AndAlso Not IsNothing(mProjectionAlt.name) Then
                AlttxtProjection.Text = mProjectionAlt.name
                ShowTabPage(Alt)
            Else
                HideTabPage(Alt)
            End If
        End Set
        Get
            Return mProjectionAlt
        End Get
    End Property


    ''' <summary>
    ''' No range check is made here. The value goes straight to Math.Round when the degree tab is
    ''' filled, so it must stay between 0 and 15.
    ''' </summary>
    Public Property DecimalDeg() As Integer
        Set(ByVal Value As Integer)
            mDecimalDeg = Value
        End Set
        Get
            Return mDecimalDeg
        End Get
    End Property

    ''' <summary>
    ''' Passed to RadToDmm and also used to round the minutes shown on the DMM tab.
    ''' </summary>
    Public Property DecimalMin() As Integer
        Set(ByVal Value As Integer)
            mDecimalMin = Value
        End Set
        Get
            Return mDecimalMin
        End Get
    End Property

    ''' <summary>
    ''' Passed to RadToDms and used to round the seconds on the DMS tab. Minutes on that tab are
    ''' shown as whole numbers without rounding.
    ''' </summary>
    Public Property DecimalSec() As Integer
        Set(ByVal Value As Integer)
            mDecimalSec = Value
        End Set
        Get
            Return mDecimalSec
        End Get
    End Property

    ''' <summary>
    ''' Rounds the radian text at the end of PerformConversions and the radian limits checked in
    ''' ValidateFields. Like the other digit counts, it must stay within 0 to 15.
    ''' </summary>
    Public Property DecimalRad() As Integer
        Set(ByVal Value As Integer)
            mDecimalRad = Value
        End Set
        Get
            Return mDecimalRad
        End Get
    End Property

    ''' <summary>
    ''' A single setting covers both the UTM easting/northing and the alternative easting/northing.
    ''' </summary>
    Public Property DecimalAlt() As Integer
        Set(ByVal Value As Integer)
            mDecimalAlt = Value
        End Set
        Get
            Return mDecimalAlt
        End Get
    End Property

    'Deg
    Public Property LongitudeDeg() As Double
        Set(ByVal Value As Double)
            ' Double.MinValue is the "no value" marker: it clears the text and resets the
            ' hemisphere to E. For any other value the sign goes to the combo and the text keeps
            ' the magnitude, so -12.5 shows "12.5" with "W".
            If Value = Double.MinValue Then
                DegtxtLongitudeDeg.Text = ""
                DegcboLongitudeEW.Text = "E"
            Else
                If Value < 0 Then
                    DegcboLongitudeEW.Text = "W"
                Else
                    DegcboLongitudeEW.Text = "E"
                End If
                DegtxtLongitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
        Get
            ' Reverses the setter: "12.5" with W gives -12.5, and blank text gives
            ' Double.MinValue. Any combo text other than exactly "W" counts as east. Non-numeric
            ' text makes CDbl throw; ValidateFields is what screens the text on tab changes.
            If DegtxtLongitudeDeg.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DegtxtLongitudeDeg.Text) * CDbl(IIf(DegcboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
    End Property

    Public Property LatitudeDeg() As Double
        Set(ByVal Value As Double)
            ' Same scheme for latitude with N/S: -45.25 shows "45.25" with S, and Double.MinValue
            ' blanks the field and sets N.
            If Value = Double.MinValue Then
                DegtxtLatitudeDeg.Text = ""
                DegcboLatitudeNS.Text = "N"
            Else
                If Value < 0 Then
                    DegcboLatitudeNS.Text = "S"
                Else
                    DegcboLatitudeNS.Text = "N"
                End If
                DegtxtLatitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
        Get
            ' Any hemisphere text other than exactly "S" counts as north, so "N" and an empty
            ' combo both give a positive latitude.
            If DegtxtLatitudeDeg.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DegtxtLatitudeDeg.Text) * CDbl(IIf(DegcboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
    End Property

    'DMM
    Public Property LongitudeDMMDeg() As Integer
        Set(ByVal Value As Integer)
            ' Integer.MinValue is the blank marker for whole-degree fields, while the fractional
            ' minute and second fields use Double.MinValue. A negative degree value selects W, and
            ' the text keeps only its magnitude.
            If Value = Integer.MinValue Then
                DMMcboLongitudeEW.Text = "E"
                DMMtxtLongitudeDeg.Text = ""
            Else
                If Value < 0 Then
                    DMMcboLongitudeEW.Text = "W"
                Else
                    DMMcboLongitudeEW.Text = "E"
                End If
                DMMtxtLongitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
        Get
            ' The sign comes only from the combo: "12" with W gives -12, and blank text gives
            ' Integer.MinValue.
            If DMMtxtLongitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMMtxtLongitudeDeg.Text) * CInt(IIf(DMMcboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
    End Property

    Public Property LongitudeDMMMin() As Double
        Set(ByVal Value As Double)
            ' Minutes carry no sign of their own. The hemisphere lives only in the combo, which is
            ' set through LongitudeDMMDeg.
            If Value = Double.MinValue Then
                DMMtxtLongitudeMin.Text = ""
            Else
                DMMtxtLongitudeMin.Text = Value.ToString
            End If
        End Set
        Get
            ' Blank text reads as Double.MinValue. Otherwise the value is returned as typed, with
            ' no range check.
            If DMMtxtLongitudeMin.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DMMtxtLongitudeMin.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Latitude counterpart of LongitudeDMMDeg: negative degrees select S, and Integer.MinValue
    ''' blanks the field and sets N.
    ''' </summary>
    Public Property LatitudeDMMDeg() As Integer
        Set(ByVal Value As Integer)
            If Value = Integer.MinValue Then
                DMMtxtLatitudeDeg.Text = ""
                DMMcboLatitudeNS.Text = "N"

            Else
                If Value < 0 Then
                    DMMcboLatitudeNS.Text = "S"
                Else
                    DMMcboLatitudeNS.Text = "N"
                End If
                DMMtxtLatitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
        Get
            ' For example, "45" with S gives -45, and any other hemisphere text gives +45.
            If DMMtxtLatitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMMtxtLatitudeDeg.Text) * CInt(IIf(DMMcboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unsigned latitude minutes; Double.MinValue and blank text map to each other.
    ''' </summary>
    Public Property LatitudeDMMMin() As Double
        Set(ByVal Value As Double)
            If Value = Double.MinValue Then
                DMMtxtLatitudeMin.Text = ""
            Else
                DMMtxtLatitudeMin.Text = Value.ToString
            End If
        End Set
        Get
            If DMMtxtLatitudeMin.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DMMtxtLatitudeMin.Text)
            End If
        End Get
    End Property

    'DMS
    Public Property LongitudeDMSDeg() As Integer
        Set(ByVal Value As Integer)
            ' DMS longitude degrees follow the same rule as the DMM ones: the magnitude is in the
            ' text, the sign is in the E/W combo, and Integer.MinValue means blank.
            If Value = Integer.MinValue Then
                DMStxtLongitudeDeg.Text = ""
                DMScboLongitudeEW.Text = "E"
            Else
                If Value < 0 Then
                    DMScboLongitudeEW.Text = "W"
                Else
                    DMScboLongitudeEW.Text = "E"
                End If
                DMStxtLongitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
        Get
            If DMStxtLongitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMStxtLongitudeDeg.Text) * CInt(IIf(DMScboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Whole minutes, with Integer.MinValue as the blank marker. There is no sign; the hemisphere
    ''' comes from LongitudeDMSDeg.
    ''' </summary>
    Public Property LongitudeDMSMin() As Integer
        Set(ByVal Value As Integer)
            If Value = Integer.MinValue Then
                DMStxtLongitudeMin.Text = ""
            Else
                DMStxtLongitudeMin.Text = Value.ToString
            End If
        End Set
        Get
            If DMStxtLongitudeMin.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMStxtLongitudeMin.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Seconds are fractional (Double) and unsigned, with Double.MinValue for blank.
    ''' </summary>
    Public Property LongitudeDMSSec() As Double
        Set(ByVal Value As Double)
            If Value = Double.MinValue Then
                DMStxtLongitudeSec.Text = ""
            Else
                DMStxtLongitudeSec.Text = Value.ToString
            End If
        End Set
        Get
            If DMStxtLongitudeSec.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DMStxtLongitudeSec.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Latitude degrees for DMS: negative selects S, and Integer.MinValue blanks the field and
    ''' resets the combo to N.
    ''' </summary>
    Public Property LatitudeDMSDeg() As Integer
        Set(ByVal Value As Integer)
            If Value = Integer.MinValue Then
                DMStxtLatitudeDeg.Text = ""
                DMScboLatitudeNS.Text = "N"
            Else
                If Value < 0 Then
                    DMScboLatitudeNS.Text = "S"
                Else
                    DMScboLatitudeNS.Text = "N"
                End If
                DMStxtLatitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
        Get
            If DMStxtLatitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMStxtLatitudeDeg.Text) * CInt(IIf(DMScboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Whole latitude minutes; Integer.MinValue means blank.
    ''' </summary>
    Public Property LatitudeDMSMin() As Integer
        Set(ByVal Value As Integer)
            If Value = Integer.MinValue Then
                DMStxtLatitudeMin.Text = ""
            Else
                DMStxtLatitudeMin.Text = Value.ToString
            End If
        End Set
        Get
            If DMStxtLatitudeMin.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMStxtLatitudeMin.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Fractional latitude seconds; Double.MinValue means blank.
    ''' </summary>
    Public Property LatitudeDMSSec() As Double
        Set(ByVal Value As Double)
            If Value = Double.MinValue Then
                DMStxtLatitudeSec.Text = ""
            Else
                DMStxtLatitudeSec.Text = Value.ToString
            End If
        End Set
        Get
            If DMStxtLatitudeSec.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DMStxtLatitudeSec.Text)
            End If
        End Get
    End Property

    'RAD
    Public Property LongitudeRad() As Double
        Set(ByVal Value As Double)
            ' Radians carry their sign in the text itself, with no hemisphere combo.
            ' PerformConversions writes west and south as negative values, for example -0.218166
            ' for 12.5° W.
            If Value = Double.MinValue Then
                RadtxtLongitudeRad.Text = ""
            Else
                RadtxtLongitudeRad.Text = Value.ToString
            End If
        End Set
        Get
            ' The context menu and the copy handler read this getter, so blank radian text
            ' (Double.MinValue) keeps Copy disabled.
            If RadtxtLongitudeRad.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(RadtxtLongitudeRad.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Signed latitude in radians, using the same blank marker as LongitudeRad.
    ''' </summary>
    Public Property LatitudeRad() As Double
        Set(ByVal Value As Double)
            If Value = Double.MinValue Then
                RadtxtLatitudeRad.Text = ""
            Else
                RadtxtLatitudeRad.Text = Value.ToString
            End If
        End Set
        Get
            If RadtxtLatitudeRad.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(RadtxtLatitudeRad.Text)
            End If
        End Get
    End Property

    'UTM
    Public Property LongitudeUTM() As Double
        Set(ByVal Value As Double)
            ' UTM easting text with no sign handling; the zone and hemisphere are separate
            ' properties.
            If Value = Double.MinValue Then
                UTMtxtEasting.Text = ""
            Else
                UTMtxtEasting.Text = Value.ToString
            End If
        End Set
        Get
            If UTMtxtEasting.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(UTMtxtEasting.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' UTM northing text; Double.MinValue and blank text map to each other.
    ''' </summary>
    Public Property LatitudeUTM() As Double
        Set(ByVal Value As Double)
            If Value = Double.MinValue Then
                UTMtxtNorthing.Text = ""
            Else
                UTMtxtNorthing.Text = Value.ToString
            End If
        End Set
        Get
            If UTMtxtNorthing.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(UTMtxtNorthing.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The zone is kept as text: either "" or one of "1" to "60" from the list filled at start.
    ''' ValidateFields requires it to be non-empty, and PerformConversions reads it with CInt.
    ''' </summary>
    Public Property ZoneUTM() As String
        Set(ByVal Value As String)
            UTMcboZone.Text = Value.ToString
        End Set
        Get
            Return UTMcboZone.Text
        End Get
    End Property

    ''' <summary>
    ''' Reads the first character of the hemisphere combo. Initialization and BlankUTM always leave
    ''' "N" there, never an empty text.
    ''' </summary>
    Public Property ZoneNSUTM() As Char
        Set(ByVal Value As Char)
            UTMcboNSZone.Text = Value
        End Set
        Get
            Return CChar(UTMcboNSZone.Text)
        End Get
    End Property

    'Alternativa
    Public Property LongitudeAlt() As Double
        Set(ByVal Value As Double)
            ' Alternative easting as plain text; Double.MinValue and blank text map to each other.
            If Value = Double.MinValue Then
                AlttxtEasting.Text = ""
            Else
                AlttxtEasting.Text = Value.ToString
            End If
        End Set
        Get
            If AlttxtEasting.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(AlttxtEasting.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Alternative northing as plain text, with the same blank marker.
    ''' </summary>
    Public Property LatitudeAlt() As Double
        Set(ByVal Value As Double)
            If Value = Double.MinValue Then
                AlttxtNorthing.Text = ""
            Else
                AlttxtNorthing.Text = Value.ToString
            End If
        End Set
        Get
            If AlttxtNorthing.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(AlttxtNorthing.Text)
            End If
        End Get
    End Property

#End Region

#Region "Eventi"
    ''' <summary>
    ''' Raised from the Selecting handler after the conversion, carrying the tab just entered. The
    ''' sender is the one Selecting received, i.e. the tab control rather than this control.
    ''' </summary>
    Public Event ChangeCoordinatesType(ByVal sender As Object, ByVal tab As TabCoordinate)
#End Region

#Region "Metodi privati"
    ''' <summary>
    ''' Funzione che inizializza il controllo locale
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitializeMyComponent()
        'valori di default
        DegcboLongitudeEW.Items.Add("E")
        ' E/W and N/S are the only list items added. The getters test exactly "W" and "S", so any
        ' other text in these combos reads as east or north.
        DegcboLongitudeEW.Items.Add("W")

        DegcboLatitudeNS.Items.Add("N")
        DegcboLatitudeNS.Items.Add("S")

        DMMcboLongitudeEW.Items.Add("E")
        DMMcboLongitudeEW.Items.Add("W")

        DMMcboLatitudeNS.Items.Add("N")
        DMMcboLatitudeNS.Items.Add("S")

        DMScboLongitudeEW.Items.Add("E")
        DMScboLongitudeEW.Items.Add("W")

        DMScboLatitudeNS.Items.Add("N")
        DMScboLatitudeNS.Items.Add("S")

        ' The zone list starts with an empty entry, which is the "no zone" state that BlankUTM
        ' sets and ValidateFields tests for. It is followed by the 60 zones, 1 to 60.
        UTMcboZone.Items.Add("")
        For i As Integer = 1 To 60
            UTMcboZone.Items.Add(i.ToString)
        Next i
        UTMcboNSZone.Items.Add("N")
        UTMcboNSZone.Items.Add("S")

        ' These default hemispheres are the same ones the Blank routines restore.
        DegcboLongitudeEW.Text = "E"
        DegcboLatitudeNS.Text = "N"

        DMMcboLongitudeEW.Text = "E"
        DMMcboLatitudeNS.Text = "N"

        DMScboLongitudeEW.Text = "E"
        DMScboLatitudeNS.Text = "N"

        UTMcboZone.Text = ""
        UTMcboNSZone.Text = "N"

        ' mSelTab is still 0 here, so the control opens on the decimal-degree page, and that page
        ' is the first source for validation and conversion.
        TabControl1.SelectedIndex = mSelTab
    End Sub

    ''' <summary>
    ''' Funzione che gestisce il cambio di tab e porta i valori della forma di partenza in quella richiesta
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TabControl1_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Deselecting
        'verifica che la schermata di partenza sia corretta
        If Not ValidateFields(mSelTab) Then
            ' Cancelling Deselecting keeps the user on the tab with bad input. ValidateFields has
            ' already shown the message, and because the switch is stopped, Selecting does not run
            ' and nothing is converted.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Funzione che gestisce il cambio di tab e porta i valori della forma di partenza in quella richiesta
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        'Effettua le conversioni di coordinate
        PerformConversions(mSelTab)
        ' PerformConversions has just run with mSelTab still naming the tab being left, so values
        ' flowed from that tab to all the others. Only now is the index reported by TabControl1
        ' recorded as the new source tab and announced through the event.
        mSelTab = TabControl1.SelectedIndex
        RaiseEvent ChangeCoordinatesType(sender, CType(mSelTab, TabCoordinate))
    End Sub

    ''' <summary>
    ''' Verifica che i campi inseriti siano corretti
    ''' </summary>
    ''' <param name="SelectedTab"></param>
    ''' <remarks></remarks>
    Public Function ValidateFields(ByVal SelectedTab As Integer) As Boolean
        ' Starts as True so that the blank-tab branches, which leave through Exit Function, report
        ' success. Each failing check shows a message box and returns False at the first problem,
        ' leaving the later fields unchecked.
        ValidateFields = True

        Select Case SelectedTab
            Case TabCoordinate.Deg  '0- Decimal degree
                ' An entirely blank tab is a valid "no position" state. The other tabs are cleared
                ' so no stale coordinates from an earlier position survive, and the function
                ' returns True.
                If DegtxtLongitudeDeg.Text = "" And DegtxtLatitudeDeg.Text = "" Then
                    'blank this control and rbset others
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Function
                End If
                ' When only one field is filled, the blank one is written back as "0", and the
                ' user sees that zero. For example, longitude "12" with an empty latitude becomes
                ' latitude 0.
                If DegtxtLongitudeDeg.Text = "" Then DegtxtLongitudeDeg.Text = "0"
                If DegtxtLatitudeDeg.Text = "" Then DegtxtLatitudeDeg.Text = "0"
                ' IsNumeric runs before any CDbl, so the range tests below cannot throw on text
                ' such as "12a". VB's Or evaluates both sides, which is harmless here because
                ' IsNumeric does not throw.
                If Not IsNumeric(DegtxtLongitudeDeg.Text) Or Not IsNumeric(DegtxtLatitudeDeg.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' The text holds only the magnitude, since the hemisphere is in the combo.
                ' Anything negative is therefore refused, and longitude must lie between 0 and
                ' 180.
                If (CDbl(DegtxtLongitudeDeg.Text) < 0) Or (CDbl(DegtxtLongitudeDeg.Text) > 180) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Latitude magnitude must be between 0 and 90: "90" passes and "90.0001" fails.
                If (CDbl(DegtxtLatitudeDeg.Text) < 0) Or (CDbl(DegtxtLatitudeDeg.Text) > 90) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
            Case TabCoordinate.DMM  '1- Degree minutes minutes
                ' The "no position" case here requires all four DMM fields to be blank. The
                ' hemisphere combos are not considered.
                If DMMtxtLongitudeDeg.Text = "" And DMMtxtLongitudeMin.Text = "" And DMMtxtLatitudeDeg.Text = "" And DMMtxtLatitudeMin.Text = "" Then
                    'blank this control and rbset others
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Function
                End If
                ' Missing parts default to "0", so degrees "45" with no minutes is read as 45°
                ' 00'.
                If DMMtxtLongitudeDeg.Text = "" Then DMMtxtLongitudeDeg.Text = "0"
                If DMMtxtLongitudeMin.Text = "" Then DMMtxtLongitudeMin.Text = "0"
                If DMMtxtLatitudeDeg.Text = "" Then DMMtxtLatitudeDeg.Text = "0"
                If DMMtxtLatitudeMin.Text = "" Then DMMtxtLatitudeMin.Text = "0"
                ' All four texts must be numeric before the CDbl-based checks below run.
                If Not IsNumeric(DMMtxtLongitudeDeg.Text) Or Not IsNumeric(DMMtxtLongitudeMin.Text) Or Not IsNumeric(DMMtxtLatitudeDeg.Text) Or Not IsNumeric(DMMtxtLatitudeMin.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Degrees must be whole, so "45.6" is refused rather than converted as 46. The
                ' minutes are read with CDbl and keep their fraction.
                If (CDbl(DMMtxtLongitudeDeg.Text) < 0) Or (CDbl(DMMtxtLongitudeDeg.Text) <> System.Math.Floor(CDbl(DMMtxtLongitudeDeg.Text))) Or (CDbl(DMMtxtLongitudeDeg.Text) + CDbl(DMMtxtLongitudeMin.Text) / 60 > 180) Then
                    ' Reached for negative or fractional degrees, or when degrees plus minutes/60
                    ' exceed 180. For example, 179° 59.9' is 179.998 and passes, while 180° 0.5'
                    ' is 180.008 and fails.
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Minutes may be fractional but must be at least 0 and below 60: 59.999 passes,
                ' while 60 fails because it would need a carry into the degrees.
                If (CDbl(DMMtxtLongitudeMin.Text) < 0) Or (CDbl(DMMtxtLongitudeMin.Text) >= 60) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Same combined test for latitude: 89° 59.5' is 89.9917 and passes, while 90° 0.1'
                ' is 90.0017 and fails.
                If (CDbl(DMMtxtLatitudeDeg.Text) < 0) Or (CDbl(DMMtxtLatitudeDeg.Text) <> System.Math.Floor(CDbl(DMMtxtLatitudeDeg.Text))) Or (CDbl(DMMtxtLatitudeDeg.Text) + CDbl(DMMtxtLatitudeMin.Text) / 60 > 90) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Latitude minutes follow the same rule of at least 0 and below 60.
                If (CDbl(DMMtxtLatitudeMin.Text) < 0) Or (CDbl(DMMtxtLatitudeMin.Text) >= 60) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
            Case TabCoordinate.DMS  '2- Degree minutes secondes
                ' The six DMS fields must all be blank for the "no position" case to clear the
                ' other tabs.
                If DMStxtLongitudeDeg.Text = "" And DMStxtLongitudeMin.Text = "" And DMStxtLongitudeSec.Text = "" And _
                   DMStxtLatitudeDeg.Text = "" And DMStxtLatitudeMin.Text = "" And DMStxtLatitudeSec.Text = "" Then
                    'blank this control and rbset others
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Function
                End If
                ' Each missing part becomes "0" and is shown to the user that way, so degrees "10"
                ' alone is 10° 0' 0".
                If DMStxtLongitudeDeg.Text = "" Then DMStxtLongitudeDeg.Text = "0"
                If DMStxtLongitudeMin.Text = "" Then DMStxtLongitudeMin.Text = "0"
                If DMStxtLongitudeSec.Text = "" Then DMStxtLongitudeSec.Text = "0"
                If DMStxtLatitudeDeg.Text = "" Then DMStxtLatitudeDeg.Text = "0"
                If DMStxtLatitudeMin.Text = "" Then DMStxtLatitudeMin.Text = "0"
                If DMStxtLatitudeSec.Text = "" Then DMStxtLatitudeSec.Text = "0"
                If Not IsNumeric(DMStxtLongitudeDeg.Text) Or Not IsNumeric(DMStxtLongitudeMin.Text) Or Not IsNumeric(DMStxtLongitudeSec.Text) Or _
                   Not IsNumeric(DMStxtLatitudeDeg.Text) Or Not IsNumeric(DMStxtLatitudeMin.Text) Or Not IsNumeric(DMStxtLatitudeSec.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Combined longitude test: 179° 59' 59.9" is 179 + 0.98333 + 0.01664 = 179.99997
                ' and passes, while 180° 0' 1" is 180.00028 and fails.
                If (CInt(DMStxtLongitudeDeg.Text) < 0) Or (CInt(DMStxtLongitudeDeg.Text) + CDbl(DMStxtLongitudeMin.Text) / 60 + CDbl(DMStxtLongitudeSec.Text) / 3600 > 180) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' DMS minutes must be whole and between 0 and 59, so 59.5 is refused. The fraction
                ' belongs in the seconds field.
                If (CDbl(DMStxtLongitudeMin.Text) < 0) Or (CDbl(DMStxtLongitudeMin.Text) > 59) Or (CDbl(DMStxtLongitudeMin.Text) <> System.Math.Floor(CDbl(DMStxtLongitudeMin.Text))) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "59"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Seconds may be fractional but must be below 60: 59.95 passes and 60 fails.
                If (CDbl(DMStxtLongitudeSec.Text) < 0) Or (CDbl(DMStxtLongitudeSec.Text) >= 60) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Latitude version: 89° 59' 59" is 89.99972 and passes, while 90° 0' 1" fails.
                If (CInt(DMStxtLatitudeDeg.Text) < 0) Or (CInt(DMStxtLatitudeDeg.Text) + CDbl(DMStxtLatitudeMin.Text) / 60 + CDbl(DMStxtLatitudeSec.Text) / 3600 > 90) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Latitude minutes follow the same whole-number 0 to 59 rule as longitude minutes.
                If (CDbl(DMStxtLatitudeMin.Text) < 0) Or (CDbl(DMStxtLatitudeMin.Text) > 59) Or (CDbl(DMStxtLatitudeMin.Text) <> System.Math.Floor(CDbl(DMStxtLatitudeMin.Text))) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "59"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                If (CDbl(DMStxtLatitudeSec.Text) < 0) Or (CDbl(DMStxtLatitudeSec.Text) >= 60) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
            Case TabCoordinate.Rad  '3- radiants
                ' Only the two radian fields decide the blank case for this tab.
                If RadtxtLongitudeRad.Text = "" And RadtxtLatitudeRad.Text = "" Then
                    'blank this control and rbset others
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankUTM()
                    BlankAlt()
                    Exit Function
                End If
                If RadtxtLongitudeRad.Text = "" Then RadtxtLongitudeRad.Text = "0"
                If RadtxtLatitudeRad.Text = "" Then RadtxtLatitudeRad.Text = "0"
                ' Radian text is signed, so a leading minus still passes IsNumeric.
                If Not IsNumeric(RadtxtLongitudeRad.Text) Or Not IsNumeric(RadtxtLatitudeRad.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' The limits are -pi to pi, each rounded to mDecimalRad digits to match the
                ' precision of the stored radian text. With 4 digits, 180° W is stored as -3.1416;
                ' against the unrounded -3.14159265 it would fail, but against the rounded -3.1416
                ' it passes.
                If (CDbl(RadtxtLongitudeRad.Text) < Math.Round(-Math.PI, mDecimalRad)) Or (CDbl(RadtxtLongitudeRad.Text) > Math.Round(Math.PI, mDecimalRad)) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "-pi").Replace("{1}", "pi"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Latitude must lie within ±pi/2, rounded the same way; with 4 digits the limit is
                ' ±1.5708.
                If (CDbl(RadtxtLatitudeRad.Text) < Math.Round(-Math.PI / 2, mDecimalRad)) Or (CDbl(RadtxtLatitudeRad.Text) > Math.Round(Math.PI / 2, mDecimalRad)) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "-pi/2").Replace("{1}", "pi/2"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
            Case TabCoordinate.UTM  '4- utm
                ' The blank case needs easting, northing and zone all empty. The hemisphere combo
                ' is ignored because it always holds a letter.
                If UTMtxtEasting.Text = "" And UTMtxtNorthing.Text = "" And UTMcboZone.Text = "" Then
                    'blank this control and rbset others
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankAlt()
                    Exit Function
                End If
                ' Missing easting or northing becomes "0"; a zone is still required below.
                If UTMtxtEasting.Text = "" Then UTMtxtEasting.Text = "0"
                If UTMtxtNorthing.Text = "" Then UTMtxtNorthing.Text = "0"
                If Not IsNumeric(UTMtxtEasting.Text) Or Not IsNumeric(UTMtxtNorthing.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' The zone is checked after the numeric tests. An empty zone would make the CInt
                ' in PerformConversions throw.
                If UTMcboZone.Text = "" Then
                    MessageBox.Show(My.Resources.Messages.UTMZoneRequired, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                'verifica che le coordinate siano valide
                Dim GeoCoordUTM As New GeoCoordUTM(CInt(UTMcboZone.Text), CChar(UTMcboNSZone.Text), CDbl(UTMtxtEasting.Text), CDbl(UTMtxtNorthing.Text), 0)
                ' A UTM position is judged by converting it with the reference datum. A Nothing
                ' result is reported as an invalid UTM coordinate.
                Dim GeoCoordRad As GeoCoordRad = GeoCoordUTM.ToGeoCoordRad(mDatumRif)
                If IsNothing(GeoCoordRad) Then
                    MessageBox.Show(My.Resources.Messages.InvalidUTMCoord, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
            Case TabCoordinate.Alt  '5- Alternative coordinates
                ' Blank alternative easting and northing clear every other tab. The UTM zone is
                ' cleared there too, by BlankUTM.
                If AlttxtEasting.Text = "" And AlttxtNorthing.Text = "" Then
                    'blank this control and rbset others
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    Exit Function
                End If
                ' Missing alternative parts default to "0" before the numeric test.
                If AlttxtEasting.Text = "" Then AlttxtEasting.Text = "0"
                If AlttxtNorthing.Text = "" Then AlttxtNorthing.Text = "0"
                If Not IsNumeric(AlttxtEasting.Text) Or Not IsNumeric(AlttxtNorthing.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                'verifica che le coordinate siano valide
                Dim CartMeters As New CartMeters(CDbl(AlttxtEasting.Text), CDbl(AlttxtNorthing.Text), 0)
                ' The alternative position is valid only if it can be inverted through
                ' mProjectionAlt on mDatumAlt; a Nothing result is reported as invalid.
                Dim GeoCoordRad As GeoCoordRad = CartMeters.ProjectionInverse(mDatumAlt, mProjectionAlt)
                If IsNothing(GeoCoordRad) Then
                    MessageBox.Show(My.Resources.Messages.InvalidAltCoord, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
        End Select
        ' Reached only when no check failed, so the value set at the start, True, is returned.
        Return ValidateFields
    End Function

    ''' <summary>
    ''' Reimposta le tab con valori vuoti
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetAll()
        ' Clears every tab and resets hemispheres and zone. mSelTab, the datums and the projection
        ' are left untouched.
        BlankDeg()
        BlankDMM()
        BlankDMS()
        BlankRad()
        BlankUTM()
        BlankAlt()
    End Sub

    ''' <summary>
    ''' Effettua le conversioni di coordinate
    ''' </summary>
    ''' <param name="SelectedTab">Indica la tab da calcolare</param>
    ''' <remarks></remarks>
    Public Sub PerformConversions(ByVal SelectedTab As Integer)
        'impiega come base le coordinate IN RADIANTI
        Select Case SelectedTab
            ' Step one turns only the source tab into signed radian text; step two below fills
            ' every other tab from it. Callers validate first: this step has no Try, so a partly
            ' blank or non-numeric source tab makes CDbl or CInt throw.
            Case TabCoordinate.Deg  '0- Decimal degree
                'Verifica se esistono valori inseriti a video
                If DegtxtLongitudeDeg.Text = "" And DegtxtLatitudeDeg.Text = "" Then
                    'svuota i controlli con le coordinate alternative
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Sub
                End If
                ' The hemisphere becomes a sign before conversion: "12.5" with W is passed as
                ' DegToRad(-12.5).
                RadtxtLongitudeRad.Text = DegToRad(CDbl(DegtxtLongitudeDeg.Text) * CDbl(IIf(DegcboLongitudeEW.Text = "W", -1, 1))).ToString
                RadtxtLatitudeRad.Text = DegToRad(CDbl(DegtxtLatitudeDeg.Text) * CDbl(IIf(DegcboLatitudeNS.Text = "S", -1, 1))).ToString

            Case TabCoordinate.DMM  '1- Degree minutes minutes
                'Verifica se esistono valori inseriti a video
                If DMMtxtLongitudeDeg.Text = "" And DMMtxtLongitudeMin.Text = "" And DMMtxtLatitudeDeg.Text = "" And DMMtxtLatitudeMin.Text = "" Then
                    'svuota i controlli con le coordinate alternative
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Sub
                End If
                ' Each CoordDMM is built as sign (from the combo), whole degrees and fractional
                ' minutes, with degrees and minutes kept positive.
                RadtxtLongitudeRad.Text = DmmToRad(New CoordDMM(CInt(IIf(DMMcboLongitudeEW.Text = "W", -1, 1)), CInt(DMMtxtLongitudeDeg.Text), CDbl(DMMtxtLongitudeMin.Text))).ToString
                RadtxtLatitudeRad.Text = DmmToRad(New CoordDMM(CInt(IIf(DMMcboLatitudeNS.Text = "S", -1, 1)), CInt(DMMtxtLatitudeDeg.Text), CDbl(DMMtxtLatitudeMin.Text))).ToString
            Case TabCoordinate.DMS  '2- Degree minutes secondes
                'Verifica se esistono valori inseriti a video
                If DMStxtLongitudeDeg.Text = "" And DMStxtLongitudeMin.Text = "" And DMStxtLongitudeSec.Text = "" And _
                   DMStxtLatitudeDeg.Text = "" And DMStxtLatitudeMin.Text = "" And DMStxtLatitudeSec.Text = "" Then
                    'svuota i controlli con le coordinate alternative
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Sub
                End If
                ' CoordDMS follows the same pattern with whole minutes and fractional seconds.
                RadtxtLongitudeRad.Text = DmsToRad(New CoordDMS(CInt(IIf(DMScboLongitudeEW.Text = "W", -1, 1)), CInt(DMStxtLongitudeDeg.Text), CInt(DMStxtLongitudeMin.Text), CDbl(DMStxtLongitudeSec.Text))).ToString
                RadtxtLatitudeRad.Text = DmsToRad(New CoordDMS(CInt(IIf(DMScboLatitudeNS.Text = "S", -1, 1)), CInt(DMStxtLatitudeDeg.Text), CInt(DMStxtLatitudeMin.Text), CDbl(DMStxtLatitudeSec.Text))).ToString
            ' The radian tab is already the hub, so only the blank case needs handling. Non-blank
            ' text is used as typed and rounded at the end.
            Case TabCoordinate.Rad  '3- radiants
                'Verifica se esistono valori inseriti a video
                If RadtxtLongitudeRad.Text = "" And RadtxtLatitudeRad.Text = "" Then
                    'svuota i controlli con le coordinate alternative
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankUTM()
                    BlankAlt()
                    Exit Sub
                End If
            Case TabCoordinate.UTM  '4- utm
                'Verifica se esistono valori inseriti a video
                If UTMtxtEasting.Text = "" And UTMtxtNorthing.Text = "" And UTMcboZone.Text = "" Then
                    'svuota i controlli con le coordinate alternative
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankAlt()
                    Exit Sub
                End If
                ' This relies on ValidateFields having accepted the same input, since that is
                ' where a Nothing result from ToGeoCoordRad is turned into a message.
                Dim GeoCoordUTM As New GeoCoordUTM(CInt(UTMcboZone.Text), CChar(UTMcboNSZone.Text), CDbl(UTMtxtEasting.Text), CDbl(UTMtxtNorthing.Text), 0)
                Dim GeoCoordRad As GeoCoordRad = GeoCoordUTM.ToGeoCoordRad(mDatumRif)
                RadtxtLongitudeRad.Text = GeoCoordRad.Longitude.ToString
                RadtxtLatitudeRad.Text = GeoCoordRad.Latitude.ToString
            Case TabCoordinate.Alt  '5- Alternative coordinates
                'Verifica se esistono valori inseriti a video
                If AlttxtEasting.Text = "" And AlttxtNorthing.Text = "" Then
                    'svuota i controlli con le coordinate alternative
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    Exit Sub
                End If
                ' The alternative easting/northing are inverted through the alternative projection
                ' on the alternative datum, then moved to the reference datum with ConvDatum. The
                ' radian hub therefore always holds reference-datum coordinates.
                Dim CartMeters As New CartMeters(CDbl(AlttxtEasting.Text), CDbl(AlttxtNorthing.Text), 0)
                Dim GeoCoordPrimary As GeoCoordRad = CartMeters.ProjectionInverse(mDatumAlt, mProjectionAlt)
                Dim GeoCoordRad As GeoCoordRad = ConvDatum(GeoCoordPrimary, mDatumAlt, mDatumRif)
                RadtxtLongitudeRad.Text = GeoCoordRad.Longitude.ToString
                RadtxtLatitudeRad.Text = GeoCoordRad.Latitude.ToString
        End Select

        'DEG
        If SelectedTab <> TabCoordinate.Deg Then 'Esegue solo se prima non eseguito
            ' Each target tab is skipped when it is the source, so the user's input there is not
            ' rewritten by a round trip. Each target has its own Try, so a failing conversion
            ' blanks only its own tab.
            Try
                Dim LatitudeDeg As Double
                ' For example, -0.218166 rad gives about -12.5°: the text shows 12.5 rounded to
                ' mDecimalDeg, and the combo shows W.
                Dim LongitudeDeg As Double = RadToDeg(CDbl(RadtxtLongitudeRad.Text))
                DegtxtLongitudeDeg.Text = Math.Abs(Math.Round(LongitudeDeg, mDecimalDeg)).ToString    'valore assoluto
                DegcboLongitudeEW.Text = CStr(IIf(LongitudeDeg < 0, "W", "E"))
                LatitudeDeg = RadToDeg(CDbl(RadtxtLatitudeRad.Text))
                DegtxtLatitudeDeg.Text = Math.Abs(Math.Round(LatitudeDeg, mDecimalDeg)).ToString     'valore assoluto
                DegcboLatitudeNS.Text = CStr(IIf(LatitudeDeg < 0, "S", "N"))
            Catch ex As Exception
                BlankDeg()
            End Try
        End If

        'DMM
        If SelectedTab <> TabCoordinate.DMM Then 'Esegue solo se prima non eseguito
            Try
                Dim CoordDMMLat As CoordDMM
                ' The degree text is the absolute Degree, and the hemisphere comes from Sign. A
                ' zero degree part, as for -0.5°, cannot carry the minus on its own.
                Dim CoordDMMLon As CoordDMM = RadToDmm(CDbl(RadtxtLongitudeRad.Text), mDecimalMin)
                DMMtxtLongitudeDeg.Text = Math.Abs(CoordDMMLon.Degree).ToString  'valore assoluto
                DMMtxtLongitudeMin.Text = Math.Round(CoordDMMLon.Minutes, mDecimalMin).ToString
                DMMcboLongitudeEW.Text = CStr(IIf(CoordDMMLon.Sign < 0, "W", "E"))
                CoordDMMLat = RadToDmm(CDbl(RadtxtLatitudeRad.Text), mDecimalMin)
                DMMtxtLatitudeDeg.Text = Math.Abs(CoordDMMLat.Degree).ToString   'valore assoluto
                DMMtxtLatitudeMin.Text = Math.Round(CoordDMMLat.Minutes, mDecimalMin).ToString
                DMMcboLatitudeNS.Text = CStr(IIf(CoordDMMLat.Sign < 0, "S", "N"))
            Catch ex As Exception
                BlankDMM()
            End Try
        End If

        'DMS
        If SelectedTab <> TabCoordinate.DMS Then 'Esegue solo se prima non eseguito
            Try
                Dim CoordDMSLat As CoordDMS
                ' DMS minutes are written as returned; only the seconds are rounded, to
                ' mDecimalSec.
                Dim CoordDMSLon As CoordDMS = RadToDms(CDbl(RadtxtLongitudeRad.Text), mDecimalSec)
                DMStxtLongitudeDeg.Text = Math.Abs(CoordDMSLon.Degree).ToString  'Valore assoluto
                DMStxtLongitudeMin.Text = CoordDMSLon.Minutes.ToString
                DMStxtLongitudeSec.Text = Math.Round(CoordDMSLon.Seconds, mDecimalSec).ToString
                DMScboLongitudeEW.Text = CStr(IIf(CoordDMSLon.Sign < 0, "W", "E"))
                CoordDMSLat = RadToDms(CDbl(RadtxtLatitudeRad.Text), mDecimalSec)
                DMStxtLatitudeDeg.Text = Math.Abs(CoordDMSLat.Degree).ToString   'Valore assoluto
                DMStxtLatitudeMin.Text = CoordDMSLat.Minutes.ToString
                DMStxtLatitudeSec.Text = Math.Round(CoordDMSLat.Seconds, mDecimalSec).ToString
                DMScboLatitudeNS.Text = CStr(IIf(CoordDMSLat.Sign < 0, "S", "N"))
            Catch ex As Exception
                BlankDMS()
            End Try
        End If


        'UTM
        If SelectedTab <> TabCoordinate.UTM Then 'Esegue solo se prima non eseguito
            Try
                ' GeoCoordRad takes longitude, then latitude, then 0, matching the copy handler.
                ' The zone and hemisphere shown are the ones ToGeoCoordUTM returns for the
                ' reference datum.
                Dim GeoCoordRad As New GeoCoordRad(CDbl(RadtxtLongitudeRad.Text), CDbl(RadtxtLatitudeRad.Text), 0)
                Dim GeoCoordUTM As GeoCoordUTM = GeoCoordRad.ToGeoCoordUTM(mDatumRif)
                UTMtxtEasting.Text = Math.Round(GeoCoordUTM.X, mDecimalAlt).ToString
                UTMtxtNorthing.Text = Math.Round(GeoCoordUTM.Y, mDecimalAlt).ToString
                UTMcboZone.Text = GeoCoordUTM.Zone.ToString
                UTMcboNSZone.Text = CStr(GeoCoordUTM.ZoneNS)
            Catch ex As Exception
                BlankUTM()
            End Try
        End If

        If SelectedTab <> TabCoordinate.Alt Then 'Esegue solo se prima non eseguito
            ' This is the reverse of the Alt source case: ConvDatum from the reference to the
            ' alternative datum, then ProjectionForward. Any exception, for example with no
            ' projection assigned, blanks only the alternative fields.
            Try
                Dim GeoCoordPrimary As New GeoCoordRad(CDbl(RadtxtLongitudeRad.Text), CDbl(RadtxtLatitudeRad.Text), 0)
                Dim GeoCoordRad As GeoCoordRad = ConvDatum(GeoCoordPrimary, mDatumRif, mDatumAlt)
                Dim CartMeters As CartMeters = GeoCoordRad.ProjectionForward(mDatumAlt, mProjectionAlt)
                AlttxtEasting.Text = Math.Round(CartMeters.X, mDecimalAlt).ToString
                AlttxtNorthing.Text = Math.Round(CartMeters.Y, mDecimalAlt).ToString
            Catch ex As Exception
                BlankAlt()
            End Try
        End If

        'conversione da radiante a radiante con accuratezza definita
        RadtxtLongitudeRad.Text = Math.Round(CDbl(RadtxtLongitudeRad.Text), Me.mDecimalRad).ToString
        ' The radian fields are rounded last, so every other tab was computed from the unrounded
        ' values. This step has no Try and is skipped only by the blank exits above.
        RadtxtLatitudeRad.Text = Math.Round(CDbl(RadtxtLatitudeRad.Text), Me.mDecimalRad).ToString
    End Sub

    ''' <summary>
    ''' Blank deg values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BlankDeg()
        'Svuota gli altri campi
        DegtxtLongitudeDeg.Text = ""
        ' Hemispheres go back to E/N rather than empty, matching the initial defaults and the
        ' property setters' blank marker.
        DegcboLongitudeEW.Text = "E"
        DegtxtLatitudeDeg.Text = ""
        DegcboLatitudeNS.Text = "N"
    End Sub

    ''' <summary>
    ''' Blank dmm values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BlankDMM()
        'Svuota gli altri campi
        DMMtxtLongitudeDeg.Text = ""
        ' Clears both DMM degree and minute fields and restores the E/N defaults.
        DMMtxtLongitudeMin.Text = ""
        DMMcboLongitudeEW.Text = "E"
        DMMtxtLatitudeDeg.Text = ""
        DMMtxtLatitudeMin.Text = ""
        DMMcboLatitudeNS.Text = "N"
    End Sub

    ''' <summary>
    ''' Blank dms values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BlankDMS()
        ' Clears all six DMS text fields; the two combos are set back to E and N.
        DMStxtLongitudeDeg.Text = ""
        DMStxtLongitudeMin.Text = ""
        DMStxtLongitudeSec.Text = ""
        DMScboLongitudeEW.Text = "E"
        DMStxtLatitudeDeg.Text = ""
        DMStxtLatitudeMin.Text = ""
        DMStxtLatitudeSec.Text = ""
        DMScboLatitudeNS.Text = "N"
    End Sub

    ''' <summary>
    ''' Blank rad values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BlankRad()
        ' Blank radian text is what the blank checks and the Double.MinValue getters recognize as
        ' "no position".
        RadtxtLongitudeRad.Text = ""
        RadtxtLatitudeRad.Text = ""
    End Sub

    ''' <summary>
    ''' BLank utm values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BlankUTM()
        ' The zone returns to the empty first list entry, which is the state ValidateFields treats
        ' as "no UTM position".
        UTMtxtEasting.Text = ""
        UTMtxtNorthing.Text = ""
        UTMcboZone.Text = ""
        UTMcboNSZone.Text = "N"
    End Sub

    ''' <summary>
    ''' Blank altern values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BlankAlt()
        ' The alternative tab has no hemisphere combos, and the projection name box is left as it
        ' is.
        AlttxtEasting.Text = ""
        AlttxtNorthing.Text = ""
    End Sub

    ''' <summary>
    ''' Removing a page from TabPages hides it without disposing it, so ShowTabPage can put the same
    ''' instance back later.
    ''' </summary>
    Private Sub HideTabPage(ByVal tp As System.Windows.Forms.TabPage)
        If TabControl1.TabPages.Contains(tp) Then
            TabControl1.TabPages.Remove(tp)
        End If
    End Sub
    Private Sub ShowTabPage(ByVal tp As System.Windows.Forms.TabPage)
        ' Uses the current page count as the index, so the page is appended after the last one.
        ShowTabPage(tp, TabControl1.TabPages.Count)
    End Sub

    Private Sub ShowTabPage(ByVal tp As System.Windows.Forms.TabPage, ByVal index As Integer)
        ' A page that is already present is left where it is, so repeated ProjectionAlt
        ' assignments neither insert it twice nor move it.
        If TabControl1.TabPages.Contains(tp) Then
            Exit Sub
        End If
        TabControl1.TabPages.Insert(index, tp)
    End Sub


#End Region

#Region "Procedura gestione contextmenu"
    ''' <summary>
    ''' Gestisce le opzioni di copia e incolla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Both items start disabled, so every exit below leaves them off unless a check explicitly
        ' enables them.
        CopyToolStripMenuItem.Enabled = False
        PasteToolStripMenuItem.Enabled = False

        'Valida i campi
        If Not ValidateFields(mSelTab) Then
            ' Invalid input, already reported by a message box, leaves both items off. Opening the
            ' menu can itself write "0" into blank fields and, through PerformConversions, rewrite
            ' the other tabs.
            Exit Sub
        End If

        'determina le coordinate impostate
        PerformConversions(mSelTab)

        'il copia e incolla è disponibile solo se le coordinate sono definite
        If Not IsNothing(DatumRif) AndAlso LongitudeRad <> Double.MinValue AndAlso LatitudeRad <> Double.MinValue Then
            ' Copy needs a reference datum and both radian fields filled, i.e. not the
            ' Double.MinValue that LongitudeRad and LatitudeRad return for blank text.
            CopyToolStripMenuItem.Enabled = True
        End If

        'recupera i dati contenuti negli appa negli appunti
        Dim iData As IDataObject = Clipboard.GetDataObject()

        ' This format name must match the one used in the Copy and Paste handlers exactly, or
        ' pasting is never offered. An empty clipboard (Nothing on Mono) offers nothing to paste.
        If iData IsNot Nothing AndAlso iData.GetDataPresent("Cartography.ClipCoordinatesType") Then
            ' Paste is offered only when the object read back has both a datum and coordinates
            ' set.
            Dim copiedData As Cartography.ClipCoordinatesType = CType(iData.GetData("Cartography.ClipCoordinatesType"), Cartography.ClipCoordinatesType)
            'verifica che vi sia un dato valido negli appunti
            If Not IsNothing(copiedData) AndAlso Not IsNothing(copiedData.ClipDatum) AndAlso Not IsNothing(copiedData.ClipCoordinates) Then
                PasteToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Packs the reference datum with the current radian position, already rounded to DecimalRad by
    ''' the Opening handler. The same format name is used as in the Opening and Paste handlers.
    ''' Clipboard.SetDataObject without the copy flag keeps the data only while this application
    ''' runs.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        'crea un oggetto da copiare in memoria
        Dim ClipData As Cartography.ClipCoordinatesType = New Cartography.ClipCoordinatesType(Me.DatumRif, New GeoCoordRad(Me.LongitudeRad, Me.LatitudeRad, 0))

        'specifica il tipo dati
        Dim dao As DataObject = New DataObject()

        'inserisci il dado TypeCoordinate negli appunti
        dao.SetData("Cartography.ClipCoordinatesType", ClipData)

        'copia negli appunti
        Clipboard.SetDataObject(dao)

    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        'recupera i dati contenuti negli appa negli appunti
        Dim iData As IDataObject = Clipboard.GetDataObject()

        ' The same format name and checks as the Opening handler are repeated, because the
        ' clipboard may change between opening the menu and clicking.
        If iData IsNot Nothing AndAlso iData.GetDataPresent("Cartography.ClipCoordinatesType") Then
            Dim copiedData As Cartography.ClipCoordinatesType = CType(iData.GetData("Cartography.ClipCoordinatesType"), Cartography.ClipCoordinatesType)
            'verifica che vi sia un dato valido negli appunti
            If Not IsNothing(copiedData) AndAlso Not IsNothing(copiedData.ClipDatum) AndAlso Not IsNothing(copiedData.ClipCoordinates) Then
                'determina le coordinate relative al datum corrente
                Dim GeoCoordRad As Coordinates.GeoCoordRad = ConvDatum(copiedData.ClipCoordinates, copiedData.ClipDatum, DatumRif)

                ' ConvDatum re-expresses the copied position in this control's reference datum.
                ' Setting the radian properties writes the text, then PerformConversions with Rad
                ' as the source rebuilds every other tab, including the selected one, and rounds
                ' the radians. mSelTab is unchanged, so the visible tab stays put.
                LongitudeRad = GeoCoordRad.Longitude
                LatitudeRad = GeoCoordRad.Latitude

                PerformConversions(TabCoordinate.Rad)
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
