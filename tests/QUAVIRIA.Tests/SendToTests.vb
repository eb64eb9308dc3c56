Imports System.IO
Imports QUAVIRIA
Imports Xunit

' Send to: meter, strip chart, logger, derived measurement, existing window, opened from a
' frmSimSensor or a frmSensor on a stand-in sensor (HIDSIM_FILE) as a user does. Modal dialogs
' are answered by a timer while the code waits in ShowDialog.
Public Class SendToTests
    Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "QUAVIRIA.SendTo.hidsim")

    ' frmMain with these stand-in sensors at this level. Any sensor selection it offers is
    ' cancelled, or handed to Picking while a test sets it.
    Shared Selector As Timer
    Shared Picking As Action(Of dlgSensorSelection)

    Shared Function Main(Optional sns As String = "", Optional dBm As String = "-20") As frmMain
        File.WriteAllText(Settings, "HIDSIM_COUNT=" & If(sns = "", 0, sns.Split(","c).Length) & vbLf & "HIDSIM_SERIALS=" & sns & vbLf &
                          "HIDSIM_POWER=" & dBm & vbLf & "HIDSIM_NOISE=0" & vbLf)
        Environment.SetEnvironmentVariable("HIDSIM_FILE", Settings)
        Dim m As frmMain = QUAVIRIA.My.MyProject.Forms.frmMain
        Selector = New Timer With {.Interval = 100}
        AddHandler Selector.Tick, Sub()
                                      Dim d = Application.OpenForms.OfType(Of dlgSensorSelection).FirstOrDefault(Function(f) f.Visible)
                                      If d Is Nothing Then Return
                                      If Picking Is Nothing Then d.Cancel_Button.PerformClick() Else Picking(d)
                                  End Sub
        Selector.Start()
        m.Show()
        SensorWindowTests.Pump(1000)
        m.RefreshDeviceList(False)
        Return m
    End Function

    ' A simulated sensor as frmMain's tool button opens it (MainFormTests.OpenSim), at a steady level.
    Shared Function Sim(m As frmMain, dBm As Double) As frmSimSensor
        Dim s = MainFormTests.OpenSim(m)
        s._snsrState.Averages = 1
        s._snsrState.Pk2PkSignalNoise = 0
        s._snsrState.SimulatedPower = dBm
        Return s
    End Function

    ' A frmSensor opened as frmMain opens it (the device tree's node as SensorIdentity).
    Shared Function Real(m As frmMain, sn As String) As frmSensor
        Dim f As New frmSensor
        f.MdiParent = m
        f.SensorIdentity = m.tvDevices.Nodes.Cast(Of TreeNode).First(Function(n) n.Nodes(NODES.SNSR_SERIAL_NUMBER_NODE).Text = sn)
        f.Show()
        Return f
    End Function

    ' The window of type T that act opens.
    Shared Function Opened(Of T As Form)(m As frmMain, act As Action) As T
        Dim before = m.MdiChildren.OfType(Of T).ToList
        act()
        Return m.MdiChildren.OfType(Of T).Except(before).Single
    End Function

    Shared Sub CloseAll(m As frmMain)
        Picking = Nothing
        For Each f In m.MdiChildren
            f.Close()
        Next
        SensorWindowTests.Pump(200)
        Selector.Dispose()
        m.Dispose() ' the next test gets a new frmMain, as the program starts with
    End Sub

    Shared Function Find(root As Control, pick As Func(Of Control, Boolean)) As Control
        For Each c As Control In root.Controls
            If pick(c) Then Return c
            Dim d = Find(c, pick)
            If d IsNot Nothing Then Return d
        Next
        Return Nothing
    End Function

    ' Runs act; the first visible form that pick accepts is handed to answer, which closes it.
    Shared Sub Answering(pick As Func(Of Form, Boolean), answer As Action(Of Form), act As Action)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso pick(f))
                                   If d Is Nothing Then Return
                                   t.Stop()
                                   answer(d)
                               End Sub
            t.Start()
            act()
        End Using
    End Sub

    Shared Function IsButton(text As String) As Func(Of Control, Boolean)
        Return Function(c) TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text
    End Function

    ' A file dialog: the name typed into its file name box, then Save/Open.
    Shared Sub FileDialog(fileName As String, act As Action)
        Answering(Function(f) Find(f, IsButton("Save")) IsNot Nothing OrElse Find(f, IsButton("Open")) IsNot Nothing,
                  Sub(f)
                      Find(f, Function(c) TypeOf c Is ComboBox AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                      DirectCast(If(Find(f, IsButton("Save")), Find(f, IsButton("Open"))), Button).PerformClick()
                  End Sub, act)
    End Sub

    ' A message box answered with this button.
    Shared Sub Reply(button As String, act As Action)
        Answering(Function(f) Find(f, IsButton(button)) IsNot Nothing AndAlso Not TypeOf f Is frmMain,
                  Sub(f) DirectCast(Find(f, IsButton(button)), Button).PerformClick(), act)
    End Sub

    <Fact>
    Sub MeterShowsTheSimulatedSensorWithItsSmoothingAndOffset()
        Dim m = Main()
        Try
            Dim s = Sim(m, -10)
            Dim meter = Opened(Of frmMeter)(m, Sub() s.MeterToolStripMenuItem.PerformClick())
            Assert.Equal("Analog Meter [" & meter.Text.Split("["c, "]"c)(1) & "]: " & s.SN, meter.Text)
            meter.OffToolStripMenuItem.PerformClick()
            SensorWindowTests.Pump(4000, Function() Math.Abs(meter.Gauge1.Value + 10) < 0.01)
            Assert.Equal(-10, meter.Gauge1.Value, 2)
            Assert.Equal(frmMeter.SMOOTHING_RATE.OFF, meter.SmoothingRate)

            ' A gain correction on the sensor shifts the dial by it (rounded up).
            s._snsrState.Gain2Correction = 2.3
            s._snsrState.Gain2CorrectionState = True
            SensorWindowTests.Pump(300)
            Assert.Equal(-77, meter.Gauge1.MinValue)
            Assert.Equal(33, meter.Gauge1.MaxValue)
        Finally
            CloseAll(m)
        End Try
    End Sub

    ' A sensor window's meter: the sensor's gain correction shifts the dial by it (rounded up).
    <Fact>
    Sub MeterShiftsByTheSensorsCorrection()
        Dim m = Main("SC0002", "-5")
        Try
            Dim s = Real(m, "SC0002")
            Dim meter = Opened(Of frmMeter)(m, Sub() s.MeterToolStripMenuItem.PerformClick())
            s._snsrState.Gain2Correction = 5.72
            s._snsrState.Gain2CorrectionState = True
            SensorWindowTests.Pump(1000)
            Assert.Equal(-74, meter.Gauge1.MinValue)
        Finally
            CloseAll(m)
        End Try
    End Sub

    <Fact>
    Sub StripChartPlotsTheStandInSensorAndItsMenusWork()
        Dim m = Main("SC0001", "-12.5")
        Try
            Dim s = Real(m, "SC0001")
            Dim chart = Opened(Of frmStripChart)(m, Sub() s.StripChartToolStripMenuItem.PerformClick())
            Dim sc = chart.UStripChart1
            chart.ExpandableSplitter1.Expanded = True
            SensorWindowTests.Pump(5000, Function() sc._traces IsNot Nothing AndAlso sc._traces(0)._trace.Length >= 3)
            Assert.EndsWith(": SC0001", chart.Text)
            Assert.Equal("SC0001", sc._traces(0)._SN)
            Assert.All(sc._traces(0)._trace, Sub(p) Assert.Equal(-12.5, p.Y, 3))

            ' Span and resolution from the graph's menus and the side panel.
            sc.mnu10sec.PerformClick()
            Assert.Equal(10, sc.udWidthN.Value)
            chart.cboSpan.SelectedIndex = 8
            sc.SetSpan(chart.cboSpan.SelectedIndex)
            Assert.Equal(3600, sc.udWidthN.Value)
            sc.mnu5dBdiv.PerformClick()
            Assert.Equal(50, sc.udHeightN.Value)
            ' The reference level through its dialog.
            Answering(Function(f) TypeOf f Is dlgSetStripChartRefLevel,
                      Sub(f)
                          DirectCast(f, dlgSetStripChartRefLevel).RefLevel_dBm = -5
                          DirectCast(f, dlgSetStripChartRefLevel).OK_Button.PerformClick()
                      End Sub, Sub() chart.cmdSetRefLevel.PerformClick())
            Assert.Equal(-5D, sc.udRefLevel.Value)
            ' Pause stops the chart following the readings; clearing (confirmed) empties it.
            chart.rbPause.PerformClick()
            SensorWindowTests.Pump(300)
            Dim left = sc.lblLeftSide.Text
            SensorWindowTests.Pump(1200)
            Assert.Equal(left, sc.lblLeftSide.Text)
            chart.rbAutoScroll.PerformClick()
            SensorWindowTests.Pump(3000, Function() sc.lblLeftSide.Text <> left)
            Assert.NotEqual(left, sc.lblLeftSide.Text)
            ' Copy Trace puts the readings on the clipboard in the chart's 1.0 format.
            Clipboard.Clear()
            chart.cmdCopyTraceData2Clipboard.PerformClick()
            chart.cmdCopyTraceData2Clipboard.PerformClick() ' while the first copy runs
            SensorWindowTests.Pump(3000, Function() Clipboard.GetText.Contains("-12.500"))
            Assert.StartsWith("PMA-12 Strip Chart, 1.0" & vbLf & "SN: SC0001", Clipboard.GetText.Replace(vbCr, ""))
            Reply("Yes", Sub() chart.cmdClearTraceData.PerformClick())
            Assert.Null(sc._traces)
            ' The trace menus work on a chart without traces.
            sc.mnuShowMarkers1.PerformClick()
            sc.mnuMarkersStyleX1.PerformClick()
            sc.DefaultsToolStripMenuItem.PerformClick()
            SensorWindowTests.Pump(5000, Function() sc._traces IsNot Nothing)
            Assert.NotNull(sc._traces)
        Finally
            CloseAll(m)
        End Try
    End Sub

    Shared Sub Pick(d As dlgSensorSelection, sn As String)
        For Each item As ListViewItem In d.lv.Items
            If item.SubItems(1).Text = sn Then
                If d.lv.CheckBoxes Then item.Checked = True Else item.Selected = True
            End If
        Next
        d.OK_Button.PerformClick()
    End Sub

    ' "Existing window": the windows named are checked, the others unchecked, then OK.
    Shared Sub Existing(names As String(), act As Action)
        Answering(Function(f) TypeOf f Is dlgSelectMeasurementSinks,
                  Sub(f)
                      Dim d = DirectCast(f, dlgSelectMeasurementSinks)
                      For i = 0 To d.clbSinks.Items.Count - 1
                          d.clbSinks.SetItemChecked(i, names.Contains(CStr(d.clbSinks.Items(i))))
                      Next
                      d.OK_Button.PerformClick()
                  End Sub, act)
    End Sub

    Private Shared Function Fake(sn As String) As FakeIMeasurementSource
        Return New FakeIMeasurementSource With {._sn = sn}
    End Function

    <Fact>
    Sub LoggerListsReadingsSavesAndReopensItsFile()
        Dim m = Main()
        Try
            Dim s = Sim(m, -7.25)
            Dim log = Opened(Of frmLogger)(m, Sub() s.LoggerToolStripMenuItem.PerformClick())
            SensorWindowTests.Pump(5000, Function() log.lv.Items.Count >= 3)
            Assert.EndsWith(": " & s.SN, log.Text)
            Assert.Equal({s.SN, "-7.250"}, {log.lv.Items(0).SubItems(1).Text, log.lv.Items(0).SubItems(4).Text})

            log.cmdPause.PerformClick()
            SensorWindowTests.Pump(300) ' readings queued before the pause reach the list
            Dim rows = log.lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(4).Text).ToList
            log.WToolStripMenuItem_Sci.PerformClick() ' saved while watts are shown: the file keeps dBm
            Dim name = Path.Combine(Path.GetTempPath(), "QUAVIRIA.SendTo.log.txt")
            File.Delete(name)
            FileDialog(name, Sub() log.SaveToolStripMenuItem.PerformClick())
            Assert.Equal({"PMA-12 Log" & vbTab & "1.1", "LANG 1.1:" & Threading.Thread.CurrentThread.CurrentCulture.Name}, File.ReadLines(name).Take(2))
            Assert.Equal(rows.Count + 2, File.ReadAllLines(name).Length)

            s.Close() ' no readings while the file is read: the logger numbers them on from the file
            Reply("Yes", Sub() FileDialog(name, Sub() log.OpenToolStripMenuItem.PerformClick()))
            Assert.Equal(rows, log.lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(4).Text).ToList)
            ' Watts (-7.25 dBm is 1.88365e-4 W), and Copy puts the rows on the clipboard.
            log.WToolStripMenuItem_Sci.PerformClick()
            Assert.Equal("1.88365e-4", log.lv.Items(0).SubItems(4).Text)
            log.CopyToolStripMenuItem.PerformClick()
            Assert.Equal(rows.Count, Clipboard.GetText.Split(vbLf).Count(Function(l) l.TrimEnd.EndsWith("1.88365e-4")))
        Finally
            CloseAll(m)
        End Try
    End Sub

    <Fact>
    Sub DerivedMeasurementOfTwoSensorsIsLogged()
        Dim m = Main()
        Try
            Dim inc = Sim(m, -10)
            Dim refl = Sim(m, -20)
            Dim meas = Opened(Of frmMeasurement)(m, Sub() inc.MeasurementToolStripMenuItem1.PerformClick())
            meas.VSWRToolStripMenuItem1.PerformClick()
            Picking = Sub(d) Pick(d, inc.SN)
            meas.mnuIncidentSensor.PerformClick()
            Picking = Sub(d) Pick(d, refl.SN)
            meas.mnuReflectedSensor.PerformClick()
            Picking = Nothing
            Assert.EndsWith(": " & inc.SN & ", " & refl.SN, meas.Text)

            Dim log = Opened(Of frmMeasurementLogger)(m, Sub() meas.ToolStripButton1.PerformClick())
            SensorWindowTests.Pump(15000, Function() log.lv.Items.Count >= 2)
            Dim row = log.lv.Items(log.lv.Items.Count - 1)
            Assert.InRange(CDbl(row.SubItems(1).Text), 1.9249, 1.9251) ' 1.92495 and the floor of up to 1.5 nW on each reading
            Assert.Equal({"VSWR", inc.SN, refl.SN}, {row.SubItems(2).Text, row.SubItems(3).Text, row.SubItems(4).Text})
        Finally
            CloseAll(m)
        End Try
    End Sub

    <Fact>
    Sub ExistingWindowGetsAndLosesAnotherSensor()
        Dim m = Main("EX0001", "-15")
        Try
            Dim other = Sim(m, -30)
            Dim log = Opened(Of frmLogger)(m, Sub() other.LoggerToolStripMenuItem.PerformClick())
            Dim s = Real(m, "EX0001")
            SensorWindowTests.Pump(300)
            Existing({log.Text}, Sub() s.ExistingWindowToolStripMenuItem.PerformClick())
            Assert.Equal(2, log.Sources.Count)
            Assert.EndsWith(": " & other.SN & ", EX0001", log.Text)
            SensorWindowTests.Pump(5000, Function() log.lv.Items.Cast(Of ListViewItem).Any(Function(i) i.SubItems(1).Text = "EX0001"))
            Assert.Contains(log.lv.Items.Cast(Of ListViewItem), Function(i) i.SubItems(1).Text = "EX0001" AndAlso i.SubItems(4).Text = "-15.000")

            Existing({}, Sub() s.ExistingWindowToolStripMenuItem.PerformClick())
            Assert.Equal(1, log.Sources.Count)
            Assert.DoesNotContain("EX0001", log.Text)
        Finally
            CloseAll(m)
        End Try
    End Sub

    ' The derived values from one incident and one reflected reading (dBm), for each type.
    <Fact>
    Sub DerivedFormulas()
        Dim m = Main()
        Try
            Dim meas As New frmMeasurement With {.MdiParent = m}
            meas.Show()
            Dim inc = Fake("INC001"), refl = Fake("REF001")
            meas.IncidentSensor = inc
            meas.ReflectedSensor = refl
            Dim got As Double
            AddHandler DirectCast(meas, IMeasurementWindow).NewData, Sub(src, type, incSN, refSN, v, idx) got = v
            Dim items = {meas.VSWRToolStripMenuItem, meas.VSWRToolStripMenuItem1, meas.ReturnLossToolStripMenuItem,
                         meas.MismatchLossToolStripMenuItem, meas.GainToolStripMenuItem, meas.LossToolStripMenuItem}
            Dim expected = {0.316228, 1.924951, 10, 0.457575, -10, 10}
            For i = 0 To 5
                items(i).PerformClick()
                meas.NewData(inc, 10)
                meas.NewData(refl, 0)
                Assert.Equal(expected(i), got, 4)
            Next
            ' Reflected at or above incident has no coefficient: the last value stands.
            meas.VSWRToolStripMenuItem1.PerformClick()
            meas.NewData(inc, 0)
            meas.NewData(refl, 0)
            Assert.Equal(10, got, 5)
        Finally
            CloseAll(m)
        End Try
    End Sub

    ' Files: the strip chart's saved traces open again (also the older format frmUOPData hands it),
    ' and a chart takes at most four sources.
    <Fact>
    Sub StripChartFilesAndTraceSlots()
        Dim m = Main()
        Try
            Dim chart As New frmStripChart With {.MdiParent = m}
            Dim sources = {"AA0001", "AA0002", "AA0003", "AA0004"}.Select(AddressOf Fake).ToList
            sources.ForEach(Sub(f) chart.AddSource(f))
            chart.Show()
            chart.UStripChart1._fixWidth = False ' Fix Width unchecked: the view spans the traces
            For i = 1 To 3
                For Each f In sources
                    chart.NewData(f, -i - sources.IndexOf(f) * 10)
                Next
            Next
            Dim sc = chart.UStripChart1
            Assert.Equal(4, sc._traces.Length)
            Assert.False(chart.DataSourceSlotAvailable("AA0005"))
            Assert.True(chart.DataSourceSlotAvailable("AA0002"))
            ' A six-character serial read from a file becomes FIL and its last three characters.
            Dim before = sc._traces.Select(Function(t) "FIL" & t._SN.Substring(3) & String.Join(",", t._trace.Select(Function(p) p.Y))).ToList

            Dim name = Path.Combine(Path.GetTempPath(), "QUAVIRIA.SendTo.chart.txt")
            File.Delete(name)
            FileDialog(name, Sub() sc.mnuSave.PerformClick())
            Assert.Equal("PMA-12 Strip Chart 1.1", File.ReadLines(name).First)
            Reply("Yes", Sub() FileDialog(name, Sub() sc.mnuOpen.PerformClick()))
            Assert.Equal(before, sc._traces.Select(Function(t) t._SN & String.Join(",", t._trace.Select(Function(p) p.Y))).ToList)
            Assert.Equal(0, chart.Sources.Count)

            Dim old As New frmStripChart
            old.OpenWithData("PMA-12 Strip Chart, 1.0" & vbCrLf & "SN: UOP007" & vbCrLf & "Start: 1:2:03.00" & vbCrLf &
                             "0" & vbTab & "0" & vbTab & "-1.5" & vbCrLf & "1" & vbTab & "0.5" & vbTab & "-2.5" & vbCrLf)
            Assert.Equal("FIL007", old.UStripChart1._traces.Single._SN)
            Assert.Equal({New PointF(0, -1.5F), New PointF(0.5F, -2.5F)}, old.UStripChart1._traces.Single._trace)
        Finally
            CloseAll(m)
        End Try
    End Sub

    ' The span and resolution lists of the menus, the side panel and the property grid agree.
    <Fact>
    Sub SpanAndResolutionLists()
        Dim chart As New frmStripChart
        Dim sc = chart.UStripChart1
        Assert.Equal(CSpanList._spans, chart.cboSpan.Items.Cast(Of String))
        Assert.Equal(CSpanList._spans, sc.cmnuSpan.Items.Cast(Of ToolStripMenuItem).Select(Function(i) i.Text))
        Assert.Equal(CVertResList._vertRes, chart.cboVerticalResolution.Items.Cast(Of String).Select(Function(v) v & " dB/div"))
        chart.cboVerticalResolution.SelectedItem = "0.5"
        sc.SetVerticalResolution(5)
        Assert.Equal(5, sc.udHeightN.Value)
        chart.Dispose()
    End Sub

End Class
