' Loads a saved strip chart file into this control and defines CTrace, the point list behind each
' plotted trace. The open handler asks before discarding existing traces, detaches the parent
' form's live sources, and sets the scrolling selector to index 1. It then checks the header and
' culture, and reads up to four blocks, each made of a source-name line, a start-time line and
' tab-separated point rows. Every row goes through CTrace.AddPointFromFile and resizes the graph
' window according to the fixed-start and fixed-width settings. A finished block is appended to
' _traces only if it holds at least two points.
Imports XYGraphLib
Imports HID_SICL
Imports System.Math
Imports System.IO.Ports
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.ComponentModel




Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The property grid shows and edits this enum through the CENUMMarkerType converter; the
    ''' numeric values 0 to 2 are part of the enum's contract.
    ''' </summary>
    <TypeConverter(GetType(CENUMMarkerType))> _
    Public Enum MARKER_STYLE
        X_MKR = 0
        OPEN_RECT = 1
        FILLED_RECT = 2
    End Enum
    Public Delegate Sub SelectedTraceChangedEventHandler(ByVal selTrace As TRACES)

    ''' <summary>
    ''' Has the same signature as a System.Timers elapsed handler.
    ''' </summary>
    Private Delegate Sub gpDel(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
    Public Delegate Sub SetText(ByVal s As String)
    Public Delegate Sub SetMarkerStyleDelegate(ByVal idx As Long, ByVal mkrStyle As UStripChart.MARKER_STYLE)
    Public Delegate Sub ZoomChangeEventHandler(ByVal seconds As Integer)

    Friend Enum SCROLLING_CMDS
        CMD_AUTO_SCROLLING = 0
        CMD_PAUSED = 1
    End Enum



    ''' <summary>
    ''' Replaces all trace data with the contents of a chosen file; traces stored before an
    ''' exception stay in _traces, because blocks are appended one at a time.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Dim bOK As Boolean = False

        If IsNothing(_traces) Then
            ReDim _traces(-1)
        End If
        ' With no traces there is nothing to lose, so the confirmation prompt is skipped.
        If _traces.Count = 0 Then bOK = True

        If bOK = False Then
            bOK = (MessageBox.Show("Loading new data will cause current strip chart data to be lost. Continue?", _
                              "Open Strip Chart File", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes)
        End If

        If bOK Then
            ' Requires the direct parent to be a frmStripChart, or the cast throws.
            CType(Parent, frmStripChart).RemoveAllSources()


            ' Index 1 is the same number as SCROLLING_CMDS.CMD_PAUSED.
            Me.cboScrolling.SelectedIndex = 1
            ClearTraceData()

            If Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim errorMsg As New StringBuilder
                ' These sentinels track the smallest and largest X read across all blocks of the
                ' file.
                Dim startTime As Single = 100000000.0F   'start time 
                Dim stopTime As Single = -100000000.0F
                If FileIO.FileSystem.FileExists(OpenFileDialog1.FileName) Then
                    Try
                        Using fileR As StreamReader = New StreamReader(OpenFileDialog1.FileName)

                        ' An empty file makes header Nothing, so the Contains call below throws
                        ' and the Catch reports it.
                        Dim header As String = fileR.ReadLine()

                        Dim layoutC As String = Nothing

                        Dim lineStr As String = ""

                        Dim langOK As Boolean = False
                        Dim chanData As Boolean = False
                        Dim ncount As Integer = 0
                        Dim bDataListComplete As Boolean = False

                        Dim sourcename As String = Nothing


                        ' First accepted format: both name and version markers must be on line
                        ' one, and the current culture name must contain "en" (for example
                        ' "en-US").
                        If (header.Contains(FILE_TYPE_NAME_1) And header.Contains(FILE_TYPE_VERSION_1)) Then
                            If Thread.CurrentThread.CurrentCulture.Name.Contains("en") Then
                                langOK = True
                            Else
                                MessageBox.Show("File type or file version or language error.", _
                                                       "Open Strip Chart File", MessageBoxButtons.OK)
                                ' Exit Sub still disposes the reader through Using, but it returns
                                ' before the Refresh at the end.
                                Exit Sub
                            End If
                        ElseIf (header.Contains(GRAPH_HEADER_1_1)) Then
                            ' Second accepted format: line two carries the layout, and it must
                            ' contain the current culture name verbatim.
                            layoutC = fileR.ReadLine()
                            If layoutC.Contains(Thread.CurrentThread.CurrentCulture.Name) Then
                                langOK = True
                            Else
                                MessageBox.Show("File type or file version or language error.", _
                                                 "Open Strip Chart File", MessageBoxButtons.OK)
                                Exit Sub
                            End If
                        Else
                            MessageBox.Show("File type or file version or language error.", _
                                                "Open Strip Chart File", MessageBoxButtons.OK)
                            Exit Sub
                        End If


                        If langOK Then
                            If (IsNothing(_traces)) Then
                                ReDim _traces(-1)

                            End If
                            ' Reading stops once four traces are stored (upper bound 3) or the
                            ' file ends; blocks that are dropped for having too few points don't
                            ' count toward the four.
                            While (_traces.GetUpperBound(0) < 3 And Not fileR.EndOfStream)
                                bDataListComplete = False
                                lineStr = Nothing
                                ' Skips blank and whitespace-only lines, so blocks may be
                                ' separated by any number of empty lines.
                                While (lineStr = Nothing And Not fileR.EndOfStream)
                                    lineStr = fileR.ReadLine()
                                    If lineStr.Trim.Length = 0 Then lineStr = Nothing
                                End While
                                If lineStr = Nothing Then

                                    Exit While
                                End If

                                ' The first non-blank line of a block is consumed whether or not
                                ' it holds "SN:"; without it, sourcename keeps the value from the
                                ' previous block.
                                If lineStr.Contains("SN:") Then
                                    Dim sArray As String() = lineStr.Split(":")
                                    ' Only a line with exactly one colon is taken; a trimmed
                                    ' six-character name such as "ABC123" becomes "FIL123".
                                    If sArray.GetUpperBound(0) = 1 Then
                                        sourcename = sArray(1).Trim
                                        If sourcename.Trim.Length = 6 Then
                                            sourcename = "FIL" + sourcename.Substring(3, 3)
                                        Else

                                        End If
                                    Else

                                    End If

                                End If
                                ' The line after the source line is always consumed as the
                                ' start-time line; it updates the label only if it contains a
                                ' colon.
                                lineStr = fileR.ReadLine()
                                If lineStr Is Nothing Then

                                    Exit While
                                End If

                                'scan the start timestamp string
                                If lineStr.Contains(":") Then
                                    lblStartTime.Text = lineStr.Trim
                                End If
                                'new source
                                Dim normTraceData As New CTrace
                                normTraceData._SN = sourcename
                                normTraceData._source = New Object

                                ' The slot number (0 to 3) chooses which of the four configured
                                ' colour and marker sets the new trace uses; style is always solid
                                ' and both trace and markers are made visible.
                                Select Case _traces.GetUpperBound(0) + 1
                                    Case 0
                                        With normTraceData
                                            ._markerColor = _markerColor1
                                            ._markerStyle = _markerStyle1

                                            ._markerVisible = True
                                            ._traceColor = _traceColor1
                                            ._traceStyle = TRACE_STYLE.SOLID
                                            ._traceVisible = True
                                        End With
                                    Case 1
                                        With normTraceData
                                            ._markerColor = _markerColor2
                                            ._markerStyle = _markerStyle2

                                            ._markerVisible = True
                                            ._traceColor = _traceColor2
                                            ._traceStyle = TRACE_STYLE.SOLID
                                            ._traceVisible = True
                                        End With
                                    Case 2
                                        With normTraceData
                                            ._markerColor = _markerColor3
                                            ._markerStyle = _markerStyle3
                                            ._markerVisible = True
                                            ._traceColor = _traceColor3
                                            ._traceStyle = TRACE_STYLE.SOLID
                                            ._traceVisible = True
                                        End With
                                    Case 3
                                        With normTraceData
                                            ._markerColor = _markerColor4
                                            ._markerStyle = _markerStyle4
                                            ._markerVisible = True
                                            ._traceColor = _traceColor4
                                            ._traceStyle = TRACE_STYLE.SOLID
                                            ._traceVisible = True
                                        End With
                                End Select
                                Do

                                    lineStr = fileR.ReadLine()

                                    If Not IsNothing(lineStr) Then
                                        ' A row must split into exactly three tab-separated
                                        ' fields; the first is ignored, the second is X in seconds
                                        ' and the third is Y.
                                        Dim pStr() As String = lineStr.Split(vbTab)

                                        If pStr.GetUpperBound(0) = 2 Then
                                            ' A three-field row whose X or Y is not numeric is
                                            ' skipped silently, without ending the block.
                                            If (IsNumeric(pStr(1)) And IsNumeric(pStr(2))) Then
                                                Dim pX As Single = CSng(pStr(1))
                                                Dim pY As Single = CSng(pStr(2))
                                                normTraceData.AddPointFromFile(pX, pY)
                                                'determine graph min and max
                                                If pX < startTime Then startTime = pX
                                                If pX > stopTime Then stopTime = pX

                                                'keep the dimension if we have more than one point
                                                If normTraceData._trace.Length > 1 Then
                                                    ' Neither fixed: the window spans first to last X,
                                                    ' for example points at 10 and 70 give Left 10 and
                                                    ' Width 60.
                                                    If Not _fixStart And Not _fixWidth Then
                                                        ' The flag is raised only for the span of these
                                                        ' up-down writes and lowered right after them.
                                                        _changingGraphDimensions = True
                                                        _graphDimensions.X = (normTraceData._trace(0)).X
                                                        _graphDimensions.Width = normTraceData._trace(normTraceData._trace.GetUpperBound(0)).X - normTraceData._trace(0).X
                                                        udLeftN.Value = _graphDimensions.Left
                                                        udWidthN.Value = _graphDimensions.Width
                                                        _changingGraphDimensions = False
                                                    ElseIf Not _fixStart And _fixWidth Then
                                                        _changingGraphDimensions = True
                                                        _graphFixedWidth = udWidthN.Value

                                                        _graphDimensions.X = (normTraceData._trace(normTraceData._trace.GetUpperBound(0))).X - _graphFixedWidth
                                                        _graphDimensions.Width = _graphFixedWidth
                                                        udLeftN.Value = _graphDimensions.Left
                                                        _changingGraphDimensions = False
                                                    ElseIf _fixStart And Not _fixWidth Then
                                                        _changingGraphDimensions = True
                                                        _graphFixedStart = udLeftN.Value()
                                                        _graphDimensions.X = _graphFixedStart
                                                        _graphDimensions.Width = (normTraceData._trace(normTraceData._trace.GetUpperBound(0))).X - (normTraceData._trace(0)).X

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

                                            End If

                                        Else
                                            ' Any row that does not have three fields ends the
                                            ' current block; that row itself is discarded.
                                            bDataListComplete = True
                                        End If
                                    End If
                                    ' Lets the UI keep painting and responding while a large file
                                    ' is read line by line.
                                    Application.DoEvents()
                                Loop While (Not bDataListComplete And Not fileR.EndOfStream())

                                'if the trace contains more than 1 points
                                _graphDimensions.X = 0
                                ' After each block the left edge is reset to zero, overriding the
                                ' Left set while its points were read.
                                udLeftN.Value = 0
                                ' A block with fewer than two points is discarded, so a one-point
                                ' trace is never stored.
                                If normTraceData._trace IsNot Nothing AndAlso normTraceData._trace.GetUpperBound(0) > 0 Then

                                    If IsNothing(_traces) Then
                                        ReDim _traces(0)
                                        _traces(0) = normTraceData
                                        _traceAvailable = True
                                    ElseIf (_traces.GetUpperBound(0) < 0) Then
                                        ReDim _traces(0)
                                        _traces(0) = normTraceData
                                        _traceAvailable = True
                                    Else
                                        ' Grows the array by one and appends, keeping earlier
                                        ' traces in their slots, which matches the colour set
                                        ' chosen by slot number above.
                                        ReDim Preserve _traces(_traces.Length)
                                        _traces(_traces.GetUpperBound(0)) = normTraceData
                                        _traceAvailable = True
                                    End If

                                End If
                            End While
                        End If
                        End Using

                    Catch ex As Exception
                        ' Any read or parse exception ends loading and is shown to the user;
                        ' nothing is rethrown.
                        MessageBox.Show("Unable to open strip chart file: " + vbCrLf + vbCrLf + ex.Message, _
                                        "Open Strip Chart File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If
            End If

        End If
        Me.Refresh()

    End Sub



    Private Sub pbGraph_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGraph.MouseHover
        ' Takes focus on hover so that keyboard and mouse-wheel input reaches the graph without a
        ' click.
        pbGraph.Focus()
    End Sub

    Private Sub SaveImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveImageToolStripMenuItem.Click
        ' Image saving is done by the containing form, which must be a frmStripChart for the cast
        ' to succeed.
        CType(Me.ParentForm, frmStripChart).SaveImage()

    End Sub

    Private Sub ControlInterface_SelectedTraceChanged(ByVal selTrace As TRACES) Handles ControlInterface.SelectedTraceChanged
        ' Re-raises the inner control's selection change as this control's own event, so hosts
        ' subscribe only to UStripChart.
        RaiseEvent SelectedTraceChanged(selTrace)
    End Sub

End Class

#Region "Trace Control Elements"
''' <summary>
''' Holds one trace: its points in time order of arrival, plus the colour, style and visibility used
''' to draw it.
''' </summary>
Public Class CTrace
    ''' <summary>
    ''' Must be assigned before AddPoint is called, since AddPoint reads its elapsed time.
    ''' </summary>
    Public _sw As System.Diagnostics.Stopwatch
    ''' <summary>
    ''' The open handler fills this with a plain object for traces loaded from a file.
    ''' </summary>
    Public _source As Object
    Public _SN As String
    ''' <summary>
    ''' Stays Nothing until the first point is added; after that it holds one element per added
    ''' point.
    ''' </summary>
    Public _trace As PointF()
    Dim __traceStyle As TRACE_STYLE = TRACE_STYLE.SOLID
    Dim __traceColor As Color = Color.Green
    Dim __traceVisible As Boolean = True
    ''' <summary>
    ''' Markers are hidden by default, but the file loader turns them on for every trace it creates.
    ''' </summary>
    Public Property _markerVisible As Boolean = False
    Public Property _markerStyle As UStripChart.MARKER_STYLE = UStripChart.MARKER_STYLE.X_MKR
    Public Property _markerColor As Color = Color.Black
    Public Property _traceStyle As TRACE_STYLE
        Get
            Return __traceStyle
        End Get
        Set(ByVal value As TRACE_STYLE)
            __traceStyle = value
        End Set
    End Property
    Public Property _traceColor As Color
        Get
            Return __traceColor
        End Get
        Set(ByVal value As Color)
            __traceColor = value
        End Set
    End Property
    Public Property _traceVisible As Boolean
        Get
            Return __traceVisible
        End Get
        Set(ByVal value As Boolean)
            __traceVisible = value

        End Set
    End Property

    ''' <summary>
    ''' Adds a live reading: X is the time in seconds on the chart's shared stopwatch (_sw), Y the
    ''' value.
    ''' </summary>
    Public Sub AddPoint(ByVal value As Double)
        ' Converts elapsed stopwatch time to seconds as Single, so live points share the time axis
        ' used by file points.
        Dim t As Single = CSng(_sw.Elapsed.TotalSeconds)
        AddPointFromFile(t, CSng(value))
    End Sub

    ''' <summary>
    ''' Adds a point as read from a strip chart file (time in seconds, value).
    ''' </summary>
    Public Sub AddPointFromFile(ByVal x As Single, ByVal y As Single)
        ' The first point creates a one-element array; each later point copies the array into one
        ' a single element longer, so adding n points copies on the order of n squared elements.
        If IsNothing(_trace) Then
            ReDim _trace(0)
        Else
            ReDim Preserve _trace(_trace.Length)
        End If
        ' The new point always goes in the last slot, so points stay in the order they were added.
        _trace(_trace.GetUpperBound(0)) = New PointF(x, y)
    End Sub

End Class
#End Region
