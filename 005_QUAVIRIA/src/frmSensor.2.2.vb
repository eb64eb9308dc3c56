' Provides a sensor window that serves as a measurement source, exposing its index, serial, path
' and tree node through IMeasurementSource. Assigning SensorIdentity builds the command channel
' (_snsr) and the two state objects once, and later methods all go through them. Commands go out
' unthreaded through _snsr, and "DCL" is sent on restart, on each continuous intermediate tick and
' on a normal close. HALT_ALL, blnExp_StopAllMeasurements and tmrStartup are flags shared with
' other methods. Closing stops the timeout bar and timers, shuts the sensor down and removes this
' form from each MDI sibling that implements IMeasurementSink.
Option Explicit On
Option Infer Off

Imports System.Threading
Imports System.ComponentModel

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

#Region "Members"

#End Region

#Region "IMeasurementSource Implementations"

    ''' <summary>
    ''' Sets the flag first so that a channel created later by the SensorIdentity setter opens its
    ''' log too; if the channel already exists its log is shown now, so the call works before or
    ''' after identity is assigned.
    ''' </summary>
    Public Sub OpenWithCommandLog()
        blnOpenWithCommandLog = True
        If Not IsNothing(_snsr) Then
            _snsr.ShowLog(Me.Text)
        End If
    End Sub

    ''' <summary>
    ''' Startup counts as done once tmrStartup has been disabled; the continuous restart tick also
    ''' does nothing while that timer runs.
    ''' </summary>
    Public Function StartupComplete() As Boolean
        'Type into Immediate Window   ?Me.tmrStartup.Enabled()  to interrogate this function

        Return Not (tmrStartup.Enabled)


    End Function
    ''' <summary>
    ''' Runs on the SICL device added/removed event and only raises blnExp_StopAllMeasurements and
    ''' repaints; RestartMeasurements is what clears the flag again.
    ''' </summary>
    Public Sub devChange() Handles ifcSICL.DeviceAddedOrRemoved
        Dim s As String = New String(Chr(0), 256)
        Dim p As String

        p = New String(Chr(0), 256)

        blnExp_StopAllMeasurements = True

        Me.Refresh()

    End Sub


#End Region

    ''' <summary>
    ''' Needs _snsr, so SensorIdentity must have been assigned first or SendCommand throws a
    ''' NullReferenceException. The stop flag is cleared, "DCL" is sent synchronously, and the mode
    ''' is set to RECONNECTING before the refresh and preset run.
    ''' </summary>
    Public Sub RestartMeasurements()
        Dim strCommand As String

        blnExp_StopAllMeasurements = False

        strCommand = "DCL"
        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, strCommand)

        Call SetMode(SENSOR_MODES.RECONNECTING) 'Me refresh call will set up the buttons
        Me.Refresh()
        ' The preset runs only after the mode change and refresh have rebuilt the buttons.
        ExecutePreset()

    End Sub

    ''' <summary>
    ''' Does nothing while _blnStartingUp is set, so labels and menu checks are only read from
    ''' _snsrState after startup.
    ''' </summary>
    Friend Sub UpdateGUIPropertyValues()
        If _blnStartingUp Then
            Exit Sub
        End If
        lblFreqValue.Text = FrequencyToString(_snsrState.Frequency)
        lblAveragesValue.Text = _snsrState.Averages.ToString

        ' The two update menu items mirror INT_CONT_TRIG in opposite senses, so exactly one of
        ' them is checked.
        mnuTSUpdateCompleteMeasurement.Checked = Not (_snsrState.INT_CONT_TRIG)
        mnuTSUpdateIntermediateResults.Checked = _snsrState.INT_CONT_TRIG

        ' A trigger source other than EXTERNAL or IMMEDIATE leaves both items unchecked.
        mnuTriggerSourceExternal.Checked = (_snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL)
        mnuTriggerSourceImmediate.Checked = (_snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE)

    End Sub

    ''' <summary>
    ''' These read-only properties return the dev* fields filled by the SensorIdentity setter;
    ''' before it runs they hold their default values.
    ''' </summary>
    Public ReadOnly Property Idx() As Integer Implements IMeasurementSource.Idx
        Get
            Return devIdx
        End Get
    End Property

    Public ReadOnly Property SN() As String Implements IMeasurementSource.SN
        Get
            Return devSN
        End Get
    End Property

    Public ReadOnly Property Path() As String Implements IMeasurementSource.Path
        Get
            Return devPath
        End Get
    End Property

    ''' <summary>
    ''' Returns the _treeNode field, not the node passed to SensorIdentity.
    ''' </summary>
    Public ReadOnly Property Identity() As TreeNode Implements IMeasurementSource.Identity
        Get
            Return _treeNode
        End Get
    End Property

    Friend Sub UseFetch(ByVal b As Boolean)
        _useFetch = b
    End Sub


    ''' <summary>
    ''' The setter expects a node with at least four children in a fixed order: index, serial,
    ''' address, path. Index and address go through CInt, so non-numeric text throws. Example:
    ''' children "2", "S1", "7", "P" give Index 2, Addr 7, devIdx 2, devAddr 7, devPath "P". The
    ''' channel and state objects are only created when missing, so a second assignment updates the
    ''' fields but keeps the channel opened on the first path.
    ''' </summary>
    Friend Property SensorIdentity() As TreeNode
        Get
            Return _SensorIdentity
        End Get
        Set(ByVal node As TreeNode)

            If IsNothing(_ID) Then
                _ID = New CSensorID
            End If

            _ID.Path = node.Nodes(3).Text
            _ID.Index = CInt(node.Nodes(0).Text)
            _ID.SN = node.Nodes(1).Text
            _ID.Addr = CInt(node.Nodes(2).Text)

            devSN = CStr(_ID.Addr)
            If IsNothing(_snsr) Then
                _snsr = New C_iWrite_iRead(Me, _ID.Path)

                If blnOpenWithCommandLog Then
                    _snsr.ShowLog(Me.Text)
                End If

            End If

            ' The read-only state wraps the base state, so both are created together and linked
            ' immediately.
            If IsNothing(_snsrState) Then
                _snsrStateRO = New CSensorState_RO(Me, _snsr)
                _snsrState = New CSensorState(Me, _snsr)
                _snsrStateRO.SetBaseSensorState(_snsrState)
            End If

            devName = node.Text
            devPath = node.Nodes(3).Text
            devIdx = CInt(node.Nodes(0).Text)
            devSN = node.Nodes(1).Text
            devAddr = CInt(node.Nodes(2).Text)

            If IsNothing(ifcSICL) Then
                ifcSICL = New HID_SICL.HID_SICL.HID_SICL
            End If

            _snsrState.TimeOut_ms = UPDATE_PROGRESS_BAR_MINIMUM 'Default value but changes with some measurement types


            ' Trims null characters from both ends of the model number. Example: "X" plus two
            ' trailing nulls with serial "12 " gives "X SN: 12". The title is also the name used
            ' for the log and the property page.
            Text = _snsrState.ModelNumber.Trim(Chr(0)) & " SN: " & devSN.Trim

        End Set

    End Property

    ''' <summary>
    ''' Points the property grid at the full state for NML and at the read-only wrapper for
    ''' RECORDER_OUT and UOP. Any other mode keeps the full state set just above.
    ''' </summary>
    Private Sub frmSensor_Activated(ByVal sender As Object, ByVal e As System.EventArgs)

        'Load the Property Page with the Sensor State object associated with this Sensor Form
        'Called when ever the Sensor form has focus.  

        frmMain.PropertyPageObject = _snsrState
        frmMain.PropertyPageObjectName(Me.Text)



        ''Update Property Page (when user clicks on a sensor window) 
        Select Case snsrMode
            Case SENSOR_MODES.NML
                frmMain.PropertyPageObject = _snsrState

            Case SENSOR_MODES.RECORDER_OUT
                frmMain.PropertyPageObject = _snsrStateRO

            Case SENSOR_MODES.UOP
                frmMain.PropertyPageObject = _snsrStateRO
        End Select
        frmMain.PropertyPageObjectName(Me.Text)
        ''********************'
        'Collapse the service option in the GRID
        '**********************
        Dim s1 As GridItem = frmMain.pg.SelectedGridItem
        'Find the Root Item
        While (s1.GridItemType <> GridItemType.Root)
            s1 = s1.Parent
        End While

        ' Only the first top-level item labelled "Service" is collapsed.
        For Each aGridItem As GridItem In s1.GridItems
            If aGridItem.Label = "Service" Then
                aGridItem.Expanded = False
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' The order matters: the timeout bar stops, HALT_ALL is published with VolatileWrite so other
    ''' threads see it, and both timers are disabled before the sensor shuts down. Close then raises
    ''' FormClosing, which repeats the halt and cleanup.
    ''' </summary>
    Friend Sub CloseThisWindow()

        Call pbTimeOut.StopTMO()

        Thread.VolatileWrite(HALT_ALL, True)

        tmrStartup.Enabled = False
        tmrUOP.Enabled = False 'Must be off before the frm_close() event.
        _snsr.ShutDown()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Lets other code set or clear HALT_ALL directly.
    ''' </summary>
    Friend Sub HaltAll(ByVal val As Boolean)
        HALT_ALL = val
    End Sub

    ''' <summary>
    ''' Cleanup runs in a fixed order: the log stream closes, then the sensor gets "DCL" and SICL is
    ''' closed unless the disconnect was a surprise. Exceptions from that step are caught and
    ''' discarded, so sink removal and e.Cancel = False always run and the close is never blocked.
    ''' </summary>
    Private Sub frmSensor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        'Interrupt Operations and close 

        Call pbTimeOut.StopTMO()

        Thread.VolatileWrite(HALT_ALL, True)


        If Not (IsNothing(logStream)) Then
            logStream.Close()
        End If
        Try

            If Not (SurpriseDisconnect) Then

                'Clean up SICL
                'iclose also kills command line process if it is running

                Try
                    ' UOP and RECORDER_OUT are left alone and get no "DCL".
                    If snsrMode <> SENSOR_MODES.UOP _
                        And snsrMode <> SENSOR_MODES.RECORDER_OUT Then
                        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")

                    End If
                Finally
                    ' Inside Finally so that iclose runs even if sending "DCL" throws.
                    Call ifcSICL.iclose()
                End Try

            End If


        Catch ex As Exception

        Finally

            'MdiParent is not the actual mdiParentForm.  It's the *default* mdiFormMainForm.
            'you need to look up the mdiParentForm.

            'WARNING: DO NOT INACTIVATE OR MODIFY FOLLOWING
            '*************************************************************************
            For Each f As Form In MdiParent.MdiChildren
                ' Each sibling MDI child that is a sink drops this source, so no sink keeps a
                ' reference to the closed form.
                If TypeOf f Is IMeasurementSink Then
                    Dim p As IMeasurementSink
                    p = DirectCast(f, IMeasurementSink)
                    p.RemoveSource(Me)


                End If
            Next

            '******************************************************************************

            e.Cancel = False
        End Try

        ' Shuts the channel down only in normal modes, the same test used for "DCL" above.
        If snsrMode <> SENSOR_MODES.UOP _
                      And snsrMode <> SENSOR_MODES.RECORDER_OUT Then
            _snsr.ShutDown()
        End If


    End Sub

    ''' <summary>
    ''' Stretches the UOP overlay label over the client area between the tool strip and Panel2.
    ''' Example: client height 400, tool strip 25 and Panel2 50 give a label 325 high whose top sits
    ''' at y = 25.
    ''' </summary>
    Private Sub frmSensor_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs)

        lblUOPInProgress.Width = Me.ClientRectangle.Width
        lblUOPInProgress.Height = Me.ClientRectangle.Height - toolStrip.Height - Panel2.Height
        lblUOPInProgress.Location = New Drawing.Point(0, toolStrip.Height)
        Me.Invalidate()


    End Sub

    ''' <summary>
    ''' Creates a new SICL interface on each load, replacing any made by the SensorIdentity setter,
    ''' then initialises it and reads the device count.
    ''' </summary>
    Private Sub frmSensor_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ifcSICL = New HID_SICL.HID_SICL.HID_SICL
        ifcSICL.iinit()
        devCnt = ifcSICL.idevcount

    End Sub


    ''' <summary>
    ''' Acts only after startup, outside UOP, in continuous mode with intermediate results, where it
    ''' sends "DCL" on each tick. Once testRestartCntr reaches tmrContinuousRestartCntr, every later
    ''' tick also pumps pending messages.
    ''' </summary>
    Private Sub tmrRestartContinuosIfRequired_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrrestartContinuosIfRequired.Tick

        If tmrStartup.Enabled Then Return

        If snsrMode = SENSOR_MODES.UOP Then Return

        If mnuTSContinuous.Checked Then

            If mnuTSUpdateIntermediateResults.Checked Then
                _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")

                If testRestartCntr >= tmrContinuousRestartCntr Then
                    Application.DoEvents()
                End If
                testRestartCntr += 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' The Measure button is green, white and enabled only for CONT_OFF; any continuous mode greys
    ''' and disables it. _restartContinuous stays False while the state is reread and the grid
    ''' refreshed, and becomes True only afterwards.
    ''' </summary>
    Private Sub SetContinousTrigger(ByVal contTrigMode As GUI_CONTINUOUS_TRIGGER_MODES)

        Dim waveLockIn As Integer = 0

        _restartContinuous = False

        mnuTSSingle.Checked = contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF
        mnuTSContinuous.Checked = Not (contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF)

        cmdMeasure.Enabled = contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF
        cmdMeasure.Enabled = contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF

        If (contTrigMode <> GUI_CONTINUOUS_TRIGGER_MODES.CONT_OFF) Then
            cmdMeasure.ButtonBackColor = Color.FromKnownColor(KnownColor.Control)
            cmdMeasure.ButtonTextColor = Color.FromKnownColor(KnownColor.ControlText)
            cmdMeasure.Enabled = False
        Else
            cmdMeasure.ButtonBackColor = Color.Green
            cmdMeasure.ButtonTextColor = Color.White
            cmdMeasure.Enabled = True
        End If


        ' Builds one mask by OR-ing the listed ExecStateCmds flags and sets it just before
        ' ReadSensorState runs.
        Call SetCmdMask(ExecStateCmds.SERV_SENS_SNUM _
                                                    Or ExecStateCmds.SERV_SENS_TYPE _
                                                    Or ExecStateCmds.SERV_VERS_SYST _
                                                    Or ExecStateCmds.SERV_VERS_PROC _
                                                    Or ExecStateCmds.OPT _
                                                    Or ExecStateCmds.SERV_SENS_FREQ_MAX _
                                                    Or ExecStateCmds.SERV_SENS_FREQ_MIN _
                                                    Or ExecStateCmds.SERV_SENS_POW_USAB_MAX _
                                                    Or ExecStateCmds.SERV_SENS_POW_USAB_MIN _
                                                    Or ExecStateCmds.AVER_COUN _
                                                    Or ExecStateCmds.AVER_COUN_AUTO _
                                                    Or ExecStateCmds.AVER_STAT _
                                                    Or ExecStateCmds.AVER_SDET _
                                                    Or ExecStateCmds.MRAT _
                                                    Or ExecStateCmds.FREQ _
                                                    Or ExecStateCmds.SENS_POW_AC_RANG _
                                                    Or ExecStateCmds.SENS_POW_AC_RANG_AUTO _
                                                    Or ExecStateCmds.CORR_DCYC _
                                                    Or ExecStateCmds.CORR_DYCC_STAT _
                                                    Or ExecStateCmds.CORR_GAIN2 _
                                                    Or ExecStateCmds.CORR_GAIN2_STAT _
                                                    Or ExecStateCmds.UNIT_POW _
                                                    Or ExecStateCmds.INIT_CONT _
                                                    Or ExecStateCmds.TRIG_SOUR _
                                                    Or ExecStateCmds.TRIG_SLOP _
                                                    Or ExecStateCmds.TRIG_LEV _
                                                    Or ExecStateCmds.TRIG_HYST _
                                                    Or ExecStateCmds.TRIG_DELAY _
                                                    Or ExecStateCmds.TRIG_DELAY_AUTO _
                                                    Or ExecStateCmds.INP_TRIG_IMP _
                                                    Or ExecStateCmds.OUTP_REC_LIM_LOW _
                                                    Or ExecStateCmds.OUTP_REC_LIM_UPP _
                                                    Or ExecStateCmds.OUTP_REC_STAT _
                                                    Or ExecStateCmds.UOP_BAS_ROEN _
                                                    Or ExecStateCmds.SYST_DATE _
                                                    Or ExecStateCmds.SYST_TIME _
                                                    Or ExecStateCmds.OUTP_REC_FC)

        ReadSensorState()

        ' Requires the MDI parent to be a frmMain, or CType throws.
        CType(MdiParent, frmMain).pg.Refresh()

        _restartContinuous = True

        ' INT_CONT_TRIG is True only for CONT_INTERMEDIATE; CONT_OFF and the other continuous mode
        ' set it False.
        _snsrState.INT_CONT_TRIG = contTrigMode = GUI_CONTINUOUS_TRIGGER_MODES.CONT_INTERMEDIATE

        ' continuousMeasurements follows the menu check set at the top of this method.
        If (mnuTSContinuous.Checked) Then
            continuousMeasurements = CONTINUOUS_MEASUREMENTS.RUNNING
        Else
            continuousMeasurements = CONTINUOUS_MEASUREMENTS.STOPPED
        End If
    End Sub

    ''' <summary>
    ''' Both trigger menu items share this handler, and sender decides the branch. The timeout bar
    ''' is stopped first in either case.
    ''' </summary>
    Private Sub mnuContinuousSingle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTSContinuous.Click, mnuTSSingle.Click

        Static blnFlag As Boolean = False

        Call pbTimeOut.StopTMO()

        If sender Is mnuTSContinuous Then
            mnuTSSingle.Checked = False
            mnuTSContinuous.Checked = True

            ' A single-shot state becomes its continuous counterpart with the same update style,
            ' e.g. SINGLE_INTERMEDIATE_UPDATES becomes CONTINUOUS_INTERMEDIATE_UPDATES. Any other
            ' state is left as it is.
            If measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES Or measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES Then
                If measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES Then
                    measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
                Else
                    measState.SWMeasState = STATE_ENUM.CONTINUOUS_WHEN_COMPLETE_UPDATES
                End If
            End If


            SetupButtons()
            ' The latency timer restarts with the interval from Latency() whenever continuous mode
            ' is chosen.
            measLatencyTimer.Interval = Latency()
            measLatencyTimer.Start()
            ' The menu caption is built from its Tag, so the Tag must be set or ToString throws.
            mnuTrigger.Text = mnuTrigger.Tag.ToString & "Cont"
            mnuTrigger.ToolTipText = "Trigger mode is continuous"

        Else

            SetupForSingleMeasurements()
        End If

    End Sub

    ''' <summary>
    ''' Returns the state's timeout, which the SensorIdentity setter starts at
    ''' UPDATE_PROGRESS_BAR_MINIMUM.
    ''' </summary>
    Friend Function Snsr_TimeOut() As Integer
        Return _snsrState.TimeOut_ms
    End Function


End Class
