Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports QUAVIRIA
Imports Xunit
Imports R = QUAVIRIA.frmTrace.DATA_ROWS
Imports C = QUAVIRIA.frmTrace.DATA_COLUMNS

' The trace window as the program opens it: a sensor window (SensorWindowTests.Open, a stand-in
' sensor at a flat power) put in trace mode from its Mode menu; its grid driven as a click
' on a cell would (DataGridView.OnCellClick), its dialogs answered by a timer.
Public Class TraceWindowTests

    ''' <summary>
    ''' Opens a sensor window at the given flat power, switches it to trace mode through its Mode
    ''' menu, and returns the trace window that the sensor window then holds in frmTrace.
    ''' </summary>
    Shared Function OpenTrace(power As String) As frmTrace
        Dim f = SensorWindowTests.Open(power)
        f.mnuModeTrace.PerformClick()
        ' A second of pumped messages lets the mode switch finish before frmTrace is read; the
        ' reference is only worth returning once the trace window is up.
        SensorWindowTests.Pump(1000)
        Return f.frmTrace
    End Function

    ' Sweeps (NewData: the trace's mean power, or the gate's) seen while act runs.
    Shared Function Sweeps(t As frmTrace, act As Action, ms As Integer) As List(Of Single)
        Dim got As New List(Of Single)
        ' Only the first value of each NewData event is kept, the reading; the second argument is
        ' ignored.
        Dim h As frmTrace.NewDataEventHandler = Sub(v, g) got.Add(v)
        AddHandler t.NewData, h
        act()
        SensorWindowTests.Pump(ms)
        ' The handler is removed before returning, so sweeps after the pump neither reach the list
        ' nor count in a later call.
        RemoveHandler t.NewData, h
        Return got
    End Function

    Shared Sub CellClick(t As frmTrace, row As R, col As C)
        ' OnCellClick is protected, so reflection calls it on the grid and the grid's CellClick
        ' handlers run as for a real click; the argument order is column, then row, with the enum
        ' values used as the indices.
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t.dgMarkersEtc, {New DataGridViewCellEventArgs(col, row)})
    End Sub

    Shared Function Value(t As frmTrace, row As R) As String
        ' The VALUE column's text for a row; a cell holding Nothing reads as an empty string
        ' through CStr.
        Return CStr(t.dgMarkersEtc.Rows(row).Cells(C.VALUE).Value)
    End Function

    ' The swatch as the grid paints it: Mono's image cell takes only an Image.
    Shared Function Swatch(t As frmTrace, row As R) As Bitmap
        ' IsAssignableFrom both checks the type and returns the cast object, so a non-Bitmap fails
        ' the test here rather than at a later cast.
        Return Assert.IsAssignableFrom(Of Bitmap)(t.dgMarkersEtc.Rows(row).Cells(C.COLOR).FormattedValue)
    End Function

    ''' <summary>
    ''' Every pixel is scanned until the first match; colours are compared by ARGB so a named colour
    ''' matches a pixel of the same value. An empty bitmap returns False.
    ''' </summary>
    Shared Function Shows(b As Bitmap, c As Color) As Boolean
        For x = 0 To b.Width - 1
            For y = 0 To b.Height - 1
                If b.GetPixel(x, y).ToArgb = c.ToArgb Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Sub TraceModeOpensAndSweepsContinuouslyOrSingly()
        Dim t = OpenTrace("-12.5")
        Try
            t.expnlMarkersGatesEtc.Expanded = True ' the grid paints its swatches
            SensorWindowTests.Pump(300)
            Assert.Equal(13, t.dgMarkersEtc.Rows.Count)
            ' The right-gate row's swatch must carry the right gate's side colour from the graph.
            Assert.True(Shows(Swatch(t, R.GATE_RIGHT), t.xyDisplay.XyGraph1._gate.RightGate.SideColor))
            Dim cont = Sweeps(t, Sub() Return, 1500)
            Assert.True(cont.Count >= 2)
            ' In continuous mode, 1.5 s gives at least two sweeps, and each equals the flat power
            ' to two decimals.
            Assert.All(cont, Sub(v) Assert.Equal(-12.5, v, 2))

            t.rbSingle.PerformClick()
            Assert.True(t.frmParent.SingleTrigger)
            Assert.True(t.cmdSingleSweep.Enabled)
            ' In single mode, nothing arrives without a trigger, and exactly one sweep follows one
            ' click on the single-sweep button.
            Assert.Empty(Sweeps(t, Sub() Return, 600))
            Assert.Single(Sweeps(t, Sub() SensorWindowTests.Click(t.cmdSingleSweep), 800))

            Dim f = t.frmParent
            t.Close() ' leaves the trace mode
            ' Closing the trace window puts the parent back in normal mode.
            Assert.True(f.mnuModeNormal.Checked)
            Assert.True(t.IsDisposed)
        Finally
            SensorWindowTests.Close(t.frmParent)
        End Try
    End Sub

    <Fact>
    Sub MarkersDeltaMarkersGateAndLinesReadOutInTheGrid()
        Dim t = OpenTrace("-7.25")
        Try
            t.rbSingle.PerformClick()
            For Each row In {R.MKR_1, R.MKR_3, R.DMKR_1, R.GATE_POWER, R.TRIGGER, R.REF_1}
                CellClick(t, row, C.ENABLED)
                ' The row name is the failure message, so a failed assertion names the row that
                ' did not enable.
                Assert.True(CBool(t.dgMarkersEtc.Rows(row).Cells(C.ENABLED).Value), row.ToString)
            Next
            Assert.True(t.xyDisplay._propObj.Marker3.Enabled And t.xyDisplay._propObj.GateEnabled)
            ' GATE_LEFT reads enabled although only GATE_POWER was clicked.
            Assert.True(CBool(t.dgMarkersEtc.Rows(R.GATE_LEFT).Cells(C.ENABLED).Value)) ' one gate, four rows
            ' One single sweep gives the markers a trace to sit on before the grid is read.
            Sweeps(t, Sub() SensorWindowTests.Click(t.cmdSingleSweep), 800)
            ' Markers snap to the trace; the flat trace gives its power everywhere.
            Assert.Matches("^[0-9.]+ ms, -7\.250 dBm$", Value(t, R.MKR_1))
            Assert.Matches("^[0-9.]+ ms, -7\.250 dBm$", Value(t, R.MKR_3))
            Assert.Matches("^Δt = [0-9.]+ [mu]s, ΔP = 0\.000 dB$", Value(t, R.DMKR_1))
            Assert.Equal("-7.250 dBm", Value(t, R.GATE_POWER))
            Dim g = t.xyDisplay.XyGraph1._gate
            ' The Δt cell holds the gate's X span times 1000; for example, sides at 0.002 and
            ' 0.007 would read 5.000.
            Assert.Equal((g.RightGate.Position.X - g.LeftGate.Position.X) * 1000, CDbl(Value(t, R.GATE_DELTA_T).Split(" "c)(0)), 2)
            ' The right side moved left of the left one: a negative Δt.
            g.RightGate.Position = New PointF(g.LeftGate.Position.X - 0.001F, g.RightGate.Position.Y)
            t.xyDisplay.XyGraph1.Refresh()
            ' The right side is set 0.001 left of the left side, so the span is -0.001 × 1000,
            ' which the cell shows as -1.000 ms.
            Assert.Equal("-1.000 ms", Value(t, R.GATE_DELTA_T))

            ' A second click on an enabled cell turns the row off, and its value goes back to
            ' dashes.
            CellClick(t, R.MKR_1, C.ENABLED)
            Assert.Equal("- - -.- - -, - - -.- - -", Value(t, R.MKR_1))
            ' Clicking the enable cell of any gate row turns off the whole gate, so GATE_POWER
            ' loses its reading.
            CellClick(t, R.GATE_DELTA_T, C.ENABLED)
            Assert.False(t.xyDisplay._propObj.GateEnabled)
            Assert.Equal("- - -.- - -", Value(t, R.GATE_POWER))

            ' A trigger level set on the graph goes to the sensor (TRIG:LEV).
            GetType(frmTrace).GetMethod("xyDisplay_TriggerLevelFinalized", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, {-9.5F})
            Assert.Equal(-9.5, t.frmParent._snsrState.TriggerLevel)
            Assert.Equal(-9.5, t._traceState.TriggerLevel)
        Finally
            SensorWindowTests.Close(t.frmParent)
        End Try
    End Sub

    <Fact>
    Sub ShapeAndColourDialogsApplyToTheGraphAndSwatch()
        Dim t = OpenTrace("-20")
        Try
            Dim p = t.xyDisplay._propObj
            ' Answering fills the marker dialog and presses OK once the colour-cell click opens
            ' it.
            SensorWindowTests.Answering(Of dlgMarkerSelectShapeColor)(Sub(d)
                    d.MarkerStyle = modMarkerShapes.MARKER_STYLE.Box
                    d.Color = Color.Lime
                    d.MarkerSize = XYGraphLib.MARKER_SIZE.Large
                    d.FillAndOutline = XYGraphLib.FILL_OUTLINE_OPTIONS.FILL_ONLY
                    d.OK_Button.PerformClick()
                    End Sub, Sub() CellClick(t, R.MKR_2, C.COLOR))
            Assert.Equal(XYGraphLib.MARKER_STYLE.Box, p.Marker2.MarkerStyle)
            Assert.Equal(XYGraphLib.MARKER_SIZE.Large, p.Marker2.MarkerSize)
            Assert.Equal(Color.Lime.ToArgb, p.Marker2.MarkerColor.ToArgb)
            Assert.True(Shows(Swatch(t, R.MKR_2), Color.Lime))

            SensorWindowTests.Answering(Of dlgDeltaMarkerSelectShapeColor)(Sub(d)
                    d.MarkerStyle = XYGraphLib.DELTA_MARKER_STYLE.Diamond
                    d.Color = Color.Orange
                    d.FillAndOutline = XYGraphLib.FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                    d.OK_Button.PerformClick()
                    End Sub, Sub() CellClick(t, R.DMKR_2, C.COLOR))
            Assert.Equal(XYGraphLib.DELTA_MARKER_STYLE.Diamond, p.DeltaMarker2.MarkerStyle)
            ' The second delta marker's fill option lives at index 1 of _deltaMarkers.
            Assert.Equal(XYGraphLib.FILL_OUTLINE_OPTIONS.OUTLINE_ONLY, p.DeltaMarker2._deltaMarkers(1).FillAndOutlineMarker)

            ' Any gate row edits the one gate: both swatches, the right one darker.
            SensorWindowTests.Answering(Of dlgColorFillOutline)(Sub(d)
                    d.Color = Color.FromArgb(200, 100, 50)
                    d.OK_Button.PerformClick()
                    End Sub, Sub() CellClick(t, R.GATE_POWER, C.COLOR))
            Assert.True(Shows(Swatch(t, R.GATE_LEFT), Color.FromArgb(200, 100, 50)))
            ' From (200, 100, 50), the right swatch's colour is (136, 36, 50): red and green are
            ' each 64 lower, blue is unchanged.
            Assert.True(Shows(Swatch(t, R.GATE_RIGHT), Color.FromArgb(136, 36, 50)))

            SensorWindowTests.Answering(Of dlgColorFillOutline)(Sub(d)
                    d.Color = Color.Cyan
                    d.OK_Button.PerformClick()
                    End Sub, Sub() CellClick(t, R.TRIGGER, C.COLOR))
            Assert.Equal(Color.Cyan.ToArgb, t.xyDisplay.XyGraph1._trigLevel.LineColor.ToArgb)
            ' Cancel leaves the line as it was.
            Dim refColor = t.xyDisplay.XyGraph1._refLevel.LineColor
            SensorWindowTests.Answering(Of dlgColorFillOutline)(Sub(d)
                    d.Color = Color.Cyan
                    d.Cancel_Button.PerformClick()
                    End Sub, Sub() CellClick(t, R.REF_1, C.COLOR))
            Assert.Equal(refColor, t.xyDisplay.XyGraph1._refLevel.LineColor)
        Finally
            SensorWindowTests.Close(t.frmParent)
        End Try
    End Sub

    <Fact>
    Sub CopySaveDataAndSaveImage()
        Dim t = OpenTrace("-3.5")
        Try
            t.rbSingle.PerformClick()
            ' The capture copies the graph from the screen: all of it on the (Xvfb) screen.
            t.MdiParent.Location = Point.Empty
            t.Bounds = New Rectangle(0, 0, 800, 500)
            t.cmdCopyDataToClipboard.PerformClick()
            Dim lines = Clipboard.GetText().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal({"PMA-12 TRACE 1.1", "SN: " & SensorWindowTests.Serial, "X" & vbTab & "Y"}, {lines(0), lines(2), lines(3)})
            ' Four header lines, then 230 points.
            Assert.Equal(4 + 230, lines.Length)
            Assert.Equal("0" & vbTab & "-3.500", lines(4))
            Assert.Equal((0.01 * 229 / 230).ToString("F6"), CDbl(lines(233).Split(vbTab)(0)).ToString("F6"))

            Dim txt = Path.Combine(Path.GetTempPath(), "trace_test.txt"), gif = Path.Combine(Path.GetTempPath(), "trace_test.gif")
            ' The old files are deleted first so that a file left by an earlier run cannot pass
            ' the checks.
            File.Delete(txt) : File.Delete(gif)
            SendToTests.FileDialog(txt, Sub() t.cmdSaveDataToFile.PerformClick())
            ' The saved file must match the clipboard text character for character, line endings
            ' included.
            Assert.Equal(Clipboard.GetText(), File.ReadAllText(txt))
            SendToTests.FileDialog(gif, Sub() t.cmdSaveImageToFile.PerformClick())
            ' Using releases the image file once the format and size have been read.
            Using img = Image.FromFile(gif)
                Assert.Equal(ImageFormat.Gif.Guid, img.RawFormat.Guid)
                ' The saved image must be a GIF of the same size as the graph control.
                Assert.Equal(t.xyDisplay.Size, img.Size)
            End Using
        Finally
            SensorWindowTests.Close(t.frmParent)
        End Try
    End Sub
End Class
