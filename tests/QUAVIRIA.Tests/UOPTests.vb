Imports System.IO
Imports QUAVIRIA
Imports Xunit

' Unattended operation (UOP) through the sensor window as frmMain opens it, on the stand-in sensor
' UO0001 (power from the settings file, no noise), which keeps a record every UOP:INT seconds while
' UOP runs with "save data" and answers UOP:RBAC? with them.
Public Class UOPTests
    Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "UOP.Tests.hidsim")

    ' dlgUOPTimer answered with these seconds.
    Shared Function Seconds(v As Double) As Action(Of Form)
        Return Sub(d)
                   DirectCast(d, dlgUOPTimer).UOPTimer = v
                   DirectCast(d, dlgUOPTimer).OK_Button.PerformClick()
               End Sub
    End Function

    ' frmMain started, UO0001 picked; its window put in UOP mode.
    Shared Function Open(dBm As String) As frmSensor
        File.WriteAllText(Settings, "HIDSIM_COUNT=1" & vbLf & "HIDSIM_SERIALS=UO0001" & vbLf & "HIDSIM_POWER=" & dBm & vbLf & "HIDSIM_NOISE=0" & vbLf)
        Environment.SetEnvironmentVariable("HIDSIM_FILE", Settings)
        SensorWindowTests.Pump(800)
        Dim m As frmMain = QUAVIRIA.My.MyProject.Forms.frmMain
        SettingsEditorTests.Answering(Sub()
                      m.Show()
                      SensorWindowTests.Pump(3000, Function() m.MdiChildren.OfType(Of frmSensor).Any)
                  End Sub, Sub(d)
                               For Each item As ListViewItem In DirectCast(d, dlgSensorSelection).lv.Items
                                   item.Checked = item.SubItems(1).Text = "UO0001"
                               Next
                               DirectCast(d, dlgSensorSelection).OK_Button.PerformClick()
                           End Sub)
        SensorWindowTests.Pump(1500)
        Return m.MdiChildren.OfType(Of frmSensor).First
    End Function

    ' UOP halted and its memory cleared in the sensor (unless kept); frmMain closed, any sensor selection it offers cancelled.
    Shared Sub Close(f As frmSensor, Optional keep As Boolean = False)
        If Not keep Then f._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT OFF;UOP:ACT RESET")
        SettingsEditorTests.Dismissing(Sub()
                                           f.Close()
                                           SensorWindowTests.Pump(500)
                                           QUAVIRIA.My.MyProject.Forms.frmMain = Nothing ' disposes m
                                       End Sub)
    End Sub

    Shared Function Ask(f As frmSensor, q As String) As String
        Return f._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, q).rtnData.Trim(Chr(0))
    End Function

    ' Interval, start (save), halt, retrieve: the records taken every second at -20 dBm reach frmUOPData.
    <Fact>
    Sub RecordsAtTheIntervalAndRetrievesThem()
        Dim f = Open("-20")
        Try
            f.mnuModeUOP.PerformClick()
            Assert.True(f.mnuUOP.Available And f.mnuStartUOP.Available)
            SettingsEditorTests.Answering(Sub() f.SetUOPMeasurementIntervalToolStripMenuItem.PerformClick(),
                      Seconds(1))
            Assert.Equal(1.0, CDbl(Ask(f, "UOP:INT?")))
            f.SaveDataToolStripMenuItem1.PerformClick()
            Assert.Equal("BAS", Ask(f, "UOP:ACT?"))
            Assert.True(f.mnuHaltUOP.Available And Not f.cmdRetrieveUOP.Enabled)
            SensorWindowTests.Pump(2500)
            f.mnuHaltUOP.PerformClick()
            Assert.Equal("OFF", Ask(f, "UOP:ACT?"))
            Assert.Equal("UOP Halted", f.lblUOPInProgress.Text)

            Dim first As Integer, last As Integer
            SettingsEditorTests.Answering(Sub() f.cmdRetrieveUOP.PerformClick(),
                      Sub(d)
                          Dim s = DirectCast(d, frmUOPRetrievalSetup)
                          first = s.FirstRecord.Index : last = s.LastRecord.Index
                          s.cmdRetrieveAll.PerformClick()
                          s.cmdOK.PerformClick()
                      End Sub)
            Assert.Equal(1, first)
            Assert.InRange(last, 3, 4)
            Dim data = f.MdiParent.MdiChildren.OfType(Of frmUOPData).Single
            Assert.Equal(last, data.lv.Items.Count)
            Assert.All(data.lv.Items.Cast(Of ListViewItem), Sub(i) Assert.Equal(-20.0, CDbl(i.Tag), 3))
            Dim t = data.lv.Items.Cast(Of ListViewItem).Select(Function(i) TimeSpan.Parse(i.SubItems(2).Text)).ToList
            Assert.Equal(1.0, (t(1) - t(0)).TotalSeconds, 2)

            ' Units: W (scientific) shows 10^(-20/10) mW.
            data.WToolStripMenuItem_Sci.PerformClick()
            Assert.Equal((10 ^ -2.0 / 1000).ToString("0.00000e0"), data.lv.Items(0).SubItems(3).Text)

            ' Send to a new logger.
            data.DBmToolStripMenuItem.PerformClick()
            data.SendToNewLoggerToolStripMenuItem.PerformClick()
            SensorWindowTests.Pump(500)
            Dim lg = f.MdiParent.MdiChildren.OfType(Of frmLogger).Last
            Assert.Equal(last, lg.lv.Items.Count)
            lg.Close()

            ' Save and the log export write the rows to the file chosen.
            Dim saved = Path.Combine(Path.GetTempPath(), "uop_saved.txt"), logged = Path.Combine(Path.GetTempPath(), "uop_log.txt")
            File.Delete(saved) : File.Delete(logged)
            SendToTests.FileDialog(saved, Sub() data.SaveToolStripMenuItem.PerformClick())
            Assert.Equal(last, File.ReadAllLines(saved).Length)
            SendToTests.FileDialog(logged, Sub() data.ExportToLogFileToolStripMenuItem.PerformClick())
            Dim lines = File.ReadAllLines(logged)
            Assert.Equal(last + 1, lines.Length)
            Assert.Equal("UO0001", lines(1).Split(vbTab)(1))

            ' Send to a new strip chart: one trace, a point a second.
            Dim sc = SendToTests.Opened(Of frmStripChart)(f.MdiParent, Sub() data.SendToNewStripChartToolStripMenuItem.PerformClick())
            Dim pts = sc.UStripChart1._traces.Single._trace
            Assert.Equal(last, pts.Length)
            Assert.Equal(New PointF(1, -20), New PointF(CSng(Math.Round(pts(1).X, 2)), pts(1).Y))
            ' (left open: the sensor window, closing, passes over a chart with no sources)

            ' The strip chart export writes the rows selected: index, seconds from the first, value.
            Dim charted = Path.Combine(Path.GetTempPath(), "uop_chart.txt")
            File.Delete(charted)
            ' (every row selected, as a shift-click does: Select All's SendKeys reaches no window here)
            data.lv.Items.Cast(Of ListViewItem).ToList.ForEach(Sub(i) i.Selected = True)
            SendToTests.FileDialog(charted, Sub() data.ExportToStripChartFileToolStripMenuItem.PerformClick())
            lines = File.ReadAllLines(charted)
            Assert.Equal({"PMA-12 Strip Chart, 1.0", "SN: UO0001"}, lines.Take(2))
            Assert.StartsWith("Start: ", lines(2))
            Assert.Equal("1" & vbTab & "0.000" & vbTab & "-20.000", lines(3))
            Assert.Equal(last, lines.Length - 3)
        Finally
            Close(f)
        End Try
    End Sub

    ' Over a thousand records come in batches of 1000 behind the progress window once the time
    ' estimate is accepted; the range chosen (from 51, 1050 records) is what arrives.
    <Fact>
    Sub MoreThanAThousandComeInBatchesBehindTheProgressWindow()
        Dim f = Open("-20")
        Try
            f.mnuModeUOP.PerformClick()
            f.SaveDataToolStripMenuItem1.PerformClick() ' UOP:INT 0: a record every 10 ms
            SensorWindowTests.Pump(11500)
            f.mnuHaltUOP.PerformClick()
            Dim titles As New List(Of String)
            SettingsEditorTests.Answering(Sub() f.cmdRetrieveUOP.PerformClick(),
                      Sub(d)
                          Dim s = DirectCast(d, frmUOPRetrievalSetup)
                          s.udFirst.Value = 51 : s.udCount.Value = 1050
                          s.cmdOK.PerformClick()
                      End Sub, SettingsEditorTests.Box(titles, DialogResult.Yes))
            Assert.Equal({"UOP Retrieve Data"}, titles)
            Assert.Equal(2, Application.OpenForms.OfType(Of frmUOPProgress).Single.pb.Value)
            Dim data = f.MdiParent.MdiChildren.OfType(Of frmUOPData).Single
            Assert.Equal(Enumerable.Range(51, 1050).Select(Function(i) i.ToString("0000000")), data.lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Finally
            Close(f)
        End Try
    End Sub

    ' No-save keeps no records; clear empties the memory; retrieving nothing says so and opens no data window.
    <Fact>
    Sub NoSaveKeepsNothingAndClearEmptiesMemory()
        Dim f = Open("-20")
        Try
            f.mnuModeUOP.PerformClick()
            f.SaveDataToolStripMenuItem1.PerformClick()
            SensorWindowTests.Pump(1200)
            f.mnuHaltUOP.PerformClick()
            Dim n = CInt(Ask(f, "UOP:RBAC?").Split(vbLf)(0))
            Assert.True(n >= 1)
            SettingsEditorTests.Answering(Sub() f.cmdClearUOP.PerformClick(), SettingsEditorTests.Box(result:=DialogResult.Yes))
            Assert.Equal("0", Ask(f, "UOP:RBAC?"))

            f.DoNotSaveDataToolStripMenuItem1.PerformClick()
            Assert.Equal("NSAV", Ask(f, "UOP:ACT?"))
            SensorWindowTests.Pump(1200)
            f.mnuHaltUOP.PerformClick()
            Dim titles As New List(Of String)
            SettingsEditorTests.Answering(Sub() f.cmdRetrieveUOP.PerformClick(), SettingsEditorTests.Box(titles))
            Assert.Equal({"Retrieve UOP Data"}, titles)
            Assert.Empty(f.MdiParent.MdiChildren.OfType(Of frmUOPData))
        Finally
            Close(f)
        End Try
    End Sub

    ' The UOP timer (1.5 s, enabled) halts the run by itself.
    <Fact>
    Sub TimerHaltsTheRun()
        Dim f = Open("-20")
        Try
            f.mnuModeUOP.PerformClick()
            SettingsEditorTests.Answering(Sub() f.UOPTimerToolStripMenuItem.PerformClick(),
                      Seconds(1.5))
            Assert.Equal("Set UOP Timer (1.500 sec)", f.UOPTimerToolStripMenuItem.Text)
            f.mnuEnableUOPTimer.PerformClick()
            f.DoNotSaveDataToolStripMenuItem1.PerformClick()
            Assert.True(f.mnuHaltUOP.Available)
            SensorWindowTests.Pump(4000, Function() Not f.mnuHaltUOP.Available)
            Assert.False(f.mnuHaltUOP.Available)
            Assert.Equal("OFF", Ask(f, "UOP:ACT?"))
        Finally
            Close(f)
        End Try
    End Sub

    ' A sensor found in UOP when its window opens comes up in UOP mode, running.
    <Fact>
    Sub UOPActiveOnStartup()
        Dim f = Open("-20")
        f._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:INT 1;UOP:ACT BAS")
        Close(f, True)
        f = Open("-20")
        Try
            Assert.Equal(SENSOR_MODES.UOP, f.snsrMode)
            Assert.True(f.mnuHaltUOP.Available And Not f.mnuStartUOP.Available)
            Assert.Equal("UOP in progress...", f.lblUOPInProgress.Text)
            Assert.True(f._snsrState.UOPInProgress)
            Assert.Equal(1.0F, f._snsrState.UOPLatency_sec)
            Assert.Equal("1 GHz", f.lblFreqValue.Text)
        Finally
            Close(f)
        End Try
    End Sub

    ' Record lines as UOP:RBAC? sends them: lines short of five fields are skipped, -INF and +INF read
    ' as infinities, the index padded to seven digits, the time to HH:MM:SS.fff.
    <Fact>
    Sub RecordLinesParse()
        Using d As New frmUOPData
            d.AddData("3" & vbLf & "1,03/07/2011,09:05:07.25,-INF,0" & vbLf & "2,03/07/2011,09:05:08.25,+INF,0" & vbLf &
                      "7,03/07/2011,09:05:09" & vbLf & "12,03/07/2011,09:05:09.5,-12.25,1")
            Assert.Equal(3, d.lv.Items.Count)
            Assert.Equal(Double.NegativeInfinity, CDbl(d.lv.Items(0).Tag))
            Assert.Equal(Double.PositiveInfinity, CDbl(d.lv.Items(1).Tag))
            Assert.Equal({"0000012", "3/7/2011", "09:05:09.500", "-12.250", "1"}, d.lv.Items(2).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text).ToArray)
        End Using
    End Sub

    ' An empty list sent to a strip chart: a message, no chart.
    <Fact>
    Sub AnEmptyListSendsNothing()
        Using d As New frmUOPData
            Dim titles As New List(Of String)
            SettingsEditorTests.Answering(Sub() d.SendToNewStripChartToolStripMenuItem.PerformClick(), SettingsEditorTests.Box(titles))
            Assert.Equal({"Send Strip Chart Data"}, titles)
        End Using
    End Sub
End Class
