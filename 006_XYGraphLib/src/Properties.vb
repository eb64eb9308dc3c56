' XYGraph_Properties is a facade over one XYGraph: each property reads or writes the matching
' member of the parent graph, or of its gate, trigger-level, marker and reference-line objects. It
' holds no graph settings of its own. The ComponentModel attributes supply the name, category,
' description and default shown for each property in a property grid, and Browsable(False) hides
' many of them from that grid while leaving them usable from code. The Friend constructor must
' supply the parent before any property is touched. The enums after the class define the option
' sets that the graph and its parts select on, and several of them give one value two names.
Imports System.ComponentModel

Public Class XYGraph_Properties
    ''' <summary>
    ''' Assigned only by the constructor. Every getter and setter below dereferences it, so a
    ''' Nothing parent makes any property access throw a NullReferenceException.
    ''' </summary>
    Friend MyParent As XYGraph
    Friend markers As CMarker()

#Region "Grid"
    <Description("Sets or gets the grid background color")> _
           <DisplayName("Background color")> _
           <Category("Grid")> _
Public Property BackColor() As Color
        Get
            Return MyParent.BackColor
        End Get
        Set(ByVal value As Color)
            MyParent.BackColor = value
        End Set
    End Property
    Private ReadOnly dBackColor As Color = Color.Black
    <Description("Sets or gets the trace color")> _
        <DisplayName("Trace color")> _
        <Category("Appearance - General")> _
    Public Property TraceColor() As Color
        Get
            Return MyParent.TraceColor
        End Get
        Set(ByVal value As Color)
            MyParent.TraceColor = value
        End Set
    End Property

    <Description("Sets or gets the grid color")> _
        <DisplayName("Grid color")> _
        <Category("Grid")> _
    Public Property GridColor() As Color
        Get
            Return MyParent.GridColor
        End Get
        Set(ByVal value As Color)
            MyParent.GridColor = value
            ' Of the setters in this class, only this one calls Refresh itself, so a new grid
            ' color is repainted at once. The other setters simply assign the parent's property
            ' and do nothing more.
            MyParent.Refresh()
        End Set
    End Property


#End Region

#Region "Trace"
    <Category("Trace")> <Description("Sets or gets the current trace as an array of PointF")> <Browsable(False)> Public Property Trace() As PointF()
        Get
            Return MyParent.Trace
        End Get
        Set(value As PointF())
            ' The setter stores a clone of the caller's array, so changing the caller's array
            ' afterwards does not alter the stored trace. Passing Nothing throws a
            ' NullReferenceException at Clone.
            MyParent.Trace = DirectCast(value.Clone(), PointF())
        End Set
    End Property

    <Description("Sets or gets the current trace length")> <Category("Trace")> <Browsable(False)> Public ReadOnly Property TraceLength() As Integer
        Get
            Return MyParent.TraceLength
        End Get
    End Property
#End Region


#Region "Graph Dimensions"
    <Category("Graph Dimensions")> _
     <Description("Sets or gets the left side of the graph")> _
     <DefaultValue(0.0F)> <DisplayName("Graph Left (seconds)")> _
        <Browsable(False)> Public Property GraphLeft() As Single
        Get
            Return MyParent.GraphLeft
        End Get
        Set(ByVal value As Single)
            MyParent.GraphLeft = value
        End Set
    End Property
    ''' <summary>
    ''' DefaultValue only tells the designer and property grid which value counts as unchanged, for
    ''' bold display, Reset and serialization. It does not set the starting value; whatever XYGraph
    ''' initialises GraphTop to is what the property reports.
    ''' </summary>
    <Description("Sets or gets the top of the graph")> <Category("Grid")> <DefaultValue(20.0F)> <DisplayName("Grid Top (dBm)")> Public Property GraphTop() As Single
        Get
            Return MyParent.GraphTop
        End Get
        Set(ByVal value As Single)
            MyParent.GraphTop = value
        End Set
    End Property

    <Description("Sets or gets the width of the graph")> _
      <DefaultValue(0.25F)> <Category("Graph Dimensions")> _
      <DisplayName("Graph Width (seconds)")> _
            <Browsable(False)> Public Property GraphWidth() As Single
        Get
            Return MyParent.GraphWidth
        End Get
        Set(ByVal value As Single)
            MyParent.GraphWidth = value
        End Set
    End Property

    <Description("Sets or gets the height of the graph")> _
        <DefaultValue(100.0F)> <Category("Grid")> <DisplayName("Grid Height (dB)")> _
    Public Property GraphHeight() As Single
        Get
            Return MyParent.GraphHeight
        End Get
        Set(ByVal value As Single)
            MyParent.GraphHeight = value
        End Set
    End Property

    <Description("Reports the bottom of the grid, read only")> _
        <DisplayName("Graph Bottom (dBm)")> _
       <Category("Graph Dimensions")> <Browsable(False)> Public ReadOnly Property GraphBottom() As Single
        Get
            Return MyParent.GraphBottom
        End Get
    End Property

    <Description("Reports the right side of the grid, read only")> _
        <DisplayName("Graph Right (seconds)")> _
      <Category("Graph Dimensions")> _
            <Browsable(False)> Public ReadOnly Property GraphRight() As Single
        Get
            Return MyParent.GraphRight
        End Get
    End Property

    ''' <summary>
    ''' The division counts are passed to the parent unchecked, so zero or negative values reach
    ''' XYGraph as given.
    ''' </summary>
    <Description("Sets or gets the number of horizontal divisions")> _
        <Category("Grid")> _
        <DefaultValue(10)> _
        <DisplayName("Horizontal divisions")> _
    Public Property HorizontalDivisions() As Integer
        Get
            Return MyParent.HorizontalDivisions
        End Get
        Set(ByVal value As Integer)
            MyParent.HorizontalDivisions = value
        End Set
    End Property
    <Description("Sets or gets the number of vertical divisions")> _
        <Category("Grid")> _
        <DefaultValue(10)> _
        <DisplayName("Vertical divisions")> _
    Public Property VerticalDivisions() As Integer
        Get
            Return MyParent.VerticalDivisions
        End Get
        Set(ByVal value As Integer)
            MyParent.VerticalDivisions = value
        End Set
    End Property

    <Description("Defines whether the horizontal lines will be drawn")> _
        <Category("Grid")> _
        <DefaultValue(True)> _
        <DisplayName("Show horizontal lines")> <Browsable(False)> Public Property ShowHorizontalLines() As Boolean
        Get
            Return MyParent.ShowHorizontalLines
        End Get
        Set(ByVal value As Boolean)
            MyParent.ShowHorizontalLines = value
        End Set
    End Property

    <Description("Defines whether the vertical lines will be drawn")> _
        <Category("Grid")> _
        <DefaultValue(True)> _
        <DisplayName("Show vertical lines")> <Browsable(False)> Public Property ShowVerticalLines() As Boolean
        Get
            Return MyParent.ShowVerticalLines
        End Get
        Set(ByVal value As Boolean)
            MyParent.ShowVerticalLines = value
        End Set
    End Property

    <Description("Determines whether the grid will be drawn as dashed or solid lines")> _
    <Category("Grid")> _
        <DefaultValue(GRID_LINE_STYLE.DASHED)> _
        <DisplayName("Grid line style")> _
            Public Property GridLineStyle() As GRID_LINE_STYLE
        Get
            ' Only ShowVerticalLines decides NONE; ShowHorizontalLines is not read. When vertical
            ' lines are shown, DashedGridLines picks the style. For example, vertical lines on
            ' with DashedGridLines False gives SOLID.
            If Not MyParent.ShowVerticalLines Then Return GRID_LINE_STYLE.NONE
            If MyParent.DashedGridLines Then
                Return GRID_LINE_STYLE.DASHED
            Else
                Return GRID_LINE_STYLE.SOLID
            End If
        End Get

        Set(ByVal value As GRID_LINE_STYLE)
            ' NONE turns off both line sets and clears dashing. DASHED or SOLID turns both line
            ' sets on, and DashedGridLines becomes True only for DASHED. Setting SOLID therefore
            ' leaves vertical lines on and dashing off, and the getter then returns SOLID, so a
            ' set followed by a get gives back the same value.
            If value = GRID_LINE_STYLE.NONE Then
                MyParent.ShowVerticalLines = False
                MyParent.ShowHorizontalLines = False
                MyParent.DashedGridLines = False
            Else
                MyParent.ShowVerticalLines = True
                MyParent.ShowHorizontalLines = True
                MyParent.DashedGridLines = (value = GRID_LINE_STYLE.DASHED)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Values are NONE = 0, DASHED = 1 and SOLID = 2. DASHED matches the DefaultValue given on
    ''' GridLineStyle.
    ''' </summary>
    Enum GRID_LINE_STYLE
        NONE
        DASHED
        SOLID
    End Enum
#End Region


#Region "Gate"
    <Description("Sets the main (left) gate color")> _
    <DisplayName("Left gate color")> <Category("Gate")> <Browsable(False)> Public Property GateColor() As Color
        Get
            ' Reads through the gate object, while the setter assigns the graph's own GateColor
            ' property.
            Return MyParent._gate.GateColor
        End Get
        Set(ByVal value As Color)
            MyParent.GateColor = value
        End Set
    End Property
    <Description("Sets the secondary (right) gate color")> _
        <Category("Gate")> _
        <Browsable(False)> _
    <DisplayName("Right gate color")> Public ReadOnly Property SecondaryGateColor() As Color
        Get
            ' Read-only; the color is taken from the right gate's SideColor.
            Return MyParent._gate.RightGate.SideColor
        End Get
    End Property
#End Region

#Region "Legend"
    ''' <summary>
    ''' Takes one of the five LEGEND values, where Off = 0 and the four corners are 1 to 4.
    ''' </summary>
    <Category("Appearance - General")> <Browsable(False)> <Description("Legend can be located in any of the four corners or turned off.")> <DisplayName("Legend location")> Public Property LegendPosition() As LEGEND
        Get
            Return MyParent.LegendPosition
        End Get
        Set(ByVal value As LEGEND)
            MyParent.LegendPosition = value
        End Set
    End Property

    <Description("Legend text color")> _
     <Category("Appearance - General")> _
     <DisplayName("Text color")> _
    Public Property LegendTextColor() As Color
        Get
            Return MyParent.LegendTextColor
        End Get
        Set(ByVal value As Color)
            MyParent.LegendTextColor = value
        End Set
    End Property
    <Description("Legend font (Microsoft Sans Serif, 8.25pt)")> _
        <Category("Appearance - General")> _
            <DisplayName("Font")> _
     Public Property LegendFont() As Font
        Get
            Return MyParent.LegendFont
        End Get
        Set(ByVal value As Font)
            MyParent.LegendFont = value
        End Set
    End Property
#End Region

    <Description("This sets the draw order of graphical elements (trace, grid, markers, etc.) The last elements are drawn on top.")> _
    <Category("Appearance - General")> _
        <DisplayName("Draw order")> _
            <DefaultValue(DRAW_ORDER_BOTTOM_TOP.Grid_Markers_Trace)> Public Property DrawOrder() As DRAW_ORDER_BOTTOM_TOP
        Get
            ' DRAW_ORDER_BOTTOM_TOP lists layers from bottom to top, so the last layer named is
            ' drawn over the others.
            Return MyParent.DrawOrder
        End Get
        Set(value As DRAW_ORDER_BOTTOM_TOP)
            MyParent.DrawOrder = value
        End Set
    End Property

#Region "Trigger"
    <Description("Determines whether or not the gate is drawn")> _
    <DisplayName("Gate on")> _
        <Browsable(False)> _
    <Category("Gate")> _
    <DefaultValue(False)> _
        Public Property GateEnabled() As Boolean
        Get
            ' Forwards straight to the gate object's Enabled flag, not to a property of XYGraph.
            Return MyParent._gate.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyParent._gate.Enabled = value
        End Set
    End Property

    <DisplayName("Trigger level on")> _
    <Description("Enables or disables the gate (false)")> _
     <Category("Trigger")> _
     <DefaultValue(False)> _
     <Browsable(False)> _
        Public Property TriggerLevelEnabled() As Boolean
        Get
            ' Forwards to the trigger-level object's Enabled flag.
            Return MyParent._trigLevel.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyParent._trigLevel.Enabled = value
        End Set
    End Property

#Region "Trigger Appearance"
    <Description("Sets the color of the trigger line and grips")> _
            <Browsable(False)> _
         <Category("Trigger")> _
        <DisplayName("Trigger color")> _
        Public Property TriggerColor() As Color
        Get
            ' Reads and writes LineColor on the trigger-level object.
            Return MyParent._trigLevel.LineColor
        End Get
        Set(ByVal value As Color)
            MyParent._trigLevel.LineColor = value
        End Set
    End Property
#End Region
#End Region 'Trigger

#Region "Markers"

#Region "Simple markers"
    <Category("Markers")> <Browsable(False)> <DisplayName("Makrer #1")> Public Property Marker1() As CMarker
        Get
            ' Marker1 to Marker5 map to the fixed slots 0 to 4 of _simpleMarkers, the same numbers
            ' as MARKER_ID.MKR1 to MKR5. If that array has fewer than five elements, the
            ' higher-numbered properties throw IndexOutOfRangeException.
            Return MyParent._simpleMarkers(0)
        End Get
        Set(ByVal value As CMarker)
            ' The setter replaces the whole element in the slot; it does not change fields on the
            ' element already there.
            MyParent._simpleMarkers(0) = value
        End Set
    End Property
    <Browsable(False)> <DisplayName("Makrer #2")> <Category("Markers")> Public Property Marker2() As CMarker
        Get
            Return MyParent._simpleMarkers(1)
        End Get
        Set(ByVal value As CMarker)
            MyParent._simpleMarkers(1) = value
        End Set
    End Property
    <Category("Markers")> <DisplayName("Makrer #3")> <Browsable(False)> Public Property Marker3() As CMarker
        Get
            Return MyParent._simpleMarkers(2)
        End Get
        Set(ByVal value As CMarker)
            MyParent._simpleMarkers(2) = value
        End Set
    End Property
    <Category("Markers")> <DisplayName("Makrer #4")> <Browsable(False)> Public Property Marker4() As CMarker
        Get
            Return MyParent._simpleMarkers(3)
        End Get
        Set(ByVal value As CMarker)
            MyParent._simpleMarkers(3) = value
        End Set
    End Property
    <Category("Markers")> <DisplayName("Makrer #5")> <Browsable(False)> Public Property Marker5() As CMarker
        Get
            Return MyParent._simpleMarkers(4)
        End Get
        Set(ByVal value As CMarker)
            MyParent._simpleMarkers(4) = value
        End Set
    End Property
#End Region

#Region "Reference Line"
    <Browsable(False)> <Category("Markers")> Public Property ReferenceLine() As CReferenceLine
        Get
            ' Gets or replaces the graph's _refLevel field directly.
            Return MyParent._refLevel
        End Get
        Set(ByVal value As CReferenceLine)
            MyParent._refLevel = value
        End Set
    End Property
#End Region

#Region "Delta markers"
    <Category("Delta Markers")> <DisplayName("Delta Marker #1")> <Browsable(False)> Public Property DeltaMarker1() As CDeltaMarker
        Get
            ' DeltaMarker1 and DeltaMarker2 map to slots 0 and 1 of _deltaMarkers.
            Return MyParent._deltaMarkers(0)
        End Get
        Set(ByVal value As CDeltaMarker)
            MyParent._deltaMarkers(0) = value
        End Set
    End Property
    <Category("Delta Markers")> <DisplayName("Delta Marker #2")> <Browsable(False)> Public Property DeltaMarker2() As CDeltaMarker
        Get
            Return MyParent._deltaMarkers(1)
        End Get
        Set(ByVal value As CDeltaMarker)
            MyParent._deltaMarkers(1) = value
        End Set
    End Property
#End Region

#End Region


#Region "Other"
    ''' <summary>
    ''' Being Friend, only code in the same assembly can create this object, and each instance is
    ''' bound to the graph passed in.
    ''' </summary>
    Friend Sub New(ByVal parent As XYGraph)
        MyParent = parent
    End Sub
#End Region

End Class

#Region "Gate Definitions"

''' <summary>
''' Left_side = 0 and Right_Side = 1.
''' </summary>
Public Enum GATE_SIDE
    Left_side
    Right_Side
End Enum
''' <summary>
''' Five sizes numbered 0 to 4, the same scale used by MARKER_SIZE and GRIP_SIZE.
''' </summary>
Public Enum GATE_SIZE
    Very_small
    Small
    Medium
    Large
    Very_large
End Enum
''' <summary>
''' Four members numbered 0 to 3, one per gate-related item.
''' </summary>
Public Enum GATE_UPDATE_ITEMS
    LEFT_GATE
    RIGHT_GATE
    DELTA_T
    POWER
End Enum

#End Region

#Region "Legend Definitions"
Public Enum LEGEND
    Off
    Upper_left
    Upper_right
    Lower_left
    Lower_right
End Enum
''' <summary>
''' Ten members numbered 0 to 9, one per legend text item: three power values, three time values,
''' three gate values and the cursor position.
''' </summary>
Public Enum LEGEND_STRINGS
    POWER_TOP
    POWER_BOTTOM
    POWER_SPAN
    TIME_LEFT
    TIME_RIGHT
    TIME_SPAN
    GATE_LEFT
    GATE_RIGHT
    GATE_AVERAGE
    CURSOR_POSITION
End Enum
#End Region

#Region "Markers Definitions"
Public Enum LINE_MARKER_ORIENTATION
    Horizontal
    Vertical
End Enum
''' <summary>
''' Seven distinct shapes numbered 0 to 6. The alias members reuse those numbers: UP_TRIANGLE is 5,
''' DOWN_TRIANGLE is 4 and X is 0, so comparisons treat each alias and its shape as equal. ToString
''' on a shared value may return either name.
''' </summary>
Public Enum MARKER_STYLE
    X_Marker
    Plus_sign
    Box
    Circle
    Down_arrow
    Up_arrow
    Vertical_Line
    ' The names CMarker's capture test and its DefaultValue use for the same shapes.
    UP_TRIANGLE = Up_arrow
    DOWN_TRIANGLE = Down_arrow
    X = X_Marker
End Enum
Public Enum MARKER_SIZE
    Very_small
    Small
    Medium
    Large
    Very_large
End Enum
Public Enum GRIP_SIZE
    Very_small
    Small
    Medium
    Large
    Very_large
End Enum
''' <summary>
''' Index of each simple marker, also its slot in XYGraph._simpleMarkers.
''' </summary>
Public Enum MARKER_ID
    MKR1
    MKR2
    MKR3
    MKR4
    MKR5
End Enum
#End Region

#Region "General definitions"

''' <summary>
''' NONE = 0 is also the default of an unassigned ACTIVE_GATE variable, so such a variable means no
''' active gate.
''' </summary>
Public Enum ACTIVE_GATE
    NONE
    LEFT_GATE
    RIGHT_GATE
End Enum
''' <summary>
''' TRIGGER = 0 and REF_LEVEL = 1. TRIG_LEVEL is another name for 0, so it equals TRIGGER.
''' </summary>
Public Enum TRIGGER_REF_UPDATE_ITEMS
    TRIGGER
    REF_LEVEL
    TRIG_LEVEL = TRIGGER
End Enum

''' <summary>
''' Six members numbered 0 to 5.
''' </summary>
Public Enum RESULT_TYPE
    GATE_AVG
    GATE_PK
    MKR_PK
    MKR_DPK
    MKR_LINE
    MRK_DLINE
End Enum
''' <summary>
''' Six distinct orders numbered 0 to 5, and every later member is an alias of one of them.
''' Grid_Markers_Trace is 0, so a variable that was never assigned also holds the DefaultValue used
''' on DrawOrder.
''' </summary>
Public Enum DRAW_ORDER_BOTTOM_TOP
    Grid_Markers_Trace
    Grid_Trace_Markers
    Markers_Grid_Trace
    Markers_Trace_Grid
    Trace_Makers_Grid

    Trace_Grid_Makers

    ' The names XYGraph_Paint selects on, and TOP (markers drawn last) for frmTrace.
    GRID_SIMPLE_LINE_DELTA_LINE_TRACE = Grid_Markers_Trace
    GRID_TRACE_SIMPLE_LINE_DELTA = Grid_Trace_Markers
    SIMPLE_LINE_DELTA_LINE_GATE_GRID_TRACE = Markers_Grid_Trace
    SIMPLE_LINE_DELTA_LINE_GATE_TRACE_GRID = Markers_Trace_Grid
    TRACE_SIMPLE_LINE_DELTA_LINE_GATE_GRID = Trace_Makers_Grid
    TRACE_GRID_SIMPLE_LINE_DELTA_LINE_GATE = Trace_Grid_Makers
    TOP = Grid_Trace_Markers
End Enum
''' <summary>
''' MARKER_1 to MARKER_5 are 0 to 4, matching MARKER_ID and the slots of _simpleMarkers. Each
''' MKR_n_POS shares the value of MARKER_n.
''' </summary>
Public Enum MARKER_UPDATE_ITEMS
    MARKER_1
    MARKER_2
    MARKER_3
    MARKER_4
    MARKER_5
    MKR_1_POS = MARKER_1
    MKR_2_POS = MARKER_2
    MKR_3_POS = MARKER_3
    MKR_4_POS = MARKER_4
    MKR_5_POS = MARKER_5
End Enum
''' <summary>
''' Delta = 0 and Diamond = 1.
''' </summary>
Public Enum DELTA_MARKER_STYLE
    Delta
    Diamond
End Enum
''' <summary>
''' Marker_A = 0 and Marker_B = 1. FIRST_HALF is another name for 0.
''' </summary>
Public Enum DELTA_MARKER_HALF
    Marker_A
    Marker_B
    FIRST_HALF = Marker_A
End Enum
''' <summary>
''' FILL_ONLY = 0, FILL_AND_OUTLINE = 1 and OUTLINE_ONLY = 2.
''' </summary>
Public Enum FILL_OUTLINE_OPTIONS
    FILL_ONLY
    FILL_AND_OUTLINE
    OUTLINE_ONLY
End Enum


#End Region
