''' <summary>
''' Models two kinds of paired graph markers and the property-grid converters that expose them. A
''' gate keeps two sides and pushes its canvas, enabled state, marker fill, outline and color to
''' both, with the right side drawn in a darkened shade. A delta marker owns an A and a B half, and
''' its style, size, color and enabled setters pass each value to both halves. Each half places
''' itself horizontally when enabled, hit-tests a box above (A) or below (B) its point, and paints a
''' triangle or diamond there. Both containers raise an event once their enabled state has changed.
''' The three converters show each object as an empty, expandable row and return the object last
''' shown when a string comes back, keeping it in a shared field.
''' </summary>
Public Class CGate
    
    ''' <summary>
    ''' Raised by the Enabled setter only after both sides have taken the new value, so handlers see
    ''' a consistent gate.
    ''' </summary>
    Friend Event GateEnabledChanged(gate As CGate, value As Boolean)
    ''' <summary>
    ''' Holds two entries once a constructor has run: index 0 is the left side, drawn in GateColor,
    ''' and index 1 is the right side, drawn in the darkened shade.
    ''' </summary>
    Private _gateSides() As CGateSide
    Private _canvass As XYGraph
    Private _gatePower As Single = 0
    Private _enabled As Boolean
    ''' <summary>
    ''' Setting this hands the same canvas to both sides, so it relies on a constructor having
    ''' filled _gateSides first.
    ''' </summary>
    Friend Property Canvass() As XYGraph
        Set(value As XYGraph)
            _canvass = value
            _gateSides(0).Canvass = _canvass
            _gateSides(1).Canvass = _canvass
        End Set
        Get
            Return _canvass
        End Get
    End Property
    Public Property GatePower() As Single
        Set(value As Single)
            _gatePower = value
        End Set
        Get
            Return _gatePower
        End Get
    End Property
    Public ReadOnly Property LeftGate() As CGateSide
        Get
            Return _gateSides(0)
        End Get
    End Property
    Public ReadOnly Property RightGate() As CGateSide
        Get
            Return _gateSides(1)
        End Get
    End Property
    Public Property Enabled() As Boolean
        Set(value As Boolean)
            _enabled = value
            _gateSides(0).Enabled = value
            _gateSides(1).Enabled = value
            RaiseEvent GateEnabledChanged(Me, value)
        End Set
        Get
            Return _enabled
        End Get
    End Property

    Private mkrFill As FILL_OUTLINE_OPTIONS = FILL_OUTLINE_OPTIONS.FILL_ONLY
    <System.ComponentModel.Description("Except for X, + and | markers it determines whether the markers are filled, outlined or both. The X, + and | are always drawn")> _
     <System.ComponentModel.DisplayName("Fill")> _
     <System.ComponentModel.DefaultValue(1)> _
    Public Property FillAndOutlineMarker() As FILL_OUTLINE_OPTIONS
        Set(value As FILL_OUTLINE_OPTIONS)
            _gateSides(0).FillAndOutlineMarker = value
            _gateSides(1).FillAndOutlineMarker = value
        End Set
        Get
            Return _gateSides(0).FillAndOutlineMarker
        End Get
    End Property

    Private mkrOutlineIsBlack As Boolean = False
    <System.ComponentModel.DefaultValue(False)> _
     <System.ComponentModel.DisplayName("Outline")> _
      <System.ComponentModel.Description("If an outline is to be drawn, this determines whether the outline will be drawn in black or white.")> _
    Public Property OutlineIsBlack() As Boolean
        Set(value As Boolean)
            ' The gate keeps its own copy as well as pushing the flag down, so the getter answers
            ' from the gate rather than from a side.
            mkrOutlineIsBlack = value
            _gateSides(0).OutlineIsBlack = value
            _gateSides(1).OutlineIsBlack = value
        End Set
        Get
            Return mkrOutlineIsBlack
        End Get
    End Property

    Private _gateColor As Color = Color.Red
    ''' <summary>
    ''' Field initializers run in declaration order, so this sees _gateColor already set to Red and
    ''' starts as (191, 0, 0), the same value DarkenGateColor would return.
    ''' </summary>
    Private _darkGateColor As Color = Color.FromArgb(IIf(_gateColor.R > 64, _gateColor.R - 64, _gateColor.R), _
                                                     IIf(_gateColor.G > 64, _gateColor.G - 64, _gateColor.G), _
                                                     IIf(_gateColor.B > 64, _gateColor.B - 64, _gateColor.B))
    ''' <summary>
    ''' Lowers each channel by 64 when it is above 64 and leaves it unchanged otherwise; for example
    ''' (100, 64, 30) becomes (36, 64, 30) and (255, 0, 0) becomes (191, 0, 0).
    ''' </summary>
    Private Function DarkenGateColor() As Color
        Return Color.FromArgb(IIf(_gateColor.R > 64, _gateColor.R - 64, _gateColor.R), _
                               IIf(_gateColor.G > 64, _gateColor.G - 64, _gateColor.G), _
                               IIf(_gateColor.B > 64, _gateColor.B - 64, _gateColor.B))
    End Function
    Public Property GateColor() As Color
        Set(value As Color)
            _gateColor = value
            ' The dark shade is recomputed before it is handed to the right side; reversing these
            ' steps would give that side the shade of the previous color.
            _darkGateColor = DarkenGateColor()
            _gateSides(0).SideColor = _gateColor
            _gateSides(1).SideColor = _darkGateColor
        End Set
        Get
            Return _gateColor
        End Get
    End Property
    Sub New(ByVal newIdx As Integer, ByVal newColor As Color)
        MyBase.New()
        ' ReDim with an upper bound of 1 gives the two slots, left and right.
        ReDim _gateSides(1)
        _gateSides(0) = New CGateSide(0, newColor)
        _gateSides(0).Position = New PointF(0.0F, 0.0F)
        _gateSides(1) = New CGateSide(1, newColor)
        _gateSides(1).Position = New PointF(0.0F, 0.0F)
        ' Going through the property rather than the field recolors both sides, so the left side
        ' gets newColor and the right side its darkened shade.
        GateColor = newColor
    End Sub

    Sub New(ByVal newIdx As Integer, ByVal newStyle As DELTA_MARKER_STYLE, ByVal newColor As Color)
        MyBase.New()
        ReDim _gateSides(1)
        _gateSides(0) = New CGateSide(0, newColor)
        _gateSides(0).Position = New PointF(0.0F, 0.0F)
        _gateSides(1) = New CGateSide(1, newColor)
        _gateSides(1).Position = New PointF(0.0F, 0.0F)
        GateColor = newColor
    End Sub
    Sub New(ByVal newIdx As Integer, ByVal newStyle As DELTA_MARKER_STYLE, ByVal newColor As Color, ByVal newSize As GATE_SIZE)
        MyBase.New()
        ReDim _gateSides(1)
        ' These starting colors are replaced a few lines below when GateColor is assigned, so the
        ' sides end up in newColor and its darkened shade.
        _gateSides(0) = New CGateSide(0, Color.LightBlue)
        _gateSides(0).Position = New PointF(0.0F, 0.0F)
        _gateSides(1) = New CGateSide(1, Color.Red)
        _gateSides(1).Position = New PointF(0.0F, 0.0F)
        GateColor = newColor
    End Sub

  
End Class
'http://www.codeproject.com/Articles/14277/TypeConverter-another-implementation
Public Class CGateConverter
    Inherits System.ComponentModel.ExpandableObjectConverter
    ''' <summary>
    ''' Shared by every instance of this converter, so it holds whichever gate was displayed most
    ''' recently in any grid.
    ''' </summary>
    Private Shared lastGate As CGate
    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        ' we can convert from this object to something else (string)?
        If destinationType Is GetType(CGate) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        ' we convert from this object to a string representation
        If destinationType Is GetType(System.String) AndAlso TypeOf value Is CGate Then
            ' Remembering the gate here is what lets ConvertFrom hand it back when the grid
            ' commits the empty text.
            lastGate = DirectCast(value, CGate)
            ' An empty string leaves the collapsed row blank, while the expandable base converter
            ' still lists the gate's own properties beneath it.
            Return ""
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        ' we only know convert from string
        If sourceType Is GetType(System.String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object

        ' checking input
        If TypeOf value Is System.String Then
            ' The text is ignored: any string gives back the gate last passed through ConvertTo,
            ' or Nothing if no gate has been passed.
            Return lastGate
        End If

        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class


''' <summary>
''' The converter shows each half as a blank row that expands to its own properties in a property
''' grid.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(COneHalfDeltaExpander))> _
Public Class COneHalfDeltaMarker
    Inherits CMarker
    ''' <summary>
    ''' Set by CDeltaMarker's constructors; the Enabled setter reads its Index, so this must be set
    ''' before the half is enabled.
    ''' </summary>
    Friend ParentDeltaMarker As CDeltaMarker
    Private mkrHalf As DELTA_MARKER_HALF = DELTA_MARKER_HALF.Marker_A
    Private mkrStyle As DELTA_MARKER_STYLE = DELTA_MARKER_STYLE.Diamond
    Public Property DeltaMarkerHalf() As DELTA_MARKER_HALF
        Get
            Return mkrHalf
        End Get
        Set(value As DELTA_MARKER_HALF)
            mkrHalf = value
        End Set
    End Property
    ''' <summary>
    ''' Shadows the base MarkerStyle with the delta enum, and Paint reads this value, while the base
    ''' class was constructed with a vertical-line style.
    ''' </summary>
    Public Shadows Property MarkerStyle() As DELTA_MARKER_STYLE
        Get
            Return mkrStyle
        End Get
        Set(value As DELTA_MARKER_STYLE)
            mkrStyle = value
        End Set
    End Property

    Private idx As Integer
    Public Overrides Property Index() As Integer
        Get
            Return idx
        End Get
        Set(value As Integer)
            idx = value
        End Set
    End Property
    Private mkrEnabled As Boolean = False
    <System.ComponentModel.Description("Determines whether or not the marker is drawn.")> _
     <System.ComponentModel.DefaultValue(False)> _
   <System.ComponentModel.DisplayName("Enabled")> _
    Public Overrides Property Enabled() As Boolean
        Set(value As Boolean)
            mkrEnabled = value
            If value Then
                ' Enabling moves the half horizontally to a fixed fraction of the plot width and
                ' leaves Y alone; disabling does not move it. The half whose base-class Index is 0
                ' goes left of centre and the other goes right: 45% and 55% for parent index 0,
                ' 35% and 65% otherwise. With _grLeft 100 and _grWidth 200, the first pair lands
                ' at X 190 and 210.
                If ParentDeltaMarker.Index = 0 Then
                    If MyBase.Index = 0 Then
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * (0.50! - 0.05!)
                    Else
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * (0.50! + 0.05!)
                    End If
                Else
                    If MyBase.Index = 0 Then
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * (0.50! - 0.15!)
                    Else
                        mkrPos.X = Canvass._grLeft + Canvass._grWidth * (0.50! + 0.15!)
                    End If
                End If
            End If
        End Set
        Get
            Return mkrEnabled
        End Get
    End Property

    Friend Overrides Function TestForCapture(ByVal gr As Graphics, ByVal mousePt As PointF, ByVal canvassRect As System.Drawing.RectangleF, ByVal traceDelta As Single) As Boolean

        Dim isOnMarker As Boolean = True
        ' Converts 5 pixels into canvas units along each axis; a canvas 10 units wide drawn across
        ' 500 pixels gives 10 / 500 * 5 = 0.1 units.
        Dim horzDistanceRatio As Single = canvassRect.Width / Canvass.ClientRectangle.Width * 5.0#
        Dim vertDistanceRatio As Single = canvassRect.Height / Canvass.ClientRectangle.Height * 5.0#

        ' Test to see if mouse is on marker
        Dim acquisitionRect As RectangleF
        Dim deltaTopLine As Single, deltaBottomLine As Single

        ' When the vertical step between trace points exceeds four marker heights, the box becomes
        ' a band traceDelta tall centred on the mouse's own Y. Only the horizontal bounds can then
        ' reject the mouse, and both halves are tested alike.
        If traceDelta > vertDistanceRatio * markerSizeMultipliers(MarkerSize) * 4.0! Then
            deltaTopLine = mousePt.Y - traceDelta / 2.0
            deltaBottomLine = mousePt.Y + traceDelta / 2.0
            If mkrHalf = DELTA_MARKER_HALF.Marker_A Then
                acquisitionRect = New RectangleF(Position.X - horzDistanceRatio * markerSizeMultipliers(MarkerSize), _
                                                 deltaBottomLine, _
                                                 horzDistanceRatio * markerSizeMultipliers(MarkerSize) * 2.0!, _
                                                 -(deltaBottomLine - deltaTopLine))
            Else
                ' marker B
                acquisitionRect = New RectangleF(Position.X - horzDistanceRatio * markerSizeMultipliers(MarkerSize), _
                                                 deltaBottomLine, _
                                                 horzDistanceRatio * markerSizeMultipliers(MarkerSize) * 2.0!, _
                                                 -(deltaBottomLine - deltaTopLine))
            End If
        Else
            ' Otherwise the box is four marker heights tall, spanning from the point up to
            ' Position.Y plus that height for A and down by the same amount for B, and twice the
            ' half-width wide, centred on the marker's X.
            If mkrHalf = DELTA_MARKER_HALF.Marker_A Then
                acquisitionRect = New RectangleF(Position.X - horzDistanceRatio * markerSizeMultipliers(MarkerSize), _
                                                 Position.Y + 4.0 * vertDistanceRatio * markerSizeMultipliers(MarkerSize), _
                                                 horzDistanceRatio * markerSizeMultipliers(MarkerSize) * 2.0!, _
                                                 -(4.0 * vertDistanceRatio * markerSizeMultipliers(MarkerSize)))
            Else
                acquisitionRect = New RectangleF(Position.X - horzDistanceRatio * markerSizeMultipliers(MarkerSize), _
                                                 Position.Y, _
                                                 horzDistanceRatio * markerSizeMultipliers(MarkerSize) * 2.0!, _
                                                 -(4.0 * vertDistanceRatio * markerSizeMultipliers(MarkerSize)))
            End If
        End If

        ' The heights are negative, so Top is the larger Y and Bottom the smaller; the tests are
        ' written as Y <= Top and Y >= Bottom to match, and points on an edge count as hits.
        isOnMarker = (mousePt.X >= acquisitionRect.Left And _
                      mousePt.X <= acquisitionRect.Right And _
                      mousePt.Y <= acquisitionRect.Top And _
                      mousePt.Y >= acquisitionRect.Bottom)

        Return isOnMarker
    End Function
    ''' <summary>
    ''' Draws the half over the area TestForCapture grabs: A above the point and B below it, 4k
    ''' tall and 2k wide, k being 5 pixels times the size multiplier; a Delta points at the point.
    ''' </summary>
    Friend Overrides Sub Paint(ByVal gr As Graphics, ByVal canvassRect As RectangleF)
        ' The transform is saved and ToPixels is called before ResetTransform, so the position is
        ' mapped through the canvas transform and the shape is then built in raw pixels.
        Dim ori As Drawing2D.Matrix = gr.Transform
        Dim pt As PointF = ToPixels(gr, Position)
        Dim x As Single = pt.X, y As Single = pt.Y
        Dim k As Single = 5.0F * markerSizeMultipliers(MarkerSize)
        ' With a size multiplier of 1, k is 5, so an A delta has corners (x, y), (x-5, y-20) and
        ' (x+5, y-20) and points up on screen, because pixel Y grows downward.
        Dim h As Single = IIf(mkrHalf = DELTA_MARKER_HALF.Marker_A, -4 * k, 4 * k)
        Dim shape As New Drawing2D.GraphicsPath
        gr.ResetTransform()
        If mkrStyle = DELTA_MARKER_STYLE.Delta Then
            shape.AddPolygon(New PointF() {New PointF(x, y), New PointF(x - k, y + h), New PointF(x + k, y + h)})
        Else
            ' The diamond keeps the same height but puts its side corners at half height; with k
            ' at 5 they are (x-5, y-10) and (x+5, y-10), and the far tip is at (x, y-20).
            shape.AddPolygon(New PointF() {New PointF(x, y), New PointF(x - k, y + h / 2), New PointF(x, y + h), New PointF(x + k, y + h / 2)})
        End If
        FillAndOutlineShape(gr, shape, MarkerColor, FillAndOutlineMarker, OutlineIsBlack)
        shape.Dispose()
        ' Restoring the saved transform leaves the Graphics as the caller had it for whatever is
        ' painted next.
        gr.Transform = ori
    End Sub
    Sub New(ByVal newIdx As Integer, ByVal newWhichHalf As DELTA_MARKER_HALF, ByVal newStyle As DELTA_MARKER_STYLE, ByVal newColor As Color)
        MyBase.New(newIdx, MARKER_STYLE.Vertical_Line, newColor)
        ' CDeltaMarker uses the other constructor and sets Index itself, so this scaling by 100
        ' holds only for halves built directly with this overload.
        idx = newIdx * 100
        mkrStyle = newStyle
        mkrHalf = newWhichHalf
    End Sub
    ''' <summary>
    ''' Leaves idx unset, so Index reads 0 until a caller assigns it, as CDeltaMarker's constructors
    ''' do straight after.
    ''' </summary>
    Sub New(ByVal newIdx As Integer, ByVal newWhichHalf As DELTA_MARKER_HALF, ByVal newStyle As DELTA_MARKER_STYLE, ByVal newColor As Color, ByVal newSize As MARKER_SIZE)
        MyBase.New(newIdx, MARKER_STYLE.Vertical_Line, newColor, newSize)
        mkrStyle = newStyle
        mkrHalf = newWhichHalf
    End Sub
End Class

''' <summary>
''' Delta markers are a pair (A and B) of markers used to make relative measurements. The measurement is B-A. The individual markers are moved by grabbing and dragging with the mouse.
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.TypeConverter(GetType(CDeltaExpander))> _
<System.ComponentModel.Description("Delta markers are a pair (A and B) of markers used to make relative measurements. The measurement is B-A. The individual markers are moved by grabbing and dragging with the mouse.")> _
<System.ComponentModel.DisplayName("Delta marker")> _
Public Class CDeltaMarker
    ''' <summary>
    ''' Each channel of B is the matching channel of the base color times this ratio, so (200, 100,
    ''' 50) gives B as (120, 60, 30).
    ''' </summary>
    Public COLOR_RATIO As Single = 0.6
    Public idx As Integer
    Friend Event EnabledChanged(mkr As CDeltaMarker, enabled As Boolean)
    ''' <summary>
    ''' Holds two entries after construction: index 0 is the A half drawn above the line and index 1
    ''' is the B half drawn below it.
    ''' </summary>
    Public _deltaMarkers() As COneHalfDeltaMarker
    Private mkrStyle As DELTA_MARKER_STYLE = DELTA_MARKER_STYLE.Diamond
   
    Friend Property Index() As Integer
        Get
            Return idx
        End Get
        Set(value As Integer)
            idx = value
        End Set
    End Property
    Private mkrSize As MARKER_SIZE = MARKER_SIZE.Medium
    Private mkrColor As Color
    Private mkrEnabled As Boolean = False
    <System.ComponentModel.DisplayName("Style")> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Description("Sets the style to diamond or delta (triangle). The ""A"" part is drawn above the line, the ""B"" part is drawn below the line.")> _
    Public Property MarkerStyle() As DELTA_MARKER_STYLE
        Get
            Return mkrStyle
        End Get
        Set(value As DELTA_MARKER_STYLE)
            ' The style is stored here and copied to both halves, whose Paint reads their own
            ' copy.
            mkrStyle = value
            _deltaMarkers(0).MarkerStyle = mkrStyle
            _deltaMarkers(1).MarkerStyle = mkrStyle
        End Set
    End Property

    <System.ComponentModel.DisplayName("Size")> _
    <System.ComponentModel.DefaultValue(2)> _
    <System.ComponentModel.Description("Determines the size of the marker when drawn.")> _
    Public Property MarkerSize() As MARKER_SIZE
        Get
            Return mkrSize
        End Get
        Set(value As MARKER_SIZE)
            ' Both halves are resized together, so their hit boxes and drawn shapes stay the same
            ' size.
            mkrSize = value
            _deltaMarkers(0).MarkerSize = mkrSize
            _deltaMarkers(1).MarkerSize = mkrSize
        End Set
    End Property

    <System.ComponentModel.Description("Sets the color used to draw the marker.")> _
    <System.ComponentModel.DisplayName("Color")> _
    Public Property MarkerColor() As Color
        Get
            Return mkrColor
        End Get
        Set(value As Color)
            ' B is derived from the new color at the moment of assignment, so a later change to
            ' COLOR_RATIO shows only after the next assignment.
            mkrColor = value
            ' Default scheme is to make the A marker has full brite color
            _deltaMarkers(0).MarkerColor = mkrColor
            ' Default scheme is to make the B marker darker by COLOR_RATIO
            _deltaMarkers(1).MarkerColor = Color.FromArgb(mkrColor.R * COLOR_RATIO, mkrColor.G * COLOR_RATIO, mkrColor.B * COLOR_RATIO)
        End Set
    End Property
    <System.ComponentModel.Description("Determines whether or not the marker is drawn.")> _
     <System.ComponentModel.DefaultValue(False)> _
     <System.ComponentModel.DisplayName("Enabled")> _
    Public Property Enabled() As Boolean
        Set(value As Boolean)
            ' Each half places itself on enabling using this marker's Index, which must already be
            ' set; the event fires only after both halves are updated.
            mkrEnabled = value
            _deltaMarkers(0).Enabled = mkrEnabled
            _deltaMarkers(1).Enabled = mkrEnabled
            RaiseEvent EnabledChanged(Me, value)
        End Set
        Get
            Return mkrEnabled
        End Get
    End Property
    Friend ReadOnly Property MarkerA() As COneHalfDeltaMarker
        Get
            Return _deltaMarkers(0)
        End Get
    End Property
    Friend ReadOnly Property MarkerB() As COneHalfDeltaMarker
        Get
            Return _deltaMarkers(1)
        End Get
    End Property

    ''' <summary>
    ''' Hidden from the property grid. The getter's fixed text serves as a caption, and writing any
    ''' value, whatever its text, copies B's position onto A.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
       Public Property MoveAtoB As String
        Get
            Return "Click to move A to B"
        End Get
        Set(value As String)
            _deltaMarkers(0).Position = _deltaMarkers(1).Position
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
     Public Property MoveBtoA As String
        Get
            Return "Click to move B to A"
        End Get
        Set(value As String)
            ' Mirrors MoveAtoB: any assignment puts B where A is.
            _deltaMarkers(1).Position = _deltaMarkers(0).Position
        End Set
    End Property
    Sub New(ByVal newIdx As Integer, ByVal newColor As Color)
        MyBase.New()

        ReDim _deltaMarkers(1)
        mkrColor = newColor
        ' Both halves get mkrSize, which is still Medium in this overload, and the same style.
        _deltaMarkers(0) = New COneHalfDeltaMarker(0, DELTA_MARKER_HALF.Marker_A, mkrStyle, mkrColor, mkrSize)
        _deltaMarkers(0).Index = 0
        ' Default scheme is to make the A marker has full brite color. The B is darkened by COLOR_RATIO
        _deltaMarkers(1) = New COneHalfDeltaMarker(1, DELTA_MARKER_HALF.Marker_B, mkrStyle, Color.FromArgb(mkrColor.R * COLOR_RATIO, mkrColor.G * COLOR_RATIO, mkrColor.B * COLOR_RATIO), mkrSize)
        _deltaMarkers(1).Index = 1
        ' Each half needs its parent before anything enables it, because its Enabled setter reads
        ' the parent's Index.
        _deltaMarkers(0).ParentDeltaMarker = Me
        _deltaMarkers(1).ParentDeltaMarker = Me
    End Sub

    Sub New(ByVal newIdx As Integer, ByVal newStyle As DELTA_MARKER_STYLE, ByVal newColor As Color)
        MyBase.New()

        ReDim _deltaMarkers(1)
        mkrStyle = newStyle
        mkrColor = newColor
        _deltaMarkers(0) = New COneHalfDeltaMarker(0, DELTA_MARKER_HALF.Marker_A, mkrStyle, mkrColor, mkrSize)
        _deltaMarkers(0).Index = 0
        ' Default scheme is to make the A marker has full brite color. The B is darkened by COLOR_RATIO
        _deltaMarkers(1) = New COneHalfDeltaMarker(1, DELTA_MARKER_HALF.Marker_B, mkrStyle, Color.FromArgb(mkrColor.R * COLOR_RATIO, mkrColor.G * COLOR_RATIO, mkrColor.B * COLOR_RATIO), mkrSize)
        _deltaMarkers(1).Index = 1
        _deltaMarkers(0).ParentDeltaMarker = Me
        _deltaMarkers(1).ParentDeltaMarker = Me
    End Sub
    Sub New(ByVal newIdx As Integer, ByVal newStyle As DELTA_MARKER_STYLE, ByVal newColor As Color, ByVal newSize As MARKER_SIZE)
        MyBase.New()

        ReDim _deltaMarkers(1)
        mkrStyle = newStyle
        ' Size is stored before the halves are built so that both of them receive newSize.
        mkrSize = newSize
        mkrColor = newColor
        _deltaMarkers(0) = New COneHalfDeltaMarker(0, DELTA_MARKER_HALF.Marker_A, mkrStyle, mkrColor, mkrSize)
        _deltaMarkers(0).Index = 0
        ' Default scheme is to make the A marker has full brite color. The B is darkened by COLOR_RATIO
        _deltaMarkers(1) = New COneHalfDeltaMarker(1, DELTA_MARKER_HALF.Marker_B, mkrStyle, Color.FromArgb(mkrColor.R * COLOR_RATIO, mkrColor.G * COLOR_RATIO, mkrColor.B * COLOR_RATIO), mkrSize)
        _deltaMarkers(1).Index = 1
        _deltaMarkers(0).ParentDeltaMarker = Me
        _deltaMarkers(1).ParentDeltaMarker = Me
    End Sub

End Class

Public Class COneHalfDeltaExpander
    Inherits System.ComponentModel.ExpandableObjectConverter
    ''' <summary>
    ''' Shared across all instances, holding the half most recently shown in any property grid.
    ''' </summary>
    Private Shared lastMarker As COneHalfDeltaMarker
    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        ' we can convert from this object to something else (string)?
        If destinationType Is GetType(COneHalfDeltaMarker) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        ' we convert from this object to a string representation
        If destinationType Is GetType(System.String) AndAlso TypeOf value Is COneHalfDeltaMarker Then
            lastMarker = DirectCast(value, COneHalfDeltaMarker)
            Return ""
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        ' we only know convert from string
        If sourceType Is GetType(System.String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object

        ' checking input
        If TypeOf value Is System.String Then
            ' Returns the remembered half for any string, whatever its text, or Nothing if none
            ' has been shown yet.
            Return lastMarker
        End If

        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class
'http://www.codeproject.com/Articles/14277/TypeConverter-another-implementation
Public Class CDeltaExpander
    Inherits System.ComponentModel.ExpandableObjectConverter
    ''' <summary>
    ''' Shared across all instances, holding the delta marker most recently shown in any property
    ''' grid.
    ''' </summary>
    Private Shared lastMarker As CDeltaMarker
    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        ' we can convert from this object to something else (string)?
        If destinationType Is GetType(CDeltaMarker) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        ' we convert from this object to a string representation
        If destinationType Is GetType(System.String) AndAlso TypeOf value Is CDeltaMarker Then
            lastMarker = DirectCast(value, CDeltaMarker)
            Return ""
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        ' we only know convert from string
        If sourceType Is GetType(System.String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object

        ' checking input
        If TypeOf value Is System.String Then
            ' Any string gives back the delta marker last passed through ConvertTo, ignoring its
            ' text.
            Return lastMarker
        End If

        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class
