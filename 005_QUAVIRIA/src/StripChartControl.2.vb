' Exposes the settings of a UStripChart as properties for a property grid, grouped into General,
' Grid, Layout and Trace 1–4 categories by the attributes. Every property reads straight from the
' chart's fields or child controls. Setters either store a chart field and call SaveSettings, or
' call PerformClick on the chart's matching menu item so the change runs through the same handler
' a user click would. The only state is parentControl, set by the public constructor, so an
' instance must be built around its chart before any property is touched.
Imports System.ComponentModel
Public Class StripChartControl
    ''' <summary>
    ''' The chart that every property reads and writes. It stays Nothing until the public
    ''' constructor assigns it, and any property access before that throws a NullReferenceException.
    ''' </summary>
    Private parentControl As UStripChart

    ''' <summary>
    ''' Choices shown for CtlDrawMode. Each value maps to one Drawing2D.SmoothingMode in the getter
    ''' and to one menu item in the setter.
    ''' </summary>
    Public Enum TraceDrawMode
        ANTI_ALIAS
        FAST
        HIGH_QUALITY
    End Enum

    ''' <summary>
    ''' Choices for DataDisplay. Their numbers (Autoscrolling = 0, Paused = 1) are used directly as
    ''' the scrolling combo box's SelectedIndex, so the combo's items must stay in this order.
    ''' </summary>
    Public Enum TraceDataDisplay
        Autoscrolling
        Paused
    End Enum

    Public Enum V_RES
        _0_2_dB
        _0_5_dB
        _1_dB
        _2_dB
        _5_dB
        _10_dB
    End Enum

    Private _scrollingMode As UStripChart.SCROLLING_CMDS = UStripChart.SCROLLING_CMDS.CMD_AUTO_SCROLLING

    <Category("General"), _
    Browsable(True), _
    DisplayName("Background Color"), _
    Description("Sets background color of the display span of the display grid (1 second to 10 hours)"), _
    [ReadOnly](False), _
    DefaultValueAttribute(False)> _
Public Property CtlBackGroundColor() As Color
        Get
            ' Uses the BackColor of pbGraph itself rather than a stored field, so the grid shows
            ' whatever color the picture box currently has.
            Return parentControl.pbGraph.BackColor
        End Get
        Set(ByVal Value As Color)
            parentControl.pbGraph.BackColor = Value
            ' Persists the new color straight after it has been applied to the picture box.
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Grid"), _
    Browsable(True), _
    DisplayName("Grid Color"), _
    Description("Sets the color of the grid"), _
    [ReadOnly](False), _
    DefaultValueAttribute(False)> _
    Public Property CtlGridColor() As Color
        Get
            Return parentControl._gridColor
        End Get
        Set(ByVal Value As Color)
            ' Stores and persists the color, then calls Refresh so the grid is redrawn at once.
            ' The two grid setters below store and save their flags without requesting a repaint.
            parentControl._gridColor = Value
            parentControl.SaveSettings()
            parentControl.Refresh()
        End Set
    End Property

    <Category("Grid"), _
    Browsable(True), _
    DisplayName("Show Grid"), _
    Description("Sets wither the grid is visible"), _
    [ReadOnly](False), _
    DefaultValueAttribute(False)> _
    Public Property CtlGridVisible() As Boolean
        Get
            Return parentControl._showGrid
        End Get
        Set(ByVal Value As Boolean)
            ' Only the flag and the saved settings change here. Unlike CtlGridColor, no Refresh is
            ' requested.
            parentControl._showGrid = Value
            parentControl.SaveSettings()

        End Set
    End Property

    <Category("Grid"), _
     Browsable(True), _
     DisplayName("Grid On Top)"), _
     Description("Sets wither the grid is drawn on top (last) of or beneath the trace (first)"), _
     [ReadOnly](False), _
     DefaultValueAttribute(False)> _
    Public Property CtlGridOnTop() As Boolean
        Get
            Return parentControl._drawGridLast
        End Get
        Set(ByVal Value As Boolean)
            ' The stored flag picks the grid's draw order relative to the trace. It is saved but
            ' not repainted here.
            parentControl._drawGridLast = Value
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("General"), _
     Browsable(True), _
     DisplayName("Draw mode"), _
     Description("Sets the draw (smoothing) mode"), _
     [ReadOnly](False), _
     DefaultValueAttribute(TraceDrawMode.ANTI_ALIAS)> _
    Public Property CtlDrawMode() As TraceDrawMode
        Get
            ' Translates the chart's SmoothingMode back to a TraceDrawMode. Any mode outside the
            ' three mapped ones, such as SmoothingMode.None or Default, is reported as ANTI_ALIAS.
            Select Case parentControl._smoothing
                Case Drawing.Drawing2D.SmoothingMode.AntiAlias
                    Return TraceDrawMode.ANTI_ALIAS
                Case Drawing.Drawing2D.SmoothingMode.HighSpeed
                    Return TraceDrawMode.FAST
                Case Drawing.Drawing2D.SmoothingMode.HighQuality
                    Return TraceDrawMode.HIGH_QUALITY
                Case Else
                    Return TraceDrawMode.ANTI_ALIAS
            End Select
        End Get
        Set(ByVal Value As TraceDrawMode)
            ' Instead of setting _smoothing directly, clicks the matching menu item so its handler
            ' applies the mode along the same path as a user click. SaveSettings then runs after
            ' that handler has updated the chart. Example: FAST clicks FastToolStripMenuItem, and
            ' a later get returns FAST only if that handler leaves _smoothing at HighSpeed.
            Select Case Value
                Case TraceDrawMode.FAST
                    parentControl.FastToolStripMenuItem.PerformClick()
                Case TraceDrawMode.ANTI_ALIAS
                    parentControl.AntiAliasToolStripMenuItem.PerformClick()
                Case TraceDrawMode.HIGH_QUALITY
                    parentControl.HighQualityToolStripMenuItem.PerformClick()
            End Select
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 1"), _
     Browsable(True), _
     DisplayName("Marker Color"), _
     Description("Sets the color of markers 1")> _
    Public Property CtlMarkerColor1() As Color
        Get
            Return parentControl._markerColor1
        End Get
        Set(ByVal Value As Color)
            ' Stores the slot-1 marker color and saves it. The live trace at index 0 is updated
            ' only when the guard below finds at least one trace; otherwise only the stored color
            ' changes and no index is read out of range.
            parentControl._markerColor1 = Value
            parentControl.SaveSettings()
            If parentControl._traces.Count > 0 Then
                parentControl._traces(0)._markerColor = Value
            End If
        End Set
    End Property

    <Category("Trace 1"), _
   Browsable(True), _
   DisplayName("Marker Visible"), _
   Description("Sets the visibility of markers 1"), _
   [ReadOnly](False), _
   DefaultValue(False)> _
    Public Property CtlShowMarker1() As Boolean
        Get
            Return parentControl._markerVisible1
        End Get
        Set(ByVal Value As Boolean)
            ' Clicks the menu item only when the requested value differs from _markerVisible1,
            ' treating that item as a toggle of the flag. The same value twice therefore does
            ' nothing, and no SaveSettings call is made here.
            If Value <> parentControl._markerVisible1 Then parentControl.mnuShowMarkers1.PerformClick()
        End Set
    End Property

    <Category("Trace 1"), _
       Browsable(True), _
       DisplayName("Marker Style"), _
       Description("Sets the style of marker 1")> _
    Public Property CtlMarkerStyle1() As UStripChart.MARKER_STYLE
        Get
            Return parentControl._markerStyle1
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            ' Clicks the menu item for the requested style, then also passes the 1-based slot
            ' number to SetMarkerStyle and saves. A style outside the three cases clicks nothing
            ' but still reaches SetMarkerStyle and SaveSettings.
            Select Case Value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX1.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_CIRCLE
                    parentControl.mnuMarkersStyleFilled1.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_CIRCLE
                    parentControl.mnuMarkersStyleOpen1.PerformClick()
            End Select
            parentControl.SetMarkerStyle(1, Value)
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 2"), _
  Browsable(True), _
  DisplayName("Marker Color"), _
  Description("Sets the color of marker 2")> _
    Public Property CtlMarkerColor2() As Color
        Get
            Return parentControl._markerColor2
        End Get
        Set(ByVal Value As Color)
            parentControl._markerColor2 = Value
            parentControl.SaveSettings()
            ' Same pattern as slot 1 with index 1. Count > 1 ensures _traces(1) exists; for
            ' example, with one trace loaded only the stored color changes.
            If parentControl._traces.Count > 1 Then
                parentControl._traces(1)._markerColor = Value
            End If
        End Set
    End Property

    <Category("Trace 2"), _
       Browsable(True), _
       DisplayName("Marker Visible"), _
       Description("Sets the visibility of marker 2"), _
       [ReadOnly](False), _
       DefaultValue(False)> _
    Public Property CtlShowMarker2() As Boolean
        Get
            Return parentControl._markerVisible2
        End Get
        Set(ByVal Value As Boolean)
            ' Toggle-on-change, as for marker 1, compared against _markerVisible2.
            If Value <> parentControl._markerVisible2 Then parentControl.mnuShowMarkers2.PerformClick()
        End Set
    End Property

    <Category("Trace 2"), _
     Browsable(True), _
     DisplayName("Marker Style"), _
     Description("Sets the style of marker 2")> _
    Public Property CtlMarkerStyle2() As UStripChart.MARKER_STYLE
        Get
            Return parentControl._markerStyle2
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            Select Case Value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX2.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_CIRCLE
                    parentControl.mnuMarkersStyleFilled2.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_CIRCLE
                    parentControl.mnuMarkersStyleOpen2.PerformClick()
            End Select
            ' SetMarkerStyle receives slot number 2, while the matching live trace in _traces sits
            ' at index 1.
            parentControl.SetMarkerStyle(2, Value)
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 3"), _
         Browsable(True), _
         DisplayName("Marker Color"), _
         Description("Sets the color of marker 3")> _
    Public Property CtlMarkerColor3() As Color
        Get
            Return parentControl._markerColor3
        End Get
        Set(ByVal Value As Color)
            parentControl._markerColor3 = Value
            parentControl.SaveSettings()
            ' Count > 2 so that _traces(2) is written only when a third trace exists.
            If parentControl._traces.Count > 2 Then
                parentControl._traces(2)._markerColor = Value
            End If
        End Set
    End Property

    <Category("Trace 3"), _
       Browsable(True), _
       DisplayName("Marker Visible"), _
       Description("Sets the visibility of marker 3"), _
       [ReadOnly](False), _
       DefaultValue(False)> _
    Public Property CtlShowMarker3() As Boolean
        Get
            Return parentControl._markerVisible3
        End Get
        Set(ByVal Value As Boolean)
            ' Clicks only when the value differs from _markerVisible3.
            If Value <> parentControl._markerVisible3 Then parentControl.mnuShowMarkers3.PerformClick()
        End Set
    End Property

    <Category("Trace 3"), _
 Browsable(True), _
 DisplayName("Marker Style"), _
 Description("Sets the style of marker 3")> _
    Public Property CtlMarkerStyle3() As UStripChart.MARKER_STYLE
        Get
            Return parentControl._markerStyle3
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            Select Case Value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX3.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_CIRCLE
                    parentControl.mnuMarkersStyleFilled3.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_CIRCLE
                    parentControl.mnuMarkersStyleOpen3.PerformClick()
            End Select
            ' Slot number 3 pairs with _traces index 2.
            parentControl.SetMarkerStyle(3, Value)
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 4"), _
         Browsable(True), _
         DisplayName("Marker Color"), _
         Description("Sets the color of marker 4")> _
    Public Property CtlMarkerColor4() As Color
        Get
            Return parentControl._markerColor4
        End Get
        Set(ByVal Value As Color)
            parentControl._markerColor4 = Value
            parentControl.SaveSettings()
            ' Count > 3: the fourth trace is updated live only when at least four traces are
            ' loaded.
            If parentControl._traces.Count > 3 Then
                parentControl._traces(3)._markerColor = Value
            End If
        End Set
    End Property

    <Category("Trace 4"), _
      Browsable(True), _
      DisplayName("Marker Visible"), _
      Description("Sets the visibility of marker 4"), _
      [ReadOnly](False), _
      DefaultValue(False)> _
    Public Property CtlShowMarker4() As Boolean
        Get
            Return parentControl._markerVisible4
        End Get
        Set(ByVal Value As Boolean)
            ' Clicks only when the value differs from _markerVisible4.
            If Value <> parentControl._markerVisible4 Then parentControl.mnuShowMarkers4.PerformClick()
        End Set
    End Property

    <Category("Trace 4"), _
 Browsable(True), _
 DisplayName("Marker Style"), _
 Description("Sets the style of marker 4")> _
    Public Property CtlMarkerStyle4() As UStripChart.MARKER_STYLE
        Get
            Return parentControl._markerStyle4
        End Get
        Set(ByVal Value As UStripChart.MARKER_STYLE)
            Select Case Value
                Case UStripChart.MARKER_STYLE.X_MKR
                    parentControl.mnuMarkersStyleX4.PerformClick()
                Case UStripChart.MARKER_STYLE.FILLED_CIRCLE
                    parentControl.mnuMarkersStyleFilled4.PerformClick()
                Case UStripChart.MARKER_STYLE.OPEN_CIRCLE
                    parentControl.mnuMarkersStyleOpen4.PerformClick()
            End Select
            ' Slot number 4 pairs with _traces index 3.
            parentControl.SetMarkerStyle(4, Value)
            parentControl.SaveSettings()
        End Set
    End Property

    <Category("Trace 1"), _
     Browsable(True), _
     DisplayName("Device SN#"), _
     Description("Gets the serial number of the sensor associated with Trace 1")> _
    Public ReadOnly Property CtlTraceSN1() As String
        Get
            ' Starts from an empty string, so the read-only grid entry shows blank when _traces is
            ' Nothing or has too few elements. GetUpperBound(0) >= 0 means at least one element.
            ' Example: with two traces the upper bound is 1, so SN1 and SN2 return serial numbers
            ' while SN3 and SN4 return "".
            CtlTraceSN1 = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= 0 Then
                    CtlTraceSN1 = parentControl._traces(0)._SN
                End If
            End If
        End Get
    End Property

    <Category("Trace 1"), _
     Browsable(True), _
     DisplayName("Trace Color"), _
     Description("Sets the color of the trace 1")> _
    Public Property CtlTraceColor1() As Color
        Get
            Return parentControl._traceColor1
        End Get
        Set(ByVal Value As Color)
            ' Same store, save, then update-live pattern as the marker colors, writing _traceColor
            ' on the trace at index 0 only if one is loaded.
            parentControl._traceColor1 = Value
            parentControl.SaveSettings()
            If parentControl._traces.Count > 0 Then
                parentControl._traces(0)._traceColor = Value
            End If
        End Set
    End Property

    <Category("Trace 1"), _
   Browsable(True), _
   DisplayName("Trace Visible"), _
   Description("Sets the visibility of the trace 1"), _
   [ReadOnly](False), _
   DefaultValue(False)> _
    Public Property CtlShowTrace1() As Boolean
        Get
            Return parentControl._traceVisible1
        End Get
        Set(ByVal Value As Boolean)
            ' Clicks the show-trace item only when the value differs from _traceVisible1, so the
            ' item acts as a toggle. Nothing is saved here.
            If Value <> parentControl._traceVisible1 Then parentControl.mnuShowTrace1.PerformClick()
        End Set
    End Property

    <Category("Trace 2"), _
   Browsable(True), _
   DisplayName("Device SN#"), _
   Description("Gets the serial number of the sensor associated with Trace 2")> _
    Public ReadOnly Property CtlTraceSN2() As String
        Get
            ' An upper bound of at least 1, meaning two or more traces, is required before index 1
            ' is read.
            CtlTraceSN2 = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= 1 Then
                    CtlTraceSN2 = parentControl._traces(1)._SN
                End If
            End If
        End Get
    End Property

    <Category("Trace 2"), _
     Browsable(True), _
     DisplayName("Trace Color"), _
     Description("Sets the color of the trace 2")> _
     Public Property CtlTraceColor2() As Color
        Get
            Return parentControl._traceColor2
        End Get
        Set(ByVal Value As Color)
            ' Stored and saved first; the live trace at index 1 is recolored only if it exists.
            parentControl._traceColor2 = Value
            parentControl.SaveSettings()
            If parentControl._traces.Count > 1 Then
                parentControl._traces(1)._traceColor = Value
            End If
        End Set
    End Property

    <Category("Trace 2"), _
   Browsable(True), _
   DisplayName("Trace Visible"), _
   Description("Sets the visibility of the trace 2"), _
   [ReadOnly](False), _
   DefaultValue(False)> _
    Public Property CtlShowTrace2() As Boolean
        Get
            Return parentControl._traceVisible2
        End Get
        Set(ByVal Value As Boolean)
            ' Toggle-on-change against _traceVisible2.
            If Value <> parentControl._traceVisible2 Then parentControl.mnuShowTrace2.PerformClick()
        End Set
    End Property

    <Category("Trace 3"), _
   Browsable(True), _
   DisplayName("Device SN#"), _
   Description("Gets the serial number of the sensor associated with Trace 3")> _
    Public ReadOnly Property CtlTraceSN3() As String
        Get
            ' Needs an upper bound of at least 2, meaning three traces, before reading index 2.
            CtlTraceSN3 = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= 2 Then
                    CtlTraceSN3 = parentControl._traces(2)._SN
                End If
            End If
        End Get
    End Property

    <Category("Trace 3"), _
         Browsable(True), _
         DisplayName("Trace Color"), _
         Description("Sets the color of the trace 3")> _
    Public Property CtlTraceColor3() As Color
        Get
            Return parentControl._traceColor3
        End Get
        Set(ByVal Value As Color)
            ' Stored and saved; the live trace at index 2 changes only when Count > 2.
            parentControl._traceColor3 = Value
            parentControl.SaveSettings()
            If parentControl._traces.Count > 2 Then
                parentControl._traces(2)._traceColor = Value
            End If
        End Set
    End Property

    <Category("Trace 3"), _
   Browsable(True), _
   DisplayName("Trace Visible"), _
   Description("Sets the visibility of the trace 3"), _
   [ReadOnly](False), _
   DefaultValue(False)> _
    Public Property CtlShowTrace3() As Boolean
        Get
            Return parentControl._traceVisible3
        End Get
        Set(ByVal Value As Boolean)
            ' Toggle-on-change against _traceVisible3.
            If Value <> parentControl._traceVisible3 Then parentControl.mnuShowTrace3.PerformClick()
        End Set
    End Property

    <Category("Trace 4"), _
     Browsable(True), _
     DisplayName("Device SN#"), _
     Description("Gets the serial number of the sensor associated with Trace 4")> _
    Public ReadOnly Property CtlTraceSN4() As String
        Get
            ' Needs an upper bound of at least 3, meaning four traces, before reading index 3.
            CtlTraceSN4 = ""
            If Not IsNothing(parentControl._traces) Then
                If parentControl._traces.GetUpperBound(0) >= 3 Then
                    CtlTraceSN4 = parentControl._traces(3)._SN
                End If
            End If
        End Get
    End Property

    <Category("Trace 4"), _
     Browsable(True), _
     DisplayName("Trace Color"), _
     Description("Sets the color of the trace 4")> _
    Public Property CtlTraceColor4() As Color
        Get
            Return parentControl._traceColor4
        End Get
        Set(ByVal Value As Color)
            ' Stored and saved; the live trace at index 3 changes only when Count > 3.
            parentControl._traceColor4 = Value
            parentControl.SaveSettings()
            If parentControl._traces.Count > 3 Then
                parentControl._traces(3)._traceColor = Value
            End If
        End Set
    End Property

    <Category("Trace 4"), _
   Browsable(True), _
   DisplayName("Trace Visible"), _
   Description("Sets the visibility of the trace 4"), _
   [ReadOnly](False), _
   DefaultValue(False)> _
    Public Property CtlShowTrace4() As Boolean
        Get
            Return parentControl._traceVisible4
        End Get
        Set(ByVal Value As Boolean)
            ' Toggle-on-change against _traceVisible4.
            If Value <> parentControl._traceVisible4 Then parentControl.mnuShowTrace4.PerformClick()
        End Set
    End Property

    <Category("Layout"), _
     Browsable(True), _
     DisplayName("Span"), _
     Description("Sets horizontal span (time) of the display"), _
     [ReadOnly](False), TypeConverter(GetType(CSpanList))> _
    Public Property CtlSpan() As String
        Get
            ' The span comes back as text from the chart. A value read here round-trips through
            ' the setter only if it is spelled exactly like one of the setter's cases.
            Return parentControl.CurrentSpanString()
        End Get
        Set(ByVal Value As String)
            ' Matches exact text for the eleven spans from "1 sec" to "10 hr" and clicks the
            ' matching menu item, so that item's handler changes the span. Any other text, such as
            ' "2 sec" or "1 second", matches no case and leaves the span as it was. Nothing is
            ' saved here.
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

    <Category("Layout"), _
    Browsable(True), _
    DisplayName("Reference level (dBm)"), _
    Description("Sets value of the top of the display grid (reference level)"), _
    [ReadOnly](False)> _
    Public Property CtlRefLevel() As Single
        Get
            ' Reads and writes udRefLevel.Value directly, so any range limits or change handling
            ' belong to that control. No SaveSettings call is made here.
            Return parentControl.udRefLevel.Value
        End Get
        Set(ByVal Value As Single)
            parentControl.udRefLevel.Value = Value
        End Set
    End Property

    <Category("Layout"), _
     Browsable(True), _
     DisplayName("Vertical Resolution (dB/div)"), _
     Description("Sets the vertical resolution"), _
     [ReadOnly](False), TypeConverter(GetType(CVertResList))> _
        Public Property CtlVertResolution() As String
        Get
            ' Maps udHeightN values 2, 5, 10, 20, 50 and 100 to entries 0 through 5 of
            ' CVertResList._vertRes, in the same order as the setter's cases from 0.2 to 10.0
            ' dB/div. Example: a value of 10 returns entry 2, in the slot of the setter's "1.0
            ' dB/div". Any other value is returned as plain number text, which matches none of the
            ' setter's cases.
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
            ' Only these six exact strings have an effect, each by clicking its menu item. A value
            ' chosen in the grid takes effect only if it is spelled exactly like one of them; any
            ' other text is ignored and nothing is saved.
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
        End Set
    End Property

    <Category("General"), _
     Browsable(True), _
     DisplayName("Data Display"), _
     Description("Causes the display to scroll, pause or clears the data"), _
     [ReadOnly](False), _
     DefaultValueAttribute(False)> _
    Public Property DataDisplay() As TraceDataDisplay
        Get
            ' Returns the combo's SelectedIndex as the enum, so index 0 reads as Autoscrolling and
            ' 1 as Paused. An index of -1, or of any item past these two, yields a number with no
            ' enum name.
            Return parentControl.cboScrolling.SelectedIndex
        End Get
        Set(ByVal Value As TraceDataDisplay)
            ' Assigns the enum's number as the combo's SelectedIndex, so Paused selects item 1. No
            ' SaveSettings call is made here.
            parentControl.cboScrolling.SelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' The parameter is typed UserControl but stored in a UStripChart field. Through this implicit
    ''' narrowing conversion the argument must be a UStripChart (or Nothing) at run time, or the
    ''' assignment throws InvalidCastException.
    ''' </summary>
    Public Sub New(ByVal prnt As UserControl)
        parentControl = prnt
    End Sub

    Friend Sub New()
        If Not IsNothing(parentControl) Then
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
    End Sub

End Class
