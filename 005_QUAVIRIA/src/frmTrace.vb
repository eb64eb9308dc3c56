' Shows one sensor's power trace in an XYGraphLib display, next to a grid that lists the markers,
' delta markers, gate, trigger and reference line. It also exports the trace as a printout, a GIF
' image or tab-separated text. A caller either assigns frmParent or leaves it Nothing for a
' simulated sensor, then shows the form and passes data in through SetTrace. Graph events flow
' back into the grid's value column, formatted by Time2String and Power2String. Grid clicks change
' the display's property object and redraw the swatch icons. tmpImg holds the latest screen
' capture used by both printing and image saving, and _traceToSave holds the last trace for text
' export.
Imports System.Drawing.Imaging

Public Class frmTrace
    ''' <summary>
    ''' Raised once for each NewData from xyDisplay with both arguments passed through unchanged, so
    ''' listeners do not need to handle the graph control themselves.
    ''' </summary>
    Public Event NewData(ByVal value As Single, ByVal gatedMeasurement As Boolean)
    ''' <summary>
    ''' Raised from FormClosing after the form has been hidden; the form passes itself so a listener
    ''' that holds several trace windows can tell which one is closing.
    ''' </summary>
    Public Event TraceWindowClosing(ByVal frm As frmTrace)

    ''' <summary>
    ''' Trace time in seconds that NewData writes into _traceState the first time data arrives after
    ''' Shown; 0.01 s is 10 ms.
    ''' </summary>
    Friend Const DEFAULT_SWEEP_TIME As Double = 0.01

    ''' <summary>
    ''' Owning sensor form, or Nothing for a simulated sensor, in which case Shown disables the
    ''' sensor controls. The radio-button and single-sweep handlers use it directly, so they rely on
    ''' it being set whenever they can be clicked.
    ''' </summary>
    Friend frmParent As frmSensor
    ''' <summary>
    ''' Sensor trace settings edited through pgTrace; created in Shown, and left Nothing for a
    ''' simulated sensor.
    ''' </summary>
    Friend _traceState As CSensorState_Trace

    ''' <summary>
    ''' Holds the window placement and display colors that PrintForm overrides for printing, so the
    ''' same values can be put back after the page is sent.
    ''' </summary>
    Private Structure SavedSizeAndColors
        Dim FormLocation As Point, FormSize As Point, Backcolor As Color, GridBackColor As Color, ForeColor As Color, Gridcolor As Color, Tracecolor As Color, _
            Mkr1color As Color, Mkr2color As Color, Mkr3color As Color, Mkr4color As Color, Mkr5color As Color, _
            DMkr1color As Color, DMkr2color As Color, Gatecolor As Color, Triggercolor As Color, RefLinecolor As Color
    End Structure

    ''' <summary>
    ''' Row indices of dgMarkersEtc. They are correct only because Shown adds the rows in exactly
    ''' this order, so adding or reordering a row means changing both places together.
    ''' </summary>
    Public Enum DATA_ROWS
        MKR_1 = 0
        MKR_2 = 1
        MKR_3 = 2
        MKR_4 = 3
        MKR_5 = 4
        DMKR_1 = 5
        DMKR_2 = 6
        GATE_LEFT = 7
        GATE_RIGHT = 8
        GATE_DELTA_T = 9
        GATE_POWER = 10
        TRIGGER = 11
        REF_1 = 12
    End Enum
    ''' <summary>
    ''' Column indices of dgMarkersEtc, matching the order of the values passed to Rows.Add: check
    ''' state, label, swatch icon, formatted value.
    ''' </summary>
    Public Enum DATA_COLUMNS
        ENABLED = 0
        NAME = 1
        COLOR = 2
        VALUE = 3
    End Enum

    ''' <summary>
    ''' Copy of the last trace given to SetTrace; CopyofData exports it and returns Nothing while
    ''' this is still Nothing.
    ''' </summary>
    Private _traceToSave() As PointF
    Private mkr1 As DataGridViewRow
    ''' <summary>
    ''' Set once the default sweep time has been written. Shown sets it at once for a simulated
    ''' sensor, so NewData never touches the absent _traceState.
    ''' </summary>
    Private _sweepTimeSetOnce As Boolean = False

    ''' <summary>
    ''' The time window goes to the display before the points, then the grid is redrawn. Cloning the
    ''' array copies every PointF, since PointF is a structure, so the caller can reuse its buffer
    ''' without changing what is later saved or copied.
    ''' </summary>
    Public Sub SetTrace(ByVal _trace() As PointF, ByVal traceStartSec As Single, ByVal traceWidthSec As Single)
        _traceToSave = _trace.Clone
        xyDisplay.SetTraceStartLength(traceStartSec, traceWidthSec)
        xyDisplay.SetTrace(_trace)
        xyDisplay.RedrawGrid()
    End Sub


    Private Sub frmTrace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The close is not cancelled here; hiding first makes the window vanish before the
        ' listeners of TraceWindowClosing run.
        Me.Visible = False

        RaiseEvent TraceWindowClosing(Me)

    End Sub


    ''' <summary>
    ''' Darkens each channel by 64 when it is above 64 and leaves it unchanged otherwise, so (200,
    ''' 100, 30) becomes (136, 36, 30). The alpha of the input is not passed on, and FromArgb with
    ''' three values gives an opaque color.
    ''' </summary>
    Private Function RightGateColorFromLeftGateColor(ByVal leftGateColor As Color) As Color
        Return Color.FromArgb(CInt(IIf(leftGateColor.R > 64, leftGateColor.R - 64, leftGateColor.R)), _
                              CInt(IIf(leftGateColor.G > 64, leftGateColor.G - 64, leftGateColor.G)), _
                              CInt(IIf(leftGateColor.B > 64, leftGateColor.B - 64, leftGateColor.B)))
    End Function

    Private Sub frmTrace_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' _traceState is only created here, so frmParent must be assigned before the form is
        ' shown. Handlers that use _traceState, such as NewData and TriggerLevelFinalized, expect
        ' Shown to have run first.
        ' A simulated sensor's trace (frmSimSensor) has no frmParent: no sensor to set or trigger.
        If IsNothing(frmParent) Then
            GroupBox2.Enabled = False
            _sweepTimeSetOnce = True
        Else
            ' The trace state is bound to the parent and its sensor object here. The single-sweep
            ' button follows the parent's current trigger mode.
            _traceState = New CSensorState_Trace(frmParent, frmParent._snsr)
            cmdSingleSweep.Enabled = frmParent.SingleTrigger
        End If
        ' Green with white text marks the single-sweep button as usable, and the system control
        ' colors mark it idle; both radio-button handlers repeat this same test.
        If (cmdSingleSweep.Enabled = True) Then
            cmdSingleSweep.ButtonBackColor = Color.Green
            cmdSingleSweep.ButtonTextColor = Color.White
        Else
            cmdSingleSweep.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
            cmdSingleSweep.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
        End If

        ' pgTrace edits the sensor's trace settings and pg edits the display's own properties; for
        ' a simulated sensor pgTrace is given Nothing and shows an empty grid.
        pgTrace.SelectedObject = _traceState

        pg.SelectedObject = xyDisplay._propObj
        xyDisplay.SetPropertyGrid(pg)
        xyDisplay._propObj.DrawOrder = XYGraphLib.DRAW_ORDER_BOTTOM_TOP.TOP
        ' Each row gets a 48x48 swatch drawn from the graph item it stands for. GetHicon makes an
        ' icon handle from the bitmap, so the bitmap and its Graphics can be disposed right after
        ' the row is added while the icon keeps its picture. The row order is five markers, two
        ' delta markers, gate left and right, gate Δt and power, trigger, and reference line.
        Dim tmpImg As New Bitmap(48, 48)
        Dim grf As Graphics = Graphics.FromImage(tmpImg)
        DrawMarkerShape(grf, tmpImg, xyDisplay.XyGraph1._simpleMarkers(0))
        dgMarkersEtc.Rows.Add(False, "Mkr #1", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -, - - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawMarkerShape(grf, tmpImg, xyDisplay.XyGraph1._simpleMarkers(1))
        dgMarkersEtc.Rows.Add(False, "Mkr #2", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -, - - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawMarkerShape(grf, tmpImg, xyDisplay.XyGraph1._simpleMarkers(2))
        dgMarkersEtc.Rows.Add(False, "Mkr #3", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -, - - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawMarkerShape(grf, tmpImg, xyDisplay.XyGraph1._simpleMarkers(3))
        dgMarkersEtc.Rows.Add(False, "Mkr #4", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -, - - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawMarkerShape(grf, tmpImg, xyDisplay.XyGraph1._simpleMarkers(4))
        dgMarkersEtc.Rows.Add(False, "Mkr #5", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -, - - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        ' A delta marker's swatch is drawn from its first end only; CellClick redraws it the same
        ' way.
        DrawDeltaMarkerShape(grf, tmpImg, xyDisplay.XyGraph1._deltaMarkers(0)._deltaMarkers(0))
        dgMarkersEtc.Rows.Add(False, "DMkr #1", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -, - - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawDeltaMarkerShape(grf, tmpImg, xyDisplay.XyGraph1._deltaMarkers(1)._deltaMarkers(0))
        dgMarkersEtc.Rows.Add(False, "DMkr #2", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -, - - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawGateShape(grf, tmpImg, xyDisplay.XyGraph1._gate.LeftGate)
        dgMarkersEtc.Rows.Add(False, "Gate Left", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawGateShape(grf, tmpImg, xyDisplay.XyGraph1._gate.RightGate)
        dgMarkersEtc.Rows.Add(False, "Gate Right", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        ' Gate Δt and Gate Power are derived values with no shape of their own, so both rows share
        ' one blank swatch painted in the grid's row back color.
        DrawBlankShape(grf, tmpImg, dgMarkersEtc.RowsDefaultCellStyle.BackColor)
        dgMarkersEtc.Rows.Add(CheckState.Unchecked, "Gate Δt", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -")
        dgMarkersEtc.Rows.Add(CheckState.Unchecked, "Gate Power", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawTriggerShape(grf, tmpImg, xyDisplay.XyGraph1._trigLevel)
        dgMarkersEtc.Rows.Add(False, "Trigger", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        tmpImg = New Bitmap(48, 48)
        grf = Graphics.FromImage(tmpImg)
        DrawReferenceLineShape(grf, tmpImg, xyDisplay.XyGraph1._refLevel)
        dgMarkersEtc.Rows.Add(False, "Ref line", Icon.FromHandle(tmpImg.GetHicon), "- - -.- - -")
        tmpImg.Dispose()
        grf.Dispose()
        ' Both property grids are refreshed last, so they show the values set above, such as the
        ' display's draw order.
        pg.Refresh()
        pgTrace.Refresh()
    End Sub

    Private Sub XyGraph_Display1_DMarkerChanged(ByVal dmkr As XYGraphLib.CDeltaMarker) Handles xyDisplay.DMarkerChanged
        ' Each delta is the second end minus the first. Ends at (0.002 s, -10 dBm) and (0.005 s,
        ' -7 dBm) give "Δt = 3.000 ms, ΔP = 3.000 dB", because the power difference is passed as
        ' relative. An idx other than 0 or 1 changes no row.
        Dim deltaX As Single = dmkr._deltaMarkers(1).Position.X - dmkr._deltaMarkers(0).Position.X
        Dim deltaY As Single = dmkr._deltaMarkers(1).Position.Y - dmkr._deltaMarkers(0).Position.Y
        Select Case dmkr.idx
            Case 0
                dgMarkersEtc.Rows(DATA_ROWS.DMKR_1).Cells(DATA_COLUMNS.VALUE).Value = "Δt = " & Time2String(deltaX) & ", ΔP = " & Power2String(deltaY, False, True)
            Case 1
                dgMarkersEtc.Rows(DATA_ROWS.DMKR_2).Cells(DATA_COLUMNS.VALUE).Value = "Δt = " & Time2String(deltaX) & ", ΔP = " & Power2String(deltaY, False, True)
        End Select

    End Sub

    Private Sub XyGraph_Display1_DMarkerEnabledChanged(ByVal dmkr As XYGraphLib.CDeltaMarker, ByVal enabled As Boolean) Handles xyDisplay.DMarkerEnabledChanged
        ' When the marker is enabled, the same text as in DMarkerChanged is written at once, so
        ' the row is filled before the marker is first moved. When it is disabled, the row shows
        ' the placeholder.
        If enabled = True Then
            Dim deltaX As Single = dmkr._deltaMarkers(1).Position.X - dmkr._deltaMarkers(0).Position.X
            Dim deltaY As Single = dmkr._deltaMarkers(1).Position.Y - dmkr._deltaMarkers(0).Position.Y
            Select Case dmkr.idx
                Case 0
                    dgMarkersEtc.Rows(DATA_ROWS.DMKR_1).Cells(DATA_COLUMNS.VALUE).Value = "Δt = " & Time2String(deltaX) & ", ΔP = " & Power2String(deltaY, False, True)
                Case 1
                    dgMarkersEtc.Rows(DATA_ROWS.DMKR_2).Cells(DATA_COLUMNS.VALUE).Value = "Δt = " & Time2String(deltaX) & ", ΔP = " & Power2String(deltaY, False, True)
            End Select
        Else
            Select Case dmkr.idx
                Case 0
                    dgMarkersEtc.Rows(DATA_ROWS.DMKR_1).Cells(DATA_COLUMNS.VALUE).Value = "Δt = - - -.- - -, P = - - -.- - -"
                Case 1
                    dgMarkersEtc.Rows(DATA_ROWS.DMKR_2).Cells(DATA_COLUMNS.VALUE).Value = "Δt = - - -.- - -, P = - - -.- - -"
            End Select
        End If

    End Sub

    Private Sub XyGraph_Display1_GateChanged(ByVal gate As XYGraphLib.CGate) Handles xyDisplay.GateChanged
        ' Gate Δt is the right edge minus the left edge: edges at 0.001 s and 0.004 s give 1.000
        ' ms, 4.000 ms and 3.000 ms. Gate power is read from the gate itself and shown in dBm.
        dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.VALUE).Value = Me.Time2String(gate.LeftGate.Position.X)
        dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.VALUE).Value = Me.Time2String(gate.RightGate.Position.X)
        dgMarkersEtc.Rows(DATA_ROWS.GATE_DELTA_T).Cells(DATA_COLUMNS.VALUE).Value = Me.Time2String(gate.RightGate.Position.X - gate.LeftGate.Position.X)
        dgMarkersEtc.Rows(DATA_ROWS.GATE_POWER).Cells(DATA_COLUMNS.VALUE).Value = Me.Power2String(gate.GatePower)
    End Sub

    Private Sub XyGraph_Display1_GateEnabledChanged(ByVal gate As XYGraphLib.CGate, ByVal enabled As Boolean) Handles xyDisplay.GateEnabledChanged
        ' On enable, the four rows get the plain ToString of each number; the unit-formatted text
        ' appears once GateChanged next fires.
        If enabled Then
            dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.VALUE).Value = gate.LeftGate.Position.X.ToString
            dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.VALUE).Value = gate.RightGate.Position.X.ToString
            dgMarkersEtc.Rows(DATA_ROWS.GATE_DELTA_T).Cells(DATA_COLUMNS.VALUE).Value = (gate.RightGate.Position.X - gate.LeftGate.Position.X).ToString
            dgMarkersEtc.Rows(DATA_ROWS.GATE_POWER).Cells(DATA_COLUMNS.VALUE).Value = gate.GatePower.ToString
        Else
            dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            dgMarkersEtc.Rows(DATA_ROWS.GATE_DELTA_T).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            dgMarkersEtc.Rows(DATA_ROWS.GATE_POWER).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
        End If
    End Sub


    Private Sub xyDisplay_TriggerRefEnabledChagned(ByVal name As XYGraphLib.TRIGGER_REF_UPDATE_ITEMS, ByVal enabled As Boolean _
                                                       , ByVal pos As System.Drawing.PointF) Handles xyDisplay.TriggerRefEnabledChagned
        If enabled Then
            ' name tells the trigger line from the reference line, and any other value is treated
            ' as the reference line. When the item is disabled, only the value cell is reset, not
            ' the checkbox.
            If name = XYGraphLib.TRIGGER_REF_UPDATE_ITEMS.TRIG_LEVEL Then
                dgMarkersEtc.Rows(DATA_ROWS.TRIGGER).Cells(0).Value = Not xyDisplay._propObj.TriggerLevelEnabled
            Else
                dgMarkersEtc.Rows(DATA_ROWS.REF_1).Cells(0).Value = Not xyDisplay._propObj.TriggerLevelEnabled
            End If
        Else
            If name = XYGraphLib.TRIGGER_REF_UPDATE_ITEMS.TRIG_LEVEL Then
                dgMarkersEtc.Rows(DATA_ROWS.TRIGGER).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            Else
                dgMarkersEtc.Rows(DATA_ROWS.REF_1).Cells(DATA_COLUMNS.VALUE).Value = "- - -.- - -"
            End If
        End If
    End Sub

    Private Sub xyDisplay_TriggerRefChanged(ByVal name As XYGraphLib.TRIGGER_REF_UPDATE_ITEMS, ByVal value As Single) Handles xyDisplay.TriggerRefChanged
        ' Both lines are shown as absolute levels in dBm, so -20 gives "-20.000 dBm".
        If name = XYGraphLib.TRIGGER_REF_UPDATE_ITEMS.TRIG_LEVEL Then
            dgMarkersEtc.Rows(DATA_ROWS.TRIGGER).Cells(DATA_COLUMNS.VALUE).Value = Me.Power2String(value)
        Else
            dgMarkersEtc.Rows(DATA_ROWS.REF_1).Cells(DATA_COLUMNS.VALUE).Value = Me.Power2String(value)
        End If
    End Sub

    ''' <summary>
    ''' Picks the unit from the size: s from 1 up, ms from 1e-3, us from 1e-6, ns from 1e-9.
    ''' Example: 0.0025 gives "2.500 ms", -0.0025 "-2.500 ms", and 12345 gives "12345.000 s"
    ''' because "##0" grows as needed. Sizes below 1 ns, zero among them, are shown in s.
    ''' </summary>
    Private Function Time2String(ByVal val As Single) As String
        Select Case Math.Abs(val)
            Case Is >= 1.0
                Return val.ToString("##0.000 s")
            Case Is >= 0.001
                Return (val * 1000.0).ToString("##0.000 ms")
            Case Is >= 0.000001
                Return (val * 1000000.0).ToString("##0.000 us")
            Case Is >= 0.000000001
                Return (val * 1000000000.0).ToString("##0.000 ns")
            Case Else
                Return val.ToString("##0.000 s")
        End Select
    End Function

    ''' <summary>
    ''' With isW False, the default, the number is printed unscaled. It gets "dB" when isRelative is
    ''' set, as for delta-marker differences, and "dBm" otherwise, so 3.5 gives "3.500 dB" or "3.500
    ''' dBm".
    ''' </summary>
    Private Function Power2String(ByVal val As Single, Optional ByVal isW As Boolean = False, Optional ByVal isRelative As Boolean = False) As String
        If isW Then
            ' With isW set, the unit is picked by comparing the value itself, not its magnitude,
            ' and the value is scaled to match, so 0.0025 gives "2.500 mW".
            Select Case val
                Case Is >= 1000.0
                    Return val.ToString("##0.000 kW")
                Case Is >= 1.0
                    Return val.ToString("##0.000 W")
                Case Is >= 0.001
                    Return (val * 1000.0).ToString("##0.000 mW")
                Case Is >= 0.000001
                    Return (val * 1000000.0).ToString("##0.000 uW")
                Case Is >= 0.000000001
                    Return (val * 1000000000.0).ToString("##0.000 nW")
                Case Is >= 0.000000000001
                    Return (val * 1000000000000.0).ToString("##0.000 pW")
                Case Else
            End Select
        Else
            If isRelative Then
                Return val.ToString("##0.000 dB")
            Else
                Return val.ToString("##0.000 dBm")
            End If

        End If
    End Function

    ''' <summary>
    ''' Only the five simple markers have cases here; rows 0 to 4 are MKR_1 to MKR_5. The final text
    ''' reads time then power, so (0.0025, -12.5) gives "2.500 ms, -12.500 dBm".
    ''' </summary>
    Private Sub XyGraph_Display1_MarkerChanged(ByVal item As XYGraphLib.MARKER_UPDATE_ITEMS, ByVal val As System.Drawing.PointF) Handles xyDisplay.MarkerChanged
        'set the new value in the list control
        Select Case item
            Case XYGraphLib.MARKER_UPDATE_ITEMS.MKR_1_POS
                dgMarkersEtc.Rows(0).Cells(DATA_COLUMNS.VALUE).Value = (val.ToString)
                dgMarkersEtc.Rows(0).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & Power2String(val.Y)
            Case XYGraphLib.MARKER_UPDATE_ITEMS.MKR_2_POS
                dgMarkersEtc.Rows(1).Cells(DATA_COLUMNS.VALUE).Value = (val.ToString)
                dgMarkersEtc.Rows(1).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & Power2String(val.Y)
            Case XYGraphLib.MARKER_UPDATE_ITEMS.MKR_3_POS
                dgMarkersEtc.Rows(2).Cells(DATA_COLUMNS.VALUE).Value = (val.ToString)
                dgMarkersEtc.Rows(2).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & Power2String(val.Y)
            Case XYGraphLib.MARKER_UPDATE_ITEMS.MKR_4_POS
                dgMarkersEtc.Rows(3).Cells(DATA_COLUMNS.VALUE).Value = (val.ToString)
                dgMarkersEtc.Rows(3).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & Power2String(val.Y)
            Case XYGraphLib.MARKER_UPDATE_ITEMS.MKR_5_POS
                dgMarkersEtc.Rows(4).Cells(DATA_COLUMNS.VALUE).Value = (val.ToString)
                dgMarkersEtc.Rows(4).Cells(DATA_COLUMNS.VALUE).Value = Time2String(val.X) & ", " & Power2String(val.Y)
        End Select
    End Sub


    Private Sub XyGraph_Display1_MarkerEnabledChanged(ByVal mkr As XYGraphLib.CMarker, ByVal enabled As Boolean, ByVal pos As System.Drawing.PointF) Handles xyDisplay.MarkerEnabledChanged
        'set the new value in the list control
        If enabled Then
            ' Only the five simple markers change their rows here. The other MarkerPosition cases
            ' do nothing, because those rows are kept up by the delta-marker, gate and
            ' trigger/reference handlers. On enable, the raw PointF text is shown until
            ' MarkerChanged formats it.
            Select Case mkr.Index
                Case XYGraphLib.XYGraph.MarkerPosition.MKR1
                    dgMarkersEtc.Rows(0).Cells(DATA_COLUMNS.VALUE).Value = (pos.ToString)
                Case XYGraphLib.XYGraph.MarkerPosition.MKR2
                    dgMarkersEtc.Rows(1).Cells(DATA_COLUMNS.VALUE).Value = (pos.ToString)
                Case XYGraphLib.XYGraph.MarkerPosition.MKR3
                    dgMarkersEtc.Rows(2).Cells(DATA_COLUMNS.VALUE).Value = (pos.ToString)
                Case XYGraphLib.XYGraph.MarkerPosition.MKR4
                    dgMarkersEtc.Rows(3).Cells(DATA_COLUMNS.VALUE).Value = (pos.ToString)
                Case XYGraphLib.XYGraph.MarkerPosition.MKR5
                    dgMarkersEtc.Rows(4).Cells(DATA_COLUMNS.VALUE).Value = (pos.ToString)
                Case XYGraphLib.XYGraph.MarkerPosition.DMKR1
                Case XYGraphLib.XYGraph.MarkerPosition.DMKR2
                Case XYGraphLib.XYGraph.MarkerPosition.GATE_DELTA_T
                Case XYGraphLib.XYGraph.MarkerPosition.GATE_POWER
                Case XYGraphLib.XYGraph.MarkerPosition.GATE_Left
                Case XYGraphLib.XYGraph.MarkerPosition.GATE_RIGHT
                Case XYGraphLib.XYGraph.MarkerPosition.REF_Level
                Case XYGraphLib.XYGraph.MarkerPosition.TRIG_Level
            End Select
        Else
            ' Disabling a simple marker puts back the same two-part placeholder that Shown used
            ' when it created the row.
            Select Case mkr.Index
                Case XYGraphLib.XYGraph.MarkerPosition.MKR1
                    dgMarkersEtc.Rows(0).Cells(DATA_COLUMNS.VALUE).Value = ("- - -.- - -, - - -.- - -")
                Case XYGraphLib.XYGraph.MarkerPosition.MKR2
                    dgMarkersEtc.Rows(1).Cells(DATA_COLUMNS.VALUE).Value = ("- - -.- - -, - - -.- - -")
                Case XYGraphLib.XYGraph.MarkerPosition.MKR3
                    dgMarkersEtc.Rows(2).Cells(DATA_COLUMNS.VALUE).Value = ("- - -.- - -, - - -.- - -")
                Case XYGraphLib.XYGraph.MarkerPosition.MKR4
                    dgMarkersEtc.Rows(3).Cells(DATA_COLUMNS.VALUE).Value = ("- - -.- - -, - - -.- - -")
                Case XYGraphLib.XYGraph.MarkerPosition.MKR5
                    dgMarkersEtc.Rows(4).Cells(DATA_COLUMNS.VALUE).Value = ("- - -.- - -, - - -.- - -")
                Case XYGraphLib.XYGraph.MarkerPosition.DMKR1
                Case XYGraphLib.XYGraph.MarkerPosition.DMKR2
                Case XYGraphLib.XYGraph.MarkerPosition.GATE_DELTA_T
                Case XYGraphLib.XYGraph.MarkerPosition.GATE_POWER
                Case XYGraphLib.XYGraph.MarkerPosition.GATE_Left
                Case XYGraphLib.XYGraph.MarkerPosition.GATE_RIGHT
                Case XYGraphLib.XYGraph.MarkerPosition.REF_Level
                Case XYGraphLib.XYGraph.MarkerPosition.TRIG_Level
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Listeners receive the value before the one-time default is applied.
    ''' </summary>
    Private Sub XyGraph_Display1_NewData1(ByVal val As Single, ByVal gatedMeasurement As Boolean) Handles xyDisplay.NewData
        RaiseEvent NewData(val, gatedMeasurement)

        ' Only the first data after Shown writes DEFAULT_SWEEP_TIME into _traceState and refreshes
        ' pgTrace to show it; after that the sweep time is left to whatever the user sets in
        ' pgTrace.
        If _sweepTimeSetOnce = False Then
            _sweepTimeSetOnce = True
            _traceState.TraceTime_sec = DEFAULT_SWEEP_TIME
            pgTrace.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Only the color and enabled columns react. Clicks on the name or value cells, or on a header
    ''' where RowIndex is -1, match no case.
    ''' </summary>
    Private Sub dgMarkersEtc_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMarkersEtc.CellClick
        ' For each item, the dialog is loaded with the item's current settings and the graph is
        ' changed only on OK. The swatch is then redrawn from the changed item, so the icon keeps
        ' matching the graph.
        If e.ColumnIndex = DATA_COLUMNS.COLOR Then
            Dim cd As New ColorDialog
            Select Case e.RowIndex
                Case 0 To 4
                    Select Case e.RowIndex
                        Case DATA_ROWS.MKR_1
                            ' Color, style, size and fill-and-outline belong to the marker object
                            ' in the display's property object, so the same values seen in pg are
                            ' edited here.
                            Dim dlg As New dlgMarkerSelectShapeColor
                            dlg.Color = xyDisplay._propObj.Marker1.MarkerColor
                            dlg.MarkerStyle = xyDisplay._propObj.Marker1.MarkerStyle
                            dlg.MarkerSize = xyDisplay._propObj.Marker1.MarkerSize
                            dlg.FillAndOutline = xyDisplay._propObj.Marker1.FillAndOutlineMarker
                            If dlg.ShowDialog = DialogResult.OK Then
                                xyDisplay._propObj.Marker1.MarkerColor = dlg.Color
                                xyDisplay._propObj.Marker1.MarkerStyle = dlg.MarkerStyle
                                xyDisplay._propObj.Marker1.MarkerSize = dlg.MarkerSize
                                xyDisplay._propObj.Marker1.FillAndOutlineMarker = dlg.FillAndOutline
                                Dim tmpImg As New Bitmap(48, 48)
                                Dim grf As Graphics = Graphics.FromImage(tmpImg)
                                DrawMarkerShape(grf, tmpImg, xyDisplay._propObj.Marker1)
                                dgMarkersEtc.Rows(DATA_ROWS.MKR_1).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                                tmpImg.Dispose()
                                grf.Dispose()
                            End If
                        Case DATA_ROWS.MKR_2
                            Dim dlg As New dlgMarkerSelectShapeColor
                            dlg.Color = xyDisplay._propObj.Marker2.MarkerColor
                            dlg.MarkerStyle = xyDisplay._propObj.Marker2.MarkerStyle
                            dlg.MarkerSize = xyDisplay._propObj.Marker2.MarkerSize
                            dlg.FillAndOutline = xyDisplay._propObj.Marker2.FillAndOutlineMarker
                            If dlg.ShowDialog = DialogResult.OK Then
                                xyDisplay._propObj.Marker2.MarkerColor = dlg.Color
                                xyDisplay._propObj.Marker2.MarkerStyle = dlg.MarkerStyle
                                xyDisplay._propObj.Marker2.MarkerSize = dlg.MarkerSize
                                xyDisplay._propObj.Marker2.FillAndOutlineMarker = dlg.FillAndOutline
                                Dim tmpImg As New Bitmap(48, 48)
                                Dim grf As Graphics = Graphics.FromImage(tmpImg)
                                DrawMarkerShape(grf, tmpImg, xyDisplay._propObj.Marker2)
                                dgMarkersEtc.Rows(DATA_ROWS.MKR_2).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                                tmpImg.Dispose()
                                grf.Dispose()
                            End If
                        Case DATA_ROWS.MKR_3
                            Dim dlg As New dlgMarkerSelectShapeColor
                            dlg.Color = xyDisplay._propObj.Marker3.MarkerColor
                            dlg.MarkerStyle = xyDisplay._propObj.Marker3.MarkerStyle
                            dlg.MarkerSize = xyDisplay._propObj.Marker3.MarkerSize
                            dlg.FillAndOutline = xyDisplay._propObj.Marker3.FillAndOutlineMarker
                            If dlg.ShowDialog = DialogResult.OK Then
                                xyDisplay._propObj.Marker3.MarkerColor = dlg.Color
                                xyDisplay._propObj.Marker3.MarkerStyle = dlg.MarkerStyle
                                xyDisplay._propObj.Marker3.MarkerSize = dlg.MarkerSize
                                xyDisplay._propObj.Marker3.FillAndOutlineMarker = dlg.FillAndOutline
                                Dim tmpImg As New Bitmap(48, 48)
                                Dim grf As Graphics = Graphics.FromImage(tmpImg)
                                DrawMarkerShape(grf, tmpImg, xyDisplay._propObj.Marker3)
                                dgMarkersEtc.Rows(DATA_ROWS.MKR_3).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                                tmpImg.Dispose()
                                grf.Dispose()
                            End If
                        Case DATA_ROWS.MKR_4
                            Dim dlg As New dlgMarkerSelectShapeColor
                            dlg.Color = xyDisplay._propObj.Marker4.MarkerColor
                            dlg.MarkerStyle = xyDisplay._propObj.Marker4.MarkerStyle
                            dlg.MarkerSize = xyDisplay._propObj.Marker4.MarkerSize
                            dlg.FillAndOutline = xyDisplay._propObj.Marker4.FillAndOutlineMarker
                            If dlg.ShowDialog = DialogResult.OK Then
                                xyDisplay._propObj.Marker4.MarkerColor = dlg.Color
                                xyDisplay._propObj.Marker4.MarkerStyle = dlg.MarkerStyle
                                xyDisplay._propObj.Marker4.MarkerSize = dlg.MarkerSize
                                xyDisplay._propObj.Marker4.FillAndOutlineMarker = dlg.FillAndOutline
                                Dim tmpImg As New Bitmap(48, 48)
                                Dim grf As Graphics = Graphics.FromImage(tmpImg)
                                DrawMarkerShape(grf, tmpImg, xyDisplay._propObj.Marker4)
                                dgMarkersEtc.Rows(DATA_ROWS.MKR_4).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                                tmpImg.Dispose()
                                grf.Dispose()
                            End If
                        Case DATA_ROWS.MKR_5
                            Dim dlg As New dlgMarkerSelectShapeColor
                            dlg.Color = xyDisplay._propObj.Marker5.MarkerColor
                            dlg.MarkerStyle = xyDisplay._propObj.Marker5.MarkerStyle
                            dlg.MarkerSize = xyDisplay._propObj.Marker5.MarkerSize
                            dlg.FillAndOutline = xyDisplay._propObj.Marker5.FillAndOutlineMarker
                            If dlg.ShowDialog = DialogResult.OK Then
                                xyDisplay._propObj.Marker5.MarkerColor = dlg.Color
                                xyDisplay._propObj.Marker5.MarkerStyle = dlg.MarkerStyle
                                xyDisplay._propObj.Marker5.MarkerSize = dlg.MarkerSize
                                xyDisplay._propObj.Marker5.FillAndOutlineMarker = dlg.FillAndOutline
                                Dim tmpImg As New Bitmap(48, 48)
                                Dim grf As Graphics = Graphics.FromImage(tmpImg)
                                DrawMarkerShape(grf, tmpImg, xyDisplay._propObj.Marker5)
                                dgMarkersEtc.Rows(DATA_ROWS.MKR_5).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                                tmpImg.Dispose()
                                grf.Dispose()
                            End If

                    End Select

                ' Style, color and size are set on the delta marker as a whole, but
                ' fill-and-outline is kept per end. Both ends are therefore set, and the dialog
                ' starts from the first end's value.
                Case DATA_ROWS.DMKR_1, DATA_ROWS.DMKR_2
                    Select Case e.RowIndex
                        Case DATA_ROWS.DMKR_1
                            Dim dlg As New dlgDeltaMarkerSelectShapeColor
                            dlg.Color = xyDisplay._propObj.DeltaMarker1.MarkerColor
                            dlg.MarkerStyle = xyDisplay._propObj.DeltaMarker1.MarkerStyle
                            dlg.MarkerSize = xyDisplay._propObj.DeltaMarker1.MarkerSize
                            dlg.FillAndOutline = xyDisplay._propObj.DeltaMarker1._deltaMarkers(0).FillAndOutlineMarker
                            If dlg.ShowDialog = DialogResult.OK Then
                                xyDisplay._propObj.DeltaMarker1.MarkerColor = dlg.Color
                                xyDisplay._propObj.DeltaMarker1.MarkerStyle = dlg.MarkerStyle
                                xyDisplay._propObj.DeltaMarker1.MarkerSize = dlg.MarkerSize
                                xyDisplay._propObj.DeltaMarker1._deltaMarkers(0).FillAndOutlineMarker = dlg.FillAndOutline
                                xyDisplay._propObj.DeltaMarker1._deltaMarkers(1).FillAndOutlineMarker = dlg.FillAndOutline
                                Dim tmpImg As New Bitmap(48, 48)
                                Dim grf As Graphics = Graphics.FromImage(tmpImg)
                                DrawDeltaMarkerShape(grf, tmpImg, xyDisplay._propObj.DeltaMarker1._deltaMarkers(0))
                                dgMarkersEtc.Rows(DATA_ROWS.DMKR_1).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                                tmpImg.Dispose()
                                grf.Dispose()
                            End If
                        Case DATA_ROWS.DMKR_2
                            Dim dlg As New dlgDeltaMarkerSelectShapeColor
                            dlg.Color = xyDisplay._propObj.DeltaMarker2.MarkerColor
                            dlg.MarkerStyle = xyDisplay._propObj.DeltaMarker2.MarkerStyle
                            dlg.MarkerSize = xyDisplay._propObj.DeltaMarker2.MarkerSize
                            dlg.FillAndOutline = xyDisplay._propObj.DeltaMarker2._deltaMarkers(0).FillAndOutlineMarker
                            If dlg.ShowDialog = DialogResult.OK Then
                                xyDisplay._propObj.DeltaMarker2.MarkerColor = dlg.Color
                                xyDisplay._propObj.DeltaMarker2.MarkerStyle = dlg.MarkerStyle
                                xyDisplay._propObj.DeltaMarker2.MarkerSize = dlg.MarkerSize
                                xyDisplay._propObj.DeltaMarker2._deltaMarkers(0).FillAndOutlineMarker = dlg.FillAndOutline
                                xyDisplay._propObj.DeltaMarker2._deltaMarkers(1).FillAndOutlineMarker = dlg.FillAndOutline
                                Dim tmpImg As New Bitmap(48, 48)
                                Dim grf As Graphics = Graphics.FromImage(tmpImg)
                                DrawDeltaMarkerShape(grf, tmpImg, xyDisplay._propObj.DeltaMarker2._deltaMarkers(0))
                                dgMarkersEtc.Rows(DATA_ROWS.DMKR_2).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                                tmpImg.Dispose()
                                grf.Dispose()
                            End If
                    End Select
                ' The four gate rows share one gate color, so a click on any of them opens the
                ' same dialog and both edge swatches are redrawn. The Δt and power rows keep their
                ' blank swatch.
                Case DATA_ROWS.GATE_LEFT To DATA_ROWS.GATE_POWER
                    Dim dlg As New dlgColorFillOutline
                    dlg.Color = xyDisplay.XyGraph1._gate.GateColor
                    dlg.FillAndOutline = xyDisplay.XyGraph1._gate.FillAndOutlineMarker
                    If dlg.ShowDialog = DialogResult.OK Then
                        xyDisplay.XyGraph1._gate.GateColor = dlg.Color
                        xyDisplay.XyGraph1._gate.FillAndOutlineMarker = dlg.FillAndOutline
                        Dim tmpImg As New Bitmap(48, 48)
                        Dim grf As Graphics = Graphics.FromImage(tmpImg)
                        DrawGateShape(grf, tmpImg, xyDisplay.XyGraph1._gate.LeftGate)
                        dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                        tmpImg.Dispose()
                        grf.Dispose()
                        tmpImg = New Bitmap(48, 48)
                        grf = Graphics.FromImage(tmpImg)
                        Dim rightGate As New XYGraphLib.CGateSide(0, xyDisplay.XyGraph1._gate.GateColor)
                        DrawGateShape(grf, tmpImg, xyDisplay.XyGraph1._gate.RightGate)
                        dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                        tmpImg.Dispose()
                        grf.Dispose()
                    End If
                ' The reference line and the trigger level each use the same color-and-fill dialog
                ' as the gate, applied to their own level line.
                Case DATA_ROWS.REF_1
                    Dim dlg As New dlgColorFillOutline
                    dlg.Color = xyDisplay.XyGraph1._refLevel.LineColor
                    dlg.FillAndOutline = xyDisplay.XyGraph1._refLevel.FillAndOutlineMarker
                    If dlg.ShowDialog = DialogResult.OK Then
                        xyDisplay.XyGraph1._refLevel.LineColor = dlg.Color
                        xyDisplay.XyGraph1._refLevel.FillAndOutlineMarker = dlg.FillAndOutline
                        Dim tmpImg As New Bitmap(48, 48)
                        Dim grf As Graphics = Graphics.FromImage(tmpImg)
                        DrawReferenceLineShape(grf, tmpImg, xyDisplay.XyGraph1._refLevel)
                        dgMarkersEtc.Rows(DATA_ROWS.REF_1).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                        tmpImg.Dispose()
                        grf.Dispose()
                    End If
                Case DATA_ROWS.TRIGGER
                    Dim dlg As New dlgColorFillOutline
                    dlg.Color = xyDisplay.XyGraph1._trigLevel.LineColor
                    dlg.FillAndOutline = xyDisplay.XyGraph1._trigLevel.FillAndOutlineMarker
                    If dlg.ShowDialog = DialogResult.OK Then
                        xyDisplay.XyGraph1._trigLevel.LineColor = dlg.Color
                        xyDisplay.XyGraph1._trigLevel.FillAndOutlineMarker = dlg.FillAndOutline
                        Dim tmpImg As New Bitmap(48, 48)
                        Dim grf As Graphics = Graphics.FromImage(tmpImg)
                        DrawTriggerShape(grf, tmpImg, xyDisplay.XyGraph1._trigLevel)
                        dgMarkersEtc.Rows(DATA_ROWS.TRIGGER).Cells(DATA_COLUMNS.COLOR).Value = Icon.FromHandle(tmpImg.GetHicon)
                        tmpImg.Dispose()
                        grf.Dispose()
                    End If
            End Select
            ' Runs whether or not a dialog was accepted, and also for rows that open no dialog.
            dgMarkersEtc.ClearSelection()
        ElseIf e.ColumnIndex = DATA_COLUMNS.ENABLED Then
            ' Each click flips the item's Enabled in the model and writes the model's value back
            ' to the checkbox, so the box shows the graph's state rather than the cell's own
            ' toggle.
            Select Case e.RowIndex
                Case DATA_ROWS.MKR_1
                    xyDisplay._propObj.Marker1.Enabled = Not xyDisplay._propObj.Marker1.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker1.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.MKR_2
                    xyDisplay._propObj.Marker2.Enabled = Not xyDisplay._propObj.Marker2.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker2.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.MKR_3
                    xyDisplay._propObj.Marker3.Enabled = Not xyDisplay._propObj.Marker3.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker3.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.MKR_4
                    xyDisplay._propObj.Marker4.Enabled = Not xyDisplay._propObj.Marker4.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker4.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.MKR_5
                    xyDisplay._propObj.Marker5.Enabled = Not xyDisplay._propObj.Marker5.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.Marker5.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.DMKR_1
                    xyDisplay._propObj.DeltaMarker1.Enabled = Not xyDisplay._propObj.DeltaMarker1.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.DeltaMarker1.Enabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.DMKR_2
                    xyDisplay._propObj.DeltaMarker2.Enabled = Not xyDisplay._propObj.DeltaMarker2.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.DeltaMarker2.Enabled
                    xyDisplay.Refresh()
                ' The gate is a single item: a click on any of its four rows flips it and sets all
                ' four checkboxes alike, so enabling from the Gate Power row also ticks Left,
                ' Right and Δt.
                Case DATA_ROWS.GATE_LEFT To DATA_ROWS.GATE_POWER
                    xyDisplay._propObj.GateEnabled = Not xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(DATA_ROWS.GATE_LEFT).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(DATA_ROWS.GATE_RIGHT).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(DATA_ROWS.GATE_POWER).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(DATA_ROWS.GATE_DELTA_T).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(DATA_COLUMNS.ENABLED).Value = xyDisplay._propObj.GateEnabled
                    xyDisplay.Refresh()
                ' The trigger and reference rows write column 0, which is DATA_COLUMNS.ENABLED.
                Case DATA_ROWS.TRIGGER
                    xyDisplay._propObj.TriggerLevelEnabled = Not xyDisplay._propObj.TriggerLevelEnabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(0).Value = xyDisplay._propObj.TriggerLevelEnabled
                    xyDisplay.Refresh()
                Case DATA_ROWS.REF_1
                    xyDisplay._propObj.ReferenceLine.Enabled = Not xyDisplay._propObj.ReferenceLine.Enabled
                    dgMarkersEtc.Rows(e.RowIndex).Cells(0).Value = xyDisplay._propObj.ReferenceLine.Enabled
                    xyDisplay.Refresh()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The swatch cells hold Icons. .NET formats an Icon for an image cell through its
    ''' IconConverter (giving its bitmap); Mono's image cell has no icon path (it formats with
    ''' Convert.ChangeType and paints only Images), so the cell is handed the icon's bitmap here.
    ''' </summary>
    Private Sub dgMarkersEtc_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgMarkersEtc.CellFormatting
        If TypeOf e.Value Is Icon Then
            e.Value = CType(e.Value, Icon).ToBitmap
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub dgMarkersEtc_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgMarkersEtc.CellMouseDown
        If e.ColumnIndex = DATA_COLUMNS.ENABLED Then
            If e.RowIndex = DATA_ROWS.GATE_POWER Or e.RowIndex = DATA_ROWS.GATE_RIGHT Or e.RowIndex = DATA_ROWS.GATE_RIGHT Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' The level is stored only when _traceState exists, so for a simulated sensor, or before
    ''' Shown, a drag changes only the display.
    ''' </summary>
    Private Sub xyDisplay_TriggerLevelFinalized(ByVal trgVal As Single) Handles xyDisplay.TriggerLevelFinalized
        If IsNothing(_traceState) Then Exit Sub
        ' The new level goes into the sensor trace state, and pgTrace is refreshed so its trigger
        ' field shows the value finished on the graph.
        _traceState.TriggerLevel = trgVal
        pgTrace.Refresh()
    End Sub

    ''' <summary>
    ''' Writes the trigger mode to the parent and turns the single-sweep button off; since Enabled
    ''' was just set to False, the idle colors are the ones applied.
    ''' </summary>
    Private Sub rbContinuous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbContinuous.Click
        frmParent.SingleTrigger = False
        cmdSingleSweep.Enabled = False
        If (cmdSingleSweep.Enabled = True) Then
            cmdSingleSweep.ButtonBackColor = Color.Green
            cmdSingleSweep.ButtonTextColor = Color.White
        Else
            cmdSingleSweep.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
            cmdSingleSweep.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
        End If

    End Sub

    ''' <summary>
    ''' Switches the parent to single trigger and makes the single-sweep button usable, which the
    ''' test below then colors green.
    ''' </summary>
    Private Sub rbSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSingle.Click
        frmParent.SingleTrigger = True
        cmdSingleSweep.Enabled = True
        If (cmdSingleSweep.Enabled = True) Then
            cmdSingleSweep.ButtonBackColor = Color.Green
            cmdSingleSweep.ButtonTextColor = Color.White
        Else
            cmdSingleSweep.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
            cmdSingleSweep.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
        End If
    End Sub

    ''' <summary>
    ''' The sweep itself is started by the parent's PokeTheMeasureButton; this form only forwards
    ''' the click.
    ''' </summary>
    Private Sub btnSingleSweep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSingleSweep.Click
        frmParent.PokeTheMeasureButton()
    End Sub

    Private Sub cmdPrintImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintImage.Click
        ' CreateImage copies pixels from the screen, so a minimized window has to be brought back
        ' to normal size before printing, and a maximized one is also set to normal. The earlier
        ' state is put back afterwards.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
            PrintForm(chkUseDefaultPrintColors.Checked)
            Me.WindowState = FormWindowState.Maximized
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
            PrintForm(chkUseDefaultPrintColors.Checked)
            Me.WindowState = FormWindowState.Minimized
        Else
            PrintForm(chkUseDefaultPrintColors.Checked)
        End If

    End Sub
    ''' <summary>
    ''' Reads pixels straight from the screen, so the window must be visible and uncovered; both
    ''' callers set TopMost first. Refresh paints pending changes, such as print colors, before the
    ''' copy. The copy starts at PanelEx1's screen position and spans xyDisplay's size, and the
    ''' result replaces tmpImg.
    ''' </summary>
    Friend Sub CreateImage()
        Me.Refresh()
        tmpImg = New Bitmap(xyDisplay.Width, xyDisplay.Height)
        Dim holdGraph As Graphics = Graphics.FromImage(tmpImg)
        holdGraph.CopyFromScreen(Me.PointToScreen(PanelEx1.Location), New Point(0, 0), xyDisplay.Size)
        holdGraph.Dispose()
    End Sub


    ''' <summary>
    ''' Writes a format line, a culture line, a serial line and a column header, then one
    ''' tab-separated line per point. X uses the default ToString and Y uses three decimals, both in
    ''' the current culture, which the LANG line records so the separators can be read back. For
    ''' example, (0.0025, -12.3456) in en-US gives 0.0025, a tab, and -12.346.
    ''' </summary>
    Private Function CopyofData() As String
        Dim strb As New Text.StringBuilder()
        Dim retVal As Boolean = False

        If IsNothing(_traceToSave) = False Then
            strb.AppendLine("PMA-12 TRACE 1.1")
            strb.AppendLine("LANG 1.1:" & System.Threading.Thread.CurrentThread.CurrentCulture.Name)
            ' The serial is empty when there is no _traceState, as for a simulated sensor.
            strb.AppendLine("SN: " & If(IsNothing(_traceState), "", _traceState.SerialNumber))
            strb.AppendLine("X" & ControlChars.Tab & "Y")
            ' Points are written in the order SetTrace received them, with CrLf after each one,
            ' including the last.
            For Each XYVal As PointF In _traceToSave
                strb.Append(XYVal.X.ToString & ControlChars.Tab & XYVal.Y.ToString("F3") & ControlChars.CrLf)
            Next
            Return strb.ToString
        Else
            Return Nothing
        End If
    End Function


    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        'prepare rectangle for printing
        Dim printArea As Rectangle = e.MarginBounds
        ' The width and height are widened by the form's screen position less 10, and the image is
        ' placed 10 units in from the page corner.
        printArea.Size = New Size(printArea.Size.Width + Me.Location.X - 10, printArea.Size.Height + Me.Location.Y - 10) 'screen offset
        printArea.Location = New Point(10, 10)
        '--> maintain the image ratio (otherwise the image is stretched)
        If tmpImg.Width / tmpImg.Height > printArea.Width / printArea.Height Then
            printArea.Height = CInt(tmpImg.Height / tmpImg.Width * printArea.Width)
        Else
            printArea.Width = CInt(tmpImg.Width / tmpImg.Height * printArea.Height)
        End If

        'render the picture from the captured bitmap
        e.Graphics.DrawImage(tmpImg, printArea)

        'set false if you want to print only one page
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' The order matters. Colors are switched, the window is raised and made topmost, the screen is
    ''' captured into tmpImg, and only then does PrintDoc.Print raise PrintPage, which draws that
    ''' capture. Without default print colors, the on-screen colors are printed as they are.
    ''' </summary>
    Friend Sub PrintForm(ByVal useDefaultPrintColors As Boolean)
        Me.BringToFront()
        Dim sizeHold As Size
        Dim savedSize_loc As SavedSizeAndColors
        ' The original values are saved only when they are about to be replaced; the restore block
        ' below uses the same condition.
        If useDefaultPrintColors Then
            savedSize_loc.FormLocation = Me.Location
            savedSize_loc.FormSize = Me.Size
            savedSize_loc.Backcolor = xyDisplay.BackColor
            savedSize_loc.ForeColor = xyDisplay.XyGraph1.LegendTextColor
            savedSize_loc.GridBackColor = xyDisplay.XyGraph1.BackColor
            savedSize_loc.Tracecolor = xyDisplay.XyGraph1.TraceColor
            savedSize_loc.Gridcolor = xyDisplay.XyGraph1.GridColor
            savedSize_loc.Mkr1color = xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR1).MarkerColor
            savedSize_loc.Mkr2color = xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR2).MarkerColor
            savedSize_loc.Mkr3color = xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR3).MarkerColor
            savedSize_loc.Mkr4color = xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR4).MarkerColor
            savedSize_loc.Mkr5color = xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR5).MarkerColor
            savedSize_loc.DMkr1color = xyDisplay.XyGraph1._deltaMarkers(XYGraphLib.XYGraph.DeltaMarkerPosition.DMKR1).MarkerColor
            savedSize_loc.DMkr2color = xyDisplay.XyGraph1._deltaMarkers(XYGraphLib.XYGraph.DeltaMarkerPosition.DMKR2).MarkerColor
            savedSize_loc.Gatecolor = xyDisplay.XyGraph1._gate.GateColor
            savedSize_loc.Triggercolor = xyDisplay.XyGraph1._trigLevel.LineColor
            savedSize_loc.RefLinecolor = xyDisplay.XyGraph1._refLevel.LineColor
        End If
        If useDefaultPrintColors Then
            'set to default printing colors
            xyDisplay.BackColor = Color.White
            xyDisplay.XyGraph1.BackColor = Color.White
            xyDisplay.ForeColor = Color.Black
            xyDisplay.XyGraph1.LegendTextColor = Color.Black
            xyDisplay.XyGraph1.TraceColor = Color.Black
            xyDisplay.XyGraph1.GridColor = Color.Gray
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR1).MarkerColor = Color.Red
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR2).MarkerColor = Color.Blue
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR3).MarkerColor = Color.Green
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR4).MarkerColor = Color.Chartreuse
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR5).MarkerColor = Color.Magenta
            xyDisplay.XyGraph1._gate.GateColor = Color.Red
            xyDisplay.XyGraph1._trigLevel.LineColor = Color.SaddleBrown
            xyDisplay.XyGraph1._refLevel.LineColor = Color.Coral
        End If
        ' TopMost keeps other windows from covering the area that CreateImage reads from the
        ' screen; the form size is held across the capture and set back afterwards.
        Me.TopMost = True
        sizeHold = Me.Size
        CreateImage()
        Me.Size = sizeHold
        xyDisplay.Refresh()

        PrintDoc.DefaultPageSettings.Landscape = True 'in this form I only need landscape printing
        ' PrintPage draws tmpImg, so the capture above must already be in place before this call.
        PrintDoc.Print()
        Me.TopMost = False
        ' The window placement and every saved color are put back, then the display repaints with
        ' them.
        If useDefaultPrintColors Then
            Me.Location = savedSize_loc.FormLocation
            Me.Size = savedSize_loc.FormSize
            xyDisplay.BackColor = savedSize_loc.Backcolor
            xyDisplay.XyGraph1.LegendTextColor = savedSize_loc.ForeColor
            xyDisplay.XyGraph1.BackColor = savedSize_loc.GridBackColor
            xyDisplay.XyGraph1.GridColor = savedSize_loc.Gridcolor
            xyDisplay.XyGraph1.TraceColor = savedSize_loc.Tracecolor
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR1).MarkerColor = savedSize_loc.Mkr1color
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR2).MarkerColor = savedSize_loc.Mkr2color
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR3).MarkerColor = savedSize_loc.Mkr3color
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR4).MarkerColor = savedSize_loc.Mkr4color
            xyDisplay.XyGraph1._simpleMarkers(XYGraphLib.XYGraph.MarkerPosition.MKR5).MarkerColor = savedSize_loc.Mkr5color
            xyDisplay.XyGraph1._gate.GateColor = savedSize_loc.Gatecolor
            xyDisplay.XyGraph1._trigLevel.LineColor = savedSize_loc.Triggercolor
            xyDisplay.XyGraph1._refLevel.LineColor = savedSize_loc.RefLinecolor
        End If
        xyDisplay.Refresh()
    End Sub

    ''' <summary>
    ''' Latest capture from CreateImage, used by both PrintPage and SaveImage. It is Nothing until
    ''' the first capture, and each capture replaces it.
    ''' </summary>
    Private tmpImg As Bitmap
    ''' <summary>
    ''' The capture is taken before the dialog opens, so the saved picture shows the display as it
    ''' was when saving began, not as it looks after the dialog.
    ''' </summary>
    Friend Sub SaveImage()
        Me.BringToFront()
        Me.TopMost = True
        Me.CreateImage()
        xyDisplay.Refresh()
        ' The default name is the dialog's Tag followed by the date and time, with slashes,
        ' backslashes, colons and spaces turned into underscores so the name holds no path
        ' separators. Milliseconds are added to keep names from repeating within the same minute.
        dlgSaveImage.FileName = dlgSaveImage.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") _
            & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".gif"
        If dlgSaveImage.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only an OK writes the file, and it is always written in GIF format whatever ending
            ' the user types.
            tmpImg.Save(dlgSaveImage.FileName, ImageFormat.Gif)
        End If
        Me.TopMost = False
        xyDisplay.Refresh()
    End Sub
    Private Sub cmdSaveImageToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveImageToFile.Click
        SaveImage()
    End Sub
    Private Sub cmdSaveDataToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDataToFile.Click
        ' Uses the same naming as SaveImage, with a .txt ending.
        SaveFileDialog1.FileName = SaveFileDialog1.Tag.ToString & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") _
         & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            ' The file is overwritten, not appended. When no trace has been set, CopyofData
            ' returns Nothing and the file is created empty.
            Dim myFileString As String = CopyofData()

            'WRITE INFO TO DATA FILE
            Using writer As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
                writer.Write(myFileString)
            End Using
        End If
    End Sub

    Private Sub cmdCopyDataToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyDataToClipboard.Click
        ' The clipboard is cleared first, so when there is no trace it ends up empty rather than
        ' keeping older content.
        Dim CopyofDataString As String = CopyofData()
        System.Windows.Forms.Clipboard.Clear()
        If CopyofDataString IsNot Nothing Then
            System.Windows.Forms.Clipboard.SetText(CopyofDataString)
        End If
    End Sub


End Class
