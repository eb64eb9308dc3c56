' Plots a power-versus-time trace on a Windows Forms surface, with Y in dBm and X in seconds, over
' a grid. It overlays simple markers, delta-marker pairs, a two-edged gate, a trigger line and a
' reference line on that trace. Paint fits the graph window to the trace or to the zoom window and
' builds a world transform so the Draw helpers can paint in data units, then resets it so the
' legend is drawn in pixels. The mouse handlers map pixel positions into the same world space and
' snap them to the nearest trace sample with ClosestPoint. MouseDown captures one overlay,
' MouseMove drags it and MouseUp releases it and reports its final position. New traces arrive
' through SetTrace or the Trace property, and the next paint averages power over the gate or the
' whole trace and raises NewData.
Imports System.ComponentModel
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.PointF
''' <summary>
''' Keeps all plotting and interaction state in its own fields; the marker, gate and line objects it
''' owns paint themselves when given a Graphics and the graph rectangle in world units.
''' </summary>
Public Class XYGraph

    Public Const MAX_EXPECTED_SCREEN_SIZE As Single = 20000.0!
    Public Const MIN_TRACE_LEN As Integer = 10
    Public Const MAX_TRACE_LEN As Integer = 20000
    Public Const DEFAULT_TRACE_LEN As Integer = 500
    Public Const MATH_RES_SAFETY_MARGIN As Single = 100000.0!

    ''' <summary>
    ''' GraphWidth and GraphHeight reject anything smaller, so the scale factors built from the
    ''' window size never divide by zero through those setters.
    ''' </summary>
    Public Const MIN_WIDTH As Single = 2.802597E-36!
    Public Const MIN_HEIGHT As Single = 2.802597E-36!

    Public Const MAX_X = Single.MaxValue
    Public Const MIN_X = Single.MinValue
    Public Const MAX_Y = Single.MaxValue
    Public Const MIN_Y = Single.MinValue
    ''' <summary>
    ''' HorizontalDivisions and VerticalDivisions silently ignore values outside MIN_DIVS..MAX_DIVS.
    ''' </summary>
    Public Const MAX_DIVS = 40
    Public Const MIN_DIVS = 2
    Public Const DASH_LENGTH_IN_PIXELS = 2
    ''' <summary>
    ''' DrawGrid makes the gap of a dashed grid line this many times the dash length.
    ''' </summary>
    Public Const DASH_OFF_ON_RATIO = 2
    Public Const DEFAULT_GRAPH_LEFT As Single = 0.0!
    Public Const DEFAULT_GRAPH_TOP As Single = 20.0!
    ''' <summary>
    ''' 10 ms, written in seconds because the X axis is in seconds.
    ''' </summary>
    Public Const DEFAULT_GRAPH_WIDTH As Single = 10.0F / 1000.0F
    Public Const DEFAULT_GRAPH_HEIGHT As Single = 80.0!

    Public Const DEFAULT_HORZ_DIVS = 10
    Public Const DEFAULT_VERT_DIVS = 8

    Public Const DEFAULT_MKR_SIZE = MARKER_SIZE.Medium

    ''' <summary>
    ''' The HorizontalZoomFactor setter enforces this range; a factor of 1 means not zoomed.
    ''' </summary>
    Public Const MINIMUM_ZOOM = 1
    Public Const MAXIMUM_ZOOM = 128
    Public Const MINIMUM_INDEX_SPAN = 5

    Private GATE_CURSOR As Cursor

#Region "Local Variables added for conversion from VB6 to VB.NET"

    'Local variables and constants added as part of a VB6 to VB.NET conversion.
    Friend _trace() As PointF
    Friend _refTrace() As PointF
    ''' <summary>
    ''' Set only by GenerateNoiseTrace; TraceLength and the gate arithmetic read the array bounds of
    ''' _trace instead.
    ''' </summary>
    Private _traceLength As Integer
    ''' <summary>
    ''' When false, DrawTraces skips drawing the polyline but still runs the pending power
    ''' measurement.
    ''' </summary>
    Private _blnDrawTrace As Boolean
    Private _blnGenerateNoiseTrace As Boolean

    Private _trColor As Color
    ''' <summary>
    ''' X of the first and last samples of the last trace passed to SetTrace; _trSpan is their
    ''' difference and is the full width that HorizontalZoomFactor divides.
    ''' </summary>
    Friend _trLeft As Single
    Friend _trSpan As Single
    Friend _trRight As Single

    Friend _grColor As Color

    ''' <summary>
    ''' The graph window in world units: left edge and width in seconds, top and height in dB. The
    ''' bottom is top minus height because world Y grows upward. Paint overwrites left and width on
    ''' every paint.
    ''' </summary>
    Friend _grLeft As Single
    Friend _grTop As Single
    Friend _grWidth As Single
    Friend _grHeight As Single

    ''' <summary>
    ''' _grHorzDivs counts columns and so sets how many vertical lines are drawn; _grVertDivs counts
    ''' rows and sets the horizontal lines.
    ''' </summary>
    Friend _grHorzDivs As Integer
    Friend _grVertDivs As Integer

    Private _grDashedGridLines As Boolean

    Friend _grBackColor As Color
    Friend _grHorzGridLinesEnabled As Boolean
    Friend _grVertGridLinesEnabled As Boolean

    ''' <summary>
    ''' Set by SetTrace whenever the X extent of the incoming trace differs from the previous one.
    ''' </summary>
    Friend ZoomReset As Boolean
    ''' <summary>
    ''' Values above 1 make Paint use the zoom window instead of the trace extent, and let MouseDown
    ''' start panning.
    ''' </summary>
    Friend _horzZoomFactor As UInt32
    Friend _vertZoomFactor As UInt32

    Friend _zoomCenter As PointF

    Friend _zoomLeft As Single
    Friend _zoomTop As Single
    Friend _zoomWidth As Single
    Friend _zoomHeight As Single

    ''' <summary>
    ''' Panning state: the pixel X where the drag began and the zoom centre at that moment.
    ''' MouseMove offsets from these fixed references instead of adding up deltas, so repeated moves
    ''' do not drift.
    ''' </summary>
    Friend _blnPanning As Boolean
    Friend _panningRef As Integer
    Friend _panningZoomCenterRef As Single

    Private _blnTraceOnTop As Boolean
    Private _blnMarkersOnTopOfTrace As Boolean

    Private _gateEnabled As Boolean
    ''' <summary>
    ''' Gate edges in seconds; the GateLeft and GateRight setters keep left below right.
    ''' </summary>
    Private _gateLeft As Single
    Private _gateRight As Single
    Private _gateAveragePower As Single

    Private _gateLineColor As Color
    Private _gateFillColor As Color

    ''' <summary>
    ''' Index into _gateGripSizes, whose entries are fractions of the graph width that ActiveRegion
    ''' and NewGatePosition use as hit tolerance.
    ''' </summary>
    Private _gateGripSize As GRIP_SIZE
    Private _gateGripSizes() As Single

    Private _legendPos As LEGEND
    Private _legendColor As Color
    Friend _legendFont As Font

    ''' <summary>
    ''' A one-element array because Graphics.TransformPoints works on arrays; element 0 first
    ''' receives pixel coordinates and is then converted in place to world coordinates.
    ''' </summary>
    Private _mousePos() As PointF
    ''' <summary>
    ''' Written by ClosestPoint as a side effect; MouseDown reads it straight after calling
    ''' ClosestPoint.
    ''' </summary>
    Private _closestMousePosIdx As Integer
    Private _updateCursorPosition As Boolean
    Private _cursorStyle As MARKER_STYLE
    Private _cursorSize As MARKER_SIZE

#End Region

    Public _propObj As XYGraph_Properties
    Public pg As PropertyGrid


    Private _lineMkrDefaultColors() As Color
    Private _lineMarkers() As CMarker

#Region "Exposed Events"

    Friend Event BackgroundColorchange(ByVal sender As Object, ByVal newColor As Color)
    Friend Event ValueChanged(ByVal sender As Object, ByVal newLevel As Single)
    Friend Event ExtentChanged(ByVal sender As Object, ByVal maxValue As Single, ByVal minValue As Single)
    Friend Event EnableChanged(ByVal sender As Object, ByVal enabled As Boolean)
    Friend Event TriggerLevelFinalized(ByVal trigLvl As Single)
    Friend Event TriggerRefChanged(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal value As Single)
    ''' <summary>
    ''' Forwarded from the EnabledChanged events of mk1 to mk5.
    ''' </summary>
    Friend Event MarkerStateChanged(ByVal mkr As CMarker, ByVal enabled As Boolean, ByVal pos As PointF)
    ''' <summary>
    ''' Raised on every paint for each enabled simple marker and during drags, sometimes with a
    ''' MARKER_UPDATE_ITEMS value and sometimes with the marker's integer index.
    ''' </summary>
    Friend Event MarkerChanged(ByVal itme As MARKER_UPDATE_ITEMS, ByVal value As PointF)

#End Region

    Private _simpleMkrDefaultColors() As Color
    Private _simpleMkrDefaultStyles() As MARKER_STYLE
    Private _simpleMkrDefaultSizes() As MARKER_SIZE

    ''' <summary>
    ''' Declared WithEvents so their EnabledChanged events reach mk1_EnabledChanged; drawing and hit
    ''' testing iterate _simpleMarkers instead.
    ''' </summary>
    Private WithEvents mk1 As CMarker
    Private WithEvents mk2 As CMarker
    Private WithEvents mk3 As CMarker
    Private WithEvents mk4 As CMarker
    Private WithEvents mk5 As CMarker
    Public _simpleMarkers() As CMarker

    Friend Event DMarkerEnabledChanged(ByVal dmkr As CDeltaMarker, ByVal enabled As Boolean)
    Friend Event DMarkerChanged(ByVal dmkr As CDeltaMarker)

    ''' <summary>
    ''' WithEvents so their EnabledChanged events reach dmk1_EnabledChanged; drawing and hit testing
    ''' iterate _deltaMarkers.
    ''' </summary>
    Friend WithEvents deltaMk1 As CDeltaMarker
    Friend WithEvents deltaMk2 As CDeltaMarker
    Public _deltaMarkers() As CDeltaMarker

    Friend Event GateChanged(ByVal gate As CGate)
    Friend Event GateEnabledChanged(ByVal gate As CGate, ByVal enabled As Boolean)
    ''' <summary>
    ''' _gate and _trigLevel are WithEvents so their events can be forwarded; _refLevel raises
    ''' nothing that is handled here.
    ''' </summary>
    Public WithEvents _gate As CGate
    Public WithEvents _trigLevel As CTriggerLine
    Public _refLevel As CReferenceLine

    ''' <summary>
    ''' Optional companion control; every setter checks it for Nothing before invalidating it.
    ''' </summary>
    Friend Display As XYGraph_Display
    ''' <summary>
    ''' Raised by ReturnMeasuredValue with an average power in dBm; the flag is True when that
    ''' average covers only the gate.
    ''' </summary>
    Public Event NewData(ByVal val As Single, ByVal gatedMeasurement As Boolean)

    ''' <summary>
    ''' False until the first Trace assignment, which seeds the marker positions instead of snapping
    ''' the existing ones.
    ''' </summary>
    Private doneOnce As Boolean

    Private _drawOrder As DRAW_ORDER_BOTTOM_TOP
    ''' <summary>
    ''' Set when a new trace arrives or a gate edge moves. DrawTraces runs the measurement once and
    ''' clears both, so NewData fires at most once per paint after a change.
    ''' </summary>
    Private blnNewTraceRecieved As Boolean
    Private blnNewGatePosition As Boolean

    Private cntr As Integer
    Private _blnGenerateFirstTrace As Boolean

    Private mouseRef As PointF

    ''' <summary>
    ''' Read by NewGatePosition to decide which gate edge is being dragged.
    ''' </summary>
    Private _gateActive As ACTIVE_GATE

    Friend ReadOnly Property _grRight() As Single
        Get
            Return _grLeft + _grWidth
        End Get
    End Property

    Friend ReadOnly Property _grBottom() As Single
        Get
            ' World Y increases upward, so the bottom lies below the top by the height.
            Return _grTop - _grHeight
        End Get
    End Property

    Friend ReadOnly Property _zoomRight() As Single
        Get
            Return _zoomLeft + _zoomWidth
        End Get
    End Property
    Friend ReadOnly Property _zoomBottom() As Single
        Get
            ' Adds the height to the top, the opposite of _grBottom, which subtracts it.
            Return _zoomTop + _zoomHeight
        End Get
    End Property

    <Category("Trace"), Description("Sets or gets the trace color")> _
    Public Property TraceColor() As Color
        Get
            Return _trColor
        End Get
        Set(ByVal value As Color)
            _trColor = value
            ' Repaints at once; unlike the dimension setters, it does not invalidate Display.
            MyBase.Refresh()
        End Set
    End Property
    <Category("Grid"), _
    DisplayName("Grid color"), _
    Description("Color used to draw the grid vertical and horizontal lines")> _
    Public Property GridColor() As Color
        Get
            Return _grColor
        End Get
        Set(ByVal value As Color)
            _grColor = value
            Me.Refresh()
        End Set
    End Property

    <Category("Trace"), Description("Sets or gets the current trace as an array of PointF")> _
    Public Property Trace() As PointF()
        Get
            ' Returns the internal array itself, so changes a caller makes to its elements show on
            ' the next paint without raising any event.
            Return _trace
        End Get
        Set(ByVal value() As PointF)
            ' Cloning keeps later changes to the caller's array from altering the plotted samples.
            _trace = value.Clone
            If Not doneOnce Then
                ' The first trace spreads the markers over fractions of the upper bound, and
                ' converting the Double quotient to an index rounds it. With an upper bound of
                ' 500, the simple markers land on 250, 167, 125, 100 and 83, and the delta markers
                ' on 200, 143, 111 and 91.
                _simpleMarkers(0).Position = _trace(_trace.GetUpperBound(0) / 2)
                _simpleMarkers(1).Position = _trace(_trace.GetUpperBound(0) / 3)
                _simpleMarkers(2).Position = _trace(_trace.GetUpperBound(0) / 4)
                _simpleMarkers(3).Position = _trace(_trace.GetUpperBound(0) / 5)
                _simpleMarkers(4).Position = _trace(_trace.GetUpperBound(0) / 6)

                _deltaMarkers(0).MarkerA.Position = _trace(_trace.GetUpperBound(0) / 2.5)
                _deltaMarkers(0).MarkerB.Position = _trace(_trace.GetUpperBound(0) / 3.5)
                _deltaMarkers(1).MarkerA.Position = _trace(_trace.GetUpperBound(0) / 4.5)
                _deltaMarkers(1).MarkerB.Position = _trace(_trace.GetUpperBound(0) / 5.5)

                doneOnce = True
            Else
                ' On later traces each marker keeps its time and snaps to the nearest sample of
                ' the new trace, taking that sample's Y.
                Dim cmkr As CMarker
                For Each cmkr In _simpleMarkers
                    Dim pt As New PointF
                    pt = cmkr.Position
                    cmkr.Position = ClosestPoint(pt)
                Next
                Dim dmkr As CDeltaMarker
                For Each dmkr In _deltaMarkers
                    Dim pt As New PointF
                    pt = dmkr.MarkerA.Position
                    dmkr.MarkerA.Position = ClosestPoint(pt)
                    pt = dmkr.MarkerB.Position
                    dmkr.MarkerB.Position = ClosestPoint(pt)
                Next
            End If
            Me.Refresh()
        End Set
    End Property

    <Category("Trace"), _
    Description("Gets the current trace length")> _
    Public ReadOnly Property TraceLength() As Integer
        Get
            ' Reads the array directly, so a trace must already be set.
            Return _trace.Length
        End Get
    End Property

    <Category("Graph Dimemsions"), _
    DisplayName("Left (sec)"), _
    Description("Left side of the graph in seconds")> _
    Public Property GraphLeft() As Single
        Get
            Return _grLeft
        End Get
        Set(ByVal value As Single)
            ' NaN and both infinities fail these comparisons, so they are ignored. Paint replaces
            ' _grLeft from the trace or the zoom window on each paint.
            If value >= Single.MinValue And value <= Single.MaxValue Then
                _grLeft = value
                ' Pulls the gate fields back inside the moved window.
                CheckGatePosition()
                If Not IsNothing(Display) Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    <Category("Graph Dimemsions"), _
    DisplayName("Top (dBm)"), _
    Description("Top of the graph in dBm")> _
    Public Property GraphTop() As Single
        Get
            Return _grTop
        End Get
        Set(ByVal value As Single)
            If value >= Single.MinValue And value <= Single.MaxValue Then
                _grTop = value
                If Not IsNothing(Display) Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    <Category("Graph Dimemsions"), _
    DisplayName("Width (sec)"), _
    Description("Width of the graph in seconds")> _
    Public Property GraphWidth() As Single
        Get
            Return _grWidth
        End Get
        Set(ByVal value As Single)
            ' The upper bound keeps the right edge, _grLeft + value, within Single range. Paint
            ' replaces _grWidth on each paint whenever the trace has more than one sample.
            If value >= MIN_WIDTH And value <= Single.MaxValue - Me._grLeft Then
                _grWidth = value
                If Not IsNothing(Display) Then Display.Invalidate()
                CheckGatePosition()
                Me.Refresh()
            End If
        End Set
    End Property
    <Category("Graph Dimemsions"), _
    DisplayName("Height (dB)"), _
    Description("Height of the graph in dB")> _
    Public Property GraphHeight() As Single
        Get
            Return _grHeight
        End Get
        Set(ByVal value As Single)
            ' Bounded from the current bottom (_grTop - _grHeight) and not from the top.
            If value >= MIN_HEIGHT And value <= Single.MaxValue - (Me._grTop - Me._grHeight) Then
                _grHeight = value
                If Not IsNothing(Display) Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property
    <Category("Graph Dimemsions"), _
    DisplayName("Bottom (dBm)"), _
    Description("Bottom of the graph in dBm, read only value")> _
    Public ReadOnly Property GraphBottom() As Single
        Get
            ' Same value as _grBottom.
            Return _grTop - _grHeight
        End Get
    End Property
    <Category("Graph Dimemsions"), _
    DisplayName("Right (sec)"), _
    Description("Right side of the graph in seconds, read only value")> _
    Public ReadOnly Property GraphRight() As Single
        Get
            Return _grLeft + _grWidth
        End Get
    End Property

    <Category("Graph Dimemsions"), _
    DisplayName("Horizontal divisions"), _
    Description("Sets or gets the number of horizontal divisions")> _
    Public Property HorizontalDivisions() As Integer
        Get
            Return _grHorzDivs
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range counts are ignored without error; 10 divisions draw 9 interior vertical
            ' lines.
            If value >= MIN_DIVS And value <= MAX_DIVS Then
                _grHorzDivs = value
                If Not IsNothing(Display) Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    <Category("Graph Dimemsions"), _
    DisplayName("Vertical divisions"), _
    Description("Sets or gets the number of vertical divisions")> _
    Public Property VerticalDivisions() As Integer
        Get
            Return _grVertDivs
        End Get
        Set(ByVal value As Integer)
            If value >= MIN_DIVS And value <= MAX_DIVS Then
                _grVertDivs = value
                If Not IsNothing(Display) Then Display.Invalidate()
                Me.Refresh()
            End If
        End Set
    End Property

    <Category("Grid"), _
    DisplayName("Show horizontal grid lines"), _
    Description("Defines whether the horizontal lines will be drawn")> _
    Public Property ShowHorizontalLines() As Boolean
        Get
            Return _grHorzGridLinesEnabled
        End Get
        Set(ByVal value As Boolean)
            ' Controls the lines between rows, whose count comes from _grVertDivs.
            _grHorzGridLinesEnabled = value
            If Not IsNothing(Display) Then Display.Invalidate()
            Me.Refresh()
        End Set
    End Property

    <Category("Grid"), _
    DisplayName("Show vertical grid lines"), _
    Description("Defines whether the vertical lines will be drawn")> _
    Public Property ShowVerticalLines() As Boolean
        Get
            Return _grVertGridLinesEnabled
        End Get
        Set(ByVal value As Boolean)
            _grVertGridLinesEnabled = value
            If Not IsNothing(Display) Then Display.Invalidate()
            Me.Refresh()
        End Set
    End Property

    <Category("Grid"), _
    DisplayName("Set draw order"), _
    Description("Defines the order in which graphical elements are to be drawn. Last drawn items will be on top.")> _
    Public Property DrawOrder() As DRAW_ORDER_BOTTOM_TOP
        Get
            Return _drawOrder
        End Get
        Set(ByVal value As DRAW_ORDER_BOTTOM_TOP)
            ' No repaint here; the new order applies from the next paint.
            _drawOrder = value
        End Set
    End Property

    <Category("Grid"), _
   DisplayName("Grid line style"), _
   Description("Determines whether the grid will be drawn as dashed or solid lines (false)")> _
    Public Property DashedGridLines() As Boolean
        Get
            Return _grDashedGridLines
        End Get
        Set(ByVal value As Boolean)
            _grDashedGridLines = value
            Me.Refresh()
        End Set
    End Property


    '''''''''''''''''' GATE PROPERTIES ''''''''''''''''''''''''

    <Category("Gate"),
    DisplayName("Gate color"),
      Description("Sets gate fill color (green)")>
    Public Property GateColor() As Color
        Get
            ' Stored on the _gate object, not in a field of this control.
            Return _gate.GateColor
        End Get
        Set(ByVal value As Color)
            _gate.GateColor = value
            Me.Refresh()
        End Set
    End Property


    '''''''''''''''''' LEGEND PROPERTIES ''''''''''''''''''''''''

    <Category("Legend"),
    DisplayName("Legend position"),
    Description("Legend position (upper left)")>
    Public Property LegendPosition() As LEGEND
        Get
            Return _legendPos
        End Get
        Set(ByVal value As LEGEND)
            _legendPos = value
            Me.Refresh()
        End Set
    End Property


    <Category("Legend"), _
      DisplayName("Legend test color"), _
      Description("Legend text color (black)")> _
    Public Property LegendTextColor() As Color
        Get
            Return _legendColor
        End Get
        Set(ByVal value As Color)
            _legendColor = value
            If Not IsNothing(Display) Then Display.Invalidate()
            Me.Refresh()
        End Set
    End Property

    <Category("Legend"),
    Description("Legend font (Microsoft Sans Serif, 8.25pt)"),
    DisplayName("Legend font")>
    Public Property LegendFont() As Font
        Get
            Return _legendFont
        End Get
        Set(ByVal value As Font)
            ' Disposes the old font first, then builds a new one from name and size only, so style
            ' is dropped and the caller keeps ownership of value. Setting Me.Font raises
            ' FontChanged, which refreshes again.
            _legendFont.Dispose()
            _legendFont = New Font(value.Name, value.Size)
            Me.Font = _legendFont
            If Not IsNothing(Display) Then Display.Invalidate()
            Me.Refresh()
        End Set
    End Property

    <Category("Gate"),
    DisplayName("Gate enabled"),
    Description("Enabled or disables the gate (false)")>
    Public Property GateEnabled() As Boolean
        Get
            Return _gateEnabled
        End Get
        Set(ByVal value As Boolean)
            _gateEnabled = value
            ' Recalculates so that a disabled gate reports NaN.
            CalculateGateAveragePower()
            Me.Refresh()
        End Set
    End Property

    <Category("Gate"),
    Description("Leftmost side of gate (0.0)")>
    Public Property GateLeft() As Single
        Get
            Return _gateLeft
        End Get
        Set(ByVal value As Single)
            ' A value at or right of _gateRight is ignored; it is not clamped to the graph window.
            If value < _gateRight Then
                _gateLeft = value
                CalculateGateAveragePower()
                Me.Refresh()
            End If
        End Set
    End Property

    <Category("Gate"),
    Description("Rightmost side of gate (0.0)")>
    Public Property GateRight() As Single
        Get
            Return _gateRight
        End Get
        Set(ByVal value As Single)
            If value > _gateLeft Then
                _gateRight = value
                CalculateGateAveragePower()
                Me.Refresh()
            End If
        End Set
    End Property

    <Category("Gate"),
    Description("Average power between left and right side inclusive (0.0)")>
    Public ReadOnly Property GateAveragePower() As Single
        Get
            ' Recalculates on every read, and that can swap _gateLeft and _gateRight when they are
            ' out of order.
            CalculateGateAveragePower()
            Return _gateAveragePower
        End Get
    End Property

    <Category("Gate"),
     Description("Size of grip for moving gate (MEDIUM)")>
    Public Property GateGripSize() As GRIP_SIZE
        Get
            Return _gateGripSize
        End Get
        Set(ByVal value As GRIP_SIZE)
            _gateGripSize = value
            Me.Refresh()
        End Set
    End Property

    '''''''''''''''''' CURSOR PROPERTIES ''''''''''''''''''''''''
    <Category("Cursor"), _
    Description("Indicates whether the cursor postion is tracked and updated")> _
    Public Property UpdateCursorePosition() As Boolean
        Get
            Return _updateCursorPosition
        End Get
        Set(ByVal value As Boolean)
            ' When True, DrawLegend adds a cursor line built from _mousePos(0).
            _updateCursorPosition = value
        End Set
    End Property

    <Category("Cursor"), _
    Description("Sets the style of the cursor")> _
    Public Property CursorStyle() As MARKER_STYLE
        Get
            Return Me._cursorStyle
        End Get
        Set(ByVal value As MARKER_STYLE)
            Me._cursorStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Works on the _gateLeft and _gateRight fields, not on the _gate edge objects that DrawGate
    ''' and ReturnMeasuredValue use. An edge counts as inside when it lies within the window,
    ''' inclusive.
    ''' </summary>
    Private Sub CheckGatePosition()
        Dim lClosed As Boolean = _gateLeft >= _grLeft And _gateLeft <= _grLeft + _grWidth
        Dim rClosed As Boolean = _gateRight >= _grLeft And _gateRight <= _grLeft + _grWidth

        If lClosed And rClosed Then Return

        If lClosed And Not rClosed Then
            ' Left inside, right outside: the left edge is held at least 5% of the width from the
            ' right side and the right edge goes to 97%. For a 0..0.01 s window with the left edge
            ' at 0.0098, the gate becomes 0.0095 to 0.0097 s.
            If _gateLeft >= _grLeft + _grWidth - _grWidth * 0.05 Then _gateLeft = _grLeft + _grWidth - _grWidth * 0.05
            _gateRight = _grLeft + _grWidth - _grWidth * 0.03
        ElseIf Not lClosed And rClosed Then
            ' Right inside, left outside: the right edge is kept at least 5% in from the left side
            ' and the left edge goes to 3%, for example 0.0003 s in a 0..0.01 s window.
            If _gateRight <= _grLeft + _grWidth * 0.05 Then _gateRight = _grLeft + _grWidth * 0.05
            _gateLeft = _grLeft + _grWidth * 0.03
        ElseIf Not lClosed And Not rClosed Then
            ' Both outside: the final two assignments decide the result, a gate from 3% to 97% of
            ' the window, which is 0.0003 to 0.0097 s for a 0..0.01 s window.
            _gateRight = _grLeft + _grWidth * 0.05
            _gateLeft = _grLeft + _grWidth * 0.03

            _gateLeft = _grLeft + _grWidth - _grWidth * 0.05
            _gateRight = _grLeft + _grWidth - _grWidth * 0.03
            _gateLeft = _grLeft + _grWidth * 0.03
            _gateRight = _grLeft + _grWidth - _grWidth * 0.03
        End If

    End Sub
    ''' <summary>
    ''' Averages in linear milliwatts and converts back to dBm, because averaging the dB values
    ''' directly weights the samples differently. For example, -10 and -20 dBm give 0.1 and 0.01 mW,
    ''' a mean of 0.055 mW, and -12.6 dBm. The result goes only into _gateAveragePower.
    ''' </summary>
    Private Sub CalculateGateAveragePower()
        Dim pwr As Single = 0.0
        Dim lftIdx As Integer
        Dim rgtIdx As Integer
        Dim rgtPos As Single
        Dim lftPos As Single
        Dim i As Integer

        If _gateEnabled Then

            Dim tmp As Single
            ' Stores the swapped order back into the fields, so the gate stays ordered for later
            ' readers.
            If (_gateLeft >= _gateRight) Then
                tmp = _gateLeft
                _gateLeft = _gateRight
                _gateRight = tmp
            End If

            ' Turns each gate edge into a fraction of the grid width and then into a trace index,
            ' and the Single-to-Integer assignment rounds it. With _grLeft 0, _grWidth 0.01 s,
            ' _gateLeft 0.002 s and a trace upper bound of 500, the left index is 0.2 * 500 = 100.
            ' The scale is the upper bound of _trace, not _traceLength.
            lftPos = ((_gateLeft - _grLeft) / (_grWidth))
            lftIdx = lftPos * _trace.GetUpperBound(0)
            ' Capping the left index one below the upper bound leaves room for a right index above
            ' it.
            If lftIdx < _trace.GetLowerBound(0) Then
                lftIdx = _trace.GetLowerBound(0)
            ElseIf lftIdx > _trace.GetUpperBound(0) - 1 Then
                lftIdx = _trace.GetUpperBound(0) - 1
            End If

            rgtPos = ((_gateRight - _grLeft) / _grWidth)
            rgtIdx = rgtPos * _trace.GetUpperBound(0)
            ' The right index is capped at the last sample and forced above the left one, so at
            ' least two samples are averaged. If both edges map to index 100, samples 100 and 101
            ' are used.
            If rgtIdx > _trace.GetUpperBound(0) Then
                rgtIdx = _trace.GetUpperBound(0)
            ElseIf rgtIdx <= lftIdx Then
                rgtIdx = lftIdx + 1
            End If

            If lftIdx < rgtIdx Then
                For i = lftIdx To rgtIdx
                    pwr += dBm2mW(_trace(i).Y)
                Next i
                ' The divisor counts both end indices, because the loop includes them.
                _gateAveragePower = mW2dBm(pwr / (rgtIdx - lftIdx + 1))
            End If
        Else
            ' NaN is what the legend prints as the gate power while the gate is off.
            _gateAveragePower = Single.NaN
        End If

    End Sub

    ''' <summary>
    ''' Draws in pixels: it saves the world transform, resets it and restores it at the end, so the
    ''' grid always spans the whole client area whatever the graph window.
    ''' </summary>
    Private Sub DrawGrid(ByVal gr As Graphics)
        Dim DefaultPen As Pen
        Dim horzDivSpacing As Single
        Dim vertDivSpacing As Single
        Dim relativeSpacing As Single
        Dim i As Integer
        Dim ori As Matrix

        DefaultPen = New Pen(_grColor, -1)
        relativeSpacing = 2.0!

        ' These spacings are half the control size, so the dash pattern entries work out near 2
        ' and 4. A pen dash pattern is measured in pen widths, so each dash is about 2 widths long
        ' and each gap about 4.
        vertDivSpacing = (Me.Height) / relativeSpacing
        horzDivSpacing = (Me.Width) / relativeSpacing
        ori = gr.Transform
        gr.ResetTransform()

        If _grDashedGridLines Then
            DefaultPen.DashStyle = Drawing2D.DashStyle.Dot
            DefaultPen.DashPattern = {Me.ClientRectangle.Height / vertDivSpacing, (DASH_OFF_ON_RATIO * Me.ClientRectangle.Height) / vertDivSpacing}
        Else
            DefaultPen.DashStyle = Drawing2D.DashStyle.Solid
        End If

        If _grVertGridLinesEnabled Then

            ' Interior lines only, so the two edges are not drawn. With a 500-pixel width and 10
            ' divisions, lines fall at x = 50, 100, ..., 450.
            Dim horzSpacing As Single = Me.ClientRectangle.Width / _grHorzDivs
            Dim horzLinePos As Single
            For i = 1 To _grHorzDivs - 1
                horzLinePos = Me.ClientRectangle.Left + i * horzSpacing
                gr.DrawLine(DefaultPen, New PointF(horzLinePos, Me.ClientRectangle.Top), New PointF(horzLinePos, Me.ClientRectangle.Top + Me.ClientRectangle.Height))
            Next

        End If

        If _grDashedGridLines Then
            ' The pattern is recomputed from the widths for the horizontal lines and again gives
            ' about {2, 4} when the client area matches the control size.
            DefaultPen.DashPattern = {Me.ClientRectangle.Width / horzDivSpacing, (DASH_OFF_ON_RATIO * Me.ClientRectangle.Width) / horzDivSpacing}
        Else
            DefaultPen.DashStyle = Drawing2D.DashStyle.Solid
        End If

        If _grHorzGridLinesEnabled Then

            ' With a 400-pixel height and 8 divisions, lines fall at y = 50, 100, ..., 350.
            Dim vertSpacing As Single = Me.ClientRectangle.Height / _grVertDivs
            Dim vertLinePos As Single
            For i = 1 To _grVertDivs - 1
                vertLinePos = Me.ClientRectangle.Top + i * vertSpacing
                gr.DrawLine(DefaultPen, New PointF(Me.ClientRectangle.Left, vertLinePos), New PointF(Me.ClientRectangle.Left + Me.ClientRectangle.Width, vertLinePos))
            Next

        End If
        DefaultPen.Dispose()
        ' Restoring the world transform lets the Draw calls after this one in Paint keep painting
        ' in data units.
        gr.Transform = ori
        ori.Dispose()

    End Sub

    ''' <summary>
    ''' 10^(dBm/10): 0 dBm is 1 mW and -30 dBm is 0.001 mW.
    ''' </summary>
    Private Function dBm2mW(ByVal dBm As Double) As Double
        Return Math.Pow(10.0, dBm / 10.0)
    End Function

    ''' <summary>
    ''' The inverse of dBm2mW; 0 mW gives negative infinity.
    ''' </summary>
    Private Function mW2dBm(ByVal mW As Double) As Double
        Return 10.0 * Math.Log10(mW)
    End Function

    ''' <summary>
    ''' Clamps each gate field to the X of the first or last trace sample, not to the window edge it
    ''' was compared with.
    ''' </summary>
    Private Sub LimitGateRightAndLeft()
        If _gateLeft < _grLeft Then _gateLeft = _trace(_trace.GetLowerBound(0)).X
        If _gateRight > Me._grLeft + _grWidth Then _gateRight = _trace(_trace.GetUpperBound(0)).X
    End Sub
    Private Sub DrawGate(ByVal gr As Graphics)
        If _gate.Enabled Then
            ' Receives the window with a positive height, while DrawLineMarkers passes a negative
            ' one. GateChanged is raised on every paint while the gate is enabled.
            _gate.RightGate.Paint(gr, New RectangleF(Me._grLeft, Me._grTop, Me._grWidth, Me._grHeight))
            _gate.LeftGate.Paint(gr, New RectangleF(Me._grLeft, Me._grTop, Me._grWidth, Me._grHeight))
            RaiseEvent GateChanged(Me._gate)
        End If

    End Sub
    ''' <summary>
    ''' Builds up to ten legend lines. Slots left as Nothing, which always includes 2 and 5, are
    ''' skipped, so no blank lines appear. Times are multiplied by 1000 to show milliseconds.
    ''' </summary>
    Private Sub DrawLegend(ByVal gr As Graphics)
        Dim tx(9) As String
        Dim tb As Brush
        Dim ln As Integer
        Dim linePos As PointF
        Dim maxHgt As Single
        Dim maxWid As Single
        Dim sz As New Size(0, 0)
        Dim szf As SizeF = sz
        Dim i As Integer
        Dim cnt As Integer

        If _legendPos <> LEGEND.Off Then
            tb = New SolidBrush(_legendColor)

            cnt = 0

            tx(0) = "Top: " & _grTop.ToString("F3") & " dBm"
            tx(1) = "Bottom: " & (_grTop - _grHeight).ToString("F3") & " dBm"
            tx(3) = "Start: " & (_grLeft * 1000.0).ToString("F3") & " ms"
            tx(4) = "Stop: " & ((_grLeft + _grWidth) * 1000.0).ToString("F3") & " ms"
            If _gateEnabled Then
                tx(6) = "Gate Left: " & (_gateLeft * 1000.0).ToString("F3") & " ms"
                tx(7) = "Gate Right: " & (_gateRight * 1000.0).ToString("F3") & " ms"
                tx(8) = "Gate Power: " & _gateAveragePower.ToString("F3") & " dBm"
            End If

            If _updateCursorPosition Then
                ' By now the mouse handlers have already converted _mousePos(0) to world units.
                tx(9) = "Cursor: " & (_mousePos(0).X * 1000.0).ToString("F3") & " ms, " & _mousePos(0).Y.ToString("F3") & " dBm"
            End If

            For ln = 0 To 9
                If Not IsNothing(tx(ln)) Then
                    If tx(ln).Length > 0 Then
                        szf = gr.MeasureString(tx(ln), _legendFont)
                        ' Keeps the widest and tallest line sizes; every line is then placed on a
                        ' row of the tallest height.
                        maxWid = IIf(maxWid < szf.Width, szf.Width, maxWid)
                        maxHgt = IIf(maxHgt < szf.Height, szf.Height, maxHgt)
                    End If
                End If
            Next

            ' Counts the non-Nothing lines so the lower positions can lift the block by that many
            ' rows; every line built here is non-empty, so the count matches the lines drawn.
            For ln = 0 To 9
                If Not IsNothing(tx(ln)) Then
                    cnt += 1
                End If
            Next

            Select Case _legendPos
                Case LEGEND.Upper_left
                    linePos = New PointF(0.0, 0.0)
                Case LEGEND.Upper_right
                    ' Right-aligned positions leave 10% of the widest line as margin.
                    linePos = New PointF(Me.ClientRectangle.Width - maxWid * 1.1, 0.0)
                Case LEGEND.Lower_left
                    ' For a lower position, 4 lines with maxHgt 13 start at 4.01 * 13 = 52.13
                    ' pixels above the bottom.
                    linePos = New PointF(0.0, Me.ClientRectangle.Top + Me.ClientRectangle.Height - (cnt + 0.01) * maxHgt)
                Case LEGEND.Lower_right
                    linePos = New PointF(Me.ClientRectangle.Width - maxWid * 1.1, Me.ClientRectangle.Top + Me.ClientRectangle.Height - (cnt + 0.01) * maxHgt)
            End Select

            For ln = 0 To 9
                If Not IsNothing(tx(ln)) Then
                    If tx(ln).Length > 0 Then
                        gr.DrawString(tx(ln), _legendFont, tb, linePos)
                        linePos.Y += maxHgt
                    End If
                End If
            Next
            tb.Dispose()

        End If
    End Sub
    ''' <summary>
    ''' Writes _trace directly and returns that same array, so markers are not re-snapped and no
    ''' repaint happens here. ReDim with numPts as the upper bound gives numPts + 1 samples, evenly
    ''' spaced from _grLeft so the last one lands on _grLeft + _grWidth.
    ''' </summary>
    Public Function GenerateNoiseTrace(ByVal numPts As Integer, ByVal avgNoisePwr As Single, ByVal noisePwrRng As Single) As PointF()
        _traceLength = numPts
        Dim deltaTau As Single = _grWidth / _traceLength

        Dim traceRange As Double
        Dim traceMin As Double
        Dim traceMax As Double
        Dim pwrRng As Double
        Dim pwr As Double
        Dim pt As Integer

        ' A new Random seeded from the clock, so each call gives a different trace.
        Dim myRand As New Random()

        pwrRng = 10.0 ^ (noisePwrRng / 10.0!)

        pwr = 0.0

        ReDim Me._trace(_traceLength)
        traceMin = dBm2mW(avgNoisePwr)

        ' Powers are uniform in linear mW between traceMax and pwrRng * traceMax, whose mean works
        ' out to dBm2mW(avgNoisePwr). For -50 dBm and a 10 dB range, pwrRng is 10, traceMax is
        ' about 1.82e-6 mW, and the samples span about -57.4 to -47.4 dBm.
        traceMax = 2.0 * traceMin / (pwrRng + 1.0)
        traceRange = pwrRng * traceMax - traceMax
        For pt = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
            _trace(pt).X = _grLeft + (deltaTau * pt)
            pwr = traceMax + (traceRange * myRand.NextDouble)
            _trace(pt).Y = (10.0 * Math.Log10(pwr))
        Next

        Return _trace
    End Function

    ''' <summary>
    ''' Only the width changes here: with a 0.01 s span, factor 4 gives a 0.0025 s zoom window.
    ''' _zoomLeft moves only when panning. Out-of-range factors are ignored.
    ''' </summary>
    Friend Property HorizontalZoomFactor() As Integer
        Get
            Return _horzZoomFactor
        End Get
        Set(ByVal value As Integer)
            If (value >= MINIMUM_ZOOM And value <= MAXIMUM_ZOOM) Then
                _horzZoomFactor = value
                _zoomWidth = _trSpan / _horzZoomFactor
            End If
        End Set
    End Property

    Friend Property HorizontalZoomCenter() As Single
        Get
            Return _zoomCenter.X
        End Get
        Set(ByVal value As Single)
            ' Stores the centre only; _zoomLeft is recomputed from it only while panning.
            _zoomCenter.X = value
        End Set
    End Property

    Public Sub SetTrace(ByVal _lclTrace() As PointF)
        ' Set before assigning Trace so that the paint Trace triggers runs the measurement.
        blnNewTraceRecieved = True
        Trace = _lclTrace
        ' Compares floats exactly, so any change in the first or last X resets both zoom factors
        ' to 1 and Paint then fits the whole trace.
        If (_trLeft <> _lclTrace(0).X) Or (_trRight <> _lclTrace(_lclTrace.GetUpperBound(0)).X) Then
            _trLeft = _lclTrace(0).X
            _trRight = _lclTrace(_lclTrace.GetUpperBound(0)).X
            _trSpan = _trRight - _trLeft
            ZoomReset = True
            _horzZoomFactor = 1
            _vertZoomFactor = 1
        End If

    End Sub

    ''' <summary>
    ''' Every enabled marker raises an event on each paint, so listeners get updates at the repaint
    ''' rate and not only when something moves.
    ''' </summary>
    Private Sub DrawSimpleMarkers(ByVal gr As Graphics)
        Dim i As Integer

        For i = _simpleMarkers.GetLowerBound(0) To _simpleMarkers.GetUpperBound(0)
            If _simpleMarkers(i).Enabled Then
                _simpleMarkers(i).Paint(gr, New RectangleF(Me._grLeft, Me._grTop, Me._grWidth, Me._grHeight))
                RaiseEvent MarkerChanged(i, _simpleMarkers(i).Position)
            End If
        Next

        For i = _deltaMarkers.GetLowerBound(0) To _deltaMarkers.GetUpperBound(0)
            If _deltaMarkers(i).Enabled Then
                _deltaMarkers(i).MarkerA.Paint(gr, New RectangleF(Me._grLeft, Me._grTop, Me._grWidth, Me._grHeight))
                _deltaMarkers(i).MarkerB.Paint(gr, New RectangleF(Me._grLeft, Me._grTop, Me._grWidth, Me._grHeight))
                RaiseEvent DMarkerChanged(_deltaMarkers(i))
            End If
        Next

    End Sub

    Private Sub DrawLineMarkers(ByVal gr As Graphics)

        If _trigLevel.Enabled Then
            ' The negative height passed here differs from the positive one used for markers and
            ' the gate; both events fire on every paint while the lines are enabled.
            _trigLevel.Paint(gr, New RectangleF(Me._grLeft, Me._grTop, Me._grWidth, -Me._grHeight))
            RaiseEvent TriggerRefChanged(TRIGGER_REF_UPDATE_ITEMS.TRIGGER, _trigLevel.TriggerLevel)
        End If

        If _refLevel.Enabled Then
            _refLevel.Paint(gr, New RectangleF(Me._grLeft, Me._grTop, Me._grWidth, -Me._grHeight))
            RaiseEvent TriggerRefChanged(TRIGGER_REF_UPDATE_ITEMS.REF_LEVEL, _refLevel.ReferenceLevel)
        End If

    End Sub

    ''' <summary>
    ''' Averages in linear mW like CalculateGateAveragePower, but uses the X of the _gate edge
    ''' objects and takes every sample whose X lies between them, inclusive. For example, samples at
    ''' -10 and -20 dBm inside the gate report -12.6 dBm. It also stores the result on the gate
    ''' before raising NewData.
    ''' </summary>
    Public Sub ReturnMeasuredValue()
        cntr += 1
        Dim i As Integer
        Dim cnt As Integer
        Dim pwr As Single = 0.0
        Dim lft As Single
        Dim rgt As Single

        If _gate.Enabled Then
            If _gate.LeftGate.Position.X < _gate.RightGate.Position.X Then
                lft = _gate.LeftGate.Position.X
                rgt = _gate.RightGate.Position.X
            Else
                lft = _gate.RightGate.Position.X
                rgt = _gate.LeftGate.Position.X
            End If

            For i = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
                If lft <= _trace(i).X And rgt >= _trace(i).X Then
                    cnt += 1
                    pwr += dBm2mW(_trace(i).Y)
                End If
            Next
            pwr /= cnt
            pwr = mW2dBm(pwr)
            _gate.GatePower = pwr
            RaiseEvent NewData(pwr, True)

        Else
            For i = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
                pwr += dBm2mW(_trace(i).Y)
            Next

            ' Without a gate, every sample is averaged, so the divisor is the full array length.
            pwr /= _trace.GetLength(0)
            pwr = mW2dBm(pwr)
            RaiseEvent NewData(pwr, False)
        End If

    End Sub

    Private Sub DrawTraces(ByVal gr As Graphics)
        Dim pen1 As Pen
        Dim c1 As Color

        pen1 = New Pen(_trColor, -1)

        pen1.DashStyle = Drawing2D.DashStyle.Solid

        If Not IsNothing(_trace) Then

            If _blnDrawTrace Then
                If _trace.Length > 1 Then DrawLinesInPixels(gr, pen1, _trace)
            End If

            ' Measuring here means NewData follows a paint, not the trace assignment or the mouse
            ' move itself.
            If blnNewTraceRecieved Or blnNewGatePosition Then
                ReturnMeasuredValue()
                blnNewTraceRecieved = False
                blnNewGatePosition = False
            End If
            pen1.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Changes the transform of gr. A point left or right of the trace returns an empty PointF.
    ''' Otherwise it returns the nearer of the two samples that bracket the point, and ties go to
    ''' the later sample.
    ''' </summary>
    Private Function ClosestPointInTrace(ByVal gr As Graphics, ByVal mousePos() As PointF) As PointF
        Dim mos() As PointF = mousePos.Clone
        ' The same mapping Paint builds; TransformPoints from Device to World applies its inverse.
        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-Me._grLeft, -Me._grTop, Drawing2D.MatrixOrder.Prepend)
        gr.TransformPoints(CoordinateSpace.World, CoordinateSpace.Device, mos)

        If (mos(0).X < _trace(0).X) Then
            Return Nothing
        End If

        If (mos(0).X > _trace(_trace.GetUpperBound(0)).X) Then
            Return Nothing
        End If

        Dim i As Long
        Dim gotIt As Boolean = False

        For i = _trace.GetLowerBound(0) To _trace.GetUpperBound(0) - 1
            If (mos(0).X >= _trace(i).X And mos(0).X <= _trace(i + 1).X) Then
                Return IIf(Math.Abs(mos(0).X - _trace(i).X) < Math.Abs(mos(0).X - _trace(i + 1).X), _trace(i), _trace(i + 1))
            End If
        Next

        Return New PointF

    End Function

    ''' <summary>
    ''' Converts mousePos in place to world units. The left edge is tested first, so when the two
    ''' grips overlap the left edge wins. The tolerance is a fraction of the graph width: with a
    ''' grip size of 0.01 and a width of 0.01 s, it is ±0.0001 s.
    ''' </summary>
    Private Function ActiveRegion(ByVal gr As Graphics, ByRef mousePos() As PointF) As ACTIVE_GATE
        Dim widthMultiplier As Single = 1.0
        Dim heightMultiplier As Single = 1.0
        Dim gripSize As Single
        Dim pointerType As ACTIVE_GATE

        gripSize = _gateGripSizes(_gateGripSize)
        pointerType = ACTIVE_GATE.NONE

        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-Me._grLeft, -Me._grTop, Drawing2D.MatrixOrder.Prepend)
        gr.TransformPoints(CoordinateSpace.World, CoordinateSpace.Device, mousePos)

        If Me.ClientRectangle.Width > Me.ClientRectangle.Height Then
            heightMultiplier = (Me.ClientRectangle.Height / Me.ClientRectangle.Width)
        Else
            widthMultiplier = (Me.ClientRectangle.Width / Me.ClientRectangle.Height)
        End If

        If _gateEnabled Then
            If (mousePos(0).X >= _gateLeft - _grWidth * _gateGripSizes(_gateGripSize)) Then
                If (mousePos(0).X < _gateLeft + _grWidth * _gateGripSizes(_gateGripSize)) Then
                    Return ACTIVE_GATE.LEFT_GATE
                End If
            End If
            If Not pointerType Then
                If (mousePos(0).X >= _gateRight - _grWidth * _gateGripSizes(_gateGripSize)) Then
                    If (mousePos(0).X < _gateRight + _grWidth * _gateGripSizes(_gateGripSize)) Then
                        Return ACTIVE_GATE.RIGHT_GATE
                    End If
                End If
            End If
        End If
        Return ACTIVE_GATE.NONE
    End Function
    Private Function NewGatePosition(ByVal gr As Graphics, ByRef mousePos() As PointF) As PointF

        Dim widthMultiplier As Single = 1.0
        Dim heightMultiplier As Single = 1.0
        Dim gripSize As Single

        gripSize = _gateGripSizes(_gateGripSize)
        Dim pointerType As ACTIVE_GATE = ACTIVE_GATE.NONE
        Dim res As Single

        ' Seconds per pixel: a 0.01 s window across 500 pixels gives 0.00002 s, so 5 * res is 5
        ' pixels, 0.0001 s.
        res = _grWidth / Me.ClientRectangle.Width

        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-Me._grLeft, -Me._grTop, Drawing2D.MatrixOrder.Prepend)
        gr.TransformPoints(CoordinateSpace.World, CoordinateSpace.Device, mousePos)

        If Me.ClientRectangle.Width > Me.ClientRectangle.Height Then
            heightMultiplier = (Me.ClientRectangle.Height / Me.ClientRectangle.Width)
        Else
            widthMultiplier = (Me.ClientRectangle.Width / Me.ClientRectangle.Height)
        End If

        ' Dragging the left edge to within 5 pixels of the right edge pushes the right edge 5
        ' pixels past the mouse, as long as it is at least one pixel inside the window. It returns
        ' the mouse point in world units, or an empty PointF when the mouse is outside the grip.
        If (_gateActive = ACTIVE_GATE.LEFT_GATE) Then
            If (mousePos(0).X >= _gateLeft - _grWidth * _gateGripSizes(_gateGripSize)) Then
                If (mousePos(0).X < _gateLeft + _grWidth * _gateGripSizes(_gateGripSize)) Then
                    If (mousePos(0).X > _gateRight - 5.0! * res) Then
                        If _gateRight <= _grLeft + _grWidth - res Then
                            _gateRight = mousePos(0).X + 5.0! * res
                        End If
                    End If
                    Return (mousePos(0))
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        ElseIf ((_gateActive = ACTIVE_GATE.RIGHT_GATE)) Then
            If Not pointerType Then
                If (mousePos(0).X >= _gateRight - _grWidth * _gateGripSizes(_gateGripSize)) Then
                    If (mousePos(0).X < _gateLeft + 5.0! * res) Then
                        If _gateLeft >= _grLeft + res Then
                            _gateLeft = mousePos(0).X - 5.0! * res
                        End If
                    End If
                    Return (mousePos(0))
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Else
            Return mousePos(0)
        End If

    End Function
    ''' <summary>
    ''' Sets up on gr the same world transform Paint uses, then hands the points to PixelsToWorld,
    ''' which writes back through the ByRef array.
    ''' </summary>
    Private Sub NewMousePos(ByVal gr As Graphics, ByRef mousePos() As PointF)

        Dim widthMultiplier As Single = 1.0
        Dim heightMultiplier As Single = 1.0
        Dim gripSize As Single

        gripSize = _gateGripSizes(_gateGripSize)
        Dim pointerType As ACTIVE_GATE = ACTIVE_GATE.NONE
        Dim res As Single

        res = _grWidth / Me.ClientRectangle.Width

        gr.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        gr.TranslateTransform(-Me._grLeft, -Me._grTop, Drawing2D.MatrixOrder.Prepend)
        PixelsToWorld(gr, mousePos)


    End Sub
    ''' <summary>
    ''' Assumes X ascends. It stops at the first sample strictly nearer than the next one; if none
    ''' is found, the For loop leaves i at the last index. With X = 0, 1, 2, 3 and pt.X = 1.4, it
    ''' returns index 1, and ties go to the later sample. With no trace it returns an empty PointF
    ''' and leaves _closestMousePosIdx unchanged.
    ''' </summary>
    Friend Function ClosestPoint(ByRef pt As PointF) As PointF
        If Not IsNothing(_trace) Then
            If _trace.Length > 0 Then
                Dim i As Integer
                For i = _trace.GetLowerBound(0) To _trace.GetUpperBound(0) - 1
                    If (Math.Abs(pt.X - _trace(i).X) < Math.Abs(pt.X - _trace(i + 1).X)) Then
                        Exit For
                    End If
                Next
                _closestMousePosIdx = i
                ClosestPoint = _trace(i)
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Uses the same scan as ClosestPoint but returns the index and sets no field; with no trace it
    ''' returns 0.
    ''' </summary>
    Friend Function IndexOfClosestPoint(ByRef pt As PointF) As Integer
        If Not IsNothing(_trace) Then
            If _trace.Length > 0 Then
                Dim i As Integer
                For i = _trace.GetLowerBound(0) To _trace.GetUpperBound(0) - 1
                    If (Math.Abs(pt.X - _trace(i).X) < Math.Abs(pt.X - _trace(i + 1).X)) Then
                        Exit For
                    End If
                Next
                IndexOfClosestPoint = i
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If
    End Function


    Private Sub XYGraph_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Me.Refresh()
    End Sub

    Private Sub XYGraph_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        Dim white As Boolean
        ' Perceived brightness from weighted squared channels. White gives 255 and gets black
        ' outlines; pure blue gives about 66.5 and black gives 0, and both get white outlines. The
        ' cut-off is 140.
        Dim lum As Double = Math.Sqrt(Me.BackColor.R ^ 2 * 0.241 + Me.BackColor.G ^ 2 * 0.691 + Me.BackColor.B ^ 2 * 0.068)

        white = lum > 140.0

        Dim cm As CMarker
        For Each cm In _simpleMarkers
            cm.OutlineIsBlack = white
        Next
        Dim dcm As CDeltaMarker
        For Each dcm In _deltaMarkers
            dcm.MarkerA.OutlineIsBlack = white
            dcm.MarkerB.OutlineIsBlack = white
        Next

        _trigLevel.OutlineIsBlack = white
        _refLevel.OutlineIsBlack = white
        _gate.OutlineIsBlack = white
        If Not IsNothing(Display) Then
            ' Keeps the companion control's background in step with this one.
            Display.BackColor = Me.BackColor
        End If

    End Sub

    ''' <summary>
    ''' Hit testing runs in priority order and the first match wins: simple markers, then delta
    ''' markers (A before B), then the left and right gate edges, then the trigger line, then the
    ''' reference line. If nothing is hit and the view is zoomed, panning starts.
    ''' </summary>
    Private Sub XYGraph_MouseDown(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        Dim g As Graphics = Me.CreateGraphics
        Dim myRec As New RectangleF(_grLeft, _grTop, _grWidth, _grHeight)
        Dim dy As Single
        Dim foundOne As Boolean = False

        _mousePos(0).X = e.X
        _mousePos(0).Y = e.Y

        ' The transform must be set before PixelsToWorld so that the click is compared in world
        ' units.
        g.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        g.TranslateTransform(-Me._grLeft, -Me._grTop, MatrixOrder.Prepend)
        PixelsToWorld(g, _mousePos)

        ' Called for its side effect of setting _closestMousePosIdx; the return value is not used.
        ClosestPoint(_mousePos(0))

        Dim c As Integer = _closestMousePosIdx

        Dim maxY As Single = -1.0E+9!
        Dim minY As Single = 1.0E+9!

        Dim p As Integer

        ' dy is the Y spread of up to 11 samples around the nearest one, with indices outside the
        ' trace skipped. Samples of -50, -48 and -53 give 5, and it is passed to every
        ' TestForCapture call.
        For p = c - 5 To c + 5
            If p <= _trace.GetUpperBound(0) And p >= _trace.GetLowerBound(0) Then
                If _trace(p).Y > maxY Then
                    maxY = _trace(p).Y
                End If
                If _trace(p).Y < minY Then
                    minY = _trace(p).Y
                End If
            End If
        Next

        dy = Math.Abs(maxY - minY)

        Dim mr As CMarker
        For Each mr In _simpleMarkers
            ' Flags are cleared as each marker is tested; MouseUp clears them all again.
            mr.Captured = False
            If mr.Enabled Then
                mr.Captured = mr.TestForCapture(g, _mousePos(0), myRec, dy)
                If mr.Captured Then
                    foundOne = True
                    RaiseEvent MarkerChanged(mr.Index, mr.mkrPos)
                    Exit For
                End If
            End If
        Next

        If Not foundOne Then
            Dim dm As CDeltaMarker
            For Each dm In _deltaMarkers
                With dm
                    .MarkerA.Captured = False
                    .MarkerB.Captured = False
                    If .Enabled Then
                        ' Capturing MarkerA raises DMarkerChanged here; capturing MarkerB does
                        ' not, and MouseUp reports either one.
                        .MarkerA.Captured = .MarkerA.TestForCapture(g, _mousePos(0), myRec, dy)
                        If .MarkerA.Captured Then
                            foundOne = True
                            RaiseEvent DMarkerChanged(dm)
                            Exit For
                        End If
                        .MarkerB.Captured = .MarkerB.TestForCapture(g, _mousePos(0), myRec, dy)
                        If .MarkerB.Captured Then
                            foundOne = True
                            Exit For
                        End If
                    End If
                End With
            Next
        End If

        If Not foundOne Then
            If _gate.Enabled Then
                _gate.LeftGate.Captured = _gate.LeftGate.TestForCapture(g, _mousePos(0), myRec, dy)
                If _gate.LeftGate.Captured Then
                    foundOne = True
                Else
                    _gate.RightGate.Captured = _gate.RightGate.TestForCapture(g, _mousePos(0), myRec, dy)
                    If _gate.RightGate.Captured Then
                        foundOne = True
                    End If
                End If

                If _gate.LeftGate.Captured Or _gate.RightGate.Captured Then
                    ' Makes the next paint re-measure the gate.
                    blnNewGatePosition = True
                    RaiseEvent GateChanged(_gate)
                End If
            End If
        End If

        If Not foundOne Then
            If _trigLevel.Enabled Then
                _trigLevel.Captured = _trigLevel.TestForCapture(g, _mousePos(0), myRec, dy)
                foundOne = _trigLevel.Captured
            End If
        End If
        If Not foundOne Then
            If _refLevel.Enabled Then
                _refLevel.Captured = _refLevel.TestForCapture(g, _mousePos(0), myRec, dy)
                foundOne = _refLevel.Captured
            End If
        End If

        If Not foundOne Then
            If _horzZoomFactor > 1 Then
                _blnPanning = True
                _panningRef = e.X
                ' Records the current zoom centre so that MouseMove can offset from it.
                _panningZoomCenterRef = _zoomLeft + (_zoomWidth / 2.0)
                foundOne = True
            End If
        End If

        Me.Refresh()

        g.Dispose()

    End Sub

    Private Sub XYGraph_MouseUp(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim m As CMarker
        For Each m In _simpleMarkers
            If m.Captured Then
                RaiseEvent MarkerChanged(m.Index, m.mkrPos)
                m.Captured = False
            End If
        Next

        Dim dm As CDeltaMarker
        For Each dm In _deltaMarkers
            ' Raises DMarkerChanged only for a pair with a captured member, then releases both
            ' members.
            If dm._deltaMarkers(0).Captured Or dm._deltaMarkers(1).Captured Then
                RaiseEvent DMarkerChanged(dm)
            End If
            dm.MarkerA.Captured = False
            dm.MarkerB.Captured = False
        Next

        ' A released gate edge marks the gate for re-measurement on the next paint.
        If _gate.LeftGate.Captured Or _gate.RightGate.Captured Then
            blnNewGatePosition = True
            RaiseEvent GateChanged(_gate)
        End If
        _gate.LeftGate.Captured = False
        _gate.RightGate.Captured = False
        _trigLevel.Captured = False
        _refLevel.Captured = False

        _blnPanning = False
    End Sub

    ''' <summary>
    ''' Runs on every mouse move, captured or not, and always ends in a Refresh, which keeps the
    ''' cursor legend line current. Captured markers and gate edges snap to the nearest sample and
    ''' take its Y, while the trigger and reference lines take the raw mouse Y.
    ''' </summary>
    Private Sub XYGraph_MouseMove(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Static isBusy As Boolean = False
        Static isWaiting As Boolean = False

        Dim g As Graphics
        Dim mkrPos As PointF
        Dim mkr As CMarker
        Dim dmkr As CDeltaMarker

        g = Me.CreateGraphics
        _mousePos(0).X = e.X
        _mousePos(0).Y = e.Y

        NewMousePos(g, _mousePos)
        mkrPos = ClosestPoint(_mousePos(0))

        ' Only the first captured simple marker moves, and it raises MarkerChanged twice, once
        ' with the item value and once with its index.
        For Each mkr In _simpleMarkers
            If mkr.Captured Then
                mkr.Position = mkrPos
                Select Case mkr.Index
                    Case 0
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_1, mkr.mkrPos)
                    Case 1
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_2, mkr.mkrPos)
                    Case 2
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_3, mkr.mkrPos)
                    Case 3
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_4, mkr.mkrPos)
                    Case 4
                        RaiseEvent MarkerChanged(MARKER_UPDATE_ITEMS.MARKER_5, mkr.mkrPos)
                End Select

                RaiseEvent MarkerChanged(mkr.Index, mkr.mkrPos)

                GoTo GotIt
            End If
        Next
GotIt:
        ' Likewise only the first captured delta-marker member moves.
        For Each dmkr In _deltaMarkers
            If dmkr.MarkerA.Captured Then
                dmkr.MarkerA.Position = mkrPos
                RaiseEvent DMarkerChanged(dmkr)
                GoTo GotItNow
            Else
                If dmkr.MarkerB.Captured Then
                    dmkr.MarkerB.Position = mkrPos
                    RaiseEvent DMarkerChanged(dmkr)
                    GoTo GotItNow
                End If
            End If
        Next
GotItNow:

        ' When both gate edges are captured, the left edge takes priority.
        If _gate.LeftGate.Captured Then
            _gate.LeftGate.Position = mkrPos
            blnNewGatePosition = True
            RaiseEvent GateChanged(_gate)
        Else
            If _gate.RightGate.Captured Then
                _gate.RightGate.Position = mkrPos
                blnNewGatePosition = True
                RaiseEvent GateChanged(_gate)
            End If
        End If

        If _trigLevel.Captured Then
            ' Clamps the dragged level to the window's dB range, bottom to top.
            If _mousePos(0).Y < GraphBottom Then
                _trigLevel.TriggerLevel = GraphBottom
            ElseIf _mousePos(0).Y > GraphTop Then
                _trigLevel.TriggerLevel = GraphTop
            Else
                _trigLevel.TriggerLevel = _mousePos(0).Y
            End If
        End If

        If _refLevel.Captured Then
            If _mousePos(0).Y < GraphBottom Then
                _refLevel.ReferenceLevel = GraphBottom
            ElseIf _mousePos(0).Y > GraphTop Then
                _refLevel.ReferenceLevel = GraphTop
            Else
                _refLevel.ReferenceLevel = _mousePos(0).Y
            End If
        End If

        If _blnPanning Then
            ' Dragging right moves the centre left. A 100-pixel drag on a 500-pixel control with a
            ' 0.0025 s zoom width moves the centre by 0.0005 s.
            _zoomCenter.X = _panningZoomCenterRef - ((e.X - _panningRef) / Me.ClientRectangle.Width) * _zoomWidth
            ' Keeps the zoom window inside the first and last sample X.
            If _zoomCenter.X < _trace(_trace.GetLowerBound(0)).X + (_zoomWidth / 2.0) Then
                _zoomCenter.X = _trace(_trace.GetLowerBound(0)).X + (_zoomWidth / 2.0)
            ElseIf _zoomCenter.X > _trace(_trace.GetUpperBound(0)).X - (_zoomWidth / 2.0) Then
                _zoomCenter.X = _trace(_trace.GetUpperBound(0)).X - (_zoomWidth / 2.0)
            End If
            _zoomLeft = _zoomCenter.X - (_zoomWidth / 2.0)
        End If

        Me.Refresh()
        g.Dispose()
    End Sub

    Private Sub XYGraph_Paint(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim g As Graphics = e.Graphics
        Dim inBuiltPen As New Pen(Brushes.Black, -1)
        Dim dy As Single
        Dim horzDivSpacing As Single
        Dim vertDivSpacing As Single
        Dim tmp As Single
        Dim ori As Matrix

        tmp = 2.0

        vertDivSpacing = (Me.Height) / tmp
        horzDivSpacing = (Me.Width) / tmp


        ' When zoomed, the window follows the zoom fields. Otherwise it is fitted to the X extent
        ' of the trace, which needs a trace to have been set. Top and height are never changed
        ' here.
        If _horzZoomFactor <> 1 Then
            _grWidth = _zoomWidth
            _grLeft = _zoomLeft
        Else
            If _trace.Length > 1 Then
                _grLeft = _trace(_trace.GetLowerBound(0)).X
                _grWidth = _trace(_trace.GetUpperBound(0)).X - _trace(_trace.GetLowerBound(0)).X
            End If
        End If

        ' The translation is prepended, so it runs before the scale: pixel X = (x - _grLeft) * (W
        ' - 1) / _grWidth. With W = 501 and a 0.01 s width, that is 50000 pixels per second. The
        ' negative Y scale puts higher dBm values nearer the top.
        g.ScaleTransform((Me.ClientRectangle.Width - 1) / _grWidth, -(Me.ClientRectangle.Height - 1) / _grHeight)
        g.TranslateTransform(-Me._grLeft, -Me._grTop, MatrixOrder.Prepend)
        ori = g.Transform
        ' Each case lists the layers bottom to top, so later calls paint over earlier ones.
        ' DrawTraces also triggers the measurement, so where it sits changes whether NewData comes
        ' before or after the marker and gate events.
        Select Case _drawOrder
            Case DRAW_ORDER_BOTTOM_TOP.GRID_SIMPLE_LINE_DELTA_LINE_TRACE
                DrawGrid(g)
                DrawLineMarkers(g)
                DrawSimpleMarkers(g)
                DrawGate(g)
                DrawTraces(g)
            Case DRAW_ORDER_BOTTOM_TOP.GRID_TRACE_SIMPLE_LINE_DELTA
                DrawGrid(g)
                DrawTraces(g)
                DrawLineMarkers(g)
                DrawSimpleMarkers(g)
                DrawGate(g)
            Case DRAW_ORDER_BOTTOM_TOP.SIMPLE_LINE_DELTA_LINE_GATE_GRID_TRACE
                DrawLineMarkers(g)
                DrawSimpleMarkers(g)
                DrawGate(g)
                DrawGrid(g)
                DrawTraces(g)
            Case DRAW_ORDER_BOTTOM_TOP.SIMPLE_LINE_DELTA_LINE_GATE_TRACE_GRID
                DrawLineMarkers(g)
                DrawSimpleMarkers(g)
                DrawGate(g)
                DrawTraces(g)
                DrawGrid(g)
            Case DRAW_ORDER_BOTTOM_TOP.TRACE_GRID_SIMPLE_LINE_DELTA_LINE_GATE
                DrawTraces(g)
                DrawGrid(g)
                DrawLineMarkers(g)
                DrawSimpleMarkers(g)
                DrawGate(g)
            Case DRAW_ORDER_BOTTOM_TOP.TRACE_SIMPLE_LINE_DELTA_LINE_GATE_GRID
                DrawTraces(g)
                DrawLineMarkers(g)
                DrawSimpleMarkers(g)
                DrawGate(g)
                DrawGrid(g)
        End Select

        ' The legend is laid out in client pixels, so the world transform is removed first.
        g.ResetTransform()
        DrawLegend(g)
        inBuiltPen.Dispose()

    End Sub

    Private Sub XYGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Setting BackColor raises BackColorChanged, which gives every overlay white outlines on
        ' this black background.
        Me.BackColor = Color.Black
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True

        Dim m As CMarker
        Dim dm As CDeltaMarker

        ' Each overlay gets a reference to this control through Canvass.
        For Each m In _simpleMarkers
            m.Canvass = Me
        Next

        For Each dm In _deltaMarkers
            dm.MarkerA.Canvass = Me
            dm.MarkerB.Canvass = Me
        Next

        _gate.Canvass = Me
        _trigLevel.Canvass = Me
        _refLevel.Canvass = Me

        _legendPos = LEGEND.Off

        _deltaMarkers(0).Index = 0
        _deltaMarkers(1).Index = 1

    End Sub

    ''' <summary>
    ''' One handler serves all five simple markers and forwards their state changes unchanged.
    ''' </summary>
    Private Sub mk1_EnabledChanged(ByVal mkr As CMarker, ByVal enabled As Boolean, ByVal pos As PointF) Handles mk1.EnabledChanged, mk2.EnabledChanged, mk3.EnabledChanged, mk4.EnabledChanged, mk5.EnabledChanged
        RaiseEvent MarkerStateChanged(mkr, enabled, pos)
    End Sub

    ''' <summary>
    ''' Serves both delta-marker pairs.
    ''' </summary>
    Private Sub dmk1_EnabledChanged(ByVal mkr As CDeltaMarker, ByVal enabled As Boolean) Handles deltaMk1.EnabledChanged, deltaMk2.EnabledChanged
        RaiseEvent DMarkerEnabledChanged(mkr, enabled)
    End Sub

    Private Sub _gate_GateEnabledChanged(ByVal gate As CGate, ByVal value As Boolean) Handles _gate.GateEnabledChanged
        RaiseEvent GateEnabledChanged(gate, value)
    End Sub

    ''' <summary>
    ''' Forwards the trigger line's finalized level to this control's listeners.
    ''' </summary>
    Private Sub _trigLevel_TriggerValueFinalized(ByVal value As Single) Handles _trigLevel.TriggerValueFinalized
        RaiseEvent TriggerLevelFinalized(value)
    End Sub

End Class
