Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms.Design
Imports QUAVIRIA
Imports Xunit

' A sensor window's settings edited from frmMain's property grid as the grid's "..." button edits
' them (the grid item's EditValue with the grid's view as editor service; the value returned is set
' through the item), against the stand-in sensor SE0001. A timer answers, in order, the dialogs
' and message boxes that show.
Public Class SettingsEditorTests
    Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "SettingsEditor.Tests.hidsim")
    Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' Runs act; each modal form that shows meanwhile goes to the next of answers.
    Shared Sub Answering(act As Action, ParamArray answers() As Action(Of Form))
        Dim seen As New HashSet(Of Form), n As Integer = 0
        Using t As New Timer With {.Interval = 150}
            AddHandler t.Tick, Sub()
                Dim d = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso Not seen.Contains(x))
                If d Is Nothing OrElse n = answers.Length Then Return
                seen.Add(d)
                Dim answer = answers(n)
                n += 1
                d.BeginInvoke(Sub() answer(d))
            End Sub
            t.Start()
            act()
        End Using
        Assert.Equal(answers.Length, n)
    End Sub

    ' A message box answered OK (or this result); its title kept in title.
    Shared Function Box(Optional title As List(Of String) = Nothing, Optional result As DialogResult = DialogResult.OK) As Action(Of Form)
        Return Sub(m)
                   If title IsNot Nothing Then title.Add(m.Text)
                   m.DialogResult = result
               End Sub
    End Function

    ' frmMain started as the program starts it, SE0001 chosen; its window's state in the grid.
    Shared Function Open() As frmSensor
        File.WriteAllText(Settings, "HIDSIM_COUNT=1" & vbLf & "HIDSIM_SERIALS=SE0001" & vbLf & "HIDSIM_POWER=-20" & vbLf & "HIDSIM_NOISE=0" & vbLf)
        Environment.SetEnvironmentVariable("HIDSIM_FILE", Settings)
        Dismissing(Sub() QUAVIRIA.My.MyProject.Forms.frmMain = Nothing) ' one another test left open
        Dim main As frmMain = QUAVIRIA.My.MyProject.Forms.frmMain
        Answering(Sub()
                      main.Show()
                      SensorWindowTests.Pump(700)
                  End Sub, Sub(d)
                      DirectCast(d, dlgSensorSelection).cmdSelectAll.PerformClick()
                      DirectCast(d, dlgSensorSelection).OK_Button.PerformClick()
                  End Sub)
        Dim f = main.MdiChildren.OfType(Of frmSensor).Single
        f.Activate()
        SensorWindowTests.Pump(1500)
        Assert.Same(f._snsrState, main.pg.SelectedObject)
        Return f
    End Function

    Shared Sub Close(f As frmSensor)
        Dismissing(Sub() QUAVIRIA.My.MyProject.Forms.frmMain = Nothing)
    End Sub

    ' Runs act, cancelling the sensor selection frmMain may offer meanwhile.
    Shared Sub Dismissing(act As Action)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                For Each d In Application.OpenForms.OfType(Of dlgSensorSelection).Where(Function(x) x.Visible).ToList
                    d.BeginInvoke(Sub() d.Cancel_Button.PerformClick())
                Next
            End Sub
            t.Start()
            act()
            SensorWindowTests.Pump(300)
        End Using
    End Sub

    ' Sends a command to the window's sensor; a query's reply.
    Shared Function Ask(f As frmSensor, cmd As String) As String
        Return If(f._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd).rtnData, "").Trim(Chr(0)).Trim
    End Function

    Shared Function Num(s As String) As Double
        Return Double.Parse(s, CultureInfo.InvariantCulture)
    End Function

    Shared Function Items(item As GridItem) As IEnumerable(Of GridItem)
        Return {item}.Concat(item.GridItems.Cast(Of GridItem).SelectMany(AddressOf Items))
    End Function

    Shared Function Controls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Controls(x)))
    End Function

    ' Edits the grid row labelled label as its "..." button does.
    Shared Sub EditInGrid(f As frmSensor, label As String, ParamArray answers() As Action(Of Form))
        Dim pg = DirectCast(f.MdiParent, frmMain).pg
        Dim root = pg.SelectedGridItem
        Do While root.Parent IsNot Nothing
            root = root.Parent
        Loop
        Dim item = Items(root).Single(Function(i) i.GridItemType = GridItemType.Property AndAlso i.Label = label)
        pg.SelectedGridItem = item
        Dim view = Controls(pg).OfType(Of IWindowsFormsEditorService).Single
        Answering(Sub() item.GetType.GetMethod("EditValue").Invoke(item, {view}), answers)
        Application.DoEvents()
    End Sub

    <Fact>
    Sub FrequencyIsTypedWithItsUnitAndSentInHertz()
        Dim f = Open()
        Try
            EditInGrid(f, "Frequency (Hz)", Sub(d)
                Dim dlg = DirectCast(d, frmSetFrequency)
                Assert.Equal("1 GHz", dlg.txtEntry.Text)
                dlg.txtEntry.Text = "2.45 ghz"
                dlg.OK_Button.PerformClick()
            End Sub)
            Assert.Equal("2450000000", Ask(f, "FREQ?"))
            Assert.Equal(2450000000.0, f._snsrState.Frequency)
        Finally
            Close(f)
        End Try
    End Sub

    ' A number and a unit (Hz, k, kHz, M, MHz, G, GHz, any case, space or none) gives hertz; OK
    ' waits for text that parses. Shown rounded to kHz in the largest unit under 1000.
    <Fact>
    Sub FrequencyTextAndUnits()
        Using dlg As New frmSetFrequency
            dlg.txtEntry.Text = "500k"
            Assert.True(dlg.OK_Button.Enabled)
            Assert.Equal(500000.0, dlg.Frequency)
            dlg.txtEntry.Text = "5 THz"
            Assert.False(dlg.OK_Button.Enabled)
            dlg.txtEntry.Text = "1500 kHz"
            Assert.Equal("1.5 MHz", dlg.FrequencyString)
            dlg.Frequency = 1234567
            Assert.Equal("1.235 MHz", dlg.txtEntry.Text)
            dlg.Frequency = 2000000000000.0
            Assert.Equal("2000 GHz", dlg.txtEntry.Text)
        End Using
    End Sub

    ' 1..1024 is sent; anything else gets a message and nothing is sent.
    <Fact>
    Sub AveragesAreSetFromTheGrid()
        Dim f = Open()
        Try
            Dim titles As New List(Of String)
            For Each entry In {"0", "64"}
                EditInGrid(f, "Averages per Measurement", If(entry = "64", {}, {Box(titles)}).Prepend(Sub(d)
                    DirectCast(d, frmSetAverages).txtAverages.Text = entry
                    DirectCast(d, frmSetAverages).OK_Button.PerformClick()
                End Sub).ToArray)
                If entry = "0" Then Assert.Equal("10", Ask(f, "SENS:AVER:COUN?"))
            Next
            Assert.Equal({"Error: Averages Value"}, titles)
            Assert.Equal("64", Ask(f, "SENS:AVER:COUN?"))
            Assert.Equal(64, f._snsrState.Averages)
            Assert.Equal("64", f.lblAveragesValue.Text)
            Assert.NotEmpty(SensorWindowTests.Readings(f, 1, Sub() f._snsrState.AutoAverage = False, 3000))
        Finally
            Close(f)
        End Try
    End Sub

    ' The trace (sweep) time, in us, which the averages label sets in burst mode.
    <Fact>
    Sub SweepTimeIsSetFromTheAveragesLabelInBurstMode()
        Dim f = Open()
        Try
            f.snsrMode = SENSOR_MODES.BURST_MEASUREMENT
            Answering(Sub() f.lblAveragesValue_Click(f.lblAveragesValue, EventArgs.Empty), Sub(d)
                DirectCast(d, frmSetSweepTime).udSweepTime.Value = 2500
                DirectCast(d, frmSetSweepTime).OK_Button.PerformClick()
            End Sub)
            Assert.Equal(0.0025, Num(Ask(f, "SENS:TRAC:TIME?")))
            Assert.Equal("2500 usec", f.lblAveragesValue.Text)
        Finally
            f.snsrMode = SENSOR_MODES.NML
            Close(f)
        End Try
    End Sub

    ' Save names the register and saves the settings to it; Recall brings them back.
    <Fact>
    Sub SettingsAreSavedToANamedRegisterAndRecalled()
        Dim f = Open()
        Try
            Dim saved = Ask(f, "FREQ?")
            EditInGrid(f, "Save/Recall State", Sub(d)
                Dim dlg = DirectCast(d, frmSaveRecall)
                dlg.rbNum_3.PerformClick()
                dlg.txtName_3.Text = "Bench"
                dlg.cmdSave.PerformClick()
            End Sub, Box())
            Dim catalog = Ask(f, "MEM:CAT:STAT?").Replace("""", "").Split(","c) ' used,free,{name,STAT,size}
            Assert.Equal({"Bench", "STAT"}, {catalog(11), catalog(12)})
            Assert.NotEqual("0", catalog(13))
            Ask(f, "FREQ 3000000000")
            EditInGrid(f, "Save/Recall State", Sub(d)
                Dim dlg = DirectCast(d, frmSaveRecall)
                dlg.rbNum_3.PerformClick()
                Assert.Equal("Bench", dlg.txtName_3.Text)
                dlg.cmdRecall.PerformClick()
            End Sub, Box())
            Assert.Equal(saved, Ask(f, "FREQ?"))
            Assert.Equal(Num(saved), f._snsrState.Frequency)
            ' Text typed into the cell that names neither a save nor a recall: measuring goes on.
            Assert.NotEmpty(SensorWindowTests.Readings(f, 1, Sub() f._snsrState.SaveRecall = "abc", 3000))
        Finally
            Close(f)
        End Try
    End Sub

    ' Register names take letters, digits and "_"; only a register saved to can be recalled.
    <Fact>
    Sub RegisterNamesAndRecallOfSavedRegistersOnly()
        Dim f = Open()
        Try
            Ask(f, "MEM:STAT:DEF ""Night_2"",7;*SAV 7")
            Using dlg As New frmSaveRecall
                dlg.SENSOR = f._snsr
                dlg.InitRegisterData()
                dlg.Show()
                Assert.Equal("Night_2", dlg.txtName_7.Text)
                dlg.rbNum_7.PerformClick()
                Assert.True(dlg.cmdRecall.Enabled)
                dlg.rbNum_9.PerformClick()
                Assert.False(dlg.cmdRecall.Enabled)
                For Each c In "_,"
                    Dim e As New KeyPressEventArgs(c)
                    GetType(TextBox).GetMethod("OnKeyPress", Hidden).Invoke(dlg.txtName_9, {e})
                    Assert.Equal(c = ","c, e.Handled)
                Next
            End Using
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Sub SensorClockIsSetToThePCsTime()
        Dim f = Open()
        Try
            Dim shown As String = Nothing
            EditInGrid(f, "Sensor Clock", Sub(d)
                shown = DirectCast(d, frmSetTimeDate).lblDate.Text
                DirectCast(d, frmSetTimeDate).Button2.PerformClick()
            End Sub)
            Assert.Equal("Sensor Date: " & New Date(2000, 1, 1).ToShortDateString, shown) ' never set
            Dim ymd = Ask(f, "SYST:DATE?").Split(","c).Select(AddressOf Integer.Parse).ToArray
            Dim hms = Ask(f, "SYST:TIME?").Split(","c).Select(AddressOf Integer.Parse).ToArray
            Assert.InRange((Now - New Date(ymd(0), ymd(1), ymd(2), hms(0), hms(1), hms(2))).TotalSeconds, -2, 5)
        Finally
            Close(f)
        End Try
    End Sub

    ' A preset (MLP) or a value; Cancel keeps the old one. The sensor adds it to readings while on.
    <Fact>
    Sub GainCorrectionIsSetFromTheGridAndAppliedToReadings()
        Dim f = Open()
        Try
            EditInGrid(f, "Correction (dB)", Sub(d)
                DirectCast(d, frmSetGain2).rbMLP.PerformClick()
                DirectCast(d, frmSetGain2).OK_Button.PerformClick()
            End Sub)
            Assert.Equal(5.719, Num(Ask(f, "CORR:GAIN2?")))
            EditInGrid(f, "Correction (dB)", Sub(d)
                Dim dlg = DirectCast(d, frmSetGain2)
                Assert.True(dlg.rbMLP.Checked)
                dlg.rbValue.PerformClick()
                dlg.udValue.Value = 12.5D
                dlg.Cancel_Button.PerformClick()
            End Sub)
            Assert.Equal(5.719, f._snsrState.Gain2Correction)
            f._snsrState.Gain2CorrectionState = True
            Assert.Equal(-20 + 5.719, Num(Ask(f, "READ?")), 3)
        Finally
            f._snsrState.Gain2CorrectionState = False
            Close(f)
        End Try
    End Sub

    ' In the editor "FDO Tables" opens: points added (one offset through the dB to % button), one
    ' deleted, the table saved to the sensor and renamed.
    <Fact>
    Sub OffsetTableIsEditedSavedAndRenamed()
        Dim f = Open()
        Try
            EditInGrid(f, "FDO Tables", Sub(d)
                Dim dlg = DirectCast(d, frmFDO)
                Assert.Equal(10, dlg.lstTables.Items.Count)
                dlg.lstTables.SelectedIndex = 2
                For Each p In {1000000000.0, 3000000000.0, 2000000000.0}
                    dlg.diFrequency.Value = p
                    dlg.diOffset.Value = 50
                    If p = 2000000000.0 Then dlg.GetType.GetMethod("diOffset_ButtonCustomClick", Hidden).Invoke(dlg, {dlg.diOffset, EventArgs.Empty})
                    dlg.cmdUpdate.PerformClick()
                Next
                dlg.lvFreqOffset.Items.Cast(Of ListViewItem).Single(Function(i) CDbl(i.Tag) = 3000000000.0).Selected = True
                dlg.cmdDelete.PerformClick()
                dlg.cmdSave.PerformClick()
                Assert.Equal(2, dlg.lvFreqOffset.Items.Count)
                dlg.cmdRename.PerformClick()
                SensorWindowTests.Pump(500) ' the rename is sent on its own thread
                Assert.Equal("Cable_2", dlg.lstTables.Items(2))
                dlg.cmdOk.PerformClick()
            End Sub, Sub(d)
                DirectCast(d, frmdBtoPercent).didB.Value = 3
                DirectCast(d, frmdBtoPercent).OK_Button.PerformClick()
            End Sub, Sub(d)
                DirectCast(d, dlgRenameTable).txtName.Text = "Cable_2"
                DirectCast(d, dlgRenameTable).OK_Button.PerformClick()
            End Sub)
            Assert.Contains("""Cable_2,TABL,12""", Ask(f, "MEM:CAT:TABL?"))
            Ask(f, "MEM:TABL:SEL ""Cable_2""")
            Assert.Equal("1.000000e+09,2.000000e+09", Ask(f, "MEM:TABL:FREQ?"))
            Assert.Equal("5.000000e+01,1.995260e+02", Ask(f, "MEM:TABL:GAIN?")) ' 3 dB, as listed (F3)
        Finally
            Close(f)
        End Try
    End Sub

    ' 10 dB a decade from 100 % at 0 dB, -20..+20 dB (1..10000 %); Percent sets the dB back.
    <Fact>
    Sub DecibelsToPercent()
        Using dlg As New frmdBtoPercent
            dlg.didB.Value = -3
            Assert.Equal(50.119, dlg.Percent, 3)
            dlg.Percent = 25
            Assert.Equal(-6.021, dlg.didB.Value, 3)
        End Using
    End Sub

    ' The Setup menu's FDO Selection lists "Not selected" and the sensor's tables; one without
    ' points is refused and the selection goes back; one with points becomes the table applied,
    ' which then offsets the readings at the window's frequency.
    <Fact>
    Sub OffsetTableIsSelectedFromTheSetupMenu()
        Dim f = Open()
        Try
            Ask(f, "MEM:TABL:MOVE ""CUSTOM_H"",""Lab_Cable""")
            Ask(f, "MEM:TABL:SEL ""CUSTOM_E"";MEM:CLE:TABL;MEM:TABL:FREQ 1e9,3e9;MEM:TABL:GAIN 50,50")
            Ask(f, "MEM:TABL:SEL ""CUSTOM_F"";MEM:CLE:TABL")
            Dim listed() As String = Nothing, back As String = Nothing, titles As New List(Of String)
            Answering(Sub() f.FDOSelectionToolStripMenuItem.PerformClick(), Sub(d)
                Dim dlg = DirectCast(d, dlgFDOSelection)
                listed = dlg.lstTables.Items.Cast(Of String).ToArray
                dlg.lstTables.SelectedItem = "CUSTOM_F"
                back = dlg.lstTables.SelectedItem.ToString
                dlg.lstTables.SelectedItem = "CUSTOM_E"
                dlg.OK_Button.PerformClick()
            End Sub, Box(titles))
            Assert.Equal({"Not selected", "Lab_Cable"}, {listed(0), listed(8)})
            Assert.Equal({"FDO Enable"}, titles)
            Assert.NotEqual("CUSTOM_F", back)
            Assert.Equal("CUSTOM_E", Ask(f, "SENS:CORR:CSET2:SEL?"))
            Assert.Equal("CUSTOM_E", f.selectedTableName_SENSOR)
            Ask(f, "FREQ 2000000000")
            Assert.Equal(-20 - 3.0103, Num(Ask(f, "READ?")), 3)
        Finally
            Ask(f, "SENS:CORR:CSET2:STAT 0")
            Close(f)
        End Try
    End Sub
End Class
