' Holds the field declarations and disposal for a WinForms strip-chart user control that
' implements IStripChart. The fields cover a context menu for four traces and four marker sets,
' file dialogs, a timer and stopwatch, the graph's visible rectangle, and per-trace and per-marker
' colour, style and visibility settings. Public DEFAULT_ fields let a host set starting colours
' and options, and constants fix the default graph rectangle, span limits and zoom factor. Many
' fields are Friend, so any code in the same assembly can read or change them, not only this
' class.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base UserControl disposal still runs when disposing the
        ' component container throws.
        Try
            ' disposing is False on the finalizer path, and then managed components must not be
            ' touched; components stays Nothing when the designer created no components, hence the
            ' null test.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind handlers to these fields; assigning a new object to a
    ''' field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents mnu_5dBdiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_1dBdiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TraceSpeedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FastToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntiAliasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HighQualityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Traces 1 to 4 each get the same menu group: a show item, a colour item and a style submenu
    ''' with solid, dot and dash items, so a change to one trace's group normally has to be repeated
    ''' for the other three.
    ''' </summary>
    Friend WithEvents mnuTrace1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowTrace1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColorTrace1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStyleTrace1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSolidTrace1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDotTrace1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDashTrace1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrace2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowTrace2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColorTrace2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStyleTrace2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSolidTrace2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDotTrace2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDashTrace2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrace3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowTrace3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColorTrace3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStyleTrace3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSolidTrace3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDotTrace3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDashTrace3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrace4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowTrace4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColorTrace4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStyleTrace4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSolidTrace4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDotTrace4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDashTrace4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClearData As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Marker set 4 is declared before sets 1 to 3; declaration order has no effect on how the
    ''' menus are built or shown.
    ''' </summary>
    Friend WithEvents mnuShowMarkers4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersColor4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyle4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleX4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleOpen4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleFilled4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowMarkers1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersColor1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyle1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleX1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleOpen1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleFilled1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowMarkers2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersColor2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyle2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleX2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleOpen2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleFilled2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowMarkers3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersColor3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyle3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleX3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleOpen3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkersStyleFilled3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblCursorValue As System.Windows.Forms.Label
    Friend WithEvents SaveImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UseDefaultPrintColorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Declare binds to the user32 export when first called. Ansi only affects string marshalling,
    ''' and this signature has no string parameters.
    ''' </summary>
    Private Declare Ansi Function HideCaret Lib "user32" (ByVal hwnd As Integer) As Integer

#Region "STANDARD STRIP CHART GRAPH COLORS"

    ''' <summary>
    ''' These are fields rather than constants, so a host can change them at run time; until
    ''' assigned, each holds Color.Empty, the zero value of the Color structure.
    ''' </summary>
    Public DEFAULT_GRAPH_GRID_COLOR As Color
    Public DEFAULT_GRAPH_MARKER_COLOR As Color
    Public DEFAULT_GRAPH_BACKGROUND_COLOR As Color
    Public DEFAULT_TRACE_COLOR As Color

#End Region

#Region "STANDARD STRIP CHART DEFAULT OPTIONS"

    ''' <summary>
    ''' Until assigned, the Boolean defaults are False and DEFAULT_MARKER_STYLE holds the enum
    ''' member whose value is zero.
    ''' </summary>
    Public DEFAULT_SHOW_TRACE As Boolean
    Public DEFAULT_SHOW_GRID As Boolean
    Public DEFAULT_SHOW_MARKERS As Boolean
    Public DEFAULT_MARKER_STYLE As UStripChart.MARKER_STYLE
    Public DEFAULT_DRAW_GRID_LAST As Boolean

#End Region

#Region "STRIP CHART SUB SYSTEM VARIABLES"

    ''' <summary>
    ''' A Dim at class level declares a Private field. Typed as Object, any member access on it is
    ''' late-bound.
    ''' </summary>
    Dim objSLClear As Object

#End Region

#Region "STRIP CHART SUB SYSTEM CONTROL"

    'Properties shared between the control and the host
    ''' <summary>
    ''' The leading space keeps the arrow apart from any text it is joined to.
    ''' </summary>
    Const strDownArrow As String = " ▼"

#End Region

#Region "GRAPH COORDINATES"

    ''' <summary>
    ''' Visible graph area in graph units. The GRAPH_DEFAULT_ constants give left -10 with width 20,
    ''' so the right edge falls at 10, symmetric about zero.
    ''' </summary>
    Private _graphDimensions As RectangleF
    ''' <summary>
    ''' Friend, so other code in the assembly can reach the trace array directly.
    ''' </summary>
    Friend _traces() As CTrace
    Private _xtrace() As PointF
    Private _trace() As PointF
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can update controls
    ''' without marshalling.
    ''' </summary>
    Private WithEvents _tmr As System.Windows.Forms.Timer
    Private _sw As Stopwatch
    Private _traceAvailable As Boolean
    Private _changingGraphDimensions As Boolean
    ''' <summary>
    ''' _fixWidth is Friend while _fixStart is Private; each has a matching value field,
    ''' _graphFixedWidth and _graphFixedStart.
    ''' </summary>
    Friend _fixWidth As Boolean
    Private _fixStart As Boolean
    Private _graphFixedWidth As Single
    Private _graphFixedStart As Single
    Private _mouseOverGraph As Boolean
    Private _lastMousePosition As PointF
    ''' <summary>
    ''' Two parallel tables, integer spans and single-precision resolutions; code that reads one by
    ''' index should stay within the bounds of both.
    ''' </summary>
    Friend _standardSpans() As Integer
    Friend _standardResolution() As Single
    Friend _gridColor As Color
    ''' <summary>
    ''' General marker settings sit next to separate settings for markers 1 to 4, and the trace
    ''' fields below follow the same layout.
    ''' </summary>
    Friend _showMarkers As Boolean
    Friend _markerColor As Color
    Friend _markerStyle As MARKER_STYLE
    Friend _markerVisible1 As Boolean
    Friend _markerColor1 As Color
    Friend _markerStyle1 As MARKER_STYLE
    Friend _markerVisible2 As Boolean
    Friend _markerColor2 As Color
    Friend _markerStyle2 As MARKER_STYLE
    Friend _markerVisible3 As Boolean
    Friend _markerColor3 As Color
    Friend _markerStyle3 As MARKER_STYLE
    Friend _markerVisible4 As Boolean
    Friend _markerColor4 As Color
    Friend _markerStyle4 As MARKER_STYLE
    Friend _traceColor As Color
    Friend _showTrace As Boolean
    Friend _traceLineStyle As Drawing2D.DashStyle
    Friend _traceColor1 As Color
    Friend _traceVisible1 As Boolean
    Friend _traceLineStyle1 As Drawing2D.DashStyle
    Friend _traceColor2 As Color
    Friend _traceVisible2 As Boolean
    Friend _traceLineStyle2 As Drawing2D.DashStyle
    Friend _traceColor3 As Color
    Friend _traceVisible3 As Boolean
    Friend _traceLineStyle3 As Drawing2D.DashStyle
    Friend _traceColor4 As Color
    Friend _traceVisible4 As Boolean
    Friend _traceLineStyle4 As Drawing2D.DashStyle
    Friend _showGrid As Boolean
    Friend _drawGridLast As Boolean
    ''' <summary>
    ''' Until assigned, this holds SmoothingMode.Default, the zero value of that enum.
    ''' </summary>
    Friend _smoothing As Drawing2D.SmoothingMode
    Private _mouseScrollRefX As Integer
    ''' <summary>
    ''' Until assigned, _startTime holds DateTime.MinValue and blnTimeSet is False.
    ''' </summary>
    Private blnTimeSet As Boolean
    Dim _startTime As DateTime

#End Region

#Region "STRIP CHART TIMER"

#End Region

#Region "STRIP CHART APPLICATION PROPERTIES"

    Private _maximizeMeasurementData As Boolean
    Private _measurementUnits As PowerUnits

    ''' <summary>
    ''' Sets or gets the M2 measurement value as a scalar
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property MeasurementValue() As Double Implements IStripChart.MeasurementValue
    ''' <summary>
    ''' _title is Nothing and _optPreferredSize is 0 by 0 until they are set.
    ''' </summary>
    Private _title As String
    Private _optPreferredSize As Size

#End Region

#Region "STRIP CHART CONSTANTS"
    Private Const GRAPH_DEFAULT_LEFT As Single = -10
    Private Const GRAPH_DEFAULT_TOP As Single = 10
    Private Const GRAPH_DEFAULT_WIDTH As Single = 20
    Private Const GRAPH_DEFAULT_HEIGHT As Single = 20

    ''' <summary>
    ''' Index 4 points at the fifth element, so any array indexed with it needs at least five
    ''' entries.
    ''' </summary>
    Private Const DEFAULT_SPAN_INDEX As Integer = 4
    Private Const DEFAULT_SCOLLING_INDEX As Integer = 0
    ''' <summary>
    ''' The limits are Single so they compare directly with fractional spans; with the ten-hour note
    ''' the unit works out to seconds, since 36000 / 3600 = 10.
    ''' </summary>
    Private Const MIN_SPAN As Single = 1
    Private Const MAX_SPAN As Single = 36000 '10hr

    ''' <summary>
    ''' Two labels for one toggle; which one is shown depends on whether auto-scroll is currently
    ''' paused.
    ''' </summary>
    Private Const PAUSE_AUTO_SCROLL_MESSAGE As String = "Pause Auto-Scroll"
    Private Const RESUME_AUTO_SCROLL_MESSAGE As String = "Resume Auto-Scroll"

    'control + left mouse click dragging to move graph will zoom in
    Private Const ZOOM_FACTOR As Single = 2.5
#End Region

#Region "STRIP CHART SUBSYSTEM VARIABLES"

    ''' <summary>
    ''' Another late-bound Private field, with the same Object typing as objSLClear.
    ''' </summary>
    Private slPaintObject As Object

#End Region

#Region "STRIP CHART CONTROLS"

    'Pan and Zoom
    Friend WithEvents udWidthN As CNumeric
    'used to take a backup of the WidthN value before it's changed when using the fixed width checkbox
    Friend prevWidthN As Integer
    ''' <summary>
    ''' WithEvents, as with udWidthN, so Handles clauses can bind to this control's events.
    ''' </summary>
    Friend WithEvents udHeightN As CNumeric
    ''' <summary>
    ''' Both flags start False.
    ''' </summary>
    Private _enteringExitingPanAndZoomMode As Boolean
    Private _panAndZoomMode As Boolean
    Private _toastDuration As Integer

#End Region

#Region "STRIP CHART EVENTS"

    ''' <summary>
    ''' Declared without an access modifier, so the event is Public. A RaiseEvent with no
    ''' subscribers does nothing.
    ''' </summary>
    Event ZoomChange As ZoomChangeEventHandler

#End Region

    ''' <summary>
    ''' These are Dim fields rather than constants, so the two file-type strings stay Nothing until
    ''' code assigns them.
    ''' </summary>
    Dim _paintCounts As Integer
    Dim FILE_TYPE_NAME_1 As String
    Dim FILE_TYPE_VERSION_1 As String


End Class
