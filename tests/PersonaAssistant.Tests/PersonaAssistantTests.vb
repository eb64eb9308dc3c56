' Each test opens frmPersonaAssistant as the program does and drives it against the stand-in
' sensor, whose settings file (HIDSIM_FILE) it writes. Each test uses its own serial, since the
' stand-in keeps every sensor's persona for the whole run.
Public Class PersonaAssistantTests
    ''' <summary>
    ''' All tests share this one settings file, rewritten by Sensors.
    ''' </summary>
    Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "PersonaAssistant.Tests.hidsim")

    Shared Sub Sensors(serials As String, firmware As String)
        ' The count comes from the serial list, so "PA1601,PA1602" gives HIDSIM_COUNT=2.
        File.WriteAllText(Settings, "HIDSIM_COUNT=" & serials.Split(","c).Length & vbLf & "HIDSIM_SERIALS=" & serials & vbLf & "HIDSIM_FIRMWARE=" & firmware & vbLf)
        Pump(800) ' the stand-in looks for changes every half second
    End Sub

    ''' <summary>
    ''' The default firmware, 0.99.158, is the lowest the form accepts.
    ''' </summary>
    Shared Function Open(serials As String, Optional firmware As String = "0.99.158") As frmPersonaAssistant
        Environment.SetEnvironmentVariable("HIDSIM_FILE", Settings)
        Sensors(serials, firmware)
        Dim f As New frmPersonaAssistant
        f.Show()
        ' Letting the message loop run once lets the work done when the form loads, such as
        ' filling the sensor list, finish before the test goes on.
        Application.DoEvents()
        Return f
    End Function

    Shared Sub Pump(ms As Integer, Optional done As Func(Of Boolean) = Nothing)
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms AndAlso (done Is Nothing OrElse Not done())
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' Runs act, answering the message box it shows with the button named answer; returns the box's message.
    Shared Function Answering(answer As String, act As Action) As String
        Dim text As String = Nothing
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   ' The message box is found by its form type's name, and its
                                   ' text is read from a private field; the box stays Nothing, and
                                   ' so does the result, when no message appears.
                                   Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType.Name = "MessageBoxForm")
                                   If box Is Nothing Then Return
                                   text = CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                   ' Clicking the named button closes the box and lets act return.
                                   box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = answer).PerformClick()
                               End Sub
            t.Start()
            act()
        End Using
        Return text
    End Function

    ' Types s key by key, as the keyboard does, so MaxLength applies.
    Shared Sub Type(box As TextBox, s As String)
        box.Clear()
        ' Each character goes through the box's WndProc as the message a key press produces, so
        ' the TextBox's own checks, MaxLength among them, apply as they would to typing.
        Dim wndProc = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each c In s
            wndProc.Invoke(box, {Message.Create(box.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
    End Sub

    ' Selects the sensor; a Set or Clear cold-boots it, which refreshes the list, so wait for that first.
    Shared Sub SelectSensor(f As frmPersonaAssistant, idx As Integer)
        ' After a cold boot the list is rebuilt with nothing selected, so this waits up to 3 s for
        ' that before selecting; the condition also holds if no boot happened and nothing is
        ' selected.
        Pump(3000, Function() f.cboDeviceList.SelectedIndex = -1 AndAlso f.cboDeviceList.Items.Count > idx)
        f.cboDeviceList.SelectedIndex = idx
    End Sub

    Shared Function Persona(f As frmPersonaAssistant) As String
        ' The four persona fields, joined by "|", for a single comparison.
        Return String.Join("|", f.txtPersMfg.Text, f.txtPersModel.Text, f.txtPersSN.Text, f.txtPersFW.Text)
    End Function

    <Fact>
    Sub RefreshListsTheSensorsOnLoadButtonAndDeviceChange()
        Using f = Open("PA1601,PA1602")
            ' The first 14 characters hold index, serial and address, such as "1, PA1601, 0, ".
            Assert.Equal({"1, PA1601, 0, ", "2, PA1602, 0, "}, f.cboDeviceList.Items.Cast(Of String).Select(Function(s) s.Substring(0, 14)))
            f.cboDeviceList.SelectedIndex = 1
            ' Refreshing drops the selection and clears the default fields.
            f.cmdRefreshList.PerformClick()
            Assert.Equal(-1, f.cboDeviceList.SelectedIndex)
            Assert.Equal("", f.txtDefSN.Text)
            ' A third sensor in the settings file shows up in the list within 2 s, without
            ' pressing Refresh.
            Sensors("PA1601,PA1602,PA1603", "0.99.158")
            Pump(2000, Function() f.cboDeviceList.Items.Count = 3)
            Assert.StartsWith("3, PA1603, 0, \\?\hid#", CStr(f.cboDeviceList.Items(2)))
        End Using
    End Sub

    <Fact>
    Sub SelectingASensorShowsDefaultsFromDefQueriesAndPersonaFromIdn()
        Using f = Open("PA1701,PA1702", "0.99.170_12 Dev")
            f.cboDeviceList.SelectedIndex = 1
            Assert.Equal("HIDSIM|SIMPS-1|PA1702|0.99.170_12 Dev", String.Join("|", f.txtDefMfg.Text, f.txtDefModel.Text, f.txtDefSN.Text, f.txtDefFW.Text))
            ' With no persona set, the persona fields show the same values as the defaults,
            ' firmware suffix included.
            Assert.Equal("HIDSIM|SIMPS-1|PA1702|0.99.170_12 Dev", Persona(f))
            Assert.True(f.cmdSetPersona.Enabled AndAlso f.cmdClearPersona.Enabled)
        End Using
    End Sub

    <Fact>
    Sub SetWritesThePersonaColdBootsAndTheNewIdnShows()
        Using f = Open("PA1801")
            f.cboDeviceList.SelectedIndex = 0
            f.txtPersMfg.Text = "Acme Corp."
            f.txtPersModel.Text = "AC-100"
            ' The asterisk and plus in the serial are accepted and written as given.
            f.txtPersSN.Text = "SN_42*+"
            f.txtPersFW.Text = "2.5.1 beta"
            f.cmdSetPersona.PerformClick()
            SelectSensor(f, 0)
            Assert.Equal("Acme Corp.|AC-100|SN_42*+|2.5.1 beta", Persona(f))
            ' The default serial stays the sensor's own after a new persona is set.
            Assert.Equal("PA1801", f.txtDefSN.Text)
        End Using
    End Sub

    <Fact>
    Sub ClearResetsThePersonaToTheDefaultsAfterConfirmation()
        Using f = Open("PA1901")
            f.cboDeviceList.SelectedIndex = 0
            f.txtPersMfg.Text = "Other"
            f.cmdSetPersona.PerformClick()
            SelectSensor(f, 0)
            Assert.Equal("Other", f.txtPersMfg.Text)
            Dim message = Answering("OK", Sub() f.cmdClearPersona.PerformClick())
            Assert.Equal("The persona of the currently selected sensor will be reset to factory values", message)
            SelectSensor(f, 0)
            Assert.Equal("HIDSIM|SIMPS-1|PA1901|0.99.158", Persona(f))
        End Using
    End Sub

    ' The stand-in keeps no trace of a blink: what Blink sends must leave no error queued.
    <Fact>
    Sub BlinkSendsTheSelectedSensorCommandsItAccepts()
        Using f = Open("PA2001")
            f.cboDeviceList.SelectedIndex = 0
            f.cmdID.PerformClick()
            ' The 100 spaces give the read room for the reply.
            Dim reply = New String(" "c, 100)
            f.ifcSICL.iwrite(1, "SYST:ERR?", 9, 0, 0)
            f.ifcSICL.iread_path(f.devPath, reply, 100, 0, 0)
            Assert.Equal("0,""No error""", reply.Trim(Chr(0)).Trim)
        End Using
    End Sub

    ' Help, with the program started in its folder, hands the PDF there to the shell. Mono 6.8
    ' finds the file, then has no viewer to hand it to: Win32 error 5 (2 were the file missing).
    <Fact>
    Sub HelpOpensThePdfBesideTheProgram()
        ' Help looks for the PDF in the current directory, so that is set to the program's folder.
        Environment.CurrentDirectory = Path.GetDirectoryName(GetType(frmPersonaAssistant).Assembly.Location)
        Using f = Open("PA2101")
            Dim ex = Assert.Throws(Of ComponentModel.Win32Exception)(Sub() f.cmdPersonaInfo.PerformClick())
            Assert.Equal(5, ex.NativeErrorCode)
        End Using
    End Sub

    <Theory>
    <InlineData("Bad,Name")>
    Sub SetSendsNothingWhenAFieldHoldsACharacterNotAllowed(mfg As String)
        Using f = Open("PA2201")
            f.cboDeviceList.SelectedIndex = 0
            f.txtPersMfg.Text = mfg
            f.txtPersModel.Text = "NEW"
            ' The comma in the manufacturer stops Set before anything is sent.
            f.cmdSetPersona.PerformClick()
            Pump(1500)
            ' Waiting 1500 ms brings no reboot, so the selection stays at 0.
            Assert.Equal(0, f.cboDeviceList.SelectedIndex) ' no cold boot, so no refresh
            f.cmdRefreshList.PerformClick()
            f.cboDeviceList.SelectedIndex = 0
            ' After refreshing and selecting again, the persona is still the factory one.
            Assert.Equal("HIDSIM|SIMPS-1|PA2201|0.99.158", Persona(f))
        End Using
    End Sub

    <Fact>
    Sub TypedPersonaFieldsStopAtTheirLengthLimits()
        Using f = Open("PA2301")
            f.cboDeviceList.SelectedIndex = 0
            Dim typed = New String("x"c, 40)
            ' 40 characters are typed into each box, more than any limit.
            For Each box In {f.txtPersMfg, f.txtPersModel, f.txtPersSN, f.txtPersFW}
                Type(box, typed)
            Next
            f.cmdSetPersona.PerformClick()
            SelectSensor(f, 0)
            ' Typing stops at 32 characters for manufacturer, serial and firmware, and at 12 for
            ' the model.
            Assert.Equal({32, 12, 32, 32}, Persona(f).Split("|"c).Select(Function(s) s.Length))
        End Using
    End Sub

    ''' <summary>
    ''' 0.100.0 is accepted while 0.99.157 is refused, so the versions are compared part by part as
    ''' numbers; compared as plain text, 0.100.0 would come before 0.99.158.
    ''' </summary>
    <Theory>
    <InlineData("0.99.157", False)>
    <InlineData("0.99.158", True)>
    <InlineData("0.100.0", True)>
    <InlineData("1.0.0", True)>
    Sub FirmwareBelow0_99_158IsRefusedAndSetAndClearAreDisabled(firmware As String, accepted As Boolean)
        Using f = Open("PA2401", firmware)
            Dim message = Answering("OK", Sub() f.cboDeviceList.SelectedIndex = 0)
            Assert.Equal(accepted, f.cmdSetPersona.Enabled)
            Assert.Equal(accepted, f.cmdClearPersona.Enabled)
            Assert.Equal(accepted, message Is Nothing)
            If Not accepted Then Assert.StartsWith("Version must be 0.99.158 or greater.", message)
            ' A refused firmware leaves the default serial empty, besides disabling Set and Clear
            ' and showing the message.
            Assert.Equal(If(accepted, "PA2401", ""), f.txtDefSN.Text)
        End Using
    End Sub
End Class
