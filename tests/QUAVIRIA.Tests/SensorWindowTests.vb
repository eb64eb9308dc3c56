Imports System.IO
Imports System.Reflection
Imports QUAVIRIA
Imports Xunit

' Each test opens a sensor window as frmMain does (MdiParent, SensorIdentity = the device node
' built from HID_SICL's list, Show) on a stand-in sensor, whose power the settings file
' (HIDSIM_FILE) sets, and drives it through its menus and buttons.
Public Class SensorWindowTests
    ''' <summary>
    ''' Shared by every test in this class; Open and Power overwrite it whole, and HIDSIM_FILE
    ''' points the simulated sensors at it.
    ''' </summary>
    Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "SensorWindow.Tests.hidsim")

    ' Each test's window gets a sensor of its own (SW0001, SW0002, ...): a reply a closed window
    ' left unread stays queued in its sensor, as in a real one.
    Friend Shared Serial As String, opened As Integer

    ''' <summary>
    ''' Gives the test a fresh serial and writes its settings. It then shows frmMain and answers its
    ''' sensor selection so that only that serial's window opens. The window is returned once it has
    ''' handed out its first reading. First throws if no window appeared within three seconds.
    ''' </summary>
    Shared Function Open(Optional power As String = "-20") As frmSensor
        ' Serial must be set before Power runs, because Power writes it into the settings. opened
        ' counts across all tests in the run, so the third Open gives "SW0003".
        opened += 1 : Serial = "SW" & opened.ToString("0000")
        SensorWindowTests.Power(power)
        Environment.SetEnvironmentVariable("HIDSIM_FILE", Settings)
        Pump(800) ' the stand-in looks for changes every half second
        ' This is the My.Forms default instance. Close disposes it, so each Open gets a new
        ' frmMain and, with it, a new selection dialog.
        Dim m As frmMain = Global.QUAVIRIA.My.MyProject.Forms.frmMain
        ' At start frmMain offers the sensors in a modal dialog: this test's sensor is checked.
        Answering(Of dlgSensorSelection)(Sub(d)
                                             For Each item As ListViewItem In d.lv.Items
                                                 ' A row is checked exactly when its second column is
                                                 ' this test's serial, so any other sensor listed
                                                 ' stays unchecked.
                                                 item.Checked = item.SubItems(1).Text = Serial
                                             Next
                                             d.OK_Button.PerformClick()
                                         End Sub, Sub() m.Show())
        Pump(3000, Function() m.MdiChildren.OfType(Of frmSensor).Any)
        Dim f = m.MdiChildren.OfType(Of frmSensor).First
        ' The reading is discarded; waiting for it only makes sure the window is measuring before
        ' a test drives it.
        Readings(f, 1, Sub() Return, 3000) ' measuring
        Return f
    End Function

    ' Closes the window (by act); the last one closed makes frmMain offer the sensors again: cancelled.
    Shared Sub Close(f As frmSensor, Optional act As Action = Nothing)
        ' Taken before the window closes, so frmMain can still be disposed afterwards.
        Dim m = f.MdiParent
        ' With no act, the window is closed directly. Either way, the selection dialog shown once
        ' the last window is gone is cancelled, so the act returns.
        Answering(Of dlgSensorSelection)(Sub(d) d.Cancel_Button.PerformClick(), If(act, Sub() f.Close()))
        m.Dispose()
    End Sub

    ' The settings of this test's sensor: its power (also changed while the window runs).
    Shared Sub Power(dBm As String)
        ' Noise 0 makes every reading equal the power exactly, which the tests compare to three
        ' decimals. Tests that edit this file with Replace depend on the exact "HIDSIM_POWER="
        ' text written here.
        File.WriteAllText(Settings, "HIDSIM_COUNT=1" & vbLf & "HIDSIM_SERIALS=" & Serial & vbLf & "HIDSIM_POWER=" & dBm & vbLf & "HIDSIM_NOISE=0" & vbLf)
    End Sub

    ''' <summary>
    ''' Runs the message loop for up to ms milliseconds and ends early once done returns True;
    ''' without done it always waits the full time. Timer ticks, events and readings of the forms
    ''' arrive only while this runs, because the tests drive them on the same thread.
    ''' </summary>
    Shared Sub Pump(ms As Integer, Optional done As Func(Of Boolean) = Nothing)
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms AndAlso (done Is Nothing OrElse Not done())
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Recursive, so a button inside a panel is found as well as one placed on the form itself.
    ''' </summary>
    Shared Function Buttons(c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button).Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) Buttons(x)))
    End Function

    ''' <summary>
    ''' Raises Click through the protected OnClick, so it works on any control, including ones that
    ''' have no PerformClick.
    ''' </summary>
    Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Calls the window's private KeyDown handler directly, with the form as sender. A chord such
    ''' as Keys.L Or Control Or Alt arrives as one KeyData value.
    ''' </summary>
    Shared Sub Key(f As frmSensor, k As Keys)
        GetType(frmSensor).GetMethod("frmSensor_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, New KeyEventArgs(k)})
    End Sub

    ' Readings the window (a sensor's or a simulated one's) hands its sinks (dBm).
    Shared Function Readings(f As IMeasurementSource, n As Integer, act As Action, Optional ms As Integer = 5000) As List(Of Double)
        ' Subscribes before act runs, so readings caused by act are counted. It then waits until n
        ' have arrived or ms has passed, and unsubscribes. The list can hold fewer than n after a
        ' timeout, or more than n if several arrive in one pump step. Tests ask for more than they
        ' expect, for example n = 2 with Assert.Single, so an unwanted second reading would be
        ' caught.
        Dim got As New List(Of Double)
        Dim h As IMeasurementSource.NewDataEventHandler = Sub(s, v) got.Add(v)
        AddHandler f.NewData, h
        act()
        Pump(ms, Function() got.Count >= n)
        RemoveHandler f.NewData, h
        Return got
    End Function

    <Fact>
    Sub MeasuresContinuouslyAndSingly()
        Dim f = Open("-12.5")
        Try
            Dim cont = Readings(f, 3, Sub() Return)
            Assert.True(cont.Count >= 3)
            Assert.All(cont, Sub(v) Assert.Equal(-12.5, v, 3))

            ' In single mode the Measure button is enabled, and nothing is measured until it or
            ' Enter is used.
            f.mnuTSSingle.PerformClick()
            Pump(300)
            Assert.True(f.cmdMeasure.Enabled)
            Assert.Empty(Readings(f, 1, Sub() Return, 600))
            Assert.Single(Readings(f, 2, Sub() Click(f.cmdMeasure), 800))
            Assert.Single(Readings(f, 2, Sub() Key(f, Keys.Enter), 800))

            ' Two threaded commands sent at once each get their own reply.
            Pump(300)
            ' The expected replies are read synchronously first. ToList runs both queries here,
            ' before the threaded sends below.
            Dim want = {"*IDN?", "FREQ?"}.Select(Function(c) f._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, c).rtnData).ToList
            Dim got As New List(Of String)
            Dim h As C_iWrite_iRead.ReadReturnEventHandler = Sub(r) got.Add(r.rtnData)
            AddHandler f._snsr.ReadReturn, h
            ' Both are sent without waiting. The ReadReturn handler collects the replies, which
            ' must match the synchronous ones in the order sent.
            f._snsr.SendCommand(THREADING_MODEL.THREADED, "*IDN?")
            f._snsr.SendCommand(THREADING_MODEL.THREADED, "FREQ?")
            Pump(2000, Function() got.Count >= 2)
            RemoveHandler f._snsr.ReadReturn, h
            Assert.Equal(want, got)
        Finally
            Close(f)
        End Try
    End Sub

    Shared Function Logged(f As frmSensor) As String
        ' Single requires exactly one command log to be open; the test presses Ctrl+Alt+L before
        ' calling this. The rows' fourth columns are joined with line feeds, so tests search the
        ' whole log as one string.
        Dim log = Application.OpenForms.OfType(Of frmCommandLog).Single
        Return String.Join(vbLf, log.lv.Items.Cast(Of ListViewItem).Select(Function(it) it.SubItems(3).Text))
    End Function

    ' Answers the first modal form of type T that shows with act.
    Shared Sub Answering(Of T As Form)(answer As Action(Of T), act As Action, Optional typeName As String = "")
        ' A Windows Forms timer ticks on this thread even while act is blocked in a modal dialog's
        ' message loop, so it can find and answer that dialog. A match needs a visible T whose
        ' full type name contains typeName or whose title equals it. With the default empty
        ' typeName, every visible T matches. The timer stops before answering, so only one form is
        ' answered; if none shows, act simply returns.
        Using tm As New Timer With {.Interval = 100}
            AddHandler tm.Tick, Sub()
                                    Dim d = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible And (x.GetType.FullName.Contains(typeName) Or x.Text = typeName))
                                    If d Is Nothing Then Return
                                    tm.Stop()
                                    answer(d)
                                End Sub
            tm.Start()
            act()
        End Using
    End Sub

    <Fact>
    Sub UpdateModeTriggerLatencyRefreshAndTheCommandLog()
        Dim f = Open()
        Try
            Key(f, Keys.L Or Keys.Control Or Keys.Alt)
            Pump(300)
            f.mnuTSUpdateCompleteMeasurement.PerformClick()
            Readings(f, 2, Sub() Return)
            ' Only commands after the last "INIT:CONT 0" count, so READ? without FETC? is checked
            ' for complete-measurement updates alone. Substring throws if that command was never
            ' logged.
            Dim since = Logged(f).Substring(Logged(f).LastIndexOf("INIT:CONT 0"))
            Assert.Contains("READ?", since)
            Assert.DoesNotContain("FETC?", since)
            f.mnuTSUpdateIntermediateResults.PerformClick()
            Readings(f, 2, Sub() Return)
            Assert.Contains("FETC?", Logged(f))

            f.mnuTriggerSourceExternal.PerformClick()
            Pump(300)
            Assert.Contains("TRIG:SOUR EXT", Logged(f))
            ' The value is read back from the sensor, so this shows the sensor took the external
            ' trigger.
            Assert.Equal(TRIGGER_SOURCE.EXTERNAL, f._snsrState.TriggerSource) ' read back from the sensor
            f.mnuTriggerSourceImmediate.PerformClick()

            f.mnuTS_500ms.PerformClick()
            ' Pump(1200) as the act lets measuring run on the new latency before the two readings
            ' are awaited.
            Readings(f, 2, Sub() Pump(1200))
            Assert.Equal(500.0, f.measLatencyTimer.Interval)

            Click(f.cmdRefreshAvgs)
            Readings(f, 1, Sub() Return)
            ' The search starts 200 characters before the last FETC?, for example at 750 if FETC?
            ' sits at 950, to find the frequency sent with the refresh. It throws if FETC? lies
            ' within the first 200 characters.
            Assert.Contains("FREQ 1000000000", Logged(f).Substring(Logged(f).LastIndexOf("FETC?") - 200))
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Sub UnitsResolutionMinMaxHoldAndRelative()
        Dim f = Open("-20")
        Try
            ' Display units and resolution change only the window's text; the sinks still get dBm.
            f._snsrState.Units = MEAS_UNITS.W
            f._snsrState.DispRes = DISPLSAY_RESOLUTION.Digits_1
            Assert.All(Readings(f, 2, Sub() Return), Sub(v) Assert.Equal(-20.0, v, 3)) ' sinks get dBm
            f.MinMaxOnToolStripMenuItem.PerformClick()
            Readings(f, 2, Sub() Return)
            ' -20 dBm is 10 uW, shown with one digit after the point.
            Assert.Equal("Max 10.0 uW", f.lblMinMaxHold.Text)
            ' The power falls to -26 dBm, about 2.5 uW, while the max hold keeps 10.0 uW.
            File.WriteAllText(Settings, File.ReadAllText(Settings).Replace("HIDSIM_POWER=-20", "HIDSIM_POWER=-26"))
            Readings(f, 2, Sub() Pump(800))
            Assert.Equal("Max 10.0 uW", f.lblMinMaxHold.Text)
            f.MinHoldToolStripMenuItem.PerformClick()
            Readings(f, 1, Sub() Return)
            Assert.Equal("Min 2.5 uW", f.lblMinMaxHold.Text)

            f._snsrState.Units = MEAS_UNITS.dBm
            Readings(f, 1, Sub() Return)
            ' Relative is enabled while the power is -26 dBm, so the later -23 dBm reads as +3.0
            ' dB from it.
            f.RelativeEnabledToolStripMenuItem.PerformClick()
            File.WriteAllText(Settings, File.ReadAllText(Settings).Replace("HIDSIM_POWER=-26", "HIDSIM_POWER=-23"))
            Readings(f, 2, Sub() Pump(800))
            Assert.Equal("3.0 dB", f.lblMinMaxHold.Text.Trim)
            Click(f.cmdResetMinMax)
            Readings(f, 1, Sub() Return)
            Assert.Equal("0.0 dB", f.lblMinMaxHold.Text.Trim)
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Sub AbortAndErrorMessages()
        Dim f = Open()
        Try
            Click(f.cmdAbort)
            Pump(300)
            Assert.True(f.mnuTSSingle.Checked)
            Assert.True(f.cmdMeasure.Enabled)
            Assert.Empty(Readings(f, 1, Sub() Return, 600))

            ' Each bad command leaves an error in the sensor, and the dialog must show both in the
            ' order they were sent.
            f._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "NOT:A:COMMAND")
            f._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "FREQ")
            Dim shown() As String = Nothing
            Answering(Of dlgErrorMsgs)(Sub(d)
                                           shown = d.Messages
                                           d.Close()
                                       End Sub, Sub() Click(f.cmdErrorMsgs))
            Assert.Equal({"-113,""Undefined header""", "-109,""Missing parameter"""}, shown)
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Sub LogFileOverwriteAppendAndComment()
        Dim f = Open("-15")
        Try
            ' Set Log File...: the file dialog and then the how-to-begin message are answered.
            f.dlgSendDataToFile.InitialDirectory = Path.GetTempPath()
            Using tm As New Timer With {.Interval = 200}
                AddHandler tm.Tick, Sub()
                                        ' Answers forms whose type comes from the Windows Forms
                                        ' assembly itself. The timer keeps running, so the file
                                        ' dialog and then the message are each answered in turn,
                                        ' one button per tick. The "&" is dropped so that a
                                        ' "&Save" caption matches.
                                        For Each d In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible And x.GetType.Assembly Is GetType(Form).Assembly).ToList
                                            Dim b = Buttons(d).FirstOrDefault(Function(x) x.Text.Replace("&", "") = "Save" Or x.Text = "OK")
                                            If b IsNot Nothing Then b.PerformClick() : Exit For
                                        Next
                                    End Sub
                tm.Start()
                f.mnuSendDataToFile.PerformClick()
            End Using
            ' The chosen path is kept in a private field, read here through reflection.
            Dim file As String = CStr(GetType(frmSensor).GetField("logDataFile", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
            Assert.StartsWith(Path.Combine(Path.GetTempPath(), "LBDataLog_"), file)
            Assert.True(f.mnuLogOverwriteEnabled.Enabled And f.mnuLogAppendEnabled.Enabled)
            ' Overwrite is on for two readings, then off. Append is then turned on and a comment
            ' inserted through the "Log Comment" form, so the file holds both sessions.
            f.mnuLogOverwriteEnabled.PerformClick()
            Readings(f, 2, Sub() Return)
            f.mnuLogOverwriteEnabled.PerformClick()
            f.mnuLogAppendEnabled.PerformClick()
            Answering(Of Form)(Sub(d)
                                   d.Controls.OfType(Of TextBox).Single.Text = "after append"
                                   d.AcceptButton.PerformClick()
                               End Sub, Sub() f.mnuLogInsertCommand.PerformClick(), "Log Comment")
            Readings(f, 1, Sub() Return)
            f.mnuLogAppendEnabled.PerformClick()
            Dim lines = IO.File.ReadAllLines(file)
            Assert.Equal("PMA-12 Log" & vbTab & "1.1", lines(0))
            ' Data rows are the lines with five tab-separated fields. Their first fields must run
            ' 0000001, 0000002 and so on through the whole file, across both the overwrite and the
            ' append, with no gap.
            Dim rows = lines.Where(Function(l) l.Split(vbTab).Length = 5).ToList
            Assert.Equal(Enumerable.Range(1, rows.Count).Select(Function(i) i.ToString("0000000")), rows.Select(Function(r) r.Split(vbTab)(0)))
            Assert.All(rows, Sub(r) Assert.Equal(Serial, r.Split(vbTab)(1)))
            Assert.All(rows, Sub(r) Assert.Equal(-15.0, CDbl(r.Split(vbTab)(4)), 3))
            Assert.Contains("after append", lines)
            IO.File.Delete(file)
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Sub PresetAndUserPresetOnStartup()
        Dim f = Open()
        ' Clears any user preset left in the application settings by an earlier run; those
        ' settings outlast the window.
        f.ClearUserPresetToolStripMenuItem.PerformClick() ' none kept from before
        f._snsrState.Averages = 50
        f.mnuTS_500ms.PerformClick()
        ' 50 averages and 500 ms latency become the user preset, and startup use is turned on so
        ' the next window applies them.
        f.SetAsUserPresetToolStripMenuItem.PerformClick()
        Assert.True(f.UserPresetOnStartupToolStripMenuItem.Enabled)
        f.UserPresetOnStartupToolStripMenuItem.PerformClick()
        Assert.True(QUAVIRIA.My.MySettings.Default.USER_DEFINED_STATE_STARTUP)
        ' Outside the Try, because the second window must open only after this one is gone.
        Close(f)

        f = Open() ' the preset is applied on the third measurement
        Try
            ' Waits up to three seconds for the preset to reach the window's state.
            Pump(3000, Function() f._snsrState.Averages = 50)
            Assert.Equal(50, f._snsrState.Averages)
            Assert.True(f.mnuTS_500ms.Checked)

            f.mnuModePresetNormal.PerformClick()
            Assert.Equal(10, f._snsrState.Averages)
            Assert.Equal(1000000000.0, f._snsrState.Frequency)
            Assert.Equal(MEAS_UNITS.dBm, f._snsrState.Units)
            Assert.True(f.mnuTS_100ms.Checked And f.mnuTSContinuous.Checked And f.mnuTSUpdateIntermediateResults.Checked)

            f.mnuModeUserDefinedPreset.PerformClick()
            Assert.Equal(50, f._snsrState.Averages)
            Assert.True(f.mnuTS_500ms.Checked)
            Assert.NotEmpty(Readings(f, 1, Sub() Return))

            f.ClearUserPresetToolStripMenuItem.PerformClick()
            Assert.Equal("", QUAVIRIA.My.MySettings.Default.USER_DEFINED_STATE)
            Assert.False(QUAVIRIA.My.MySettings.Default.USER_DEFINED_STATE_STARTUP)
            Assert.False(f.mnuModeUserDefinedPreset.Enabled)
        Finally
            Close(f)
        End Try
    End Sub

    ' Start RO and Halt RO: the reading follows the sensor's power after each; after recorder out
    ' the UOP mode offers Start UOP again.
    <Fact>
    Sub RecorderOutMeasuresOnAfterStartAndHalt()
        Dim f = Open()
        Try
            f.mnuModeRecorderOut.PerformClick()
            f.mnuStartRO.PerformClick()
            ' The power is changed as the act while three readings are awaited. Only the last must
            ' show the new power, since earlier ones may still come from the old setting.
            Assert.Equal(-6.6, Readings(f, 3, Sub() Power("-6.6")).Last, 3)
            f.mnuHaltRO.PerformClick()
            Assert.Equal(-1.1, Readings(f, 3, Sub() Power("-1.1")).Last, 3)
            f.mnuModeUOP.PerformClick()
            Assert.True(f.mnuStartUOP.Enabled)
        Finally
            Close(f)
        End Try
    End Sub

    ' Log Append on a file that does not exist (a new name from Set Log File) is refused with a
    ' message, and the window measures on.
    <Fact>
    Sub ARefusedLogAppendMeasuresOn()
        Dim f = Open()
        Try
            ' A new file name is chosen and Append is tried on it; each message shown is answered
            ' OK.
            SendToTests.Reply("OK", Sub() SendToTests.FileDialog(Path.Combine(Path.GetTempPath(), "no_such_log.txt"), Sub() f.mnuSendDataToFile.PerformClick()))
            SendToTests.Reply("OK", Sub() f.mnuLogAppendEnabled.PerformClick())
            ' Readings still follow the power after the refusal.
            Assert.Equal(-12.0, Readings(f, 3, Sub() Power("-12")).Last, 3)
            ' One of another type is refused and left free; an empty one gets the header.
            Dim file = Path.Combine(Path.GetTempPath(), "other_log.txt")
            ' Sets the file directly instead of going through the file dialog.
            GetType(frmSensor).GetField("logDataFile", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, file) ' as Set Log File does
            IO.File.WriteAllText(file, "not a log" & vbCrLf)
            SendToTests.Reply("OK", Sub() f.mnuLogAppendEnabled.PerformClick())
            ' Once emptied, the same file is accepted, and one reading is logged before append is
            ' turned off and the header checked.
            IO.File.WriteAllText(file, "")
            f.mnuLogAppendEnabled.PerformClick()
            Readings(f, 1, Sub() Return)
            f.mnuLogAppendEnabled.PerformClick()
            Assert.Equal("PMA-12 Log" & vbTab & "1.1", IO.File.ReadLines(file).First)
            IO.File.Delete(file)
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Sub RecorderOutTraceSizeAndClose()
        Dim f = Open()
        Try
            f.mnuModeRecorderOut.PerformClick()
            Pump(300)
            ' Available reports an item as placed in its menu even while the menu is closed,
            ' unlike Visible.
            Assert.True(f.mnuStartRO.Available)
            f.mnuStartRO.PerformClick()
            Assert.True(f._snsrState.RecorderOutState)
            Assert.True(f.mnuHaltRO.Available)
            f.mnuHaltRO.PerformClick()
            Assert.False(f._snsrState.RecorderOutState)
            f.mnuModeNormal.PerformClick()
            Pump(1500)
            Assert.NotEmpty(Readings(f, 1, Sub() Return))

            f.cmdOptimizeAndLock.PerformClick()
            Assert.Equal(FormBorderStyle.Fixed3D, f.FormBorderStyle)
            Assert.True(f.cmdLockSize.Checked)
            f.cmdUnlockSize.PerformClick()
            Assert.Equal(FormBorderStyle.Sizable, f.FormBorderStyle)

            f.mnuModeTrace.PerformClick()
            ' Choosing trace mode opens exactly one frmTrace beside the sensor window.
            Assert.Single(f.MdiParent.MdiChildren.OfType(Of frmTrace))
            Assert.True(f.mnuModeTrace.Checked)

            ' Closing through Exit must dispose the window. The Finally closes it only if that did
            ' not happen, which avoids a second Close on a disposed form.
            Close(f, Sub() f.ExitToolStripMenuItem.PerformClick())
            Assert.True(f.IsDisposed)
        Finally
            If Not f.IsDisposed Then Close(f)
        End Try
    End Sub

End Class
