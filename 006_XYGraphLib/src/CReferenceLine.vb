' Models a horizontal reference line at a world-unit level across the graph, with grab bars at
' both ends. TestForCapture decides in world units whether a mouse point hits a bar, and Paint
' draws the line and bars in pixels sized to match that area. Setting Enabled, to either value,
' resets the level to 55% of the graph height below its top, so Canvass must be assigned first.
' CHorzRefLine, named in the TypeConverter attribute, presents the line in a property grid by
' remembering it in a Shared field.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Globalization

<DisplayName("Horizontal Reference"), Description("A moveable horizontal line used to create a reference. It can be moved by grabbing and dragging the handles with the mouse."), TypeConverter(GetType(CHorzRefLine))> Public Class CReferenceLine
    Friend Canvass As XYGraph
    ''' <summary>
    ''' Indexed by the GATE_SIZE value, so only values 0 to 4 are valid; the same table sizes both
    ''' the hit test and the painted bars.
    ''' </summary>
    Friend gripSizeMultipliers() As Single = {0.75, 1, 1.5, 2.5, 3.5}
    Dim refLevel As Single
    Friend Property MarkerName() As String
        Get
            Return "Reference Line"
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    <Browsable(False)>
    Public Property ReferenceLevel() As Single
        Get
            Return refLevel
        End Get
        Set(ByVal value As Single)
            refLevel = value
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
    Dim refLineCaptured As Boolean = False
    <Browsable(False)>
    Public Property Captured() As Boolean
        Get
            Return refLineCaptured
        End Get
        Set(ByVal value As Boolean)
            refLineCaptured = value
        End Set
    End Property
    Dim _gripSize As GATE_SIZE
    <Description("Size of vertical area used to capture and move the line"), DisplayName("Grip size"), DefaultValue(GATE_SIZE.Medium)> Public Property GripSize() As GATE_SIZE
        Get
            Return _gripSize
        End Get
        Set(ByVal value As GATE_SIZE)
            _gripSize = value
        End Set
    End Property
    Dim refLineEnabled As Boolean
    <Description("Determines whether or not the referrecne line is drawn."), DisplayName("Enabled"), DefaultValue(False)> Public Property Enabled() As Boolean
        Get
            Return refLineEnabled
        End Get
        Set(ByVal value As Boolean)
            refLineEnabled = value
            ' Runs when disabling too; e.g. _grTop 0 and _grHeight 100 put the line at -55.
            refLevel = Canvass._grTop - Canvass._grHeight * 0.55F
        End Set
    End Property
    Dim _lineColor As Color
    <Description("Sets the color used to draw the reference line."), DisplayName("Color")> Public Property LineColor() As Color
        Get
            Return _lineColor
        End Get
        Set(ByVal value As Color)
            _lineColor = value
        End Set
    End Property
    Dim mkrFill As FILL_OUTLINE_OPTIONS = FILL_OUTLINE_OPTIONS.FILL_ONLY
    <Description("Except for X, + and | markers it determines " + _
                                        "whether the markers are filled, outlined or both. The X, + and | are always drawn"), DisplayName("Fill"), DefaultValue(FILL_OUTLINE_OPTIONS.FILL_ONLY)> Public Property FillAndOutlineMarker() As FILL_OUTLINE_OPTIONS
        Get
            Return mkrFill
        End Get
        Set(ByVal value As FILL_OUTLINE_OPTIONS)
            mkrFill = value
        End Set
    End Property
    Dim mkrOutlineIsBlack As Boolean = False
    <DefaultValue(False), DisplayName("Outline"), Description("If an outline is to be drawn, this determines whether the outline will be drawn in black or white.")> Public Property OutlineIsBlack() As Boolean
        Get
            Return mkrOutlineIsBlack
        End Get
        Set(ByVal value As Boolean)
            mkrOutlineIsBlack = value
        End Set
    End Property
    ''' <summary>
    ''' A grip unit is 5 pixels times the grip multiplier, turned into world units by the
    ''' canvassRect-to-client ratio. The mouse must be within 2 grip units of refLevel in y and
    ''' within 2 grip units of either end in x, matching the bars Paint draws.
    ''' </summary>
    Friend Overridable Function TestForCapture(ByVal gr As Graphics, ByVal mousePt As PointF, ByVal canvassRect As RectangleF, ByVal traceDelta As Single) As Boolean
        TestForCapture = True
        Dim heightMultiplier As Single = (canvassRect.Width / Canvass.ClientRectangle.Width) * 5
        Dim widthMultiplier As Single = (canvassRect.Height / Canvass.ClientRectangle.Height) * 5
        ' E.g. a canvassRect 100 tall on a 400-pixel client gives widthMultiplier 1.25; at grip
        ' multiplier 1 the band is refLevel plus or minus 2.5.
        Dim mkrTop As Single = refLevel - 2.0 * widthMultiplier * gripSizeMultipliers(_gripSize)
        Dim mkrBottom As Single = refLevel + 2.0 * widthMultiplier * gripSizeMultipliers(_gripSize)
        TestForCapture = (mousePt.Y >= mkrTop) And (mousePt.Y <= mkrBottom)

        If (TestForCapture) Then
            Dim mkrLeft As Single = canvassRect.Left + 2.0 * heightMultiplier * gripSizeMultipliers(_gripSize)
            Dim mkrRight As Single = canvassRect.Right - 2.0 * heightMultiplier * gripSizeMultipliers(_gripSize)

            ' Both bounds are inclusive and there is no outer limit, so any x at or left of
            ' mkrLeft or at or right of mkrRight passes, while the middle of the line never grabs.
            TestForCapture = TestForCapture And ((mousePt.X <= mkrLeft) Or (mousePt.X >= mkrRight))
        End If
    End Function

    ''' <summary>
    ''' Draws the line at ReferenceLevel across canvassRect, with a bar at each end over the area
    ''' TestForCapture grabs: 2g wide and 4g tall, g being 5 pixels times the grip multiplier.
    ''' </summary>
    Friend Sub Paint(ByVal gr As Graphics, ByVal canvassRect As RectangleF)
        Dim ori As Drawing2D.Matrix = gr.Transform
        Dim lft As PointF = CMarker.ToPixels(gr, New PointF(canvassRect.Left, refLevel))
        Dim rgt As PointF = CMarker.ToPixels(gr, New PointF(canvassRect.Right, refLevel))
        Dim g As Single = 5.0F * gripSizeMultipliers(_gripSize)
        ' Both ends share refLevel, so lft.Y serves as the pixel y of the whole line.
        Dim y As Single = lft.Y
        Dim pen As New Pen(_lineColor, 1)
        Dim grips As New Drawing2D.GraphicsPath
        ' Drawing in pixels keeps the bars the same size at any zoom; the saved transform is
        ' restored at the end.
        gr.ResetTransform()
        gr.DrawLine(pen, lft.X, y, rgt.X, y)
        ' Each bar sits inside its end of the line, 2g wide and reaching 2g above and below it;
        ' e.g. grip multiplier 1 gives 10 by 20 pixel bars.
        grips.AddRectangle(New RectangleF(lft.X, y - 2 * g, 2 * g, 4 * g))
        grips.AddRectangle(New RectangleF(rgt.X - 2 * g, y - 2 * g, 2 * g, 4 * g))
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
        refLevel = 0
        idx = newIdx
        refLineEnabled = False
        _lineColor = newColor
        _gripSize = GATE_SIZE.Medium
    End Sub
    ''' <summary>
    ''' Same as the two-argument form but with the grip size chosen by the caller.
    ''' </summary>
    Sub New(ByVal newIdx As Integer, ByVal newColor As Color, _
                ByVal newSize As GATE_SIZE)
        refLevel = 0
        idx = newIdx
        refLineEnabled = False
        _lineColor = newColor
        _gripSize = newSize
    End Sub
End Class

''' <summary>
''' ConvertTo to string stores the line in a Shared field and shows an empty string; ConvertFrom of
''' any string returns that stored line, ignoring the text, or Nothing if no line has been shown
''' yet.
''' </summary>
Public Class CHorzRefLine
    Inherits ExpandableObjectConverter
    ''' <summary>
    ''' One field for every converter instance, so with several reference lines the one shown last
    ''' is what any string converts back to.
    ''' </summary>
    Private Shared lastMarker As CReferenceLine

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If (destinationType Is GetType(CReferenceLine)) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If ((destinationType Is GetType(String)) AndAlso (TypeOf value Is CReferenceLine)) Then
            lastMarker = CType(value, CReferenceLine)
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

            Return lastMarker
        Else

            Return MyBase.ConvertFrom(context, culture, value)
        End If
    End Function
End Class
