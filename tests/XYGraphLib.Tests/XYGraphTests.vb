Imports System.Reflection
Imports Xunit
Imports XYGraphLib

' XYGraph as frmTrace uses it: an XYGraph_Display on a shown form, fed a trace, switched through
' _propObj, driven with the mouse, read back through the display's events.
' The trace is a ramp: 101 points 0.1 ms apart over 10 ms, -40 dBm rising 0.3 dB a point.
Public Class XYGraphTests
    Implements IDisposable

    Private ReadOnly frm As New Form With {.ClientSize = New Size(850, 525)}
    Private WithEvents disp As New XYGraph_Display With {.Dock = DockStyle.Fill}
    Private ReadOnly trace(100) As PointF
    Private ReadOnly markers As New Dictionary(Of MARKER_UPDATE_ITEMS, PointF)
    Private ReadOnly levels As New Dictionary(Of TRIGGER_REF_UPDATE_ITEMS, Single)
    Private newData As Single, gated As Boolean, finalized As Single = Single.NaN, dmkr As CDeltaMarker

    Public Sub New()
        For i As Integer = 0 To 100
            trace(i) = New PointF(i * 0.0001F, -40.0F + 0.3F * i)
        Next
        frm.Controls.Add(disp)
        frm.Show()
        Application.DoEvents()
        disp.SetTraceStartLength(0.0F, 0.01F)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    Private Sub Feed()
        disp.SetTrace(trace)
        disp.Refresh()
        Application.DoEvents()
    End Sub

    ' Pixel of a point in seconds and dBm, by the transform XYGraph_Paint builds.
    Private Function Px(t As Single, p As Single) As Point
        Dim g As XYGraph = disp.XyGraph1
        Return New Point(CInt((t - g.GraphLeft) * (g.ClientSize.Width - 1) / g.GraphWidth), CInt(-(p - g.GraphTop) * (g.ClientSize.Height - 1) / g.GraphHeight))
    End Function

    Private Sub Mouse(handler As String, pt As Point, Optional wheel As Integer = 0)
        Dim m As MethodInfo = GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(disp.XyGraph1, New Object() {New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, wheel)})
        Application.DoEvents()
    End Sub

    Private Sub Drag(from As Point, [to] As Point)
        Mouse("OnMouseDown", from)
        Mouse("OnMouseMove", [to])
        Mouse("OnMouseUp", [to])
    End Sub

    Private Sub disp_MarkerChanged(item As MARKER_UPDATE_ITEMS, val As PointF) Handles disp.MarkerChanged
        markers(item) = val
    End Sub
    Private Sub disp_TriggerRefChanged(name As TRIGGER_REF_UPDATE_ITEMS, value As Single) Handles disp.TriggerRefChanged
        levels(name) = value
    End Sub
    Private Sub disp_TriggerLevelFinalized(value As Single) Handles disp.TriggerLevelFinalized
        finalized = value
    End Sub
    Private Sub disp_NewData(val As Single, gatedMeasurement As Boolean) Handles disp.NewData
        newData = val : gated = gatedMeasurement
    End Sub
    Private Sub disp_DMarkerChanged(d As CDeltaMarker) Handles disp.DMarkerChanged
        dmkr = d
    End Sub

    <Fact>
    Public Sub AMarkerIsGrabbedOnItsShapeAndReportsTheTracePointNearestTheMouse()
        disp._propObj.Marker1.Enabled = True           ' at 50%: 5 ms
        Feed()
        Assert.Equal(trace(50), markers(MARKER_UPDATE_ITEMS.MKR_1_POS))
        Dim at As Point = Px(trace(50).X, trace(50).Y)
        ' The up triangle stands above its point: a press just below it grabs nothing.
        Drag(at + New Size(0, 3), Px(0.0072F, -20.0F))
        Assert.Equal(trace(50), markers(MARKER_UPDATE_ITEMS.MKR_1_POS))
        Drag(at - New Size(0, 10), Px(0.00723F, -20.0F))
        Assert.Equal(trace(72), markers(MARKER_UPDATE_ITEMS.MKR_1_POS))
    End Sub

    <Fact>
    Public Sub ADeltaMarkerHalfIsGrabbedAboveItsPointAndReportsBothEnds()
        disp._propObj.DeltaMarker1.Enabled = True      ' A at 45%, B at 55%
        Feed()
        Drag(Px(trace(45).X, trace(45).Y) - New Size(0, 10), Px(0.006F, -20.0F))
        Assert.Equal(trace(60), dmkr._deltaMarkers(0).Position)
        Assert.Equal(trace(55), dmkr._deltaMarkers(1).Position)
    End Sub

    <Fact>
    Public Sub TriggerAndReferenceLinesAreGrabbedAtTheirEndsAndHeldWithinTheGrid()
        disp._propObj.TriggerLevelEnabled = True        ' at 60% down: -28 dBm
        disp._propObj.ReferenceLine.Enabled = True      ' at 55% down: -24 dBm
        Feed()
        Assert.Equal(-28.0F, levels(TRIGGER_REF_UPDATE_ITEMS.TRIG_LEVEL), 3)
        ' The middle of a line is not a grip.
        Drag(Px(0.005F, -28.0F), Px(0.005F, -15.0F))
        Assert.Equal(-28.0F, levels(TRIGGER_REF_UPDATE_ITEMS.TRIG_LEVEL), 3)
        Assert.True(Single.IsNaN(finalized))
        ' The trigger's left grip: the level follows the mouse and is reported on release.
        Drag(Px(0.0F, -28.0F) + New Size(8, 0), Px(0.0F, -15.0F) + New Size(8, 0))
        Assert.InRange(finalized, -15.3F, -14.7F)
        Assert.Equal(finalized, levels(TRIGGER_REF_UPDATE_ITEMS.TRIG_LEVEL))
        ' The reference line's right grip, dragged below the grid, stops at its bottom.
        Drag(Px(0.01F, -24.0F) - New Size(4, 0), New Point(Px(0.01F, 0).X - 4, disp.XyGraph1.ClientSize.Height + 50))
        Assert.Equal(disp.XyGraph1.GraphBottom, levels(TRIGGER_REF_UPDATE_ITEMS.REF_LEVEL))
    End Sub

    <Fact>
    Public Sub TheGatePowerIsTheMilliwattMeanOfThePointsBetweenItsSides()
        Feed()
        Assert.False(gated)
        Assert.Equal(MeanDbm(0, 100), newData, 3)
        disp._propObj.GateEnabled = True                ' sides at 3% and 97%
        Feed()
        Drag(Px(0.0003F, -10.0F), Px(0.002F, -10.0F))
        Drag(Px(0.0097F, -10.0F), Px(0.004F, -10.0F))
        Assert.True(gated)
        Assert.Equal(MeanDbm(20, 40), newData, 3)
        Assert.Equal(newData, disp.XyGraph1._gate.GatePower)
    End Sub

    Private Function MeanDbm(first As Integer, last As Integer) As Single
        Dim mW As Double = 0
        For i As Integer = first To last
            mW += Math.Pow(10.0, trace(i).Y / 10.0)
        Next
        Return CSng(10.0 * Math.Log10(mW / (last - first + 1)))
    End Function

    <Fact>
    Public Sub TheWheelZoomsByTwoUpTo128TimesWithinTheTraceAndBackOut()
        Feed()
        Dim centre As New Point(disp.XyGraph1.ClientSize.Width \ 2, 100)
        For i As Integer = 1 To 10
            Mouse("OnMouseWheel", centre, 120)
        Next
        disp.Refresh()
        Assert.Equal(0.01F / 128, disp.XyGraph1.GraphWidth, 6)
        Assert.InRange(disp.XyGraph1.GraphLeft, 0.0F, 0.01F - disp.XyGraph1.GraphWidth)
        For i As Integer = 1 To 10
            Mouse("OnMouseWheel", centre, -120)
        Next
        disp.Refresh()
        Assert.Equal(0.01F, disp.XyGraph1.GraphWidth, 6)
        Assert.Equal(0.0F, disp.XyGraph1.GraphLeft)
    End Sub
End Class
