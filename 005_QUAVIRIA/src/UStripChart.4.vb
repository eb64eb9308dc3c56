' Runs the strip chart control's setup, its appearance menus, zooming and panning of the visible
' time window, the axis labels painted around the graph, and copying of trace data to the
' clipboard. The visible window lives in the four numeric controls: their ValueChanged events go
' to GraphDefinitionChanged, which rebuilds _graphDimensions and invalidates pbGraph, so the zoom
' methods only write those numerics. Appearance handlers update fields, call SaveSettings and
' refresh the parent frmStripChart's property grid. Copying starts BackgroundWorker1, and
' SetClipboardText marshals the finished text back to the UI thread.
Imports QUAVIRIA.XYGraphLib
Imports QUAVIRIA.XYGraphLib.GLOBAL_VALUES
Imports System.Text
Imports System.Threading

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

#Region " Form Events "

    ''' <summary>
    ''' Handlers are attached before udWidthN is given its starting value, so that first write
    ''' already runs GraphDefinitionChanged and _graphDimensions is built from the four numerics
    ''' before the first paint.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' set up event delegates for numerics

        AddHandler udLeftN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udTopN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udWidthN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udHeightN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler chkFixWidthN.ValueChanged, AddressOf chkFixWidth_CheckedChanged
        AddHandler chkFixStartN.ValueChanged, AddressOf chkFixStart_CheckedChanged

        ' Double buffering applies to this UserControl's own surface, where UStripChart_Paint
        ' draws the axis labels around pbGraph.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        ' set to most calculated value by default

        cboScrolling.SelectedIndex = 0
        ' Index 4 takes the fifth entry of _standardSpans as the initial time span in seconds.
        udWidthN.Value = CDec(_standardSpans(4))

        ' grab user settings

        _gridColor = My.Settings.STRIP_CHART_GRID_COLOR
        _markerColor = My.Settings.STRIP_CHART_MARKER_COLOR
        ' The stored setting is converted to the MARKER_STYLE enum so it can be compared with the
        ' style constants used elsewhere.
        _markerStyle = CType(My.Settings.STRIP_CHART_MARKER_TYPE, MARKER_STYLE)
        _traceColor = My.Settings.STRIP_CHART_TRACE_COLOR
        _showGrid = My.Settings.STRIP_CHART_SHOW_GRID
        _showMarkers = My.Settings.STRIP_CHART_SHOW_MARKERS
        _drawGridLast = My.Settings.STRIP_CHART_GRID_ON_TOP
        pbGraph.BackColor = My.Settings.STRIP_CHART_BACKGROUND

        ' initialize timers

        _GUIUpdateTimer.AutoReset = True
        ' AutoReset True makes the timer fire again after each interval instead of once, and
        ' setting Enabled starts it.
        _GUIUpdateTimer.Enabled = True

        ' Load the per-slot marker and trace settings for trace slots 1 to 4, from the same keys
        ' SaveSettings writes.
        With My.Settings
            ' marker colors
            _markerColor1 = .STRIP_CHART_MARKER1_COLOR
            _markerColor2 = .STRIP_CHART_MARKER2_COLOR
            _markerColor3 = .STRIP_CHART_MARKER3_COLOR
            _markerColor4 = .STRIP_CHART_MARKER4_COLOR

            ' marker style
            _markerStyle1 = .STRIP_CHART_MARKER1_TYPE
            _markerStyle2 = .STRIP_CHART_MARKER2_TYPE
            _markerStyle3 = .STRIP_CHART_MARKER3_TYPE
            _markerStyle4 = .STRIP_CHART_MARKER4_TYPE

            ' trace color
            _traceColor1 = .STRIP_CHART_TRACE1_COLOR
            _traceColor2 = .STRIP_CHART_TRACE2_COLOR
            _traceColor3 = .STRIP_CHART_TRACE3_COLOR
            _traceColor4 = .STRIP_CHART_TRACE4_COLOR

            ' trace style
            _traceLineStyle1 = .STRIP_CHART_TRACE1_STYLE
            _traceLineStyle2 = .STRIP_CHART_TRACE1_STYLE
            _traceLineStyle3 = .STRIP_CHART_TRACE1_STYLE
            _traceLineStyle4 = .STRIP_CHART_TRACE1_STYLE
        End With

        ' ResizeRedraw repaints the whole control on resize, which moves the axis labels along
        ' with pbGraph's new bounds.
        Me.ResizeRedraw = True
        ' UStripChart_Paint builds its label brush from ForeColor, so this sets the axis text
        ' color.
        Me.ForeColor = System.Drawing.Color.LightSalmon

    End Sub

    ''' <summary>
    ''' Stops data collection and clears all trace data. Unchecking generation comes first, then the
    ''' timer and stopwatch are released. Setting _traces to Nothing and _traceAvailable to False
    ''' leaves later code, such as CopyofData or the defaults handler, to treat the chart as empty.
    ''' </summary>
    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs)

        chkGenerateData.Checked = False

        ' stop current collection

        If Not IsNothing(_tmr) Then
            _tmr.Enabled = False
            _tmr = Nothing
        End If

        If Not IsNothing(_sw) Then
            _sw.Stop()
            _sw = Nothing
        End If

        ' Assigning Nothing resets _startTime to its type's default value.
        _startTime = Nothing
        _traces = Nothing
        _traceAvailable = False

        ' reset display

        pbGraph.Refresh()


    End Sub

    ''' <summary>
    ''' _enteringExitingPanAndZoomMode is True only while these steps run. Any handler run
    ''' synchronously by checking chkFixStartN sees the flag set, and _panAndZoomMode is still False
    ''' at that moment.
    ''' </summary>
    Private Sub EnterZoomAndPanMode()

        _enteringExitingPanAndZoomMode = True

        _toastDuration = 1000

        chkFixStartN.Checked = True
        _panAndZoomMode = True

        _enteringExitingPanAndZoomMode = False

    End Sub

    ''' <summary>
    ''' The IStripChart entry point for pausing: a paused chart is a chart in zoom-and-pan mode with
    ''' its start fixed.
    ''' </summary>
    Friend Sub Paused() Implements IStripChart.Paused

        EnterZoomAndPanMode()

    End Sub

    Private Sub ExitZoomAndPanMode()

    End Sub

#End Region

#Region " GUI Events "

    Private Sub ComboBox1_SelectedValueChanged(sender As Object, e As System.EventArgs)

    End Sub

    Private Sub btnPauseOrAutoScroll_Click(sender As System.Object, e As System.EventArgs)

    End Sub

#End Region

#Region " Menu Events "


    ''' <summary>
    ''' Changes apply only when the dialog returns OK. The control must be placed directly on a
    ''' frmStripChart, because the CType cast on Parent throws if it is a different type, and the
    ''' call fails if Parent is Nothing.
    ''' </summary>
    Private Sub BackgroundColorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BackgroundColorToolStripMenuItem.Click

        If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then

            pbGraph.BackColor = dlgColor.Color
            Me.SaveSettings()

            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' The new grid color is stored in _gridColor and persisted. The property grid is refreshed so
    ''' it shows the value.
    ''' </summary>
    Private Sub GridColorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GridColorToolStripMenuItem.Click

        If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then

            _gridColor = dlgColor.Color
            Me.SaveSettings()

            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' The item's Checked state after the click is the source of truth for _showGrid.
    ''' </summary>
    Private Sub GridVisibleToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GridVisibleToolStripMenuItem.Click


        _showGrid = GridVisibleToolStripMenuItem.Checked

        SaveSettings()

        ' refresh property grid

        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()

    End Sub

    ''' <summary>
    ''' Copies the current appearance fields into the in-memory My.Settings values, under the keys
    ''' Form1_Load reads. No Save call is made here. Every appearance handler calls this, so any new
    ''' persisted field must be added both here and in Form1_Load.
    ''' </summary>
    Friend Sub SaveSettings()

        With My.Settings

            .STRIP_CHART_BACKGROUND = pbGraph.BackColor
            .STRIP_CHART_GRID_COLOR = _gridColor
            .STRIP_CHART_GRID_ON_TOP = _drawGridLast
            .STRIP_CHART_MARKER_COLOR = _markerColor
            .STRIP_CHART_MARKER_TYPE = _markerStyle
            .STRIP_CHART_SHOW_GRID = _showGrid
            .STRIP_CHART_SHOW_MARKERS = _showMarkers
            .STRIP_CHART_TRACE_COLOR = _traceColor
            .STRIP_CHART_TRACE_SMOOTHING = _smoothing

            ' marker colors
            .STRIP_CHART_MARKER1_COLOR = _markerColor1
            .STRIP_CHART_MARKER2_COLOR = _markerColor2
            .STRIP_CHART_MARKER3_COLOR = _markerColor3
            .STRIP_CHART_MARKER4_COLOR = _markerColor4

            ' marker style
            .STRIP_CHART_MARKER1_TYPE = _markerStyle1
            .STRIP_CHART_MARKER2_TYPE = _markerStyle2
            .STRIP_CHART_MARKER3_TYPE = _markerStyle3
            .STRIP_CHART_MARKER4_TYPE = _markerStyle4

            ' trace color
            .STRIP_CHART_TRACE1_COLOR = _traceColor1
            .STRIP_CHART_TRACE2_COLOR = _traceColor2
            .STRIP_CHART_TRACE3_COLOR = _traceColor3
            .STRIP_CHART_TRACE4_COLOR = _traceColor4

            ' trace style
            .STRIP_CHART_TRACE1_STYLE = _traceLineStyle1

        End With

    End Sub

#End Region

#Region " Context Menu Events "

    ''' <summary>
    ''' Resets every appearance field to its default. Trace slots 1 to 4 get fixed colors of blue,
    ''' red, green and yellow, and their menu checks are set. Each slot is also copied into the
    ''' matching live CTrace, so existing traces change at once. Span, level, anti-aliasing and
    ''' scrolling are then reset through their own menu handlers and controls, and the result is
    ''' persisted.
    ''' </summary>
    Private Sub DefaultsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DefaultsToolStripMenuItem.Click

        ' background color
        pbGraph.BackColor = DEFAULT_GRAPH_BACKGROUND_COLOR

        ' grid color
        _gridColor = DEFAULT_GRAPH_GRID_COLOR
        _drawGridLast = DEFAULT_DRAW_GRID_LAST

        ' get first 4
        ' ...trace color
        _traceColor1 = Color.Blue
        _traceVisible1 = DEFAULT_SHOW_TRACE
        mnuShowTrace1.Checked = True

        _markerVisible1 = DEFAULT_SHOW_MARKERS
        _markerColor1 = DEFAULT_GRAPH_MARKER_COLOR
        _markerStyle1 = DEFAULT_MARKER_STYLE
        mnuShowMarkers1.Checked = True

        ' _traces can be Nothing after a reset or can hold fewer than four traces. With two
        ' traces, only _traces(0) and _traces(1) are updated, while the slot 3 and 4 fields are
        ' still set.
        If Not IsNothing(_traces) AndAlso _traces.Count > 0 Then
            _traces(0)._traceColor = _traceColor1
            _traces(0)._traceVisible = DEFAULT_SHOW_TRACE
            _traces(0)._markerColor = _markerColor1
            _traces(0)._markerStyle = _markerStyle1
            _traces(0)._markerVisible = _markerVisible1
        End If

        ' ...trace color
        _traceColor2 = Color.Red
        _traceVisible2 = DEFAULT_SHOW_TRACE
        mnuShowTrace2.Checked = True

        If Not IsNothing(_traces) AndAlso _traces.Count > 1 Then
            _traces(1)._traceColor = _traceColor2
            _traces(1)._traceVisible = DEFAULT_SHOW_TRACE
            _traces(1)._markerColor = DEFAULT_GRAPH_MARKER_COLOR
            _traces(1)._markerStyle = DEFAULT_MARKER_STYLE
            _traces(1)._markerVisible = DEFAULT_SHOW_MARKERS
        End If

        ' ...trace color
        _traceColor3 = Color.Green
        _traceVisible3 = DEFAULT_SHOW_TRACE
        mnuShowTrace3.Checked = True

        If Not IsNothing(_traces) AndAlso _traces.Count > 2 Then
            _traces(2)._traceColor = _traceColor3
            _traces(2)._traceVisible = DEFAULT_SHOW_TRACE
            _traces(2)._markerColor = DEFAULT_GRAPH_MARKER_COLOR
            _traces(2)._markerStyle = DEFAULT_MARKER_STYLE
            _traces(2)._markerVisible = DEFAULT_SHOW_MARKERS
        End If

        ' ...trace color
        _traceColor4 = Color.Yellow
        _traceVisible4 = DEFAULT_SHOW_TRACE
        mnuShowTrace4.Checked = True

        If Not IsNothing(_traces) AndAlso _traces.Count > 3 Then
            _traces(3)._traceColor = _traceColor4
            _traces(3)._traceVisible = DEFAULT_SHOW_TRACE
            _traces(3)._markerColor = DEFAULT_GRAPH_MARKER_COLOR
            _traces(3)._markerStyle = DEFAULT_MARKER_STYLE
            _traces(3)._markerVisible = DEFAULT_SHOW_MARKERS
        End If

        ' remaining markers get default color, style and visibility
        _markerVisible2 = DEFAULT_SHOW_MARKERS
        _markerColor2 = DEFAULT_GRAPH_MARKER_COLOR
        _markerStyle2 = DEFAULT_MARKER_STYLE
        mnuShowMarkers2.Checked = True

        _markerVisible3 = DEFAULT_SHOW_MARKERS
        _markerColor3 = DEFAULT_GRAPH_MARKER_COLOR
        _markerStyle3 = DEFAULT_MARKER_STYLE
        mnuShowMarkers3.Checked = True

        _markerVisible4 = DEFAULT_SHOW_MARKERS
        _markerColor4 = DEFAULT_GRAPH_MARKER_COLOR
        _markerStyle4 = DEFAULT_MARKER_STYLE
        mnuShowMarkers4.Checked = True

        _showTrace = DEFAULT_SHOW_TRACE
        _traceColor = DEFAULT_TRACE_COLOR

        GridVisibleToolStripMenuItem.Checked = DEFAULT_SHOW_GRID
        _showGrid = DEFAULT_SHOW_GRID

        _showMarkers = DEFAULT_SHOW_MARKERS
        _markerStyle = DEFAULT_MARKER_STYLE

        _drawGridLast = DEFAULT_DRAW_GRID_LAST

        ' PerformClick raises the item's Click handlers, so the default goes through the same code
        ' path as a user's choice, including its side effects.
        AntiAliasToolStripMenuItem.PerformClick()

        pbGraph.Refresh()

        ' udRefLevel is the top y-axis label in UStripChart_Paint, and the other levels count down
        ' from it.
        udRefLevel.Value = 20
        mnu10dBdiv.PerformClick()

        _mnu10sec.PerformClick()
        cboScrolling.SelectedIndex = 0

        SaveSettings()

        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()
    End Sub

    ''' <summary>
    ''' Sets the shared _markerColor, which is not tied to any one trace slot.
    ''' </summary>
    Private Sub MarkerColorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

        If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then

            _markerColor = dlgColor.Color
            Me.SaveSettings()

            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()

        End If
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Zooms in around the midpoint of the current window. For example, with a ZOOM_FACTOR of 2,
    ''' left 10 and width 20 give center 20, width 10 and left 15. The width is held between
    ''' MIN_SPAN and MAX_SPAN. The left edge never goes below 0, so near the start the center is not
    ''' kept.
    ''' </summary>
    Private Sub ZoomIn()

        ' center zooming functionality on center of current dispay

        Dim _ct As Single = (udLeftN.Value + 0.5 * udWidthN.Value)
        Dim _left As Single = 0

        ' calculate new span

        Dim _width As Single = udWidthN.Value / ZOOM_FACTOR

        If _width < MIN_SPAN Then
            _width = MIN_SPAN               ' dont dive below 1 second
        ElseIf _width > MAX_SPAN Then
            _width = MAX_SPAN
        End If

        ' calculate new 'left' start time

        If (_ct - (_width * 0.5) < 0) Then
            _left = 0
        Else
            _left = _ct - (_width * 0.5)
        End If

        ' update GUI

        udWidthN.Value = CDec(_width)  ' will trigger updates
        udLeftN.Value = CDec(_left)

    End Sub

    ''' <summary>
    ''' The mirror of ZoomIn, widening the window. For example, with a factor of 2, left 0 and width
    ''' 20 give center 10 and width 40. Since 10 - 20 is below 0, left is clamped to 0 and the
    ''' window becomes 0 to 40.
    ''' </summary>
    Private Sub ZoomOut()

        ' center zooming functionality on center of current dispay

        Dim _ct As Single = (udLeftN.Value + 0.5 * udWidthN.Value)
        Dim _left As Single = 0

        ' calculate new span

        Dim _width As Single = udWidthN.Value * ZOOM_FACTOR

        If _width < MIN_SPAN Then
            _width = MIN_SPAN               ' dont dive below 1 second
        ElseIf _width > MAX_SPAN Then
            _width = MAX_SPAN
        End If

        ' calculate new 'left' start time

        If (_ct - (_width * 0.5) < 0) Then
            _left = 0
        Else
            _left = _ct - (_width * 0.5)
        End If

        ' update GUI

        udWidthN.Value = CDec(_width)  ' will trigger updates
        udLeftN.Value = CDec(_left)

    End Sub

    ''' <summary>
    ''' Re-centers the window after udWidthN has changed. PrevVal still holds the old width, so the
    ''' old center is left + PrevVal/2. For example, left 10, old width 20 and new width 10 give
    ''' center 20 and left 15. The early exit when the width is unchanged stops repeated events from
    ''' shifting the window.
    ''' </summary>
    Private Sub ZoomSpan()

        ' center zooming functionality on center of current dispay

        If _panAndZoomMode = True Then
            Debug.WriteLine("ZoomSpan")
        End If

        If udWidthN.PrevVal = udWidthN.Value Then Exit Sub

        Dim _prev As Single = udWidthN.PrevVal

        Dim _ct As Single = (udLeftN.Value + 0.5 * _prev)
        Dim _left As Single = 0

        ' no need to cap off left time, only the span

        If (_ct - (udWidthN.Value * 0.5) < 0) Then
            _left = 0
        Else
            _left = _ct - (udWidthN.Value * 0.5)
        End If

        ' PrevVal is updated only after it has been used, so the next change measures from this
        ' width.
        udWidthN.PrevVal = udWidthN.Value

        ' Writing left only when it differs avoids a ValueChanged event and repaint when nothing
        ' moved.
        If udLeftN.Value <> _left Then
            udLeftN.Value = _left  ' will trigger updates
        End If

    End Sub

    ''' <summary>
    ''' ValueChanged of udLeftN, udTopN, udWidthN and udHeightN: the graph shows the window they
    ''' define (left time, top level, time span, level span). Skipped while code writes them from
    ''' _graphDimensions (_changingGraphDimensions).
    ''' </summary>
    Private Sub GraphDefinitionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If _changingGraphDimensions Then Exit Sub
        _graphDimensions = New RectangleF(udLeftN.Value, udTopN.Value, udWidthN.Value, udHeightN.Value)
        ' Invalidate queues a repaint instead of painting now, so several numeric changes in a row
        ' produce a single paint.
        pbGraph.Invalidate()
    End Sub

#End Region

#Region " Sub-Menu Events "

    ''' <summary>
    ''' Sets the shared _traceColor and shows the same color in lblMousePos, so the readout matches
    ''' the trace.
    ''' </summary>
    Private Sub Trace1ColorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

        If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then

            _traceColor = dlgColor.Color

            ' show color of current trace in Mouse Position Label
            lblMousePos.ForeColor = dlgColor.Color

            Me.SaveSettings()

            CType(Me.Parent, frmStripChart).pgAppearance.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' _drawGridLast chooses whether the grid is drawn over the traces or under them.
    ''' </summary>
    Private Sub GridOnTopToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GridOnTopToolStripMenuItem.Click
        _drawGridLast = GridOnTopToolStripMenuItem.Checked


        SaveSettings()

        ' refresh property grid

        CType(Me.Parent, frmStripChart).pgAppearance.Refresh()

    End Sub

#End Region

#Region "PictureBox1 Mouse Events"


    ' capture mouse movement on this object

    Private Sub pbGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbGraph.MouseDown


        ' Only a left-button press starts a drag, and Ctrl with a left press is ignored here.
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If

        If My.Computer.Keyboard.CtrlKeyDown = True Then

            Exit Sub

        Else

            ' DRAG TO PAN
            pbGraph.Capture = True
            _mouseScrollRefX = e.X

        End If


    End Sub


    ''' <summary>
    ''' In zoom-and-pan mode the handler returns before releasing capture, so capture stays as it
    ''' is. Otherwise the drag ends here.
    ''' </summary>
    Private Sub pbGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbGraph.MouseUp

        If _panAndZoomMode = True Then

            Exit Sub

        End If

        pbGraph.Capture = False

    End Sub

    ''' <summary>
    ''' Steps the span through the cmnuSpan menu. _rt is the time under the pointer: left + (x /
    ''' width) × span. For example, x 250 on a 500-pixel graph with left 10 and span 20 gives 20. In
    ''' pan mode, the window is then re-centered on _rt and the cursor is moved to the middle of
    ''' pbGraph.
    ''' </summary>
    Private Sub pbGraph_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbGraph.MouseWheel

        Dim _renderTime As Decimal = udLeftN.Value
        Dim _span As Decimal = udWidthN.Value

        Dim _rt As Single
        Dim _x As Single = e.X / pbGraph.ClientRectangle.Width
        _rt = _renderTime + _x * _span

        ' Delta below -1 selects the menu item listed after the checked one, skipping separators.
        ' If the checked item is last, or no item is checked, nothing changes. In this branch the
        ' re-centering and Refresh still run.
        If e.Delta < -1 Then

            Dim _smallestVisibleSpan As ToolStripMenuItem = Nothing
            Dim _secondSmallestVisibleSpan As ToolStripMenuItem = Nothing

            For Each _tmi As Object In Me.cmnuSpan.Items
                If IsNothing(_smallestVisibleSpan) Then
                    If TypeOf (_tmi) Is ToolStripMenuItem Then
                        If CType(_tmi, ToolStripMenuItem).Checked = True Then
                            _smallestVisibleSpan = _tmi
                        End If
                    End If
                Else
                    If TypeOf (_tmi) Is ToolStripMenuItem Then
                        _secondSmallestVisibleSpan = _tmi
                        Exit For
                    End If
                End If
            Next

            If Not IsNothing(_secondSmallestVisibleSpan) Then
                _secondSmallestVisibleSpan.PerformClick()

                ' raise zoom changed event
                RaiseEvent ZoomChange(_secondSmallestVisibleSpan.Tag)
            End If

            ' if panning, center zoom of center of window
            If _panAndZoomMode Then
                udLeftN.Value = _rt - 0.5 * udWidthN.Value
                pbGraph.Cursor = New Cursor(Cursor.Current.Handle)
                Cursor.Position = pbGraph.PointToScreen(New System.Drawing.Point((pbGraph.ClientRectangle.Width / 2), pbGraph.ClientRectangle.Height / 2))
            End If

            ' force redraw after change
            Refresh()

        ElseIf e.Delta > 1 Then

            Dim _smallestVisibleSpan As ToolStripMenuItem = Nothing
            Dim _secondSmallestVisibleSpan As ToolStripMenuItem = Nothing

            ' Keeps the last menu item seen before the checked one. If the first item is checked
            ' there is none. If no item is checked, the loop ends with the last item in the menu.
            For Each _tmi As Object In Me.cmnuSpan.Items
                If TypeOf (_tmi) Is ToolStripMenuItem Then
                    If CType(_tmi, ToolStripMenuItem).Checked = True Then
                        _smallestVisibleSpan = _tmi
                        Exit For
                    End If

                    _secondSmallestVisibleSpan = _tmi
                End If
            Next

            If Not IsNothing(_secondSmallestVisibleSpan) Then
                _secondSmallestVisibleSpan.PerformClick()

                ' raise zoom changed event
                RaiseEvent ZoomChange(_secondSmallestVisibleSpan.Tag)

                ' if panning, center zoom of center of window
                If _panAndZoomMode Then
                    udLeftN.Value = _rt - 0.5 * udWidthN.Value
                    pbGraph.Cursor = New Cursor(Cursor.Current.Handle)
                    Cursor.Position = pbGraph.PointToScreen(New System.Drawing.Point(pbGraph.ClientRectangle.Width / 2, pbGraph.ClientRectangle.Height / 2))
                End If

                ' force redraw after change
                Refresh()
            End If


        End If


    End Sub


#End Region

#Region " cboSpan Event Handlers "

    Private Sub cboSpan_DropDown(sender As Object, e As EventArgs)

    End Sub

#End Region


    ''' <summary>
    ''' Draws the axis labels on the control's surface around pbGraph. There are 11 y labels to its
    ''' right, from udRefLevel down in steps of udHeightN/10. For example, reference 20 and height
    ''' 100 give 20, 10, down to -80. There are 11 x labels below it, running from minus the span up
    ''' to 0.
    ''' </summary>
    Private Sub UStripChart_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' label both axis using e.Graphicsobject

        ' label y-axis

        ' draw text to right of y-axis

        Dim _l As Integer = pbGraph.Left + pbGraph.Width
        Dim _t As Integer = pbGraph.Top

        ' draw text below x-axis

        Dim _l2 As Integer = pbGraph.Left
        Dim _t2 As Integer = pbGraph.Top + pbGraph.Height

        Dim _y As Single = (pbGraph.Height / 10)

        Dim _dx As Single = (pbGraph.Width / 10)

        ' draw y-axis levels

        Dim _sz As Drawing.SizeF
        Dim _loc As Single
        Dim _loc2 As Single
        Dim _units As Single
        Dim _unitstring As String
        Dim _labelString As String

        ' y-axis

        Dim _oBrush As New System.Drawing.SolidBrush(Me.ForeColor)

        Application.DoEvents()

        _labelString = udRefLevel.Value.ToString("##0.0##")

        'Label top of y-axis with reference level: udRefLevel.Value

        e.Graphics.DrawString(_labelString, Me.Font, _oBrush, New Point(_l, _t))

        ' The height of "000.000" is used as a fixed label height. Starting one tenth down minus
        ' half that height centers each label on its grid line. The bottom label is raised by the
        ' full height so it ends at pbGraph's bottom edge.
        _sz = e.Graphics.MeasureString("000.000", Me.Font)

        ' calculate and label intermediate y-values

        _loc = _t + _y - (_sz.Height / 2)

        For _i As Integer = 1 To 9

            _loc2 = udRefLevel.Value - _i * (udHeightN.Value / 10)

            _labelString = _loc2.ToString("##0.0##")

            e.Graphics.DrawString(_labelString, Me.Font, _oBrush, New Point(_l, _loc))

            _loc += _y

        Next
        ' calculate and label bottom of y-axis

        _loc2 = udRefLevel.Value - udHeightN.Value
        _labelString = _loc2.ToString("##0.0##")

        e.Graphics.DrawString(_labelString, Me.Font, _oBrush, New Point(_l, pbGraph.Top + pbGraph.Height - _sz.Height))

        ' x-axis: TIME

        ' calculate x-axis units

        Dim _scaleFactor As Single

        ' Spans of 600 seconds or more are labeled in minutes. For example, a 1200 s span gives
        ' -20m, -18m and so on up to 0m.
        If udWidthN.Value >= 600 Then
            _scaleFactor = 60
            _unitstring = "m"
        Else
            _scaleFactor = 1
            _unitstring = "s"
        End If

        ' label left-hand side of x-axis with start time

        _units = (udWidthN.Value / _scaleFactor)
        ' Multiplying the formatted string by -1 converts it back to a number, which drops the
        ' trailing zeros. For example, a span of 20 gives "20.0", which becomes -20 and then
        ' "-20s".
        _labelString = ((-1 * _units.ToString("##0.0##"))) & _unitstring
        e.Graphics.DrawString(_labelString, Me.Font, _oBrush, New Point(_l2, _t2))

        ' label intermediate x-values
        Dim _tx As Single
        Dim _loc3 As Single
        _tx = _l2 + _dx

        For _i As Integer = 1 To 9

            ' Label i sits at -span + i × span/10. For example, with a span of 20, i = 1 gives -18
            ' and the label "-18.0s".
            _loc3 = -udWidthN.Value + _i * (udWidthN.Value / 10)

            _units = _loc3 / _scaleFactor
            _labelString = _units.ToString("##0.0##") & _unitstring
            _sz = e.Graphics.MeasureString(_labelString, Me.Font)

            ' move left half the length of the label
            e.Graphics.DrawString(_labelString, Me.Font, _oBrush, New Point(_tx - _sz.Width / 2, _t2))
            _tx += _dx

        Next
        ' label right-hand side of x-axis

        _labelString = ((-udWidthN.Value + 10 * (udWidthN.Value / 10)) / _scaleFactor).ToString & _unitstring
        _sz = e.Graphics.MeasureString(_labelString, Me.Font)

        e.Graphics.DrawString(_labelString, Me.Font, _oBrush, New Point(pbGraph.Left + pbGraph.Width - _sz.Width, _t2))

        ' clean up
        _oBrush.Dispose()

    End Sub

    ''' <summary>
    ''' ResumeLayout with no argument carries out any pending layout, so this pair forces a layout
    ''' pass.
    ''' </summary>
    Private Sub UStripChart_Resize(sender As Object, e As EventArgs)

        Me.SuspendLayout()
        Me.ResumeLayout()


    End Sub

#Region " Clipboard Methods "

    ''' <summary>
    ''' RunWorkerAsync throws if the worker is already running, hence the IsBusy check. The button
    ''' reads "Working..." until SetClipboardText sets it back to "Copy".
    ''' </summary>
    Private Sub btnCopy_Click(sender As System.Object, e As System.EventArgs) Handles btnCopy.Click
        If BackgroundWorker1.IsBusy Then Exit Sub
        BackgroundWorker1.RunWorkerAsync()

        btnCopy.Text = "Working..."

    End Sub

    ''' <summary>
    ''' The clipboard must be used from the UI thread. A call from another thread posts itself back
    ''' through BeginInvoke with the SetText delegate and returns at once. Errors are reported by
    ''' whichever call touches the clipboard, and the button text is restored only when the copy
    ''' succeeds.
    ''' </summary>
    Private Sub SetClipboardText(txt As String)

        Try
            If Me.InvokeRequired Then
                Dim STD As New SetText(AddressOf SetClipboardText)
                Me.BeginInvoke(STD, New Object() {txt})
            Else

                Clipboard.Clear()
                Clipboard.SetText(txt)
                btnCopy.Text = "Copy"

            End If
        Catch ex As Exception
            MessageBox.Show("Error during copy. Please try again.", "Copy to Clipboard Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the clipboard text. It writes a header line and the culture name, because X and Y are
    ''' formatted with the current culture. Each trace that has points gets an SN line, the
    ''' start-time text and one "index TAB X TAB Y" line per point. Two blank lines follow every
    ''' trace, including empty ones. It returns Nothing when _traces is Nothing or when any point
    ''' fails to format.
    ''' </summary>
    Private Function CopyofData() As String

        Dim _sb As New StringBuilder
        Dim _hadError As Boolean = False

        If Not IsNothing(_traces) Then

            ' loop through each trace

            _sb.AppendLine("PMA-12 Strip Chart 1.1")
            _sb.AppendLine("LANG 1.1:" & System.Threading.Thread.CurrentThread.CurrentCulture.Name)
            'make sure to include the serial number
            For Each _t As CTrace In _traces

                If _t._trace.Length > 0 Then

                    'report the serial number of the instrument/source
                    If TypeName(_t._source) = "Object" Then
                        _sb.AppendLine("SN: " & _t._SN)
                    Else
                        _sb.AppendLine("SN: " & _t._source.SN)
                    End If

                    ' Every trace block repeats the same start time taken from lblStartTime.
                    _sb.Append(lblStartTime.Text & vbCrLf)

                    ' loop through and dump data

                    Dim _startindex As Integer = 0

                    For _i As Integer = _startindex To _t._trace.GetUpperBound(0)

                        Try
                            ' Y is fixed to three decimals, so 12.3456 is written as "12.346". X
                            ' uses its default ToString.
                            _sb.Append(_i.ToString & vbTab & _t._trace(_i).X.ToString & vbTab & _t._trace(_i).Y.ToString("F3") & vbCrLf)
                        Catch Ex As Exception
                            MessageBox.Show("Error during copy", "Strip Chart")
                            _hadError = True
                            Return Nothing
                        End Try
                    Next

                End If

                _sb.AppendLine()
                _sb.AppendLine()

            Next

            ' complete

            Return _sb.ToString
        Else

            Return Nothing
        End If

    End Function

#End Region

End Class
