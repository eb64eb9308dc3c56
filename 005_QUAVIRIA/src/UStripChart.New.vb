''' <summary>
''' What the strip chart's files use but no file creates or joins: the constructor making the
''' objects the other parts read (locks, the graph window's numerics, the span table, the update
''' timer, the property-grid interface, the file type marks), and the handlers of _tmr.Tick,
''' pbGraph.MouseMove and pbGraph.Resize.
''' </summary>
Partial Public Class UStripChart

    ''' <summary>
    ''' Source of the readings the "Sim Data" check box (chkGenerateData) generates.
    ''' </summary>
    Private _generatedSource As FakeIMeasurementSource

    Public Sub New()
        objSLClear = New Object
        slPaintObject = New Object
        ' Seconds of the span menu items (their Tags), in menu order: 1 s to 10 h.
        _standardSpans = New Integer() {1, 3, 10, 30, 60, 180, 600, 1800, 3600, 10800, 36000}
        ' The graph window: left time and span in seconds, top level and level span in dB. The
        ' designer's reference level (20 dBm), 10 dB/div and 10 s span are the start.
        udLeftN = New CNumeric(0, -Single.MaxValue, Single.MaxValue)
        udTopN = New CNumeric(20, -200, 200)
        udWidthN = New CNumeric(10, MIN_SPAN, MAX_SPAN)
        udHeightN = New CNumeric(100, 1, 100)
        ' The width is fixed to the chosen span: auto-scrolling keeps the newest reading at the
        ' right edge (NewData), pausing fixes the start as well (EnterZoomAndPanMode).
        chkFixWidthN = New CBooleanCtl(True)
        _fixWidth = True
        chkFixStartN = New CBooleanCtl(False)
        _graphDimensions = New RectangleF(udLeftN.Value, udTopN.Value, udWidthN.Value, udHeightN.Value)
        ' First line of a strip chart file, as frmUOPData writes it for the chart to open.
        FILE_TYPE_NAME_1 = "PMA-12 Strip Chart"
        FILE_TYPE_VERSION_1 = "1.0"
        ' What the Defaults menu item goes back to: the settings' own defaults.
        DEFAULT_GRAPH_BACKGROUND_COLOR = Color.White
        DEFAULT_GRAPH_GRID_COLOR = Color.Gray
        DEFAULT_GRAPH_MARKER_COLOR = Color.Black
        DEFAULT_TRACE_COLOR = Color.Green
        DEFAULT_SHOW_TRACE = True
        DEFAULT_SHOW_GRID = True
        DEFAULT_SHOW_MARKERS = True
        DEFAULT_MARKER_STYLE = MARKER_STYLE.X_MKR
        DEFAULT_DRAW_GRID_LAST = False
        _smoothing = My.Settings.STRIP_CHART_TRACE_SMOOTHING

        InitializeComponent()

        ControlInterface = New StripChartControl(Me)
        ' Repaints the graph (pbGraph_Paint) from the readings NewData stored; started on the first
        ' paint.
        _GUIUpdateTimer = New System.Timers.Timer(100)
        FastToolStripMenuItem.Checked = (_smoothing = Drawing2D.SmoothingMode.HighSpeed)
        HighQualityToolStripMenuItem.Checked = (_smoothing = Drawing2D.SmoothingMode.HighQuality)
        AntiAliasToolStripMenuItem.Checked = Not (FastToolStripMenuItem.Checked Or HighQualityToolStripMenuItem.Checked)
        ' The menus show the appearance My.Settings keeps (Form1_Load loads the same values).
        _showGrid = My.Settings.STRIP_CHART_SHOW_GRID
        GridVisibleToolStripMenuItem.Checked = _showGrid
        _drawGridLast = My.Settings.STRIP_CHART_GRID_ON_TOP
        GridOnTopToolStripMenuItem.Checked = _drawGridLast
        Dim styles() As Integer = {My.Settings.STRIP_CHART_MARKER1_TYPE, My.Settings.STRIP_CHART_MARKER2_TYPE, _
                                   My.Settings.STRIP_CHART_MARKER3_TYPE, My.Settings.STRIP_CHART_MARKER4_TYPE}
        Dim xMenus() As ToolStripMenuItem = {mnuMarkersStyleX1, mnuMarkersStyleX2, mnuMarkersStyleX3, mnuMarkersStyleX4}
        Dim openMenus() As ToolStripMenuItem = {mnuMarkersStyleOpen1, mnuMarkersStyleOpen2, mnuMarkersStyleOpen3, mnuMarkersStyleOpen4}
        Dim filledMenus() As ToolStripMenuItem = {mnuMarkersStyleFilled1, mnuMarkersStyleFilled2, mnuMarkersStyleFilled3, mnuMarkersStyleFilled4}
        For i As Integer = 0 To 3
            xMenus(i).Checked = (styles(i) = MARKER_STYLE.X_MKR)
            openMenus(i).Checked = (styles(i) = MARKER_STYLE.OPEN_RECT)
            filledMenus(i).Checked = (styles(i) = MARKER_STYLE.FILLED_RECT)
        Next
        _traceVisible1 = mnuShowTrace1.Checked
        _traceVisible2 = mnuShowTrace2.Checked
        _traceVisible3 = mnuShowTrace3.Checked
        _traceVisible4 = mnuShowTrace4.Checked
        _markerVisible1 = mnuShowMarkers1.Checked
        _markerVisible2 = mnuShowMarkers2.Checked
        _markerVisible3 = mnuShowMarkers3.Checked
        _markerVisible4 = mnuShowMarkers4.Checked
    End Sub

    ''' <summary>
    ''' The timer chkGenerateData makes (50 ms): each tick feeds the chart a generated reading, a
    ''' slow sine with a little noise around the middle of the shown level range.
    ''' </summary>
    Private Sub _tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _tmr.Tick
        If IsNothing(_generatedSource) Then
            _generatedSource = New FakeIMeasurementSource
            _generatedSource._sn = "SIMDATA"
        End If
        Dim t As Double = _sw.Elapsed.TotalSeconds
        Dim mid As Double = udTopN.Value - udHeightN.Value / 2
        NewData(_generatedSource, mid + udHeightN.Value / 4 * Math.Sin(t) + (Rnd() - 0.5) * udHeightN.Value / 50)
    End Sub

    ''' <summary>
    ''' Keeps the mouse position for the paint (TranslateMousePosition), shows the time and level
    ''' under it in lblCursorValue and, while the left button drags (pbGraph_MouseDown took the
    ''' capture at _mouseScrollRefX), scrolls the graph by the time dragged; dragging pauses the
    ''' auto-scrolling.
    ''' </summary>
    Private Sub pbGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbGraph.MouseMove
        _lastMousePosition = New PointF(e.X, e.Y)
        If pbGraph.ClientRectangle.Width <= 0 OrElse pbGraph.ClientRectangle.Height <= 0 Then Exit Sub
        Dim pt As PointF = TranslateMousePos(e.Location)
        lblCursorValue.Text = pt.X.ToString("F2") & " s, " & pt.Y.ToString("F2") & " dBm"
        lblCursorValue.Visible = True
        If pbGraph.Capture And e.Button = Windows.Forms.MouseButtons.Left Then
            If Not _panAndZoomMode Then EnterZoomAndPanMode()
            udLeftN.Value = udLeftN.Value - CSng((e.X - _mouseScrollRefX) / pbGraph.ClientRectangle.Width * udWidthN.Value)
            _mouseScrollRefX = e.X
            pbGraph.Invalidate()
        End If
    End Sub

    Private Sub pbGraph_MouseLeave_Cursor(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.MouseLeave
        lblCursorValue.Visible = False
    End Sub

    ''' <summary>
    ''' The update timer made in New stops with the control.
    ''' </summary>
    Private Sub UStripChart_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        _GUIUpdateTimer.Enabled = False
        _GUIUpdateTimer.Dispose()
    End Sub

    ''' <summary>
    ''' The scale depends on the client size, so the graph repaints.
    ''' </summary>
    Private Sub pbGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.Resize
        pbGraph.Refresh()
    End Sub

End Class
