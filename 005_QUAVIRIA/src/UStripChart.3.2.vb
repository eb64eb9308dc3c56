' Draws one or more data traces as a strip chart inside the pbGraph picture box, and handles the
' chart's buttons, check boxes and menu items. The paint handler maps data units to pixels with a
' scale and translate transform, then draws the grid either under or over the traces. Traces are
' clipped to the visible X range, and very dense traces are drawn as min/max bars, one per pixel
' column. Colours, styles and grid options come from application settings, loaded both in the load
' handler and on the first paint. The UI handlers start, stop or reset a generated-data timer and
' stopwatch, and menu changes are saved and pushed to a property grid on the MDI parent.
Imports System.Drawing.Drawing2D

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl


#Region " PAINT HANDLER "

    ''' <summary>
    ''' Everything runs inside one Try with an empty Catch, so an exception anywhere abandons the
    ''' rest of this frame without any report. Drawing happens under slPaintObject, so it never
    ''' overlaps other code that locks the same object.
    ''' </summary>
    Private Sub pbGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbGraph.Paint

        Try   ' STOP CRAZY EXCEPTIONS FROM PAINTING


            Dim g As Graphics
            Dim pen As Pen

            g = e.Graphics

            pen = New Pen(_gridColor, -1)

            ' Static locals in an instance method belong to this control instance and keep their
            ' values between paints. The init block therefore runs once per control, and the time
            ' marker position carries over from frame to frame.
            Static m_bPaintInit As Boolean = False
            Static _xCurrentTime As Single = 0


            SyncLock (slPaintObject)


                If m_bPaintInit = False Then
                    'Initial setup stuff 
                    m_bPaintInit = True
                    Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

                    cboScrolling.SelectedIndex = 0 'initially dont scroll, adjust the scale
                    udWidthN.Value = CDec(_standardSpans(2))
                    _gridColor = My.Settings.STRIP_CHART_GRID_COLOR
                    _markerColor = My.Settings.STRIP_CHART_MARKER_COLOR
                    _markerStyle = CType(My.Settings.STRIP_CHART_MARKER_TYPE, MARKER_STYLE)
                    _traceColor = My.Settings.STRIP_CHART_TRACE_COLOR
                    _showGrid = My.Settings.STRIP_CHART_SHOW_GRID
                    _showMarkers = My.Settings.STRIP_CHART_SHOW_MARKERS
                    _drawGridLast = My.Settings.STRIP_CHART_GRID_ON_TOP
                    pbGraph.BackColor = My.Settings.STRIP_CHART_BACKGROUND
                    'Set up the timer for real-time data acquisition
                    Me._GUIUpdateTimer.AutoReset = True
                    Me._GUIUpdateTimer.Enabled = True
                    _markerColor1 = My.Settings.STRIP_CHART_MARKER1_COLOR
                    _markerColor2 = My.Settings.STRIP_CHART_MARKER2_COLOR
                    _markerColor3 = My.Settings.STRIP_CHART_MARKER3_COLOR
                    _markerColor4 = My.Settings.STRIP_CHART_MARKER4_COLOR
                    _markerStyle1 = My.Settings.STRIP_CHART_MARKER1_TYPE
                    _markerStyle2 = My.Settings.STRIP_CHART_MARKER2_TYPE
                    _markerStyle3 = My.Settings.STRIP_CHART_MARKER3_TYPE
                    _markerStyle4 = My.Settings.STRIP_CHART_MARKER4_TYPE
                    _traceColor1 = My.Settings.STRIP_CHART_TRACE1_COLOR
                    _traceColor2 = My.Settings.STRIP_CHART_TRACE2_COLOR
                    _traceColor3 = My.Settings.STRIP_CHART_TRACE3_COLOR
                    _traceColor4 = My.Settings.STRIP_CHART_TRACE4_COLOR
                    _traceLineStyle1 = My.Settings.STRIP_CHART_TRACE1_STYLE
                    _traceLineStyle2 = My.Settings.STRIP_CHART_TRACE1_STYLE
                    _traceLineStyle3 = My.Settings.STRIP_CHART_TRACE1_STYLE
                    _traceLineStyle4 = My.Settings.STRIP_CHART_TRACE1_STYLE
                    ' Only trace index 0 receives the stored colours and styles here; traces 1 to
                    ' 3 keep whatever values they already had.
                    If Not IsNothing(_traces) Then
                        If _traces.Count > 0 Then
                            For i As Integer = 0 To _traces.GetUpperBound(0)
                                Select Case i
                                    Case 0
                                        _traces(0)._traceColor = Me._traceColor1
                                        _traces(0)._markerColor = Me._markerColor1
                                        _traces(0)._traceStyle = _traceLineStyle1
                                        _traces(0)._markerStyle = _markerStyle1
                                    Case 1

                                    Case 2

                                    Case 3

                                End Select
                            Next
                        End If
                    End If
                    m_bPaintInit = True
                End If
                ' With no traces, the frame ends here and only the control's background colour
                ' shows. Exit Try still releases the SyncLock.
                If IsNothing(_traces) Then
                    Exit Try
                End If

                g.SmoothingMode = _smoothing
                Dim gridObject As RectangleF = Me._graphDimensions


                ' The X scale is pixels per data unit. The Y scale is negative, so larger values
                ' go up the screen. The translate is prepended so that it applies first: data
                ' point (Left, Top) lands at pixel (0, 0). Example: client width 501, Left 100,
                ' Width 10 gives a scale of 50, so x = 105 maps to pixel 250.
                g.ScaleTransform((pbGraph.ClientRectangle.Width - 1) / gridObject.Width, (0 - (pbGraph.ClientRectangle.Height - 1)) / gridObject.Height)
                g.TranslateTransform(-gridObject.Left, -gridObject.Top, MatrixOrder.Prepend)

#Region " DRAW GRID "

                ' Data units between grid lines. Example: Width 10 with 10 divisions puts a
                ' vertical line every 1 unit. The vertical spacing is taken from the height
                ' spinner, not from gridObject.Height.
                Dim incrementX As Single = gridObject.Width / _numMajorDivisions
                Dim incrementY As Single = udHeightN.Value / _numMajorDivisions


                ' The grid is drawn here, under the traces, when it should not be on top; the
                ' matching block after the traces handles the on-top case.
                If _showGrid And Not _drawGridLast Then

                    pen.Dispose()
                    pen = New Pen(_gridColor, -1)


                    For index As Int32 = 0 To _numMajorDivisions
                        ' Each vertical line runs from the top of the view down to udTopN minus
                        ' udHeightN. Each horizontal line steps down from Top by incrementY.
                        g.DrawLine(pen, New PointF(gridObject.Left + index * incrementX, gridObject.Top), New PointF(gridObject.Left + index * incrementX, udTopN.Value - udHeightN.Value))
                    Next
                    For index As Int32 = 0 To _numMajorDivisions
                        g.DrawLine(pen, New PointF(gridObject.Left, gridObject.Top - index * incrementY), New PointF(gridObject.Left + gridObject.Width, gridObject.Top - index * incrementY))
                    Next

                End If

#End Region

                'COMPENSATE FOR DATA DELETION

#Region " DRAW TRACES "
                If IsNothing(_traces) Then
                    Exit Try
                End If
                For iTrace As Int32 = _traces.GetLowerBound(0) To _traces.GetUpperBound(0)
                    'DRAW TRACE #################################
                    Dim curr As CTrace
                    curr = _traces(iTrace)
                    ' A trace needs at least two points to form a line segment, and nothing is
                    ' drawn until _traceAvailable is set.
                    If _traceAvailable And (curr._trace.Length > 1) Then

                        Dim points As PointF()
                        points = curr._trace
                        'CLIP THE ARRAY
                        Dim startIndex As Int32 = 0
                        Dim endIndex As Int32 = points.GetUpperBound(0)
                        Dim pointCount As Int32 = endIndex - startIndex + 1
                        ' The step size used for coarse clipping grows with the number of points.
                        ' Clipping only happens when this factor is 100 or more; shorter traces
                        ' are passed through whole.
                        Dim reductionFactor As Single = points.GetUpperBound(0) / GRAPH_DEFAULT_TOP

                        If points(startIndex).X < gridObject.Left Or _
                        points(endIndex).X > gridObject.Right Then
                            If points(startIndex).X < gridObject.Left And reductionFactor >= 100 Then
                                ' Relies on X increasing with index. startIndex jumps forward a
                                ' whole step at a time while the point one step ahead is still
                                ' left of the view. It stops at least two steps short of endIndex,
                                ' so at most one step of off-screen points is kept and the line
                                ' still enters from the left edge.
                                While points(startIndex + reductionFactor).X < gridObject.Left And startIndex + 2 * reductionFactor < endIndex
                                    startIndex = startIndex + reductionFactor
                                End While
                            End If

                            If points(points.GetUpperBound(0)).X > gridObject.Right And reductionFactor >= 100 Then
                                ' Mirror of the left trim: endIndex steps back while the point one
                                ' step behind is still right of the view, staying at least two
                                ' steps above startIndex.
                                While points(endIndex - reductionFactor).X > gridObject.Right And endIndex - 2 * reductionFactor > startIndex
                                    endIndex = endIndex - reductionFactor
                                End While
                            End If
                        End If

                        pointCount = (endIndex - startIndex) + 1
                        ' pointsSub holds just the clipped slice; everything below works on it
                        ' rather than on the full trace.
                        Dim pointsSub As PointF() = New PointF(0 To pointCount - 1) {}
                        Array.Copy(points, startIndex, pointsSub, 0, pointCount)

                        ' windowDots is data units per pixel, and totalDots is the average data
                        ' span per sample, so their ratio is roughly samples per pixel. Example:
                        ' 10 units over 501 pixels gives 0.02, and 10,000 samples over 10 units
                        ' gives 0.001. The ratio of 20 is above 10, so the trace is decimated.
                        Dim totalXRange As Single = pointsSub(pointsSub.GetUpperBound(0)).X - pointsSub(0).X
                        Dim windowDots As Single = gridObject.Width / (pbGraph.ClientRectangle.Width - 1)
                        Dim totalDots As Single = totalXRange / pointsSub.Length
                        Dim pointsReduced As PointF() = Nothing
                        Dim dataPoolReduced As Boolean = False
                        Dim lastScreen As Int32

                        Try
                            'DECIMATE DATASET WHEN WE'RE ZOOMED OUT VERY FAR
                            If pointsSub.GetUpperBound(0) > 3 Then
                                'If the number of data points is greater than the number of pixels, decimate
                                If windowDots / totalDots > 10 Then
                                    ' totalScreens counts pixel columns across the data, and each
                                    ' column gets two entries: a low and a high. Example: a range
                                    ' of 10 at 0.02 per pixel gives 500 columns and an upper bound
                                    ' of 1002.
                                    dataPoolReduced = True
                                    Dim totalScreens As Single = totalXRange / windowDots
                                    ReDim pointsReduced(0 To (totalScreens + 1) * 2)
                                    Dim startScreens As Int32 = 0
                                    Dim countInScreen As Int32 = 10
                                    ' Each column starts with both entries at its first sample's
                                    ' Y. X is set to that sample's X plus one pixel width, which
                                    ' is also the column's right boundary.
                                    For i As Int32 = 0 To pointsReduced.GetUpperBound(0) Step 2
                                        countInScreen = 0
                                        'First point in the screen
                                        pointsReduced(i).X = pointsSub(startScreens).X + windowDots
                                        pointsReduced(i).Y = pointsSub(startScreens).Y
                                        'Second point, will adjust in a moment if another point is higher
                                        pointsReduced(i + 1).X = pointsSub(startScreens).X + windowDots
                                        pointsReduced(i + 1).Y = pointsSub(startScreens).Y
                                        ' Consumes samples up to the column boundary. Entry i
                                        ' drops to the lowest Y seen and entry i+1 rises to the
                                        ' highest, so each column becomes one vertical min-max
                                        ' bar.
                                        While pointsSub(startScreens).X <= pointsReduced(i).X
                                            'as long as the points are contained in this screen, keep comparing
                                            countInScreen += 1
                                            'If either the first or the 
                                            'Second point in the sceen were lower, save it
                                            If pointsSub(startScreens).Y < pointsReduced(i).Y Then
                                                pointsReduced(i).Y = pointsSub(startScreens).Y
                                                countInScreen += 1
                                            ElseIf pointsSub(startScreens).Y > pointsReduced(i + 1).Y Then
                                                pointsReduced(i + 1).Y = pointsSub(startScreens).Y
                                                countInScreen += 1
                                            End If
                                            startScreens += 1
                                            ' When the samples run out, lastScreen records the
                                            ' index of the final column's low entry, and the GoTo
                                            ' leaves both loops at once.
                                            If startScreens > pointsSub.GetUpperBound(0) Then
                                                lastScreen = i
                                                GoTo DoneReducing
                                            End If
                                        End While
                                    Next
                                End If

                            End If
DoneReducing:

                        Catch exc As Exception
                            ' If decimation throws, the flag is cleared so the trace is drawn
                            ' point by point below.
                            dataPoolReduced = False
                            Debug.WriteLine(exc.Data)
                        End Try

                        'REDUCE POINTS
                        ReDim Preserve pointsReduced(0 To lastScreen)

                        ' The Tag values act as fixed prefix or suffix text for these labels. The
                        ' sample count is the full trace length, not the clipped slice.
                        Me.lblSampleCount.Text = Me.lblSampleCount.Tag.ToString & points.Length.ToString

                        ' The axis labels show the right and left data edges of the view to two
                        ' decimals.
                        lblRightSide.Text = (gridObject.Left + gridObject.Width).ToString("F2") & " " & lblRightSide.Tag.ToString
                        lblLeftSide.Text = lblLeftSide.Tag.ToString & " " & gridObject.Left.ToString("F2")

                        'PAN REGISTRATION MARKER

                        If _xCurrentTime < gridObject.Left + gridObject.Width * 0.2 Then
                            ' The time marker is held inside the band from 20% to 80% of the view
                            ' width. From either side it snaps to the 80% position, floored to a
                            ' whole unit. Example: Left 0, Width 100 moves 10 or 95 to 80 and
                            ' leaves 50 alone.
                            _xCurrentTime = CSng(gridObject.Right - gridObject.Width * 0.2)
                            _xCurrentTime = CSng(Math.Floor(_xCurrentTime))
                        ElseIf _xCurrentTime > gridObject.Right - gridObject.Width * 0.2 Then
                            _xCurrentTime = CSng(gridObject.Right - gridObject.Width * 0.2)
                            _xCurrentTime = CSng(Math.Floor(_xCurrentTime))
                        End If
                        ' Converts the marker's fraction across the view into pixels and subtracts
                        ' the label width, so the label's right edge sits on the marker. Example:
                        ' pbGraph.Left 10, Width 500 and fraction 0.8 give 410 minus the label
                        ' width.
                        Me.lblTimeMarker.Left = CInt(Me.pbGraph.Left + Me.pbGraph.Width * ((_xCurrentTime - gridObject.Left) / (gridObject.Width)) - lblTimeMarker.Width)

                        Me.lblTimeMarker.Text = _xCurrentTime.ToString("F1") & " " & lblTimeMarker.Tag.ToString

                        'VARIOUS LABELS
                        TranslateMousePosition()

                        pen.Dispose()
                        pen = New Pen(curr._traceColor, -1)
                        pen.DashStyle = DashStyle.Solid
                        Dim penMarkers As Pen = New Pen(curr._markerColor, -1)
                        ' Markers are 3 pixels when either side of the graph is under 500 pixels,
                        ' otherwise 5. Both sizes are converted to data units so the transform
                        ' draws them at that pixel size. Example: 5 pixels across 1000 pixels and
                        ' 20 units gives 0.1 units.
                        Dim selectedDotX As Single = CType(IIf(Me.pbGraph.Width < 500 Or Me.pbGraph.Height < 500, 3.0F, 5.0F), Single)
                        Dim selectedDotWidth As Single = selectedDotX / Me.pbGraph.Width * gridObject.Width
                        Dim dotOffsetX As Single = selectedDotWidth / 2
                        Dim selectedDotY As Single = selectedDotX / Me.pbGraph.Height * gridObject.Height
                        Dim dotOffsetY As Single = selectedDotY / 2

                        Dim brushMarker As Brush
                        brushMarker = New SolidBrush(curr._markerColor)

                        'Draw the trace, then the markers on top so they dont get caught in the lines
                        'Use a reduced data set.

                        If dataPoolReduced And Not IsNothing(pointsReduced) Then
                            ' Reduced mode draws each column's low-to-high pair as one segment and
                            ' draws no markers.
                            Dim index As Int32
                            If curr._traceVisible = True Then
                                For index = 0 To pointsReduced.GetUpperBound(0) - 2 Step 2
                                    'This is the jagged line
                                    g.DrawLine(pen, pointsReduced(index), pointsReduced(index + 1))
                                Next
                            End If
                            brushMarker.Dispose()
                            penMarkers.Dispose()
                        Else
                            'This part is an exact trace of the values
                            For index As Int32 = 1 To pointsSub.GetUpperBound(0)
                                ' Exact mode draws a segment from each previous point. Markers
                                ' start at index 1, so the first sample gets no marker. A failed
                                ' segment is skipped by its own Try and does not end the frame.
                                If curr._traceVisible = True Then
                                    Try
                                        g.DrawLine(pen, pointsSub(index - 1), pointsSub(index)) 'Draw line from left side to screen edge
                                    Catch exc As Exception
                                    End Try
                                End If
                                If curr._markerVisible = True Then
                                    pen.DashStyle = DashStyle.Solid
                                    ' X draws two diagonals, SQUARE an outline and BOX a filled
                                    ' rectangle; any other style draws no marker.
                                    Select Case (curr._markerStyle)
                                        Case MARKER_STYLE.X
                                            g.DrawLine(penMarkers, pointsSub(index).X - dotOffsetX, pointsSub(index).Y - dotOffsetY, pointsSub(index).X + dotOffsetX, pointsSub(index).Y + dotOffsetY)
                                            g.DrawLine(penMarkers, pointsSub(index).X - dotOffsetX, pointsSub(index).Y + dotOffsetY, pointsSub(index).X + dotOffsetX, pointsSub(index).Y - dotOffsetY)
                                        Case MARKER_STYLE.SQUARE
                                            g.DrawRectangle(penMarkers, pointsSub(index).X - dotOffsetX, pointsSub(index).Y - dotOffsetY, selectedDotWidth, selectedDotY)
                                        Case MARKER_STYLE.BOX
                                            g.FillRectangle(brushMarker, pointsSub(index).X - dotOffsetX, pointsSub(index).Y - dotOffsetY, selectedDotWidth, selectedDotY)
                                    End Select
                                End If
                            Next
                            brushMarker.Dispose()
                            penMarkers.Dispose()
                        End If
                    End If
                Next

#End Region

                'GRID DRAW PART 2
                If _showGrid And _drawGridLast Then


                    ' Draws the same grid as the first pass, but over the traces when the grid
                    ' should be on top.
                    pen.Dispose()
                    pen = New Pen(_gridColor, -1)

                    For index As Int32 = 0 To _numMajorDivisions
                        g.DrawLine(pen, New PointF(gridObject.Left + index * incrementX, gridObject.Top), New PointF(gridObject.Left + index * incrementX, udTopN.Value - udHeightN.Value))
                    Next

                    For index As Int32 = 0 To _numMajorDivisions
                        g.DrawLine(pen, New PointF(gridObject.Left, gridObject.Top - index * incrementY), New PointF(gridObject.Left + gridObject.Width, gridObject.Top - index * incrementY))
                    Next
                End If
                pen.Dispose()

            End SyncLock

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Refresh repaints at once, so the transform and marker sizes are recomputed for the new
    ''' client size.
    ''' </summary>
    Private Sub pbGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.Resize
        pbGraph.Refresh()
    End Sub


#End Region


#Region " UI "

    ''' <summary>
    ''' The first check creates the timer and stopwatch and stamps the start time. The second
    ''' interval assignment, 50, is the one that stays. Later checks only enable or disable the
    ''' existing timer.
    ''' </summary>
    Private Sub chkGenerateData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenerateData.CheckedChanged

        If IsNothing(_tmr) Then
            _tmr = New Timer
            _tmr.Interval = 1000
            _tmr.Interval = 50
            _sw = New Stopwatch
            _sw.Start()
            lblStartTime.Text = Now.ToLongTimeString
        End If
        _tmr.Enabled = chkGenerateData.Checked


    End Sub

    ''' <summary>
    ''' Attached through AddHandler in the load handler rather than with Handles, and only copies
    ''' the check state into _fixWidth.
    ''' </summary>
    Private Sub chkFixWidth_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs)
        _fixWidth = chkFixWidthN.Checked
    End Sub

    Private Sub chkFixStart_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs)
        _fixStart = chkFixStartN.Checked
    End Sub

    ''' <summary>
    ''' Wires the four range spinners so that any change runs GraphDefinitionChanged. It then loads
    ''' the same settings the first paint applies and turns on double buffering and redraw on
    ''' resize.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddHandler udLeftN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udTopN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udWidthN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler udHeightN.ValueChanged, AddressOf GraphDefinitionChanged
        AddHandler chkFixWidthN.ValueChanged, AddressOf chkFixWidth_CheckedChanged
        AddHandler chkFixStartN.ValueChanged, AddressOf chkFixStart_CheckedChanged
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        cboScrolling.SelectedIndex = 0 'initially dont scroll, adjust the scale
        udWidthN.Value = CDec(_standardSpans(2))
        _gridColor = My.Settings.STRIP_CHART_GRID_COLOR
        _markerColor = My.Settings.STRIP_CHART_MARKER_COLOR
        _markerStyle = CType(My.Settings.STRIP_CHART_MARKER_TYPE, MARKER_STYLE)
        _traceColor = My.Settings.STRIP_CHART_TRACE_COLOR
        _showGrid = My.Settings.STRIP_CHART_SHOW_GRID
        _showMarkers = My.Settings.STRIP_CHART_SHOW_MARKERS
        _drawGridLast = My.Settings.STRIP_CHART_GRID_ON_TOP
        pbGraph.BackColor = My.Settings.STRIP_CHART_BACKGROUND
        'Set up the timer for real-time data acquisition
        Me._GUIUpdateTimer.AutoReset = True
        Me._GUIUpdateTimer.Enabled = True
        With My.Settings
            _markerColor1 = .STRIP_CHART_MARKER1_COLOR
            _markerColor2 = .STRIP_CHART_MARKER2_COLOR
            _markerColor3 = .STRIP_CHART_MARKER3_COLOR
            _markerColor4 = .STRIP_CHART_MARKER4_COLOR
            _markerStyle1 = .STRIP_CHART_MARKER1_TYPE
            _markerStyle2 = .STRIP_CHART_MARKER2_TYPE
            _markerStyle3 = .STRIP_CHART_MARKER3_TYPE
            _markerStyle4 = .STRIP_CHART_MARKER4_TYPE
            _traceColor1 = .STRIP_CHART_TRACE1_COLOR
            _traceColor2 = .STRIP_CHART_TRACE2_COLOR
            _traceColor3 = .STRIP_CHART_TRACE3_COLOR
            _traceColor4 = .STRIP_CHART_TRACE4_COLOR
            _traceLineStyle1 = .STRIP_CHART_TRACE1_STYLE
            _traceLineStyle2 = .STRIP_CHART_TRACE1_STYLE
            _traceLineStyle3 = .STRIP_CHART_TRACE1_STYLE
            _traceLineStyle4 = .STRIP_CHART_TRACE1_STYLE
        End With
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Unchecking raises the check handler first, which disables the timer. The timer and stopwatch
    ''' are then dropped so the next check creates fresh ones with a new start time. Clearing
    ''' _traces makes later paints stop right after setup.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        chkGenerateData.Checked = False
        If Not IsNothing(_tmr) Then
            _tmr.Enabled = False
            _tmr = Nothing
        End If
        If Not IsNothing(_sw) Then
            _sw.Stop()
            _sw = Nothing
        End If
        _startTime = Nothing
        _traces = Nothing
        _traceAvailable = False

        pbGraph.Refresh()
    End Sub


    ''' <summary>
    ''' _enteringExitingPanAndZoomMode is true only while chkFixStartN is being set, so anything
    ''' that change triggers sees the flag raised.
    ''' </summary>
    Private Sub EnterZoomAndPanMode()
        _enteringExitingPanAndZoomMode = True
        _toastDuration = 1000

        chkFixStartN.Checked = True
        _panAndZoomMode = True
        _enteringExitingPanAndZoomMode = False
    End Sub
    ''' <summary>
    ''' Friend entry point that lets other code in the assembly put the chart into pan-and-zoom
    ''' mode.
    ''' </summary>
    Friend Sub Paused()
        EnterZoomAndPanMode()
    End Sub

    Private Sub ExitZoomAndPanMode()

    End Sub
    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnPauseOrAutoScroll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


#End Region

#Region "MENU ITEMS"

    ''' <summary>
    ''' The cast requires the MDI parent to be frmMain. After a colour is accepted, it is saved and
    ''' the parent's pg grid is refreshed to show it.
    ''' </summary>
    Private Sub BackgroundColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackgroundColorToolStripMenuItem.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            pbGraph.BackColor = dlgColor.Color
            SaveSettings()
            CType(Me.MDIParent, frmMain).pg.Refresh()
        End If
    End Sub

    Private Sub GridColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridColorToolStripMenuItem.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            _gridColor = dlgColor.Color
            SaveSettings()
            CType(Me.MDIParent, frmMain).pg.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The grid flag follows the menu item's Checked state, is saved, and is pushed to the parent's
    ''' grid.
    ''' </summary>
    Private Sub GridVisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridVisibleToolStripMenuItem.Click
        _showGrid = GridVisibleToolStripMenuItem.Checked
        SaveSettings()
        CType(Me.MDIParent, frmMain).pg.Refresh()
    End Sub


#End Region

End Class
