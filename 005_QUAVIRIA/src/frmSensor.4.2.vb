Imports System.Math
Imports System.IO
Imports System.Drawing.Point
Imports Microsoft.VisualBasic.ControlChars
Imports System.Runtime.InteropServices
Imports System.Threading
Imports CarlosAg.ExcelXmlWriter
Imports VB = Microsoft.VisualBasic

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

#Region "strategy 3"

    Private Sub cmdRetrieveUOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetrieveUOP.Click
        Dim firstRecord As frmUOPRetrievalSetup.UOPRecord
        Dim lastRecord As frmUOPRetrievalSetup.UOPRecord
        Dim uopCommand As String
        Dim firstLine() As String
        Dim UOPRetrievalSetup As New frmUOPRetrievalSetup
        Dim returnMessage As ReturnStruct

        uopCommand = "UOP:RBAC?"

        returnMessage = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, uopCommand)
        buf = returnMessage.rtnString
        buf = buf.Trim(CChar(vbNullChar))

        Dim bufLines() As String = buf.Split(CChar(vbLf))

        If bufLines.GetUpperBound(0) >= 2 Then
            firstLine = bufLines(1).Split(CChar(","))
            If firstLine.GetUpperBound(0) < 4 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' An index of zero or less means the instrument holds no records.
            If CType(firstLine(0).Trim, Long) <= 0 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Dim dateFields() As String = firstLine(1).Split(CChar("/"))
            Dim timeFields() As String = firstLine(2).Split(CChar(":"))

            firstRecord.Index = CType(firstLine(0).Trim, Long)
            firstRecord.Date.YYYY = CType(dateFields(2), Long)
            firstRecord.Date.MM = CType(dateFields(0), Long)
            firstRecord.Date.DD = CType(dateFields(1), Long)
            firstRecord.Time.HH = CType(timeFields(0), Long)
            firstRecord.Time.MM = CType(timeFields(1), Long)
            firstRecord.Time.SS = CType(timeFields(2), Single)
            ' "-INF" is tested before the bare "INF" match so that negative infinity is not caught
            ' as positive. An unsigned INF counts as positive infinity.
            If firstLine(3).ToUpper.Contains("-INF") Then
                firstRecord.MeasuredValue = Double.NegativeInfinity
            ElseIf firstLine(3).ToUpper.Contains("+INF") Then
                firstRecord.MeasuredValue = Double.PositiveInfinity
            ElseIf firstLine(3).ToUpper.Contains("INF") Then
                firstRecord.MeasuredValue = Double.PositiveInfinity
            Else
                firstRecord.MeasuredValue = CType(firstLine(3).Trim, Double)
            End If
            firstRecord.Flags = firstLine(4).Trim
            UOPRetrievalSetup.FirstRecord = firstRecord

            firstLine = bufLines(2).Split(CChar(","))
            If firstLine.GetUpperBound(0) < 4 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If CType(firstLine(0).Trim, Long) <= 0 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            dateFields = firstLine(1).Split(CChar("/"))
            timeFields = firstLine(2).Split(CChar(":"))

            lastRecord.Index = CType(firstLine(0).Trim, Long)
            lastRecord.Date.YYYY = CType(dateFields(2), Long)
            lastRecord.Date.MM = CType(dateFields(0), Long)
            lastRecord.Date.DD = CType(dateFields(1), Long)
            lastRecord.Time.HH = CType(timeFields(0), Long)
            lastRecord.Time.MM = CType(timeFields(1), Long)
            lastRecord.Time.SS = CType(timeFields(2), Single)
            If firstLine(3).ToUpper.Contains("-INF") Then
                lastRecord.MeasuredValue = Double.NegativeInfinity
            ElseIf firstLine(3).ToUpper.Contains("+INF") Then
                lastRecord.MeasuredValue = Double.PositiveInfinity
            ElseIf firstLine(3).ToUpper.Contains("INF") Then
                lastRecord.MeasuredValue = Double.PositiveInfinity
            Else
                lastRecord.MeasuredValue = CType(firstLine(3).Trim, Double)
            End If

            lastRecord.Flags = firstLine(4).Trim
            UOPRetrievalSetup.LastRecord = lastRecord

            If UOPRetrievalSetup.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim startIndex As Int32 = CType(UOPRetrievalSetup.IndexofFirstRecordToRetieve, Int32)
                Dim count As Int32 = UOPRetrievalSetup.CountToRetieve
                Dim frmUOP As New frmUOPData

                ' The Form_Load() subroutine will refer to the _modelNumber and _serialNumber so make sure we have these values
                ' before we load the frmUOPData form
                frmUOP._modelNumber = _snsrState.ModelNumber
                frmUOP._serialNumber = _snsrState.SerialNumber

                Me.BringToFront()

                frmUOP.MdiParent = Me.MdiParent

                ' Small requests are read in one command without a progress window. Larger ones go
                ' through the chunked loop.
                If UOPRetrievalSetup.CountToRetieve <= CInt(UOP_PROGRESS_BAR_UPDATE_INTERVAL) Then
                    uopCommand = "UOP:RBAC? " & startIndex.ToString & "," & count.ToString
                    returnMessage = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, uopCommand)
                    buf = returnMessage.rtnString
                    buf = buf.Trim(CChar(vbNullChar))

                    frmUOP.AddData(buf)
                Else
                    Dim frmProgress As New frmUOPProgress

                    UOPRetrievalSetup.Hide()

                    ' The estimate allows 1.5 seconds per 1000 records. For example, count 10000
                    ' gives 10000 / 1000 * 1.5 = 15 seconds and
                    ' a progress bar maximum of 30.
                    Dim estTimeInSeconds As Int32 = CType(UOPRetrievalSetup.CountToRetieve / 1000 * 1.5, Int32)
                    frmProgress.pb.Minimum = 0
                    frmProgress.pb.Maximum = estTimeInSeconds * 2 ' Assume 2 updates per second.
                    frmProgress.Width = CType(Me.Width * 0.7, Integer)

                    frmProgress.MdiParent = Me.MdiParent
                    frmProgress.Location = New System.Drawing.Point(CType(Me.Left + (Me.Width * 0.1), Integer), CType(Me.Top + (Me.Height / 2), Integer))

                    'Need to warn the user that this will take a while.
                    If MessageBox.Show("This may take " & estTimeInSeconds.ToString() & " to " & (estTimeInSeconds * 2).ToString() & " seconds. Proceed?", _
                    "UOP Retrieve Data", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        Dim numSeconds As Int32 = CType(count / 1000, Int32)

                        ' The form stays disabled while DoEvents runs inside the loop, so its
                        ' buttons and menus cannot start a second retrieval or another command in
                        ' the middle of a transfer.
                        Me.Enabled = False

                        frmProgress.Show()
                        frmProgress.BringToFront()
                        frmProgress.Refresh()

                        Dim originalTMO As Int32 = _snsr.tmo
                        ' Each chunked request gets a longer timeout than usual. The original
                        ' value is restored after the loop.
                        _snsr.tmo = 15000

                        ' Requests go out in chunks of UOP_PROGRESS_BAR_UPDATE_INTERVAL records,
                        ' and each reply is appended to frmUOP in order. With start 1, count 2500
                        ' and an interval of 1000, the requests start at 1, 1001 and 2001. The
                        ' last request is trimmed so that it ends at the final record.
                        For artifical_index As Int32 = startIndex To startIndex + count - 1 Step UOP_PROGRESS_BAR_UPDATE_INTERVAL
                            uopCommand = "UOP:RBAC? " & artifical_index.ToString & "," & Math.Min(CInt(UOP_PROGRESS_BAR_UPDATE_INTERVAL), startIndex + count - artifical_index).ToString()

                            returnMessage = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, uopCommand)
                            buf = returnMessage.rtnString

                            ' This caps the bar at Maximum, because a ProgressBar throws when
                            ' Value is set above Maximum. The estimate may need fewer ticks than
                            ' there are chunks.
                            If frmProgress.pb.Value < frmProgress.pb.Maximum Then
                                ' Update the progress bar once (every second?)
                                frmProgress.pb.Value += 1
                            End If

                            frmProgress.Refresh()

                            buf = buf.Trim(CChar(vbNullChar))

                            Application.DoEvents()
                            frmUOP.AddData(buf)
                            Application.DoEvents()
                        Next

                        _snsr.tmo = originalTMO
                        frmProgress.Close()
                        Me.Enabled = True

                    Else
                        ' If the user declines, frmUOP is never shown and no records are read.
                        Exit Sub
                    End If

                End If
                frmUOP.InitialLocation = New Point(Me.Location.X + 25, Me.Location.Y + 25)
                frmUOP.Text += ": " & Me.Text
                frmUOP.Show()
            Else
                Exit Sub
            End If
        Else
            MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub tmrUOP_Tick(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles tmrUOP.Tick
        ' Cancelling only stops the timer. The rest of this tick still runs.
        If blnTimedUOPCanceled = True Then ' User clicked on menu item so stop timer
            tmrUOP.Enabled = False
        End If

        If blnUpdateProgressBar = True Then
            ' remainingUOPTime_ms counts down by one timer interval per tick.
            remainingUOPTime_ms -= tmrUOP.Interval

            If remainingUOPTime_ms > UOP_PROGRESS_BAR_UPDATE_INTERVAL Then
                pbTimeOut.Value += 1
            ElseIf remainingUOPTime_ms < UOP_PROGRESS_BAR_UPDATE_INTERVAL And remainingUOPTime_ms > 50 Then
                tmrUOP.Interval = remainingUOPTime_ms
            ElseIf remainingUOPTime_ms <= 50 Then

                tmrUOP.Enabled = False
                mnuHaltUOP.PerformClick()
                'Message box disabled because the status label indicates the UOP has been halted.
                pbTimeOut.Value = 0
            End If
        Else
            tmrUOP.Enabled = False
            mnuHaltUOP.PerformClick()
            'Message box disabled because the status label indicates the UOP has been halted.
        End If

    End Sub

    Private Sub UOPTimerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UOPTimerToolStripMenuItem.Click
        Dim UOPTimerDialog As New dlgUOPTimer

        If UOPTimerDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Seconds are converted to milliseconds, for example 2.5 s becomes 2500 ms.
            totalUOPTime_ms = CType(UOPTimerDialog.UOPTimer * 1000.0, Int32)
            ' The menu caption is the Tag text followed by the seconds to three decimals and "
            ' sec)".
            UOPTimerToolStripMenuItem.Text = UOPTimerToolStripMenuItem.Tag.ToString() & UOPTimerDialog.UOPTimer.ToString("F3") & " sec)"

            ' Long runs tick once per progress interval. Shorter runs use a single tick that spans
            ' the whole duration.
            If totalUOPTime_ms >= UPDATE_PROGRESS_BAR_MINIMUM Then
                tmrUOP.Interval = UOP_PROGRESS_BAR_UPDATE_INTERVAL
            Else
                tmrUOP.Interval = CType(UOPTimerDialog.UOPTimer * 1000.0, Int32)
            End If
        End If

    End Sub

    Private Sub ManageBorderAndSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdOptimizeSize.Click, cmdOptimizeAndLock.Click, cmdLockSize.Click, cmdUnlockSize.Click, mnuDefaultSizeLock.Click

        ' Both check marks are cleared first so that at most one ends up checked.
        ' mnuDefaultSizeLock matches no branch below, so it only clears them.
        cmdLockSize.Checked = False
        cmdUnlockSize.Checked = False
        If sender Is cmdOptimizeSize Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.OptimizeSize = True
            Me.MinimizeBox = True
            Me.MaximizeBox = True

            cmdUnlockSize.Checked = True
            Me.Refresh()
        ElseIf sender Is cmdLockSize Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            cmdLockSize.Checked = True
        ElseIf sender Is cmdUnlockSize Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.MinimizeBox = True
            Me.MaximizeBox = True
            Me.Refresh()
            cmdUnlockSize.Checked = True
        ElseIf sender Is cmdOptimizeAndLock Then
            ' OptimizeSize is applied while the border is still Sizable, and only then is the
            ' border locked to Fixed3D.
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.OptimizeSize = True
            Me.Refresh()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            cmdLockSize.Checked = True
        End If

    End Sub
#End Region

#Region "Frequency and Averages Labels on screen"

    Private Function FrequencyToString(ByVal fr As Double) As String
        ' Takes a frequency value in Hz and returns a scaled value and the correct units
        Dim units() As String = {"", " Hz", " kHz", " MHz", " GHz"}
        Dim number As Double

        ' A value picks the first unit it fits below. For example, 50000 gives "50 kHz" and 2.45E9
        ' gives "2.45 GHz". Values below 1000, including negative ones, stay in Hz.
        Select Case fr
            Case Is < 1000.0 'Range: 0 to 999.xxx
                FrequencyToString = fr.ToString & units(1)
            Case Is < 1000000.0   '1 MHz ' Range: I have seen the range go as high as almost 120000.0 (120 kHz)
                ' Convert frequency value to kHz
                number = (fr / 1000.0)
                FrequencyToString = number.ToString & units(2)
            Case Is < 1000000000.0   '1 GHz
                ' Convert frequency value to MHz
                number = (fr / 1000000.0)
                FrequencyToString = number.ToString & units(3)
            Case Else
                number = (fr / 1000000000.0)
                FrequencyToString = number.ToString & units(4)
        End Select

    End Function

    Friend Sub lblFreqValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFreqValue.Click
        Dim setFrequencyForm As New frmSetFrequency
        Dim measurementsPaused As Boolean

        ' PauseMeasurements reports whether measurements were running. Only in that case are they
        ' resumed in Finally, which also runs if setting the frequency throws.
        measurementsPaused = PauseMeasurements()

        Try

            setFrequencyForm.Frequency = _snsrState.Frequency

            If setFrequencyForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                _snsrState.Frequency = setFrequencyForm.Frequency
                ' The state is re-read after the set, so the dialog and the label show the
                ' frequency the sensor now reports rather than the one typed in.
                ReadSensorState()
                setFrequencyForm.Frequency = _snsrState.Frequency
                CType(Me.MdiParent, frmMain).pg.Refresh()

                'If the user clicked on the OK button, frmSetFrequency will automatically set the logging file names to blank strings.
                'If the user is in the middle of logging measurements to a file, we need to update the label at the top of the sensor form that
                'displays the active logging file name to the user so they do not think they lost all of their logged measurements when they
                'selected a new frequency or averaging value.
                '
                'In addition, this action closes the existing logging file and starts the new logging file so not only is the data still logged to
                'the file, but it is logged to a different file because the frequency or averaging value associated with the measurements changed.

                lblFreqValue.Text = setFrequencyForm.FrequencyString()
            End If

        Catch ex As Exception
            MessageBox.Show("Unable to set the frequency: " & ex.Message, "Error: Frequency Value", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            System.Windows.Forms.Application.DoEvents()
            If measurementsPaused = True Then
                ResumeMeasurements()
            End If
        End Try

    End Sub

    Friend Sub UpdateAveragesLabel()
        lblAveragesValue.Text = _snsrState.Averages.ToString()
    End Sub

    Friend Sub UpdateFrequencyLabel()
        lblFreqValue.Text = FrequencyToString(_snsrState.Frequency)
    End Sub
    Friend Sub UpdateTriggerSourceAndUpdateMode()
        mnuTriggerSourceImmediate.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
        mnuTriggerSourceExternal.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL
        mnuTriggerSourceInternal.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.INTERNAL

    End Sub

    Friend Sub lblAveragesValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAveragesValue.Click
        Dim setAveragesForm As New frmSetAverages
        Dim measurementsPaused As Boolean

        measurementsPaused = PauseMeasurements()

        Try

            setAveragesForm.Averages = _snsrState.Averages

            If setAveragesForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim avg As Double = setAveragesForm.Averages

                ' A NaN from the dialog leaves _snsrState.Averages and the label untouched.
                ' ReadSensorState still runs below.
                If Not Double.IsNaN(avg) Then
                    _snsrState.Averages = setAveragesForm.Averages
                    UpdateAveragesLabel()
                Else
                    ' User messed with the averages label so that the query for averages value returned the value 0.
                    MessageBox.Show("Averages must be a value from 1 to 1024", "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                'If the user clicked on the OK button, frmSetAverages will automatically set the logging file names to blank strings.
                'If the user is in the middle of logging measurements to a file, we need to update the label at the top of the sensor form that
                'displays the active logging file name to the user so they do not think they lost all of their logged measurements when they
                'selected a new frequency or averaging value.
                '
                'In addition, this action closes the existing logging file and starts the new logging file so not only is the data still logged to
                'the file, but it is logged to a different file because the frequency or averaging value associated with the measurements changed.

                ReadSensorState()
                CType(Me.MdiParent, frmMain).pg.Refresh()

            End If

        Catch ex As Exception
            ' Unable to set the averages but averages label will remain unchanged because UpdateAveragesLabel() wasn't called.

        Finally
            Application.DoEvents()
            If measurementsPaused = True Then
                ResumeMeasurements()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The settings are saved here and restored by TearDownRO, so the two must be called in pairs.
    ''' A second SetupRO without a teardown overwrites the saved values.
    ''' </summary>
    Private Sub SetupRO()
        saved_RO_MRATE = _snsrState.MeasuremntRate
        saved_RO_AVERAGE = _snsrState.Averages
        saved_RO_AVERAGE_STATE = _snsrState.AverageState
        saved_RO_SDET = _snsrState.StepDetect
        saved_RO_INIT_CONT = _snsrState.INT_CONT_TRIG
        saved_RO_Timer_Continuous = blnROResumeMeasurements
        saved_RO_ContinuousMeasurements = continuousMeasurements

        ' UOP can only be started from recorder out on sensors that have the UOP option and not
        ' the MIL option.
        If _snsrState.Opt_UOP = True And _snsrState.Opt_MIL = False Then
            mnuStartUOP.Enabled = True
        End If
        ' The mode menu stays disabled while recorder out is active and is re-enabled in
        ' TearDownRO.
        mnuMode.Enabled = False
    End Sub

    Private Sub TearDownRO()

        _snsrState.MeasuremntRate = saved_RO_MRATE
        _snsrState.Averages = saved_RO_AVERAGE
        _snsrState.AverageState = saved_RO_AVERAGE_STATE
        _snsrState.StepDetect = saved_RO_SDET
        _snsrState.INT_CONT_TRIG = saved_RO_INIT_CONT

        blnROResumeMeasurements = saved_RO_Timer_Continuous
        continuousMeasurements = saved_RO_ContinuousMeasurements

        mnuStartUOP.Enabled = False
        mnuMode.Enabled = True
    End Sub


    Private Sub cmdROToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartRO.Click
        ' Switch between Recorder Output mode and driven sweep measurements

        blnMeasurementPauseRequested = True
        blnROResumeMeasurements = PauseMeasurements()

        _snsrState.RecorderOutCallBack = False

        If _snsrState.RecorderOutState = False Then ' Now start recorder out
            ' SetupRO runs before the state is set, so it saves the settings from before recorder
            ' out.
            SetupRO()
            _snsrState.RecorderOutState = True
        Else
            TearDownRO()
            _snsrState.RecorderOutState = False
        End If

        ReadSensorState()
        CType(Me.MdiParent, frmMain).pg.Refresh()

        mnuStartRO.Text = CType(IIf(_snsrState.RecorderOutState, HALT_REC_OUT_CAPTION, START_REC_OUT_CAPTION), String)

        ' After either toggle direction, continuous measurements are left RUNNING.
        continuousMeasurements = CONTINUOUS_MEASUREMENTS.RUNNING
        _snsrState.RecorderOutCallBack = True
        blnMeasurementPauseRequested = False

    End Sub

    Private Function GetErrorMessages() As String()
        Dim msgs() As String = {}
        Dim returnMessage As ReturnStruct

        cmd = "SYST:ERR?"
        ' The SCPI error queue is read one entry per query until the instrument reports 0, "No
        ' error". Each other reply is appended in the order it was read.
        While True
            returnMessage = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            buf = returnMessage.rtnString
            buf = buf.Trim(CChar(vbNullChar))
            If buf.Contains("0") And buf.ToUpper.Contains("NO ERROR") Then
                Exit While
            Else
                ' The array grows by one slot per message.
                ReDim Preserve msgs(msgs.Length)
                msgs(msgs.GetUpperBound(0)) = buf
            End If
        End While
        Return msgs
    End Function

    Private Sub cmdErrorMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErrorMsgs.Click
        Dim Messages() As String
        Dim measurementsPaused As Boolean

        measurementsPaused = PauseMeasurements()

        Dim errorMessagesDialog As New dlgErrorMsgs

        errorMessagesDialog.DeviceSN = Me.devSN

        Dim freshErrorMessages() As String = {}
        freshErrorMessages = GetErrorMessages()

        If IsNothing(storedErrorMessages) Then
            Messages = New String() {}
        ElseIf storedErrorMessages.Count <= 0 Then
            Messages = New String() {}
        Else
            Messages = storedErrorMessages
        End If

        For Each item As String In freshErrorMessages
            ' ReDim Preserve builds a new array for Messages, so storedErrorMessages itself is not
            ' extended. Stored messages come first, followed by the fresh ones.
            ReDim Preserve Messages(Messages.Count)
            Messages(Messages.GetUpperBound(0)) = item
        Next

        ' The button colours go back to the default, because the queue has now been read.
        cmdErrorMsgs.ButtonBackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        cmdErrorMsgs.ButtonTextColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)

        If Messages.Count <= 0 Then
            MessageBox.Show("Error message queue is empty, no error messages", "Show Error Messages: " & devSN, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            errorMessagesDialog.Messages = Messages
            errorMessagesDialog.ShowDialog()
        End If

        If measurementsPaused = True Then
            ResumeMeasurements()
        End If

    End Sub
#End Region

#Region "Preset button and mode and logging labels and indicators"
    Private Sub SetMode(ByVal mode As SENSOR_MODES)
        'OLD: If the Sensor is in Recorder Out mode, then stop recorder out mode
        'NEW: If the Sensor is in Recorder Out or UOP mode, then stop recorder out mode
        'So, if we start out in UOP mode and select New Sensor Preset, then stop UOP and
        'go to Slow mode.

        ' We will check the active states (e.g. is recorder out active, is UOP active) before changing to
        'slow mode because the states for the measurement and preset states (normal, manual) must be respected

        Dim retString As String
        Dim nextUOPAfterErrorCheck As Boolean = False

        ' Sensors with neither the 001 nor the UOP option are always in NML mode, whatever mode is
        ' passed in.
        If (_snsrState.Opt_001 = False) And (_snsrState.Opt_UOP = False) Then
            snsrMode = SENSOR_MODES.NML
        End If
        ' The sensor is queried only when the mode is unknown. A known mode leaves snsrMode as it
        ' was.
        If (mode = SENSOR_MODES.MODE_IS_UNKNOWN) Then
            Dim returnMessage As ReturnStruct

            returnMessage = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*OPT?")
            retString = returnMessage.rtnString

            If retString.Length <= 0 Then
                retString = " "
            End If

            ' A MIL sensor never offers UOP mode, even if UOP is listed among its options.
            If retString.Contains("MIL") = False Then
                If retString.Contains(_snsrState.Opt_UOP_STR) Then
                    cmd = "UOP:ACT?"
                    returnMessage = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    buf = returnMessage.rtnString
                    buf = buf.Trim(CChar(vbNullChar))

                    'Make sure the labeling below matches the labeling in frmSensor.vb when you default to UOP mode during startup
                    'NOTE: This method seems to default to UOP mode when a sensor is first turned on, so as long as the sensor is in NonSaving mode 
                    'when it is last turned off, it should not default to UOP mode when turned on under either of the screens below.
                    If buf.ToUpper.Contains("BAS") = True Or buf.ToUpper.Contains("NSAV") = True Then
                        mode = SENSOR_MODES.UOP
                        nextUOPAfterErrorCheck = True
                    End If
                Else
                    mnuModeUOP.Enabled = False
                End If
            Else
                mnuModeUOP.Enabled = False
            End If


            If retString.Contains(_snsrState.Opt_001_STR) = True Then
                ' The recorder out state is checked only when UOP did not already set the mode, so
                ' UOP takes precedence.
                If (mode = SENSOR_MODES.MODE_IS_UNKNOWN) Then
                    cmd = "OUTP:REC:STAT?"
                    returnMessage = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    buf = returnMessage.rtnString
                    buf = buf.Trim(CChar(vbNullChar))

                    If buf.ToUpper.Contains("1") Then
                        mode = SENSOR_MODES.RECORDER_OUT
                        mnuStartRO.Text = HALT_REC_OUT_CAPTION
                    End If
                End If
            Else
                mnuModeRecorderOut.Enabled = False
            End If
            ' Anything not identified falls back to NML.
            If mode = SENSOR_MODES.MODE_IS_UNKNOWN Then
                mode = SENSOR_MODES.NML
            End If
            snsrMode = mode
        Else
            nextUOPAfterErrorCheck = False
        End If

        frmMain.pg.Refresh()

        If nextUOPAfterErrorCheck = True Then
            ResumeUOP()
        End If

    End Sub

    Private Sub UncheckAllModeMenus()
        ' Annoying but necessary to prevent too many clicks when switching from one mode to another
        For Each mnuObj As Object In mnuMode.DropDownItems
            ' The type check skips separators and any other non-menu entries in the dropdown.
            If TypeOf mnuObj Is System.Windows.Forms.ToolStripMenuItem Then
                mnuObj.Checked = False
            End If
        Next

    End Sub

    Private Sub CheckModeMenuAndSetModeMenuText(ByVal mnu As System.Windows.Forms.ToolStripMenuItem)
        mnu.Checked = True
        mnuMode.Text = mnuMode.Tag.ToString() & mnu.Text
    End Sub

    Private Sub presetTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles presetTimer.Elapsed

        ' System.Timers.Timer raises Elapsed on a worker thread, so the handler re-enters itself
        ' on the UI thread. If that Invoke fails, for example because the form is gone, the preset
        ' is skipped.
        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf presetTimer_Elapsed)
            Try
                Me.Invoke(d, New Object() {sender, e})
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            ' The timer is stopped and released before ExecutePreset runs, so this timer does not
            ' trigger the preset again.
            presetTimer.Enabled = False
            presetTimer.Dispose()
            presetTimer = Nothing
            ExecutePreset()
        End If

    End Sub

    ''' <summary>
    ''' This returns True when no logging is active, or when the user agrees and logging is stopped.
    ''' It returns False when the user declines. If both are checked, overwrite logging is the one
    ''' stopped.
    ''' </summary>
    Private Function RequestLoggingHalt() As Boolean
        Dim userResponse As Boolean

        If mnuLogOverwriteEnabled.Checked = True Or mnuLogAppendEnabled.Checked = True Then
            If mnuLogOverwriteEnabled.Checked = True Then
                userResponse = MessageBox.Show("Halt logging to files?", "Preset Normal", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
                If userResponse = True Then
                    StopOverwriteLogging()
                    Return True
                End If
            Else ' Append Logging must be enabled
                userResponse = MessageBox.Show("Halt logging to files?", "Preset Normal", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
                If userResponse = True Then
                    StopAppendLogging()
                    Return True
                End If
            End If
        Else
            Return True
        End If
        Return False
    End Function

    Private Sub SetUOPActiveOnStartup()

        lblUOPInProgress.Visible = True

        CheckModeMenuAndSetModeMenuText(mnuModeUOP)
        snsrMode = SENSOR_MODES.UOP
        SetMode(snsrMode)

        measState.SWMeasState = STATE_ENUM.UOP_ACTIVE

        SetupButtons()
        SetupMenus()

        _snsrState._UOPInProgress = True

        ' This is set again because SetMode can reset snsrMode to NML on sensors without the 001
        ' and UOP options.
        snsrMode = SENSOR_MODES.UOP

    End Sub
#End Region

End Class
