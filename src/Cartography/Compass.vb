' Draws a round compass control and lets the pointer reveal a label for either of its two needles.
' Each property setter stores its value and calls Invalidate, and OnPaint then redraws everything
' from the fields: the bordered gradient bezel, 36 tick marks, N/E/S/W letters turned by
' NorthValue, two needles turned by NorthValue plus their own value, and a center dot. OnPaint
' also keeps each needle's two triangles as hit-test paths in control coordinates. Me_MouseMove
' reads those paths to show NeedleTip1 or NeedleTip2, so tips appear only after a paint has run.
' Setting a needle value to Single.MinValue hides that needle and its hit area, and OnResize keeps
' the control square.
Imports System.ComponentModel

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Cartography
Public Class Compass
    Inherits System.Windows.Forms.UserControl

    ' area aghi
    Dim lArea1a As GraphicsPath = Nothing
    Dim lArea1b As GraphicsPath = Nothing
    Dim lArea2a As GraphicsPath = Nothing
    Dim lArea2b As GraphicsPath = Nothing

    ' proprietà mutuabili
    Dim mBorderWidth As Int32 = 1
    Dim mBorderColor As Color = Color.Gray
    Dim mBackgroundColor1 As Color = Color.WhiteSmoke
    Dim mBackgroundColor2 As Color = Color.DarkGray
    Dim mMarksColor As Color = Color.Black
    Dim mCenterColor As Color = Color.DarkGray
    Dim mCardinalPointsFont As Font = New Font("Arial", 8)
    Dim mCardinalPointsColor As Color = Color.Black
    Dim mNeedlesWidth As Int32 = 12
    Dim mNeedle1AColor As Color = Color.Salmon
    Dim mNeedle1BColor As Color = Color.Red
    Dim mNeedle2AColor As Color = Color.MediumSeaGreen
    Dim mNeedle2BColor As Color = Color.DarkGreen

    ' proprietà non mutuabili
    Dim lValue1 As Single = 0
    Dim lValue2 As Single = 0
    Dim lNorthValue As Single = 0
    Dim lNeedleTip1 As String = ""
    Dim lNeedleTip2 As String = ""

    <DefaultValue(1), _
     Description("Lo spessore del bordo")> Public Property BorderWidth() As Int32
        Get
            Return (mBorderWidth)
        End Get

        Set(ByVal Value As Int32)
            ' Values below 1 are raised to 1, so the border ring always exists and the tick marks,
            ' which run down to BorderWidth + 8, keep their length.
            If (Value < 1) Then
                mBorderWidth = 1
            Else
                mBorderWidth = Value
            End If
            ' Every setter in this control ends with Invalidate, so the next OnPaint picks up the
            ' new value; nothing drawn is cached between paints.
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore del bordo")> _
    Public Property BorderColor() As Color
        Get
            Return (mBorderColor)
        End Get

        Set(ByVal Value As Color)
            mBorderColor = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore 1 del gradiente dello sfondo")> _
    Public Property BackgroundColor1() As Color
        Get
            Return (mBackgroundColor1)
        End Get

        Set(ByVal Value As Color)
            mBackgroundColor1 = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore 2 del gradiente dello sfondo")> _
    Public Property BackgroundColor2() As Color
        Get
            Return (mBackgroundColor2)
        End Get

        Set(ByVal Value As Color)
            mBackgroundColor2 = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore delle tacche della corona")> _
    Public Property MarksColor() As Color
        Get
            Return (mMarksColor)
        End Get

        Set(ByVal Value As Color)
            mMarksColor = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore del pallino centrale")> _
    Public Property CenterColor() As Color
        Get
            Return (mCenterColor)
        End Get

        Set(ByVal Value As Color)
            mCenterColor = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il font delle scritte dei punti cardinali")> _
    Public Property CardinalPointsFont() As Font
        Get
            Return (mCardinalPointsFont)
        End Get

        Set(ByVal Value As Font)
            mCardinalPointsFont = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore delle scritte dei punti cardinali")> _
    Public Property CardinalPointsColor() As Color
        Get
            Return (mCardinalPointsColor)
        End Get

        Set(ByVal Value As Color)
            mCardinalPointsColor = Value
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(12), _
     Description("Lo spessore degli aghi")> Public Property NeedlesWidth() As Int32
        Get
            Return (mNeedlesWidth)
        End Get

        Set(ByVal Value As Int32)
            ' No lower bound is enforced here. The value sets each needle's half-width, its tail
            ' length (three times the width) and the center dot size (half the width).
            mNeedlesWidth = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore dell'ago 1 - faccia A")> _
    Public Property Needle1AColor() As Color
        Get
            Return (mNeedle1AColor)
        End Get

        Set(ByVal Value As Color)
            mNeedle1AColor = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore dell'ago 1 - faccia B")> _
    Public Property Needle1BColor() As Color
        Get
            Return (mNeedle1BColor)
        End Get

        Set(ByVal Value As Color)
            mNeedle1BColor = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore dell'ago 2 - faccia A")> _
    Public Property Needle2AColor() As Color
        Get
            Return (mNeedle2AColor)
        End Get

        Set(ByVal Value As Color)
            mNeedle2AColor = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il colore dell'ago 2 - faccia B")> _
    Public Property Needle2BColor() As Color
        Get
            Return (mNeedle2BColor)
        End Get

        Set(ByVal Value As Color)
            mNeedle2BColor = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il valore corrente dell'ago 1 della bussola 1")> _
    Public Property Value1() As Single
        Get
            Return (lValue1)
        End Get

        Set(ByVal Value As Single)
            ' normalizzazione gradi
            If (Value <> Single.MinValue) Then
                ' Brings the angle into [0, 360): 725 becomes 5 and -30 becomes 330.
                ' Single.MinValue is left as is because it marks a hidden needle; normalising it
                ' would lose the marker.
                Value = Value Mod 360
                If (Value < 0) Then
                    Value += 360
                End If
            End If

            lValue1 = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("Il valore corrente dell'ago 2 della bussola 2")> _
    Public Property Value2() As Single
        Get
            Return (lValue2)
        End Get

        Set(ByVal Value As Single)
            ' normalizzazione gradi
            If (Value <> Single.MinValue) Then
                ' Same normalisation as Value1, again letting Single.MinValue through untouched so
                ' needle 2 can be hidden.
                Value = Value Mod 360
                If (Value < 0) Then
                    Value += 360
                End If
            End If

            lValue2 = Value
            Me.Invalidate()
        End Set
    End Property


    <Description("Il valore corrente di rotazione del nord")> _
        Public Property NorthValue() As Single
        Get
            Return (lNorthValue)
        End Get

        Set(ByVal Value As Single)
            ' normalizzazione gradi
            Value = Value Mod 360
            ' VB Mod keeps the sign of the dividend, so -90 Mod 360 is -90 and needs 360 added to
            ' become 270. Here there is no Single.MinValue exception: every input, such as 450
            ' becoming 90, is normalised.
            If (Value < 0) Then
                Value += 360
            End If

            lNorthValue = Value
            Me.Invalidate()
        End Set
    End Property

    <Localizable(True), _
     Description("La descrizione dell'ago 1 della bussola")> _
    Public Property NeedleTip1() As String
        Get
            Return (lNeedleTip1)
        End Get

        Set(ByVal Value As String)
            ' An empty string switches off the hover tip for needle 1 in Me_MouseMove, which only
            ' hit-tests needles that have tip text.
            lNeedleTip1 = Value
            Me.Invalidate()
        End Set
    End Property

    <Localizable(True), _
     Description("La descrizione dell'ago 2 della bussola")> _
   Public Property NeedleTip2() As String
        Get
            Return (lNeedleTip2)
        End Get

        Set(ByVal Value As String)
            lNeedleTip2 = Value
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' All painting happens in OnPaint into a back buffer, which avoids flicker. ResizeRedraw
        ' repaints the whole control whenever its size changes.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        ' GDI+ draw.
        Dim lGraphics As Graphics = e.Graphics
        Dim lGraphicsCenter As PointF

        ' punto di riferimento dello zero o del nord
        Dim lCenterPoint As PointF

        ' dimensione ellisse centrale
        Dim lSizeCenter As Single

        ' punto centrale delle coordinate
        Dim lx, ly As Int32

        ' matrice per le trasformazioni di rotazione
        Dim iMatrix As Matrix

        ' punti e bordi
        Dim lRectInner As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim lRect As Rectangle
        Dim lRectCenter As RectangleF

        ' corona e centro
        Dim lPath As GraphicsPath
        Dim lCRPath As GraphicsPath

        ' colore corona
        Dim lGradientBrush As LinearGradientBrush

        ' trasformazione aghi
        Dim lLanMatrix As Matrix
        Dim lPoints() As PointF
        Dim lMPoints() As PointF

        ' The / operator yields a Double, and converting to Int32 rounds half to even, so a width
        ' of 101 gives 50 and a width of 103 gives 52.
        lx = Me.Width / 2
        ly = Me.Height / 2

        ' --- prevengo eventuali errori nella compilazione utilizzatore
        iMatrix = New Matrix
        ' Rotation about the control center by the north value. It turns the cardinal letters and
        ' the needles drawn while it is the Graphics transform, and later the stored hit-test
        ' paths.
        iMatrix.RotateAt(lNorthValue, New PointF(lx, ly))
        ' Any exception while drawing the bezel, tick marks or letters is swallowed, and painting
        ' still continues with the needles and the center dot.
        Try
            ' creazione path esterno e interno
            lCRPath = New GraphicsPath
            lPath = New GraphicsPath

            'stato o forma iniziale del path interno
            lRectInner = New Rectangle(0, 0, CType(Me.Width - 1, Int32), CType(Me.Height - 1, Int32))
            ' The outer ellipse fills the client area minus one pixel so its edge stays inside the
            ' control; a 100 × 100 control gives (0, 0, 99, 99).
            lPath.AddArc(lRectInner, 0, 360)

            ' correzione punti path esterno
            lRect = Rectangle.Inflate(lRectInner, (0 - mBorderWidth), (0 - mBorderWidth))
            ' Shrinking by BorderWidth on each side gives the inner ellipse, so with border 1 the
            ' example becomes (1, 1, 97, 97). lPath holds both ellipses, and under the default
            ' alternate fill mode filling it colours only the ring between them.
            lPath.AddArc(lRect, 0, 360)
            lCRPath.AddArc(lRect, 0, 360)

            ' chiusura e trasformazione del path in un oggetto
            lPath.CloseFigure()

            ' definisco il bordo del rettangolo di cui creo l'oggetto
            Using lPen As New Pen(mBorderColor, 0)
                lGraphics.DrawPath(lPen, lPath)
            End Using

            ' disegno e compilo il path interno
            Using lBrush As New SolidBrush(mBorderColor)
                lGraphics.FillPath(lBrush, lPath)
            End Using
            lPath.Dispose()

            ' creo l'oggetto gradiente
            lGradientBrush = New LinearGradientBrush(lRect, mBackgroundColor1, mBackgroundColor2, LinearGradientMode.ForwardDiagonal)

            ' compilo di colore il path esterno
            lGraphics.FillPath(lGradientBrush, lCRPath)
            lGradientBrush.Dispose()
            lCRPath.Dispose()

            ' creo le tacche della corona ogni 10 gradi
            For lPa As Int32 = 0 To 350 Step 10
                ' creo l'oggetto matrice e rotazione del punto centrale
                lLanMatrix = New Matrix
                ' Each pass rotates the drawing by lPa degrees about the center. One vertical
                ' stroke at the top, from y = 1 down to BorderWidth + 8, therefore lands at 0, 10
                ' … 350 degrees.
                lLanMatrix.RotateAt(lPa, New PointF(lx, ly))

                ' imposto il punto di trasformazione degli elementi grafici
                lGraphics.Transform = lLanMatrix
                lLanMatrix.Dispose()

                ' disegno le 36 tacche della corona, multipli di 10 ( 360 / 10)
                Using lPen As New Pen(mMarksColor)
                    lGraphics.DrawLine(lPen, _
                        lx, 1, _
                        lx, mBorderWidth + 8)
                End Using
            Next

            ' reset della trasformazione
            lGraphics.ResetTransform()

            ' definisco la matrice di rotazione del nord
            lGraphics.Transform = iMatrix

            ' definisco i punti di riferimento dei gradi cardinalli e disegno le rispettive scritte
            Dim lnltcx As Int32 = (Me.Width / 2) - 6
            ' Letter positions are fixed pixel offsets from the edges and the center and do not
            ' scale with CardinalPointsFont; the north rotation then turns all four around the
            ' center.
            Dim lnltcy As Int32 = mBorderWidth + 10

            Dim letcx As Int32 = Me.Width - mBorderWidth - 25
            Dim letcy As Int32 = (Me.Height / 2) - 8

            Dim lstcx As Int32 = (Me.Width / 2) - 6
            Dim lstcy As Int32 = Me.Height - mBorderWidth - 25

            Dim lwtcx As Int32 = mBorderWidth + 10
            Dim lwtcy As Int32 = (Me.Height / 2) - 8

            ' The Graphics transform set to iMatrix before these letters stays in place after the
            ' Try block. The needles below are therefore drawn with the north rotation added on
            ' top of their own.
            Using lBrush As New SolidBrush(mCardinalPointsColor)
                lGraphics.DrawString("N", _
                    mCardinalPointsFont, _
                    lBrush, _
                    lnltcx, lnltcy)
                lGraphics.DrawString("E", _
                    mCardinalPointsFont, _
                    lBrush, _
                    letcx, letcy)
                lGraphics.DrawString("S", _
                    mCardinalPointsFont, _
                    lBrush, _
                    lstcx, lstcy)
                lGraphics.DrawString("W", _
                    mCardinalPointsFont, _
                    lBrush, _
                    lwtcx, lwtcy)
            End Using
        Catch ex As Exception

        End Try

        ' definisco i punti per la trasformazione degli aghi
        lGraphicsCenter.X = (lRectInner.Width / 2)
        lGraphicsCenter.Y = (lRectInner.Height / 2)

        ' definisco il punto centrale di riferimento lo zero o il nord
        lCenterPoint.X = (lRectInner.Width / 2)
        ' The needle tip starts at the top middle of the control, so an angle of 0 points at the
        ' north mark. GDI+ turns positive angles clockwise, so 90 points a needle toward the east
        ' mark.
        lCenterPoint.Y = 0

        ' The previous paint's hit areas are released and set to Nothing first, so a needle hidden
        ' with Single.MinValue leaves no area for Me_MouseMove to hit.
        DisposePath(lArea1a)
        DisposePath(lArea1b)
        DisposePath(lArea2a)
        DisposePath(lArea2b)

        ' ago 1
        If (lValue1 <> Single.MinValue) Then
            lLanMatrix = New Matrix
            ' Each needle is two triangles sharing the tip and the tail point: face A left of the
            ' center line and face B right of it, each in its own colour. The points are rotated
            ' here by the needle value only.
            lLanMatrix.RotateAt(lValue1, lGraphicsCenter)

            ' faccia A dell'ago 1
            lPoints = New PointF() {New PointF(lGraphicsCenter.X - (mNeedlesWidth), _
                    lGraphicsCenter.Y), lCenterPoint, New PointF(lGraphicsCenter.X, _
                    lGraphicsCenter.Y + (3 * mNeedlesWidth))}

            ' With a 100 × 100 control and width 12, face A before rotation is (37.5, 49.5),
            ' (49.5, 0) and (49.5, 85.5). The tip reaches the top edge and the tail runs 36 pixels
            ' below the center.
            lLanMatrix.TransformPoints(lPoints)
            lArea1a = New GraphicsPath
            lArea1a.AddPolygon(lPoints)
            lArea1a.CloseFigure()

            ' definisco il bordo del rettangolo di cui creo l'oggetto
            Using lPen As New Pen(mNeedle1AColor, 1)
                lGraphics.DrawPath(lPen, lArea1a)
            End Using

            ' disegno e compilo il path interno
            Using lBrush As New SolidBrush(mNeedle1AColor)
                lGraphics.FillPath(lBrush, lArea1a)
            End Using

            ' faccia B dell'ago 1
            lPoints = New PointF() {lCenterPoint, New PointF(lGraphicsCenter.X + _
                    (mNeedlesWidth), lGraphicsCenter.Y), New PointF( _
                    lGraphicsCenter.X, lGraphicsCenter.Y + (3 * mNeedlesWidth))}

            lLanMatrix.TransformPoints(lPoints)
            lArea1b = New GraphicsPath
            lArea1b.AddPolygon(lPoints)
            lArea1b.CloseFigure()

            ' definisco il bordo del rettangolo di cui creo l'oggetto
            Using lPen As New Pen(mNeedle1BColor, 1)
                lGraphics.DrawPath(lPen, lArea1b)
            End Using

            ' disegno e compilo il path interno
            Using lBrush As New SolidBrush(mNeedle1BColor)
                lGraphics.FillPath(lBrush, lArea1b)
            End Using
            lLanMatrix.Dispose()
        End If

        ' ago 2
        If (lValue2 <> Single.MinValue) Then
            lLanMatrix = New Matrix
            ' Needle 2 is built exactly like needle 1, from its own value and colours, and fills
            ' its own pair of hit-test paths.
            lLanMatrix.RotateAt(lValue2, lGraphicsCenter)

            ' faccia A dell'ago 2
            lMPoints = New PointF() {New PointF(lGraphicsCenter.X - (mNeedlesWidth), _
                    lGraphicsCenter.Y), lCenterPoint, New PointF(lGraphicsCenter.X, _
                    lGraphicsCenter.Y + (3 * mNeedlesWidth))}

            lLanMatrix.TransformPoints(lMPoints)
            lArea2a = New GraphicsPath
            lArea2a.AddPolygon(lMPoints)
            lArea2a.CloseFigure()

            ' definisco il bordo del rettangolo di cui creo l'oggetto
            Using lPen As New Pen(mNeedle2AColor, 1)
                lGraphics.DrawPath(lPen, lArea2a)
            End Using

            ' disegno e compilo il path interno
            Using lBrush As New SolidBrush(mNeedle2AColor)
                lGraphics.FillPath(lBrush, lArea2a)
            End Using

            ' faccia B dell'ago 2
            lMPoints = New PointF() {lCenterPoint, New PointF(lGraphicsCenter.X + _
                    (mNeedlesWidth), lGraphicsCenter.Y), New PointF( _
                    lGraphicsCenter.X, lGraphicsCenter.Y + (3 * mNeedlesWidth))}

            lLanMatrix.TransformPoints(lMPoints)
            lArea2b = New GraphicsPath
            lArea2b.AddPolygon(lMPoints)
            lArea2b.CloseFigure()

            ' definisco il bordo del rettangolo di cui creo l'oggetto
            Using lPen As New Pen(mNeedle2BColor, 1)
                lGraphics.DrawPath(lPen, lArea2b)
            End Using

            ' disegno e compilo il path interno
            Using lBrush As New SolidBrush(mNeedle2BColor)
                lGraphics.FillPath(lBrush, lArea2b)
            End Using
            lLanMatrix.Dispose()
        End If


        ' reset della trasformazione
        lGraphics.ResetTransform()


        ' applico la rotazione del nord alle aree degli aghi
        If (Not IsNothing(lArea1a)) Then
            ' The stored points were rotated only by the needle value, while the screen also shows
            ' the north rotation. Transforming the paths by iMatrix makes the hit areas line up
            ' with what was drawn.
            lArea1a.Transform(iMatrix)
        End If

        If (Not IsNothing(lArea1b)) Then
            lArea1b.Transform(iMatrix)
        End If

        If (Not IsNothing(lArea2a)) Then
            lArea2a.Transform(iMatrix)
        End If

        If (Not IsNothing(lArea2b)) Then
            lArea2b.Transform(iMatrix)
        End If
        ' iMatrix is released only after the last hit-test path has used it.
        iMatrix.Dispose()

        ' dimensione ellisse centrale
        lSizeCenter = (mNeedlesWidth / 2)

        ' creo il perimetro del cerchio centrale ed il rettangolo di contenimento
        lPath = New GraphicsPath
        ' The center dot is a circle of half the needle width, placed using lx for both
        ' coordinates, which matches the center because OnResize keeps the control square. With
        ' width 100 and needles 12 it is a 5 × 5 rectangle at (47, 47).
        lRectCenter = New RectangleF((lx - lSizeCenter / 2), (lx - lSizeCenter / 2), _
                lSizeCenter - 1, lSizeCenter - 1)

        lPath.AddEllipse(lRectCenter)
        lPath.CloseFigure()

        ' definisco il bordo del rettangolo di cui creo l'oggetto
        Using lPen As New Pen(mCenterColor, 1)
            lGraphics.DrawPath(lPen, lPath)
        End Using

        ' disegno e compilo il path interno
        Using lBrush As New SolidBrush(mCenterColor)
            lGraphics.FillPath(lBrush, lPath)
        End Using
        lPath.Dispose()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)

        ' la utente potrebbe darci delle altezze strane! Gestiamo...
        If (Me.Width <> Me.Height) Then
            ' Setting Height raises OnResize again, but the sides are then equal, so the chain
            ' stops after one extra call and the control stays square at its width.
            Me.Height = Me.Width
        End If

        Me.Invalidate()
    End Sub

    ' libera un percorso di hit-test e lo azzera
    Private Shared Sub DisposePath(ByRef aPath As GraphicsPath)
        ' Taking the path ByRef lets this clear the caller's field directly, so no disposed path
        ' is left behind for hit-testing.
        If (Not IsNothing(aPath)) Then
            aPath.Dispose()
        End If
        aPath = Nothing
    End Sub

    ''' <summary>
    ''' Needle 1 has priority: if the pointer is over either of its faces, its tip is shown and the
    ''' handler returns, and only otherwise is needle 2 checked. Mouse positions are in control
    ''' coordinates, which match the north-rotated hit paths.
    ''' </summary>
    Private Sub Me_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' altezza e larghezza della finestra libera
        Dim lX1, lY1, lX2, lY2 As Int32

        If (lNeedleTip1 <> "") Then
            ' calcolo la posizione dell'ago 1
            Dim lI1a, lI1b As Int32

            lI1a = If(Not IsNothing(lArea1a) AndAlso lArea1a.IsVisible(e.X, e.Y), 1, 0)
            lI1b = If(Not IsNothing(lArea1b) AndAlso lArea1b.IsVisible(e.X, e.Y), 1, 0)

            ' Or on the two 0/1 flags is nonzero when either face contains the point, and VB
            ' converts that to True.
            If (lI1a Or lI1b) Then
                lblTip.Text = lNeedleTip1

                ' centro il controllo
                lX1 = ((Me.Width - lblTip.Width) / 2 + 1)
                lY1 = ((Me.Height - lblTip.Height) / 2 + 1)

                ' The tip is centered over the control: a 100-wide control and a 40-wide label
                ' give X = (100 − 40) / 2 + 1 = 31.
                lblTip.Location = New Point(lX1, lY1)
                lblTip.Visible = True
                lblTip.Refresh()
                Exit Sub
            End If
        End If

        ' Hides the tip whenever needle 1 has no tip text or is not under the pointer, before
        ' needle 2 gets its turn.
        lblTip.Visible = False

        If (lNeedleTip2 <> "" AndAlso lblTip.Visible = False) Then
            ' calcolo la posizione dell'ago 2
            Dim lI2a, lI2b As Int32

            lI2a = If(Not IsNothing(lArea2a) AndAlso lArea2a.IsVisible(e.X, e.Y), 1, 0)
            lI2b = If(Not IsNothing(lArea2b) AndAlso lArea2b.IsVisible(e.X, e.Y), 1, 0)

            If (lI2a Or lI2b) Then
                lblTip.Text = lNeedleTip2

                ' centro il controllo
                lX2 = ((Me.Width - lblTip.Width) / 2 + 1)
                lY2 = ((Me.Height - lblTip.Height) / 2 + 1)

                lblTip.Location = New Point(lX2, lY2)
                lblTip.Visible = True
                lblTip.Refresh()
                Exit Sub
            End If
        End If

        ' Reached when no needle with tip text is under the pointer, so the tip disappears as soon
        ' as the pointer leaves a needle.
        lblTip.Visible = False
    End Sub

End Class
End Namespace
