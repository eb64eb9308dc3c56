' A sensor window that serves as a measurement source: it exposes the device index, serial number,
' path and tree node to sinks, and turns the tree node it is given into a device identity. From
' that identity it creates the command channel and the state objects when they are missing.
' Trigger mode goes through the menu items, so the setter clicks them rather than changing the
' state directly. Load opens the HID interface. Closing raises the halt flag, sends a device clear
' unless the sensor is in UOP or recorder-out mode, detaches from every sink, and refreshes the
' device list when no other sensor window remains.
Imports HID_SICL.HID_SICL.HID_SICL
Imports System.ComponentModel

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form

    Implements IMeasurementSource



    ''' <summary>
    ''' True when the software measurement state is either of the two single-shot states; setting it
    ''' clicks the single or continuous menu item, so that item's click handler applies the change.
    ''' </summary>
    Friend Property SingleTrigger() As Boolean
        Get
            Return (measState.SWMeasState = STATE_ENUM.SINGLE_INTERMEDIATE_UPDATES) Or (measState.SWMeasState = STATE_ENUM.SINGLE_WHEN_COMPLETE_UPDATES)
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.mnuTSSingle.PerformClick()
            Else
                Me.mnuTSContinuous.PerformClick()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Runs the measure handler only when the button is enabled, so a programmatic press is refused
    ''' in the same states where a user's click would be.
    ''' </summary>
    Friend Sub PokeTheMeasureButton()
        If Me.cmdMeasure.Enabled = True Then
            cmdMeas_Click(cmdMeasure, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Remembered so that a channel created later in the SensorIdentity setter also opens its log;
    ''' if the channel already exists, its log is shown at once.
    ''' </summary>
    Private blnOpenWithCommandLog As Boolean
    Public Sub OpenWithCommandLog()
        blnOpenWithCommandLog = True
        If Not IsNothing(_snsr) Then
            _snsr.ShowLog(Me.Text)
        End If
    End Sub
    ''' <summary>
    ''' Startup counts as complete once the startup timer is no longer enabled.
    ''' </summary>
    Public Function StartupComplete() As Boolean
        Return Not tmrStartup.Enabled
    End Function


    ''' <summary>
    ''' On a device add or remove event, this raises the stop flag for all measurements and
    ''' repaints; RestartMeasurements clears the flag again.
    ''' </summary>
    Public Sub devChange() Handles ifcSICL.DeviceAddedOrRemoved
        '  if off then device has been removed as a frmsensor
        Dim s As String = New String(Chr(0), 256)
        Dim x As String = New String(Chr(0), 256)
        blnExp_StopAllMeasurements = True

        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Clears the stop flag before sending the device clear that resets the sensor, then switches
    ''' to reconnecting mode, repaints and re-applies the preset.
    ''' </summary>
    Public Sub RestartMeasurements()
        Dim s As String = "DCL"
        blnExp_StopAllMeasurements = False
        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, s)
        'Sensor should be reset and waiting.
        SetMode(SENSOR_MODES.RECONNECTING)
        Me.Refresh()
        ExecutePreset()

    End Sub

    ''' <summary>
    ''' Skipped while starting up; the two update menu items always take opposite states from the
    ''' continuous-trigger flag, and each trigger source item is checked only for its own source.
    ''' </summary>
    Friend Sub UpdateGUIPropertyValues()
        If _blnStartingUp Then Exit Sub
        lblFreqValue.Text = FrequencyToString(_snsrState.Frequency)
        lblAveragesValue.Text = _snsrState.Averages.ToString
        mnuTSUpdateCompleteMeasurement.Checked = Not _snsrState.INT_CONT_TRIG
        mnuTSUpdateIntermediateResults.Checked = _snsrState.INT_CONT_TRIG
        mnuTriggerSourceExternal.Checked = (_snsrState.TriggerSource = TRIGGER_SOURCE.EXTERNAL)
        mnuTriggerSourceImmediate.Checked = (_snsrState.TriggerSource = TRIGGER_SOURCE.IMMEDIATE)
    End Sub


    Private blnUserPresetActive As Boolean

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
    Public ReadOnly Property Identity As TreeNode Implements IMeasurementSource.Identity
        Get
            Return _treeNode
        End Get
    End Property
    Friend Sub UseFetch(ByVal b As Boolean)
        _useFetch = b
    End Sub

    ''' <summary>
    ''' The setter expects a node with at least four children: index, serial number, address and
    ''' path, in positions 0 to 3. Index and address must convert to Integer or CType throws; for
    ''' example, children "0", "1234", "5" and a path give Index 0 and Addr 5.
    ''' </summary>
    Friend Property SensorIdentity() As TreeNode
        Get
            Return _SensorIdentity
        End Get
        Set(value As TreeNode)
            If IsNothing(_ID) Then
                _ID = New CSensorID
            End If
            _ID.Path = value.Nodes(3).Text
            _ID.Index = CType(value.Nodes(0).Text, Integer)
            _ID.SN = value.Nodes(1).Text
            _ID.Addr = CType(value.Nodes(2).Text, Integer)
            devSN = _ID.Addr

            ' The channel and state objects are created only when missing, so setting the identity
            ' again keeps the existing ones; the read-only state is linked to the base state it
            ' reads from.
            If IsNothing(_snsr) Then
                _snsr = New C_iWrite_iRead(Me, _ID.Path)
                If blnOpenWithCommandLog Then
                    _snsr.ShowLog(Me.Text)
                End If
            End If
            If IsNothing(_snsrState) Then
                _snsrStateRO = New CSensorState_RO(Me, _snsr)
                _snsrState = New CSensorState(Me, _snsr)
                _snsrStateRO.SetBaseSensorState(_snsrState)
            End If

            devName = value.Text
            devPath = value.Nodes(3).Text
            devIdx = value.Nodes(0).Text
            devSN = value.Nodes(1).Text
            devAddr = value.Nodes(2).Text

            If IsNothing(ifcSICL) Then ifcSICL = New HID_SICL.HID_SICL.HID_SICL()
            _snsrState.TimeOut_ms = UPDATE_PROGRESS_BAR_MINIMUM
            ' The title joins the model number, with null characters trimmed from both ends, and
            ' the serial number.
            Me.Text = _snsrState.ModelNumber.Trim(Chr(0)) & " SN: " & devSN.Trim
        End Set
    End Property
    ''' <summary>
    ''' On activation this checks the version and shows the full state in the property grid in
    ''' normal mode, or the read-only state in recorder-out, UOP and burst modes. It then climbs
    ''' from the selected grid item to the root and collapses the "Service" category.
    ''' </summary>
    Private Sub frmSensor_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        _snsrState.CheckVersion()
        frmMain.PropertyPageObject = _snsrState
        frmMain.PropertyPageObjectName(Me.Text)

        If Me.snsrMode = SENSOR_MODES.NML Then
            frmMain.PropertyPageObject = _snsrState
        ElseIf Me.snsrMode = SENSOR_MODES.RECORDER_OUT Then
            frmMain.PropertyPageObject = _snsrStateRO
        ElseIf Me.snsrMode = SENSOR_MODES.UOP Then
            frmMain.PropertyPageObject = _snsrStateRO
        ElseIf Me.snsrMode = SENSOR_MODES.BURST_MEASUREMENT Then
            frmMain.PropertyPageObject = _snsrStateRO
        End If
        frmMain.PropertyPageObjectName(Me.Text)
        Dim NextItem As GridItem = frmMain.pg.SelectedGridItem
        While NextItem.GridItemType <> GridItemType.Root
            NextItem = NextItem.Parent
        End While

        For Each GI As GridItem In NextItem.GridItems
            If GI.Label = "Service" Then
                GI.Expanded = False
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' VolatileWrite makes the raised halt flag visible to other threads; the timers are disabled
    ''' before the channel is shut down and the form closed.
    ''' </summary>
    Friend Sub CloseThisWindow()
        pbTimeOut.StopTMO()
        System.Threading.Thread.VolatileWrite(HALT_ALL, True)
        tmrStartup.Enabled = False
        tmrUOP.Enabled = False
        _snsr.ShutDown()
        Me.Close()
    End Sub
    Friend Sub HaltAll(ByVal val As Boolean)
        HALT_ALL = val
        If val Then Exit Sub
    End Sub

    Private Sub frmSensor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        pbTimeOut.StopTMO()
        System.Threading.Thread.VolatileWrite(HALT_ALL, True)
        If Not IsNothing(logStream) Then
            logStream.Close()
        End If
        Try
            ' After a surprise disconnect, no command is sent and the interface is not closed. The
            ' inner Finally closes the interface even if the device clear fails, and the outer
            ' Catch keeps any error from skipping the cleanup in Finally.
            If Not SurpriseDisconnect Then
                Try
                    If ((Me.snsrMode <> SENSOR_MODES.UOP) And (Me.snsrMode <> SENSOR_MODES.RECORDER_OUT)) Then
                        _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
                    End If
                Finally
                    ifcSICL.iclose()
                End Try
            End If
        Catch ex As Exception

        Finally
            ' Every sink among the MDI children forgets this source before the form goes away.
            For Each f As Form In Me.MdiParent.MdiChildren
                If TypeOf (f) Is IMeasurementSink Then
                    DirectCast(f, IMeasurementSink).RemoveSource(Me)
                End If
            Next
            ' The device list is refreshed only when no other sensor window is open.
            Dim blnLastDevice As Boolean = True
            For Each f As Form In Me.MdiParent.MdiChildren
                If TypeOf (f) Is frmSensor AndAlso f IsNot Me Then
                    blnLastDevice = False
                End If
            Next

            If blnLastDevice Then
                frmMain.RefreshDeviceList(True)
            End If
            e.Cancel = False
        End Try

        ' Shutdown is skipped in UOP and recorder-out modes, matching the skipped device clear
        ' above.
        If ((Me.snsrMode <> SENSOR_MODES.UOP) And (Me.snsrMode <> SENSOR_MODES.RECORDER_OUT)) Then
            _snsr.ShutDown()
        End If

    End Sub

    ''' <summary>
    ''' The UOP label fills the area between the toolstrip and the bottom panel; with a client
    ''' height of 400, a toolstrip of 25 and a panel of 50, it is 325 high and placed at y 25.
    ''' </summary>
    Private Sub frmSensor_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout

        lblUOPInProgress.Width = Me.ClientRectangle.Width
        lblUOPInProgress.Height = Me.ClientRectangle.Height - Me.toolStrip.Height - Me.Panel2.Height
        lblUOPInProgress.Location = New System.Drawing.Point(0, Me.toolStrip.Height)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Creates and initialises the interface and records how many devices it reports.
    ''' </summary>
    Private Sub frmSensor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ifcSICL = New HID_SICL.HID_SICL.HID_SICL()
        ifcSICL.iinit()
        devCnt = ifcSICL.idevcount()
    End Sub

    ''' <summary>
    ''' Does nothing during startup or in UOP mode; in continuous mode with intermediate updates,
    ''' each tick sends a device clear and increments testRestartCntr.
    ''' </summary>
    Private Sub tmrRestartContinuosIfRequired_Tick(sender As System.Object, e As System.EventArgs) Handles tmrrestartContinuosIfRequired.Tick
        If tmrStartup.Enabled Then Exit Sub
        If (snsrMode = SENSOR_MODES.UOP) Then Exit Sub

        If (Me.mnuTSContinuous.Checked) Then
            If (Me.mnuTSUpdateIntermediateResults.Checked) Then
                _snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")
                If (testRestartCntr >= tmrContinuousRestartCntr) Then
                    Application.DoEvents()
                    If HALT_ALL = False Then
                    End If
                End If
                testRestartCntr = testRestartCntr + 1
            End If
        End If
    End Sub
End Class
