' Part of a user control that plots up to four live measurement streams as strip-chart traces.
' NewData is the entry point for each sample: under a lock it finds or creates the trace for the
' source, appends the point and recomputes the visible window from the fixed-start and fixed-width
' modes, writing the result back to the left and width up-down controls. Per-slot marker and trace
' defaults are kept in fields, so SetMarkerStyle can change them before or after a trace exists,
' and DataSourceSlotAvailable tells callers whether a source can still get a trace. The remaining
' members expose the control through the measurement interfaces and turn mouse pixels into graph
' coordinates for the position label.
Imports PMA12_UserInterface
Imports XYGraphLib
Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

#Region " Private members for public properties "

    ''' <summary>
    ''' Form passed in through MDIParent, kept here and handed back unchanged by the getter.
    ''' </summary>
    Private _originalMDIParent As System.Windows.Forms.Form

#End Region

#Region " IMeasurement Interface properties and methods "
#Region " IStripChartGraph Interface properties and methods "

    Public Event SelectedTraceChanged As SelectedTraceChangedEventHandler

    Public WithEvents ControlInterface As StripChartControl

    ''' <summary>
    ''' Sets the marker style for slot idx, 1 to 4; any other idx does nothing. Calls from a non-UI
    ''' thread are re-sent through Invoke and run again on the control's thread. The slot's stored
    ''' default is always updated, so traces created later by NewData pick it up, and the live trace
    ''' at index idx - 1 is changed too when it already exists.
    ''' </summary>
    Friend Sub SetMarkerStyle(ByVal idx As Long, ByVal mkrStyle As MARKER_STYLE)
        If Me.InvokeRequired Then
            Dim d As New SetMarkerStyleDelegate(AddressOf SetMarkerStyle)
            Me.Invoke(d, New Object() {idx, mkrStyle})
            Return
        End If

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
    ''' Returns the span text at the position of the checked span menu item, so the menu items must
    ''' be in the same order as CSpanList._spans: if the fourth item is checked, _spans(3) comes
    ''' back. With no item checked the third span is the default.
    ''' </summary>
    Friend Function CurrentSpanString() As String
        Dim idx As Integer = 0
        For Each item As ToolStripMenuItem In cmnuSpan.Items
            If item.Checked Then Return CSpanList._spans(idx)
            idx += 1
        Next

        Return CSpanList._spans(2)
    End Function

#End Region

    ''' <summary>
    ''' Formats as hours:minutes:seconds with seconds to two decimals; hours and minutes are not
    ''' zero padded, so 9:05:03.250 gives "9:5:03.25".
    ''' </summary>
    Private Function CustomTimeString(ByVal t As DateTime) As String
        Dim s(4) As String
        s(0) = t.Hour.ToString()
        s(1) = ":"
        s(2) = t.Minute.ToString()
        s(3) = ":"
        s(4) = (t.Second + t.Millisecond / (1000.0F)).ToString("00.00")
        Return String.Concat(s)
    End Function

    ''' <summary>
    ''' Returns a boxed Boolean: True while fewer than four traces exist (upper bound below 3) or
    ''' when a trace already carries this serial number after trimming, so a returning source reuses
    ''' its trace; False once all four traces belong to other serial numbers.
    ''' </summary>
    Friend Function DataSourceSlotAvailable(ByVal SN As String) As Object
        If IsNothing(_traces) Then Return True
        If _traces.GetUpperBound(0) < 3 Then Return True
        For Each t As CTrace In _traces
            If t._SN.Trim() = SN.Trim() Then Return True
        Next

        Return False


    End Function
    ''' <summary>
    ''' Declared WithEvents so handlers can be attached with Handles; a System.Timers.Timer raises
    ''' Elapsed on a thread-pool thread unless a SynchronizingObject is set.
    ''' </summary>
    Private WithEvents _GUIUpdateTimer As Timers.Timer

    ''' <summary>
    ''' Adds one sample for source. The lock on objSLClear keeps finding or creating the trace,
    ''' appending the point and updating the window together against other code that locks the same
    ''' object.
    ''' </summary>
    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)
        Application.DoEvents()
        SyncLock objSLClear

            Dim bFoundTrace As Boolean = False
            Dim dest As CTrace = Nothing
            If Not IsNothing(_traces) Then
                For Each t As CTrace In _traces
                    ' A trace matches by the same source object or the same serial number; Or
                    ' evaluates both sides, and the loop runs to the end, so the last match wins.
                    ' The stored source is replaced so a reconnected source with a new object
                    ' keeps feeding its old trace.
                    If t._source Is source Or t._SN = source.SN Then
                        dest = t
                        dest._source = source
                        bFoundTrace = True
                    End If
                Next
            End If

            ' The first sample ever starts the shared stopwatch and records the wall-clock start
            ' shown in lblStartTime, prefixed by the label's Tag text.
            If IsNothing(_sw) Then
                _sw = New Stopwatch
                _sw.Start()
                _startTime = Now
                lblStartTime.Text = lblStartTime.Tag.ToString() + CustomTimeString(_startTime)

            End If

            If Not bFoundTrace Then
                If IsNothing(_traces) Then
                    ReDim _traces(0)
                    _traces(0) = New CTrace
                    dest = _traces(0)
                    With dest
                        ._markerColor = _markerColor1
                        ._markerStyle = _markerStyle1
                        ._markerVisible = _markerVisible1
                        ._traceColor = _traceColor1
                        ._traceStyle = _traceLineStyle1
                        ._traceVisible = _traceVisible1
                    End With
                Else
                    ' Grows the array by one while keeping existing traces; the new trace sits at
                    ' the new upper bound, and the Select below picks slot defaults from that
                    ' index, so the second trace takes slot 2 settings and so on. A fifth trace
                    ' gets none of these defaults.
                    ReDim Preserve _traces(_traces.Length)
                    _traces(_traces.GetUpperBound(0)) = New CTrace
                    dest = _traces(_traces.GetUpperBound(0))
                    Select Case _traces.Count - 1
                        Case 0
                            With dest
                                ._markerColor = _markerColor1
                                ._markerStyle = _markerStyle1
                                ._markerVisible = _markerVisible1
                                ._traceColor = _traceColor1
                            End With
                        Case 1
                            With dest
                                ._markerColor = _markerColor2
                                ._markerStyle = _markerStyle2
                                ._markerVisible = _markerVisible2
                                ._traceColor = _traceColor2
                            End With
                        Case 2
                            With dest
                                ._markerColor = _markerColor3
                                ._markerStyle = _markerStyle3
                                ._markerVisible = _markerVisible3
                                ._traceColor = _traceColor3

                            End With
                        Case 3
                            With dest
                                ._markerColor = _markerColor4
                                ._markerStyle = _markerStyle4
                                ._markerVisible = _markerVisible4
                                ._traceColor = _traceColor4
                                ._traceVisible = _traceVisible4
                            End With
                    End Select

                End If

                ' Every new trace shares the control's stopwatch, so all traces measure time from
                ' the same start.
                dest._source = source
                dest._SN = source.SN
                dest._sw = _sw
                bFoundTrace = True

            End If



            dest.AddPoint(value)

            ' The window is only recomputed once this trace has at least two points, since a
            ' single point gives no width; only the X values of the trace that just received data
            ' decide it.
            If dest._trace.Length > 1 Then
                ' Neither fixed: the window runs from this trace's first to last X, so it grows
                ' with the data, and both up-downs are set to show the result.
                If Not _fixStart And Not _fixWidth Then
                    ' Using this method scrolls the graph
                    _changingGraphDimensions = True
                    _graphDimensions.X = dest._trace(0).X
                    _graphDimensions.Width = dest._trace(dest._trace.GetUpperBound(0)).X - dest._trace(0).X
                    udLeftN.Value = _graphDimensions.Left
                    udWidthN.Value = _graphDimensions.Width

                    _changingGraphDimensions = False
                ElseIf Not _fixStart And _fixWidth Then
                    ' Fixed width only: the right edge follows the newest point and the left edge
                    ' is that minus the width from udWidthN; with width 10 and newest X 37.5 the
                    ' window is 27.5 to 37.5.
                    _changingGraphDimensions = True
                    _graphFixedWidth = udWidthN.Value
                    _graphDimensions.X = dest._trace(dest._trace.GetUpperBound(0)).X - _graphFixedWidth
                    _graphDimensions.Width = _graphFixedWidth
                    udLeftN.Value = _graphDimensions.Left
                    _changingGraphDimensions = False

                ElseIf _fixStart And Not _fixWidth Then
                    'We don't scroll
                    _changingGraphDimensions = True
                    ' Fixed start only: the left edge comes from udLeftN and the width equals this
                    ' trace's own X span, measured from its first point rather than from the fixed
                    ' start.
                    _graphFixedStart = udLeftN.Value
                    _graphDimensions.X = _graphFixedStart
                    _graphDimensions.Width = dest._trace(dest._trace.GetUpperBound(0)).X - dest._trace(0).X
                    udWidthN.Value = _graphDimensions.Width

                    _changingGraphDimensions = False

                ElseIf _fixStart And _fixWidth Then
                    'We don't scroll but we show only the fixed portion of the trace
                    _changingGraphDimensions = True
                    ' Both fixed: the window is taken straight from the up-downs, so newer points
                    ' beyond its right edge are not shown.
                    _graphFixedWidth = udWidthN.Value
                    _graphFixedStart = udLeftN.Value
                    _graphDimensions.X = _graphFixedStart
                    _graphDimensions.Width = _graphFixedWidth

                    _changingGraphDimensions = False

                End If
            End If
            ' Marks that at least one point has been stored.
            _traceAvailable = True

        End SyncLock
    End Sub
#End Region

#Region " IMeasurementGraph Interface Properties "

    ''' <summary>
    ''' The control itself is the Control handed to hosts.
    ''' </summary>
    Public ReadOnly Property Ctl() As Control Implements IMeasurementGraph.Ctl
        Get
            Return Me
        End Get
    End Property

    Public Property MaximizeViewOfMeasData() As Boolean Implements IMeasurementGraph.MaximizeViewOfMeasData
        Get
            Return _maximizeMeasurementData
        End Get
        Set(ByVal value As Boolean)
            _maximizeMeasurementData = Value
        End Set
    End Property

    Public Property MDIParent() As Form Implements IMeasurementGraph.MDIParent
        Get
            Return _originalMDIParent
        End Get
        Set(ByVal Value As Form)
            _originalMDIParent = Value
        End Set
    End Property

    Public Property MeasurementUnits() As PMA12_UserInterface.PowerUnits Implements IMeasurementGraph.MeasurementUnits
        Get
            Return _measurementUnits
        End Get
        Set(ByVal value As PMA12_UserInterface.PowerUnits)
            _measurementUnits = value
        End Set
    End Property

    Public Property MeasurementValue() As Double Implements IMeasurementGraph.MeasurementValue

    Public Property Title() As String Implements IMeasurementGraph.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

#End Region

#Region " IMeasurementControl Interface Properties "
    Public Property OptPreferredSize() As System.Drawing.Size Implements IMeasurementControl.OptPreferredSize
        Get
            Return _optPreferredSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            ' Assignments made while the control is in design mode are dropped and the field keeps
            ' its previous value.
            If Not Me.DesignMode Then _optPreferredSize = value
        End Set
    End Property
    ''' <summary>
    ''' The button and menu capabilities reported to the host are constants: of these four, only the
    ''' float button is reported as used.
    ''' </summary>
    Friend ReadOnly Property UsesPresetButton() As Boolean Implements IMeasurementControl.UsesPresetButton
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property UsesFloatButton() As Boolean Implements IMeasurementControl.UsesFloatButton
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property UsesSelectButton() As Boolean Implements IMeasurementControl.UsesSelectButton
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property UsesUpdateRateMenus() As Boolean Implements IMeasurementControl.UsesUpdateRateMenus
        Get
            Return False
        End Get
    End Property

#End Region

#Region " Mouse position "
    ''' <summary>
    ''' _mouseOverGraph, kept by these two handlers, gates the label update in
    ''' TranslateMousePosition.
    ''' </summary>
    Private Sub pbGraph_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles pbGraph.MouseEnter
        _mouseOverGraph = True
    End Sub

    Private Sub pbGraph_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles pbGraph.MouseLeave
        _mouseOverGraph = False
    End Sub

    ''' <summary>
    ''' Maps a pixel in pbGraph to graph coordinates by linear interpolation over the client size; Y
    ''' is flipped so pixel row 0 is the graph's Top. With a 200-pixel-wide box, Left 10 and Width
    ''' 40, pixel X 50 gives 10 + 50 / 200 * 40 = 20.
    ''' </summary>
    Private Function TranslateMousePos(ByVal pt As Point) As PointF
        Dim ptOut As PointF

        ptOut.X = _graphDimensions.Left + pt.X / pbGraph.ClientRectangle.Width * _graphDimensions.Width
        ptOut.Y = _graphDimensions.Top - pt.Y / pbGraph.ClientRectangle.Height * _graphDimensions.Height

        Return ptOut
    End Function

    ''' <summary>
    ''' Updates lblMousePos from _lastMousePosition only while the pointer is over the graph and the
    ''' box has not captured the mouse; otherwise the label is cleared.
    ''' </summary>
    Private Sub TranslateMousePosition()
        If _mouseOverGraph And Not pbGraph.Capture Then
            Dim gr As Graphics = pbGraph.CreateGraphics
            Dim pts() As PointF = {(New PointF(_lastMousePosition.X, _lastMousePosition.Y))}
            'Get the scale transformation from graph coords to client (pixel) coords.
            gr.ScaleTransform((pbGraph.ClientRectangle.Width - 1) / _graphDimensions.Width, -(pbGraph.ClientRectangle.Height - 1) / _graphDimensions.Height)
            ' Prepending the translation means a graph point is first shifted by Left and Top and
            ' then scaled, giving the graph-to-pixel matrix; scaling by client size minus one maps
            ' the full graph range onto the last pixel index, unlike TranslateMousePos, which
            ' divides by the full size.
            gr.TranslateTransform(-_graphDimensions.Left, -_graphDimensions.Top, Drawing2D.MatrixOrder.Prepend)
            ' World is the destination and Device the source, so the inverse of that matrix
            ' converts the pixel position into graph coordinates in place.
            gr.TransformPoints(Drawing2D.CoordinateSpace.World, Drawing2D.CoordinateSpace.Device, pts)
            ' The Graphics from CreateGraphics is only used for its transform and is disposed
            ' right away.
            gr.Dispose()

            lblMousePos.Text = "Mouse: X = " & pts(0).X.ToString("F2") & "  Y = " & pts(0).Y.ToString("F2")

        Else
            lblMousePos.Text = Nothing
        End If
    End Sub
#End Region

End Class
