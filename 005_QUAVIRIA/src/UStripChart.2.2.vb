' Partial strip-chart user control that turns measurement values into traces and keeps the visible
' chart window in step with them. NewData does the main work under the objSLClear lock. It finds
' or creates the trace for a source, appends the value, then recomputes _graphDimensions from the
' newest trace and the _fixStart and _fixWidth flags, writing the result back to the udLeftN and
' udWidthN controls. New traces take colours, styles and visibility from four per-slot field sets,
' which SetMarkerStyle also updates. The mouse-enter and mouse-leave handlers set _mouseOverGraph,
' which gates TranslateMousePosition's conversion of the stored mouse pixel into chart units.
Imports System.Timers
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Math
Imports System.Drawing.Printing
Imports DynamicTypeDescriptor

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart
#Region "Variables"
    ''' <summary>
    ''' Backing store for MDIParent; this file only stores and returns it.
    ''' </summary>
    Private _originalMDIParent As System.Windows.Forms.Form
    Public Event SelectedTraceChanged As SelectedTraceChangedEventHandler
    Public WithEvents ControlInterface As StripChartControl
    Private WithEvents _GUIUpdateTimer As System.Timers.Timer
#Region "Timer"
#End Region

    ''' <summary>
    ''' idx is 1-based: 1 to 4 map to _traces(0) to _traces(3). Other values change nothing. The
    ''' per-slot field is set as well, so a trace created later in that slot picks up the same
    ''' style. Without a trace at that index, only the per-slot field is set.
    ''' </summary>
    Friend Sub SetMarkerStyle(ByVal idx As Long, ByVal mkrStyle As MARKER_STYLE)
        Select Case idx
            Case 1
                If Not IsNothing(_traces) AndAlso _traces.Length > 0 Then _traces(0)._markerStyle = mkrStyle
                _markerStyle1 = mkrStyle
            Case 2
                If Not IsNothing(_traces) AndAlso _traces.Length > 1 Then _traces(1)._markerStyle = mkrStyle
                _markerStyle2 = mkrStyle
            Case 3
                If Not IsNothing(_traces) AndAlso _traces.Length > 2 Then _traces(2)._markerStyle = mkrStyle
                _markerStyle3 = mkrStyle
            Case 4
                If Not IsNothing(_traces) AndAlso _traces.Length > 3 Then _traces(3)._markerStyle = mkrStyle
                _markerStyle4 = mkrStyle
        End Select
    End Sub

    ''' <summary>
    ''' Returns the span at the position of the first checked menu item, so cmnuSpan.Items and
    ''' CSpanList._spans must be in the same order; for example, with the third item checked idx is
    ''' 2 and _spans(2) is returned. With nothing checked it falls back to _spans(2). For Each casts
    ''' every entry, so every item must be a ToolStripMenuItem.
    ''' </summary>
    Friend Function CurrentSpanString() As String
        Dim idx As Integer = 0
        For Each m As ToolStripMenuItem In cmnuSpan.Items
            If m.Checked Then Return CSpanList._spans(idx)
            idx += 1
        Next
        Return CSpanList._spans(2)
    End Function

#Region "Timer2"
#End Region
#End Region

#Region "Functions"
    ''' <summary>
    ''' Hours and minutes are unpadded, and seconds carry their fraction padded to 00.00; for
    ''' example, 9:05:07.250 gives "9:5:07.25". The decimal separator follows the current culture.
    ''' </summary>
    Private Function CustomTimeString(ByVal t As DateTime) As String
        Return t.Hour.ToString & ":" & t.Minute.ToString & ":" & (t.Second + t.Millisecond / 1000.0F).ToString("00.00")
    End Function

    ''' <summary>
    ''' Returns a Boolean typed as Object. Any SN is accepted while fewer than four traces exist.
    ''' </summary>
    Friend Function DataSourceSlotAvailable(ByVal SN As String) As Object
        If IsNothing(_traces) Then Return True
        ' An upper bound below 3 means at most three traces; with three traces it is 2, so True is
        ' returned, and with four it is 3, so the SN check decides.
        If _traces.GetUpperBound(0) < 3 Then Return True
        'If the meter - channel identified by the meter's SN is already being traced, a data source is available
        For Each Trace As CTrace In _traces
            If Trace._SN.Trim = SN.Trim Then Return True
        Next
        Return False
    End Function

    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)
        ' Lets pending window messages run before the lock is taken.
        Application.DoEvents()
        ' Trace lookup, trace creation and the window update run as one step against other holders
        ' of objSLClear.
        SyncLock objSLClear
            Dim bTraceExists As Boolean = False
            Dim T As CTrace = Nothing
            If Not IsNothing(_traces) Then
                For Each Trace As CTrace In _traces
                    ' A trace matches by object reference or by SN, and the stored source is
                    ' replaced, so a new source object with the same SN continues the old trace.
                    ' The loop does not stop at a match, so if several traces match, T ends as the
                    ' last one.
                    If source Is Trace._source Or source.SN = Trace._SN Then
                        T = Trace
                        T._source = source
                        bTraceExists = True
                    End If
                Next
            End If
            ' The first value of all starts one stopwatch and shows the start time. Each trace
            ' created below is handed this same _sw.
            If IsNothing(_sw) Then
                _sw = New Stopwatch
                _sw.Start()
                _startTime = Now
                ' Tag supplies the label's prefix text, so the label's Tag must be set or ToString
                ' fails.
                lblStartTime.Text = lblStartTime.Tag.ToString & CustomTimeString(_startTime)
            End If
            If Not bTraceExists Then
                ' The first trace ever takes the slot 1 settings, including the line style.
                If IsNothing(_traces) Then
                    ReDim _traces(0)
                    _traces(0) = New CTrace
                    T = _traces(0)
                    T._markerColor = _markerColor1
                    T._markerStyle = _markerStyle1
                    T._markerVisible = _markerVisible1
                    T._traceColor = _traceColor1
                    T._traceStyle = _traceLineStyle1
                    T._traceVisible = _traceVisible1
                Else
                    ' ReDim Preserve to the current Length adds exactly one element; for example,
                    ' with two traces, ReDim Preserve _traces(2) gives three, and the new trace
                    ' goes at index 2.
                    ReDim Preserve _traces(_traces.Length)
                    _traces(_traces.GetUpperBound(0)) = New CTrace
                    T = _traces(_traces.GetUpperBound(0))
                    ' The new trace's index picks the slot settings; an index of 4 or more matches
                    ' no case, so that trace keeps the defaults CTrace gives it.
                    Select Case _traces.Count - 1
                        Case 0
                            T._markerColor = _markerColor1
                            T._markerStyle = _markerStyle1
                            T._markerVisible = _markerVisible1
                            T._traceColor = _traceColor1
                            T._traceVisible = _traceVisible1
                        Case 1
                            T._markerColor = _markerColor2
                            T._markerStyle = _markerStyle2
                            T._markerVisible = _markerVisible2
                            T._traceColor = _traceColor2
                            T._traceVisible = _traceVisible2
                        Case 2
                            T._markerColor = _markerColor3
                            T._markerStyle = _markerStyle3
                            T._markerVisible = _markerVisible3
                            T._traceColor = _traceColor3
                            T._traceVisible = _traceVisible3
                        Case 3
                            T._markerColor = _markerColor4
                            T._markerStyle = _markerStyle4
                            T._markerVisible = _markerVisible4
                            T._traceColor = _traceColor4
                            T._traceVisible = _traceVisible4
                    End Select
                End If
                T._source = source
                T._SN = source.SN
                T._sw = _sw
                bTraceExists = True
            End If
            ' The window is recomputed from T, the trace that just received a value, and only once
            ' it has at least two points.
            T.AddPoint(value)
            If T._trace.Length > 1 Then
                ' Neither fixed: the window spans the trace from its first to its last X; for
                ' example, X from 10 to 25 gives X = 10 and Width = 15.
                If Not _fixStart And Not _fixWidth Then
                    ' The flag is raised only while this code writes the up-down controls.
                    _changingGraphDimensions = True
                    _graphDimensions.X = T._trace(0).X
                    _graphDimensions.Width = T._trace(T._trace.GetUpperBound(0)).X - T._trace(0).X
                    udLeftN.Value = _graphDimensions.Left
                    udWidthN.Value = _graphDimensions.Width
                    _changingGraphDimensions = False
                ElseIf Not _fixStart And _fixWidth Then
                    _changingGraphDimensions = True
                    _graphFixedWidth = udWidthN.Value
                    _graphDimensions.X = T._trace(T._trace.GetUpperBound(0)).X - _graphFixedWidth
                    _graphDimensions.Width = _graphFixedWidth
                    udLeftN.Value = _graphDimensions.Left
                    _changingGraphDimensions = False
                ElseIf _fixStart And Not _fixWidth Then
                    _changingGraphDimensions = True
                    _graphFixedStart = udLeftN.Value
                    _graphDimensions.X = _graphFixedStart
                    _graphDimensions.Width = T._trace(T._trace.GetUpperBound(0)).X - T._trace(0).X
                    udWidthN.Value = _graphDimensions.Width
                    _changingGraphDimensions = False
                ElseIf _fixStart And _fixWidth Then
                    _changingGraphDimensions = True
                    _graphFixedWidth = udWidthN.Value
                    _graphFixedStart = udLeftN.Value
                    _graphDimensions.X = _graphFixedStart
                    _graphDimensions.Width = _graphFixedWidth
                    _changingGraphDimensions = False
                End If
            End If
            _traceAvailable = True
        End SyncLock
    End Sub
#End Region

#Region "Subs"
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Read by TranslateMousePosition to decide whether to show coordinates.
    ''' </summary>
    Private Sub pbGraph_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.MouseEnter
        _mouseOverGraph = True
    End Sub

    Private Sub pbGraph_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.MouseLeave
        _mouseOverGraph = False
    End Sub

#End Region

#Region "Properties"
    Public ReadOnly Property Ctl() As System.Windows.Forms.Control Implements IStripChart.Ctl
        Get
            Return Me
        End Get
    End Property

    Public Property MaximizeViewOfMeasData() As Boolean Implements IStripChart.MaximizeViewOfMeasData
        Get
            Return _maximizeMeasurementData
        End Get
        Set(ByVal value As Boolean)
            _maximizeMeasurementData = value
        End Set
    End Property

    Public Property MDIParent() As System.Windows.Forms.Form Implements IStripChart.MDIParent
        Get
            Return _originalMDIParent
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            _originalMDIParent = value
        End Set
    End Property

    Public Property MeasurementUnits() As PowerUnits Implements IStripChart.MeasurementUnits
        Get
            Return _measurementUnits
        End Get
        Set(ByVal value As PowerUnits)
            _measurementUnits = value
        End Set
    End Property

    Public Property Title() As String Implements IStripChart.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

    Public Property OptPreferredSize() As System.Drawing.Size
        Get
            Return _optPreferredSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            If Not Me.DesignMode Then _optPreferredSize = value
        End Set
    End Property

    ''' <summary>
    ''' These capability flags are constants and cannot be changed.
    ''' </summary>
    Friend ReadOnly Property UsesPresetButton() As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property UsesFloatButton() As Boolean Implements IStripChart.UsesFloatButton
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property UsesSelectButton() As Boolean Implements IStripChart.UsesSelectButton
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property UsesUpdateRateMenus() As Boolean Implements IStripChart.UsesUpdateRateMenus
        Get
            Return False
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Linear pixel-to-chart mapping. VB's / is floating-point division, so pixel ratios are not
    ''' truncated. For example, with a client width of 200, Left 0 and Width 50, pixel X 100 gives
    ''' 25. Screen Y grows downward, so chart Y falls from Top.
    ''' </summary>
    Private Function TranslateMousePos(ByVal pt As Point) As PointF
        Dim p As PointF
        p.X = _graphDimensions.Left + pt.X / pbGraph.ClientRectangle.Width * _graphDimensions.Width
        p.Y = _graphDimensions.Top - pt.Y / pbGraph.ClientRectangle.Height * _graphDimensions.Height
        Return p
    End Function
    Private Sub TranslateMousePosition()
        ' Coordinates are shown only while the pointer is over the graph and the graph is not
        ' capturing the mouse, such as during a drag.
        If _mouseOverGraph And Not pbGraph.Capture Then
            Dim g As Graphics = pbGraph.CreateGraphics
            Dim workPoints() As PointF = {New PointF(_lastMousePosition.X, _lastMousePosition.Y)}
            'reverse the scale and translation

            g.ScaleTransform((pbGraph.ClientRectangle.Width - 1) / _graphDimensions.Width, (0 - (pbGraph.ClientRectangle.Height - 1)) / _graphDimensions.Height)
            ' Prepend applies the shift before the scale, so a chart point is moved by -Left and
            ' -Top and then scaled. For example, with Top 10, Height 20 and a client height of
            ' 101, the Y scale is -100 / 20 = -5, so chart Y 10 lands on pixel 0 and chart Y -10
            ' on pixel 100.
            g.TranslateTransform(-_graphDimensions.Left, -_graphDimensions.Top, MatrixOrder.Prepend)
            ' Converting from Device to World inverts the transform above, turning the stored
            ' mouse pixel back into chart units.
            ' Through the inverted Matrix: Mono's GDI+ has no Graphics.TransformPoints.
            Dim toWorld As Matrix = g.Transform : toWorld.Invert() : toWorld.TransformPoints(workPoints)
            ' The Graphics is needed only to build the matrix.
            g.Dispose()
            lblMousePos.Text = "Mouse: X = " & workPoints(0).X.ToString("F2") & "  Y = " & workPoints(0).Y.ToString("F2")
        Else
            ' Clears the readout when the pointer has left the graph or the mouse is captured.
            lblMousePos.Text = Nothing
        End If
    End Sub
End Class
