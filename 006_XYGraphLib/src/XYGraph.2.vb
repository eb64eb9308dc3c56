''' <summary>
''' The rest of XYGraph: the objects it draws, made before the designer's settings reach them
''' (Trace, GateColor and BackColor already use them), and the names 005 indexes them by.
''' </summary>
Partial Class XYGraph

    ''' <summary>
    ''' Marker slots and rows as frmTrace numbers them: MKR1-MKR5 index _simpleMarkers and match
    ''' CMarker.Index.
    ''' </summary>
    Public Enum MarkerPosition
        MKR1
        MKR2
        MKR3
        MKR4
        MKR5
        DMKR1
        DMKR2
        GATE_Left
        GATE_RIGHT
        GATE_DELTA_T
        GATE_POWER
        TRIG_Level
        REF_Level
    End Enum

    ''' <summary>
    ''' Slots of _deltaMarkers.
    ''' </summary>
    Public Enum DeltaMarkerPosition
        DMKR1
        DMKR2
    End Enum

    Public Sub New()
        _legendFont = New Font("Microsoft Sans Serif", 8.25!)
        ReDim _mousePos(0)
        ' Fractions of the grid width, one per GRIP_SIZE.
        _gateGripSizes = New Single() {0.0075!, 0.01!, 0.015!, 0.025!, 0.035!}
        _horzZoomFactor = MINIMUM_ZOOM
        _vertZoomFactor = MINIMUM_ZOOM
        _blnDrawTrace = True

        _simpleMkrDefaultColors = New Color() {Color.Red, Color.Blue, Color.Green, Color.Chartreuse, Color.Magenta}
        _simpleMkrDefaultStyles = New MARKER_STYLE() {MARKER_STYLE.UP_TRIANGLE, MARKER_STYLE.UP_TRIANGLE, MARKER_STYLE.UP_TRIANGLE, MARKER_STYLE.UP_TRIANGLE, MARKER_STYLE.UP_TRIANGLE}
        _simpleMkrDefaultSizes = New MARKER_SIZE() {DEFAULT_MKR_SIZE, DEFAULT_MKR_SIZE, DEFAULT_MKR_SIZE, DEFAULT_MKR_SIZE, DEFAULT_MKR_SIZE}
        mk1 = New CMarker(MARKER_ID.MKR1, _simpleMkrDefaultStyles(0), _simpleMkrDefaultColors(0), _simpleMkrDefaultSizes(0))
        mk2 = New CMarker(MARKER_ID.MKR2, _simpleMkrDefaultStyles(1), _simpleMkrDefaultColors(1), _simpleMkrDefaultSizes(1))
        mk3 = New CMarker(MARKER_ID.MKR3, _simpleMkrDefaultStyles(2), _simpleMkrDefaultColors(2), _simpleMkrDefaultSizes(2))
        mk4 = New CMarker(MARKER_ID.MKR4, _simpleMkrDefaultStyles(3), _simpleMkrDefaultColors(3), _simpleMkrDefaultSizes(3))
        mk5 = New CMarker(MARKER_ID.MKR5, _simpleMkrDefaultStyles(4), _simpleMkrDefaultColors(4), _simpleMkrDefaultSizes(4))
        _simpleMarkers = New CMarker() {mk1, mk2, mk3, mk4, mk5}

        deltaMk1 = New CDeltaMarker(DeltaMarkerPosition.DMKR1, Color.Cyan)
        deltaMk2 = New CDeltaMarker(DeltaMarkerPosition.DMKR2, Color.Orange)
        _deltaMarkers = New CDeltaMarker() {deltaMk1, deltaMk2}

        _gate = New CGate(0, Color.Red)
        _trigLevel = New CTriggerLine(0, Color.SaddleBrown)
        _refLevel = New CReferenceLine(0, Color.Coral)

        ' One multiplier per MARKER_SIZE, the same steps as the line grips.
        Dim markerSizeMultipliers() As Single = {0.75!, 1.0!, 1.5!, 2.5!, 3.5!}
        For Each m As CMarker In _simpleMarkers
            m.markerSizeMultipliers = markerSizeMultipliers
        Next
        For Each dm As CDeltaMarker In _deltaMarkers
            dm.MarkerA.markerSizeMultipliers = markerSizeMultipliers
            dm.MarkerB.markerSizeMultipliers = markerSizeMultipliers
        Next
        _gate.LeftGate.markerSizeMultipliers = markerSizeMultipliers
        _gate.RightGate.markerSizeMultipliers = markerSizeMultipliers

        _propObj = New XYGraph_Properties(Me)

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Maps pixels to world units (seconds, dBm) through the inverse of gr's transform. Mono's
    ''' GDI+ has no Graphics.TransformPoints.
    ''' </summary>
    Friend Shared Sub PixelsToWorld(ByVal gr As Graphics, ByVal pts() As PointF)
        Dim m As Drawing2D.Matrix = gr.Transform
        m.Invert()
        m.TransformPoints(pts)
        m.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the world-unit points as lines in pixels, so the pen keeps its pixel width (Mono's
    ''' GDI+ scales a pen by the world transform, which turns a trace into a band).
    ''' </summary>
    Friend Shared Sub DrawLinesInPixels(ByVal gr As Graphics, ByVal pen As Pen, ByVal pts() As PointF)
        Dim ori As Drawing2D.Matrix = gr.Transform
        Dim px() As PointF = pts.Clone
        ori.TransformPoints(px)
        gr.ResetTransform()
        gr.DrawLines(pen, px)
        gr.Transform = ori
    End Sub

End Class
