Imports System.IO
Imports System.Reflection
Imports QUAVIRIA
Imports Xunit
Imports R = QUAVIRIA.frmTrace.DATA_ROWS
Imports C = QUAVIRIA.frmTrace.DATA_COLUMNS

' The simulated sensor as frmMain's tool button opens it (SendToTests.Sim: steady, no noise,
' no averaging), driven through its menus and its property grid object.
Public Class SimSensorTests

    ' 3 dB peak to peak spreads -20 dBm uniformly in mW between 2/3 and 4/3 of 0.01 mW; ten
    ' averages then hold the readings far closer together.
    <Fact>
    Sub NoiseSpreadsTheReadingsAndAveragesSmoothThem()
        Dim m = SendToTests.Main()
        Try
            Dim s = SendToTests.Sim(m, -20)
            s._snsrState.Pk2PkSignalNoise = 3
            Dim raw = SensorWindowTests.Readings(s, 15, Sub() Return)
            Dim r = 10 ^ 0.3, hi = 10 * Math.Log10(0.01 * 2 * r / (1 + r)), lo = 10 * Math.Log10(0.01 * 2 / (1 + r))
            Assert.All(raw, Sub(v) Assert.InRange(v, lo - 0.01, hi + 0.01))
            s._snsrState.Averages = 10
            Dim avg = SensorWindowTests.Readings(s, 25, Sub() Return).Skip(15).ToList
            Assert.True(avg.Max - avg.Min < (raw.Max - raw.Min) / 2, String.Join(" ", avg))
            Assert.InRange(avg.Average, -21.0, -19.0)
        Finally
            SendToTests.CloseAll(m)
        End Try
    End Sub

    <Fact>
    Sub MeasuresContinuouslyOrOnTheMeasureButton()
        Dim m = SendToTests.Main()
        Try
            Dim s = SendToTests.Sim(m, -15)
            s.mnuTSSingle.PerformClick()
            Assert.True(s.cmdMeas.Enabled)
            Assert.Empty(SensorWindowTests.Readings(s, 1, Sub() Return, 600))
            Assert.Equal({-15.0}, SensorWindowTests.Readings(s, 2, Sub() s.cmdMeas.PerformClick(), 600).Select(Function(v) Math.Round(v, 3)))
            s.mnuTSContinuous.PerformClick()
            Assert.False(s.cmdMeas.Enabled)
            Assert.Equal(3, SensorWindowTests.Readings(s, 3, Sub() Return).Count)
        Finally
            SendToTests.CloseAll(m)
        End Try
    End Sub

    ' Set Log File, then Log Overwrite (header, records from 1) and Log Append (numbering goes on).
    <Fact>
    Sub LogFileOverwriteThenAppend()
        Dim m = SendToTests.Main()
        Dim file = Path.Combine(Path.GetTempPath(), "sim_log.txt")
        Try
            Dim s = SendToTests.Sim(m, -25)
            SendToTests.Reply("OK", Sub() SendToTests.FileDialog(file, Sub() s.mnuSendDataToFile.PerformClick()))
            Assert.True(s.mnuLogOverwriteEnabled.Enabled And s.mnuLogAppendEnabled.Enabled)
            SensorWindowTests.Readings(s, 3, Sub() s.mnuLogOverwriteEnabled.PerformClick())
            s.mnuLogOverwriteEnabled.PerformClick()
            Dim first = IO.File.ReadAllLines(file)
            Assert.Equal("PMA-12 Log" & vbTab & "1.0", first(0))
            ' Shown in W, logged in dBm; the hold is shown in W too.
            s._snsrState.Units = MEAS_UNITS.W
            s.ctxOff.PerformClick()
            SensorWindowTests.Readings(s, 2, Sub() s.mnuLogAppendEnabled.PerformClick())
            Assert.Matches("^ *3\.16[2-4] uW$", s.lblMinMaxHold.Text) ' 3.162 uW and the floor of up to 1.5 nW
            s.mnuLogAppendEnabled.PerformClick()
            Dim lines = IO.File.ReadAllLines(file)
            Assert.Equal(first, lines.Take(first.Length))
            Dim records = lines.Skip(1).Select(Function(l) l.Split(vbTab(0))).ToList
            Assert.Equal(Enumerable.Range(1, records.Count).Select(Function(i) i.ToString("0000000")), records.Select(Function(f) f(0)))
            Assert.All(records, Sub(f)
                                    Assert.Equal(s.SN, f(1))
                                    Assert.Equal(-25.0, CDbl(f(4)), 2) ' with the floor of up to 1.5 nW
                                End Sub)
        Finally
            SendToTests.CloseAll(m)
        End Try
    End Sub

    <Fact>
    Sub SizeMenuUnlocksLocksAndRestoresTheDefault()
        Dim m = SendToTests.Main()
        Try
            Dim s = SendToTests.Sim(m, -20)
            Assert.True(s.cmdLockSize.Checked) ' optimized and locked when shown
            s.cmdUnlockSize.PerformClick()
            Assert.Equal(FormBorderStyle.Sizable, s.FormBorderStyle)
            s.Size = New Size(500, 300)
            s.cmdLockSize.PerformClick()
            Assert.Equal(FormBorderStyle.Fixed3D, s.FormBorderStyle)
            Assert.False(s.cmdUnlockSize.Checked)
            s.DefaultToolStripMenuItem.PerformClick()
            SensorWindowTests.Pump(300)
            Assert.True(s.cmdLockSize.Checked)
            Assert.NotEqual(New Size(500, 300), s.Size)
        Finally
            SendToTests.CloseAll(m)
        End Try
    End Sub

    ' Trace mode: the simulated trace (noise about the signal, the pulse after the midpoint) feeds
    ' a trace window whose reading comes back to the sensor window; closing it ends trace mode.
    <Fact>
    Sub TraceModeFeedsTheTraceWindowAndItsMarkersReadOut()
        Dim m = SendToTests.Main()
        Try
            Dim s = SendToTests.Sim(m, -40)
            s._snsrState.PulseTopPower = 0
            s.mnuModeTrace.PerformClick()
            SensorWindowTests.Pump(2000, Function() m.MdiChildren.OfType(Of frmTrace).Any)
            Dim t = m.MdiChildren.OfType(Of frmTrace).Single
            Assert.Equal(10.0, s._snsrState.Pk2PkSignalNoise) ' a trace needs noise
            Dim readings = TraceWindowTests.Sweeps(t, Sub() Return, 600)
            Assert.NotEmpty(readings)
            Assert.True(s.lblTraceGate.Visible)
            Assert.Equal("Trace", s.lblTraceGate.Text)

            TraceWindowTests.CellClick(t, R.MKR_1, C.ENABLED)
            TraceWindowTests.CellClick(t, R.GATE_POWER, C.ENABLED)
            SensorWindowTests.Pump(500)
            Assert.Matches("^[0-9.]+ ms, -?[0-9.]+ dBm$", TraceWindowTests.Value(t, R.MKR_1))
            Assert.Matches("^-?[0-9.]+ dBm$", TraceWindowTests.Value(t, R.GATE_POWER))
            Assert.Equal("Gate", s.lblTraceGate.Text)
            t.cmdCopyDataToClipboard.PerformClick() ' no sensor, no serial number
            Assert.Equal({"PMA-12 TRACE 1.1", "SN: "}, Clipboard.GetText().Split({vbCrLf, vbLf}, StringSplitOptions.None).Where(Function(l, i) i <> 1).Take(2))

            t.Close()
            Assert.Equal(SENSOR_MODES.NML, s.snsrMode)
            SensorWindowTests.Pump(500)
            Assert.False(s.lblTraceGate.Visible)
            Assert.Empty(m.MdiChildren.OfType(Of frmTrace))
        Finally
            SendToTests.CloseAll(m)
        End Try
    End Sub

    ' The W display: the prefix chosen by strict comparisons (an exact decade takes the smaller
    ' one), digits by the resolution, dashes for no signal.
    <Fact>
    Sub WattsGetTheirPrefix()
        Using s As New frmSimSensor
            Dim f = GetType(frmSimSensor).GetMethod("ConvertWatts2PrefixedWatts_String", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim w = Function(v As Double, r As DISPLSAY_RESOLUTION) CStr(f.Invoke(s, {v, CInt(r)}))
            Assert.Equal(" 1000.00 uW", w(0.001, DISPLSAY_RESOLUTION.Digits_2))
            Assert.Equal("     2.5 kW", w(2500, DISPLSAY_RESOLUTION.Digits_1))
            Assert.Equal("   3.162 nW", w(0.001 * 10 ^ (-55 / 10), DISPLSAY_RESOLUTION.Digits_3))
            Assert.Equal("  ---.-- W", w(Double.NegativeInfinity, DISPLSAY_RESOLUTION.Digits_2))
        End Using
    End Sub
End Class
