' Models a marker drawn on an XYGraph at a point in world units: it holds style, size, fill and
' colour settings, decides whether a mouse point grabs it, and paints itself. TestForCapture works
' in world units scaled by the ratio of canvassRect to the graph's client size, while Paint
' converts to pixels through the graph transform; both index markerSizeMultipliers by MarkerSize.
' Setting Enabled to True moves the marker to a default x on the owning graph before raising
' EnabledChanged. ToPixels and FillAndOutlineShape are Shared helpers the reference and trigger
' lines also call.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel


<Description("Markers are movable graphical objects associated with a trace. They are used to identify the x (time) and y (power) coordinates " + _
"of a point within a trace. They can be moved by grabbing and dragging marker or the middle 80% of the vertical line with the mouse."),  _
TypeConverter(GetType(CMarkerConverter))> Public Class CMarker


    ''' <summary>
    ''' Raised on every Enabled set, even when the value doesn't change, carrying the new state and
    ''' the position after any default placement.
    ''' </summary>
    Friend Event EnabledChanged(ByVal mkr As CMarker, ByVal enabled As Boolean, ByVal pos As PointF)
    Friend Canvass As XYGraph
    ''' <summary>
    ''' Indexed by the MARKER_SIZE value; not assigned in this class, so it must be filled before
    ''' TestForCapture or Paint runs.
    ''' </summary>
    Friend markerSizeMultipliers() As Single
    Friend mkrPos As PointF
    Friend Property MarkerName() As String
        Get
            Return "Marker1"
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    <Browsable(False)>
    Public Property Position() As PointF
        Get
            Return mkrPos
        End Get
        Set(ByVal value As PointF)
            mkrPos = value
        End Set
    End Property
    Dim idx As Integer
    <Browsable(False)>
    Public Overridable Property Index() As Integer
        Get
            Return idx
        End Get
        Set(ByVal value As Integer)
            idx = value
        End Set
    End Property
    Dim mkrCaptured As Boolean
    <Browsable(False)>
    Public Property Captured() As Boolean
        Get
            Return mkrCaptured
        End Get
        Set(ByVal value As Boolean)
            mkrCaptured = value
        End Set
    End Property
    Dim mkrSize As MARKER_SIZE
    <DisplayName("Size"), DefaultValue(MARKER_SIZE.MEDIUM), Description("Determines the size of the marker when drawn.")> Public Property MarkerSize() As MARKER_SIZE
        Get
            Return mkrSize
        End Get
        Set(ByVal value As MARKER_SIZE)
            mkrSize = value
        End Set
    End Property
    Dim mkrEnabled As Boolean
    <DefaultValue(False), DisplayName("Enabled"), Description("Determines whether or not the marker is drawn."), Browsable(False)> Public Overridable Property Enabled() As Boolean
        Get
            Return mkrEnabled
        End Get
        Set(ByVal value As Boolean)
            mkrEnabled = value
            ' Only enabling repositions, and only X changes. Indices equal to MKR1 to MKR5 are
            ' spread at 50, 40, 60, 30 and 70 percent of the graph width from _grLeft, e.g.
            ' _grLeft 0 and _grWidth 10 put MKR2 at 4; other indices keep their X. Canvass must be
            ' assigned before this runs.
            If (value) Then

                Select Case Index
                    Case MARKER_ID.MKR1
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.5F
                    Case MARKER_ID.MKR2
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.4F
                    Case MARKER_ID.MKR3
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.6F
                    Case MARKER_ID.MKR4
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.3F
                    Case MARKER_ID.MKR5
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * 0.7F
                End Select
            End If
            RaiseEvent EnabledChanged(Me, mkrEnabled, mkrPos)
        End Set
    End Property
    Dim mkrFill As FILL_OUTLINE_OPTIONS
    <DisplayName("Fill"), Description("Except for X, + and | markers it determines " + _
                                "whether the markers are filled, outlined or both. The X, + and | are always drawn"), _
    DefaultValue(FILL_OUTLINE_OPTIONS.FILL_ONLY)> Public Property FillAndOutlineMarker() As FILL_OUTLINE_OPTIONS
        Get
            Return mkrFill
        End Get
        Set(ByVal value As FILL_OUTLINE_OPTIONS)
            mkrFill = value
        End Set
    End Property
    Dim mkrOutlineIsBlack As Boolean
    <DefaultValue(False), Description("If an outline is to be drawn, this determines whether the outline will be drawn in black or white."), DisplayName("Outline")> Public Property OutlineIsBlack() As Boolean
        Get
            Return mkrOutlineIsBlack
        End Get
        Set(ByVal value As Boolean)
            mkrOutlineIsBlack = value
        End Set
    End Property
    Dim mkrStyle As MARKER_STYLE
    <DisplayName("Style"), _
     Description("Sets the style to one of several styles including a vertical line. Vertical lines " + _
                 "are very useful with noisy signals."), DefaultValue(MARKER_STYLE.UP_TRIANGLE)> Public Overridable Property MarkerStyle() As MARKER_STYLE
        Get
            Return mkrStyle
        End Get
        Set(ByVal value As MARKER_STYLE)
            mkrStyle = value
        End Set
    End Property
    Dim mkrColor As Color
    <DisplayName("Color"), Browsable(False), Description("Sets the color used to draw the marker.")> Public Property MarkerColor() As Color
        Get
            Return mkrColor
        End Get
        Set(ByVal value As Color)
            mkrColor = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True when mousePt, in world units, falls in the grab area. heightMultiplier and
    ''' widthMultiplier are world units per pixel times 5 along x and y; e.g. a canvassRect 10 wide
    ''' on a 500-pixel client gives 0.1, so at size multiplier 1 the x window is Position.X plus or
    ''' minus 0.1. The y test depends on style and on traceDelta.
    ''' </summary>
    Friend Overridable Function TestForCapture(ByVal gr As Graphics, ByVal mousePt As PointF, ByVal canvassRect As RectangleF, ByVal traceDelta As Single) As Boolean
        TestForCapture = True
        Dim mkrWidth1, mkrWidth2, mkrTop, mkrBottom As Single
        Dim heightMultiplier As Single = (canvassRect.Width / Canvass.ClientRectangle.Width) * 5
        Dim widthMultiplier As Single = (canvassRect.Height / Canvass.ClientRectangle.Height) * 5
        ' mkrWidth1 and mkrWidth2 count how many of those y units the grab area reaches toward
        ' lower and higher Y from Position.Y: UP_TRIANGLE 0 and 4, DOWN_TRIANGLE 4 and 0, X 15
        ' each way, every other style 1.
        Select Case MarkerStyle
            Case MARKER_STYLE.UP_TRIANGLE
                mkrWidth1 = 0
                mkrWidth2 = 4
            Case MARKER_STYLE.DOWN_TRIANGLE
                mkrWidth1 = 4
                mkrWidth2 = 0
            Case MARKER_STYLE.X
                mkrWidth1 = 15
                mkrWidth2 = 15
            Case Else
                mkrWidth1 = 1
                mkrWidth2 = 1
        End Select

        TestForCapture = TestForCapture And (Position.X >= (mousePt.X - heightMultiplier * markerSizeMultipliers(mkrSize))) And (Position.X <= (mousePt.X + heightMultiplier * markerSizeMultipliers(mkrSize)))


        If (TestForCapture) Then
            ' If traceDelta is taller than the marker's own grab height, the band becomes
            ' traceDelta centred on Position.Y; e.g. widthMultiplier 0.2, size multiplier 1 and
            ' UP_TRIANGLE give 0.8, so traceDelta 2 grabs from Position.Y - 1 to Position.Y + 1.
            If (traceDelta > (widthMultiplier * markerSizeMultipliers(mkrSize) * (mkrWidth2 + mkrWidth1))) Then
                If (mkrStyle = MARKER_STYLE.Vertical_Line) Then
                    ' Vertical lines ignore Position.Y and grab over the middle 80% of the height
                    ' below canvassRect.Top; e.g. Top 0 and Height 100 give -90 to -10.
                    mkrTop = canvassRect.Top - canvassRect.Height + canvassRect.Height * 0.1
                    mkrBottom = canvassRect.Top - canvassRect.Height * 0.1
                Else
                    mkrTop = Position.Y - traceDelta / 2
                    mkrBottom = Position.Y + traceDelta / 2
                End If
                TestForCapture = TestForCapture And (mousePt.Y >= mkrTop) And (mousePt.Y <= mkrBottom)
            Else

            If (mkrStyle = MARKER_STYLE.Vertical_Line) Then

                mkrTop = canvassRect.Top - canvassRect.Height + canvassRect.Height * 0.1
                mkrBottom = canvassRect.Top - canvassRect.Height * 0.1
                TestForCapture = TestForCapture And (mousePt.Y >= mkrTop) And (mousePt.Y <= mkrBottom)

            Else
                    ' Mouse Y must lie between Position.Y minus mkrWidth1 units and Position.Y
                    ' plus mkrWidth2 units, the style extents chosen above.
                    TestForCapture = TestForCapture And (Position.Y >= (mousePt.Y - mkrWidth2 * widthMultiplier * markerSizeMultipliers(mkrSize))) And (Position.Y <= (mousePt.Y + mkrWidth1 * widthMultiplier * markerSizeMultipliers(mkrSize)))
                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' Leaves Canvass, markerSizeMultipliers and Position unset; they must be assigned before the
    ''' marker is enabled, hit-tested or painted. Size starts Medium and fill FILL_ONLY.
    ''' </summary>
    Sub New(ByVal newIdx As Integer, ByVal newStyle As MARKER_STYLE, ByVal newColor As Color)
        idx = newIdx
        mkrStyle = newStyle
        mkrColor = newColor
        mkrSize = MARKER_SIZE.Medium
        mkrFill = FILL_OUTLINE_OPTIONS.FILL_ONLY
    End Sub
    Sub New(ByVal newIdx As Integer, ByVal newStyle As MARKER_STYLE, ByVal newColor As Color, ByVal newSize As MARKER_SIZE)
        Me.New(newIdx, newStyle, newColor)
        mkrSize = newSize
    End Sub

    ''' <summary>
    ''' Draws the marker in pixels at Position over the area TestForCapture grabs: k is 5 pixels
    ''' times the size multiplier, UP_TRIANGLE sits above the point, DOWN_TRIANGLE below it, and the
    ''' others are centred on it. canvassRect is the graph in world units (seconds, dBm).
    ''' </summary>
    Friend Overridable Sub Paint(ByVal gr As Graphics, ByVal canvassRect As RectangleF)
        ' The transform is saved and reset so shapes are drawn in pixels at a fixed size whatever
        ' the zoom, then restored at the end so later drawing on gr stays in world units.
        Dim ori As Drawing2D.Matrix = gr.Transform
        Dim pt As PointF = ToPixels(gr, mkrPos)
        Dim x As Single = pt.X, y As Single = pt.Y
        Dim k As Single = 5.0F * markerSizeMultipliers(mkrSize)
        Dim pen As New Pen(mkrColor, 2)
        Dim shape As New Drawing2D.GraphicsPath
        gr.ResetTransform()
        Select Case mkrStyle
            Case MARKER_STYLE.X_Marker
                gr.DrawLine(pen, x - k, y - k, x + k, y + k)
                gr.DrawLine(pen, x - k, y + k, x + k, y - k)
            Case MARKER_STYLE.Plus_sign
                gr.DrawLine(pen, x - k, y, x + k, y)
                gr.DrawLine(pen, x, y - k, x, y + k)
            Case MARKER_STYLE.Vertical_Line
                gr.DrawLine(pen, x, 0, x, Canvass.ClientRectangle.Height)
            Case MARKER_STYLE.Box
                shape.AddRectangle(New RectangleF(x - k, y - k, 2 * k, 2 * k))
            Case MARKER_STYLE.Circle
                shape.AddEllipse(x - k, y - k, 2 * k, 2 * k)
            Case MARKER_STYLE.UP_TRIANGLE
                ' A 2k-wide body from y to y - 2k capped by a tip at y - 4k, so with k 5 the tip
                ' is 20 pixels above the point; DOWN_TRIANGLE mirrors it below.
                shape.AddPolygon(New PointF() {New PointF(x - k, y), New PointF(x - k, y - 2 * k), New PointF(x, y - 4 * k), New PointF(x + k, y - 2 * k), New PointF(x + k, y)})
            Case MARKER_STYLE.DOWN_TRIANGLE
                shape.AddPolygon(New PointF() {New PointF(x - k, y), New PointF(x - k, y + 2 * k), New PointF(x, y + 4 * k), New PointF(x + k, y + 2 * k), New PointF(x + k, y)})
        End Select
        ' X, plus and line styles leave the path empty, so this call draws nothing for them and
        ' they are stroked only with pen.
        FillAndOutlineShape(gr, shape, mkrColor, mkrFill, mkrOutlineIsBlack)
        shape.Dispose()
        pen.Dispose()
        gr.Transform = ori
    End Sub

    ''' <summary>
    ''' Maps a point in world units (seconds, dBm) to pixels with the graph's transform.
    ''' </summary>
    Friend Shared Function ToPixels(ByVal gr As Graphics, ByVal worldPt As PointF) As PointF
        ' TransformPoints changes its array in place, so the point goes through a one-element
        ' array; gr.Transform returns a copy of the matrix, so gr itself is unchanged.
        Dim pts() As PointF = {worldPt}
        gr.Transform.TransformPoints(pts)
        Return pts(0)
    End Function

    ''' <summary>
    ''' Fills the shape in its colour and/or outlines it in black or white, as FILL_OUTLINE_OPTIONS
    ''' and OutlineIsBlack say. An empty shape draws nothing.
    ''' </summary>
    Friend Shared Sub FillAndOutlineShape(ByVal gr As Graphics, ByVal shape As Drawing2D.GraphicsPath, ByVal clr As Color, ByVal fill As FILL_OUTLINE_OPTIONS, ByVal outlineIsBlack As Boolean)
        If shape.PointCount = 0 Then Return
        ' Any option but OUTLINE_ONLY fills and any but FILL_ONLY outlines, so an option that is
        ' neither does both, with the 1-pixel outline drawn last on top of the fill.
        If fill <> FILL_OUTLINE_OPTIONS.OUTLINE_ONLY Then
            Dim br As New SolidBrush(clr)
            gr.FillPath(br, shape)
            br.Dispose()
        End If
        If fill <> FILL_OUTLINE_OPTIONS.FILL_ONLY Then
            Dim pn As New Pen(If(outlineIsBlack, Color.Black, Color.White), 1)
            gr.DrawPath(pn, shape)
            pn.Dispose()
        End If
    End Sub

End Class
