' frmSensor's construction (the timers, delegates and drawing fields its files use but never
' create) and the handlers of its controls that no file had, written from their names.
Partial Public Class frmSensor

    ''' <summary>
    ''' Wingdings clock faces (1 to 12 o'clock) for the activity indicator tsTickler.
    ''' </summary>
    Private Const FIRST_CLOCK_FACE As Integer = &HB7

    ''' <summary>
    ''' Disposes what the designer made in components (the form's timers among them) with the form,
    ''' so no timer of a closed window ticks on.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        slObject = New Object
        objRefresh = New Object
        _slReadReturned = New Object
        stdFont = New Font(FIXED_PITCH_FONT_NAME, 10)
        ReDim tickleCharacters(11)
        For i As Integer = 0 To 11
            tickleCharacters(i) = ChrW(FIRST_CLOCK_FACE + i)
        Next
        ' The form's Tag holds its default size, "550, 210".
        Dim wh() As String = Me.Tag.ToString.Split(","c)
        DEFAULT_SIZE = New Size(CInt(wh(0)), CInt(wh(1)))
        TMO_ms = DEFAULT_TIME_OUT_ms
        minMaxHoldValue = Double.NaN
        rtnVal = Double.NegativeInfinity

        measLatencyTimer = New System.Timers.Timer(C_iWrite_iRead.DFLT_MEASUREMENT_LATENCY)
        measLatencyTimer.AutoReset = False
        _measLatencyRestartTimer = New System.Timers.Timer(1000)
        _measLatencyRestartTimer.AutoReset = False
        _modeSwitchDelay = New System.Timers.Timer(100)
        _modeSwitchDelay.AutoReset = False

        SUFC = AddressOf SetupForChange
        RSML = AddressOf ReStartMeasurementLoop
        RSML_Intermediate = AddressOf ReStartMeasurementLoop
        RSML_WhenComplete = AddressOf ReStartMeasurementLoop
        Latency = AddressOf GetMeasurementLatency
        ClearMeasuredValue = AddressOf ClearMeasurement
        SetupForSingleMeasurements = AddressOf SetupSingleMeasurements

        measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
        _userDefinedPresetWithThisVersion_Ok = My.Settings.USER_DEFINED_STATE.StartsWith(UserPresetVersion() & ControlChars.Tab)
    End Sub

#Region "Measure buttons"

    ''' <summary>
    ''' Starts the averaging again: the next pass of the loop re-sends the frequency.
    ''' </summary>
    Private Sub cmdRefreshAvgs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefreshAvgs.Click
        SyncLock objRefresh
            _blnPerfromARefresh = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Resets the min/max hold, or with relative on takes the last reading as the new reference.
    ''' </summary>
    Private Sub cmdResetMinMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResetMinMax.Click
        If RelativeEnabledToolStripMenuItem.Checked Then
            dblRelativeReference = rtnVal
        End If
        minMaxHoldValue = Double.NaN
        lblMinMaxHold.Text = Nothing
    End Sub

    Private Sub cmdResetMinMax_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResetMinMax.Load
        ToolTip1.SetToolTip(cmdResetMinMax, "Resets the min/max hold or the relative reference")
    End Sub

    ''' <summary>
    ''' The panels hold the buttons and labels; their height is part of the drawing rectangle.
    ''' </summary>
    Private Sub Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint, Panel2.Paint
        CalculateDockingOffsets()
    End Sub

#End Region

#Region "Mode menu: user preset, trace, close"

    ''' <summary>
    ''' The user preset, kept in My.Settings.USER_DEFINED_STATE as tab-separated fields: program
    ''' version, frequency, averages, units, resolution, trigger source, intermediate updates,
    ''' measurement rate, latency (ms), continuous.
    ''' </summary>
    Private Shared Function UserPresetVersion() As String
        Return My.Application.Info.Version.ToString
    End Function

    Private Sub SetAsUserPresetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetAsUserPresetToolStripMenuItem.Click
        Dim t As String = ControlChars.Tab
        My.Settings.USER_DEFINED_STATE = UserPresetVersion() & t & DoubleToSensorString(_snsrState.Frequency) & t & _
            _snsrState.Averages & t & CInt(_snsrState.Units) & t & CInt(_snsrState.DispRes) & t & CInt(_snsrState.TriggerSource) & t & _
            IIf(mnuTSUpdateIntermediateResults.Checked, 1, 0) & t & CInt(_snsrState.MeasuremntRate) & t & GetMeasurementLatency() & t & _
            IIf(mnuTSContinuous.Checked, 1, 0)
        My.Settings.Save()
        _userDefinedPresetWithThisVersion_Ok = True
        SetupMenus()
    End Sub

    Private Sub UserPresetOnStartupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserPresetOnStartupToolStripMenuItem.Click
        ' CheckOnClick has already turned the check over.
        My.Settings.USER_DEFINED_STATE_STARTUP = UserPresetOnStartupToolStripMenuItem.Checked
        My.Settings.Save()
    End Sub

    Private Sub ClearUserPresetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearUserPresetToolStripMenuItem.Click
        My.Settings.USER_DEFINED_STATE = ""
        My.Settings.USER_DEFINED_STATE_STARTUP = False
        My.Settings.Save()
        _userDefinedPresetWithThisVersion_Ok = False
        SetupMenus()
    End Sub

    ''' <summary>
    ''' Mode menu, User Preset: puts the saved preset on the sensor and the menus.
    ''' </summary>
    Private Sub ApplyUserDefinedPreset()
        Dim f() As String = My.Settings.USER_DEFINED_STATE.Split(ControlChars.Tab)
        If f.Length < 10 Then Exit Sub
        _snsrState.Frequency = SensorStringToDouble(f(1))
        _snsrState.Averages = CInt(f(2))
        _snsrState.Units = CInt(f(3))
        _snsrState.DispRes = CInt(f(4))
        _snsrState.TriggerSource = CInt(f(5))
        UpdateTriggerSource(_snsrState.TriggerSource)
        _snsrState.MeasuremntRate = CInt(f(7))
        SetMeasurementLatency(CInt(f(8)))
        If f(6) = "1" Then mnuTSUpdateIntermediateResults.PerformClick() Else mnuTSUpdateCompleteMeasurement.PerformClick()
        If f(9) = "1" Then mnuTSContinuous.PerformClick() Else mnuTSSingle.PerformClick()
        UpdateGUIPropertyValues()
    End Sub

    ''' <summary>
    ''' Mode menu, Trace: the trace window (frmTrace) shows the sensor's power against time.
    ''' </summary>
    Private Sub mnuModeTrace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModeTrace.Click
        If snsrMode = SENSOR_MODES.TRACE Then
            mnuModeNormal.PerformClick()
            Exit Sub
        End If
        PauseMeasurements()
        UncheckAllModeMenus()
        MinMaxOff()
        snsrMode = SENSOR_MODES.TRACE
        CheckModeMenuAndSetModeMenuText(mnuModeTrace)
        lblTraceGate.Visible = True
        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRAC:STAT 1")
        If IsNothing(frmTrace) OrElse frmTrace.IsDisposed Then
            frmTrace = New frmTrace
            frmTrace.frmParent = Me
            frmTrace.MdiParent = Me.MdiParent
            frmTrace.Show()
        End If
        ReadTrace()
        SetupButtons()
        SetupMenus()
        ' The sweep repeats at the latency while the trigger is continuous (frmTrace's Sweep Mode).
        ResumeMeasurements()
    End Sub

    ''' <summary>
    ''' One sweep: the sensor's trace (TRAC:DATA?) spread over the trace time, drawn in frmTrace.
    ''' The measurement loop calls it in trace mode.
    ''' </summary>
    Private Sub ReadTrace()
        Dim r As ReturnStruct = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRAC:DATA?")
        If r.rtnType = RETURN_TYPES.STRING_RETURN AndAlso r.rtnData.Trim(Chr(0)).Length > 0 Then
            Dim pts() As String = r.rtnData.Trim(Chr(0)).Split(","c)
            ReDim _trace(pts.Length - 1)
            For i As Integer = 0 To pts.Length - 1
                _trace(i) = New PointF(CSng(i * _snsrState.TraceTime_sec / pts.Length), CSng(SensorStringToDouble(pts(i).Trim)))
            Next
            frmTrace.SetTrace(_trace, 0, CSng(_snsrState.TraceTime_sec))
        End If
    End Sub

    ''' <summary>
    ''' The trace window's reading (the gate's power, or the trace's average) stands for the
    ''' sensor's; the label tells which (as frmSimSensor.trace_data does).
    ''' </summary>
    Private Sub frmTrace_NewData(ByVal value As Single, ByVal gatedMeasurement As Boolean) Handles frmTrace.NewData
        rtnVal = value
        lblTraceGate.Text = IIf(gatedMeasurement, "Gate", "Trace")
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Closing the trace window leaves the trace mode (not once this window has closed: HALT_ALL).
    ''' </summary>
    Private Sub frmTrace_TraceWindowClosing(ByVal frm As frmTrace) Handles frmTrace.TraceWindowClosing
        If snsrMode = SENSOR_MODES.TRACE And Not HALT_ALL Then mnuModeNormal.PerformClick()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        CloseThisWindow()
    End Sub

#End Region

#Region "Setup menu: FDO; UOP interval; log comment"

    Private Sub FreqeuncyDependentOffsetFDOToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreqeuncyDependentOffsetFDOToolStripMenuItem.Click
        Dim paused As Boolean = PauseMeasurements()
        Dim dlg As New frmFDO
        dlg.HID_Interface = _snsr
        dlg.MinimumFrequency = _snsrState.FrequencyMinimum
        dlg.MaximumFrequency = _snsrState.FrequencyMaximum
        dlg.ShowDialog()
        UpdateGUIPropertyValues()
        If paused Then ResumeMeasurements()
    End Sub

    Private Sub FDOSelectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FDOSelectionToolStripMenuItem.Click
        Dim paused As Boolean = PauseMeasurements()
        Dim dlg As New dlgFDOSelection
        dlg.HID_Interface = _snsr
        dlg.selectedTableName_SENSOR = selectedTableName_SENSOR
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            selectedTableName_SENSOR = dlg.selectedTableName_SENSOR
            _snsrState.SelectedFDOTable = selectedTableName_SENSOR ' shown in the grid's "FDO Table Selected"
        End If
        If paused Then ResumeMeasurements()
    End Sub

    ''' <summary>
    ''' Sets the time, in whole seconds, between UOP measurements (UOP:INT).
    ''' </summary>
    Private Sub SetUOPMeasurementIntervalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetUOPMeasurementIntervalToolStripMenuItem.Click
        Dim dlg As New dlgUOPTimer
        dlg.Text = SetUOPMeasurementIntervalToolStripMenuItem.Text
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _snsrState.UOPLatency_sec = CSng(Math.Round(dlg.UOPTimer))
        End If
    End Sub

    ''' <summary>
    ''' Inserts a comment line into the log file being written.
    ''' </summary>
    Private Sub mnuLogInsertCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogInsertCommand.Click
        If Not logData Or IsNothing(logStream) Then Exit Sub
        _logComment = InputBox("Comment to insert into the log file:", "Log Comment", _logComment)
        If _logComment.Length > 0 Then
            logStream.WriteLine(_logComment)
            logStream.Flush()
        End If
    End Sub

#End Region

End Class
