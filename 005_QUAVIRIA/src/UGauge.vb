''' <summary>
''' Analog meter dial for frmMeter, written from its use there (frmMeter.Designer.vb and
''' frmMeter.vb): a base arc from BaseArcStart sweeping BaseArcSweep degrees around Center (GDI
''' angles: 0 is 3 o'clock, clockwise), coloured ranges, major/intermediate/minor scale lines,
''' scale numbers and a needle showing Value between MinValue and MaxValue, plus up to five caption
''' texts (caps). The Cap_Idx and Range_Idx properties pick which cap or range the singular
''' Cap*/Range* properties read and write.
''' </summary>
Public Class UGauge
    Inherits System.Windows.Forms.Control

    ''' <summary>
    ''' These counts bound Cap_Idx, Range_Idx and both paint loops; every per-cap and per-range
    ''' array below starts with five entries to match.
    ''' </summary>
    Private Const NUM_CAPS As Integer = 5
    Private Const NUM_RANGES As Integer = 5

    ''' <summary>
    ''' Not clamped here; AngleOf clamps only for drawing, so a reading beyond the scale parks the
    ''' needle at an end of the arc.
    ''' </summary>
    Private _value As Single = 0
    ''' <summary>
    ''' With the defaults and the 135/270 arc, -100 sits at 135° (lower left) and 400 at 405°, which
    ''' is 45° (lower right).
    ''' </summary>
    Private _minValue As Single = -100
    Private _maxValue As Single = 400
    ''' <summary>
    ''' Every radius below is in pixels from this point.
    ''' </summary>
    Private _center As New Point(100, 100)

    Private _baseArcColor As Color = Color.Gray
    Private _baseArcRadius As Integer = 80
    ''' <summary>
    ''' A start of 135 with a sweep of 270 leaves a 90° gap centred on 90°, which is 6 o'clock.
    ''' </summary>
    Private _baseArcStart As Integer = 135
    Private _baseArcSweep As Integer = 270
    Private _baseArcWidth As Integer = 2

    ''' <summary>
    ''' Starts at 1, so CapText and CapPosition address the second cap until Cap_Idx is set.
    ''' </summary>
    Private _capIdx As Integer = 1
    Private _capColors() As Color = {Color.Black, Color.Black, Color.Black, Color.Black, Color.Black}
    Private _capsPosition() As Point = {New Point(10, 10), New Point(10, 10), New Point(10, 10), New Point(10, 10), New Point(10, 10)}
    Private _capsText() As String = {"", "", "", "", ""}

    Private _rangeIdx As Integer = 0
    ''' <summary>
    ''' The two enabled defaults are range 0 in green from -100 to 300 and range 1 in red from 300
    ''' to 400. Both are bands from 70 to 80 px, just inside the base arc.
    ''' </summary>
    Private _rangesColor() As Color = {Color.LightGreen, Color.Red, SystemColors.Control, SystemColors.Control, SystemColors.Control}
    Private _rangesEnabled() As Boolean = {True, True, False, False, False}
    Private _rangesStartValue() As Single = {-100, 300, 0, 0, 0}
    Private _rangesEndValue() As Single = {300, 400, 0, 0, 0}
    Private _rangesInnerRadius() As Integer = {70, 70, 70, 70, 70}
    Private _rangesOuterRadius() As Integer = {80, 80, 80, 80, 80}

    Private _scaleLinesInterColor As Color = Color.Black
    Private _scaleLinesInterInnerRadius As Integer = 73
    Private _scaleLinesInterOuterRadius As Integer = 80
    Private _scaleLinesInterWidth As Integer = 1
    Private _scaleLinesMajorColor As Color = Color.Black
    Private _scaleLinesMajorInnerRadius As Integer = 70
    Private _scaleLinesMajorOuterRadius As Integer = 80
    ''' <summary>
    ''' With the default limits, (400 - -100) / 50 = 10 steps, giving 11 major lines at -100, -50,
    ''' …, 400.
    ''' </summary>
    Private _scaleLinesMajorStepValue As Single = 50
    Private _scaleLinesMajorWidth As Integer = 2
    Private _scaleLinesMinorColor As Color = Color.Gray
    Private _scaleLinesMinorInnerRadius As Integer = 75
    ''' <summary>
    ''' Nine lines split each 50-step into 10 parts of 5. Because nine is odd, the fifth line (major
    ''' + 25) is drawn as the intermediate line.
    ''' </summary>
    Private _scaleLinesMinorNumOf As Integer = 9
    Private _scaleLinesMinorOuterRadius As Integer = 80
    Private _scaleLinesMinorWidth As Integer = 1

    Private _scaleNumbersColor As Color = Color.Black
    Private _scaleNumbersFormat As String = Nothing
    Private _scaleNumbersRadius As Integer = 95
    Private _scaleNumbersRotation As Integer = 0
    Private _scaleNumbersStartScaleLine As Integer = 0
    Private _scaleNumbersStepScaleLines As Integer = 1

    Private _needleColor1 As NeedleColorEnum = NeedleColorEnum.Gray
    Private _needleColor2 As Color = Color.DimGray
    Private _needleRadius As Integer = 80
    Private _needleType As Integer = 0
    Private _needleWidth As Integer = 2

    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer lets OnPaint draw
        ' everything off-screen, so frequent value changes do not flicker. ResizeRedraw repaints
        ' the whole control on a resize, and SupportsTransparentBackColor allows a Transparent
        ' BackColor.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or _
                 ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub

#Region "Value"
    ''' <summary>
    ''' The reading the needle shows. Values outside MinValue..MaxValue are kept as given; the
    ''' needle stops at the end of the scale.
    ''' </summary>
    Public Property Value As Single
        Get
            Return _value
        End Get
        Set(ByVal v As Single)
            ' Repaints only on a change, so a stream of identical readings causes no redraws.
            If v <> _value Then
                _value = v
                Invalidate()
            End If
        End Set
    End Property

    Public Property MinValue As Single
        Get
            Return _minValue
        End Get
        Set(ByVal v As Single)
            ' Not checked against MaxValue; AngleOf copes with equal limits, and OnPaint draws no
            ' scale when MaxValue is not above MinValue.
            _minValue = v
            Invalidate()
        End Set
    End Property

    Public Property MaxValue As Single
        Get
            Return _maxValue
        End Get
        Set(ByVal v As Single)
            _maxValue = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Centre of the dial in control coordinates; frmMeter moves it in its Layout handler.
    ''' </summary>
    Public Property Center As Point
        Get
            Return _center
        End Get
        Set(ByVal v As Point)
            ' Moving the centre moves the whole dial, since every radius and angle is measured
            ' from it.
            _center = v
            Invalidate()
        End Set
    End Property
#End Region

#Region "Base arc"
    Public Property BaseArcColor As Color
        Get
            Return _baseArcColor
        End Get
        Set(ByVal v As Color)
            _baseArcColor = v
            Invalidate()
        End Set
    End Property

    Public Property BaseArcRadius As Integer
        Get
            Return _baseArcRadius
        End Get
        Set(ByVal v As Integer)
            _baseArcRadius = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' In degrees, GDI style: 0 is 3 o'clock and angles grow clockwise.
    ''' </summary>
    Public Property BaseArcStart As Integer
        Get
            Return _baseArcStart
        End Get
        Set(ByVal v As Integer)
            _baseArcStart = v
            Invalidate()
        End Set
    End Property

    Public Property BaseArcSweep As Integer
        Get
            Return _baseArcSweep
        End Get
        Set(ByVal v As Integer)
            _baseArcSweep = v
            Invalidate()
        End Set
    End Property

    Public Property BaseArcWidth As Integer
        Get
            Return _baseArcWidth
        End Get
        Set(ByVal v As Integer)
            _baseArcWidth = v
            Invalidate()
        End Set
    End Property
#End Region

#Region "Caps (caption texts)"
    Public Property Cap_Idx As Integer
        Get
            Return _capIdx
        End Get
        Set(ByVal v As Integer)
            ' An out-of-range index is ignored and the previous one stays selected.
            If v >= 0 AndAlso v < NUM_CAPS Then _capIdx = v
        End Set
    End Property

    ''' <summary>
    ''' OnPaint reads _capColors and _capsPosition at the same index as _capsText, so these arrays
    ''' are used in parallel.
    ''' </summary>
    Public Property CapColors As Color()
        Get
            Return _capColors
        End Get
        Set(ByVal v As Color())
            _capColors = v
            Invalidate()
        End Set
    End Property

    Public Property CapPosition As Point
        Get
            ' All the singular Cap* properties act on the entry Cap_Idx selects.
            Return _capsPosition(_capIdx)
        End Get
        Set(ByVal v As Point)
            ' Writes into the existing array, so a reference obtained from CapsPosition sees the
            ' change.
            _capsPosition(_capIdx) = v
            Invalidate()
        End Set
    End Property

    Public Property CapsPosition As Point()
        Get
            Return _capsPosition
        End Get
        Set(ByVal v As Point())
            _capsPosition = v
            Invalidate()
        End Set
    End Property

    Public Property CapsText As String()
        Get
            Return _capsText
        End Get
        Set(ByVal v As String())
            _capsText = v
            Invalidate()
        End Set
    End Property

    Public Property CapText As String
        Get
            Return _capsText(_capIdx)
        End Get
        Set(ByVal v As String)
            _capsText(_capIdx) = v
            Invalidate()
        End Set
    End Property
#End Region

#Region "Ranges (coloured bands)"
    Public Property Range_Idx As Integer
        Get
            Return _rangeIdx
        End Get
        Set(ByVal v As Integer)
            ' An out-of-range index is ignored and the previous one stays selected.
            If v >= 0 AndAlso v < NUM_RANGES Then _rangeIdx = v
        End Set
    End Property

    Public Property RangeColor As Color
        Get
            ' All the singular Range* properties act on the entry Range_Idx selects.
            Return _rangesColor(_rangeIdx)
        End Get
        Set(ByVal v As Color)
            _rangesColor(_rangeIdx) = v
            Invalidate()
        End Set
    End Property

    Public Property RangeEnabled As Boolean
        Get
            ' OnPaint skips a disabled range entirely.
            Return _rangesEnabled(_rangeIdx)
        End Get
        Set(ByVal v As Boolean)
            _rangesEnabled(_rangeIdx) = v
            Invalidate()
        End Set
    End Property

    Public Property RangeStartValue As Single
        Get
            ' Range ends go through AngleOf, so a band reaching past the scale is cut off at the
            ' arc's ends.
            Return _rangesStartValue(_rangeIdx)
        End Get
        Set(ByVal v As Single)
            _rangesStartValue(_rangeIdx) = v
            Invalidate()
        End Set
    End Property

    Public Property RangeEndValue As Single
        Get
            Return _rangesEndValue(_rangeIdx)
        End Get
        Set(ByVal v As Single)
            _rangesEndValue(_rangeIdx) = v
            Invalidate()
        End Set
    End Property

    Public Property RangeInnerRadius As Integer
        Get
            ' An inner radius of 0 or less draws the range as a wedge reaching to Center instead
            ' of a band.
            Return _rangesInnerRadius(_rangeIdx)
        End Get
        Set(ByVal v As Integer)
            _rangesInnerRadius(_rangeIdx) = v
            Invalidate()
        End Set
    End Property

    Public Property RangeOuterRadius As Integer
        Get
            ' OnPaint skips the range when this is 0 or less, or not larger than the inner radius.
            Return _rangesOuterRadius(_rangeIdx)
        End Get
        Set(ByVal v As Integer)
            _rangesOuterRadius(_rangeIdx) = v
            Invalidate()
        End Set
    End Property

    Public Property RangesColor As Color()
        Get
            Return _rangesColor
        End Get
        Set(ByVal v As Color())
            _rangesColor = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The paint loop runs over this array's length, capped at NUM_RANGES, and reads the other
    ''' range arrays at the same index.
    ''' </summary>
    Public Property RangesEnabled As Boolean()
        Get
            Return _rangesEnabled
        End Get
        Set(ByVal v As Boolean())
            _rangesEnabled = v
            Invalidate()
        End Set
    End Property

    Public Property RangesStartValue As Single()
        Get
            Return _rangesStartValue
        End Get
        Set(ByVal v As Single())
            _rangesStartValue = v
            Invalidate()
        End Set
    End Property

    Public Property RangesEndValue As Single()
        Get
            Return _rangesEndValue
        End Get
        Set(ByVal v As Single())
            _rangesEndValue = v
            Invalidate()
        End Set
    End Property

    Public Property RangesInnerRadius As Integer()
        Get
            Return _rangesInnerRadius
        End Get
        Set(ByVal v As Integer())
            _rangesInnerRadius = v
            Invalidate()
        End Set
    End Property

    Public Property RangesOuterRadius As Integer()
        Get
            Return _rangesOuterRadius
        End Get
        Set(ByVal v As Integer())
            _rangesOuterRadius = v
            Invalidate()
        End Set
    End Property
#End Region

#Region "Scale lines"
    Public Property ScaleLinesInterColor As Color
        Get
            Return _scaleLinesInterColor
        End Get
        Set(ByVal v As Color)
            _scaleLinesInterColor = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The inner and outer radii are the two ends of each radial tick line.
    ''' </summary>
    Public Property ScaleLinesInterInnerRadius As Integer
        Get
            Return _scaleLinesInterInnerRadius
        End Get
        Set(ByVal v As Integer)
            _scaleLinesInterInnerRadius = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesInterOuterRadius As Integer
        Get
            Return _scaleLinesInterOuterRadius
        End Get
        Set(ByVal v As Integer)
            _scaleLinesInterOuterRadius = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesInterWidth As Integer
        Get
            Return _scaleLinesInterWidth
        End Get
        Set(ByVal v As Integer)
            _scaleLinesInterWidth = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMajorColor As Color
        Get
            Return _scaleLinesMajorColor
        End Get
        Set(ByVal v As Color)
            _scaleLinesMajorColor = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMajorInnerRadius As Integer
        Get
            Return _scaleLinesMajorInnerRadius
        End Get
        Set(ByVal v As Integer)
            _scaleLinesMajorInnerRadius = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMajorOuterRadius As Integer
        Get
            Return _scaleLinesMajorOuterRadius
        End Get
        Set(ByVal v As Integer)
            _scaleLinesMajorOuterRadius = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Value between two major scale lines, counted from MinValue.
    ''' </summary>
    Public Property ScaleLinesMajorStepValue As Single
        Get
            Return _scaleLinesMajorStepValue
        End Get
        Set(ByVal v As Single)
            ' A value of 0 or less turns off all scale lines and numbers (see OnPaint).
            _scaleLinesMajorStepValue = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMajorWidth As Integer
        Get
            Return _scaleLinesMajorWidth
        End Get
        Set(ByVal v As Integer)
            _scaleLinesMajorWidth = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMinorColor As Color
        Get
            Return _scaleLinesMinorColor
        End Get
        Set(ByVal v As Color)
            _scaleLinesMinorColor = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMinorInnerRadius As Integer
        Get
            Return _scaleLinesMinorInnerRadius
        End Get
        Set(ByVal v As Integer)
            _scaleLinesMinorInnerRadius = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Number of minor lines between two major lines; with an odd number the middle one is drawn
    ''' as an intermediate line (ScaleLinesInter*).
    ''' </summary>
    Public Property ScaleLinesMinorNumOf As Integer
        Get
            Return _scaleLinesMinorNumOf
        End Get
        Set(ByVal v As Integer)
            ' A value of 0 or less draws no minor or intermediate lines.
            _scaleLinesMinorNumOf = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMinorOuterRadius As Integer
        Get
            Return _scaleLinesMinorOuterRadius
        End Get
        Set(ByVal v As Integer)
            _scaleLinesMinorOuterRadius = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleLinesMinorWidth As Integer
        Get
            Return _scaleLinesMinorWidth
        End Get
        Set(ByVal v As Integer)
            _scaleLinesMinorWidth = v
            Invalidate()
        End Set
    End Property
#End Region

#Region "Scale numbers"
    Public Property ScaleNumbersColor As Color
        Get
            Return _scaleNumbersColor
        End Get
        Set(ByVal v As Color)
            _scaleNumbersColor = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Format string for the numbers (Nothing shows them as they are).
    ''' </summary>
    Public Property ScaleNumbersFormat As String
        Get
            Return _scaleNumbersFormat
        End Get
        Set(ByVal v As String)
            ' Nothing or an empty string uses plain ToString; otherwise this string is passed to
            ' Single.ToString.
            _scaleNumbersFormat = v
            Invalidate()
        End Set
    End Property

    Public Property ScaleNumbersRadius As Integer
        Get
            Return _scaleNumbersRadius
        End Get
        Set(ByVal v As Integer)
            ' Distance from Center to the middle of each number's text.
            _scaleNumbersRadius = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 0 draws the numbers upright; any other value turns each number to its scale line's
    ''' direction plus this many degrees.
    ''' </summary>
    Public Property ScaleNumbersRotation As Integer
        Get
            Return _scaleNumbersRotation
        End Get
        Set(ByVal v As Integer)
            _scaleNumbersRotation = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Index of the first major line that gets a number.
    ''' </summary>
    Public Property ScaleNumbersStartScaleLine As Integer
        Get
            Return _scaleNumbersStartScaleLine
        End Get
        Set(ByVal v As Integer)
            _scaleNumbersStartScaleLine = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A number is drawn at every this many major lines.
    ''' </summary>
    Public Property ScaleNumbersStepScaleLines As Integer
        Get
            Return _scaleNumbersStepScaleLines
        End Get
        Set(ByVal v As Integer)
            ' A value of 0 or less draws no numbers.
            _scaleNumbersStepScaleLines = v
            Invalidate()
        End Set
    End Property
#End Region

#Region "Needle"
    Public Property NeedleColor1 As NeedleColorEnum
        Get
            Return _needleColor1
        End Get
        Set(ByVal v As NeedleColorEnum)
            ' Converted by NeedleFill; values that function does not map fill gray.
            _needleColor1 = v
            Invalidate()
        End Set
    End Property

    Public Property NeedleColor2 As Color
        Get
            Return _needleColor2
        End Get
        Set(ByVal v As Color)
            _needleColor2 = v
            Invalidate()
        End Set
    End Property

    Public Property NeedleRadius As Integer
        Get
            Return _needleRadius
        End Get
        Set(ByVal v As Integer)
            ' Distance from Center to the needle's tip.
            _needleRadius = v
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 0: a tapered needle filled with NeedleColor1 and outlined with NeedleColor2 on a round
    ''' hub; any other value: a plain line NeedleWidth wide in NeedleColor2.
    ''' </summary>
    Public Property NeedleType As Integer
        Get
            Return _needleType
        End Get
        Set(ByVal v As Integer)
            _needleType = v
            Invalidate()
        End Set
    End Property

    Public Property NeedleWidth As Integer
        Get
            Return _needleWidth
        End Get
        Set(ByVal v As Integer)
            ' Type 0 uses this for the hub size, max(3, 3 × width); other types use it as the pen
            ' width, at least 1.
            _needleWidth = v
            Invalidate()
        End Set
    End Property
#End Region

#Region "Drawing"
    ''' <summary>
    ''' Angle in degrees (GDI: 0 is 3 o'clock, clockwise) of value v on the scale, held within the
    ''' base arc.
    ''' </summary>
    Private Function AngleOf(ByVal v As Single) As Single
        ' Equal limits would divide by zero, so every value is placed at the arc's start.
        If _maxValue = _minValue Then Return _baseArcStart
        ' With the defaults, v = 150 gives f = 250 / 500 = 0.5 and an angle of 135 + 135 = 270,
        ' straight up.
        Dim f As Single = (v - _minValue) / (_maxValue - _minValue)
        ' Clamping keeps the needle, bands and ticks on the arc: v = 500 gives f = 1.2, which
        ' becomes 1 (angle 405). Reversed limits make f run the other way.
        f = Math.Min(Math.Max(f, 0.0F), 1.0F)
        Return _baseArcStart + f * _baseArcSweep
    End Function

    Private Function PointAt(ByVal angleDeg As Single, ByVal radius As Single) As PointF
        Dim a As Double = angleDeg * Math.PI / 180.0
        ' GDI's y axis points down, so cos and sin of a clockwise angle give screen points
        ' directly: 270° at radius 80 around (100, 100) gives (100, 20).
        Return New PointF(CSng(_center.X + radius * Math.Cos(a)), CSng(_center.Y + radius * Math.Sin(a)))
    End Function

    Private Sub DrawRadialLine(ByVal g As Graphics, ByVal p As Pen, ByVal angleDeg As Single, ByVal inner As Integer, ByVal outer As Integer)
        ' Both ends lie on the same ray from Center, so the tick points radially.
        g.DrawLine(p, PointAt(angleDeg, inner), PointAt(angleDeg, outer))
    End Sub

    Private Shared Function NeedleFill(ByVal c As NeedleColorEnum) As Color
        Select Case c
            Case NeedleColorEnum.Red : Return Color.Red
            Case NeedleColorEnum.Green : Return Color.Green
            Case NeedleColorEnum.Blue : Return Color.Blue
            Case NeedleColorEnum.Yellow : Return Color.Yellow
            Case NeedleColorEnum.Violet : Return Color.Violet
            Case NeedleColorEnum.Magenta : Return Color.Magenta
            ' NeedleColorEnum.Gray and any unmapped value fall through to gray.
            Case Else : Return Color.Gray
        End Select
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The base call raises Paint first, so anything a Paint handler draws ends up beneath the
        ' gauge.
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

        ' Coloured ranges, as bands between their inner and outer radius.
        For i As Integer = 0 To Math.Min(NUM_RANGES, _rangesEnabled.Length) - 1
            ' Ranges are drawn first, so the base arc, ticks, numbers, caps and needle all lie on
            ' top of them.
            If Not _rangesEnabled(i) Then Continue For
            Dim a1 As Single = AngleOf(_rangesStartValue(i))
            Dim a2 As Single = AngleOf(_rangesEndValue(i))
            Dim ro As Integer = _rangesOuterRadius(i), ri As Integer = _rangesInnerRadius(i)
            ' Equal angles occur when both ends clamp to the same end of the arc. A start above
            ' the end gives a negative sweep, which AddArc draws counter-clockwise over the same
            ' band.
            If a2 = a1 OrElse ro <= 0 OrElse ro <= ri Then Continue For
            Using path As New Drawing2D.GraphicsPath
                path.AddArc(_center.X - ro, _center.Y - ro, 2 * ro, 2 * ro, a1, a2 - a1)
                If ri > 0 Then
                    ' The inner arc is traced back from a2 to a1, so the outer and inner arcs
                    ' outline the band and CloseFigure joins the last point to the first.
                    path.AddArc(_center.X - ri, _center.Y - ri, 2 * ri, 2 * ri, a2, a1 - a2)
                Else
                    ' PointAt at radius 0 is Center for any angle, so the figure closes as a
                    ' wedge.
                    path.AddLine(PointAt(a2, 0), PointAt(a1, 0))
                End If
                path.CloseFigure()
                Using b As New SolidBrush(_rangesColor(i))
                    g.FillPath(b, path)
                End Using
            End Using
        Next

        ' Base arc.
        If _baseArcRadius > 0 AndAlso _baseArcWidth > 0 Then
            Using p As New Pen(_baseArcColor, _baseArcWidth)
                g.DrawArc(p, _center.X - _baseArcRadius, _center.Y - _baseArcRadius, 2 * _baseArcRadius, 2 * _baseArcRadius, _
                          _baseArcStart, _baseArcSweep)
            End Using
        End If

        ' Scale lines and numbers: a major line every ScaleLinesMajorStepValue from MinValue.
        If _scaleLinesMajorStepValue > 0 AndAlso _maxValue > _minValue Then
            ' The +0.0001 stops Single rounding from counting an exact multiple one short: 500 /
            ' 50 gives 10. A span of 95 with step 50 gives 1, so the scale end at 95 gets no major
            ' line.
            Dim majorCount As Integer = CInt(Math.Floor((_maxValue - _minValue) / _scaleLinesMajorStepValue + 0.0001))
            Using pMajor As New Pen(_scaleLinesMajorColor, _scaleLinesMajorWidth), _
                  pMinor As New Pen(_scaleLinesMinorColor, _scaleLinesMinorWidth), _
                  pInter As New Pen(_scaleLinesInterColor, _scaleLinesInterWidth), _
                  numBrush As New SolidBrush(_scaleNumbersColor)
                ' Runs from 0 to majorCount inclusive, which is majorCount + 1 major lines.
                For m As Integer = 0 To majorCount
                    Dim v As Single = _minValue + m * _scaleLinesMajorStepValue
                    Dim a As Single = AngleOf(v)
                    DrawRadialLine(g, pMajor, a, _scaleLinesMajorInnerRadius, _scaleLinesMajorOuterRadius)

                    ' Minor lines are drawn only between two major lines, so none follow the last
                    ' one.
                    If m < majorCount AndAlso _scaleLinesMinorNumOf > 0 Then
                        Dim minorStep As Single = _scaleLinesMajorStepValue / (_scaleLinesMinorNumOf + 1)
                        For n As Integer = 1 To _scaleLinesMinorNumOf
                            Dim am As Single = AngleOf(v + n * minorStep)
                            ' With nine lines, (9 + 1) \ 2 = 5, so n = 5 is the middle one. An
                            ' even count has no middle, so no intermediate line is drawn.
                            If _scaleLinesMinorNumOf Mod 2 = 1 AndAlso n = (_scaleLinesMinorNumOf + 1) \ 2 Then
                                DrawRadialLine(g, pInter, am, _scaleLinesInterInnerRadius, _scaleLinesInterOuterRadius)
                            Else
                                DrawRadialLine(g, pMinor, am, _scaleLinesMinorInnerRadius, _scaleLinesMinorOuterRadius)
                            End If
                        Next
                    End If

                    ' With a start of 1 and a step of 2, lines m = 1, 3, 5, … are numbered; the
                    ' defaults number every major line.
                    If m >= _scaleNumbersStartScaleLine AndAlso _scaleNumbersStepScaleLines > 0 AndAlso _
                       (m - _scaleNumbersStartScaleLine) Mod _scaleNumbersStepScaleLines = 0 Then
                        ' ToString follows the current culture's number format.
                        Dim txt As String = If(String.IsNullOrEmpty(_scaleNumbersFormat), v.ToString(), v.ToString(_scaleNumbersFormat))
                        Dim sz As SizeF = g.MeasureString(txt, Font)
                        Dim pt As PointF = PointAt(a, _scaleNumbersRadius)
                        ' Saving and restoring the transform keeps each number's translation and
                        ' rotation from accumulating into later numbers and later drawing.
                        Dim state As Drawing2D.GraphicsState = g.Save()
                        g.TranslateTransform(pt.X, pt.Y)
                        ' Turning by a + 90 lays the text along the arc (at the top, 270 + 90 =
                        ' 360 reads upright), and ScaleNumbersRotation is added on top. With a
                        ' rotation of 0 the number stays upright.
                        If _scaleNumbersRotation <> 0 Then g.RotateTransform(a + 90 + _scaleNumbersRotation)
                        ' Offsetting by half the measured size centres the text on the point at
                        ' ScaleNumbersRadius.
                        g.DrawString(txt, Font, numBrush, -sz.Width / 2, -sz.Height / 2)
                        g.Restore(state)
                    End If
                Next
            End Using
        End If

        ' Caption texts.
        For i As Integer = 0 To Math.Min(NUM_CAPS, _capsText.Length) - 1
            ' Empty caps are skipped. A cap's position is the top-left corner of its text, not a
            ' point on the dial.
            If String.IsNullOrEmpty(_capsText(i)) Then Continue For
            Using b As New SolidBrush(_capColors(i))
                g.DrawString(_capsText(i), Font, b, _capsPosition(i))
            End Using
        Next

        ' Needle.
        Dim na As Single = AngleOf(_value)
        ' The needle is drawn last, so it covers everything else.
        Dim tip As PointF = PointAt(na, _needleRadius)
        If _needleType = 0 Then
            ' A width of 2 gives a hub radius of 6 px, and widths of 0 or 1 still give 3 px.
            Dim hub As Integer = Math.Max(3, _needleWidth * 3)
            ' Four points make a kite: two side points at half the hub radius perpendicular to the
            ' needle, the tip, and a tail one hub radius behind Center.
            Dim pts() As PointF = {PointAt(na - 90, hub / 2.0F), tip, PointAt(na + 90, hub / 2.0F), PointAt(na + 180, hub)}
            Using b As New SolidBrush(NeedleFill(_needleColor1)), p As New Pen(_needleColor2)
                g.FillPolygon(b, pts)
                g.DrawPolygon(p, pts)
                ' The hub circle is drawn after the kite, so it covers the needle's base.
                g.FillEllipse(b, _center.X - hub, _center.Y - hub, 2 * hub, 2 * hub)
                g.DrawEllipse(p, _center.X - hub, _center.Y - hub, 2 * hub, 2 * hub)
            End Using
        Else
            Using p As New Pen(_needleColor2, Math.Max(1, _needleWidth))
                ' The plain needle runs from Center to the same tip as type 0, with no hub.
                g.DrawLine(p, New PointF(_center.X, _center.Y), tip)
            End Using
        End If
    End Sub
#End Region

End Class
