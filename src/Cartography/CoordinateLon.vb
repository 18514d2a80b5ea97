' Edits one longitude in four notations, each on its own tab of TabControl1: decimal degrees,
' degrees with decimal minutes, degrees-minutes-seconds, and radians. The sign is never typed into
' a number field; the E/W combo on each degree tab carries it, and only the radian value is itself
' signed. The radian text box is the hub: PerformConversions turns the active tab into radians and
' then rebuilds every other tab from that radian text. When the user switches tabs, Deselecting
' validates the tab being left and can cancel the switch, and Selecting then converts from it and
' raises ChangeCoordinatesType. An empty field means "no value": getters report it as
' Integer.MinValue or Double.MinValue, and setters given those sentinels blank the field.
Namespace Cartography
Public Class CoordinateLon

    ''' <summary>
    ''' The values 0 to 3 match the tab indexes that ValidateFields and PerformConversions use in
    ''' their Select Case.
    ''' </summary>
    Enum TabCoordinate
        Deg = 0
        DMM = 1
        DMS = 2
        Rad = 3
    End Enum

    ''' <summary>
    ''' Index of the tab whose fields are the current source of truth. Deselecting validates this
    ''' tab and Selecting converts from it before the field is overwritten.
    ''' </summary>
    Private mSelTab As Integer = 0
    Private mOnlyRead As Boolean = False
    ''' <summary>
    ''' The digit counts below are the rounding places that PerformConversions applies when it
    ''' writes derived values into the other tabs.
    ''' </summary>
    Private mDecimalDeg As Integer = 6
    ''' <summary>
    ''' Also passed to RadToDmm, so it affects the minutes value computed there as well as the later
    ''' display rounding.
    ''' </summary>
    Private mDecimalMin As Integer = 3
    Private mDecimalSec As Integer = 1
    ''' <summary>
    ''' Also sets the precision of the ±π bound in ValidateFields.
    ''' </summary>
    Private mDecimalRad As Integer = 15
    Private mDecimalAlt As Integer = 1

    ''' <summary>
    ''' tab is the new value of mSelTab; the event passes that Integer through as a TabCoordinate.
    ''' </summary>
    Public Event ChangeCoordinatesType(ByVal sender As Object, ByVal tab As TabCoordinate)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitializeMyComponent()

    End Sub

    ''' <summary>
    ''' Goes straight to TabControl1.SelectedIndex, not to mSelTab.
    ''' </summary>
    Property TabSelected() As Integer
        Get
            Return TabControl1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            TabControl1.SelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Text boxes are locked through ReadOnly, while the E/W combos have to be disabled, because
    ''' ComboBox has no ReadOnly property. Tab switching, and so conversion, still works while
    ''' locked.
    ''' </summary>
    Property OnlyRead() As Boolean
        Get
            Return mOnlyRead
        End Get
        Set(ByVal value As Boolean)
            mOnlyRead = value
            DegtxtLongitudeDeg.ReadOnly = mOnlyRead
            DegcboLongitudeEW.Enabled = Not mOnlyRead
            DMMtxtLongitudeDeg.ReadOnly = mOnlyRead
            DMMtxtLongitudeMin.ReadOnly = mOnlyRead
            DMMcboLongitudeEW.Enabled = Not mOnlyRead
            DMStxtLongitudeDeg.ReadOnly = mOnlyRead
            DMStxtLongitudeMin.ReadOnly = mOnlyRead
            DMStxtLongitudeSec.ReadOnly = mOnlyRead
            DMScboLongitudeEW.Enabled = Not mOnlyRead
            RadtxtLongitudeRad.ReadOnly = mOnlyRead
        End Set
    End Property

    Property DecimalDeg() As Integer
        Get
            Return mDecimalDeg
        End Get
        Set(ByVal value As Integer)
            mDecimalDeg = value
        End Set
    End Property

    Property DecimalMin() As Integer
        Get
            Return mDecimalMin
        End Get
        Set(ByVal value As Integer)
            mDecimalMin = value
        End Set
    End Property

    Property DecimalSec() As Integer
        Get
            Return mDecimalSec
        End Get
        Set(ByVal value As Integer)
            mDecimalSec = value
        End Set
    End Property

    Property DecimalRad() As Integer
        Get
            Return mDecimalRad
        End Get
        Set(ByVal value As Integer)
            mDecimalRad = value
        End Set
    End Property

    Property DecimalAlt() As Integer
        Get
            Return mDecimalAlt
        End Get
        Set(ByVal value As Integer)
            mDecimalAlt = value
        End Set
    End Property

    ''' <summary>
    ''' The getter multiplies the typed magnitude by -1 when the combo shows W, so "12.5" with W
    ''' returns -12.5. CDbl throws if the text is not numeric.
    ''' </summary>
    Property LongitudeDeg() As Double
        Get
            If DegtxtLongitudeDeg.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DegtxtLongitudeDeg.Text) * CDbl(IIf(DegcboLongitudeEW.Text = "W", -1, +1))
            End If
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                DegtxtLongitudeDeg.Text = ""
                DegcboLongitudeEW.Text = "E"
            Else
                If value < 0.0# Then
                    DegcboLongitudeEW.Text = "W"
                Else
                    DegcboLongitudeEW.Text = "E"
                End If
                DegtxtLongitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The degrees carry the sign of the whole DMM value and the minutes stay unsigned. Setting 0
    ''' always selects E.
    ''' </summary>
    Property LongitudeDMMDeg() As Integer
        Get
            If DMMtxtLongitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMMtxtLongitudeDeg.Text) * CInt(IIf(DMMcboLongitudeEW.Text = "W", -1, +1))
            End If
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                DMMcboLongitudeEW.Text = "E"
                DMMtxtLongitudeDeg.Text = ""
            Else
                If value < 0 Then
                    DMMcboLongitudeEW.Text = "W"
                Else
                    DMMcboLongitudeEW.Text = "E"
                End If
                DMMtxtLongitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unsigned minutes. The sign comes only from LongitudeDMMDeg and the DMM combo.
    ''' </summary>
    Property LongitudeDMMMin() As Double
        Get
            If DMMtxtLongitudeMin.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DMMtxtLongitudeMin.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                DMMtxtLongitudeMin.Text = ""
            Else
                DMMtxtLongitudeMin.Text = value.ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same scheme as LongitudeDMMDeg, but on the DMS tab. CInt rounds a fractional entry instead
    ''' of rejecting it.
    ''' </summary>
    Property LongitudeDMSDeg() As Integer
        Get
            If DMStxtLongitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMStxtLongitudeDeg.Text) * CInt(IIf(DMScboLongitudeEW.Text = "W", -1, +1))
            End If
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                DMStxtLongitudeDeg.Text = ""
                DMScboLongitudeEW.Text = "E"
            Else
                If value < 0 Then
                    DMScboLongitudeEW.Text = "W"
                Else
                    DMScboLongitudeEW.Text = "E"
                End If
                DMStxtLongitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unsigned whole minutes for DMS. The sign comes from the DMS combo.
    ''' </summary>
    Property LongitudeDMSMin() As Integer
        Get
            If DMStxtLongitudeMin.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMStxtLongitudeMin.Text)
            End If
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                DMStxtLongitudeMin.Text = ""
            Else
                DMStxtLongitudeMin.Text = value.ToString
            End If
        End Set
    End Property

    Property LongitudeDMSSec() As Double
        Get
            If DMStxtLongitudeSec.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DMStxtLongitudeSec.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                DMStxtLongitudeSec.Text = ""
            Else
                DMStxtLongitudeSec.Text = value.ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' Radians are signed directly, since no E/W combo exists on this tab.
    ''' </summary>
    Property LongitudeRad() As Double
        Get
            If RadtxtLongitudeRad.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(RadtxtLongitudeRad.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                RadtxtLongitudeRad.Text = ""
            Else
                RadtxtLongitudeRad.Text = value.ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs after InitializeComponent, because the combos and TabControl1 must already exist. Each
    ''' combo is given E and W and starts on E, which is the same state the Blank helpers restore.
    ''' </summary>
    Public Sub InitializeMyComponent()
        DegcboLongitudeEW.Items.Add("E")
        DegcboLongitudeEW.Items.Add("W")
        DMMcboLongitudeEW.Items.Add("E")
        DMMcboLongitudeEW.Items.Add("W")
        DMScboLongitudeEW.Items.Add("E")
        DMScboLongitudeEW.Items.Add("W")
        DegcboLongitudeEW.Text = "E"
        DMMcboLongitudeEW.Text = "E"
        DMScboLongitudeEW.Text = "E"
        TabControl1.SelectedIndex = mSelTab
    End Sub

    ''' <summary>
    ''' Keeps the user on the current tab until its fields pass ValidateFields. That order
    ''' guarantees the conversion in Selecting only ever parses numeric, in-range text.
    ''' </summary>
    Private Sub TabControl1_Deselecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Deselecting
        If Not ValidateFields(mSelTab) Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' PerformConversions must run before mSelTab is reassigned, because mSelTab still names the
    ''' tab just validated, which is the source of the conversion.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        Call PerformConversions(mSelTab)
        mSelTab = TabControl1.SelectedIndex
        RaiseEvent ChangeCoordinatesType(sender, mSelTab)
    End Sub

    ''' <summary>
    ''' Shows a message box and returns False on the first bad field. A tab with every field empty
    ''' is accepted and blanks the other three tabs, so clearing one notation clears them all.
    ''' Partly filled tabs get "0" in the blank fields, so DMM degrees "12" with empty minutes is
    ''' read as 12°0'.
    ''' </summary>
    Public Function ValidateFields(ByVal SelectedTab As Integer) As Boolean
        Dim iRet As Boolean = True

        Select Case SelectedTab
            Case 0
                'Deg
                If DegtxtLongitudeDeg.Text = "" Then
                    'Lascia tutto vuoto
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    Return True
                End If

                If DegtxtLongitudeDeg.Text = "" Then DegtxtLongitudeDeg.Text = "0"

                If Not IsNumeric(DegtxtLongitudeDeg.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' The bound is 0 to 180 rather than -180 to 180, because the sign lives in the
                ' combo.
                If CDbl(DegtxtLongitudeDeg.Text) < 0.0# Or CDbl(DegtxtLongitudeDeg.Text) > 180.0# Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If

            Case 1
                'DMM
                If DMMtxtLongitudeDeg.Text = "" And DMMtxtLongitudeMin.Text = "" Then
                    'Lascia tutto vuoto
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    Return True
                End If

                If DMMtxtLongitudeDeg.Text = "" Then DMMtxtLongitudeDeg.Text = "0"
                If DMMtxtLongitudeMin.Text = "" Then DMMtxtLongitudeMin.Text = "0"

                If Not IsNumeric(DMMtxtLongitudeDeg.Text) Or Not IsNumeric(DMMtxtLongitudeMin.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Degrees must be whole, so 12.7 is refused rather than taken as 13.
                ' IsNumeric and CDbl parse with the current culture.
                If CDbl(DMMtxtLongitudeDeg.Text) < 0 Or CDbl(DMMtxtLongitudeDeg.Text) <> System.Math.Floor(CDbl(DMMtxtLongitudeDeg.Text)) Or CDbl(DMMtxtLongitudeDeg.Text) > 180 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Minutes must stay below 60, so 59.999 passes but 60 does not.
                If CDbl(DMMtxtLongitudeMin.Text) < 0.0# Or CDbl(DMMtxtLongitudeMin.Text) >= 60.0# Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                If CInt(DMMtxtLongitudeDeg.Text) = 180 And CDbl(DMMtxtLongitudeMin.Text) <> 0.0# Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If

            Case 2
                'DMS
                If DMStxtLongitudeDeg.Text = "" And DMStxtLongitudeMin.Text = "" And DMStxtLongitudeSec.Text = "" Then
                    'Lascia tutto vuoto
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    Return True
                End If

                If DMStxtLongitudeDeg.Text = "" Then DMStxtLongitudeDeg.Text = "0"
                If DMStxtLongitudeMin.Text = "" Then DMStxtLongitudeMin.Text = "0"
                If DMStxtLongitudeSec.Text = "" Then DMStxtLongitudeSec.Text = "0"

                If Not IsNumeric(DMStxtLongitudeDeg.Text) Or Not IsNumeric(DMStxtLongitudeMin.Text) Or Not IsNumeric(DMStxtLongitudeSec.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Uses CInt, so fractional degrees are rounded before this range check rather than
                ' rejected, unlike the DMM check.
                If CInt(DMStxtLongitudeDeg.Text) < 0 Or CInt(DMStxtLongitudeDeg.Text) > 180 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' Minutes must be whole and between 0 and 59. Seconds below may be fractional but
                ' must stay under 60.
                If CDbl(DMStxtLongitudeMin.Text) < 0 Or CDbl(DMStxtLongitudeMin.Text) > 59 Or CDbl(DMStxtLongitudeMin.Text) <> System.Math.Floor(CDbl(DMStxtLongitudeMin.Text)) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "59"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                If CDbl(DMStxtLongitudeSec.Text) < 0.0# Or CDbl(DMStxtLongitudeSec.Text) >= 60.0# Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' As with DMM, 180° is accepted only with zero minutes and zero seconds.
                If CInt(DMStxtLongitudeDeg.Text) = 180 And (CInt(DMStxtLongitudeMin.Text) <> 0 Or CDbl(DMStxtLongitudeSec.Text) <> 0.0#) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If

            Case 3
                '"Rad
                If RadtxtLongitudeRad.Text = "" Then
                    'Lascia tutto vuoto
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    Return True
                End If

                If RadtxtLongitudeRad.Text = "" Then RadtxtLongitudeRad.Text = "0"

                If Not IsNumeric(RadtxtLongitudeRad.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                ' The bound is π rounded to mDecimalRad places, so with the default of 15 the
                ' limit is ±3.141592653589793. That matches the precision PerformConversions
                ' writes back.
                If CDbl(RadtxtLongitudeRad.Text) < Math.Round(-Math.PI, mDecimalRad) Or CDbl(RadtxtLongitudeRad.Text) > Math.Round(Math.PI, mDecimalRad) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "-pi").Replace("{1}", "pi"), My.Resources.Messages.Coordinates, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
        End Select

        Return iRet
    End Function

    ''' <summary>
    ''' Blanks all four tabs and sets every combo to E, so every getter then returns its MinValue
    ''' sentinel.
    ''' </summary>
    Public Sub ResetAll()
        BlankDeg()
        BlankDMM()
        BlankDMS()
        BlankRad()
    End Sub

    ''' <summary>
    ''' Expects the tab's fields to have passed ValidateFields first, because CDbl and CInt throw on
    ''' non-numeric text here. For the Deg tab, "12.5" with W gives DegToRad(-12.5), about -0.21817
    ''' rad. That value then fills DMM as 12° 30' W and DMS as 12° 30' 0" W. An empty source tab
    ''' blanks the others and returns before any radian text is touched.
    ''' </summary>
    Public Sub PerformConversions(ByVal SelectedTab As Integer)

        Select Case SelectedTab
            Case 0
                'Deg
                If DegtxtLongitudeDeg.Text = "" Then
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    Exit Sub
                End If
                ' Only the radian box is written here. The DMM and DMS tabs are filled from it
                ' further down.
                RadtxtLongitudeRad.Text = DegToRad(CDbl(DegtxtLongitudeDeg.Text) * CDbl(IIf(DegcboLongitudeEW.Text = "W", -1, +1))).ToString
            Case 1
                'DMM
                If DMMtxtLongitudeDeg.Text = "" And DMMtxtLongitudeMin.Text = "" Then
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    Exit Sub
                End If
                RadtxtLongitudeRad.Text = DmmToRad(New Coordinates.CoordDMM(CInt(IIf(DMMcboLongitudeEW.Text = "W", -1, +1)), CInt(DMMtxtLongitudeDeg.Text), CDbl(DMMtxtLongitudeMin.Text))).ToString
            Case 2
                'DMS
                If DMStxtLongitudeDeg.Text = "" And DMStxtLongitudeMin.Text = "" And DMStxtLongitudeSec.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    Exit Sub
                End If
                RadtxtLongitudeRad.Text = DmsToRad(New Coordinates.CoordDMS(CInt(IIf(DMScboLongitudeEW.Text = "W", -1, +1)), CInt(DMStxtLongitudeDeg.Text), CInt(DMStxtLongitudeMin.Text), CDbl(DMStxtLongitudeSec.Text))).ToString
            ' The radian text already is the source, so it is neither recomputed nor blanked.
            Case 3
                '"Rad
                If RadtxtLongitudeRad.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    Exit Sub
                End If
        End Select

        ' Each target tab gets its own Try, so a conversion failure blanks only that tab and
        ' leaves the others filled.
        If SelectedTab <> 0 Then
            Try
                'Deg
                Dim rad As Double = RadToDeg(CDbl(RadtxtLongitudeRad.Text))
                ' The magnitude is rounded to mDecimalDeg places and its sign goes to the combo.
                DegtxtLongitudeDeg.Text = Math.Abs(Math.Round(rad, mDecimalDeg)).ToString
                DegcboLongitudeEW.Text = CStr(IIf(rad < 0.0#, "W", "E"))
            Catch ex As Exception
                BlankDeg()
            End Try
        End If

        If SelectedTab <> 1 Then
            Try
                'DMM
                Dim dmm As Coordinates.CoordDMM = RadToDmm(CDbl(RadtxtLongitudeRad.Text), mDecimalMin)
                ' Only the degrees are made absolute; the W/E choice comes from dmm.Sign. That
                ' keeps west longitudes under one degree correct even when the degrees are 0.
                DMMtxtLongitudeDeg.Text = Math.Abs(dmm.Degree).ToString
                DMMtxtLongitudeMin.Text = Math.Round(dmm.Minutes, mDecimalMin).ToString
                DMMcboLongitudeEW.Text = CStr(IIf(dmm.Sign < 0, "W", "E"))
            Catch ex As Exception
                BlankDMM()
            End Try
        End If

        If SelectedTab <> 2 Then
            Try
                'DMS
                Dim dms As Coordinates.CoordDMS = RadToDms(CDbl(RadtxtLongitudeRad.Text), mDecimalSec)
                DMStxtLongitudeDeg.Text = Math.Abs(dms.Degree).ToString
                DMStxtLongitudeMin.Text = dms.Minutes.ToString
                DMStxtLongitudeSec.Text = Math.Round(dms.Seconds, mDecimalSec).ToString
                DMScboLongitudeEW.Text = CStr(IIf(dms.Sign < 0, "W", "E"))
            Catch ex As Exception
                BlankDMS()
            End Try
        End If

        '"Rad
        RadtxtLongitudeRad.Text = Math.Round(CDbl(RadtxtLongitudeRad.Text), mDecimalRad).ToString
    End Sub

    ''' <summary>
    ''' Each Blank helper restores a tab to the empty state that its getters read as MinValue, with
    ''' the combo back on E.
    ''' </summary>
    Private Sub BlankDeg()
        DegtxtLongitudeDeg.Text = ""
        DegcboLongitudeEW.Text = "E"
    End Sub

    Private Sub BlankDMM()
        DMMtxtLongitudeDeg.Text = ""
        DMMtxtLongitudeMin.Text = ""
        DMMcboLongitudeEW.Text = "E"
    End Sub

    Private Sub BlankDMS()
        DMStxtLongitudeDeg.Text = ""
        DMStxtLongitudeMin.Text = ""
        DMStxtLongitudeSec.Text = ""
        DMScboLongitudeEW.Text = "E"
    End Sub

    Private Sub BlankRad()
        RadtxtLongitudeRad.Text = ""
    End Sub

    ''' <summary>
    ''' Removing a page shifts the indexes of the pages after it, but ValidateFields,
    ''' PerformConversions and TabCoordinate all pick the notation by index.
    ''' </summary>
    Private Sub HideTabPage(ByVal tp As TabPage)
        If TabControl1.TabPages.Contains(tp) Then
            TabControl1.TabPages.Remove(tp)
        End If
    End Sub

    ''' <summary>
    ''' Appends at the end.
    ''' </summary>
    Private Sub ShowTabPage(ByVal tp As TabPage)
        ShowTabPage(tp, TabControl1.TabPages.Count)
    End Sub

    ''' <summary>
    ''' A page that is already present is left where it is, so repeated calls never duplicate it.
    ''' </summary>
    Private Sub ShowTabPage(ByVal tp As TabPage, ByVal index As Integer)
        If TabControl1.TabPages.Contains(tp) Then
            Return
        End If
        TabControl1.TabPages.Insert(index, tp)
    End Sub

End Class
End Namespace
