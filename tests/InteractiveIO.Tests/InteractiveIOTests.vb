Imports System.IO
Imports System.Reflection
Imports InteractiveIO_VB
Imports Xunit

' Each test opens frmTestHarness as the program does and drives it against one stand-in sensor
' (stubs/hidsim) named in a settings file (HIDSIM_FILE) that stays the same for every test.
Public Class InteractiveIOTests
    ''' <summary>
    ''' The reply every *IDN? must give: the manufacturer and model the sensor reports, then the
    ''' serial and firmware written in Open's settings.
    ''' </summary>
    Const IDN As String = "HIDSIM,SIMPS-1,IO1,2.0.7"

    Shared Function Open() As frmTestHarness
        Dim settings = Path.Combine(Path.GetTempPath(), "InteractiveIO.Tests.hidsim")
        ' The file keeps one fixed name and content, and noise 0 with power -12.5 makes every
        ' FETC? read exactly -12.5000.
        File.WriteAllText(settings, "HIDSIM_COUNT=1" & vbLf & "HIDSIM_SERIALS=IO1" & vbLf & "HIDSIM_FIRMWARE=2.0.7" & vbLf & "HIDSIM_POWER=-12.5" & vbLf & "HIDSIM_NOISE=0" & vbLf)
        Environment.SetEnvironmentVariable("HIDSIM_FILE", settings)
        Dim f As New frmTestHarness
        f.Show()
        ' Picking the only entry selects the sensor, so the commands that follow reach it.
        f.cboDeviceList.SelectedIndex = 0
        ' Resetting first keeps settings left by an earlier test, such as FORM REAL, out of this
        ' one; clearing the buffer and zeroing cmdCntr makes every test's numbering start at
        ' 0000001.
        Send(f, "*RST;*CLS")
        f.txtFormattedBuffer.Clear()
        f.cmdCntr = 0
        Return f
    End Function

    ' Types cmd and clicks Send; a query's reply is in the buffer on return.
    Shared Sub Send(f As frmTestHarness, cmd As String)
        f.cboCmdAndParameters.Text = cmd
        f.cmdSendCmd.PerformClick()
    End Sub

    Shared Sub Key(f As frmTestHarness, k As Keys)
        ' The KeyDown handler is not public, so it is invoked by reflection with the combo box as
        ' sender, as a real key press would raise it.
        GetType(frmTestHarness).GetMethod("cboCmdAndParameters_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.cboCmdAndParameters, New KeyEventArgs(k)})
    End Sub

    ''' <summary>
    ''' Running the message loop lets timers and work finished in the background reach the form,
    ''' which a plain Sleep would hold back.
    ''' </summary>
    Shared Sub Pump(ms As Integer)
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' The buffer's lines, without the NUL tail of each reply (HID_SICL returns its whole buffer).
    Shared Function Lines(f As frmTestHarness) As String()
        ' Splitting on CRLF keeps the empty entry after the last line break, which is why most
        ' expected arrays end with "".
        Return f.txtFormattedBuffer.Text.Replace(Chr(0), "").Split({vbCrLf}, StringSplitOptions.None)
    End Function

    ' Runs act, handing each modal dialog it opens to answer.
    Shared Sub Answering(answer As Action(Of Form), act As Action)
        ' A Forms timer ticks on the UI thread even while act waits in a modal dialog's message
        ' loop, so every 200 ms it looks for that dialog and answers it until act returns.
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   ' The first open form with Modal set is taken as the dialog;
                                   ' when none is open, the tick does nothing.
                                   Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal)
                                   If dlg IsNot Nothing Then answer(dlg)
                               End Sub
            t.Start()
            act()
        End Using
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first, adding each match before the controls nested inside it,
    ''' so controls in containers are found too.
    ''' </summary>
    Shared Function Find(Of T As Control)(c As Control) As List(Of T)
        Dim l As New List(Of T)
        For Each x As Control In c.Controls
            If TypeOf x Is T Then l.Add(DirectCast(x, T))
            l.AddRange(Find(Of T)(x))
        Next
        Return l
    End Function

    Shared Sub Click(dlg As Form, button As String)
        ' The ampersand of a mnemonic is removed, so "&Yes" matches "Yes"; First throws when no
        ' button has that text.
        Find(Of Button)(dlg).First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Sub

    <Fact>
    Sub RefreshSelectTypeWithTheListSendAndReadTheReply()
        Using f = Open()
            ' The entry reads index, serial, address and device path, here the first sensor with
            ' serial IO1 at address 0.
            Assert.StartsWith("1, IO1, 0, \\?\hid#vid_1a0d&pid_15d8#io1#", CStr(f.cboDeviceList.Items(0)))
            ' Typing "syst:er" key by key narrows the command list to the single matching command,
            ' shown in upper case.
            For Each c In "syst:er"
                f.cboCommands.CustomCBO_KeyPress(f.cboCommands, New KeyPressEventArgs(c))
            Next
            Assert.Equal({"SYST:ERR?"}, f.cboCommands.Items.Cast(Of String))
            f.cboCommands.SelectedIndex = 0
            ' OnClick is protected, so it is raised by reflection; clicking the chosen command
            ' copies it, with a trailing space, into the command box.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.cboCommands, {EventArgs.Empty})
            Assert.Equal("SYST:ERR? ", f.cboCmdAndParameters.Text)
            f.cboCmdAndParameters.Text = "*IDN?"
            ' Enter sends the typed command and adds it to the command history.
            Key(f, Keys.Enter)
            Assert.Contains("*IDN?", f.cboCmdAndParameters.Items.Cast(Of String))
            f.chkAutoQuery.Checked = False
            Send(f, "FETC?")
            Assert.Equal({"0000001 → *IDN?", "0000002 ← " & IDN, "0000003 → FETC?", ""}, Lines(f))
            f.cmdGetBuffer.PerformClick()
            Pump(500)
            Assert.Equal("0000004 ← -12.5000", Lines(f)(3))
            ' With Log All off a reply still follows the formatted history, once.
            f.chkLog.Checked = False
            f.chkAutoQuery.Checked = True
            Send(f, "*IDN?")
            ' Skip(2) drops the *IDN? pair; each new line appears once, although logging all is
            ' turned off.
            Assert.Equal({"0000003 → FETC?", "0000004 ← -12.5000", "0000005 → *IDN?", "0000006 ← " & IDN}, Lines(f).Skip(2))
        End Using
    End Sub

    <Fact>
    Sub ErrorStatusTurnsTheErrorButtonRedDclAndPresetReachTheSensor()
        Using f = Open()
            Send(f, "FORM REAL")
            Send(f, "FOO")
            Send(f, "*IDN?")
            ' FOO is an unknown header, so after the next query the error button turns red.
            Assert.Equal(Color.Red, f.cmdSYST_ERR_QM.ForeColor)
            ' The click sends SYST:ERR?, reads the -113 reply and restores the button's colour.
            f.cmdSYST_ERR_QM.PerformClick()
            Assert.Equal(SystemColors.ControlText, f.cmdSYST_ERR_QM.ForeColor)
            f.cmdRST.PerformClick()
            Send(f, "FORM?")
            f.chkAutoQuery.Checked = False
            Send(f, "*IDN?")
            f.cmdDCL.PerformClick()
            f.cmdGetBuffer.PerformClick()
            Pump(500)
            Assert.Equal({"0000005 → SYST:ERR?", "0000006 ← -113,""Undefined header""", "0000007 → SYST:PRES", "0000008 → FORM?", "0000009 ← ASC",
                          "0000010 → *IDN?", "0000011 → DCL", "0000012 ← ", ""}, Lines(f).Skip(4))
        End Using
    End Sub

    <Fact>
    Sub ContinuousReadsAtTheChosenRate()
        Using f = Open()
            f.cboCmdAndParameters.Text = "FETC?"
            f.chkContinuous.Checked = True
            ' Continuous reading starts at 500 ms; the rate at list index 7 is 50 ms.
            Assert.Equal(500, f.tmrContinuous.Interval)
            f.cboContinuousRate.SelectedIndex = 7
            Assert.Equal(50, f.tmrContinuous.Interval)
            Pump(1000)
            f.chkContinuous.Checked = False
            Dim reads = Lines(f).Count(Function(l) l.EndsWith("← -12.5000"))
            ' One second at 50 ms allows at most about 20 reads; the lower bound leaves room for a
            ' slow machine.
            Assert.InRange(reads, 5, 21)
            Pump(300)
            ' After unchecking, 300 more ms bring no further reads.
            Assert.Equal(reads, Lines(f).Count(Function(l) l.EndsWith("← -12.5000")))
        End Using
    End Sub

    <Fact>
    Sub TimeoutMenuCountdownAndAReadThatTimesOut()
        Using f = Open()
            ' Choosing 1 s shows 1000 ms and unchecks the 5 s item; a fast reply leaves the
            ' countdown at 0%.
            f.mnuTMO_1s.PerformClick()
            Assert.Equal("1000 ms", f.lblTMO.Text)
            Assert.False(f.mnuTMO_5s.Checked)
            Send(f, "*IDN?")
            Assert.Equal("0%", f.tmoLbl.Text)
            ' 18000 characters take the stand-in over a second to hand back. They are set past the
            ' form: a line that long takes minutes in Mono's TextBox.
            Dim sicl As New HID_SICL.HID_SICL.HID_SICL, sent As Integer
            For Each hdr In {"FREQ ", "MEM:TABL:FREQ ", "MEM:TABL:GAIN "}
                ' A second driver object writes three 6000-character settings straight to the
                ' form's device path, 18000 characters in all to read back.
                sicl.iwrite_path(f.devPath, hdr & New String("1"c, 6000), 6000 + hdr.Length, 0, sent)
            Next
            Send(f, "FREQ?;MEM:TABL:FREQ?;MEM:TABL:GAIN?")
            ' The combined query's reply takes longer than the 1000 ms timeout, so the label shows
            ' Timed Out.
            Assert.Equal("Timed Out", f.tmoLbl.Text)
            Send(f, "*IDN?")
            Assert.Equal({"0000004 ← timed out", "0000005 → *IDN?", "0000006 ← " & IDN, ""}, Lines(f).Skip(3))
            f.mnuTMO_Disabled.PerformClick()
            Assert.Equal("Disabled", f.lblTMO.Text)
            ' Disabled sets the read thread's timeout to -1.
            Assert.Equal(-1, f.ireadTh.tmo_ms)
        End Using
    End Sub

    ' A read that ends before the timeout's worker thread has started is a cancel, not a timeout.
    <Fact>
    Sub AReadEndingAtOnceCancelsTheTimeout()
        Dim timedOut As Integer, cancelled As Integer
        Using frm As New Form
            Dim lbl As New Label
            frm.Controls.Add(lbl)
            frm.Show()
            ' Twenty rounds each start a 1000 ms timeout and cancel it at once; the pump lets the
            ' events arrive, and each must count as cancelled, never as timed out.
            For i As Integer = 1 To 20
                Dim w As New BackgroundTimeOutWorker(1000, lbl, New ComponentModel.BackgroundWorker)
                AddHandler w.TimedOut, Sub() timedOut += 1
                AddHandler w.TimeOutCancelled, Sub() cancelled += 1
                w.StartTimeOut()
                w.CancelTimeOut()
                Pump(100)
            Next
        End Using
        Assert.Equal({0, 20}, {timedOut, cancelled})
    End Sub

    <Fact>
    Sub BinaryReadShowsTheBlocksSingles()
        Using f = Open()
            f.chkBinaryRead.Checked = True
            Send(f, "FETC?")
            Send(f, "FORM REAL")
            Send(f, "FETC?")
            ' In ASCII format FETC? shows -12.5000; after FORM REAL the reply line is empty and
            ' the block's Single, -12.5, follows on its own line.
            Assert.Equal({"0000001 → FETC?", "0000002 ← -12.5000", "0000003 → FORM REAL", "0000004 → FETC?", "0000005 ← ", "-12.5", "", ""}, Lines(f))
        End Using
    End Sub

    <Fact>
    Sub MacrosAddRunUpdateAndDelete()
        Using f = Open()
            Send(f, "*IDN?")
            Send(f, "FETC?")
            f.txtFormattedBuffer.Select(0, f.txtFormattedBuffer.TextLength)
            ' Add Macro asks for a name in a dialog with a text box, answered with OK, and a
            ' dialog without one, answered with Yes.
            Answering(Sub(dlg)
                          Dim box = Find(Of TextBox)(dlg).FirstOrDefault()
                          If box IsNot Nothing Then box.Text = "io1 check"
                          Click(dlg, If(box Is Nothing, "Yes", "OK"))
                      End Sub, AddressOf f.cmdAddMacro.PerformClick)
            f.cboMacros.SelectedItem = "io1 check"
            Assert.Equal("#io1 check#", f.cboCmdAndParameters.Text)
            f.udRepeatCnt.Value = 3
            f.txtFormattedBuffer.Clear()
            ' Ctrl+T runs the selected macro as many times as the repeat count, here 3, each run
            ' sending *IDN? and FETC?.
            Key(f, Keys.Control Or Keys.T)
            Dim l = Lines(f)
            Assert.Equal(3, l.Count(Function(x) x.EndsWith("← " & IDN)))
            Assert.Equal(3, l.Count(Function(x) x.EndsWith("← -12.5000")))
            ' Clearing the buffer leaves the counter alone, so the sends go on from 0000005, after
            ' the four earlier lines.
            Assert.Equal({"0000005 → *IDN?", "0000007 → FETC?", "0000009 → *IDN?"}, l.Skip(6).Take(3))
            Assert.StartsWith("-------   #io1 check# was repeated 3 times in ", l(12))
            ' Selecting the FETC? line and updating stores only that command, and the previous
            ' contents, still holding *IDN?, go to MACROS_BAK.INI.
            f.txtFormattedBuffer.Select(f.txtFormattedBuffer.Text.IndexOf("0000007 → FETC?"), 16)
            f.cmdUpdateMacro.PerformClick()
            Assert.Contains("*IDN?", File.ReadAllText(Path.Combine(Application.UserAppDataPath, "MACROS_BAK.INI")))
            Dim stored As New CMacros
            stored.LoadMacros()
            Assert.Equal({"FETC?"}, stored.GetMacro("io1 check").cmds)
            f.cboMacros.SelectedItem = "io1 check"
            ' Deleting removes the macro both from the list and from the stored macros, checked by
            ' reloading them.
            f.cmdDeleteMacro.PerformClick()
            Assert.Empty(f.cboMacros.Items)
            stored.LoadMacros()
            Assert.False(stored.MacroExists("io1 check"))
        End Using
    End Sub

    <Fact>
    Sub LogStartsAppendsAndEnds()
        Dim log = Path.Combine(Path.GetTempPath(), "InteractiveIO.Tests.log")
        File.Delete(log)
        Using f = Open()
            ' The Log file button's file dialog sets this field.
            GetType(frmTestHarness).GetField("logDataFile", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, log)
            ' Starting the log writes the title line first.
            f.cmdStartLog.PerformClick()
            Send(f, "*IDN?")
            ' A reply of several lines, with Pretty Format: each reply is logged once.
            Send(f, "UOP:ACT BAS")
            Pump(300)
            Send(f, "UOP:ACT OFF")
            Send(f, "UOP:RBAC? 1,2")
            Send(f, "UOP:RBAC? 1,2")
            f.cmdEndLog.PerformClick()
            f.cmdEndLog.PerformClick()
            Send(f, "FETC?")
            Dim lines = File.ReadAllLines(log).Where(Function(l) l <> "").ToArray
            Assert.Equal({"Interactive I/O 1.0", "0000001 → *IDN?", "0000002 ← " & IDN, "0000003 → UOP:ACT BAS", "0000004 → UOP:ACT OFF", "0000005 → UOP:RBAC? 1,2", "0000006 ← "}, lines.Take(7))
            Assert.Equal({"0000007 → UOP:RBAC? 1,2", "0000008 ← "}, lines.Skip(10).Take(2))
            ' 15 lines = title, six numbered lines, three reply rows, two numbered lines and three
            ' more rows; ending twice and sending FETC? after that add nothing.
            Assert.Equal(15, lines.Length)
        End Using
    End Sub

    <Fact>
    Sub FontSizeCopyClearAndClearList()
        Using f = Open()
            Send(f, "*IDN?")
            f.cmdIncreaseFontSize.PerformClick()
            f.cmdIncreaseFontSize.PerformClick()
            f.cmdDecreaseFontSize.PerformClick()
            ' Two steps up and one down leave 9 points, and both buffers share the same Font
            ' object.
            Assert.Equal(9.0F, f.txtFormattedBuffer.Font.Size)
            Assert.Same(f.txtFormattedBuffer.Font, f.txtUnformattedBuffer.Font)
            ' The first 15 characters are exactly "0000001 → *IDN?": seven digits, a space, the
            ' arrow, a space and the command.
            f.txtFormattedBuffer.Select(0, 15)
            f.cmdCopy.PerformClick()
            Assert.Equal("0000001 → *IDN?", Clipboard.GetText())
            f.cmdClear.PerformClick()
            Assert.Equal("", f.txtFormattedBuffer.Text)
            f.cmdClearList.PerformClick()
            Assert.Empty(f.cboCmdAndParameters.Items)
        End Using
    End Sub

    <Fact>
    Sub AboutShowsTheDriversDescriptionAndVersion()
        Using f = Open()
            Dim text As String = Nothing
            Answering(Sub(dlg)
                          ' The About dialog holds a single text box, whose text ends with the
                          ' driver's title and version.
                          text = Find(Of TextBox)(dlg).Single().Text
                          Click(dlg, "OK")
                      End Sub, AddressOf f.ToolStripButton1.PerformClick)
            Dim ver = GetType(HID_SICL.HID_SICL.HID_SICL).Assembly.GetName().Version.ToString()
            Assert.EndsWith("Driver Title: HID_SICL" & vbCrLf & "Driver Version: " & ver, text)
        End Using
    End Sub

    <Fact>
    Sub CountersArePaddedToSevenDigitsAndNeverCut()
        Using f = Open()
            ' The send takes 9999999 and its reply 10000000; the counter is padded to seven digits
            ' but grows to eight without being cut.
            f.cmdCntr = 9999998
            Send(f, "*IDN?")
            ' Each prefix runs to the first space plus the arrow and the space after it.
            Assert.Equal({"9999999 → ", "10000000 ← "}, Lines(f).Where(Function(x) x <> "").Select(Function(x) x.Substring(0, x.IndexOf(" ") + 3)))
        End Using
    End Sub
End Class
