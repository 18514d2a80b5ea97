' Provides a latitude input control that shows one value on four tab pages: decimal degrees,
' degrees with decimal minutes, degrees-minutes-seconds and radians. The first three tabs pair
' unsigned text boxes with an N/S combo, and the radians tab keeps the sign in the number. When
' the user leaves a tab, TabControl1_Deselecting runs ValidateFields on the tab recorded in
' mSelTab and cancels the switch on failure. TabControl1_Selecting then runs PerformConversions
' from that same tab, which routes the value through the radians box and refills the other tabs
' from it. The typed properties use Double.MinValue or Integer.MinValue to mean an empty field.
Namespace Cartography
Public Class CoordinateLat

    'Definizione degli enumeratori
    Public Enum TabCoordinate
        ''' <summary>
        ''' These values double as tab page positions: ValidateFields and PerformConversions compare
        ''' them against TabControl1 indices, so the page order decides which fields are read.
        ''' </summary>
        Deg = 0
        DMM = 1
        DMS = 2
        Rad = 3
    End Enum

    ''' <summary>
    ''' Index of the tab whose fields are the current source of the value. The tab handlers read it
    ''' before TabControl1_Selecting overwrites it, and InitializeMyComponent applies it to
    ''' TabControl1.
    ''' </summary>
    Private mSelTab As Integer = 0
    Private mOnlyRead As Boolean = False
    ''' <summary>
    ''' Digit counts used when PerformConversions rounds derived values: degrees 6, minutes 3,
    ''' seconds 1 and radians 15. mDecimalRad also rounds the ±pi/2 limits in ValidateFields.
    ''' </summary>
    Private mDecimalDeg As Integer = 6
    Private mDecimalMin As Integer = 3
    Private mDecimalSec As Integer = 1
    Private mDecimalRad As Integer = 15
    Private mDecimalAlt As Integer = 1

    'Definizione degli eventi
    Public Event ChangeCoordinatesType(ByVal sender As Object, ByVal tab As TabCoordinate)

    'Inizializzazione degli attributi con valori di default
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere qualunque provvedimento di inizializzazione dopo la chiamata a InitializeComponent()
        InitializeMyComponent()

    End Sub

    Public Property TabSelected() As Integer
        Get
            Return TabControl1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            TabControl1.SelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Text boxes become ReadOnly and the N/S combos are disabled, so values stay visible but
    ''' cannot be edited. The radians tab has only a text box because its sign is part of the
    ''' number.
    ''' </summary>
    Public Property OnlyRead() As Boolean
        Get
            Return mOnlyRead
        End Get
        Set(ByVal value As Boolean)
            mOnlyRead = value

            'Deg
            DegtxtLatitudeDeg.ReadOnly = mOnlyRead
            DegcboLatitudeNS.Enabled = Not mOnlyRead

            'DMM
            DMMtxtLatitudeDeg.ReadOnly = mOnlyRead
            DMMtxtLatitudeMin.ReadOnly = mOnlyRead
            DMMcboLatitudeNS.Enabled = Not mOnlyRead

            'DMS
            DMStxtLatitudeDeg.ReadOnly = mOnlyRead
            DMStxtLatitudeMin.ReadOnly = mOnlyRead
            DMStxtLatitudeSec.ReadOnly = mOnlyRead
            DMScboLatitudeNS.Enabled = Not mOnlyRead

            'Rad
            RadtxtLatitudeRad.ReadOnly = mOnlyRead
        End Set
    End Property

    'Definizione dei numeri decimali da usare per le varie conversioni
    Public Property DecimalDeg() As Integer
        Get
            Return mDecimalDeg
        End Get
        Set(ByVal value As Integer)
            mDecimalDeg = value
        End Set
    End Property

    Public Property DecimalMin() As Integer
        Get
            Return mDecimalMin
        End Get
        Set(ByVal value As Integer)
            mDecimalMin = value
        End Set
    End Property

    Public Property DecimalSec() As Integer
        Get
            Return mDecimalSec
        End Get
        Set(ByVal value As Integer)
            mDecimalSec = value
        End Set
    End Property

    Public Property DecimalRad() As Integer
        Get
            Return mDecimalRad
        End Get
        Set(ByVal value As Integer)
            mDecimalRad = value
        End Set
    End Property

    Public Property DecimalAlt() As Integer
        Get
            Return mDecimalAlt
        End Get
        Set(ByVal value As Integer)
            mDecimalAlt = value
        End Set
    End Property

    ''' <summary>
    ''' Combines the unsigned degrees text with the N/S combo: 45.5 with S reads as -45.5, and
    ''' setting -45.5 writes S and 45.5. An empty box reads as Double.MinValue, and setting
    ''' Double.MinValue clears the box and resets the combo to N.
    ''' </summary>
    Public Property LatitudeDeg() As Double
        Get
            If DegtxtLatitudeDeg.Text = "" Then Return Double.MinValue

            Return CDbl(DegtxtLatitudeDeg.Text) * CDbl(IIf(DegcboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                DegtxtLatitudeDeg.Text = ""
                DegcboLatitudeNS.Text = "N"
            Else
                If value < 0 Then
                    DegcboLatitudeNS.Text = "S"
                Else
                    DegcboLatitudeNS.Text = "N"
                End If
                DegtxtLatitudeDeg.Text = System.Math.Abs(value).ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same signed encoding as LatitudeDeg for the whole degrees of the DMM tab, with
    ''' Integer.MinValue meaning empty; the minutes carry no sign of their own.
    ''' </summary>
    Public Property LatitudeDMMDeg() As Integer
        Get
            If DMMtxtLatitudeDeg.Text = "" Then Return Integer.MinValue

            Return CInt(DMMtxtLatitudeDeg.Text) * CInt(IIf(DMMcboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                DMMtxtLatitudeDeg.Text = ""
                DMMcboLatitudeNS.Text = "N"
            Else
                If value < 0 Then
                    DMMcboLatitudeNS.Text = "S"
                Else
                    DMMcboLatitudeNS.Text = "N"
                End If
                DMMtxtLatitudeDeg.Text = System.Math.Abs(value).ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unsigned minutes of the DMM tab, with Double.MinValue standing for an empty box.
    ''' </summary>
    Public Property LatitudeDMMMin() As Double
        Get
            If DMMtxtLatitudeMin.Text = "" Then Return Double.MinValue

            Return CDbl(DMMtxtLatitudeMin.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                DMMtxtLatitudeMin.Text = ""
            Else
                DMMtxtLatitudeMin.Text = value.ToString
            End If

        End Set
    End Property

    ''' <summary>
    ''' Whole degrees of the DMS tab, signed through DMScboLatitudeNS as in LatitudeDMMDeg, with
    ''' Integer.MinValue meaning empty.
    ''' </summary>
    Public Property LatitudeDMSDeg() As Integer
        Get
            If DMStxtLatitudeDeg.Text = "" Then Return Integer.MinValue

            Return CInt(DMStxtLatitudeDeg.Text) * CInt(IIf(DMScboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                DMStxtLatitudeDeg.Text = ""
                DMScboLatitudeNS.Text = "N"
            Else
                If value < 0 Then
                    DMScboLatitudeNS.Text = "S"
                Else
                    DMScboLatitudeNS.Text = "N"
                End If
                DMStxtLatitudeDeg.Text = System.Math.Abs(value).ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unsigned whole minutes of the DMS tab, with Integer.MinValue meaning empty.
    ''' </summary>
    Public Property LatitudeDMSMin() As Integer
        Get
            If DMStxtLatitudeMin.Text = "" Then Return Integer.MinValue

            Return CInt(DMStxtLatitudeMin.Text)
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                DMStxtLatitudeMin.Text = ""
            Else
                DMStxtLatitudeMin.Text = value.ToString
            End If

        End Set
    End Property

    ''' <summary>
    ''' Unsigned seconds of the DMS tab, with Double.MinValue meaning empty.
    ''' </summary>
    Public Property LatitudeDMSSec() As Double
        Get
            If DMStxtLatitudeSec.Text = "" Then Return Double.MinValue

            Return CDbl(DMStxtLatitudeSec.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                DMStxtLatitudeSec.Text = ""
            Else
                DMStxtLatitudeSec.Text = value.ToString
            End If

        End Set
    End Property

    ''' <summary>
    ''' No combo is involved because radians are signed in the text itself, and Double.MinValue
    ''' means empty.
    ''' </summary>
    Public Property LatitudeRad() As Double
        Get
            If RadtxtLatitudeRad.Text = "" Then Return Double.MinValue

            Return CDbl(RadtxtLatitudeRad.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                RadtxtLatitudeRad.Text = ""
            Else
                RadtxtLatitudeRad.Text = value.ToString
            End If

        End Set
    End Property

    ''' <summary>
    ''' Fills each N/S combo with the two strings the rest of the class compares against and
    ''' defaults them to N. It then selects the tab stored in mSelTab, which is 0 (degrees) on
    ''' construction.
    ''' </summary>
    Public Sub InitializeMyComponent()

        'Aggiunge gli items alle combobox
        DegcboLatitudeNS.Items.Add("N")
        DegcboLatitudeNS.Items.Add("S")

        DMMcboLatitudeNS.Items.Add("N")
        DMMcboLatitudeNS.Items.Add("S")

        DMScboLatitudeNS.Items.Add("N")
        DMScboLatitudeNS.Items.Add("S")

        'Imposta i combo a Nord
        DegcboLatitudeNS.Text = "N"
        DMMcboLatitudeNS.Text = "N"
        DMScboLatitudeNS.Text = "N"

        'Assegna al tab da visualizzare quello salvato in memoria (mSelTab)
        TabControl1.SelectedIndex = mSelTab
    End Sub

#Region " Selezione Tab "
    ''' <summary>
    ''' mSelTab still names the tab being left at this point. A False result cancels the switch, so
    ''' the user stays on the tab that showed the error box.
    ''' </summary>
    Private Sub TabControl1_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Deselecting
        If ValidateFields(mSelTab) = False Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' The conversion must use mSelTab before it is updated, because that is the tab the user just
    ''' edited and so the source of the value. Afterwards mSelTab records the current tab and
    ''' listeners are told through ChangeCoordinatesType.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        'Esegue le conversioni se necessario
        PerformConversions(mSelTab)

        mSelTab = TabControl1.SelectedIndex
        RaiseEvent ChangeCoordinatesType(sender, mSelTab)
    End Sub
#End Region

#Region " Validazione Dati "
    ''' <summary>
    ''' Checks only the fields of the given tab. If all of them are empty, it clears the other tabs
    ''' and accepts. Otherwise it fills blank fields with "0", then checks numeric input and ranges,
    ''' showing an error box and returning False at the first failure.
    ''' </summary>
    Public Function ValidateFields(ByVal SelectedTab As Integer) As Boolean
        Dim flag As Boolean = True

        Select Case SelectedTab
            Case TabCoordinate.Deg

                If DegtxtLatitudeDeg.Text = "" Then
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                Else
                    If DegtxtLatitudeDeg.Text = "" Then DegtxtLatitudeDeg.Text = "0"

                    If IsNumeric(DegtxtLatitudeDeg.Text) = False Then
                        MessageBox.Show(My.Resources.Messages.MustNumeric, _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

                    ' Degrees are unsigned here because the hemisphere lives in the combo, so the
                    ' allowed range is 0 to 90.
                    If CDbl(DegtxtLatitudeDeg.Text) < 0 Or CDbl(DegtxtLatitudeDeg.Text) > 90 Then
                        MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If

            Case TabCoordinate.DMM

                If DMMtxtLatitudeDeg.Text = "" And DMMtxtLatitudeMin.Text = "" Then
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                Else
                    If DMMtxtLatitudeDeg.Text = "" Then DMMtxtLatitudeDeg.Text = "0"
                    If DMMtxtLatitudeMin.Text = "" Then DMMtxtLatitudeMin.Text = "0"

                    If IsNumeric(DMMtxtLatitudeDeg.Text) = False Or IsNumeric(DMMtxtLatitudeMin.Text) = False Then
                        MessageBox.Show(My.Resources.Messages.MustNumeric, _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

                    ' Whole degrees must be a non-negative integer, and degrees plus minutes/60
                    ' may not exceed 90. For example, 89° 59.9' gives 89.998 and passes, while 90°
                    ' 0.5' gives about 90.008 and is rejected.
                    If CDbl(DMMtxtLatitudeDeg.Text) < 0 Or CDbl(DMMtxtLatitudeDeg.Text) <> System.Math.Floor(CDbl(DMMtxtLatitudeDeg.Text)) Or CDbl(DMMtxtLatitudeDeg.Text) + CDbl(DMMtxtLatitudeMin.Text) / 60 > 90 Then
                        MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

                    ' DMM minutes may be fractional but must lie in [0, 60): 59.999 passes and 60
                    ' fails.
                    If CDbl(DMMtxtLatitudeMin.Text) < 0 Or CDbl(DMMtxtLatitudeMin.Text) >= 60 Then
                        MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If

            Case TabCoordinate.DMS

                If DMStxtLatitudeDeg.Text = "" And DMStxtLatitudeMin.Text = "" And DMStxtLatitudeSec.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                Else

                    If DMStxtLatitudeDeg.Text = "" Then DMStxtLatitudeDeg.Text = "0"
                    If DMStxtLatitudeMin.Text = "" Then DMStxtLatitudeMin.Text = "0"
                    If DMStxtLatitudeSec.Text = "" Then DMStxtLatitudeSec.Text = "0"

                    If IsNumeric(DMStxtLatitudeDeg.Text) = False Or IsNumeric(DMStxtLatitudeMin.Text) = False Or IsNumeric(DMStxtLatitudeSec.Text) = False Then
                        MessageBox.Show(My.Resources.Messages.MustNumeric, _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

                    ' Applies the same total limit as DMM with seconds/3600 added. 89° 59' 59.9"
                    ' comes to about 89.99997 and passes, while 90° 0' 1" comes to 90.00028 and
                    ' fails.
                    If CInt(DMStxtLatitudeDeg.Text) < 0 Or CInt(DMStxtLatitudeDeg.Text) + CDbl(DMStxtLatitudeMin.Text) / 60 + CDbl(DMStxtLatitudeSec.Text) / 3600 > 90 Then
                        MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

                    ' In DMS the minutes must be a whole number from 0 to 59, since any fraction
                    ' belongs in the seconds.
                    If CDbl(DMStxtLatitudeMin.Text) < 0 Or CDbl(DMStxtLatitudeMin.Text) > 59 Or CDbl(DMStxtLatitudeMin.Text) <> System.Math.Floor(CDbl(DMStxtLatitudeMin.Text)) Then
                        MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "59"), _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

                    ' Seconds may be fractional but must lie in [0, 60).
                    If CDbl(DMStxtLatitudeSec.Text) < 0 Or CDbl(DMStxtLatitudeSec.Text) >= 60 Then
                        MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If

            Case TabCoordinate.Rad

                If RadtxtLatitudeRad.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                Else

                    If RadtxtLatitudeRad.Text = "" Then RadtxtLatitudeRad.Text = "0"

                    If IsNumeric(RadtxtLatitudeRad.Text) = False Then
                        MessageBox.Show(My.Resources.Messages.MustNumeric, _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

                    ' The bounds are pi/2 rounded to mDecimalRad digits. PerformConversions
                    ' applies the same rounding to the radians box, so the stored text and the
                    ' limits are compared at equal precision.
                    If CDbl(RadtxtLatitudeRad.Text) < (System.Math.Round(-System.Math.PI / 2, mDecimalRad)) Or CDbl(RadtxtLatitudeRad.Text) > (System.Math.Round(System.Math.PI / 2, mDecimalRad)) Then
                        MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "-pi/2").Replace("{1}", "pi/2"), _
                            My.Resources.Messages.Coordinates, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If

        End Select

        ' Reaching this line means every check for the tab passed.
        Return flag
    End Function
#End Region

#Region " Conversione Coordinate "
    ''' <summary>
    ''' Empties every tab and sets each combo back to N through the Blank helpers.
    ''' </summary>
    Public Sub ResetAll()
        BlankDeg()
        BlankDMM()
        BlankDMS()
        BlankRad()
    End Sub

    ''' <summary>
    ''' Uses the radians box as the common form. The given source tab is converted to radians
    ''' (unless it is the radians tab itself), then each other tab is rebuilt from that radians
    ''' text. An all-empty source clears the other tabs and exits early. The source parsing sits
    ''' outside any Try, so it relies on ValidateFields having accepted the fields.
    ''' </summary>
    Public Sub PerformConversions(ByVal SelectedTab As Integer)
        Select Case SelectedTab
            Case TabCoordinate.Deg

                If DegtxtLatitudeDeg.Text = "" Then
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    Exit Sub
                Else
                    ' The combo sign is applied before converting, so 30 with S is converted as
                    ' -30 degrees.
                    RadtxtLatitudeRad.Text = Functions.DegToRad(CDbl(DegtxtLatitudeDeg.Text) * CDbl(IIf(DegcboLatitudeNS.Text = "S", -1, 1))).ToString
                End If

            Case TabCoordinate.DMM

                If DMMtxtLatitudeDeg.Text = "" And DMMtxtLatitudeMin.Text = "" Then
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    Exit Sub
                Else
                    ' The sign goes into CoordDMM as a separate argument next to the unsigned
                    ' degrees and minutes, mirroring the combo and the text boxes.
                    RadtxtLatitudeRad.Text = _
                        Functions.DmmToRad(New Coordinates.CoordDMM( _
                        CInt(IIf(DMMcboLatitudeNS.Text = "S", -1, 1)), _
                        CInt(DMMtxtLatitudeDeg.Text), _
                        CDbl(DMMtxtLatitudeMin.Text))).ToString
                End If

            Case TabCoordinate.DMS

                If DMStxtLatitudeDeg.Text = "" And DMStxtLatitudeMin.Text = "" And DMStxtLatitudeSec.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    Exit Sub
                Else
                    RadtxtLatitudeRad.Text = _
                        Functions.DmsToRad(New Coordinates.CoordDMS( _
                        CInt(IIf(DMScboLatitudeNS.Text = "S", -1, 1)), _
                        CInt(DMStxtLatitudeDeg.Text), _
                        CInt(DMStxtLatitudeMin.Text), _
                        CDbl(DMStxtLatitudeSec.Text))).ToString
                End If

            Case TabCoordinate.Rad

                If RadtxtLatitudeRad.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    Exit Sub
                End If

        End Select

        ' Each derived tab is rebuilt in its own Try, so a failure blanks only that tab. The
        ' source tab is skipped, which keeps the user's exact input.
        If SelectedTab <> TabCoordinate.Deg Then
            Try
                Dim tmp As Double = Functions.RadToDeg(CDbl(RadtxtLatitudeRad.Text))
                ' Rounds to mDecimalDeg and shows the value unsigned, moving the sign to the
                ' combo: -12.3456789 becomes 12.345679 with S.
                DegtxtLatitudeDeg.Text = System.Math.Abs(System.Math.Round(tmp, mDecimalDeg)).ToString
                DegcboLatitudeNS.Text = CStr(IIf(tmp < 0, "S", "N"))
            Catch ex As Exception
                BlankDeg()
            End Try
        End If

        If SelectedTab <> TabCoordinate.DMM Then
            Try
                Dim tmp As Coordinates.CoordDMM = Functions.RadToDmm(CDbl(RadtxtLatitudeRad.Text), mDecimalMin)
                ' The hemisphere comes from tmp.Sign rather than from Degree, because a latitude
                ' such as 0° 30' S has zero whole degrees and only a separate sign can carry it.
                DMMtxtLatitudeDeg.Text = System.Math.Abs(tmp.Degree).ToString
                DMMtxtLatitudeMin.Text = System.Math.Round(tmp.Minutes, mDecimalMin).ToString
                DMMcboLatitudeNS.Text = CStr(IIf(tmp.Sign < 0, "S", "N"))
            Catch ex As Exception
                BlankDMM()
            End Try
        End If

        If SelectedTab <> TabCoordinate.DMS Then
            Try
                Dim tmp As Coordinates.CoordDMS = Functions.RadToDms(CDbl(RadtxtLatitudeRad.Text), mDecimalSec)
                DMStxtLatitudeDeg.Text = System.Math.Abs(tmp.Degree).ToString
                ' Minutes are written as they come, and only the seconds are rounded, to
                ' mDecimalSec digits.
                DMStxtLatitudeMin.Text = tmp.Minutes.ToString
                DMStxtLatitudeSec.Text = System.Math.Round(tmp.Seconds, mDecimalSec).ToString
                DMScboLatitudeNS.Text = CStr(IIf(tmp.Sign < 0, "S", "N"))
            Catch ex As Exception
                BlankDMS()
            End Try
        End If

        ' This runs last so the derived tabs are computed from the unrounded radians. It then
        ' normalises the radians text to mDecimalRad digits, including when the radians tab is the
        ' source.
        RadtxtLatitudeRad.Text = System.Math.Round(CDbl(RadtxtLatitudeRad.Text), mDecimalRad).ToString

    End Sub

    ''' <summary>
    ''' Each Blank helper empties its tab's boxes and resets the hemisphere to N, which is the same
    ''' state the properties produce when set to their MinValue sentinels.
    ''' </summary>
    Private Sub BlankDeg()
        DegtxtLatitudeDeg.Text = ""
        DegcboLatitudeNS.Text = "N"
    End Sub

    Private Sub BlankDMM()
        DMMtxtLatitudeDeg.Text = ""
        DMMtxtLatitudeMin.Text = ""
        DMMcboLatitudeNS.Text = "N"
    End Sub

    Private Sub BlankDMS()
        DMStxtLatitudeDeg.Text = ""
        DMStxtLatitudeMin.Text = ""
        DMStxtLatitudeSec.Text = ""
        DMScboLatitudeNS.Text = "N"
    End Sub

    Private Sub BlankRad()
        RadtxtLatitudeRad.Text = ""
    End Sub
#End Region

#Region " Metodi per nascondere i tab "

    ''' <summary>
    ''' Does nothing if the page is absent. Removing a page shifts the indices of the pages after
    ''' it, and those indices are what TabCoordinate is compared against.
    ''' </summary>
    Private Sub HideTabPage(ByVal tp As TabPage)
        If TabControl1.TabPages.Contains(tp) Then
            TabControl1.TabPages.Remove(tp)
        End If
    End Sub

    ''' <summary>
    ''' Appends the page at the end by passing the current page count as the insert position.
    ''' </summary>
    Private Sub ShowTabPage(ByVal tp As TabPage)
        ShowTabPage(tp, TabControl1.TabPages.Count)
    End Sub

    ''' <summary>
    ''' Returns early if the page is already present, so a page is never added twice; otherwise the
    ''' page is inserted at the given index.
    ''' </summary>
    Private Sub ShowTabPage(ByVal tp As TabPage, ByVal index As Integer)
        If TabControl1.TabPages.Contains(tp) Then
            Exit Sub
        End If

        TabControl1.TabPages.Insert(index, tp)
    End Sub
#End Region

End Class
End Namespace
