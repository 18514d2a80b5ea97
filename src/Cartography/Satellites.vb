' Draws a round sky plot of satellite channels and shows a details label for the channel under the
' pointer. Assigning n stores the channel arrays, clears the hit areas and requests a repaint.
' OnPaint draws the gradient disc, the inner ring, eight spokes and compass letters. It then
' places each channel with a nonzero code by azimuth and elevation and stores its hit rectangle in
' mArea at the same index. OnMouseMove reads mArea and mSatellites together, so hit areas exist
' only after a paint, and OnResize keeps the control square, which the drawing relies on.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.EventArgs


Namespace Cartography

Public Class Satellites

    ''' <summary>
    ''' Pixel gap between the control edge and the gradient disc; the compass letters are drawn in
    ''' it.
    ''' </summary>
    Private Const cMargine As Integer = 16
    ''' <summary>
    ''' Half the 16-pixel marker size, so a marker drawn from X1 - cCircleSat is centred on its plot
    ''' point.
    ''' </summary>
    Private Const cCircleSat As Integer = 8

    ''' <summary>
    ''' Hit rectangles by channel index. An entry stays Nothing for a channel whose code is 0, and
    ''' the array is Nothing until a paint with channels.
    ''' </summary>
    Private mArea() As System.Drawing.Drawing2D.GraphicsPath

    ''' <summary>
    ''' Parallel arrays read at indices 0 to NumChannels - 1, so each needs at least NumChannels
    ''' elements. A code of 0 marks a channel that is neither drawn nor hit-tested; azimuth and
    ''' elevation are in degrees.
    ''' </summary>
    <Description("Informazioni relative al satellite")> _
    Public Structure SatellitesType
        Public NumChannels As Integer
        Public PseudoRandomCode() As Integer
        Public Azimuth() As Integer
        Public Elevation() As Integer
        Public SignalToNoiseRatio() As Integer
        Public Used() As Boolean
    End Structure

#Region " Private Member Variables "
    Private mSatellites As SatellitesType
#End Region

#Region " Property Get/Set functions "
    ''' <summary>
    ''' Hidden from the property grid; assigning it replaces every channel at once.
    ''' </summary>
    <Browsable(False), Description("I satelliti e le loro posizioni")> _
    Public Property n() As SatellitesType
        Get
            Return mSatellites
        End Get
        Set(ByVal Value As SatellitesType)
            mSatellites = Value
            ' The hit areas belong to the old channels; the next paint builds them again.
            mArea = Nothing
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Each appearance setter stores its value and calls Invalidate, so the change shows on the
    ''' next paint.
    ''' </summary>
    <Description("Il colore 1 del gradiente dello sfondo")> _
    Public Property BackgroundColor1() As System.Drawing.Color
        Get
            Return mBackgroundColor1
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mBackgroundColor1 = Value
            Me.Invalidate()
        End Set
    End Property
    Private mBackgroundColor1 As System.Drawing.Color = System.Drawing.Color.WhiteSmoke

    <Description("Il colore 2 del gradiente dello sfondo")> _
    Public Property BackgroundColor2() As System.Drawing.Color
        Get
            Return mBackgroundColor2
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mBackgroundColor2 = Value
            Me.Invalidate()
        End Set
    End Property
    Private mBackgroundColor2 As System.Drawing.Color = System.Drawing.Color.DeepSkyBlue

    <Description("Il font dei caratteri dei punti cardinali")> _
    Public Property CardinalPointsFont() As Font
        Get
            Return mCardinalPointsFont
        End Get
        Set(ByVal Value As Font)
            mCardinalPointsFont = Value
            Me.Invalidate()
        End Set
    End Property
    Private mCardinalPointsFont As New Font("Arial", 8)

    <Description("Il colore dei caratteri dei punti cardinali")> _
    Public Property CardinalPointsColor() As System.Drawing.Color
        Get
            Return mCardinalPointsColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mCardinalPointsColor = Value
            Me.Invalidate()
        End Set
    End Property
    Private mCardinalPointsColor As System.Drawing.Color = System.Drawing.Color.Black

    <Description("Il font dei caratteri dei numeri dei satelliti")> _
    Public Property SatellitesNumFont() As Font
        Get
            Return mSatellitesNumFont
        End Get
        Set(ByVal Value As Font)
            mSatellitesNumFont = Value
            Me.Invalidate()
        End Set
    End Property
    Private mSatellitesNumFont As New Font("Arial", 8)

    <Description("Il colore dei caratteri dei numeri dei satelliti")> _
    Public Property SatellitesNumColor() As System.Drawing.Color
        Get
            Return mSatellitesNumColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mSatellitesNumColor = Value
            Me.Invalidate()
        End Set
    End Property
    Private mSatellitesNumColor As System.Drawing.Color = System.Drawing.Color.Black
#End Region

    ''' <summary>
    ''' These styles keep all painting in OnPaint with double buffering to reduce flicker, and
    ''' ResizeRedraw repaints the whole plot whenever the size changes.
    ''' </summary>
    Public Sub New()
        MyBase.New()


        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub


    ''' <summary>
    ''' Mouse moves over the tip label reach the label rather than OnMouseMove, so the cursor is
    ''' reset here.
    ''' </summary>
    Private Sub lblTip_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTip.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Function DegToRad(ByVal Degree As Double) As Double
        Return Degree * Math.PI / 180
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim GraphT As Graphics = e.Graphics

        ' R serves as the centre on both axes because the control is kept square. Width 200 gives
        ' R 100 and RS 84, a disc in the box 16,16 sized 168. The implicit conversion rounds to
        ' even, so width 201 also gives R 100.
        Dim R As Integer = Me.Width / 2          'raggio complessivo del pannello
        Dim RS As Integer = R - cMargine 'raggio della sola circonferenza gradiente

        Try
            Dim GraphicsPathT As New System.Drawing.Drawing2D.GraphicsPath

            'disegnamo il background gradient
            Dim RectangleT As New Rectangle(cMargine, cMargine, RS * 2, RS * 2)
            GraphicsPathT.AddArc(RectangleT, 0, 360)
            GraphicsPathT.CloseFigure()
            Dim Brush As New System.Drawing.Drawing2D.LinearGradientBrush(RectangleT, mBackgroundColor1, mBackgroundColor2, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            GraphT.FillPath(Brush, GraphicsPathT)

            GraphT.DrawPath(New Pen(Color.Black, 1), GraphicsPathT)

            'Ora disegnamo l'annullus centrale
            Dim GraphicsPathAn As New System.Drawing.Drawing2D.GraphicsPath

            ' Radius RS/2. Markers sit at RS times cos elevation, so this ring marks 60 degrees
            ' elevation; with RS 84 its box is 58,58 sized 84.
            Dim RectangleAn As New Rectangle(cMargine + RS / 2, cMargine + RS / 2, RS, RS)
            GraphicsPathAn.AddArc(RectangleAn, 0, 360)
            GraphicsPathAn.CloseFigure()

            GraphT.DrawPath(New Pen(Color.Black, 1), GraphicsPathAn)

            'Disegnamo gli assi
            For AngleT As Integer = 0 To 350 Step 45
                Dim MatrixT As New Matrix
                MatrixT.RotateAt(AngleT, New PointF(R, R))
                GraphT.Transform = MatrixT

                GraphT.DrawLine(Pens.Black, R, cMargine, R, R)
            Next AngleT

            ' Without this reset the 315-degree rotation would also tilt the letters and markers.
            GraphT.ResetTransform()

            'punti cardinali
            Dim LabelN As Integer = Me.Width / 2 - 5
            Dim N1 As Integer = 1
            Dim LabelE As Integer = Me.Width - 14
            Dim E1 As Integer = Me.Height / 2 - 5
            Dim LabelS As Integer = LabelN
            Dim S1 As Integer = Me.Height - 14
            Dim LabelW As Integer = 1
            Dim W1 As Integer = E1

            Dim SolidBrushT As New System.Drawing.SolidBrush(mCardinalPointsColor)
            GraphT.DrawString("N", mCardinalPointsFont, SolidBrushT, LabelN, N1)
            GraphT.DrawString("E", mCardinalPointsFont, SolidBrushT, LabelE, E1)
            GraphT.DrawString("S", mCardinalPointsFont, SolidBrushT, LabelS, S1)
            GraphT.DrawString("W", mCardinalPointsFont, SolidBrushT, LabelW, W1)

            'disegnamo i pallini dei satelliti
            mArea = Nothing
            If IsNothing(mSatellites) = False AndAlso mSatellites.NumChannels > 0 Then
                ReDim mArea(mSatellites.NumChannels - 1)
                For SatelliteT As Integer = 0 To mSatellites.NumChannels - 1
                    If mSatellites.PseudoRandomCode(SatelliteT) <> 0 Then
                        ' Higher elevation plots nearer the centre: 90 degrees at the centre, 0 at
                        ' the disc edge. With RS 84, elevation 30 and azimuth 90, DistT is 73,
                        ' CoordXT 73 and CoordYT 0, giving (173, 100), due east.
                        Dim DistT As Integer = RS * Math.Cos(DegToRad(mSatellites.Elevation(SatelliteT)))
                        Dim CoordXT As Integer = CInt(DistT * Math.Sin(DegToRad(CDbl(mSatellites.Azimuth(SatelliteT)))))
                        Dim CoordYT As Integer = CInt(DistT * Math.Cos(DegToRad(CDbl(mSatellites.Azimuth(SatelliteT)))))

                        Dim X1 As Integer = R + CoordXT
                        ' Screen Y grows downward, so subtracting puts azimuth 0 at the top with
                        ' azimuth turning clockwise.
                        Dim Y1 As Integer = R - CoordYT
                        Dim GraphicsPathSat As New System.Drawing.Drawing2D.GraphicsPath
                        GraphicsPathSat.AddEllipse(X1 - cCircleSat, Y1 - cCircleSat, 16, 16)
                        GraphicsPathSat.CloseFigure()

                        'si definisce il colore del satellite a seconda del rapportoSegnale/Rumore e se viene utilizzato o meno
                        If mSatellites.Used(SatelliteT) = False Then
                            GraphT.FillPath(New SolidBrush(Color.LightGray), GraphicsPathSat)
                        Else
                            If mSatellites.SignalToNoiseRatio(SatelliteT) <= 10 Then
                                GraphT.FillPath(New SolidBrush(Color.Red), GraphicsPathSat)
                            ElseIf mSatellites.SignalToNoiseRatio(SatelliteT) > 10 And mSatellites.SignalToNoiseRatio(SatelliteT) <= 20 Then
                                GraphT.FillPath(New SolidBrush(Color.Yellow), GraphicsPathSat)
                            Else
                                GraphT.FillPath(New SolidBrush(Color.LightGreen), GraphicsPathSat)
                            End If
                        End If
                        GraphT.DrawPath(New Pen(Color.Black, 1), GraphicsPathSat)

                        'disegniamo il numero del canale
                        GraphT.DrawString(Format(mSatellites.PseudoRandomCode(SatelliteT), "00"), mSatellitesNumFont, New SolidBrush(mSatellitesNumColor), X1 - cCircleSat + 1, Y1 - cCircleSat + 1)

                        'costruiamo il path
                        Dim GraphicsPathArea As New System.Drawing.Drawing2D.GraphicsPath
                        ' The marker's bounding square, so its corners outside the circle also
                        ' count as hits.
                        GraphicsPathArea.AddRectangle(New Drawing.Rectangle(X1 - cCircleSat, Y1 - cCircleSat, 16, 16))
                        mArea(SatelliteT) = GraphicsPathArea
                    End If
                Next SatelliteT
            End If

        Catch vEx As System.Exception
        End Try

    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)

        ' Setting Height raises another resize in which the sides match, so the adjustment happens
        ' once.
        If Me.Width <> Me.Height Then
            Me.Height = Me.Width
        End If

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Scans hit areas in index order and stops at the first one that holds the pointer. Every
    ''' missing or missed entry before it hides the label, so a later hit refreshes the text and
    ''' position. A hit at index 0 leaves an already shown label as it is.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Default

        If IsNothing(mArea) = False Then
            For IndexT As Integer = 0 To UBound(mArea)
                If IsNothing(mArea(IndexT)) = False Then
                    If (mArea(IndexT).IsVisible(e.X, e.Y)) Then
                        Me.Cursor = System.Windows.Forms.Cursors.Hand
                        Dim LeftT As Integer
                        Dim TopT As Integer
                        Dim TextT As String = "Sat : " & mSatellites.PseudoRandomCode(IndexT).ToString & Chr(13) & Chr(10) & _
                                                  "Azim: " & mSatellites.Azimuth(IndexT).ToString & Chr(13) & Chr(10) & _
                                                  "Elev: " & mSatellites.Elevation(IndexT).ToString & Chr(13) & Chr(10) & _
                                                  "SNR : " & mSatellites.SignalToNoiseRatio(IndexT).ToString & Chr(13) & Chr(10) & _
                                                  "Used: " & IIf(mSatellites.Used(IndexT) = True, "Yes", "No").ToString

                        If lblTip.Visible = False Then
                            lblTip.Text = TextT
                            ' Opens right of and below the pointer, flipping to the other side at
                            ' the right or bottom edge. With width 200, label width 80 and X 150,
                            ' 230 exceeds 200, so Left is 71.
                            LeftT = IIf(e.X + lblTip.Width > Me.Width, e.X - lblTip.Width + 1, e.X - 1)
                            TopT = IIf(e.Y + lblTip.Height > Me.Height, e.Y - lblTip.Height + 1, e.Y - 1)
                            lblTip.Location = New Point(LeftT, TopT)
                            lblTip.Visible = True
                        End If
                        Exit Sub
                    Else
                        lblTip.Visible = False
                    End If
                Else
                    lblTip.Visible = False
                End If
            Next
        Else
            lblTip.Visible = False
        End If
    End Sub

End Class

End Namespace
