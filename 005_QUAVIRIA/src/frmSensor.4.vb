' Part of the sensor window that pulls stored UOP records off the sensor, runs the timed UOP
' countdown, turns recorder-out mode on and off, drains the sensor's error queue, works out the
' sensor's mode at start-up and lets the user edit frequency, averages or sweep time by clicking
' their labels. Most handlers bracket sensor work with PauseMeasurements and then call
' ResumeMeasurements only if measurements were running before. They send text commands through
' _snsr.SendCommand and strip NUL characters from each reply, using the shared fields buf and cmd
' as scratch space. After a setting is written to _snsrState, ReadSensorState reads it back and
' the main form's pg grid is refreshed. SetupRO must run before TearDownRO, because TearDownRO
' restores the saved_RO_* values that SetupRO captured.
Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

#Region "Event Handlers"
    ''' <summary>
    ''' Handle user click on UOP Retrieve Button.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' First the number of available records is queried.  Next, the first and last records are 
    ''' retrieved.  Finally, the record a displayed on a dialog beside the number of available records.  
    ''' The user may elect to trim the number of retrieved records to retrieve.
    ''' </remarks>
    Private Sub cmdRetrieveUOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdRetrieveUOP.Click
        Dim frmUOP As New frmUOPRetrievalSetup 'dialog to display the data

        'Commands used: UOP:RBAC

        'Query sensor for number of UOP records:
        Dim needCmd As String = "UOP:RBAC?"
        Dim returnData As ReturnStruct
        Dim resp As String() 'a string array containing records
        Dim firstRecordText As String()
        Dim lastRecordText As String()

        Dim LastRecordDataFormated As frmUOPRetrievalSetup.UOPRecord
        Dim FirstRecordDataFormated As frmUOPRetrievalSetup.UOPRecord

        returnData = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, needCmd)

        buf = returnData.rtnData
        buf = buf.Trim(Chr(0))

        resp = buf.Split(Chr(10))

        If resp.GetUpperBound(0) >= 2 Then
            'parse the returned information for the first and last records
            firstRecordText = resp(1).Split(",")
            ' A record must have at least five comma fields: index, date, time, measured value and
            ' flags.
            If firstRecordText.GetUpperBound(0) < 4 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' An index of zero or less is treated as no stored data.
            If CLng(firstRecordText(0).Trim) <= 0 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' The date field is split month/day/year and the time field hour:minute:second; the
            ' seconds part is stored as its raw text.
            Dim firstDate() As String = firstRecordText(1).Split("/")
            Dim firstTime() As String = firstRecordText(2).Split(":")

            FirstRecordDataFormated.Index = CLng(firstRecordText(0).Trim)
            FirstRecordDataFormated.Date.YYYY = CLng(firstDate(2))
            FirstRecordDataFormated.Date.MM = CLng(firstDate(0))
            FirstRecordDataFormated.Date.DD = CLng(firstDate(1))
            FirstRecordDataFormated.Time.HH = CLng(firstTime(0))
            FirstRecordDataFormated.Time.MM = CLng(firstTime(1))
            FirstRecordDataFormated.Time.SS = firstTime(2)
            ' "-INF" is tested first because it also contains "INF"; "+INF" and a bare "INF" both
            ' map to positive infinity, and anything else must parse as a number through CDbl.
            If (firstRecordText(3).ToUpper.Contains("-INF")) Then
                FirstRecordDataFormated.MeasuredValue = Double.NegativeInfinity
            ElseIf (firstRecordText(3).ToUpper.Contains("+INF")) Then
                FirstRecordDataFormated.MeasuredValue = Double.PositiveInfinity
            ElseIf (firstRecordText(3).ToUpper.Contains("INF")) Then
                FirstRecordDataFormated.MeasuredValue = Double.PositiveInfinity
            Else
                FirstRecordDataFormated.MeasuredValue = CDbl(firstRecordText(3).Trim)
            End If
            FirstRecordDataFormated.Flags = firstRecordText(4).Trim

            'Now we have the first record
            'Save the record in both records prior to kicking off the user dialog
            frmUOP.FirstRecord = FirstRecordDataFormated
            'Next get the last record
            lastRecordText = resp(2).Split(",")
            If lastRecordText.GetUpperBound(0) < 4 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If CLng(lastRecordText(0).Trim) <= 0 Then
                MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim lastDate() As String = lastRecordText(1).Split("/")
            Dim lastTime() As String = lastRecordText(2).Split(":")

            LastRecordDataFormated.Index = CLng(lastRecordText(0).Trim)
            LastRecordDataFormated.Date.YYYY = CLng(lastDate(2))
            LastRecordDataFormated.Date.MM = CLng(lastDate(0))
            LastRecordDataFormated.Date.DD = CLng(lastDate(1))
            LastRecordDataFormated.Time.HH = CLng(lastTime(0))
            LastRecordDataFormated.Time.MM = CLng(lastTime(1))
            LastRecordDataFormated.Time.SS = lastTime(2)
            If (lastRecordText(3).ToUpper.Contains("-INF")) Then
                LastRecordDataFormated.MeasuredValue = Double.NegativeInfinity
            ElseIf (lastRecordText(3).ToUpper.Contains("+INF")) Then
                LastRecordDataFormated.MeasuredValue = Double.PositiveInfinity
            ElseIf (lastRecordText(3).ToUpper.Contains("INF")) Then
                LastRecordDataFormated.MeasuredValue = Double.PositiveInfinity
            Else
                LastRecordDataFormated.MeasuredValue = CDbl(lastRecordText(3).Trim)
            End If
            LastRecordDataFormated.Flags = lastRecordText(4).Trim

            frmUOP.LastRecord = LastRecordDataFormated
            ' Cancelling the setup dialog ends the handler without fetching anything.
            If frmUOP.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim startRec As Integer = frmUOP.IndexofFirstRecordToRetieve
                Dim count As Integer = frmUOP.CountToRetieve
                Dim datFrm As New frmUOPData
                datFrm._modelNumber = _snsrState.ModelNumber
                datFrm._serialNumber = _snsrState.SerialNumber
                Me.BringToFront()
                ' The data window shares this form's MDI parent, so it opens inside the same main
                ' window.
                datFrm.MdiParent = Me.MdiParent
                'limit number of UOP records to retrieve to get this as fast as possible. 
                If frmUOP.CountToRetieve <= 1000 Then
                    needCmd = "UOP:RBAC? " & startRec.ToString & "," & count.ToString
                    returnData = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, needCmd)
                    buf = returnData.rtnData
                    buf = buf.Trim(Chr(0))
                    datFrm.AddData(buf)
                Else
                    '1000 UOP records takes about 1.5 seconds to retrieve
                    Dim fUOPProgress As New frmUOPProgress
                    frmUOP.Hide()
                    ' Estimated seconds at 1.5 s per 1000 records, taken from CountToRetieve. For
                    ' example, 5000 gives 5000 / 1000 * 1.5 = 7.5, which CInt rounds to 8.
                    Dim estimatedTime As Integer = CInt(CSng(frmUOP.CountToRetieve) / 1000.0F * 1.5)
                    fUOPProgress.pb.Minimum = 0
                    ' The bar allows twice the estimate and advances one step per batch, so the
                    ' 5000-record case gives a maximum of 16 and five steps.
                    fUOPProgress.pb.Maximum = estimatedTime * 2
                    ' The progress window is 70% of this form's width, placed 10% in from its left
                    ' edge and halfway down.
                    fUOPProgress.Width = Me.Width * 0.7
                    fUOPProgress.MdiParent = Me.MdiParent
                    fUOPProgress.Location = New Point(Me.Left + Me.Width * 0.1, Me.Top + Me.Height / 2)

                    If MessageBox.Show("This may take " & estimatedTime.ToString & " to " & (estimatedTime * 2).ToString & " seconds. Proceed?", "UOP Retrieve Data", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        Dim TransfersNeeded As Integer = CInt(count / 1000.0F)
                        ' This form is disabled during the loop so the user can't send other
                        ' commands while batches are in flight.
                        Me.Enabled = False
                        fUOPProgress.Show()
                        fUOPProgress.BringToFront()
                        fUOPProgress.Refresh()
                        Dim sav_sens_tmo As Integer = _snsr.tmo
                        ' Each batch reply can take longer than the normal timeout, so the sensor
                        ' timeout is raised to 15 s for the loop and restored afterwards.
                        _snsr.tmo = 15000 '15 seconds
                        ' Batches start every 1000 records and each asks for up to 1000. With
                        ' startRec 1 and count 2500 the loop runs for rec = 1, 1001 and 2001 (500).
                        For rec As Integer = startRec To startRec + count - 1 Step 1000
                            ' Math.Min caps the last batch at the records that remain.
                            needCmd = "UOP:RBAC? " & rec.ToString & "," & Math.Min(1000, startRec + count - rec).ToString
                            returnData = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, needCmd)
                            buf = returnData.rtnData

                            ' The value is only stepped while below the maximum, so a run with
                            ' more batches than expected stops at a full bar instead of going past
                            ' it.
                            If fUOPProgress.pb.Value < fUOPProgress.pb.Maximum Then
                                fUOPProgress.pb.Value += 1
                            End If
                            fUOPProgress.Refresh()
                            buf = buf.Trim(Chr(0))
                            ' DoEvents keeps the progress window painted between the blocking
                            ' sensor calls.
                            Application.DoEvents()
                            datFrm.AddData(buf)
                            Application.DoEvents()
                        Next
                        _snsr.tmo = sav_sens_tmo
                        fUOPProgress.Hide()
                        Me.Enabled = True
                    Else
                        Exit Sub
                    End If
                End If
                ' The data window opens 25 pixels right and down from this form, and its caption
                ' gets this form's caption appended.
                datFrm.InitialLocation = New Point(Me.Location.X + 25, Me.Location.Y + 25)
                datFrm.Text = datFrm.Text & ": " & Me.Text
                datFrm.Show()
            End If

        Else
            MessageBox.Show("Error: No data or corrupt UOP data found", "Retrieve UOP Data", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub tmrUOP_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUOP.Tick
        ' Cancelling only disables the timer; the rest of this tick still runs.
        If blnTimedUOPCanceled Then
            tmrUOP.Enabled = False
        End If
        If blnUpdateProgressBar Then
            ' remainingUOPTime_ms counts down by the current interval. While more than a second is
            ' left, each tick advances pbTimeOut.
            remainingUOPTime_ms -= tmrUOP.Interval
            If remainingUOPTime_ms > 1000 Then
                pbTimeOut.Value += 1
            ElseIf remainingUOPTime_ms < 1000 And remainingUOPTime_ms > 50 Then
                tmrUOP.Interval = remainingUOPTime_ms
            ElseIf remainingUOPTime_ms <= 50 Then
                ' At 50 ms or less the run is over: the timer stops and UOP is halted through the
                ' same path as the user's halt menu item.
                tmrUOP.Enabled = False
                mnuHaltUOP.PerformClick()
                pbTimeOut.Value = 0
            End If
        Else
            ' With no progress bar to advance, the first tick ends the run by clicking the halt
            ' menu item.
            tmrUOP.Enabled = False
            mnuHaltUOP.PerformClick()
        End If

    End Sub
    ''' <summary>
    ''' When user clicks on UOP Timer selection, set the UOP timer value.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UOPTimerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UOPTimerToolStripMenuItem.Click
        Dim dlg As New dlgUOPTimer
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            'set the UOP timer interval
            totalUOPTime_ms = CInt(dlg.UOPTimer * 1000.0#)
            UOPTimerToolStripMenuItem.Text = UOPTimerToolStripMenuItem.Tag.ToString & dlg.UOPTimer.ToString("F3") & " sec)"
            ' Times at or above UPDATE_PROGRESS_BAR_MINIMUM tick every second so tmrUOP_Tick can
            ' step the bar. Shorter times use a single tick of the whole period.
            If totalUOPTime_ms >= UPDATE_PROGRESS_BAR_MINIMUM Then
                tmrUOP.Interval = 1000
            Else
                tmrUOP.Interval = CInt(dlg.UOPTimer * 1000.0#)
            End If
        End If
    End Sub

#End Region

#Region "Menu Item Handlers"

    ''' <summary>
    ''' All five size menu items share this handler and branch on which one sent the click.
    ''' </summary>
    Private Sub ManageBorderAndSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdOptimizeSize.Click, cmdOptimizeAndLock.Click, cmdLockSize.Click, cmdUnlockSize.Click, mnuDefaultSizeLock.Click
        ' Both check marks are cleared first, so only the item set by the branch taken ends up
        ' checked.
        cmdLockSize.Checked = False
        cmdUnlockSize.Checked = False

        If sender Is cmdOptimizeSize Then
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            OptimizeSize = True
            MinimizeBox = True
            MaximizeBox = True
            cmdUnlockSize.Checked = True
            Me.Refresh()
        ElseIf sender Is cmdLockSize Then
            FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            MinimizeBox = False
            MaximizeBox = False
            cmdLockSize.Checked = True
        ElseIf sender Is cmdUnlockSize Then
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            MinimizeBox = True
            MaximizeBox = True
            Me.Refresh()
            cmdUnlockSize.Checked = True
        ElseIf sender Is cmdOptimizeAndLock Then
            ' The border stays sizable while OptimizeSize is set and the form repaints, and only
            ' then switches to Fixed3D to lock the size.
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            MinimizeBox = False
            MaximizeBox = False
            OptimizeSize = True
            Me.Refresh()
            FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            cmdLockSize.Checked = True
        ElseIf sender Is mnuDefaultSizeLock Then
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            ' The default-lock item first forces a 550 by 210 size, then follows the same
            ' optimize-then-lock sequence.
            Me.Size = New Size(550, 210)
            MinimizeBox = False
            MaximizeBox = False
            OptimizeSize = True
            Me.Refresh()
            FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            cmdLockSize.Checked = True
        End If
    End Sub

#End Region

#Region "Methods exposed to other forms"

    ''' <summary>
    ''' Picks the largest unit that keeps the value at 1 or above by testing thresholds in rising
    ''' order. For example 2,450,000 fails the first two tests and gives "2.45 MHz", 999 gives "999
    ''' Hz" and 1000 gives "1 kHz". Values below 1000, including negatives, stay in Hz.
    ''' </summary>
    Private Function FrequencyToString(ByVal fr As Double) As String
        'What units should freq. be displayed in
        Dim units() As String = {"", " Hz", " kHz", " MHz", " GHz"}
        Dim re As String
        Dim newVal As Double
        Select Case fr
            Case Is < 1000
                re = fr.ToString & units(1)
            Case Is < 1000000 '1Mhz
                newVal = fr / 1000.0
                re = newVal.ToString & units(2)
            Case Is < 1000000000 '1G
                newVal = fr / 1000000.0
                re = newVal.ToString & units(3)

            Case Else
                newVal = fr / 1000000000.0
                re = newVal.ToString & units(4)

        End Select
        Return re
    End Function


#End Region

#Region "In-Context Formatting"


    Friend Sub lblFreqValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles lblFreqValue.Click
        Dim fFreq As New frmSetFrequency
        ' PauseMeasurements returns whether measurements were running, and the Finally block
        ' resumes them only in that case.
        Dim origMeasuring As Boolean = PauseMeasurements()
        Try
            fFreq.Frequency = _snsrState.Frequency
            If fFreq.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The new value is written, then ReadSensorState reads it back. The dialog is
                ' given the value read back, so the label shows what the sensor actually holds
                ' rather than what was typed.
                _snsrState.Frequency = fFreq.Frequency
                Call ReadSensorState()
                fFreq.Frequency = _snsrState.Frequency
                CType(Me.MdiParent, frmMain).pg.Refresh()
                lblFreqValue.Text = fFreq.FrequencyString()
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to set the frequency: " & ex.Message, "Error: Frequency Value", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' The dialog is disposed and measurements resumed whether the dialog was cancelled,
            ' accepted or failed.
            fFreq.Dispose()
            Application.DoEvents()
            If origMeasuring Then
                ResumeMeasurements()
            End If
        End Try

    End Sub

    Friend Sub UpdateAveragesLabel()
        ' In burst mode the label pair shows trace time in microseconds, for example 0.0005 s
        ' shows as "500 usec". In other modes it shows averages, with label text and tooltip taken
        ' from the controls' Tag values.
        If snsrMode = SENSOR_MODES.BURST_MEASUREMENT Then
            'change to swp time
            lblAveragesLabel.Text = "Swp Time: "
            lblAveragesValue.Text = CInt(_snsrState.TraceTime_sec * 1000000.0).ToString & " usec"
            ToolTip1.SetToolTip(lblAveragesValue, "Click to set trace time")
            ' The value is right-aligned against cmdAbort's left edge and the caption placed just
            ' left of the value, so their positions follow the current text widths.
            lblAveragesValue.Left = Me.cmdAbort.Left - lblAveragesValue.Width
            lblAveragesLabel.Left = lblAveragesValue.Left - lblAveragesLabel.Width
        Else
            lblAveragesLabel.Text = lblAveragesLabel.Tag.ToString
            ToolTip1.SetToolTip(lblAveragesValue, lblAveragesValue.Tag.ToString)
            lblAveragesValue.Text = _snsrState.Averages.ToString
            lblAveragesValue.Left = cmdAbort.Left - lblAveragesValue.Width
            lblAveragesLabel.Left = lblAveragesValue.Left - lblAveragesLabel.Width
        End If
    End Sub


    Friend Sub UpdateFrequencyLabel()
        lblFreqValue.Text = FrequencyToString(_snsrState.Frequency)
    End Sub
    Friend Sub UpdateTriggerSourceAndUpdateMode()
        ' Each menu item is checked only when the trigger source equals its own value, so at most
        ' one of the three is checked.
        mnuTriggerSourceImmediate.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
        mnuTriggerSourceExternal.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL
        mnuTriggerSourceInternal.Checked = _snsrState.TriggerSource = TRIGGER_SOURCE.INTERNAL
    End Sub

    Friend Sub lblAveragesValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles lblAveragesValue.Click
        ' In burst mode the label edits sweep time, which the dialog takes in microseconds and
        ' which is converted back to seconds. In other modes it edits averages.
        If snsrMode = SENSOR_MODES.BURST_MEASUREMENT Then
            Dim fSweepTime As New frmSetSweepTime
            Dim origMeasuring As Boolean = PauseMeasurements()
            Try
                fSweepTime.SweepTime = _snsrState.TraceTime_sec * 1000000.0
                If fSweepTime.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim newT As Double = fSweepTime.SweepTime / 1000000.0
                    ' A NaN from the dialog marks an entry it rejected; the state is left
                    ' unchanged and the range is shown to the user.
                    If Double.IsNaN(newT) = False Then
                        _snsrState.TraceTime_sec = newT
                        UpdateAveragesLabel()
                    Else
                        MessageBox.Show("Trace time must be a value between 0.0000001 (1us) and 10 sec", "Error: Trace time", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    ' The sensor state is re-read and the grids and trace window refreshed even
                    ' when the entry was rejected.
                    Call ReadSensorState()
                    CType(Me.MdiParent, frmMain).pg.Refresh()
                    frmTrace.Refresh()
                    frmTrace.pgTrace.Refresh()
                End If
            Catch ex As Exception

            Finally
                Application.DoEvents()
                If origMeasuring Then
                    ResumeMeasurements()
                End If
            End Try
        Else
            Dim fAvgs As New frmSetAverages
            Dim origMeasuring As Boolean = PauseMeasurements()
            Try
                fAvgs.Averages = _snsrState.Averages
                If fAvgs.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim AvgVal As Double = fAvgs.Averages
                    If Double.IsNaN(AvgVal) = False Then
                        _snsrState.Averages = fAvgs.Averages
                        UpdateAveragesLabel()
                    Else
                        MessageBox.Show("Averages must be a value from 1 to 1024", "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Call ReadSensorState()
                    CType(Me.MdiParent, frmMain).pg.Refresh()
                End If
            Catch ex As Exception

            Finally
                Application.DoEvents()
                If origMeasuring Then
                    ResumeMeasurements()
                End If
            End Try
        End If
    End Sub

#End Region

#Region "Data Recording"

#Region "Record Out"
    ''' <summary>
    ''' Stores the settings that recorder-out mode may change so that TearDownRO can put them back.
    ''' </summary>
    Private Sub SetupRO()
        saved_RO_MRATE = _snsrState.MeasuremntRate
        saved_RO_AVERAGE = _snsrState.Averages
        saved_RO_AVERAGE_STATE = _snsrState.AverageState
        saved_RO_SDET = _snsrState.StepDetect
        saved_RO_INIT_CONT = _snsrState.INT_CONT_TRIG
        saved_RO_Timer_Continuous = blnROResumeMeasurements 'measurement timer should be flagged as resumed
        saved_RO_ContinuousMeasurements = Me.continuousMeasurements

        ' Starting UOP from the menu is offered only when the sensor has the UOP option and lacks
        ' the MIL option.
        If (_snsrState.Opt_UOP = True) And (_snsrState.Opt_MIL = False) Then
            mnuStartUOP.Enabled = True
        End If
        mnuMode.Enabled = False
    End Sub
    Private Sub TearDownRO()
        'End recording out
        'restore items to the way we found them.
        _snsrState.MeasuremntRate = saved_RO_MRATE
        _snsrState.Averages = saved_RO_AVERAGE
        _snsrState.AverageState = saved_RO_AVERAGE_STATE
        _snsrState.StepDetect = saved_RO_SDET
        _snsrState.INT_CONT_TRIG = saved_RO_INIT_CONT

        ' This replaces the pause result that cmdROToggle_Click just stored, so on halt, whether
        ' measurements resume depends on the state captured when recording started.
        blnROResumeMeasurements = saved_RO_Timer_Continuous   'this value is use at the end of this routine to resume measurements
        continuousMeasurements = saved_RO_ContinuousMeasurements
        mnuStartUOP.Enabled = False
        mnuMode.Enabled = True
    End Sub
    ''' <summary>
    ''' Start and halt share this handler; which action happens depends on RecorderOutState, not on
    ''' which menu item was clicked.
    ''' </summary>
    Private Sub cmdROToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartRO.Click, mnuHaltRO.Click
        Static Dim Tracking As Integer = 0
        blnMeasurementPauseRequested = True

        'update screen to reflect the current measurements_  Freeze the current value on the screen
        blnROResumeMeasurements = PauseMeasurements()   'make require to know if measurements have been paused.
        ' The recorder-out callback is held off while the mode changes and is turned back on once
        ' the menus are rebuilt.
        _snsrState.RecorderOutCallBack = False

        If Not _snsrState.RecorderOutState Then
            SetupRO()
            _snsrState.RecorderOutState = True
        Else
            TearDownRO()
            _snsrState.RecorderOutState = False
        End If
        ReadSensorState()
        CType(Me.MdiParent, frmMain).pg.Refresh()
        ' The start item's caption switches to the halt caption while recording is on.
        mnuStartRO.Text = IIf(_snsrState.RecorderOutState, HALT_REC_OUT_CAPTION, START_REC_OUT_CAPTION)
        continuousMeasurements = CONTINUOUS_MEASUREMENTS.RUNNING

        _snsrState.RecorderOutCallBack = True
        SetupMenus()

        blnMeasurementPauseRequested = False
        If blnROResumeMeasurements Then ResumeMeasurements()
    End Sub
#End Region

#End Region

#Region "Error Handling"


    ''' <summary>
    ''' Reads SYST:ERR? over and over, appending each reply until the queue reports no error. The
    ''' result is in the order the sensor returned them, and is empty when the first reply already
    ''' reports no error.
    ''' </summary>
    Private Function GetErrorMessages() As String()
        Dim re() As String = {}
        cmd = "SYST:ERR?"
        While True
            Dim returnData As ReturnStruct = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            buf = returnData.rtnData
            buf = buf.Trim(Chr(0))
            ' VB's And binds tighter than Or, so this reads as ("0" And "NO ERROR") Or "410" (the
            ' queue's end reads 0,"No error" or +0,"No error"). The
            ' loop ends on a no-error reply or on any reply containing "410".
            If buf.Contains("0") And buf.ToUpper.Contains("NO ERROR") Or buf.Contains("410") Then
                Exit While
            End If
            ' The array grows by one slot for each message.
            ReDim Preserve re(re.Length) 'add a place to add the error message
            re(re.GetUpperBound(0)) = buf
        End While
        Return re
    End Function


    ''' <summary>
    ''' Shows any earlier messages still held in storedErrorMessages followed by the ones just read
    ''' from the sensor, then empties the stored list so they aren't shown twice.
    ''' </summary>
    Private Sub cmdErrorMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErrorMsgs.Click
        Dim origMeasurementState As Boolean = PauseMeasurements()
        Dim dlg As New dlgErrorMsgs
        dlg.DeviceSN = devSN
        Dim errors() As String = {}
        errors = GetErrorMessages() 'get the newest errors
        Dim oldErrors() As String
        If IsNothing(storedErrorMessages) Then
            oldErrors = {}
        Else
            If storedErrorMessages.Count > 0 Then
                ' Clone copies the stored messages before the field is reset to an empty array.
                oldErrors = storedErrorMessages.Clone
                storedErrorMessages = {}
            Else
                oldErrors = {}
            End If
        End If
        For Each msg In errors
            ReDim Preserve oldErrors(oldErrors.Count)
            oldErrors(oldErrors.GetUpperBound(0)) = msg
        Next
        ' Resetting the button to default control colours clears any error highlight once the
        ' messages have been seen.
        Me.cmdErrorMsgs.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
        Me.cmdErrorMsgs.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
        If oldErrors.Count <= 0 Then
            MessageBox.Show("Error message queue is empty, no error messages", "Show Error Messages: " & devSN, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            dlg.Messages = oldErrors
            dlg.ShowDialog()
        End If
        If origMeasurementState Then
            ResumeMeasurements()
        End If
    End Sub

#End Region

#Region "Other Service Functions"

    ''' <summary>
    ''' Only MODE_IS_UNKNOWN causes the sensor to be queried. Any other value leaves snsrMode
    ''' untouched apart from the forcing step below, then refreshes the grid.
    ''' </summary>
    Private Sub SetMode(ByVal mode As SENSOR_MODES)
        Static Dim inDepth As Boolean = False
        Dim needResumeUOP As Boolean = False
        Dim returnData As ReturnStruct
        Dim opt As String

        ' A sensor with neither option is forced to NML. This can overwrite a mode the caller has
        ' just set, which is why SetUOPActiveOnStartup sets snsrMode again afterwards.
        If Not _snsrState.Opt_001 And Not _snsrState.Opt_UOP Then
            snsrMode = SENSOR_MODES.NML
        End If

        If mode = SENSOR_MODES.MODE_IS_UNKNOWN Then
            'Query Options
            returnData = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*OPT?")
            opt = returnData.rtnData
            If opt.Length <= 0 Then
                opt = " "
            End If
            ' UOP detection comes first and is skipped for sensors with the MIL option. A "BAS" or
            ' "NSAV" answer to UOP:ACT? means a UOP run is active, so the mode becomes UOP and the
            ' run is resumed at the end.
            If opt.Contains("MIL") = False Then
                If opt.Contains(_snsrState.Opt_UOP_STR) Then
                    'SENSOR HAS UOP, Determine if UOP (Bas) or UOP (Nsav) or Neither
                    cmd = "UOP:ACT?"
                    returnData = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    buf = returnData.rtnData
                    buf = buf.Trim(Chr(0))
                    If buf.ToUpper.Contains("BAS") Or buf.ToUpper.Contains("NSAV") Then
                        'Need to Set Mode Of Sensor
                        mode = SENSOR_MODES.UOP
                        needResumeUOP = True
                    End If
                Else
                    mnuModeUOP.Enabled = False
                End If
            Else
                mnuModeUOP.Enabled = False
            End If
            If opt.Contains(_snsrState.Opt_001_STR) Then
                'SENSOR HAS REC
                'Only need to determine mode if mode has not yet been determined from the UOP (BAS) or
                ' UOP (Nsav) options
                If mode = SENSOR_MODES.MODE_IS_UNKNOWN Then
                    'we have not determined sensor mode yet.
                    'now determine if the sensor is in REC (full recoder) or RecOutMode.
                    cmd = "OUTP:REC:STAT?"
                    returnData = _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    buf = returnData.rtnData
                    buf = buf.Trim(Chr(0))
                    If buf.ToUpper.Contains("1") Then
                        'RecorderOut Mode started on this application
                        mode = SENSOR_MODES.RECORDER_OUT
                        mnuStartRO.Text = HALT_REC_OUT_CAPTION
                    End If
                End If


            Else
                mnuModeRecorderOut.Enabled = False
            End If
            ' With no option-specific mode found, the sensor is treated as normal.
            If mode = SENSOR_MODES.MODE_IS_UNKNOWN Then
                mode = SENSOR_MODES.NML
            End If
            snsrMode = mode

        Else
            needResumeUOP = False
        End If
        frmMain.pg.Refresh()

        ' The run is resumed only after snsrMode is set and the grid refreshed.
        If needResumeUOP Then
            ResumeUOP()
        End If
    End Sub
    Private Sub UncheckAllModeMenus()
        ' mnuMode can contain items of other types, such as separators, so only ToolStripMenuItem
        ' entries are unchecked.
        For Each obj In mnuMode.DropDownItems
            If TypeOf obj Is ToolStripMenuItem Then
                obj.Checked = False
            End If
        Next
    End Sub
    Private Sub CheckModeMenuAndSetModeMenuText(ByVal mnu As ToolStripMenuItem)
        mnu.Checked = True
        ' mnuMode's Tag holds the caption prefix; the chosen item's text is appended to it.
        mnuMode.Text = mnuMode.Tag.ToString & mnu.Text
    End Sub

    Private Sub presetTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles presetTimer.Elapsed

        ' System.Timers.Timer raises Elapsed on a thread-pool thread, so the call is re-sent to
        ' the UI thread. If Invoke fails, for example once the form is gone, the event is dropped.
        If Me.InvokeRequired Then
            Dim d As New delStdEvent(AddressOf presetTimer_Elapsed)
            Try
                Me.Invoke(d, New Object() {sender, e})
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            ' The timer is stopped, disposed and cleared before ExecutePreset, so each timer
            ' triggers the preset only once.
            presetTimer.Enabled = False
            presetTimer.Dispose()
            presetTimer = Nothing
            ExecutePreset()
        End If

    End Sub

    ''' <summary>
    ''' Returns True when no file logging is on, or when the user agrees to stop it and it is
    ''' stopped; returns False if the user declines. When both log items are checked, only the
    ''' overwrite branch runs.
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

        ' Nothing has read the sensor's state (its options among it) on this path, which SetMode
        ' and SetupMenus test: read it as the normal start does.
        SetCmdMask(AllCmds)
        ReadSensorState()
        UpdateGUIPropertyValues()
        lblUOPInProgress.Visible = True

        ' The UOP menu item is checked and snsrMode set before SetMode, which with a known mode
        ' does not query the sensor.
        CheckModeMenuAndSetModeMenuText(mnuModeUOP)
        snsrMode = SENSOR_MODES.UOP
        SetMode(snsrMode)

        ' The measurement state is set to UOP_ACTIVE before SetupButtons and SetupMenus are
        ' called.
        measState.SWMeasState = STATE_ENUM.UOP_ACTIVE

        SetupButtons()
        SetupMenus()

        _snsrState._UOPInProgress = True

        ' Set again because SetMode turns snsrMode to NML when the sensor reports neither option.
        snsrMode = SENSOR_MODES.UOP

    End Sub

    ''' <summary>
    ''' WithEvents lets presetTimer_Elapsed handle this timer. The field is Nothing again once the
    ''' timer has fired.
    ''' </summary>
    Private WithEvents presetTimer As System.Timers.Timer

#End Region

End Class
