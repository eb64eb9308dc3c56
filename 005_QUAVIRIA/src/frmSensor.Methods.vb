' Methods of frmSensor that its files call but no file declared, written from their callers: the
' construction of the timers and delegates the fields name, reading the sensor's state back, the
' measurement loop (FETC?/READ?, NewData), the buttons and menus per mode, and the handlers no file
' had.
Partial Public Class frmSensor

    ''' <summary>
    ''' The area the reading is drawn in: the client area less the strips and panels docked at the
    ''' top and bottom (as in frmMeasurement).
    ''' </summary>
    Private Sub CalculateNewDrawingRectangle()
        Dim tmp As Drawing.Size = Me.ClientSize

        Me.drawingRect = New Drawing.RectangleF(0, Me.t_DockingOffset, tmp.Width, tmp.Height - Me.t_DockingOffset - Me.b_DockingOffset - 2)
    End Sub

    ''' <summary>
    ''' Stops the measurement loop: the latency timer, the time-out bar and any read in progress.
    ''' Returns True only if measurements were running, so the caller resumes only what it paused.
    ''' </summary>
    Friend Function PauseMeasurements() As Boolean
        Dim wasMeasuring As Boolean
        SyncLock slObject
            wasMeasuring = measState.measure Or measLatencyTimer.Enabled
            measLatencyTimer.Stop()
            measState.measure = False
            pbTimeOut.StopTMO()
            If wasMeasuring Then _snsr.Abort()
        End SyncLock
        Return wasMeasuring
    End Function

    ''' <summary>
    ''' Starts the loop again after PauseMeasurements: the continuous states re-arm the latency
    ''' timer; in single mode the next measurement waits for the Measure button.
    ''' </summary>
    Friend Sub ResumeMeasurements()
        If snsrMode = SENSOR_MODES.RECORDER_OUT And mnuTSContinuous.Checked Then
            ' Recorder out keeps its own states (RO_INACTIVE, RO_ACTIVE) while the loop runs on.
            measLatencyTimer.Interval = Latency()
            measLatencyTimer.Start()
        Else
            frmSensor_MeasurementLoopRestart(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Drains the sensor's error queue into storedErrorMessages, which cmdErrorMsgs shows and
    ''' empties, and marks the button while messages wait there.
    ''' </summary>
    Friend Sub ReadAndStoreErrorMessages()
        Dim errors() As String = GetErrorMessages()
        If IsNothing(storedErrorMessages) Then storedErrorMessages = {}
        For Each msg As String In errors
            ReDim Preserve storedErrorMessages(storedErrorMessages.Length)
            storedErrorMessages(storedErrorMessages.GetUpperBound(0)) = msg
        Next
        If storedErrorMessages.Length > 0 Then
            Me.cmdErrorMsgs.ButtonBackColor = Color.Red
            Me.cmdErrorMsgs.ButtonTextColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Puts the activity indicator back on its first character.
    ''' </summary>
    Private Sub ResetTickleCharacter()
        tsTickler.Tag = tickleCharacters.GetLowerBound(0)
        tsTickler.Text = tickleCharacters(tsTickler.Tag)
    End Sub

    ''' <summary>
    ''' Reads back from the sensor the settings named in the command mask (SetCmdMask) into
    ''' _snsrState, whose fields the read-only state (CSensorState_RO) shows as well. Each setting
    ''' is asked with the header its setter sends, followed by "?".
    ''' </summary>
    Friend Sub ReadSensorState()
        Dim st As CSensorState = _snsrState
        Dim m As ExecStateCmds = _cmdMask
        If IsNothing(st) Or IsNothing(_snsr) Then Exit Sub
        If (m And ExecStateCmds.SERV_SENS_SNUM) <> 0 Then st._serialNumber = AskSensor("SERV:SENS:SNUM?", st._serialNumber)
        If (m And ExecStateCmds.SERV_SENS_TYPE) <> 0 Then st._modelNumber = AskSensor("SERV:SENS:TYPE?", st._modelNumber)
        If (m And ExecStateCmds.SERV_VERS_SYST) <> 0 Then st._fwVer = AskSensor("SERV:VERS:SYST?", st._fwVer)
        If (m And ExecStateCmds.SERV_VERS_PROC) <> 0 Then st._HW_FPGAVer = AskSensor("SERV:VERS:PROC?", st._HW_FPGAVer)
        If (m And ExecStateCmds.OPT) <> 0 Then
            st._options = AskSensor("*OPT?", st._options)
            Dim opt As String = st._options.ToUpper
            st._opt_001 = opt.Contains(st.Opt_001_STR) : st._opt_003 = opt.Contains(st.Opt_003_STR)
            st._opt_CW3 = opt.Contains(st.Opt_CW3_STR) : st._opt_C03 = opt.Contains(st.Opt_C03_STR)
            st._opt_SPI = opt.Contains(st.Opt_SPI_STR) : st._opt_UOP = opt.Contains(st.Opt_UOP_STR)
            st._opt_MIL = opt.Contains(st.Opt_MIL_STR) : st._opt_ML2 = opt.Contains(st.Opt_ML2_STR)
        End If
        If (m And ExecStateCmds.SERV_SENS_FREQ_MAX) <> 0 Then st._frequencyMaximum = AskNumber("SERV:SENS:FREQ:MAX?", st._frequencyMaximum)
        If (m And ExecStateCmds.SERV_SENS_FREQ_MIN) <> 0 Then st._frequencyMinimum = AskNumber("SERV:SENS:FREQ:MIN?", st._frequencyMinimum)
        If (m And ExecStateCmds.SERV_SENS_POW_USAB_MAX) <> 0 Then st._powerMaximum = AskNumber("SERV:SENS:POW:USAB:MAX?", st._powerMaximum)
        If (m And ExecStateCmds.SERV_SENS_POW_USAB_MIN) <> 0 Then st._powerMinimum = AskNumber("SERV:SENS:POW:USAB:MIN?", st._powerMinimum)
        If (m And ExecStateCmds.AVER_COUN) <> 0 Then st._averages = CInt(AskNumber("SENS:AVER:COUN?", st._averages))
        If (m And ExecStateCmds.AVER_COUN_AUTO) <> 0 Then st._autoAverage = AskNumber("AVER:COUN:AUTO?", IIf(st._autoAverage, 1, 0)) <> 0
        If (m And ExecStateCmds.AVER_STAT) <> 0 Then st._averageState = AskNumber("AVER:STAT?", IIf(st._averageState, 1, 0)) <> 0
        If (m And ExecStateCmds.AVER_SDET) <> 0 Then st._stepDetect = AskNumber("AVER:SDET?", IIf(st._stepDetect, 1, 0)) <> 0
        If (m And ExecStateCmds.MRAT) <> 0 Then
            Dim rate As String = AskSensor("MRAT?", st._MRAT.ToString).ToUpper
            st._MRAT = IIf(rate.StartsWith("DOUB"), MEASUREMENT_RATE.DOUBLE, IIf(rate.StartsWith("FAST"), MEASUREMENT_RATE.FAST, MEASUREMENT_RATE.NORMAL))
        End If
        If (m And ExecStateCmds.FREQ) <> 0 Then st._frequency = AskNumber("FREQ?", st._frequency)
        If (m And ExecStateCmds.SENS_POW_AC_RANG) <> 0 Then st._range = CInt(AskNumber("POW:AC:RANG?", st._range))
        If (m And ExecStateCmds.SENS_POW_AC_RANG_AUTO) <> 0 Then st._rangeAuto = AskNumber("POW:AC:RANG:AUTO?", IIf(st._rangeAuto, 1, 0)) <> 0
        If (m And ExecStateCmds.CORR_DCYC) <> 0 Then st._dutyCycle = AskNumber("CORR:DCYC?", st._dutyCycle)
        If (m And ExecStateCmds.CORR_DYCC_STAT) <> 0 Then st._dutyCycleState = AskNumber("CORR:DCYC:STAT?", IIf(st._dutyCycleState, 1, 0)) <> 0
        If (m And ExecStateCmds.CORR_GAIN2) <> 0 Then st._gain2Corr = AskNumber("CORR:GAIN2?", st._gain2Corr)
        If (m And ExecStateCmds.CORR_GAIN2_STAT) <> 0 Then st._gain2CorrState = AskNumber("CORR:GAIN2:STAT?", IIf(st._gain2CorrState, 1, 0)) <> 0
        If (m And ExecStateCmds.UNIT_POW) <> 0 Then st._units = IIf(AskSensor("UNIT:POW?", "DBM").ToUpper.StartsWith("W"), MEAS_UNITS.W, MEAS_UNITS.dBm)
        If (m And ExecStateCmds.INIT_CONT) <> 0 Then st._continuousTrigger = AskNumber("INIT:CONT?", IIf(st._continuousTrigger, 1, 0)) <> 0
        If (m And ExecStateCmds.TRIG_SOUR) <> 0 Then
            Dim src As String = AskSensor("TRIG:SOUR?", "IMM").ToUpper
            st._triggerSource = IIf(src.StartsWith("INT"), TRIGGER_SOURCE.INTERNAL, IIf(src.StartsWith("EXT"), TRIGGER_SOURCE.EXTERNAL, TRIGGER_SOURCE.IMMEDIATE))
        End If
        If (m And ExecStateCmds.TRIG_SLOP) <> 0 Then st._triggerSlope = IIf(AskSensor("TRIG:SLOP?", "POS").ToUpper.StartsWith("NEG"), TRIGGER_SLOPE.NEGATIVE, TRIGGER_SLOPE.POSITIVE)
        If (m And ExecStateCmds.TRIG_LEV) <> 0 Then st._triggerLevel = AskNumber("TRIG:LEV?", st._triggerLevel)
        If (m And ExecStateCmds.TRIG_HYST) <> 0 Then st._triggerHysteresis = AskNumber("TRIG:HYST?", st._triggerHysteresis)
        If (m And ExecStateCmds.TRIG_DELAY) <> 0 Then st._triggerDelay = AskNumber("TRIG:DEL?", st._triggerDelay)
        If (m And ExecStateCmds.TRIG_DELAY_AUTO) <> 0 Then st._triggerDelayAuto = AskNumber("TRIG:DELAY:AUTO?", IIf(st._triggerDelayAuto, 1, 0)) <> 0
        If (m And ExecStateCmds.INP_TRIG_IMP) <> 0 Then st._inputTriggerImpedance = IIf(AskSensor("INP:TRIG:IMP?", "HIGH").ToUpper.StartsWith("LOW"), TRIGGER_IMPEDANCE.LOW, TRIGGER_IMPEDANCE.HIGH)
        If (m And ExecStateCmds.OUTP_REC_LIM_LOW) <> 0 Then st._recorderOutLowerLimit = AskNumber("OUTP:REC:LIM:LOW?", st._recorderOutLowerLimit)
        If (m And ExecStateCmds.OUTP_REC_LIM_UPP) <> 0 Then st._recorderOutUpperLimit = AskNumber("OUTP:REC:LIM:UPP?", st._recorderOutUpperLimit)
        If (m And ExecStateCmds.OUTP_REC_STAT) <> 0 And st._opt_001 Then st._recorderOutState = AskSensor("OUTP:REC:STAT?", "0").Contains("1")
        If (m And ExecStateCmds.UOP_BAS_ROEN) <> 0 And st._opt_UOP Then
            st._UOCROEn = AskNumber("UOP:BAS:ROEN?", IIf(st._UOCROEn, 1, 0)) <> 0
            st._UOP_Latency = CSng(AskNumber("UOP:INT?", st._UOP_Latency))
        End If
        Me.UpdateAveragesLabel()
    End Sub

    ''' <summary>
    ''' One query of ReadSensorState: the reply without NUL padding, or dflt if none came.
    ''' </summary>
    Private Function AskSensor(ByVal query As String, ByVal dflt As String) As String
        Dim r As ReturnStruct = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, query)
        If r.rtnType <> RETURN_TYPES.STRING_RETURN OrElse IsNothing(r.rtnData) Then Return dflt
        Dim s As String = r.rtnData.Trim(Chr(0)).Trim
        If s.Length = 0 Then Return dflt
        Return s
    End Function

    Private Function AskNumber(ByVal query As String, ByVal dflt As Double) As Double
        Dim s As String = AskSensor(query, Nothing)
        If IsNothing(s) OrElse Not IsNumeric_USA(s) Then Return dflt
        Return SensorStringToDouble(s)
    End Function

    ''' <summary>
    ''' A reading as the sensor sends it (text, "-INF"/"+INF", or a #14 block of one little-endian
    ''' Single) in the sensor's units.
    ''' </summary>
    Friend Shared Function ReadingFromReply(ByVal rtn As ReturnStruct) As Double
        If rtn.rtnType = RETURN_TYPES.BINARY_RETURN Then Return BitConverter.ToSingle(rtn.binaryData, 3)
        Dim s As String = rtn.rtnData.Trim(Chr(0)).Trim.ToUpper
        If s.Contains("-INF") Then Return Double.NegativeInfinity
        If s.Contains("INF") Then Return Double.PositiveInfinity
        Return SensorStringToDouble(s)
    End Function

    ''' <summary>
    ''' A reading in dBm, as the sinks of NewData take it: watts are referred to 1 mW.
    ''' </summary>
    Friend Shared Function ReadingInDBm(ByVal value As Double, ByVal units As MEAS_UNITS) As Double
        If units = MEAS_UNITS.W Then Return 10 * Math.Log10(value / 0.001)
        Return value
    End Function

#Region "Measurement loop"

    ''' <summary>
    ''' One pass of the loop (raised by measLatencyTimer_Elapsed): asks for the reading with FETC?
    ''' when the display follows intermediate results and with READ? when it waits for a completed
    ''' measurement. The reply comes back through _snsr_ReadReturn.
    ''' </summary>
    Private Sub frmSensor_MeasurementLoop() Handles Me.MeasurementLoop
        If HALT_ALL Or blnExp_StopAllMeasurements Then Exit Sub
        SyncLock slObject
            If Not measState.measure Then Exit Sub
            If snsrMode = SENSOR_MODES.TRACE Then
                ' Trace mode: one sweep per pass, again at the latency while continuous.
                ReadTrace()
                If mnuTSContinuous.Checked Then measLatencyTimer.Start() Else measState.measure = False
                Exit Sub
            End If
            If snsrMode <> SENSOR_MODES.NML And snsrMode <> SENSOR_MODES.RECORDER_OUT Then Exit Sub
            If mnuTSUpdateIntermediateResults.Checked Then
                _fetchOrRead = FETCH_READ.FETCH
            Else
                _fetchOrRead = FETCH_READ.READ
            End If
            If mnuTSSingle.Checked And mnuTSClearDisaplyOnStart.Checked Then ClearMeasuredValue()
            pbTimeOut.TMO = _snsrState.TimeOut_ms
            pbTimeOut.StartTMO()
            _snsr.SendCommand(THREADING_MODEL.THREADED, IIf(_fetchOrRead = FETCH_READ.FETCH, FETCH_CMD, READ_CMD))
        End SyncLock
    End Sub

    ''' <summary>
    ''' The reply to FETC?/READ?, raised on the sender's thread: shows it, hands it to the sinks and
    ''' the log file, then starts the next pass at the chosen latency (continuous) or waits for the
    ''' Measure button (single).
    ''' </summary>
    Private Sub _snsr_ReadReturn(ByVal rtn As ReturnStruct) Handles _snsr.ReadReturn
        If Me.InvokeRequired Then
            Try
                Me.BeginInvoke(New Action(Of ReturnStruct)(AddressOf _snsr_ReadReturn), rtn)
            Catch ex As Exception
            End Try
            Exit Sub
        End If
        If HALT_ALL Or Me.IsDisposed Then Exit Sub
        SyncLock slObject
            If Not measState.measure Then Exit Sub
            pbTimeOut.StopTMO()
            If rtn.rtnType = RETURN_TYPES.STRING_RETURN Or rtn.rtnType = RETURN_TYPES.BINARY_RETURN Then
                Try
                    ShowReading(ReadingFromReply(rtn))
                Catch ex As Exception
                    ReadAndStoreErrorMessages()
                End Try
            ElseIf rtn.rtnType = RETURN_TYPES.TIMEDOUT Then
                frmSensor_TimedOut(pbTimeOut, EventArgs.Empty)
                Exit Sub
            End If
            If mnuTSContinuous.Checked Then
                measLatencyTimer.Interval = Latency()
                measLatencyTimer.Start()
            Else
                measState.measure = False
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shows a reading (in the sensor's units) with the min/max hold or relative value, raises
    ''' NewData in dBm and writes the log row.
    ''' </summary>
    Private Sub ShowReading(ByVal value As Double)
        rtnVal = value
        MeasCntr += 1
        If RelativeEnabledToolStripMenuItem.Checked Then
            dblRelativeValue = ReadingInDBm(rtnVal, _snsrState.Units) - ReadingInDBm(dblRelativeReference, _snsrState.Units)
            lblMinMaxHold.Text = String.Format("{0,8}", dblRelativeValue.ToString("F" & CInt(_snsrState.DispRes))) & " dB"
        ElseIf MinMaxOnToolStripMenuItem.Checked Then
            If Double.IsNaN(minMaxHoldValue) Then
                minMaxHoldValue = rtnVal
            ElseIf MinHoldToolStripMenuItem.Checked Then
                minMaxHoldValue = Math.Min(rtnVal, minMaxHoldValue)
            Else
                minMaxHoldValue = Math.Max(rtnVal, minMaxHoldValue)
            End If
            lblMinMaxHold.Text = IIf(MinHoldToolStripMenuItem.Checked, "Min ", "Max ") & ValueString(minMaxHoldValue).Trim
        End If
        UpdateOffsets()
        RaiseEvent NewData(Me, ReadingInDBm(rtnVal, _snsrState.Units))
        If logData And Not IsNothing(logStream) Then
            logStream.WriteLine(DataLogString(rtnVal))
            logStream.Flush()
        End If
        TickleCharacter()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Raises NewOffset, the dB the sensor adds to its readings (duty cycle and gain correction),
    ''' when it changes or a sink window was added since, as frmSimSensor.UpdateOffsets does.
    ''' </summary>
    Private Sub UpdateOffsets()
        Static lastOffset As Double = 0
        Dim offset As Double = 0
        If _snsrState.DutyCycleState And _snsrState.DutyCycle > 0 Then offset = 10 * Math.Log10(100 / _snsrState.DutyCycle)
        If _snsrState.Gain2CorrectionState Then offset += _snsrState.Gain2Correction
        If offset <> lastOffset Or _newMeasurementSink Then
            lastOffset = offset
            _newMeasurementSink = False
            RaiseEvent NewOffset(Me, offset)
        End If
    End Sub

    ''' <summary>
    ''' A value in the display's units and resolution, as the paint handler draws it.
    ''' </summary>
    Private Function ValueString(ByVal v As Double) As String
        If _snsrState.Units = MEAS_UNITS.W Then Return ConvertWatts2PrefixedWatts_String(v, CInt(_snsrState.DispRes))
        If Double.IsNegativeInfinity(v) Then Return String.Format("{0,8}", "---") & " dBm"
        Return String.Format("{0,8}", v.ToString("F" & CInt(_snsrState.DispRes))) & " dBm"
    End Function

    ''' <summary>
    ''' Steps the activity indicator on to its next character.
    ''' </summary>
    Private Sub TickleCharacter()
        Dim idx As Integer = CInt(tsTickler.Tag) + 1
        If idx > tickleCharacters.GetUpperBound(0) Then idx = tickleCharacters.GetLowerBound(0)
        tsTickler.Tag = idx
        tsTickler.Text = tickleCharacters(idx)
    End Sub

    ''' <summary>
    ''' SUFC: stops the loop before a setting changes; RSML then starts it again.
    ''' </summary>
    Private Sub SetupForChange()
        savedSetupForChange = measState
        measLatencyTimer.Stop()
        measState.measure = False
        pbTimeOut.StopTMO()
    End Sub

    ''' <summary>
    ''' RSML, RSML_Intermediate, RSML_WhenComplete: the state is set by the caller; the continuous
    ''' states re-arm the latency timer.
    ''' </summary>
    Private Sub ReStartMeasurementLoop()
        frmSensor_MeasurementLoopRestart(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' ClearMeasuredValue: the display shows dashes (-INF) and the hold starts again.
    ''' </summary>
    Private Sub ClearMeasurement()
        rtnVal = Double.NegativeInfinity
        minMaxHoldValue = Double.NaN
        lblMinMaxHold.Text = Nothing
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' SetupForSingleMeasurements: the Trigger menu's Single; the loop stops and the Measure button
    ''' (or Enter) starts each measurement.
    ''' </summary>
    Private Sub SetupSingleMeasurements()
        SyncLock slObject
            SUFC()
            mnuTSSingle.Checked = True
            mnuTSContinuous.Checked = False
            If measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES Then
                measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES
            ElseIf measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES Then
                measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES
            End If
            SetupButtons()
            mnuTrigger.Text = mnuTrigger.Tag.ToString & "Sngl"
            mnuTrigger.ToolTipText = "Trigger mode is single"
        End SyncLock
    End Sub

    ''' <summary>
    ''' Abort (cmdAbort) has put the state on single: the measurement in progress ends.
    ''' </summary>
    Private Sub frmSensor_StateTransitionManagerEvent_0() Handles Me.StateTransitionManagerEvent_0
        abortClicked = True
        SetupSingleMeasurements()
        _snsr.Abort()
    End Sub

    Private Sub _measLatencyRestartTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _measLatencyRestartTimer.Elapsed
        ResumeMeasurements()
    End Sub

#End Region

    ''' <summary>
    ''' Enables the buttons for the current mode and measurement state.
    ''' </summary>
    Friend Sub SetupButtons()
        Dim measuring As Boolean = (snsrMode = SENSOR_MODES.NML) Or (snsrMode = SENSOR_MODES.RECORDER_OUT) Or (snsrMode = SENSOR_MODES.TRACE)
        Dim sngl As Boolean = (measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES) Or (measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES)
        cmdMeasure.Enabled = measuring And sngl
        cmdMeasure.ButtonBackColor = IIf(cmdMeasure.Enabled, Color.Green, Color.FromKnownColor(KnownColor.Control))
        cmdMeasure.ButtonTextColor = IIf(cmdMeasure.Enabled, Color.White, Color.FromKnownColor(KnownColor.ControlText))
        cmdAbort.Enabled = measuring And Not sngl
        cmdRefreshAvgs.Enabled = measuring
        cmdMeasure.Visible = snsrMode <> SENSOR_MODES.UOP
        cmdAbort.Visible = cmdMeasure.Visible
        cmdRefreshAvgs.Visible = cmdMeasure.Visible
    End Sub

    ''' <summary>
    ''' Enables the menus for the current mode and measurement state.
    ''' </summary>
    Friend Sub SetupMenus()
        Dim ro As Boolean = snsrMode = SENSOR_MODES.RECORDER_OUT
        Dim uop As Boolean = snsrMode = SENSOR_MODES.UOP
        Dim uopRunning As Boolean = uop And measState.SWMeasState = STATE_ENUM.UOP_ACTIVE Or _snsrState._UOPInProgress
        mnuStartRO.Visible = ro And Not _snsrState._recorderOutState : tssMnuStartRO.Visible = ro
        mnuHaltRO.Visible = ro And _snsrState._recorderOutState : tssMnuHaltRO.Visible = ro
        mnuUOP.Visible = uop : tssMnuUOP.Visible = uop
        mnuStartUOP.Visible = (uop And Not uopRunning) Or (ro And _snsrState.Opt_UOP And Not _snsrState.Opt_MIL) : tssMnuStartUOP.Visible = mnuStartUOP.Visible
        mnuHaltUOP.Visible = uopRunning : tssMnuHaltUOP.Visible = uopRunning
        mnuTrigger.Enabled = snsrMode = SENSOR_MODES.NML Or ro
        mnuModeRecorderOut.Enabled = _snsrState.Opt_001
        mnuModeUOP.Enabled = _snsrState.Opt_UOP And Not _snsrState.Opt_MIL
        mnuModeTrace.Checked = snsrMode = SENSOR_MODES.TRACE
        Dim havePreset As Boolean = My.Settings.USER_DEFINED_STATE <> ""
        mnuModeUserDefinedPreset.Enabled = havePreset And snsrMode = SENSOR_MODES.NML
        UserPresetOnStartupToolStripMenuItem.Enabled = havePreset
        UserPresetOnStartupToolStripMenuItem.Checked = My.Settings.USER_DEFINED_STATE_STARTUP
        ClearUserPresetToolStripMenuItem.Enabled = havePreset
        mnuLogInsertCommand.Enabled = mnuLogAppendEnabled.Checked Or mnuLogOverwriteEnabled.Checked
    End Sub

End Class
