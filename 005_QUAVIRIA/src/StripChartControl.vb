' Exposes a UStripChart's settings as properties, so a PropertyGrid or calling code can read and
' change them through one object. Each getter reads a field or control on the parent chart.
' Setters take one of two routes. Some assign the chart's field and then usually call SaveSettings
' and Refresh. Others trigger one of the chart's menu items with PerformClick, so the chart's own
' click handler makes the change. SelTrace chooses which of the four traces the Sel* properties
' act on and raises SelectedTraceChanged. The hidden Ctl*1 to Ctl*4 properties do the same work
' for one fixed trace each.
Option Strict On
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' The Description, Category, DisplayName and Browsable attributes on each property decide how a
''' PropertyGrid labels, groups and shows it. Members marked Browsable(False) stay reachable from
''' code.
''' </summary>
Public Class StripChartControl
    ''' <summary>
    ''' The chart this object edits. Only the constructor that takes a control assigns it. Every
    ''' property except SelTrace reads through it, so a Nothing value makes those properties fail.
    ''' </summary>
    Dim parentControl As UStripChart
    ''' <summary>
    ''' The trace the Sel* properties act on. It starts at TRACE_1, and its numeric value also
    ''' serves as the index into parentControl._traces.
    ''' </summary>
    Dim _selectedTrace As TRACES = TRACES.TRACE_1
    Dim _scrollingMode As UStripChart.SCROLLING_CMDS = UStripChart.SCROLLING_CMDS.CMD_AUTO_SCROLLING

    ''' <summary>
    ''' Signature of SelectedTraceChanged; handlers receive the trace just selected.
    ''' </summary>
    Public Delegate Sub SelectedTraceChangedEventHandler(ByVal selTrace As TRACES)
    Public Event SelectedTraceChanged As SelectedTraceChangedEventHandler

    ''' <summary>
    ''' Six vertical resolution steps named in dB, ordered from finest to coarsest.
    ''' </summary>
    Enum V_RES
        _0_2_dB
        _0_5_dB
        _1_dB
        _2_dB
        _5_dB
        _10_dB
    End Enum

    ''' <summary>
    ''' Choices offered by CtlDrawMode; its getter maps each one to a GDI+ SmoothingMode.
    ''' </summary>
    Enum TraceDrawMode
        ANTI_ALIAS
        FAST
        HIGH_QUALITY
    End Enum

    <Description("Sets background color of the display span of the display grid (1 second to 10 hours)"), Category("General"), Browsable(True), DisplayName("Background Color"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlBackGroundColor() As Color
        Get
            ' Reads the picture box's color rather than the user control's, because the setter
            ' keeps both the same.
            CtlBackGroundColor = parentControl.pbGraph.BackColor
        End Get
        Set(ByVal Value As Color)
            ' Both the control and its pbGraph take the color so the plot and its surroundings
            ' match. SaveSettings then persists it and Refresh repaints.
            parentControl.BackColor = Value
            parentControl.pbGraph.BackColor = Value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set     'CtlBackgroundColor
    End Property

    <Description("Sets color of the text"), Category("General"), Browsable(True), DisplayName("Text Color"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlForeGroundColor() As Color
        Get
            CtlForeGroundColor = parentControl.ForeColor
        End Get
        Set(ByVal Value As Color)
            ' Unlike the background color, this setter does not call SaveSettings; it only
            ' repaints.
            parentControl.ForeColor = Value
            parentControl.Refresh()
        End Set     'CtlForegroundColor
    End Property

    <Description("Sets the color of the grid"), Category("Grid"), Browsable(True), DisplayName("Grid Color"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlGridColor() As Color
        Get
            Return parentControl._gridColor
        End Get
        Set(ByVal Value As Color)
            ' Writes the chart's field directly, persists it, then repaints so the new grid color
            ' shows at once.
            parentControl._gridColor = Value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

    <Description("Sets wither the grid is visible"), Category("Grid"), Browsable(True), DisplayName("Show Grid"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlGridVisible() As Boolean
        Get
            Return parentControl._showGrid
        End Get
        Set(ByVal Value As Boolean)
            ' Same steps as the grid color: field, SaveSettings, Refresh.
            parentControl._showGrid = Value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

    <Description("Sets wither the grid is drawn on top (last) of or beneath the trace (first)"), Category("Grid"), Browsable(True), DisplayName("Grid On Top)"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlGridOnTop() As Boolean
        Get
            ' True has the grid drawn after the traces, so it lies over them; False draws it
            ' first, beneath them.
            Return parentControl._drawGridLast
        End Get
        Set(ByVal Value As Boolean)
            parentControl._drawGridLast = Value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

    <Description("Sets the draw (smoothing) mode"), Category("General"), Browsable(True), DisplayName("Draw mode"), [ReadOnly](False), DefaultValue(0)> _
    Public Property CtlDrawMode() As TraceDrawMode
        Get
            ' Maps the chart's SmoothingMode back to the enum. Any mode not listed, such as
            ' SmoothingMode.None or Default, is reported as ANTI_ALIAS, so the getter never
            ' returns a value outside the enum.
            Select Case parentControl._smoothing
                Case Drawing2D.SmoothingMode.AntiAlias
                    Return TraceDrawMode.ANTI_ALIAS
                Case Drawing2D.SmoothingMode.HighSpeed
                    Return TraceDrawMode.FAST
                Case Drawing2D.SmoothingMode.HighQuality
                    Return TraceDrawMode.HIGH_QUALITY
                Case Else
                    Return TraceDrawMode.ANTI_ALIAS
            End Select
        End Get
        Set(ByVal Value As TraceDrawMode)
            ' Clicks the matching menu item instead of writing _smoothing, leaving the change to
            ' that item's click handler. A value outside the three cases clicks nothing but still
            ' reaches SaveSettings.
            Select Case Value
                Case TraceDrawMode.FAST
                    parentControl.FastToolStripMenuItem.PerformClick()
                Case TraceDrawMode.ANTI_ALIAS
                    parentControl.AntiAliasToolStripMenuItem.PerformClick()
                Case TraceDrawMode.HIGH_QUALITY
                    parentControl.HighQualityToolStripMenuItem.PerformClick()
            End Select
            parentControl.SaveSettings()
        End Set     'CtlDrawMode
    End Property

    ''' <summary>
    ''' Every Sel* property below reads _selectedTrace, so set this first before reading or writing
    ''' them.
    ''' </summary>
    <Description("Selects the trace to which other properties apply"), Category("Trace && Markers"), Browsable(True), DisplayName("* Selected Trace")> _
    Public Property SelTrace() As TRACES
        Get
            SelTrace = _selectedTrace
        End Get
        Set(ByVal Value As TRACES)
            ' The event is raised on every assignment, even when the value has not changed, so
            ' handlers see repeats.
            _selectedTrace = Value
            RaiseEvent SelectedTraceChanged(_selectedTrace)
        End Set
    End Property

    <Description("Gets the serial number of sensor associated with the selected Trace "), Category("Trace && Markers"), Browsable(True), DisplayName("Device SN#")> _
    Public ReadOnly Property SelTraceSN() As String
        Get
            ' Starts as "" so the property returns empty text when the chart has no trace list or
            ' too few traces for the selected index.
            SelTraceSN = ""
            If Not (IsNothing(parentControl._traces)) Then
                ' GetUpperBound(0) is the last valid index. For example, with two traces it is 1,
                ' so a selected trace whose value is 2 or 3 yields "" instead of reading past the
                ' end.
                If (parentControl._traces.GetUpperBound(0) >= _selectedTrace) Then
                    SelTraceSN = parentControl._traces(_selectedTrace)._SN
                End If
            End If
        End Get
    End Property

    <Description("Gets the color of the selected Trace "), Category("Trace && Markers"), Browsable(True), DisplayName("Trace Color")> _
    Public Property SelTraceColor() As Color
        Get
            ' Case 0 matches the first trace by its numeric value. A selected value that matches
            ' none of the four cases leaves the result at the default Color, which equals
            ' Color.Empty.
            Select Case _selectedTrace
                Case 0
                    SelTraceColor = parentControl._traceColor1
                Case TRACES.TRACE_2
                    SelTraceColor = parentControl._traceColor2
                Case TRACES.TRACE_3
                    SelTraceColor = parentControl._traceColor3
                Case TRACES.TRACE_4
                    SelTraceColor = parentControl._traceColor4
            End Select
        End Get
        Set(ByVal Value As Color)
            ' Stores the color in the chart's per-trace field first, so the following SaveSettings
            ' persists it.
            Select Case _selectedTrace
                Case 0
                    parentControl._traceColor1 = Value
                Case TRACES.TRACE_2
                    parentControl._traceColor2 = Value
                Case TRACES.TRACE_3
                    parentControl._traceColor3 = Value
                Case TRACES.TRACE_4
                    parentControl._traceColor4 = Value
            End Select
            parentControl.SaveSettings()
            ' Copies the color onto the live trace object only when _traces has an entry at that
            ' index; Count must exceed the index. No Refresh follows, so the change shows on the
            ' next repaint.
            If (parentControl._traces.Count > _selectedTrace) Then
                parentControl._traces(_selectedTrace)._traceColor = Value
            End If
        End Set     'Selected Trace Color
    End Property

    <Description("Determines if the selected Trace is visible"), Category("Trace && Markers"), Browsable(True), DisplayName("Trace Visible")> _
    Public Property SelTraceVisible() As Boolean
        Get
            Select Case _selectedTrace
                Case 0
                    SelTraceVisible = parentControl._traceVisible1
                Case TRACES.TRACE_2
                    SelTraceVisible = parentControl._traceVisible2
                Case TRACES.TRACE_3
                    SelTraceVisible = parentControl._traceVisible3
                Case TRACES.TRACE_4
                    SelTraceVisible = parentControl._traceVisible4
            End Select
        End Get
        Set(ByVal Value As Boolean)
            ' Value is not consulted. The matching show-trace menu item is clicked, and the
            ' resulting visibility is whatever that item's click handler sets.
            Select Case _selectedTrace
                Case 0
                    parentControl.mnuShowTrace1.PerformClick()
                Case TRACES.TRACE_2
                    parentControl.mnuShowTrace2.PerformClick()
                Case TRACES.TRACE_3
                    parentControl.mnuShowTrace3.PerformClick()
                Case TRACES.TRACE_4
                    parentControl.mnuShowTrace4.PerformClick()
            End Select
            parentControl.SaveSettings()
        End Set     'Selected Trace Visible
    End Property

    <Description("Determines marker color for the selected trace"), Category("Trace && Markers"), Browsable(True), DisplayName("Marker color")> _
    Public Property SelTraceMarkerColor() As Color
        Get
            Select Case _selectedTrace
                Case 0
                    SelTraceMarkerColor = parentControl._markerColor1
                Case TRACES.TRACE_2
                    SelTraceMarkerColor = parentControl._markerColor2
                Case TRACES.TRACE_3
                    SelTraceMarkerColor = parentControl._markerColor3
                Case TRACES.TRACE_4
                    SelTraceMarkerColor = parentControl._markerColor4
            End Select
        End Get
        Set(ByVal Value As Color)
            Select Case _selectedTrace
                Case 0
                    parentControl._markerColor1 = Value
                Case TRACES.TRACE_2
                    parentControl._markerColor2 = Value
                Case TRACES.TRACE_3
                    parentControl._markerColor3 = Value
                Case TRACES.TRACE_4
                    parentControl._markerColor4 = Value
            End Select
            parentControl.SaveSettings()
            ' Mirrors the marker color onto the existing trace object, as SelTraceColor does for
            ' the trace color.
            If (parentControl._traces.Count > _selectedTrace) Then
                parentControl._traces(_selectedTrace)._markerColor = Value
            End If
        End Set     'Selected Trace Marker Color
    End Property

    <Description("Determines if the markers are visible for the selected Trace"), Category("Trace && Markers"), Browsable(True), DisplayName("Markers Visible")> _
    Public Property SelTraceMarkerVisible() As Boolean
        Get
            Select Case _selectedTrace
                Case 0
                    SelTraceMarkerVisible = parentControl._markerVisible1
                Case TRACES.TRACE_2
                    SelTraceMarkerVisible = parentControl._markerVisible2
                Case TRACES.TRACE_3
                    SelTraceMarkerVisible = parentControl._markerVisible3
                Case TRACES.TRACE_4
                    SelTraceMarkerVisible = parentControl._markerVisible4
            End Select
        End Get
        Set(ByVal Value As Boolean)
            ' As with trace visibility, Value is ignored and the marker menu item is clicked.
            ' Unlike SelTraceVisible, this setter does not call SaveSettings.
            Select Case _selectedTrace
                Case 0
                    parentControl.mnuShowMarkers1.PerformClick()
                Case TRACES.TRACE_2
                    parentControl.mnuShowMarkers2.PerformClick()
                Case TRACES.TRACE_3
                    parentControl.mnuShowMarkers3.PerformClick()
                Case TRACES.TRACE_4
                    parentControl.mnuShowMarkers4.PerformClick()
            End Select
        End Set
    End Property

    <Description("Determines the marker style for the selected Trace"), Category("Trace && Markers"), Browsable(True), DisplayName("Markers Style")> _
    Public Property SelTraceMarkerStyle() As UStripChart.MARKER_STYLE
        Get
            Select Case _selectedTrace
                Case 0
                    SelTraceMarkerStyle = parentControl._markerStyle1
                Case TRACES.TRACE_2
                    SelTraceMarkerStyle = parentControl._markerStyle2
                Case TRACES.TRACE_3
                    SelTraceMarkerStyle = parentControl._markerStyle3
                Case TRACES.TRACE_4
                    SelTraceMarkerStyle = parentControl._markerStyle4
            End Select
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            ' Each branch clicks the menu item for the requested style so the menu reflects it,
            ' then calls SetMarkerStyle with the 1-based trace number; TRACE_2, for example,
            ' passes 2. A style other than the three listed skips the click but still reaches
            ' SetMarkerStyle.
            Select Case _selectedTrace
                Case 0
                    Select Case Value
                        Case UStripChart.MARKER_STYLE.X_MKR
                            parentControl.mnuMarkersStyleX1.PerformClick()
                        Case UStripChart.MARKER_STYLE.FILLED_RECT
                            parentControl.mnuMarkersStyleFilled1.PerformClick()
                        Case UStripChart.MARKER_STYLE.OPEN_RECT
                            parentControl.mnuMarkersStyleOpen1.PerformClick()
                    End Select
                    parentControl.SetMarkerStyle(1, Value)
                Case TRACES.TRACE_2
                    Select Case Value
                        Case UStripChart.MARKER_STYLE.X_MKR
                            parentControl.mnuMarkersStyleX2.PerformClick()
                        Case UStripChart.MARKER_STYLE.FILLED_RECT
                            parentControl.mnuMarkersStyleFilled2.PerformClick()
                        Case UStripChart.MARKER_STYLE.OPEN_RECT
                            parentControl.mnuMarkersStyleOpen2.PerformClick()
                    End Select
                    parentControl.SetMarkerStyle(2, Value)
                Case TRACES.TRACE_3
                    Select Case Value
                        Case UStripChart.MARKER_STYLE.X_MKR
                            parentControl.mnuMarkersStyleX3.PerformClick()
                        Case UStripChart.MARKER_STYLE.FILLED_RECT
                            parentControl.mnuMarkersStyleFilled3.PerformClick()
                        Case UStripChart.MARKER_STYLE.OPEN_RECT
                            parentControl.mnuMarkersStyleOpen3.PerformClick()
                    End Select
                    parentControl.SetMarkerStyle(3, Value)
                Case TRACES.TRACE_4
                    Select Case Value
                        Case UStripChart.MARKER_STYLE.X_MKR
                            parentControl.mnuMarkersStyleX4.PerformClick()
                        Case UStripChart.MARKER_STYLE.FILLED_RECT
                            parentControl.mnuMarkersStyleFilled4.PerformClick()
                        Case UStripChart.MARKER_STYLE.OPEN_RECT
                            parentControl.mnuMarkersStyleOpen4.PerformClick()
                    End Select
                    parentControl.SetMarkerStyle(4, Value)
            End Select
            parentControl.SaveSettings()
        End Set     'SelTracMarkerStyle
    End Property



    ''' <summary>
    ''' Each Ctl* property below addresses one fixed trace and is hidden from the grid. Together
    ''' they cover, per trace, what the Sel* properties do for the selected trace.
    ''' </summary>
    <Description("Sets the color of markers 1"), Category("Trace 1"), Browsable(False), DisplayName("Marker Color")> _
    Public Property CtlMarkerColor1() As Color
        Get
            CtlMarkerColor1 = parentControl._markerColor1
        End Get
        Set(ByVal Value As Color)
            ' Writes the stored color, persists it, copies it onto trace index 0 if that trace
            ' exists, then repaints. The setters for traces 2 to 4 follow the same steps without
            ' the Refresh.
            parentControl._markerColor1 = Value
            parentControl.SaveSettings()
            If (parentControl._traces.Count > 0) Then
                parentControl._traces(0)._markerColor = Value
            End If
            parentControl.Refresh()
        End Set     'CtlMarkerColor
    End Property

    <Description("Sets the visibility of markers 1"), Category("Trace 1"), Browsable(False), DisplayName("Marker Visible"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlShowMarker1() As Boolean
        Get
            CtlShowMarker1 = parentControl._markerVisible1
        End Get
        Set(ByVal Value As Boolean)
            ' Ignores Value and clicks the menu item, so the result follows that item's click
            ' handler. None of the CtlShowMarker setters call SaveSettings.
            parentControl.mnuShowMarkers1.PerformClick()
        End Set
    End Property

    <Description("Sets the style of marker 1"), Category("Trace 1"), Browsable(False), DisplayName("Marker Style")> _
    Public Property CtlMarkerStyle1() As UStripChart.MARKER_STYLE
        Get
            CtlMarkerStyle1 = parentControl._markerStyle1
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            ' Same sequence as SelTraceMarkerStyle uses for trace 1: click the style menu item,
            ' call SetMarkerStyle(1, Value), then save.
            Select Case Value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX1.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_RECT
                    parentControl.mnuMarkersStyleFilled1.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_RECT
                    parentControl.mnuMarkersStyleOpen1.PerformClick()
            End Select
            parentControl.SetMarkerStyle(1, Value)
            parentControl.SaveSettings()
        End Set     'MarkerStyle
    End Property


    <Description("Sets the color of marker 2"), Category("Trace 2"), Browsable(False), DisplayName("Marker Color")> _
    Public Property CtlMarkerColor2() As Color
        Get
            CtlMarkerColor2 = parentControl._markerColor2
        End Get
        Set(ByVal Value As Color)
            parentControl._markerColor2 = Value
            parentControl.SaveSettings()
            ' Trace 2 lives at index 1, so at least two traces must exist before the live object
            ' is updated.
            If (parentControl._traces.Count > 1) Then
                parentControl._traces(1)._markerColor = Value
            End If
        End Set     'CtlMarkerColor
    End Property

    <Description("Sets the visibility of marker 2"), Category("Trace 2"), Browsable(False), DisplayName("Marker Visible"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlShowMarker2() As Boolean
        Get
            CtlShowMarker2 = parentControl._markerVisible2
        End Get
        Set(ByVal Value As Boolean)
            parentControl.mnuShowMarkers2.PerformClick()
        End Set
    End Property

    <Description("Sets the style of marker 2"), Category("Trace 2"), Browsable(False), DisplayName("Marker Style")> _
    Public Property CtlMarkerStyle2() As UStripChart.MARKER_STYLE
        Get
            CtlMarkerStyle2 = parentControl._markerStyle2
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            Select Case Value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX2.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_RECT
                    parentControl.mnuMarkersStyleFilled2.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_RECT
                    parentControl.mnuMarkersStyleOpen2.PerformClick()
            End Select
            parentControl.SetMarkerStyle(2, Value)
            parentControl.SaveSettings()
        End Set     'MarkerStyle
    End Property


    <Description("Sets the color of marker 3"), Category("Trace 3"), Browsable(False), DisplayName("Marker Color")> _
    Public Property CtlMarkerColor3() As Color
        Get
            CtlMarkerColor3 = parentControl._markerColor3
        End Get
        Set(ByVal Value As Color)
            parentControl._markerColor3 = Value
            parentControl.SaveSettings()
            ' Trace 3 is index 2 of _traces, so Count must be at least 3.
            If (parentControl._traces.Count > 2) Then
                parentControl._traces(2)._markerColor = Value
            End If
        End Set     'CtlMarkerColor
    End Property

    <Description("Sets the visibility of marker 3"), Category("Trace 3"), Browsable(False), DisplayName("Marker Visible"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlShowMarker3() As Boolean
        Get
            CtlShowMarker3 = parentControl._markerVisible3
        End Get
        Set(ByVal Value As Boolean)
            parentControl.mnuShowMarkers3.PerformClick()
        End Set
    End Property

    <Description("Sets the style of marker 3"), Category("Trace 3"), Browsable(False), DisplayName("Marker Style")> _
    Public Property CtlMarkerStyle3() As UStripChart.MARKER_STYLE
        Get
            CtlMarkerStyle3 = parentControl._markerStyle3
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            Select Case Value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX3.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_RECT
                    parentControl.mnuMarkersStyleFilled3.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_RECT
                    parentControl.mnuMarkersStyleOpen3.PerformClick()
            End Select
            parentControl.SetMarkerStyle(3, Value)
            parentControl.SaveSettings()
        End Set     'MarkerStyle
    End Property

    <Description("Sets the color of marker 4"), Category("Trace 4"), Browsable(False), DisplayName("Marker Color")> _
    Public Property CtlMarkerColor4() As Color
        Get
            CtlMarkerColor4 = parentControl._markerColor4
        End Get
        Set(ByVal Value As Color)
            parentControl._markerColor4 = Value
            parentControl.SaveSettings()
            ' Trace 4 is index 3, so the live object is updated only when four or more traces
            ' exist.
            If (parentControl._traces.Count > 3) Then
                parentControl._traces(3)._markerColor = Value
            End If
        End Set     'CtlMarkerColor
    End Property

    <Description("Sets the visibility of marker 4"), Category("Trace 4"), Browsable(False), DisplayName("Marker Visible"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlShowMarker4() As Boolean
        Get
            CtlShowMarker4 = parentControl._markerVisible4
        End Get
        Set(ByVal Value As Boolean)
            parentControl.mnuShowMarkers4.PerformClick()
        End Set
    End Property

    <Description("Sets the style of marker 4"), Category("Trace 4"), Browsable(False), DisplayName("Marker Style")> _
    Public Property CtlMarkerStyle4() As UStripChart.MARKER_STYLE
        Get
            CtlMarkerStyle4 = parentControl._markerStyle4
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            Select Case Value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX4.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_RECT
                    parentControl.mnuMarkersStyleFilled4.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_RECT
                    parentControl.mnuMarkersStyleOpen4.PerformClick()
            End Select
            parentControl.SetMarkerStyle(4, Value)
            parentControl.SaveSettings()
        End Set     'MarkerStyle
    End Property


    <Description("Gets the serial number of the sensor associated with Trace 1"), Category("Trace 1"), Browsable(False), DisplayName("Device SN#")> _
    Public ReadOnly Property CtlTraceSN1() As String
        Get
            CtlTraceSN1 = ""
            If Not (IsNothing(parentControl._traces)) Then
                ' An upper bound of 0 or more means at least one trace exists; a missing or empty
                ' list gives "".
                If (parentControl._traces.GetUpperBound(0) >= 0) Then
                    CtlTraceSN1 = parentControl._traces(0)._SN
                End If
            End If
        End Get
    End Property

    <Description("Sets the color of the trace 1"), Category("Trace 1"), Browsable(False), DisplayName("Trace Color")> _
    Public Property CtlTraceColor1() As Color
        Get
            CtlTraceColor1 = parentControl._traceColor1
        End Get
        Set(ByVal Value As Color)
            parentControl._traceColor1 = Value
            parentControl.SaveSettings()
            ' Trace 1 is index 0 of _traces; the color is copied there only when the list has an
            ' entry.
            If (parentControl._traces.Count > 0) Then
                parentControl._traces(0)._traceColor = Value
            End If
        End Set     'CtlTraceColor
    End Property

    <Description("Sets the visibility of the trace 1"), Category("Trace 1"), Browsable(False), DisplayName("Trace Visible"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlShowTrace1() As Boolean
        Get
            CtlShowTrace1 = parentControl._traceVisible1
        End Get
        Set(ByVal Value As Boolean)
            ' Value is ignored: visibility follows the menu item's click handler, and no
            ' SaveSettings call follows. The other CtlShowTrace setters behave the same way.
            parentControl.mnuShowTrace1.PerformClick()
        End Set
    End Property

    <Description("Gets the serial number of the sensor associated with Trace 2"), Category("Trace 2"), Browsable(False), DisplayName("Device SN#")> _
    Public ReadOnly Property CtlTraceSN2() As String
        Get
            CtlTraceSN2 = ""
            If Not (IsNothing(parentControl._traces)) Then
                ' Needs an upper bound of at least 1, meaning two traces, before index 1 is read.
                If (parentControl._traces.GetUpperBound(0) >= 1) Then
                    CtlTraceSN2 = parentControl._traces(1)._SN
                End If
            End If
        End Get
    End Property

    <Description("Sets the color of the trace 2"), Category("Trace 2"), Browsable(False), DisplayName("Trace Color")> _
    Public Property CtlTraceColor2() As Color
        Get
            CtlTraceColor2 = parentControl._traceColor2
        End Get
        Set(ByVal Value As Color)
            parentControl._traceColor2 = Value
            parentControl.SaveSettings()
            If (parentControl._traces.Count > 1) Then
                parentControl._traces(1)._traceColor = Value
            End If
        End Set     'CtlTraceColor
    End Property

    <Description("Sets the visibility of the trace 2"), Category("Trace 2"), Browsable(False), DisplayName("Trace Visible"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlShowTrace2() As Boolean
        Get
            CtlShowTrace2 = parentControl._traceVisible2
        End Get
        Set(ByVal Value As Boolean)
            parentControl.mnuShowTrace2.PerformClick()
        End Set
    End Property

    <Description("Gets the serial number of the sensor associated with Trace 3"), Category("Trace 3"), Browsable(False), DisplayName("Device SN#")> _
    Public ReadOnly Property CtlTraceSN3() As String
        Get
            CtlTraceSN3 = ""
            If Not (IsNothing(parentControl._traces)) Then
                ' Needs at least three traces, an upper bound of 2, before index 2 is read.
                If (parentControl._traces.GetUpperBound(0) >= 2) Then
                    CtlTraceSN3 = parentControl._traces(2)._SN
                End If
            End If
        End Get
    End Property

    <Description("Sets the color of the trace 3"), Category("Trace 3"), Browsable(False), DisplayName("Trace Color")> _
    Public Property CtlTraceColor3() As Color
        Get
            CtlTraceColor3 = parentControl._traceColor3
        End Get
        Set(ByVal Value As Color)
            parentControl._traceColor3 = Value
            parentControl.SaveSettings()
            If (parentControl._traces.Count > 2) Then
                parentControl._traces(2)._traceColor = Value
            End If
        End Set     'CtlTraceColor
    End Property

    <Description("Sets the visibility of the trace 3"), Category("Trace 3"), Browsable(False), DisplayName("Trace Visible"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlShowTrace3() As Boolean
        Get
            CtlShowTrace3 = parentControl._traceVisible3
        End Get
        Set(ByVal Value As Boolean)
            parentControl.mnuShowTrace3.PerformClick()
        End Set
    End Property

    <Description("Gets the serial number of the sensor associated with Trace 4"), Category("Trace 4"), Browsable(False), DisplayName("Device SN#")> _
    Public ReadOnly Property CtlTraceSN4() As String
        Get
            CtlTraceSN4 = ""
            If Not (IsNothing(parentControl._traces)) Then
                ' Needs all four traces, an upper bound of 3, before index 3 is read.
                If (parentControl._traces.GetUpperBound(0) >= 3) Then
                    CtlTraceSN4 = parentControl._traces(3)._SN
                End If
            End If
        End Get
    End Property

    <Description("Sets the color of the trace 4"), Category("Trace 4"), Browsable(False), DisplayName("Trace Color")> _
    Public Property CtlTraceColor4() As Color
        Get
            CtlTraceColor4 = parentControl._traceColor4
        End Get
        Set(ByVal Value As Color)
            parentControl._traceColor4 = Value
            parentControl.SaveSettings()
            If (parentControl._traces.Count > 3) Then
                parentControl._traces(3)._traceColor = Value
            End If
        End Set     'CtlTraceColor
    End Property

    <Description("Sets the visibility of the trace 4"), Category("Trace 4"), Browsable(False), DisplayName("Trace Visible"), [ReadOnly](False), DefaultValue(False)> _
    Public Property CtlShowTrace4() As Boolean
        Get
            CtlShowTrace4 = parentControl._traceVisible4
        End Get
        Set(ByVal Value As Boolean)
            parentControl.mnuShowTrace4.PerformClick()
        End Set
    End Property


    <Description("Sets horizontal span (time) of the display"), Category("Layout"), Browsable(True), DisplayName("Span"), [ReadOnly](False), TypeConverter(GetType(CSpanList))> _
    Public Property CtlSpan() As String
        Get
            ' Takes the span text from the chart itself, so it always matches the menu choice
            ' currently in effect.
            Return parentControl.CurrentSpanString()
        End Get
        Set(ByVal Value As String)
            ' Matches the exact text, including spacing and case; for example "1 min" clicks
            ' mnu1min. Any other string, such as "2 min", changes nothing. The CSpanList type
            ' converter is attached to this property for the grid.
            Select Case Value
                Case "1 sec"
                    parentControl.mnu1sec.PerformClick()
                Case "3 sec"
                    parentControl.mnu3sec.PerformClick()
                Case "10 sec"
                    parentControl.mnu10sec.PerformClick()
                Case "30 sec"
                    parentControl.mnu30sec.PerformClick()
                Case "1 min"
                    parentControl.mnu1min.PerformClick()
                Case "3 min"
                    parentControl.mnu3min.PerformClick()
                Case "10 min"
                    parentControl.mnu10min.PerformClick()
                Case "30 min"
                    parentControl.mnu30min.PerformClick()
                Case "1 hr"
                    parentControl.mnu1hr.PerformClick()
                Case "3 hr"
                    parentControl.mnu3hr.PerformClick()
                Case "10 hr"
                    parentControl.mnu10hr.PerformClick()
            End Select
        End Set
    End Property

    <Description("Sets value of the top of the display grid (reference level)"), Category("Layout"), Browsable(True), DisplayName("Reference level (dBm)"), [ReadOnly](False)> _
    Public Property CtlRefLevel() As Single
        Get
            ' The up-down's Value is a Decimal; CSng and CDec convert between it and the Single
            ' this property exposes.
            CtlRefLevel = CSng(parentControl.udRefLevel.Value)
        End Get
        Set(ByVal Value As Single)
            parentControl.udRefLevel.Value = CDec(Value)
            ' The setter repaints but does not call SaveSettings.
            parentControl.Refresh()
        End Set
    End Property

    <Description("Sets the vertical resolution"), Category("Layout"), Browsable(True), DisplayName("Vertical Resolution (dB/div)"), [ReadOnly](False), TypeConverter(GetType(CVertResList))> _
    Public Property CtlVertResolution() As String
        Get

            ' Maps the up-down count to a label from CVertResList._vertRes: 2 gives entry 0, 5
            ' gives entry 1, and so on up to 100 giving entry 5. A value of 20, for instance,
            ' returns _vertRes(3). Any other count, say 15, comes back as its own number text
            ' "15".
            Select Case parentControl.udHeightN.Value
                Case 2
                    Return CVertResList._vertRes(0)
                Case 5
                    Return CVertResList._vertRes(1)
                Case 10
                    Return CVertResList._vertRes(2)
                Case 20
                    Return CVertResList._vertRes(3)
                Case 50
                    Return CVertResList._vertRes(4)
                Case 100
                    Return CVertResList._vertRes(5)
                Case Else
                    Return CStr(parentControl.udHeightN.Value)
            End Select
        End Get
        Set(ByVal Value As String)
            ' Accepts only these six exact labels, each clicking its resolution menu item. Any
            ' other text changes nothing except for the Refresh that follows.
            Select Case Value
                Case "0.2 dB/div"
                    parentControl.mnu_2dBdiv.PerformClick()
                Case "0.5 dB/div"
                    parentControl.mnu_5dBdiv.PerformClick()
                Case "1.0 dB/div"
                    parentControl.mnu1dBdiv.PerformClick()
                Case "2.0 dB/div"
                    parentControl.mnu2dBdiv.PerformClick()
                Case "5.0 dB/div"
                    parentControl.mnu5dBdiv.PerformClick()
                Case "10.0 dB/div"
                    parentControl.mnu10dBdiv.PerformClick()
            End Select
            parentControl.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The values are used directly as cboScrolling indexes, so Autoscrolling is index 0 and Paused
    ''' is index 1.
    ''' </summary>
    Public Enum TraceDataDisplay
        Autoscrolling
        Paused
    End Enum

    <Description("Causes the display to scroll, pause or clears the data"), Category("General"), Browsable(False), DisplayName("Data Display"), [ReadOnly](False), DefaultValue(False)> _
    Public Property DataDisplay() As TraceDataDisplay
        Get
            ' Converts the combo's selected index to the enum. With nothing selected the index is
            ' -1, which names neither member.
            Return CType(parentControl.cboScrolling.SelectedIndex, TraceDataDisplay)
        End Get
        Set(ByVal Value As TraceDataDisplay)
            ' Assigning SelectedIndex raises the combo's SelectedIndexChanged event, so any
            ' handler on that event runs as though the entry had been picked by hand.
            parentControl.cboScrolling.SelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Binds this object to its chart. CType throws InvalidCastException if prnt is not a
    ''' UStripChart, so only that control may be passed.
    ''' </summary>
    Sub New(ByVal prnt As UserControl)
        MyBase.new()
        parentControl = CType(prnt, UStripChart)
    End Sub

    ''' <summary>
    ''' Sets default marker and trace colors, visibility and the X marker style for all four traces.
    ''' The whole block is guarded by a Nothing check on parentControl, so the defaults are written
    ''' only when it is set.
    ''' </summary>
    Friend Sub New()
        MyBase.new()

        If Not (IsNothing(parentControl)) Then
            parentControl._markerColor1 = Color.Black
            parentControl._markerVisible1 = True
            parentControl._markerStyle1 = UStripChart.MARKER_STYLE.X_MKR
            parentControl._markerColor2 = Color.Black
            parentControl._markerVisible2 = True
            parentControl._markerStyle2 = UStripChart.MARKER_STYLE.X_MKR
            parentControl._markerColor3 = Color.Black
            parentControl._markerVisible3 = True
            parentControl._markerStyle3 = UStripChart.MARKER_STYLE.X_MKR
            parentControl._markerColor4 = Color.Black
            parentControl._markerVisible4 = True
            parentControl._markerStyle4 = UStripChart.MARKER_STYLE.X_MKR
            parentControl._traceColor1 = Color.Blue
            parentControl._traceVisible1 = True
            parentControl._traceColor2 = Color.Red
            parentControl._traceVisible2 = True
            parentControl._traceColor3 = Color.Green
            parentControl._traceVisible3 = True
            parentControl._traceColor4 = Color.Yellow
            parentControl._traceVisible4 = True
        End If
    End Sub         'New
End Class     'StripChartControl
