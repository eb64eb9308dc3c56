' Models a horizontal trigger line at a world-unit level with arrow handles at both ends,
' hit-tested in world units and drawn in pixels much like the reference line. Releasing a captured
' line through Captured raises TriggerValueFinalized with the level, so listeners hear once per
' release rather than on every TriggerLevel change. Setting Enabled resets the level to 60% of the
' graph height below its top and needs Canvass assigned first. CTriggerLineConverter shows it in a
' property grid with the same remembered-object scheme as the other converters.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Globalization
<TypeConverter(GetType(CTriggerLineConverter)), Description("Trigger")> Public Class CTriggerLine
    ''' <summary>
    ''' Raised only from the Captured setter, never from TriggerLevel.
    ''' </summary>
    Public Event TriggerValueFinalized(ByVal value As Single)
    Friend Canvass As XYGraph
    ''' <summary>
    ''' Indexed by the GATE_SIZE value, so only values 0 to 4 are valid.
    ''' </summary>
    Friend gripSizeMultipliers() As Single = {0.75, 1, 1.5, 2.5, 3.5}
    Dim trigLineLevel As Single
    Friend Property MarkerName() As String
        Get
            Return "Trigger"
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    <Browsable(False)> Public Property TriggerLevel() As Single
        Get
            Return trigLineLevel
        End Get
        Set(ByVal value As Single)
            trigLineLevel = value
        End Set
    End Property
    Dim idx As Integer
    Friend Overridable Property Index() As Integer
        Get
            Return idx
        End Get
        Set(ByVal value As Integer)
            idx = value
        End Set
    End Property
    Dim trigLineCaptured As Boolean = False
    <Browsable(False)> Public Property Captured() As Boolean
        Get
            Return trigLineCaptured
        End Get
        Set(ByVal value As Boolean)
            ' Fires only on a True-to-False change; clearing an uncaptured line raises nothing. It
            ' fires before the flag is stored, so a handler reading Captured still sees True.
            If ((Not value) And trigLineCaptured) Then RaiseEvent TriggerValueFinalized(trigLineLevel)
            trigLineCaptured = value
        End Set
    End Property
    Dim _gripSize As GATE_SIZE
    Property GripSize() As GATE_SIZE
        Get
            Return _gripSize
        End Get
        Set(ByVal value As GATE_SIZE)
            _gripSize = value
        End Set
    End Property
    Dim trigLineEnabled As Boolean
    Public Property Enabled() As Boolean
        Get
            Return trigLineEnabled
        End Get
        Set(ByVal value As Boolean)
            trigLineEnabled = value
            ' Runs when disabling too; e.g. _grTop 0 and _grHeight 100 put the level at -60.
            trigLineLevel = Canvass._grTop - Canvass._grHeight * 0.6F
        End Set
    End Property
    Dim _lineColor As Color
    Property LineColor() As Color
        Get
            Return _lineColor
        End Get
        Set(ByVal value As Color)
            _lineColor = value
        End Set
    End Property
    Dim mkrFill As FILL_OUTLINE_OPTIONS = FILL_OUTLINE_OPTIONS.FILL_ONLY
    <DisplayName("Fill"), DefaultValue(FILL_OUTLINE_OPTIONS.FILL_ONLY), Description("Except for X, + and | markers it determines " + _
                                     "whether the markers are filled, outlined or both. The X, + and | are always drawn")> Public Property FillAndOutlineMarker() As FILL_OUTLINE_OPTIONS
        Get
            Return mkrFill
        End Get
        Set(ByVal value As FILL_OUTLINE_OPTIONS)
            mkrFill = value
        End Set
    End Property
    Dim mkrOutlineIsBlack As Boolean = False
    <Description("If an outline is to be drawn, this determines whether the outline will be drawn in black or white."), DefaultValue(False), DisplayName("Outline")> Public Property OutlineIsBlack() As Boolean
        Get
            Return mkrOutlineIsBlack
        End Get
        Set(ByVal value As Boolean)
            mkrOutlineIsBlack = value
        End Set
    End Property

    ''' <summary>
    ''' x must lie strictly inside canvassRect and within 4 grip units of either edge, and y
    ''' strictly within 1 grip unit of the level, a grip unit being 5 pixels times the grip
    ''' multiplier in world units. With Left 0, a canvassRect 10 wide on a 500-pixel client at
    ''' multiplier 1 gives a left zone 0 &lt; x &lt; 0.4.
    ''' </summary>
    Friend Overridable Function TestForCapture(ByVal gr As Graphics, ByVal mousePt As PointF, ByVal canvassRect As RectangleF, ByVal traceDelta As Single) As Boolean
        TestForCapture = True
        Dim heightMultiplier As Single = (canvassRect.Width / Canvass.ClientRectangle.Width) * 5
        Dim widthMultiplier As Single = (canvassRect.Height / Canvass.ClientRectangle.Height) * 5
        TestForCapture = (mousePt.X < canvassRect.Left + 4 * heightMultiplier * gripSizeMultipliers(_gripSize)) And (mousePt.X > canvassRect.Left)
        TestForCapture = TestForCapture Or ((mousePt.X > canvassRect.Right - 4 * heightMultiplier * gripSizeMultipliers(_gripSize)) And (mousePt.X < canvassRect.Right))
        ' The y test runs only when x has hit one of the two end zones.
        If (TestForCapture) Then
            TestForCapture = TestForCapture And (mousePt.Y > trigLineLevel - widthMultiplier * gripSizeMultipliers(_gripSize))
            TestForCapture = TestForCapture And (mousePt.Y < trigLineLevel + widthMultiplier * gripSizeMultipliers(_gripSize))
        End If
    End Function

    ''' <summary>
    ''' Draws the line at TriggerLevel across canvassRect, with a handle at each end over the
    ''' area TestForCapture grabs: 4g wide and 2g tall, g being 5 pixels times the grip multiplier.
    ''' </summary>
    Friend Sub Paint(ByVal gr As Graphics, ByVal canvassRect As RectangleF)
        Dim ori As Drawing2D.Matrix = gr.Transform
        Dim lft As PointF = CMarker.ToPixels(gr, New PointF(canvassRect.Left, trigLineLevel))
        Dim rgt As PointF = CMarker.ToPixels(gr, New PointF(canvassRect.Right, trigLineLevel))
        Dim g As Single = 5.0F * gripSizeMultipliers(_gripSize)
        ' Both ends share the level, so lft.Y is the pixel y of the whole line.
        Dim y As Single = lft.Y
        Dim pen As New Pen(_lineColor, 1)
        Dim grips As New Drawing2D.GraphicsPath
        ' Pixel drawing keeps the handles a fixed size at any zoom; the saved transform is
        ' restored at the end.
        gr.ResetTransform()
        gr.DrawLine(pen, lft.X, y, rgt.X, y)
        ' Each handle is a 3g body plus a g-long point aimed inward, 2g tall, starting at its line
        ' end; e.g. grip multiplier 1 gives handles 20 pixels long and 10 tall, the area
        ' TestForCapture grabs.
        grips.AddPolygon(New PointF() {New PointF(lft.X, y - g), New PointF(lft.X + 3 * g, y - g), New PointF(lft.X + 4 * g, y), New PointF(lft.X + 3 * g, y + g), New PointF(lft.X, y + g)})
        grips.AddPolygon(New PointF() {New PointF(rgt.X, y - g), New PointF(rgt.X - 3 * g, y - g), New PointF(rgt.X - 4 * g, y), New PointF(rgt.X - 3 * g, y + g), New PointF(rgt.X, y + g)})
        CMarker.FillAndOutlineShape(gr, grips, _lineColor, mkrFill, mkrOutlineIsBlack)
        grips.Dispose()
        pen.Dispose()
        gr.Transform = ori
    End Sub

    ''' <summary>
    ''' Canvass stays unset, so Enabled must not be set until it is assigned; the level starts at 0
    ''' with a medium grip.
    ''' </summary>
    Sub New(ByVal newIdx As Integer, ByVal newColor As Color)

        trigLineLevel = 0
        idx = newIdx
        trigLineEnabled = False
        _lineColor = newColor
        _gripSize = GATE_SIZE.Medium
    End Sub
    ''' <summary>
    ''' Same as the two-argument form but with the grip size chosen by the caller.
    ''' </summary>
    Sub New(ByVal newIdx As Integer, ByVal newColor As Color, _
                ByVal newSize As GATE_SIZE)

        trigLineLevel = 0
        idx = newIdx
        trigLineEnabled = False
        _lineColor = newColor
        _gripSize = newSize
    End Sub
End Class

''' <summary>
''' Shows a trigger line as an empty string and, for any string coming back, returns the trigger
''' line last shown, or Nothing if none has been.
''' </summary>
Public Class CTriggerLineConverter
    Inherits ExpandableObjectConverter
    ''' <summary>
    ''' Shared by all converter instances, so with several trigger lines the last one shown wins.
    ''' </summary>
    Private Shared lastTriggerLine As CTriggerLine
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean

        If (destinationType Is GetType(CTriggerLine)) Then

            Return True

        End If

        Return MyBase.CanConvertTo(context, destinationType)

    End Function


    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object

        If ((destinationType Is GetType(String)) AndAlso (TypeOf value Is CTriggerLine)) Then

            lastTriggerLine = CType(value, CTriggerLine)

            Return ""

        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)

    End Function


    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean

        If (sourceType Is GetType(String)) Then

            Return True

        End If

        Return MyBase.CanConvertFrom(context, sourceType)

    End Function


    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object

        If (TypeOf value Is String) Then

            Return lastTriggerLine

        Else

            Return MyBase.ConvertFrom(context, culture, value)

        End If

    End Function
End Class
