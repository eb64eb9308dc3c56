' Paints the strip chart's traces into the pbGraph picture box and handles three option check
' boxes. On the first paint, the paint handler loads colours, styles and grid options from
' application settings and starts the GUI update timer. On every paint, it maps data coordinates
' to pixels and drops points lying far outside the visible span. It draws each trace either as raw
' line segments with optional markers, or as per-pixel min/max bars when there are more than ten
' samples per pixel. The grid is drawn before or after the traces depending on _drawGridLast, and
' all painting runs while holding slPaintObject.
#Region "Imports"

Imports System.Threading.Thread
Imports System.Drawing.Drawing2D
Imports DevComponents.DotNetBar

#End Region

Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements QUAVIRIA.IStripChart

    Private WithEvents udTopN As CNumeric
    ''' <summary>
    ''' Its Checked state is copied into _fixWidth by chkFixWidth_CheckedChanged; chkFixStartN feeds
    ''' _fixStart the same way.
    ''' </summary>
    Private WithEvents chkFixWidthN As CBooleanCtl
    Private WithEvents chkFixStartN As CBooleanCtl

#Region "Events"

    ''' <summary>
    ''' Reads _graphDimensions as the visible data rectangle and _traces as the data. It draws in
    ''' data units under a scale/translate transform and switches back to raw pixels only for the
    ''' grid.
    ''' </summary>
    Private Sub pbGraph_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbGraph.Paint

        Try
            Dim g As Graphics = e.Graphics
            Dim grayPen As New Pen(_gridColor, -1)
            Dim yMajor As Single
            Dim xMajor As Single
            Dim displayRect As RectangleF
            Dim gridValue As Integer
            Dim transform As Matrix
            Dim leftGraphPoint As Integer
            Dim gridSpacing As Integer
            Dim t As Integer
            Dim si As Integer
            ' Static locals in an instance method keep their values between calls for this
            ' control, so firstTime gates the one-time setup and firstSampleTime carries the time
            ' marker position from one paint to the next.
            Static firstTime As Boolean = False
            Static firstSampleTime As Single = 0
            ' The lock is held for the whole paint, so other code locking slPaintObject cannot run
            ' at the same time; the early Exit Sub and the outer Catch both release it.
            SyncLock slPaintObject
                If Not firstTime Then
                    firstTime = True
                    SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
                    cboScrolling.SelectedIndex = 0
                    ' Starts the width control at the fifth entry of _standardSpans.
                    udWidthN.Value = CDec(_standardSpans(4))
                    ' initialize all the parameters which can changed by the user
                    _gridColor = My.Settings.STRIP_CHART_GRID_COLOR
                    _markerColor = My.Settings.STRIP_CHART_MARKER_COLOR
                    _markerStyle = My.Settings.STRIP_CHART_MARKER_TYPE
                    _traceColor = My.Settings.STRIP_CHART_TRACE_COLOR
                    _showGrid = My.Settings.STRIP_CHART_SHOW_GRID
                    _showMarkers = My.Settings.STRIP_CHART_SHOW_MARKERS
                    _drawGridLast = My.Settings.STRIP_CHART_GRID_ON_TOP
                    pbGraph.BackColor = My.Settings.STRIP_CHART_BACKGROUND
                    ' From here on the update timer repeats on its own, so setup that depends on
                    ' it runs only after the first paint.
                    _GUIUpdateTimer.AutoReset = True
                    _GUIUpdateTimer.Enabled = True

                    ' Settings are read for four trace slots, but the loop below copies them only
                    ' into the trace at index 0.
                    _markerColor1 = My.Settings.STRIP_CHART_MARKER1_COLOR
                    _markerColor2 = My.Settings.STRIP_CHART_MARKER2_COLOR
                    _markerColor3 = My.Settings.STRIP_CHART_MARKER3_COLOR
                    _markerColor4 = My.Settings.STRIP_CHART_MARKER4_COLOR
                    _markerStyle1 = CInt(My.Settings.STRIP_CHART_MARKER1_TYPE)
                    _markerStyle2 = CInt(My.Settings.STRIP_CHART_MARKER2_TYPE)
                    _markerStyle3 = CInt(My.Settings.STRIP_CHART_MARKER3_TYPE)
                    _markerStyle4 = CInt(My.Settings.STRIP_CHART_MARKER4_TYPE)
                    _traceColor1 = My.Settings.STRIP_CHART_TRACE1_COLOR
                    _traceColor2 = My.Settings.STRIP_CHART_TRACE2_COLOR
                    _traceColor3 = My.Settings.STRIP_CHART_TRACE3_COLOR
                    _traceColor4 = My.Settings.STRIP_CHART_TRACE4_COLOR
                    _traceLineStyle1 = My.Settings.STRIP_CHART_TRACE1_STYLE
                    _traceLineStyle2 = My.Settings.STRIP_CHART_TRACE1_STYLE
                    _traceLineStyle3 = My.Settings.STRIP_CHART_TRACE1_STYLE
                    _traceLineStyle4 = My.Settings.STRIP_CHART_TRACE1_STYLE

                    If Not IsNothing(_traces) Then
                        If _traces.Count > 0 Then
                            For t = 0 To _traces.GetUpperBound(0)
                                Select Case t
                                    Case 0
                                        _traces(0)._traceColor = _traceColor1
                                        _traces(0)._markerColor = _markerColor1
                                        _traces(0)._traceStyle = _traceLineStyle1
                                        _traces(0)._markerStyle = _markerStyle1
                                    Case 1

                                    Case 2

                                    Case 3
                                End Select
                            Next
                        End If
                    End If

                    firstTime = True
                End If

                ' With no traces nothing is drawn, but the one-time settings load above has
                ' already run.
                If IsNothing(_traces) Then Exit Sub

                ' Adjust so that there is one pixel up at the top
                g.SmoothingMode = _smoothing

                ' Pixels per data unit are (client width - 1) / display width, and the y factor is
                ' negated so larger values move up the screen. The prepended translate shifts data
                ' by (-Left, -Top) before scaling, so (Left, Top) lands on pixel (0, 0). Example:
                ' client width 501 and display width 100 give 5 px per unit, so x = Left + 10
                ' draws at pixel 50.
                displayRect = _graphDimensions
                g.ScaleTransform((pbGraph.ClientRectangle.Width - 1) / displayRect.Width, (0 - (pbGraph.ClientRectangle.Height - 1)) / displayRect.Height)
                g.TranslateTransform(-displayRect.Left, -displayRect.Top, Drawing2D.MatrixOrder.Prepend)

                ' Draw the grid in the background
                yMajor = displayRect.Width / 10.0
                xMajor = udHeightN.Value / 10.0
                ' Grid drawn first so traces paint over it; the matching block after the trace
                ' loop handles the on-top case.
                If _showGrid And Not _drawGridLast Then
                    ' Save current transformation
                    transform = g.Transform
                    g.ResetTransform()
                    grayPen.Dispose()
                    grayPen = New Pen(_gridColor, -1)
                    grayPen.DashStyle = DashStyle.Solid

                    'Draw top frame
                    g.DrawLine(grayPen, pbGraph.ClientRectangle.Left, pbGraph.ClientRectangle.Top, pbGraph.ClientRectangle.Right - 1, pbGraph.ClientRectangle.Top)

                    'Draw dotted horizontal grid lines of the Left Side
                    gridValue = CInt(pbGraph.ClientRectangle.Height / 10)
                    gridSpacing = gridValue
                    grayPen.DashStyle = DashStyle.Dot
                    For t = 1 To 9
                        g.DrawLine(grayPen, pbGraph.ClientRectangle.Left, gridSpacing, pbGraph.ClientRectangle.Right, gridSpacing)
                        gridSpacing = gridSpacing + gridValue
                    Next t

                    'Draw bottom frame
                    grayPen.DashStyle = DashStyle.Solid
                    g.DrawLine(grayPen, pbGraph.ClientRectangle.Left, pbGraph.ClientRectangle.Bottom - 1, pbGraph.ClientRectangle.Right - 1, pbGraph.ClientRectangle.Bottom - 1)

                    'Draw dotted vertical grid lines of the time axis
                    gridValue = CInt(pbGraph.ClientRectangle.Width / 10)
                    gridSpacing = gridValue
                    grayPen.DashStyle = DashStyle.Solid
                    g.DrawLine(grayPen, pbGraph.ClientRectangle.Left, pbGraph.ClientRectangle.Top, pbGraph.ClientRectangle.Left, pbGraph.ClientRectangle.Bottom - 1)
                    grayPen.DashStyle = DashStyle.Dot
                    For si = 1 To 9
                        g.DrawLine(grayPen, gridSpacing, pbGraph.ClientRectangle.Top, gridSpacing, pbGraph.ClientRectangle.Bottom)
                        gridSpacing = gridSpacing + gridValue
                    Next si

                    ' Draw righthand frame
                    grayPen.DashStyle = DashStyle.Solid
                    g.DrawLine(grayPen, pbGraph.ClientRectangle.Right - 1, pbGraph.ClientRectangle.Top, pbGraph.ClientRectangle.Right - 1, pbGraph.ClientRectangle.Bottom - 1)

                    g.Transform = transform
                End If

                'Look at each trace
                If IsNothing(_traces) Then Exit Sub
                For iTrace As Integer = _traces.GetLowerBound(0) To _traces.GetUpperBound(0)
                    Dim trace As CTrace = _traces(iTrace)
                    ' A trace needs at least two points to form a segment; a shorter trace is
                    ' skipped.
                    If _traceAvailable And trace._trace.Length > 1 Then

                        Dim lTrace As PointF() = trace._trace

                        'Drop points in the trace that are not shown because of scaling
                        Dim iMinShown As Integer = 0
                        Dim iMaxShown As Integer = lTrace.GetUpperBound(0)
                        Dim nShown As Integer = iMaxShown - iMinShown + 1
                        ' Trimming happens only when nStep is at least 100. Each trim jumps a
                        ' whole nStep of samples, so up to one step of off-screen points can
                        ' remain; drawing outside the box is simply clipped.
                        Dim nStep As Single = lTrace.GetUpperBound(0) / GRAPH_DEFAULT_TOP

                        If lTrace(iMinShown).X < displayRect.Left Or lTrace(iMaxShown).X > displayRect.Right Then
                            If lTrace(iMinShown).X < displayRect.Left And nStep >= 100 Then
                                ' The start index advances while the point one step ahead is still
                                ' left of the view, and stops before coming within two steps of
                                ' the end index so the range never empties.
                                Do While lTrace(CType(iMinShown + nStep, Integer)).X < displayRect.Left And iMinShown + (2 * nStep) < iMaxShown
                                    iMinShown = iMinShown + nStep
                                Loop
                            End If
                            If lTrace(lTrace.GetUpperBound(0)).X > displayRect.Right And nStep >= 100 Then
                                ' Mirror of the left trim, pulling the end index back while the
                                ' point one step behind is still right of the view.
                                Do While lTrace(CType(iMaxShown - nStep, Integer)).X > displayRect.Right And iMaxShown - (2 * nStep) > iMinShown
                                    iMaxShown = iMaxShown - nStep
                                Loop
                            End If
                        End If

                        Dim nPoints As Integer = iMaxShown - iMinShown + 1

                        'Create copy of the subset of points that will be graphed
                        Dim datapoints(nPoints - 1) As PointF
                        ' Only the kept slice is copied, so smoothing and drawing work on indices
                        ' starting at 0.
                        Array.Copy(lTrace, iMinShown, datapoints, 0, nPoints)

                        ' Smooth out the trace (only show max for each pixel, not every data point...)
                        Dim tSpan As Single = datapoints(datapoints.GetUpperBound(0)).X - datapoints(0).X
                        ' pixelPitch is data units per screen pixel, and sampleOffset is the
                        ' average data spacing between samples. Example: display width 100 over
                        ' 501 pixels gives 0.2; 10000 samples over a span of 100 give 0.01. The
                        ' ratio is then 20, so smoothing runs.
                        Dim pixelPitch As Single = displayRect.Width / (pbGraph.ClientRectangle.Width - 1)
                        Dim sampleOffset As Single = (tSpan / datapoints.Length)
                        Dim smooth() As PointF = Nothing
                        Dim isSmoothed As Boolean
                        isSmoothed = False
                        Dim j As Integer
                        Try
                            'Need enough points in order for smoothing to make sense
                            If datapoints.GetUpperBound(0) > 3 Then
                                If pixelPitch / sampleOffset > 10 Then  'Only do smoothing if there are more than 10 samples per pixel!
                                    isSmoothed = True
                                    Dim nMaxSize As Single
                                    nMaxSize = tSpan / pixelPitch
                                    ' Two slots per pixel column: the even index holds the column
                                    ' minimum and the odd index the maximum. A span of 100 at
                                    ' pitch 0.2 gives 500 columns and an upper bound of 1002.
                                    ReDim smooth((nMaxSize + 1) * 2)
                                    Dim i As Integer = 0
                                    Dim iNext As Integer = 10
                                    'Find max and minimum within each pixel along the x axis
                                    For si = 0 To smooth.GetUpperBound(0) Step 2
                                        iNext = 0
                                        smooth(si).X = datapoints(i).X + pixelPitch              ' X = pixel
                                        smooth(si).Y = datapoints(i).Y                           ' Y = low value in pixel
                                        smooth(si + 1).X = datapoints(i).X + pixelPitch          ' X = pixel
                                        smooth(si + 1).Y = datapoints(i).Y                       ' Y = high value in pixel

                                        Do While datapoints(i).X <= smooth(si).X
                                            iNext = iNext + 1
                                            If datapoints(i).Y < smooth(si).Y Then
                                                'This sample is within the interval and lower than previous samples
                                                smooth(si).Y = datapoints(i).Y
                                                iNext = iNext + 1
                                            ElseIf datapoints(i).Y > smooth(si + 1).Y Then
                                                'This sample is within the interval and higher than previous samples
                                                smooth(si + 1).Y = datapoints(i).Y
                                                iNext = iNext + 1
                                            End If
                                            i = i + 1
                                            ' When the samples run out, j records the even index
                                            ' of the last pair filled, which sets how much of
                                            ' smooth is kept below.
                                            If i > datapoints.GetUpperBound(0) Then
                                                j = si
                                                Exit For
                                            End If
                                        Loop
                                    Next
                                End If
                            End If
                        Catch ex As Exception
                            ' Any exception here cancels smoothing; the paint carries on
                            ' with the unsmoothed points.
                            isSmoothed = False
                            Debug.WriteLine(ex.Data)
                        End Try
                        ' Cuts smooth down to upper bound j; if smoothing did not run, j is still
                        ' 0.
                        ReDim Preserve smooth(j)

                        ' Each label's Tag holds its fixed caption text; the number is appended or
                        ' prepended to it.
                        lblSampleCount.Text = lblSampleCount.Tag.ToString + lTrace.Length.ToString
                        lblRightSide.Text = (displayRect.Left + displayRect.Width).ToString("F2") + " " + lblRightSide.Tag.ToString
                        lblLeftSide.Text = lblLeftSide.Tag.ToString + " " + (displayRect.Left).ToString("F2")

                        ' Keeps the marker time inside the middle of the view. If it drifts into
                        ' the left fifth or past the start of the right fifth, it snaps to Right
                        ' minus a fifth of the width, floored. Example: view 0 to 100 with the
                        ' marker at 15 moves it to 80.
                        If firstSampleTime < displayRect.Left + (displayRect.Width * 0.2) Then
                            firstSampleTime = displayRect.Right - (displayRect.Width * 0.2)
                            firstSampleTime = CSng(Math.Floor(firstSampleTime))
                        ElseIf firstSampleTime > displayRect.Right - (displayRect.Width * 0.2) Then
                            firstSampleTime = displayRect.Right - (displayRect.Width * 0.2)
                            firstSampleTime = CSng(Math.Floor(firstSampleTime))
                        End If
                        lblTimeMarker.Top = lblLeftSide.Top
                        ' Converts the marker time to a pixel offset inside pbGraph and subtracts
                        ' the label width so the label's right edge sits on that time. Example:
                        ' time 80 in a 0 to 100 view on a 500 px box gives 400 px.
                        lblTimeMarker.Left = CInt(pbGraph.Left + (pbGraph.Width * ((firstSampleTime - displayRect.Left) / displayRect.Width)) - lblTimeMarker.Width)
                        lblTimeMarker.Text = firstSampleTime.ToString("F1") + " " + lblTimeMarker.Tag.ToString

                        TranslateMousePosition()

                        grayPen.Dispose()
                        ' The grid pen is replaced by one in this trace's colour and used for its
                        ' line segments.
                        grayPen = New Pen(trace._traceColor, -1)
                        grayPen.DashStyle = DashStyle.Solid

                        'Marker Stuff
                        Dim markerPen As New Pen(trace._markerColor, -1)


                        Dim fullBodyWidth As Single
                        Dim xsize As Single
                        ' Markers are 3 px when either side of the box is under 500 px and 5 px
                        ' otherwise. The size is converted to data units so markers keep a fixed
                        ' pixel size under the transform; width 400 with display width 100 gives
                        ' xsize 0.75.
                        fullBodyWidth = CSng(IIf(pbGraph.Width < 500 Or pbGraph.Height < 500, 3.0F, 5.0F))
                        xsize = (fullBodyWidth / pbGraph.Width) * displayRect.Width
                        Dim xsizeHalf As Single = xsize / 2.0F

                        'Find equivalent y size
                        Dim ysize As Single
                        ysize = (fullBodyWidth / pbGraph.Height) * displayRect.Height
                        Dim ysizeHalf As Single = ysize / 2.0F

                        'Marker Brush and Pen
                        Dim markerBrush As Brush = New SolidBrush(trace._markerColor)

                        'Plot the data on the screen
                        If isSmoothed And Not IsNothing(smooth) Then
                            If trace._traceVisible Then
                                ' Each min/max pair is drawn as one vertical segment. Stopping two
                                ' short of the upper bound keeps si + 1 in range, and markers are
                                ' not drawn in this mode.
                                For si = 0 To smooth.GetUpperBound(0) - 2 Step 2 'Draw in pairs so that it draws vertical lines only.
                                    g.DrawLine(grayPen, smooth(si), smooth(si + 1))
                                Next
                            End If
                        Else
                            leftGraphPoint = 0

                            ' Segments join consecutive points, and each marker is placed on the
                            ' segment's end point, so point 0 gets no marker.
                            For si = 1 To datapoints.GetUpperBound(0)

                                ' Draw the trace
                                If trace._traceVisible Then
                                    ' A failing segment is skipped so the rest of the trace still
                                    ' draws.
                                    Try
                                        g.DrawLine(grayPen, datapoints(si - 1), datapoints(si))
                                    Catch ex As Exception
                                        ' Mathematical error plotting this line, so don't...
                                    End Try
                                End If

                                'MARKER STUFF
                                If trace._markerVisible Then
                                    grayPen.DashStyle = DashStyle.Solid
                                    Select Case trace._markerStyle
                                        ' The X marker is two diagonals across an xsize by ysize
                                        ' box centred on the point; both rectangle styles use the
                                        ' same centred box.
                                        Case MARKER_STYLE.X_MKR
                                            g.DrawLine(markerPen, (datapoints(si).X - (xsizeHalf)), (datapoints(si).Y - (ysizeHalf)), datapoints(si).X + (xsizeHalf), datapoints(si).Y + (ysizeHalf))
                                            g.DrawLine(markerPen, (datapoints(si).X - (xsizeHalf)), (datapoints(si).Y + (ysizeHalf)), datapoints(si).X + (xsizeHalf), datapoints(si).Y - (ysizeHalf))
                                        Case MARKER_STYLE.OPEN_RECT
                                            g.DrawRectangle(markerPen, (datapoints(si).X - (xsizeHalf)), (datapoints(si).Y - (ysizeHalf)), xsize, ysize)
                                        Case MARKER_STYLE.FILLED_RECT
                                            g.FillRectangle(markerBrush, (datapoints(si).X - (xsizeHalf)), (datapoints(si).Y - (ysizeHalf)), xsize, ysize)
                                    End Select
                                End If
                            Next
                        End If
                        ' The brush and marker pen are made per trace, so they are released before
                        ' the next trace.
                        markerBrush.Dispose()
                        markerPen.Dispose()
                    End If
                Next

                ' Now draw the grid but overwrite what is in the background already...
                If _showGrid And _drawGridLast Then
                    ' Save current transformation
                    transform = g.Transform
                    ' Same pixel-space grid as the earlier block, drawn here over the traces when
                    ' _drawGridLast is set.
                    g.ResetTransform()
                    grayPen.Dispose()
                    grayPen = New Pen(_gridColor, -1)
                    grayPen.DashStyle = DashStyle.Solid

                    'Draw top frame
                    g.DrawLine(grayPen, pbGraph.ClientRectangle.Left, pbGraph.ClientRectangle.Top, pbGraph.ClientRectangle.Right, pbGraph.ClientRectangle.Top)

                    'Draw dotted horizontal grid lines of the Left Side
                    gridValue = CInt(pbGraph.ClientRectangle.Height / 10)
                    gridSpacing = gridValue
                    grayPen.DashStyle = DashStyle.Dot
                    For t = 1 To 9
                        g.DrawLine(grayPen, pbGraph.ClientRectangle.Left, gridSpacing, pbGraph.ClientRectangle.Right, gridSpacing)
                        gridSpacing = gridSpacing + gridValue
                    Next t

                    'Draw bottom frame
                    grayPen.DashStyle = DashStyle.Solid
                    g.DrawLine(grayPen, pbGraph.ClientRectangle.Left, pbGraph.ClientRectangle.Bottom - 1, pbGraph.ClientRectangle.Right - 1, pbGraph.ClientRectangle.Bottom - 1)

                    'Draw dotted vertical grid lines of the time axis
                    gridValue = CInt(pbGraph.ClientRectangle.Width / 10)
                    gridSpacing = gridValue
                    grayPen.DashStyle = DashStyle.Solid
                    g.DrawLine(grayPen, pbGraph.ClientRectangle.Left, pbGraph.ClientRectangle.Top, pbGraph.ClientRectangle.Left, pbGraph.ClientRectangle.Bottom - 1)
                    grayPen.DashStyle = DashStyle.Dot
                    For si = 1 To 9
                        g.DrawLine(grayPen, gridSpacing, pbGraph.ClientRectangle.Top, gridSpacing, pbGraph.ClientRectangle.Bottom)
                        gridSpacing = gridSpacing + gridValue
                    Next si

                    ' Draw righthand frame
                    grayPen.DashStyle = DashStyle.Solid
                    g.DrawLine(grayPen, pbGraph.ClientRectangle.Right - 1, pbGraph.ClientRectangle.Top, pbGraph.ClientRectangle.Right - 1, pbGraph.ClientRectangle.Bottom - 1)

                    g.Transform = transform
                End If

                ' Releases whichever pen grayPen last refers to: the grid pen or the last trace's
                ' pen.
                grayPen.Dispose()
            End SyncLock
        Catch ex As Exception
            ' Any failure ends this paint early and writes only the message to debug output; the
            ' next paint starts over.
            Debug.WriteLine(ex.Message.ToString)
        End Try
    End Sub

    Private Sub chkGenerateData_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGenerateData.CheckedChanged

        ' The timer, stopwatch and start-time label are set up only on the first check, so later
        ' toggles just pause or resume and keep the original start time. The second Interval
        ' assignment overrides the first, leaving 50 ms.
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

    Private Sub chkFixWidth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Copies the check box state into the flag; these handlers have no Handles clause and need
        ' wiring to the controls' events to run.
        _fixWidth = chkFixWidthN.Checked
    End Sub

    Private Sub chkFixStart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _fixStart = chkFixStartN.Checked
    End Sub

#End Region

End Class
