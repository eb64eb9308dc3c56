' Implements the sensor window's trigger-mode switching, UOP start, halt and clear, the one-time
' opening of a meter and strip chart, painting of the latest reading, label layout on resize, and
' mode setup when the form is first shown. The menu click handler either arms measLatencyTimer for
' continuous running or hands off to SetupForSingleMeasurements, while SetContinousTrigger narrows
' the command mask, re-reads sensor state and then sets continuousMeasurements. UOP start and halt
' share fields such as _averagesWhenEnteringUOP, _UOPStartedFromRO and blnUpdateProgressBar, so
' halt restores what start recorded. Painting fits the reading into drawingRect using the docking
' offsets that the Shown handler computes before any size optimisation runs.
Imports System.Threading
Imports System.Math
Imports System.Drawing.Drawing2D

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource
#Region " Auto-Averaging, Sweep, Continuous Triggering "
    ''' <summary>
    '''     Put the measurement into single trigger mode.  If the requested mode is not CONT_OFF then put the measurement in 
    '''     continuous trigger mode.
    ''' </summary>
    ''' <param name="contTrigMode">The requested trigger mode.</param>
    Private Sub SetContinousTrigger(ByVal contTrigMode As GUI_CONTINUOUS_TRIGGER_MODES)
        Dim result As Integer
        ' _restartContinuous is held False while the mask is changed and the state is re-read, and
        ' is set True again only after the property grid has been refreshed.
        _restartContinuous = False

        'Update the single/continuous buttons and menus
        mnuTSSingle.Checked = (GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF = contTrigMode)
        ' The two checks are complementary, so for any mode exactly one of the single and
        ' continuous menu items ends up checked.
        mnuTSContinuous.Checked = (contTrigMode <> GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF)

        'disable the Single "measure" button if the measurement type is 
        'not single
        cmdMeasure.Enabled = (contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF)
        cmdMeasure.Enabled = (contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF)
        ' Continuous modes grey the measure button with system colours and disable it; CONT_OFF
        ' paints it green with white text and enables it.
        If (contTrigMode <> GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF) Then
            cmdMeasure.ButtonBackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
            cmdMeasure.ButtonTextColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
            cmdMeasure.Enabled = False
        Else
            cmdMeasure.ButtonBackColor = System.Drawing.Color.Green
            cmdMeasure.ButtonTextColor = System.Drawing.Color.White
            cmdMeasure.Enabled = True
        End If
        ' The ExecStateCmds values are combined with Or into one mask, so every listed item is set
        ' in the single value passed to SetCmdMask before ReadSensorState runs.
        SetCmdMask(ExecStateCmds.SERV_SENS_SNUM Or _
ExecStateCmds.SERV_SENS_TYPE Or _
ExecStateCmds.SERV_VERS_SYST Or _
ExecStateCmds.SERV_VERS_PROC Or _
ExecStateCmds.OPT Or _
ExecStateCmds.SERV_SENS_FREQ_MAX Or _
ExecStateCmds.SERV_SENS_FREQ_MIN Or _
ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
ExecStateCmds.SERV_SENS_POW_USAB_MIN Or _
ExecStateCmds.AVER_COUN Or _
ExecStateCmds.AVER_COUN_AUTO Or _
ExecStateCmds.AVER_STAT Or _
ExecStateCmds.AVER_SDET Or _
ExecStateCmds.MRAT Or _
ExecStateCmds.FREQ Or _
ExecStateCmds.SENS_POW_AC_RANG Or _
ExecStateCmds.SENS_POW_AC_RANG_AUTO Or _
ExecStateCmds.CORR_DCYC Or _
ExecStateCmds.CORR_DYCC_STAT Or _
ExecStateCmds.CORR_GAIN2 Or _
ExecStateCmds.CORR_GAIN2_STAT Or _
ExecStateCmds.UNIT_POW Or _
ExecStateCmds.INIT_CONT Or _
ExecStateCmds.TRIG_SOUR Or _
ExecStateCmds.TRIG_SLOP Or _
ExecStateCmds.TRIG_LEV Or _
ExecStateCmds.TRIG_HYST Or _
ExecStateCmds.TRIG_DELAY Or _
ExecStateCmds.TRIG_DELAY_AUTO Or _
ExecStateCmds.INP_TRIG_IMP Or _
ExecStateCmds.OUTP_REC_LIM_LOW Or _
ExecStateCmds.OUTP_REC_LIM_UPP Or _
ExecStateCmds.OUTP_REC_STAT Or _
ExecStateCmds.UOP_BAS_ROEN Or _
ExecStateCmds.SYST_DATE Or _
ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC)
        ' The order matters: the mask is set first, then the state is read, then the grid is
        ' refreshed, so the grid shows the values just read.
        ReadSensorState()
        CType(MdiParent, QUAVIRIA.frmMain).pg.Refresh()
        _restartContinuous = True

        ' Only CONT_INTERMEDIATE sets INT_CONT_TRIG True; CONT_OFF and any other continuous mode
        ' leave it False.
        _snsrState.INT_CONT_TRIG = (GUI_CONTINUOUS_TRIGGER_MODES.CONT_INTERMEDIATE = contTrigMode)
        ' This tests the menu check set at the top of the method, so any mode other than CONT_OFF
        ' ends in RUNNING.
        If (mnuTSContinuous.Checked = True) Then
            Me.continuousMeasurements = CONTINUOUS_MEASUREMENTS.RUNNING
        Else
            Me.continuousMeasurements = CONTINUOUS_MEASUREMENTS.STOPPED
        End If
    End Sub
    ''' <summary>
    ''' Both menu items route here, and the identity of sender picks the branch.
    ''' </summary>
    Private Sub mnuContinuousSingle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTSContinuous.Click, mnuTSSingle.Click
        Static okToInit As Boolean = False

        ' The timeout progress display is stopped before the mode changes, whichever item was
        ' clicked.
        pbTimeOut.StopTMO()
        If sender Is mnuTSContinuous Then
            mnuTSSingle.Checked = False
            mnuTSContinuous.Checked = True
            ' Single states map to their continuous counterparts while keeping intermediate or
            ' when-complete updates; for example, SINGLE_INTERMEDIATE_UPDATES becomes
            ' CONTINUOUS_INTERMEDIATE_UPDATES, and every other state is left unchanged.
            If ((measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES) Or (measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES)) Then
                If (measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES) Then
                    measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
                Else
                    measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
                End If
            End If
            SetupButtons()
            ' The Shown handler sets AutoReset to False, so each Start here produces one elapsed
            ' event after Latency() milliseconds.
            measLatencyTimer.Interval = Latency()
            measLatencyTimer.Start()

            ' The menu's Tag holds the caption prefix and must not be Nothing, or ToString throws;
            ' "Cont" is appended to it.
            mnuTrigger.Text = mnuTrigger.Tag.ToString & "Cont"
            mnuTrigger.ToolTipText = "Trigger mode is continuous"
        Else
            SetupForSingleMeasurements()
        End If

    End Sub
    ''' <summary>
    ''' Returns the sensor state's timeout in milliseconds.
    ''' </summary>
    Friend Function Snsr_TimeOut() As Integer
        Return _snsrState.TimeOut_ms
    End Function
#End Region
#Region " UOP "
    ''' <summary>
    ''' Puts the GUI into the UOP-running state and sets the mode menus to UOP, but sends no start
    ''' command to the sensor, unlike cmdStartUOP_Click.
    ''' </summary>
    Private Sub ResumeUOP()
        cmdClearUOP.Enabled = False
        cmdRetrieveUOP.Enabled = False
        mnuStartUOP.Visible = False
        mnuHaltUOP.Visible = True
        lblUOPInProgress.Visible = True

        If mnuEnableUOPTimer.Checked Then
            ' Runs shorter than UPDATE_PROGRESS_BAR_MINIMUM get one timer tick after
            ' totalUOPTime_ms with no progress bar; longer runs tick every 1000 ms and count down
            ' remainingUOPTime_ms. A Windows Forms timer interval must be at least 1, so a total
            ' of 0 throws here.
            If totalUOPTime_ms < UPDATE_PROGRESS_BAR_MINIMUM Then
                tmrUOP.Interval = totalUOPTime_ms
                remainingUOPTime_ms = 0
                blnUpdateProgressBar = False
            Else
                tmrUOP.Interval = 1000
                remainingUOPTime_ms = totalUOPTime_ms
                blnUpdateProgressBar = True
                blnTimedUOPCanceled = False
            End If
            tmrUOP.Enabled = True
        End If

        mnuModeNormal.Checked = False
        mnuModeUOP.Checked = True
        ' The menu caption is the Tag prefix followed by the UOP item's text.
        mnuMode.Text = mnuMode.Tag.ToString & mnuModeUOP.Text
        mnuMode.Enabled = False
        mnuUOP.Enabled = False

        ' UOPInProgress is set before the grid refresh so the grid shows the new value.
        _snsrState.UOPInProgress = True
        CType(MdiParent, QUAVIRIA.frmMain).pg.Refresh()
        lblUOPInProgress.Text = "UOP in progress..."
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Both the save and no-save menu items start UOP through this handler.
    ''' </summary>
    Private Sub cmdStartUOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveDataToolStripMenuItem1.Click, DoNotSaveDataToolStripMenuItem1.Click

        ' The RO origin is remembered so that halting returns to the RO menus instead of
        ' re-enabling mode selection.
        If snsrMode = SENSOR_MODES.RECORDER_OUT Then
            _UOPStartedFromRO = True
            mnuStartRO.Enabled = False
        End If


        ' These snapshots are taken before any start command, so they hold the pre-UOP values;
        ' cmdHaltUOP_Click writes _averagesWhenEnteringUOP back.
        _averagesWhenEnteringUOP = _snsrState.Averages
        _autoAveragingEnabledWhenEnteringUOP = _snsrState.AutoAverage

        cmdClearUOP.Enabled = False
        cmdRetrieveUOP.Enabled = False
        mnuStartUOP.Visible = False
        mnuHaltUOP.Visible = True
        lblUOPInProgress.Visible = True

        ' The timing rule matches ResumeUOP, but because the test is >=, a total exactly equal to
        ' the minimum gets the 1000 ms countdown.
        If mnuEnableUOPTimer.Checked Then
            If totalUOPTime_ms >= UPDATE_PROGRESS_BAR_MINIMUM Then
                tmrUOP.Interval = 1000
                remainingUOPTime_ms = totalUOPTime_ms
                blnUpdateProgressBar = True
                blnTimedUOPCanceled = False

            Else
                tmrUOP.Interval = totalUOPTime_ms
                remainingUOPTime_ms = 0
                blnUpdateProgressBar = False

            End If
            tmrUOP.Enabled = True
        End If


        _snsrState.UOPInProgress = True
        CType(MdiParent, QUAVIRIA.frmMain).pg.Refresh()


        ' The sender picks the save or no-save start; any other sender sends no start command,
        ' although the GUI already shows UOP in progress.
        If sender Is SaveDataToolStripMenuItem1 Then
            _snsrState.StartUOP_SAVE()
        ElseIf sender Is DoNotSaveDataToolStripMenuItem1 Then
            _snsrState.StartUOP_NOSAVE()
        End If
        lblUOPInProgress.Text = "UOP in progress..."
        mnuMode.Enabled = False
        mnuUOP.Enabled = False
        pbTimeOut.StopTMO()
        Me.Refresh()
    End Sub
    Private Sub cmdHaltUOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHaltUOP.Click
        pbTimeOut.StopTMO()
        ' blnUpdateProgressBar is True only for countdown runs, and for those the cancel flag and
        ' the timer stop keep tmrUOP from ticking further.
        If blnUpdateProgressBar Then
            blnTimedUOPCanceled = True
            tmrUOP.Enabled = False
            pbTimeOut.TMO = UPDATE_PROGRESS_BAR_MINIMUM
        End If
        ' When started from RO, halting re-enables the RO start and hides the UOP menu; otherwise
        ' the mode and UOP menus are re-enabled.
        If _UOPStartedFromRO Then
            cmdRetrieveUOP.Enabled = True
            cmdClearUOP.Enabled = True
            mnuStartUOP.Visible = True
            mnuHaltUOP.Visible = False
            ' The halt is sent before UOPInProgress is cleared and the pre-UOP average count is
            ' written back.
            _snsrState.HaltUOP()
            mnuStartRO.Visible = True
            mnuStartRO.Enabled = True
            _snsrState.UOPInProgress = False
            _snsrState.Averages = _averagesWhenEnteringUOP
            CType(MdiParent, QUAVIRIA.frmMain).pg.Refresh()
            lblUOPInProgress.Visible = False
            lblUOPInProgress.Text = "UOP Halted"
            mnuMode.Enabled = False
            mnuUOP.Enabled = False
            mnuUOP.Visible = False
        Else
            cmdRetrieveUOP.Enabled = True
            cmdClearUOP.Enabled = True
            mnuStartUOP.Visible = True
            mnuHaltUOP.Visible = False
            _snsrState.HaltUOP()
            _snsrState.UOPInProgress = False
            _snsrState.Averages = _averagesWhenEnteringUOP
            CType(MdiParent, QUAVIRIA.frmMain).pg.Refresh()
            lblUOPInProgress.Text = "UOP Halted"
            mnuMode.Enabled = True
            mnuUOP.Enabled = True
        End If

        ' Both branches end here, and the mode, measurement state and continuous flag are set
        ' before SetupMenus and SetupButtons, which rebuild the menus and buttons from them.
        snsrMode = SENSOR_MODES.UOP
        measState.SWMeasState = STATE_ENUM.UOP_INACTIVE
        continuousMeasurements = CONTINUOUS_MEASUREMENTS.STOPPED
        SetupMenus()
        SetupButtons()
        Me.Refresh()
    End Sub

    Private Sub cmdClearUOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearUOP.Click
        ' These values are captured before the confirmation, so declining changes nothing but the
        ' saved* fields.
        Dim savedMessage As String = lblUOPInProgress.Text
        Dim savedTMO As Integer = _snsr.tmo
        savedTriggerSource = _snsrState.TriggerSource
        savedTriggerContinuous = mnuTSContinuous.Checked
        savedUpdateMeasurementIntermediate = mnuTSUpdateIntermediateResults.Checked

        ' Any answer other than Yes leaves the memory untouched.
        If MessageBox.Show("This action will clear all of UOP memory...are you sure you want to do this?", "Clear UOP Memory", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) <> DialogResult.Yes Then Exit Sub
        lblUOPInProgress.Text = "Clearing UOP, please wait..."
        Me.Refresh()
        ' The label is painted first, then the form is disabled during the blocking clear so it
        ' takes no clicks.
        Me.Enabled = False
        Me.Refresh()
        ' A 15000 ms timeout applies only to the clear command, and the caller's timeout is put
        ' back right after.
        _snsr.tmo = 15000
        _snsrState.ClearUOPMemory()
        _snsr.tmo = savedTMO
        lblUOPInProgress.Text = savedMessage
        Me.Enabled = True
        ' The trigger source and trigger-menu checks captured above are restored after the clear.
        _snsrState.TriggerSource = savedTriggerSource
        mnuTSContinuous.Checked = savedTriggerContinuous
        mnuTSUpdateIntermediateResults.Checked = savedUpdateMeasurementIntermediate
        cmdRetrieveUOP.Enabled = True
        mnuStartUOP.Visible = True
        mnuHaltUOP.Visible = False
        Me.Refresh()
    End Sub
#End Region
#Region " Meter and Strip Chart "

    ''' <summary>
    ''' The handler disables its own timer first, so it acts as a one-shot.
    ''' </summary>
    Private Sub tmrStartup_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStartup.Tick
        tmrStartup.Enabled = False
        ' _blnOpenedFirstMeterAndStripChart limits this to the first tick, and each window opens
        ' only if no previous meter or strip chart exists.
        If Not _blnOpenedFirstMeterAndStripChart Then
            If IsNothing(frmLastMeter) Then
                Dim m As New frmMeter
                m.MdiParent = frmMain
                m.AddSource(Me)
                frmLastMeter = m
                m.StartPosition = FormStartPosition.Manual
                ' The location is set before Show and again after OptimizeSize, so the meter ends
                ' aligned with this form's right edge and top.
                frmLastMeter.Location = New System.Drawing.Point(Me.Left + Me.Width, Me.Top)
                frmLastMeter.Show()
                frmLastMeter.OptimizeSize()
                frmLastMeter.Location = New System.Drawing.Point(Me.Left + Me.Width, Me.Top)
                _newMeasurementSink = True
            End If
            If IsNothing(frmLastStripChart) Then
                Dim sc As New frmStripChart
                sc.MdiParent = frmMain
                sc.AddSource(Me)
                sc.StartPosition = FormStartPosition.Manual
                frmLastStripChart = sc
                frmLastStripChart.StartPosition = FormStartPosition.Manual
                frmLastStripChart.Location = New System.Drawing.Point(Me.Left, Me.Top + Me.Height)
                ' The strip chart sits under this form and spans the form plus the meter; for
                ' example, a 400-wide form and a 200-wide meter give a 600-wide chart.
                ' frmLastMeter must be set by this point.
                frmLastStripChart.Size = New Size(Me.Width + frmLastMeter.Width, frmLastStripChart.Height)
                frmLastStripChart.Show()
                _newMeasurementSink = True
            End If
            _blnOpenedFirstMeterAndStripChart = True
        End If
    End Sub

#End Region
#Region " Paint mesurements "

    ''' <summary>
    ''' Picks an SI prefix from the magnitude, scales the value and right-aligns it in 8 characters
    ''' with res decimals (0 to 3) plus the unit. NegativeInfinity gives dashes in W, and any other
    ''' res returns Nothing.
    ''' </summary>
    Private Function ConvertWatts2PrefixedWatts_String(ByVal dblVal As Double, ByVal res As Integer) As String
        Dim retVal As String = Nothing
        Dim nfi As System.Globalization.NumberFormatInfo = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat
        If dblVal = System.Double.NegativeInfinity Then
            retVal = " W"
            Select Case res
                Case 0
                    Return String.Format(nfi, "{0,8}", "---") & retVal
                Case 1
                    Return String.Format(nfi, "{0,8}", "---.-") & retVal
                Case 2
                    Return String.Format(nfi, "{0,8}", "---.--") & retVal
                Case 3
                    Return String.Format(nfi, "{0,8}", "---.---") & retVal
                Case Else
                    Return Nothing
            End Select
        End If

        ' The cases are checked top-down with strict >, so exactly 1000 stays in W. For example,
        ' 0.0025 matches > 0.001 and becomes 2.5 mW, and with res 2 it gives "    2.50 mW". Zero,
        ' negatives and values at or below 1e-15 match no case, so they print unscaled with no
        ' unit.
        Select Case dblVal
            Case Is > 1000000.0#
                dblVal = dblVal / 1000000.0#
                retVal = " MW"
            Case Is > 1000.0#
                dblVal = dblVal / 1000
                retVal = " kW"
            Case Is > 1.0#
                retVal = " W"
            Case Is > 0.001
                dblVal = dblVal * 1000.0#
                retVal = " mW"
            Case Is > 0.000001
                dblVal = dblVal * 1000000.0#
                retVal = " uW"
            Case Is > 0.000000001
                dblVal = dblVal * 1000000000.0#
                retVal = " nW"
            Case Is > 0.000000000001
                dblVal = dblVal * 1000000000000.0#
                retVal = " pW"
            Case Is > 0.000000000000001
                dblVal = dblVal * 1000000000000000.0#
                retVal = " fW"
        End Select

        Select Case res
            Case 0
                Return String.Format(nfi, "{0,8}", dblVal.ToString("F0")) & retVal
            Case 1
                Return String.Format(nfi, "{0,8}", dblVal.ToString("F1")) & retVal
            Case 2
                Return String.Format(nfi, "{0,8}", dblVal.ToString("F2")) & retVal
            Case 3
                Return String.Format(nfi, "{0,8}", dblVal.ToString("F3")) & retVal
        End Select
        Return Nothing
    End Function

#End Region
#Region " frmSensor_Paint "
    '********
    '* Paint
    '**********
    Private Sub frmSensor_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' A minimized window is not painted.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Dim testFont As Font = Nothing
        Dim fontSize As Integer
        Dim nfi As System.Globalization.NumberFormatInfo
        Dim strSize As SizeF
        Dim tstStr As String
        Dim limitingDimension As LIMITING_DIMENSION
        'The maximum "size" of a measured value is "---.---"
        tstStr = "---.---"
        nfi = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat
        ' In UOP mode only the label font is fitted, using the tighter of the width and height
        ' ratios, times 10 and halved. For example, a label 300 wide and a string 150 wide give 2
        ' × 10 × 0.5 = 10.
        If snsrMode = SENSOR_MODES.UOP Then
            strSize = e.Graphics.MeasureString(lblUOPInProgress.Text, stdFont)
            If (strSize.Width / lblUOPInProgress.Width > (strSize.Height / lblUOPInProgress.Height)) Then
                fontSize = lblUOPInProgress.Width / strSize.Width * 10 * 0.5
                limitingDimension = LIMITING_DIMENSION.WIDTH
            Else
                fontSize = lblUOPInProgress.Height / strSize.Height * 10 * 0.5
                limitingDimension = LIMITING_DIMENSION.HEIGHT
            End If

            'Try to make the font size of lblUOPInProgress from forms designer
            'equal to the "best fit" font size
            If fontSize >= 1 Then
                ' The replaced font is disposed unless it is the form's own Font, which the label
                ' may share.
                Dim oldFont As Font = lblUOPInProgress.Font
                lblUOPInProgress.Font = New Font("Lucida Console", fontSize)
                If oldFont IsNot Me.Font Then oldFont.Dispose()
            End If
        ElseIf (snsrMode = SENSOR_MODES.NML) Or _
               (snsrMode = SENSOR_MODES.RECORDER_OUT) Or _
               (snsrMode = SENSOR_MODES.BURST_MEASUREMENT) Then
            ' The drawing rectangle is recomputed before measuring so the fit uses the current
            ' client area.
            CalculateNewDrawingRectangle()
            ' NegativeInfinity is shown as dashes of the same width as the chosen resolution;
            ' units other than dBm and W leave tstStr as "---.---".
            If rtnVal = System.Double.NegativeInfinity Then
                Select Case _snsrState.DispRes
                    Case DISPLSAY_RESOLUTION.Digits_0
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                tstStr = String.Format(nfi, "{0,8}", "---") & " dBm"
                            Case MEAS_UNITS.W
                                tstStr = ConvertWatts2PrefixedWatts_String(rtnVal, 0)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_1
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                tstStr = String.Format(nfi, "{0,8}", "---.-") & " dBm"
                            Case MEAS_UNITS.W
                                tstStr = ConvertWatts2PrefixedWatts_String(rtnVal, 1)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_2
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                tstStr = String.Format(nfi, "{0,8}", "---.--") & " dBm"
                            Case MEAS_UNITS.W
                                tstStr = ConvertWatts2PrefixedWatts_String(rtnVal, 2)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_3
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                tstStr = String.Format(nfi, "{0,8}", "---.---") & " dBm"
                            Case MEAS_UNITS.W
                                tstStr = ConvertWatts2PrefixedWatts_String(rtnVal, 3)
                        End Select
                End Select
            Else
                Select Case _snsrState.DispRes
                    Case DISPLSAY_RESOLUTION.Digits_0
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                tstStr = String.Format(nfi, "{0,8}", rtnVal.ToString("F0")) & " dBm"
                            Case MEAS_UNITS.W
                                tstStr = ConvertWatts2PrefixedWatts_String(rtnVal, 0)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_1
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                tstStr = String.Format(nfi, "{0,8}", rtnVal.ToString("F1")) & " dBm"
                            Case MEAS_UNITS.W
                                tstStr = ConvertWatts2PrefixedWatts_String(rtnVal, 1)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_2
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                tstStr = String.Format(nfi, "{0,8}", rtnVal.ToString("F2")) & " dBm"
                            Case MEAS_UNITS.W
                                tstStr = ConvertWatts2PrefixedWatts_String(rtnVal, 2)
                        End Select
                    Case DISPLSAY_RESOLUTION.Digits_3
                        Select Case _snsrState.Units
                            Case MEAS_UNITS.dBm
                                tstStr = String.Format(nfi, "{0,8}", rtnVal.ToString("F3")) & " dBm"
                            Case MEAS_UNITS.W
                                tstStr = ConvertWatts2PrefixedWatts_String(rtnVal, 3)
                        End Select
                End Select
            End If
            'The following block of code block calculates the maximum font size given the
            'drawing rectangle and the widest string (the string with the largest number
            'of characters that could be displayed)
            strSize = e.Graphics.MeasureString(tstStr, stdFont)
            ' The dimension the string overflows most is the limiting one. For example, a 400 ×
            ' 100 rectangle and a 100 × 20 string give ratios 0.25 and 0.2, so width limits and
            ' fontSize = 400 / 100 × 10 = 40.
            If (strSize.Width / drawingRect.Width) > (strSize.Height / drawingRect.Height) Then
                'Then Width is the limiting dimension "Fill Drawing 
                'Rectangle Horizontally"
                fontSize = drawingRect.Width / strSize.Width * 10
                limitingDimension = LIMITING_DIMENSION.WIDTH
            Else
                'Height is the limiting dimension "Fill Drawing Rectangle 
                'Vertically"
                fontSize = drawingRect.Height / strSize.Height * 10
                limitingDimension = LIMITING_DIMENSION.HEIGHT
            End If
            ' A computed size below 1 draws nothing.
            If fontSize >= 1 Then
                testFont = New Font("Lucida Console", fontSize)
                ' A maximized window is never resized to fit, so the pending optimize request is
                ' dropped.
                If Me.WindowState = FormWindowState.Maximized Then OptimizeSize = False
                ' OptimizeSize is one-shot: it resizes the client area to fit the string,
                ' recomputes drawingRect and leaves without drawing.
                If OptimizeSize Then
                    OptimizeSize = False
                    Dim fullStrSize As SizeF = e.Graphics.MeasureString(tstStr, testFont)
                    'Evidently the Me.ClientSize property attempts to always assign the  
                    'width of the client rectangle to be an integer.  The true width of the
                    'ClientRectangle, however, is a single.  Therefore when we set 
                    'the client rectangle's width to an interger value the value is 
                    'rounded up or down to the nearest integer - and may 
                    'consequently be less than the true width of the
                    'string to be displayed.
                    'a quotation from the MSDN documentation on Control.ClientSize:
                    '"The ClientRectangle represents the entire client area of the 
                    'control, which is the bounds of the control excluding its borders,
                    'scroll bars, and other non-client elements. The ClientRectangle 
                    'property for the control will be an integer if the form is set to a 
                    '. You can check the value of the ClientSize to determine what type 
                    'of rectangle you are dealing with."
                    'Consequently, when displaying the results of a measurement it is 
                    'necessary to add one to the radius of the original enclosing rectangle
                    'of the string width.
                    If limitingDimension = LIMITING_DIMENSION.WIDTH Then
                        ' When width limits, the width is kept and the height becomes the text
                        ' height plus the top and bottom docked bars and half of lblMinMaxHold.
                        Me.ClientSize = New System.Drawing.Size(Me.ClientRectangle.Width, _
                                                                fullStrSize.Height + _
                                                                t_DockingOffset + _
                                                                b_DockingOffset + _
                                                                lblMinMaxHold.Height / 2)
                    Else
                        ' When height limits, the height is kept and the width becomes the
                        ' measured text width.
                        Me.ClientSize = New System.Drawing.Size(fullStrSize.Width, _
                                                                Me.ClientRectangle.Height)

                    End If
                    CalculateNewDrawingRectangle()

                    testFont.Dispose()
                    Exit Sub
                Else
                    'Change the smoothing mode to desired value
                    e.Graphics.SmoothingMode = SmoothingMode.HighSpeed
                    ' The reading is drawn in black at drawingRect's top-left corner.
                    e.Graphics.DrawString(tstStr, testFont, Brushes.Black, drawingRect.Location)
                End If
            End If
        End If
        ' The test font is disposed on every path that reaches the end.
        If Not IsNothing(testFont) Then testFont.Dispose()
        testFont = Nothing
    End Sub
#End Region
#Region " Resize "
    Private Sub frmSensor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Size optimisation is offered only in the Normal window state.
        cmdOptimizeSize.Enabled = (Me.WindowState = FormWindowState.Normal)

        ' The averages value is right-aligned against cmdAbort and reserves the width of
        ' lblAveragesValueHidden, with its caption placed just left of it.
        Me.lblAveragesValue.Left = Me.cmdAbort.Left - Me.lblAveragesValueHidden.Width
        Me.lblAveragesLabel.Left = Me.lblAveragesValue.Left - Me.lblAveragesLabel.Width
        ' Both captions are shown only when the four label widths together fit between cmdMeasure
        ' and cmdAbort.
        Me.lblAveragesLabel.Visible = (Me.lblFreqLabel.Width + Me.lblFreqValue.Width + Me.lblAveragesLabel.Width + Me.lblAveragesValue.Width < Me.cmdAbort.Left - Me.cmdMeasure.Right)
        Me.lblFreqLabel.Visible = Me.lblAveragesLabel.Visible
        ' With the captions hidden, the frequency value moves into the caption's place.
        If Me.lblFreqLabel.Visible Then Me.lblFreqValue.Left = Me.lblFreqLabel.Left + Me.lblFreqLabel.Width Else Me.lblFreqValue.Left = Me.lblFreqLabel.Left
        ' Both values are hidden when the frequency value would reach the averages value.
        Me.lblFreqValue.Visible = ((Me.lblFreqValue.Left + Me.lblFreqValue.Width) < Me.lblAveragesValue.Left)
        Me.lblAveragesValue.Visible = Me.lblFreqValue.Visible
    End Sub
#End Region
    ''' <summary>
    ''' Sums the heights of menu, tool and status strips and panels docked at the top or bottom,
    ''' ignoring other controls and other docking; both sums reset first so repeated calls do not
    ''' accumulate.
    ''' </summary>
    Private Sub CalculateDockingOffsets()
        t_DockingOffset = 0
        b_DockingOffset = 0
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is MenuStrip Or TypeOf ctrl Is ToolStrip Or TypeOf ctrl Is StatusStrip Or TypeOf ctrl Is Panel Then
                If ctrl.Dock = DockStyle.Top Then
                    t_DockingOffset += ctrl.Height
                ElseIf ctrl.Dock = DockStyle.Bottom Then
                    b_DockingOffset += ctrl.Height
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' The size and the one-shot timer are set and the docking offsets computed before SetMode, and
    ''' the branches below test snsrMode after SetMode.
    ''' </summary>
    Private Sub frmSensor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Size = DEFAULT_SIZE
        measLatencyTimer.AutoReset = False
        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")  'clear the device bus
        CalculateDockingOffsets()
        snsrMode = SENSOR_MODES.MODE_IS_UNKNOWN
        Me.SetMode(snsrMode)
        If snsrMode = SENSOR_MODES.NML Then
            ' In NML mode a fixed default configuration is written: averages 10, three-digit dBm
            ' display and the default timeout.
            _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "TRAC:STAT 0")
            _snsrState.Frequency = 1000000000.0#
            _snsrState.AutoAverage = False
            _snsrState.TriggerDelayAuto = False
            _snsrState.INT_CONT_TRIG = True
            _snsrState.AverageState = True
            Application.DoEvents()
            _snsrState.MeasuremntRate = MEASUREMENT_RATE.DOUBLE
            _snsrState.StepDetect = False
            _snsrState.Units = MEAS_UNITS.dBm
            _snsrState.DispRes = DISPLSAY_RESOLUTION.Digits_3
            _snsrState.TimeOut_ms = DEFAULT_TIME_OUT_ms
            _snsrState.Averages = 10
            ' The state is read back after the writes, then the GUI, measState and the
            ' continuous-intermediate state are set up from it.
            Me.ReadSensorState()
            Application.DoEvents()
            Me.UpdateGUIPropertyValues()
            measState.Init(_snsrState)
            measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
            Me.SetupMenus()
            Me.SetupButtons()
            measLatencyTimer.Enabled = True
            Call frmMain.pg.Refresh()
            Me.UserPresetOnStartupToolStripMenuItem.Checked = My.Settings.USER_DEFINED_STATE_STARTUP
            ' PerformClick runs the optimize-and-lock handler as if the user had clicked it.
            Me.cmdOptimizeAndLock.PerformClick()
        ElseIf snsrMode = SENSOR_MODES.UOP Then
            SetUOPActiveOnStartup()
        ElseIf snsrMode = SENSOR_MODES.RECORDER_OUT Then
            ' The RO flags are set before SetROActiveOnStartup runs, and mode selection stays
            ' disabled while RO is active.
            _snsrState._opt_001 = True
            saved_RO_INIT_CONT = True
            SetROActiveOnStartup()
            mnuMode.Enabled = False
        End If

    End Sub

End Class 'partial
