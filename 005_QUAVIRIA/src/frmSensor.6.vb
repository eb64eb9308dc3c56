' The form's log-append command, its min/max and relative display modes, its links to other
' measurement windows, and the timed measurement loop with its timeout handling. A loop cycle
' begins when measLatencyTimer elapses. The handler sets measState.measure and raises
' MeasurementLoop, and frmSensor_MeasurementLoopRestart re-arms the timer only while a continuous
' state is active. A pbTimeOut timeout aborts the sensor and forces single triggering. Calls that
' may come from other threads are moved to the UI thread with Invoke, then take slObject so that
' measState is changed under one lock. StartParameterChanging saves measState and
' CloseParameterChanging restores it, so the two are meant to be called in pairs.
Imports System.IO
Imports System.Threading
Imports System.Timers
Imports System.Math

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

#Region " Measurement delegate declaration"

    'Docking Offset for ToolStripContainer - needed because the Dock=Top misbehaves sometimes

#End Region

    ''' <summary>
    ''' Toggles append logging. When turning it on, the handler first checks the file's header and
    ''' then opens a writer in append mode. If the file already has rows, it continues their
    ''' numbering: if the last data row starts with "41", logDataIndex becomes 42.
    ''' </summary>
    Private Sub mnuLogAppendEnabled_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogAppendEnabled.Click
        Dim logDataIdx As Integer
        ' Measurements are paused while the log file is checked and opened, then resumed at the
        ' end, or before a message ends the check early.
        PauseMeasurements()
        ' Checked is read as the state before this click, because the handler sets it to True
        ' itself only after the file has opened.
        If (mnuLogAppendEnabled.Checked) Then
            StopAppendLogging()
        Else
            Dim firstLine As String
            Dim checkStream As StreamReader
            Dim tmpRcd As String

            Dim newDataIndex As Boolean
            Dim oldLogReader As StreamReader
            Dim oldLine As String
            Dim toks() As String
            Dim seperators() As Char

            Dim FirstCharOnLine As String

            newDataIndex = False
            firstLine = ""

            If IO.File.Exists(logDataFile) = False Then
                MessageBox.Show("File does not exist. File must exist before appending. Suggest trying Log Overwrite.", _
                       "Append Log File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ResumeMeasurements()
                Exit Sub
            End If

            checkStream = New StreamReader(logDataFile)
            firstLine = checkStream.ReadLine()
            tmpRcd = checkStream.ReadLine()
            checkStream.Close()
            checkStream.Dispose()
            ' Three headers are accepted: an empty file, the frmLogger format under an English
            ' culture, or "PMA-12 Log<tab>1.1" followed by a matching language line. Anything else
            ' shows an error and resumes measuring.
            If IsNothing(firstLine) Then
                'An empty file gets the header below
            ElseIf (firstLine.Contains(frmLogger.FILE_TYPE_NAME_1) And _
                    firstLine.Contains(frmLogger.FILE_TYPE_VERSION_1)) Then
                ' The culture name only has to contain "en", so "en-US" and "en-GB" both pass
                ' while "de-DE" is refused.
                If Thread.CurrentThread.CurrentCulture.Name.Contains("en") Then
                    'Cool this is a match
                Else
                    'file language error 
                    MessageBox.Show("File type or file version or language error.", _
                                                        "Append Log File", MessageBoxButtons.OK)
                    ResumeMeasurements()
                    Exit Sub
                End If
            ElseIf firstLine.Contains("PMA-12 Log" & vbTab & "1.1") Then
                ' The second line must exist and contain the current culture name; for example,
                ' "LANG 1.1:en-US" passes only while the culture is en-US.
                If Not IsNothing(tmpRcd) AndAlso tmpRcd.Contains(Thread.CurrentThread.CurrentCulture.Name) Then
                Else
                    'file language error 
                    MessageBox.Show("File type or file version or language error.", _
                                                      "Append Log File", MessageBoxButtons.OK)
                    ResumeMeasurements()
                    Exit Sub
                End If
            Else
                'file version error
                MessageBox.Show("File type or file version or language error.", _
                                      "Append  Log File", MessageBoxButtons.OK)
                ResumeMeasurements()
                Exit Sub
            End If

            logStream = New System.IO.StreamWriter(logDataFile, True)
            logData = True
            ' Overwrite logging is disabled while append is active, so both menu commands cannot
            ' write to the log at the same time.
            mnuLogOverwriteEnabled.Enabled = False
            'disable overwrite if append is enabled
            mnuLogAppendEnabled.Checked = True
            ' A zero length means the file existed but was empty, so it gets the same two header
            ' lines that the check above expects on a later append.
            If logStream.BaseStream.Length = 0 Then
                logStream.WriteLine("PMA-12 Log" & vbTab & "1.1")
                logStream.WriteLine("LANG 1.1:" & System.Threading.Thread.CurrentThread.CurrentCulture.Name)
            Else
                newDataIndex = False
                'Data exists already. Need to figure out what the last data index is.
                logStream.Close()
                oldLogReader = New StreamReader(logDataFile)
                While (oldLogReader.EndOfStream = False)
                    oldLine = oldLogReader.ReadLine()

                    ' A line counts as a data row only if it has at least five tab-separated
                    ' fields and a numeric first field. The two-field header lines therefore never
                    ' qualify, and the last qualifying row sets logDataIdx.
                    If (oldLine.Trim.Length > 0) Then
                        toks = oldLine.Split(vbTab)
                        If (toks.GetUpperBound(0) >= 4) Then
                            If (IsNumeric(toks(0))) Then
                                ' CLng rounds a fractional numeric field before CInt narrows it,
                                ' so a first field of "7.0" gives index 7.
                                logDataIdx = CInt(CLng(toks(0)))
                                newDataIndex = True
                            End If
                        End If
                    End If
                End While
                ' If no data row was found, logDataIndex keeps its current value.
                If newDataIndex Then logDataIndex = logDataIdx + 1I
                oldLogReader.Close()
                logStream = New System.IO.StreamWriter(logDataFile, True)
            End If

        End If
        ' This runs on both branches, so Insert Command is enabled only while one of the two
        ' logging modes is checked, including right after StopAppendLogging.
        mnuLogInsertCommand.Enabled = mnuLogAppendEnabled.Checked Or mnuLogOverwriteEnabled.Checked
        ResumeMeasurements()
    End Sub

    Private Sub CurrentLogFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentLogFileToolStripMenuItem.Click
        ' In VB a String compared with = to Nothing is also equal when it is empty, so an empty
        ' path gets the same error message.
        If logDataFile = Nothing Then
            MessageBox.Show("No file has been set or selected. To log data you must first ""Set Log File...""." _
                , "Log Data File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("File path and name is: " & vbNewLine & vbNewLine & logDataFile _
                , "Log Data File", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Public Sub SetCmdMask(ByVal execCmds As ExecStateCmds)
        _cmdMask = execCmds
    End Sub

    ''' <summary>
    ''' The Static flag belongs to this form instance, so the setup runs once per form. The docking
    ''' offsets add up the heights of top- and bottom-docked strips and panels; for example, a
    ''' 24-pixel menu plus a 25-pixel tool strip docked at the top gives t_DockingOffset 49.
    ''' </summary>
    Private Sub ExecuteOnlyOnce()
        Static w As Boolean = False
        If (w) Then
            Exit Sub
        Else
            w = True
        End If
        t_DockingOffset = 0.0F
        b_DockingOffset = 0.0F

        For Each itm As Control In Me.Controls
            If TypeOf itm Is MenuStrip _
                Or TypeOf itm Is ToolStrip _
                Or TypeOf itm Is StatusStrip _
                Or TypeOf itm Is Panel Then
                If itm.Dock = Windows.Forms.DockStyle.Top Then
                    t_DockingOffset += itm.Height
                ElseIf itm.Dock = Windows.Forms.DockStyle.Bottom Then
                    b_DockingOffset += itm.Height
                End If
            End If
        Next

        snsrMode = SENSOR_MODES.MODE_IS_UNKNOWN
        ' The branch below depends on the value snsrMode holds after SetMode returns.
        SetMode(snsrMode)

        If snsrMode = SENSOR_MODES.NML Then
            ' In NML mode the defaults are set one property at a time, then ReadSensorState reads
            ' the sensor's state back.
            _snsrState.AutoAverage = False
            _snsrState.Frequency = 1000000000.0
            _snsrState.AutoAverage = False
            _snsrState.INT_CONT_TRIG = True
            _snsrState.AverageState = True
            _snsrState.MeasuremntRate = MEASUREMENT_RATE.DOUBLE
            _snsrState.StepDetect = False
            _snsrState.Units = MEAS_UNITS.dBm
            _snsrState.DispRes = DISPLSAY_RESOLUTION.Digits_3
            _snsrState.TimeOut_ms = DEFAULT_TIME_OUT_ms
            _snsrState.Averages = 10
            ReadSensorState()
        ElseIf snsrMode = SENSOR_MODES.RECORDER_OUT Then
            mnuModeRecorderOut.PerformClick()
        End If


        ' Menu modes are disabled for options that the sensor state reports as missing.
        If Not _snsrState.Opt_001 Then
            mnuModeRecorderOut.Enabled = False
        End If

        If Not _snsrState.Opt_UOP Then
            mnuModeUOP.Enabled = False
        End If

        ' The sensor state is read again after the DCL command, so the form shows the sensor's
        ' condition from after that command.
        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
        ReadSensorState()


    End Sub

    Private Sub _snsrState_TimeOutChanged(ByVal _timeOut_mS As Object) Handles _snsrState.TimeOutChanged
        ' The same timeout value goes to both the progress-bar timer and the sensor object, so the
        ' two use one limit.
        pbTimeOut.TMO = CInt(_timeOut_mS)
        _snsr.tmo = CInt(_timeOut_mS)
    End Sub

    ''' <summary>
    ''' Lets the user link or unlink this sensor with other measurement windows. The code matches
    ''' windows by title and decides whether a window is already linked by whether its title
    ''' contains SN.
    ''' </summary>
    Private Sub ExistingWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExistingWindowToolStripMenuItem.Click
        Dim frm As System.Windows.Forms.Form
        Dim measSink As IMeasurementSink
        Dim slctdName As String

        Dim AddDataSink As Boolean

        Dim slctdNames() As String

        AddDataSink = False
        Dim sel As New dlgSelectMeasurementSinks

        For Each frm In frmMain.MdiChildren
            ' Sensor, simulated-sensor and meter windows are never offered. Strip charts are
            ' offered only if they report a free source slot for SN.
            If Not TypeOf frm Is frmSensor And Not TypeOf frm Is frmSimSensor Then
                If TypeOf frm Is IMeasurementSink And Not TypeOf frm Is frmMeter Then
                    If TypeOf frm Is frmStripChart Then
                        If (CType(frm, frmStripChart).DataSourceSlotAvailable(SN) = True) Then
                            AddDataSink = True
                            ' The second argument passes whether the window title already contains
                            ' SN.
                            sel.AddName(frm.Text, frm.Text.Contains(SN))
                        End If
                    Else
                        AddDataSink = True
                        sel.AddName(frm.Text, frm.Text.Contains(SN))
                    End If
                End If
            End If
        Next

        ' When no window qualifies, no dialog is shown and nothing changes.
        If AddDataSink Then
            If sel.ShowDialog = Windows.Forms.DialogResult.OK Then
                slctdNames = sel.GetSelectedNames
                If slctdNames.Count > 0 Then
                    For Each frm In frmMain.MdiChildren
                        If Not TypeOf frm Is frmSensor Then
                            ' When adding, windows whose title already contains SN are skipped.
                            ' When removing below, only such windows are considered, so a window
                            ' is not added or removed twice.
                            If Not frm.Text.Contains(SN) Then
                                If TypeOf frm Is IMeasurementSink Then
                                    measSink = CType(frm, IMeasurementSink)
                                    For Each slctdName In slctdNames
                                        If slctdName = frm.Text Then
                                            measSink.AddSource(Me)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If

                slctdNames = sel.GetUnselectedNames
                If slctdNames.Count > 0 Then
                    For Each frm In frmMain.MdiChildren
                        If Not TypeOf frm Is frmSensor Then
                            If frm.Text.Contains(SN) Then
                                If TypeOf frm Is IMeasurementSink Then
                                    measSink = CType(frm, IMeasurementSink)
                                    For Each slctdName In slctdNames
                                        If slctdName = frm.Text Then
                                            measSink.RemoveSource(Me)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            Else
                'Cancel was hit.
            End If
        End If
    End Sub

    Private Sub MinMaxOn()
        MinMaxOnToolStripMenuItem.Checked = True
        lblMinMaxHold.Visible = True
        cmdResetMinMax.Visible = True
    End Sub

    Private Sub MinMaxOff()
        MinMaxOnToolStripMenuItem.Checked = False
        lblMinMaxHold.Visible = False
        cmdResetMinMax.Visible = False

    End Sub

    Private Sub RelativeOn()
        RelativeEnabledToolStripMenuItem.Checked = True
        lblMinMaxHold.Visible = True
        cmdResetMinMax.Visible = True
        ' The reference is the value of rtnVal at the moment relative mode is turned on.
        dblRelativeReference = rtnVal
    End Sub
    Private Sub RelativeOff()
        RelativeEnabledToolStripMenuItem.Checked = False
        lblMinMaxHold.Visible = False
        cmdResetMinMax.Visible = False
    End Sub

    ''' <summary>
    ''' Decides which menu item was clicked by comparing the sender's hash code with each item's
    ''' hash code. Min/max and relative modes exclude each other, and Max Hold and Min Hold act as a
    ''' radio pair.
    ''' </summary>
    Private Sub MinMaxHold_Relative_Menus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MinMaxOnToolStripMenuItem.Click, MaxHoldToolStripMenuItem.Click, MinHoldToolStripMenuItem.Click, RelativeEnabledToolStripMenuItem.Click
        Dim i As Integer
        i = sender.GetHashCode
        If i = MinMaxOnToolStripMenuItem.GetHashCode Then
            ' The other mode is turned off first, because both modes share the label and reset
            ' button; turning it off afterwards would hide the label that was just shown.
            RelativeOff()
            If MinMaxOnToolStripMenuItem.Checked = False Then
                MinMaxOn()
            Else
                MinMaxOff()
            End If
        ElseIf i = RelativeEnabledToolStripMenuItem.GetHashCode Then
            MinMaxOff()
            If RelativeEnabledToolStripMenuItem.Checked = False Then
                RelativeOn()
            Else
                RelativeOff()
            End If
        ElseIf i = MaxHoldToolStripMenuItem.GetHashCode Then
            MaxHoldToolStripMenuItem.Checked = True
            MinHoldToolStripMenuItem.Checked = False
        ElseIf i = MinHoldToolStripMenuItem.GetHashCode Then
            MaxHoldToolStripMenuItem.Checked = False
            MinHoldToolStripMenuItem.Checked = True
        End If
        ' Every click clears the held value to NaN, so the next reading starts a new hold or
        ' reference display.
        lblMinMaxHold.Text = Nothing
        minMaxHoldValue = Double.NaN

    End Sub

    Private Sub frmSensor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+Alt+L opens the sensor log, and Enter runs a measurement only when the Measure
        ' button is both enabled and visible.
        If e.Control And e.Alt Then
            If e.KeyCode = Keys.L Then
                _snsr.ShowLog(Me.Text)
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            If cmdMeasure.Enabled And cmdMeasure.Visible Then
                cmdMeas_Click(cmdMeasure, New System.EventArgs)
            End If
        End If
    End Sub

    Private Sub DefaultToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'minimize size
        'maximize speed
        cmdUnlockSize.PerformClick()
        Me.Size = DEFAULT_SIZE
        cmdOptimizeAndLock.PerformClick()
    End Sub

    Friend Sub ModeSwitchDelay() Handles _modeSwitchDelay.Elapsed
        ' When the mode-switch delay ends, the latency timer is started again so the measurement
        ' loop resumes.
        measLatencyTimer.Start()
    End Sub

    ''' <summary>
    ''' Sets continuous internal triggering for the two continuous states and turns it off for every
    ''' other state. The property is written only when its value would change, and SUFC and RSML run
    ''' before and after it.
    ''' </summary>
    Friend Sub SwitchToContinuousSWTrigger()
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf SwitchToContinuousSWTrigger)
            Me.Invoke(d)
        Else
            SyncLock slObject
                SUFC()
                If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or _
                   measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                    If Not _snsrState.INT_CONT_TRIG Then _snsrState.INT_CONT_TRIG = True
                Else
                    If _snsrState.INT_CONT_TRIG Then _snsrState.INT_CONT_TRIG = False
                End If
                RSML()
            End SyncLock
        End If

    End Sub

    Friend Sub SwitchToSingleSWTrigger()
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf SwitchToSingleSWTrigger)
            Me.Invoke(d)
        Else
            SyncLock slObject
                SUFC()
                ' Single triggering turns INT_CONT_TRIG off whatever the current state is.
                If _snsrState.INT_CONT_TRIG Then _snsrState.INT_CONT_TRIG = False
                RSML()
            End SyncLock
        End If
    End Sub

    Friend Sub StartParameterChanging()
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf StartParameterChanging)
            Me.Invoke(d)
        Else
            SyncLock slObject
                ' The measurement state is saved before anything else changes, so
                ' CloseParameterChanging can restore it. Measuring, the latency timer and the
                ' timeout bar are then stopped, and the sensor is aborted.
                parmChangingSavedMeasMode = measState
                SUFC()
                measState.measure = False
                measLatencyTimer.Stop()
                pbTimeOut.StopTMO()
                _snsr.Abort()
            End SyncLock
        End If
    End Sub

    Friend Sub CloseParameterChanging()
        If Me.InvokeRequired Then
            Dim d As New delNullSub(AddressOf CloseParameterChanging)
            Me.Invoke(d)
        Else
            SyncLock slObject
                ' The state saved by StartParameterChanging is restored; without that earlier
                ' call, whatever parmChangingSavedMeasMode last held would be used.
                measState = parmChangingSavedMeasMode
                RSML()
            End SyncLock
        End If
    End Sub

    Private Sub ShowTimeOutMessage()
        If Me.InvokeRequired Then
            Dim d As New timedout_del(AddressOf ShowTimeOutMessage)
            Me.Invoke(d)
        Else
            SyncLock slObject
                Try
                    ' The overlay is shown before the modal message box and again after it, so the
                    ' red dot stays in front once the dialog closes.
                    ovlTimeOut.Visible = True
                    ovlTimeOut.BringToFront()
                    ovlTimeOut.Refresh()

                    Dim msg As String
                    msg = "Red dot indicates measurement time out. Sensor is forced to single measurment after timeout" & _
                                        vbNewLine & vbNewLine & _
                                        "Common solutions to unexpected timeouts are: " & vbNewLine & _
                                        "     - reduce averages" & vbNewLine & _
                                        "     - increase time out period" & vbNewLine & _
                                        "     - set display update mode to intermediate" & vbNewLine & _
                                        "     - set trigger source to immediate" & vbNewLine & _
                                        "     - check trigger settings and connections"
                    ' The text is copied to the clipboard before the message box appears. Any
                    ' exception raised in this block is caught, and the Debug line still runs.
                    Clipboard.Clear()
                    Clipboard.SetText(msg)
                    MessageBox.Show(msg & vbNewLine & vbNewLine & "(this message copied to clipboard)", "Time out", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    ovlTimeOut.Visible = True
                    ovlTimeOut.BringToFront()
                    ovlTimeOut.Refresh()
                Catch ex As Exception
                End Try
                Debug.WriteLine("New timeout message")
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' After a timeout the sensor is aborted, its errors are read, the latency timer is stopped and
    ''' the red dot is shown. Triggering then switches to single, and the explanation appears only
    ''' if a continuous loop was running.
    ''' </summary>
    Friend Sub frmSensor_TimedOut(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbTimeOut.TimedOut
        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf frmSensor_TimedOut)
            Me.Invoke(d, New Object() {sender, e})
        Else
            SyncLock slObject
                _snsr.Abort()
                ReadAndStoreErrorMessages()
                measLatencyTimer.Enabled = False

                ovlTimeOut.Visible = True
                ovlTimeOut.BringToFront()
                ovlTimeOut.Refresh()

                ' The state is read before PerformClick, since the single-trigger click may change
                ' measState.
                If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or _
                    measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                    mnuTSSingle.PerformClick()
                    ' This call takes slObject again on the same thread, and SyncLock lets the
                    ' owning thread enter it again.
                    ShowTimeOutMessage()
                Else
                    mnuTSSingle.PerformClick()
                End If
            End SyncLock
        End If
    End Sub

    Friend Sub Abort(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf Abort)
            Me.Invoke(d, New Object() {sender, e})
        Else
            ' Each update style is kept while the mode drops to single: intermediate becomes
            ' single-intermediate and when-complete becomes single-when-complete. Any other state
            ' is left as it is.
            If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or _
                measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES Then
                measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
            ElseIf measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Or _
                    measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES Then
                measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
            End If

            RaiseEvent StateTransitionManagerEvent_0()
        End If
    End Sub

    ''' <summary>
    ''' System.Timers events can arrive on a pool thread, so the call is moved to the UI thread. If
    ''' Invoke fails, the tick is skipped.
    ''' </summary>
    Private Sub measLatencyTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles measLatencyTimer.Elapsed
        Static dbgCtr As Integer = 0

        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf measLatencyTimer_Elapsed)
            Try
                Me.Invoke(d, New Object() {sender, e})
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            SyncLock objRefresh
                If _blnPerfromARefresh Then
                    _blnPerfromARefresh = False
                    ' Assigning Frequency to itself runs its setter again, and this happens only
                    ' when a refresh has been flagged.
                    _snsrState.Frequency = _snsrState.Frequency
                End If
            End SyncLock
            ' The counter stops at 10, so the user-defined preset is applied at most once: on the
            ' third tick, and only if startup with a user state is set and the preset suits this
            ' version.
            If dbgCtr < 10 Then
                dbgCtr += 1
                If dbgCtr = 3 Then
                    If My.Settings.USER_DEFINED_STATE_STARTUP Then
                        If _userDefinedPresetWithThisVersion_Ok Then
                            mnuModeUserDefinedPreset.PerformClick()
                        End If
                    End If
                End If
            End If

            SyncLock slObject
                measState.measure = True
            End SyncLock

            ' In single mode the Measure button is enabled again before the loop event is raised.
            ' Both branches pump pending UI messages first.
            If mnuTSSingle.Checked Then
                cmdMeasure.Enabled = True
                Application.DoEvents()
                RaiseEvent MeasurementLoop()
            Else
                Application.DoEvents()
                RaiseEvent MeasurementLoop()
            End If
        End If
    End Sub

    Friend Sub frmSensor_MeasurementLoopRestart(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf frmSensor_MeasurementLoopRestart)
            Me.Invoke(d, New Object() {sender, e})
        Else
            SyncLock slObject
                ' The timer is re-armed with the Latency() interval only in the two continuous
                ' states. Single states leave it off, so the loop stops after one cycle.
                If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Or _
                    measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                    measLatencyTimer.Interval = Latency()
                    measLatencyTimer.Enabled = True
                Else

                End If
            End SyncLock

        End If
    End Sub

End Class
