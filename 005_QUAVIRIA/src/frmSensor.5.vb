' Mode switching, presets, measurement latency, display-update style, trigger source and file
' logging for a sensor form are handled here through menu and button events. Most handlers follow
' the same order: pause or abort measurement, update the menu check marks and `_snsrState` or
' `measState`, call `SetMode`, point `frmMain.PropertyPageObject` at the matching state object,
' and then refresh with `SetupButtons` and `SetupMenus`. Several handlers trigger others through
' `PerformClick`, so one change can start a chain of handlers. For example, a preset clicks the
' latency, continuous and intermediate-update items, and each of those runs its own handler.
' Logging shares `logStream`, `logData`, `logDataFile` and `logDataIndex`, and the log menu items
' are enabled and checked to match whether a stream is open.
Option Explicit On
Option Infer Off

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form

#Region "Sensor State Machine"
    ''' <summary>
    ''' Puts the form into recorder-out mode at startup. `SWMeasState` passes through `RO_ACTIVE`
    ''' and then ends as `RO_INACTIVE`, so the form is in recorder-out mode but idle. Mode-menu
    ''' selection is left disabled when this finishes.
    ''' </summary>
    Private Sub SetROActiveOnStartup()
        Me.lblUOPInProgress.Visible = True

        Me.CheckModeMenuAndSetModeMenuText(mnuModeRecorderOut)
        Me.snsrMode = SENSOR_MODES.RECORDER_OUT
        SetMode(Me.snsrMode)

        Me.measState.SWMeasState = STATE_ENUM.RO_ACTIVE

        Me.ConfigureUserPresetToolStripMenuItem.Enabled = False
        Me.lblUOPInProgress.Visible = False

        ' `PerformClick` runs `Update_Display_When` synchronously. That aborts the sensor, sets
        ' `INT_CONT_TRIG` and overwrites `SWMeasState`, which is why the mode and state are set
        ' again on the next lines.
        Me.mnuTSUpdateIntermediateResults.PerformClick()
        Me.CheckModeMenuAndSetModeMenuText(mnuModeRecorderOut)
        Me.snsrMode = SENSOR_MODES.RECORDER_OUT
        SetMode(Me.snsrMode)
        Me.measState.SWMeasState = STATE_ENUM.RO_INACTIVE
        'Show the RO object on the property page so it can be updated
        frmMain.PropertyPageObject = Me._snsrStateRO
        Me.SetupButtons()
        Me.SetupMenus()

        Me.mnuTSUpdateCompleteMeasurement.Checked = False
        Me.mnuTSUpdateIntermediateResults.Checked = True
        ClearMeasuredValue()
        ResetTickleCharacter()
        Me._snsrState.INT_CONT_TRIG = True
        Me.SetupMenus()
        Me.SetupButtons()
        ClearMeasuredValue()
        ' This branch restarts the continuous loop only when `SWMeasState` is one of the two
        ' continuous states at this point.
        If (mnuTSContinuous.Checked) Then
            If (Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES) Then
                RSML_Intermediate()
            ElseIf (Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES) Then
                RSML_WhenComplete()
            End If
        End If
        Me._snsrState._recorderOutState = True
        Me.SetupButtons()
        Me.SetupMenus()
        Me.snsrMode = SENSOR_MODES.RECORDER_OUT
        ' Disabling the mode menu stops the user from leaving recorder-out through the menu once
        ' startup has placed the form in it.
        Me.mnuMode.Enabled = False
        Me.mnuModeNormal.Checked = False
    End Sub
#End Region

#Region "Mode Menu"
    ''' <summary>
    ''' One handler serves several mode items. The mode is chosen by comparing the sender's hash
    ''' code with each menu item's hash code. Leaving for recorder-out is refused unless logging can
    ''' be halted first.
    ''' </summary>
    Private Sub mnuSelectMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuModeRecorderOut.Click, _
    mnuModeNormal.Click, _
    mnuModeUOP.Click, _
    mnuModeUserDefinedPreset.Click
        Dim clickedMeuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim lastRequestMode As SENSOR_MODES = Me.snsrMode
        If (sender Is Me.mnuModeRecorderOut) Then
            ' If the user declines to halt logging, the handler returns before measurements are
            ' paused or any mode menu is unchecked, so the current mode stays unchanged.
            If Not (Me.RequestLoggingHalt()) Then
                'The user has decided, for what ever reason, not to halt logging to files.
                'Assume they still want to do what ever they were doing with logging, and exit,
                'not changing to recorder out.
                MessageBox.Show("Logging must halt before switching to recorder out. Change to Recorder Out is cancelled.", _
                                "Recorder Out", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If

        'A defect was found to occur when performing the following steps:
        '1. Change to Normal mode.
        '2. Place in continuous update mode with the display being updated upon completion of a measurement.
        '3. Change to Recorder Out mode.
        '4. Attempt to change back to Normal mode.  This would cause the PMA to freeze up when a menu item
        'was used because the mode is Recorder Out but the display is in "gate on" mode, so non-RO commands 
        'would fail.  In older instruments switching to Normal mode from recorder out
        'positioned the display to the complete after measurement mode.  So in PMA-12 now, after leaving recorder out,
        'the menu selection is forced to complete after measurement.  However if the Preset menu item was selected,
        'and Normal mode had previously been selected, the menu items were not being updated to the correct selection.
        'The menu items should now remember the last selection as it is currently in the code, but change the 
        'sensor and display state to Normal as they are set for a preset.
        Me.PauseMeasurements()

        ' All mode items are unchecked, then min/max and the trace-gate label are turned off,
        ' before the selected mode is applied. This way no earlier mode's indicators survive the
        ' switch.
        Me.UncheckAllModeMenus()
        Me.MinMaxOff()
        Me.lblTraceGate.Visible = False
        Select Case sender.GetHashCode()
            Case Me.mnuModeNormal.GetHashCode()
                Me.ConfigureUserPresetToolStripMenuItem.Enabled = True
                Me.lblUOPInProgress.Visible = False
                Me.CheckModeMenuAndSetModeMenuText(mnuModeNormal)
                Me.snsrMode = SENSOR_MODES.NML
                SetMode(Me.snsrMode)
                frmMain.PropertyPageObject = Me._snsrState
                Me.SetupButtons()
                Me.SetupMenus()

                ' Any earlier preset timer is disposed before a new one is created, so at most one
                ' is pending. The new timer fires once after 100 ms because `AutoReset` is
                ' `False`.
                If (Not (IsNothing(presetTimer))) Then
                    presetTimer.Dispose()
                    presetTimer = Nothing
                End If
                presetTimer = New System.Timers.Timer(100)
                presetTimer.AutoReset = False
                presetTimer.Start()
            Case Me.mnuModeRecorderOut.GetHashCode()
                Me.ConfigureUserPresetToolStripMenuItem.Enabled = False
                Me.lblUOPInProgress.Visible = False
                ' Forces intermediate-result display before recorder-out is set. The click handler
                ' aborts the sensor and sets `INT_CONT_TRIG` to `True`, and `SWMeasState` is then
                ' overwritten to `RO_INACTIVE`.
                Me.mnuTSUpdateIntermediateResults.PerformClick()
                Me.CheckModeMenuAndSetModeMenuText(mnuModeRecorderOut)
                Me.snsrMode = SENSOR_MODES.RECORDER_OUT
                SetMode(Me.snsrMode)
                Me.measState.SWMeasState = STATE_ENUM.RO_INACTIVE
                frmMain.PropertyPageObject = Me._snsrStateRO

                Me.SetupButtons()
                Me.SetupMenus()
            Case Me.mnuModeUOP.GetHashCode()
                Me.ConfigureUserPresetToolStripMenuItem.Enabled = False
                Me.lblUOPInProgress.Visible = True
                Me.CheckModeMenuAndSetModeMenuText(mnuModeUOP)
                Me.snsrMode = SENSOR_MODES.UOP
                SetMode(Me.snsrMode)
                ' UOP needs its start item enabled again before `SetupMenus` runs.
                Me.mnuStartUOP.Enabled = True ' TearDownRO disabled it

                Me.measState.SWMeasState = STATE_ENUM.UOP_INACTIVE

                frmMain.PropertyPageObject = Me._snsrStateRO

                Me.SetupButtons()
                Me.SetupMenus()
            Case Me.mnuModePresetNormal.GetHashCode()
                Me.ConfigureUserPresetToolStripMenuItem.Enabled = True
                Me.lblUOPInProgress.Visible = False
                Me.CheckModeMenuAndSetModeMenuText(mnuModeNormal)
                Me.snsrMode = SENSOR_MODES.NML
                SetMode(Me.snsrMode)
                frmMain.PropertyPageObject = Me._snsrState
                Me.SetupButtons()
                Me.SetupMenus()
            ' A user-defined preset first restores Normal mode and its property page, then applies
            ' the stored preset on top of that state.
            Case Me.mnuModeUserDefinedPreset.GetHashCode()
                Me.ConfigureUserPresetToolStripMenuItem.Enabled = True
                Me.lblUOPInProgress.Visible = False
                Me.CheckModeMenuAndSetModeMenuText(mnuModeNormal)
                Me.snsrMode = SENSOR_MODES.NML
                SetMode(Me.snsrMode)
                frmMain.PropertyPageObject = Me._snsrState
                Me.SetupButtons()
                Me.SetupMenus()
                Me.ApplyUserDefinedPreset()
        End Select
    End Sub

    ''' <summary>
    ''' Returns the sensor and the form to a default condition. It stops the startup timer and
    ''' timeout, sends `DCL`, re-reads the state, and writes default values when the sensor reports
    ''' Normal mode. It then resets every measurement menu, re-selects Normal mode, replays the key
    ''' menu clicks, and finally offers to stop any active logging.
    ''' </summary>
    Private Sub ExecutePreset()

        Me.MinMaxOff()

        ' The startup timer stays off while the sensor is reset. It is enabled again near the end,
        ' once the menus have been rebuilt.
        Me.tmrStartup.Enabled = False
        Me.pbTimeOut.StopTMO()
        Me.continuousMeasurements = CONTINUOUS_MEASUREMENTS.STOPPED
        Me.mnuTSContinuous.Checked = True
        Me.mnuTSSingle.Checked = False
        Me._blnSingleMeasurement = False
        Me.cmdMeasure.ButtonBackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        Me.cmdMeasure.ButtonTextColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
        Me.cmdMeasure.Enabled = False
        ' The `DCL` command is sent unthreaded, so the sensor is cleared before the state is
        ' re-read on the following lines.
        Me._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")


        Me.ReadSensorState()
        Me.t_DockingOffset = 0
        Me.b_DockingOffset = 0
        ' Adds up the heights of menu, tool, status strips and panels docked to the top or the
        ' bottom. For example, a 24-pixel menu strip and a 25-pixel tool strip docked at the top
        ' give `t_DockingOffset` = 49.
        For Each ctrl As Control In Me.Controls
            If TypeOf (ctrl) Is MenuStrip _
            Or TypeOf (ctrl) Is ToolStrip _
            Or TypeOf (ctrl) Is StatusStrip _
            Or TypeOf (ctrl) Is Panel Then
                If ctrl.Dock = DockStyle.Top Then
                    Me.t_DockingOffset += ctrl.Height
                ElseIf ctrl.Dock = DockStyle.Bottom Then
                    Me.b_DockingOffset += ctrl.Height
                End If
            End If
        Next
        Me.ReadSensorState()
        ' With the mode marked unknown, `SetMode` is relied on to set `snsrMode` from the sensor.
        ' The default values below are written only if that leaves it as `NML`.
        Me.snsrMode = SENSOR_MODES.MODE_IS_UNKNOWN
        Me.SetMode(Me.snsrMode)

        If (Me.snsrMode = SENSOR_MODES.NML) Then
            'Set the base state for a preset sensor
            Me._snsrState.Frequency = 1.0E+09
            Me._snsrState.AutoAverage = False
            Me._snsrState.INT_CONT_TRIG = True
            Me._snsrState.AverageState = True
            Me._snsrState.MeasuremntRate = MEASUREMENT_RATE.DOUBLE
            Me._snsrState.StepDetect = False
            Me._snsrState.Units = MEAS_UNITS.dBm
            Me._snsrState.DispRes = DISPLSAY_RESOLUTION.Digits_3
            Me._snsrState.TimeOut_ms = DEFAULT_TIME_OUT_ms
            Me._snsrState.Averages = 10
            Me.ReadSensorState()
            Me._snsrState.Gain2Correction = 0
            Me._snsrState.Gain2CorrectionState = False
            Me._snsrState.DutyCycle = 1.0
            Me._snsrState.TriggerDelay = 0.0
            Me._snsrState.DutyCycleState = False
            Me.UpdateGUIPropertyValues()
        End If

        ' Recorder-out and UOP menu items are disabled when the sensor state reports that the
        ' matching option flag is not set.
        If Not Me._snsrState.Opt_001 Then
            mnuModeRecorderOut.Enabled = False
        End If

        If Not Me._snsrState.Opt_UOP Then
            mnuModeUOP.Enabled = False
        End If

        Me.mnuTSUpdateCompleteMeasurement.Checked = True
        Me.mnuTSUpdateIntermediateResults.Checked = False
        Me.mnuTriggerSourceInternal.Checked = False
        Me.mnuTriggerSourceExternal.Checked = False
        Me.mnuTriggerSourceImmediate.Checked = False
        ' Immediate triggering is the preset trigger source. It is set directly here, without
        ' going through `ChangeTriggerSource`.
        Me._snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
        Me.mnuTriggerSourceImmediate.Checked = True
        Me.mnuTSClearDisaplyOnStart.Checked = False
        Me.mnuTS_5ms.Checked = False
        Me.mnuTS_10ms.Checked = False
        Me.mnuTS_20ms.Checked = False
        Me.mnuTS_50ms.Checked = False
        Me.mnuTS_100ms.Checked = True
        Me.mnuTS_200ms.Checked = False
        Me.mnuTS_500ms.Checked = False
        Me.mnuTS_1000ms.Checked = False
        Me.mnuTS_2000ms.Checked = False
        Me.mnuTS_5000ms.Checked = False
        Me._snsrState.INT_CONT_TRIG = True
        Me._fetchOrRead = FETCH_READ.FETCH

        Me.CheckModeMenuAndSetModeMenuText(mnuModeNormal)
        Me.snsrMode = SENSOR_MODES.NML
        SetMode(Me.snsrMode)

        frmMain.PropertyPageObject = Me._snsrState

        Me.SetupButtons()
        Me.SetupMenus()

        ' These clicks run their handlers: `ChangeLatency` checks the 100 ms item and may schedule
        ' a restart, and the update-display click aborts the sensor and sets `SWMeasState`. As a
        ' result, the check marks set above are overwritten by the handlers' own results.
        Me.mnuTS_100ms.PerformClick()
        Me.mnuTSContinuous.PerformClick()
        Me.mnuTSUpdateIntermediateResults.PerformClick()
        Me.tmrStartup.Enabled = True

        Me.Size = Me.DEFAULT_SIZE


        ' Optimize-and-lock runs as the final sensor action of the preset, after the window has
        ' been returned to its default size.
        Me.cmdOptimizeAndLock.PerformClick()


        'The sensor has been backed to a default condtion, so
        'logging should be closed.
        Me.RequestLoggingHalt()
        ' A second Yes/No prompt is shown if logging is still enabled after `RequestLoggingHalt`.
        ' A "Yes" closes the stream through the stop routine that matches the active mode.
        If (Me.mnuLogOverwriteEnabled.Checked) Then
            If (MessageBox.Show("Halt logging to files?", "Preset Normal", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes) Then
                Me.StopOverwriteLogging()
            End If
        ElseIf (Me.mnuLogAppendEnabled.Checked) Then
            If (MessageBox.Show("Halt logging to files?", "Preset Normal", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes) Then
                Me.StopAppendLogging()
            End If
        End If
        ' Insert-command is available only while one of the two log modes is checked. This same
        ' expression is recomputed after every logging change.
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
        Me.tmrStartup.Enabled = True
    End Sub

    Private Sub mnuModePresetNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModePresetNormal.Click
        Me.ExecutePreset()
    End Sub
#End Region

#Region "Measure Menu"
    Private Sub cmdMeas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMeasure.Click
        ' Sets the measure request flag and starts the latency timer. Its interval comes from the
        ' `Tag` of the checked latency menu item.
        Me.measState.measure = True

        Me.measLatencyTimer.Interval = GetMeasurementLatency()
        Me.measLatencyTimer.Start()
    End Sub
#End Region

#Region "  Child Windows  "
    ''' <summary>
    ''' Each child-window item opens a new MDI child under `frmMain`. The meter, strip-chart and
    ''' logger windows register this form as their source. Setting `_newMeasurementSink` marks that
    ''' a consumer of measurements was added.
    ''' </summary>
    Private Sub MeterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeterToolStripMenuItem.Click
        Dim MeterWindow As frmMeter = New frmMeter
        MeterWindow.MdiParent = frmMain
        MeterWindow.AddSource(Me)
        MeterWindow.StartPosition = FormStartPosition.WindowsDefaultLocation
        MeterWindow.Show()

        _newMeasurementSink = True
    End Sub
    Private Sub mnuShowStripChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StripChartToolStripMenuItem.Click
        Dim StripChartWindow As New frmStripChart
        StripChartWindow.MdiParent = frmMain
        StripChartWindow.AddSource(Me)
        StripChartWindow.StartPosition = FormStartPosition.WindowsDefaultLocation
        StripChartWindow.Show()

        _newMeasurementSink = True
    End Sub
    Private Sub mnuShowLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoggerToolStripMenuItem.Click
        Dim LogWindow As frmLogger = New frmLogger
        LogWindow.MdiParent = frmMain
        LogWindow.AddSource(Me)
        LogWindow.StartPosition = FormStartPosition.WindowsDefaultLocation
        LogWindow.Show()

        _newMeasurementSink = True
    End Sub
    ''' <summary>
    ''' Unlike the other child windows, no source is registered with the measurement window here.
    ''' </summary>
    Private Sub MeasurementToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasurementToolStripMenuItem1.Click
        Dim MeasurementWindow As frmMeasurement = New frmMeasurement
        MeasurementWindow.MdiParent = frmMain
        MeasurementWindow.StartPosition = FormStartPosition.WindowsDefaultLocation
        MeasurementWindow.Show()

        _newMeasurementSink = True
    End Sub
#End Region

#Region "  Latency Menu  "

    ''' <summary>
    ''' Walks the latency submenu and returns the `Tag` of the first checked item. If no item is
    ''' checked, the loop ends on the last item and that item's `Tag` is returned.
    ''' </summary>
    Private Function GetMeasurementLatency() As Integer
        Dim enumerator As System.Collections.IEnumerator = Me.mnuTSLatency.DropDownItems.GetEnumerator()
        Dim tsmi As ToolStripMenuItem
        While enumerator.MoveNext
            tsmi = CType(enumerator.Current, ToolStripMenuItem)
            If (tsmi.Checked) Then
                Exit While
            End If
        End While
        Return tsmi.Tag
    End Function

    ''' <summary>
    ''' Produces the same result as `GetMeasurementLatency` by the same scan of the latency submenu.
    ''' </summary>
    Private Function GetCurrentMeasurementLatency() As Integer
        Dim enumerator As System.Collections.IEnumerator = Me.mnuTSLatency.DropDownItems.GetEnumerator()
        Dim tsmi As ToolStripMenuItem
        While enumerator.MoveNext
            tsmi = CType(enumerator.Current, ToolStripMenuItem)
            If (tsmi.Checked) Then
                Exit While
            End If
        End While
        Return tsmi.Tag
    End Function

    ''' <summary>
    ''' Clears every check mark, then clicks the first item whose `Tag` equals `lat`. The click runs
    ''' `ChangeLatency`, which checks that item and handles pausing. If no `Tag` matches, all items
    ''' are left unchecked.
    ''' </summary>
    Private Function SetMeasurementLatency(ByVal lat As Integer)
        Dim enumerator As System.Collections.IEnumerator = Me.mnuTSLatency.DropDownItems.GetEnumerator()
        Dim tsmi As ToolStripMenuItem


        While enumerator.MoveNext
            tsmi = CType(enumerator.Current, ToolStripMenuItem)
            tsmi.Checked = False
        End While

        enumerator = Me.mnuTSLatency.DropDownItems.GetEnumerator()
        While enumerator.MoveNext
            tsmi = CType(enumerator.Current, ToolStripMenuItem)
            If (CInt(tsmi.Tag) = lat) Then
                Debug.WriteLine("Latency = " & tsmi.Tag)
                tsmi.PerformClick()
                Exit While
            End If
        End While
    End Function

    ''' <summary>
    ''' Shared handler for every latency item. It pauses measurement, makes the clicked item the
    ''' only checked one, and, when a pause actually happened, starts the restart timer.
    ''' </summary>
    Private Sub ChangeLatency(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuTS_5ms.Click, _
    mnuTS_10ms.Click, _
    mnuTS_20ms.Click, _
    mnuTS_50ms.Click, _
    mnuTS_100ms.Click, _
    mnuTS_200ms.Click, _
    mnuTS_500ms.Click, _
    mnuTS_1000ms.Click, _
    mnuTS_2000ms.Click, _
    mnuTS_5000ms.Click

        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim sensorPaused As Boolean
        Dim enumerator As System.Collections.IEnumerator
        Dim tsmiX As ToolStripMenuItem

        ' `PauseMeasurements` reports whether measurement was running. Only in that case is a
        ' restart scheduled.
        sensorPaused = Me.PauseMeasurements()
        enumerator = Me.mnuTSLatency.DropDownItems.GetEnumerator()
        While enumerator.MoveNext
            tsmiX = CType(enumerator.Current, ToolStripMenuItem)
            tsmiX.Checked = False
        End While

        tsmi.Checked = True
        If (sensorPaused = True) Then
            ' The restart timer fires once after 1000 ms. This gives the new latency time to take
            ' effect before measuring resumes.
            Me._measLatencyRestartTimer.AutoReset = False
            Me._measLatencyRestartTimer.Interval = 1000
            Me._measLatencyRestartTimer.Start()
        End If
    End Sub
#End Region

#Region "  Update Display When...  "
    ''' <summary>
    ''' Switches between updating the display on intermediate results and updating it only on
    ''' complete measurements. The sensor is aborted and reset under `slObject`, so the measurement
    ''' loop cannot read half-changed state.
    ''' </summary>
    Private Sub Update_Display_When(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuTSUpdateCompleteMeasurement.Click, _
    mnuTSUpdateIntermediateResults.Click
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        Me.mnuTSUpdateCompleteMeasurement.Checked = False
        Me.mnuTSUpdateIntermediateResults.Checked = False
        tsmi.Checked = True

        'get rid of all data
        SyncLock Me.slObject
            ' Any measurement in progress is aborted and pending errors are read before the
            ' trigger mode changes, so old data is not shown under the new mode.
            Me._snsr.Abort()
            Me.ReadAndStoreErrorMessages()
            ClearMeasuredValue()
            ResetTickleCharacter()
            Me.SUFC()
            ' The new `SWMeasState` depends on two choices: intermediate or complete updates, and
            ' single or continuous measurement. For example, intermediate updates with single
            ' unchecked give `CONTINUOUS_INTERMEDIATE_UPDATES`.
            If (sender Is Me.mnuTSUpdateIntermediateResults) Then
                Me._snsrState.INT_CONT_TRIG = True
                If (Me.mnuTSSingle.Checked) Then
                    Me.measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
                Else
                    Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
                End If
            Else
                Me._snsrState.INT_CONT_TRIG = False
                If (Me.mnuTSSingle.Checked) Then
                    Me.measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
                Else
                    Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
                End If
            End If
            Me.SetupMenus()
            Me.SetupButtons()
            ClearMeasuredValue()
            ' In continuous mode, the matching measurement loop is started again at once. In
            ' single mode, the next measure request starts it.
            If (Me.mnuTSContinuous.Checked) Then
                If (Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES) Then
                    Me.RSML_Intermediate()
                ElseIf (Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES) Then
                    Me.RSML_WhenComplete()
                End If
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' `MouseDown` is raised only by a real pointer press and not by `PerformClick`. This flag
    ''' therefore marks the recorder-out toggle as clicked by the user.
    ''' </summary>
    Private Sub cmdROToggle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnuStartRO.MouseDown
        Me.cmdROTogglePhysicallyClicked = True
    End Sub

#End Region

#Region "Trigger Menu"
    ''' <summary>
    ''' Updates the UI of the current trigger source
    ''' </summary>
    ''' <param name="trigSour">TRIGGER_SOURCE.INTERNAL, TRIGGER_SOURCE.EXTERNAL or TRIGGER_SOURCE.IMMEDIATE</param>
    Friend Sub UpdateTriggerSource(ByVal trigSour As TRIGGER_SOURCE)
        ' Updates only the check marks to match `trigSour` and leaves `_snsrState` unchanged. A
        ' value outside the three cases leaves all three unchecked.
        Me.mnuTriggerSourceInternal.Checked = False
        Me.mnuTriggerSourceExternal.Checked = False
        Me.mnuTriggerSourceImmediate.Checked = False
        Select Case trigSour
            Case TRIGGER_SOURCE.EXTERNAL
                Me.mnuTriggerSourceExternal.Checked = True
            Case TRIGGER_SOURCE.IMMEDIATE
                Me.mnuTriggerSourceImmediate.Checked = True
            Case TRIGGER_SOURCE.INTERNAL
                Me.mnuTriggerSourceInternal.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Handles the click event of the trigger menu.  Updates the state of the sensor to
    ''' the correct trigger source.
    ''' </summary>
    ''' <param name="sender">The object which raised the event</param>
    ''' <param name="e">the event data</param>
    Private Sub ChangeTriggerSource(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        mnuTriggerSourceInternal.Click, mnuTriggerSourceExternal.Click, mnuTriggerSourceImmediate.Click
        ' Unlike `UpdateTriggerSource`, this writes the chosen source into `_snsrState` as well as
        ' updating the check marks.
        Me.mnuTriggerSourceInternal.Checked = False
        Me.mnuTriggerSourceExternal.Checked = False
        Me.mnuTriggerSourceImmediate.Checked = False

        If (sender Is Me.mnuTriggerSourceInternal) Then
            Me.mnuTriggerSourceInternal.Checked = True
            Me._snsrState.TriggerSource = TRIGGER_SOURCE.INTERNAL
        ElseIf (sender Is Me.mnuTriggerSourceExternal) Then
            Me._snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL
            Me.mnuTriggerSourceExternal.Checked = True
        ElseIf (sender Is Me.mnuTriggerSourceImmediate) Then
            Me._snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
            Me.mnuTriggerSourceImmediate.Checked = True
        End If
    End Sub
#End Region

#Region "Log Menu"
    ''' <summary>
    ''' Builds one tab-separated log line: a 7-digit index (42 becomes "0000042"), serial number,
    ''' date, time with milliseconds joined by the culture's decimal separator, and the value to 5
    ''' decimals. Each call advances `logDataIndex`.
    ''' </summary>
    Private Function DataLogString(ByVal value As Double) As String
        Dim nfInfo As System.Globalization.NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat()
        Dim nfd_s As System.Text.StringBuilder = New System.Text.StringBuilder()
        Dim decimalSeperator As String = nfInfo.NumberDecimalSeparator()

        nfd_s.Clear()
        nfd_s.Append(Me.logDataIndex.ToString("0000000") + Chr(9))
        nfd_s.Append(Me._snsrState.SerialNumber + Chr(9))
        Dim stamp As Date = DateAndTime.Now
        nfd_s.Append(stamp.ToShortDateString + Chr(9))
        nfd_s.Append(stamp.ToString("H:mm:ss") + decimalSeperator + stamp.Millisecond.ToString("D3") + Chr(9))

        ' Watts are converted to dBm before logging, so the file always holds dBm. For example,
        ' 0.01 W gives 10·log10(10) = 10 dBm, and 1 mW gives 0 dBm.
        If (Me._snsrState.Units = MEAS_UNITS.W) Then
            value = 10 * Math.Log10(value / 0.001)
        End If

        nfd_s.Append(FormatNumber(value, 5))
        Me.logDataIndex = Me.logDataIndex + 1
        Return (nfd_s.ToString)
    End Function

    ''' <summary>
    ''' Picks a new log file name. If a stream is already open, only a "Yes" closes it and
    ''' continues; "No" or "Cancel" resumes measurement and exits. After the name is set, logging
    ''' does not start until Log Overwrite or Log Append is chosen.
    ''' </summary>
    Private Sub mnuSendDataToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendDataToFile.Click
        ' A `Static` local in an instance method is kept per form instance, so the hint about
        ' starting logging appears once per form.
        Static ReadMeShownOnce As Boolean = False

        Me.PauseMeasurements()

        If Not (IsNothing(Me.logStream)) Then
            If (System.Windows.Forms.DialogResult.Yes <> (System.Windows.Forms.MessageBox.Show( _
                    "You are currently logging data to:" + vbCrLf + vbCrLf + Me.logDataFile + vbCrLf + vbCrLf + _
                    "Do you wish to stop logging to this file and start logging to a new file?", _
                    "Log Data to File", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))) Then
                Me.ResumeMeasurements()
                Exit Sub
            End If

            Me.logData = False
            Me.logDataFile = Nothing
            Me.logStream.Close()
            Me.logStream = Nothing
            Me.mnuLogOverwriteEnabled.Checked = False
            Me.mnuLogAppendEnabled.Checked = False
            Me.mnuLogOverwriteEnabled.Enabled = False
            Me.mnuLogAppendEnabled.Enabled = False

        End If

        ' The default name is the dialog's `Tag` prefix, then the date and time with slashes,
        ' backslashes, colons and spaces replaced by underscores, then the current millisecond.
        ' This gives each name its own timestamp.
        Me.dlgSendDataToFile.FileName = dlgSendDataToFile.Tag.ToString + _
            DateAndTime.Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") + "__" + _
            DateAndTime.Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") + "_" + _
            DateAndTime.Now.Millisecond.ToString + ".txt"
        Me.dlgSendDataToFile.Title = "Set Log File Name"
        If (System.Windows.Forms.DialogResult.OK = dlgSendDataToFile.ShowDialog()) Then
            Me.logData = False
            If Not (IsNothing(Me.logStream)) Then
                Me.logStream.Close()
                Me.logStream = Nothing
            End If
            Me.logDataFile = dlgSendDataToFile.FileName
            If (ReadMeShownOnce = False) Then
                ReadMeShownOnce = True
                System.Windows.Forms.MessageBox.Show("To begin logging select ""Log Overwrite"" or you can select ""Log Append"" if the file exists.", "Log Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Both log modes become selectable only after a file name is set. If the dialog is
            ' cancelled after a stream was closed, they stay disabled.
            Me.mnuLogOverwriteEnabled.Enabled = True
            Me.mnuLogAppendEnabled.Enabled = True
        End If
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
        Me.ResumeMeasurements()
    End Sub

    ''' <summary>
    ''' Closes any open stream, unchecks both log modes and re-enables both. With both unchecked,
    ''' insert-command is disabled.
    ''' </summary>
    Private Sub StopOverwriteLogging()
        If Not (IsNothing(Me.logStream)) Then
            Me.logStream.Close()
            Me.logStream = Nothing
        End If
        Me.logData = False
        Me.mnuLogAppendEnabled.Enabled = True
        Me.mnuLogOverwriteEnabled.Checked = False
        Me.mnuLogOverwriteEnabled.Enabled = True
        Me.mnuLogAppendEnabled.Checked = False
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
    End Sub

    Private Sub StartOverwriteLoggoing()
        ' Opening with append set to `False` truncates an existing file. Two header lines are
        ' written: a format marker and the culture name, which records how the numbers are
        ' formatted.
        Me.logStream = New System.IO.StreamWriter(Me.logDataFile, False)
        Me.logData = True
        Me.mnuLogAppendEnabled.Enabled = False
        Me.mnuLogOverwriteEnabled.Checked = True
        ' The index restarts at 1 for every overwrite session, so the first data line is numbered
        ' "0000001".
        Me.logDataIndex = 1
        Me.logStream.WriteLine("PMA-12 Log" + Chr(9) + "1.1")
        Me.logStream.WriteLine("LANG 1.1:" + System.Threading.Thread.CurrentThread.CurrentCulture.Name)
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
    End Sub

    Private Sub mnuLogOverwriteEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogOverwriteEnabled.Click
        Me.PauseMeasurements()
        ' The current check state decides the action: checked stops overwrite logging, unchecked
        ' starts it. Measurement is paused around the change so no line is written mid-switch.
        If (Me.mnuLogOverwriteEnabled.Checked) Then
            Me.StopOverwriteLogging()
        Else
            Me.StartOverwriteLoggoing()
        End If
        Me.ResumeMeasurements()
    End Sub

    ''' <summary>
    ''' Performs the same steps as `StopOverwriteLogging`, leaving both log modes unchecked and
    ''' selectable.
    ''' </summary>
    Private Sub StopAppendLogging()
        If Not (IsNothing(Me.logStream)) Then
            Me.logStream.Close()
            Me.logStream = Nothing
        End If
        Me.logData = False
        Me.mnuLogAppendEnabled.Enabled = True
        Me.mnuLogOverwriteEnabled.Checked = False
        Me.mnuLogOverwriteEnabled.Enabled = True
        Me.mnuLogAppendEnabled.Checked = False
        Me.mnuLogInsertCommand.Enabled = Me.mnuLogAppendEnabled.Checked Or Me.mnuLogOverwriteEnabled.Checked
    End Sub
#End Region

End Class
