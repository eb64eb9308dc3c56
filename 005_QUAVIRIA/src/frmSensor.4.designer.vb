Partial Class frmSensor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSensor))
        Me.bkWrkr = New System.ComponentModel.BackgroundWorker()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ovlTimeOut = New QUAVIRIA.CMagicCircle()
        Me.cmdErrorMsgs = New QUAVIRIA.UButton()
        Me.cmdRefreshAvgs = New QUAVIRIA.UButton()
        Me.pbTimeOut = New QUAVIRIA.CustomProgressBar()
        Me.toolStrip = New System.Windows.Forms.ToolStrip()
        Me.mnuMode = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuModeNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModePresetNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuModeUserDefinedPreset = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureUserPresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetAsUserPresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserPresetOnStartupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearUserPresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuModeUOP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModeRecorderOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModePowerSweep = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModeFrequencySweep = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuModeBurstMeasurement = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMnuTrigger = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTrigger = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuTSContinuous = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTSSingle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTSDisplayUpdateMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTSUpdateCompleteMeasurement = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTSUpdateIntermediateResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTSClearDisaplyOnStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTSTriggerSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTriggerSourceImmediate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTriggerSourceExternal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTriggerSourceInternal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTSLatency = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_5ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_10ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_20ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_50ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_100ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_200ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_500ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_1000ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_2000ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTS_5000ms = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMnuSendDataTo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetDataTo = New System.Windows.Forms.ToolStripDropDownButton()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoggerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeasurementToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExistingWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSendDataToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.CurrentLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLogOverwriteEnabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogAppendEnabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogInsertCommand = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMnuStartRO = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuStartRO = New System.Windows.Forms.ToolStripButton()
        Me.tssMnuHaltRO = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHaltRO = New System.Windows.Forms.ToolStripButton()
        Me.tssMnuUOP = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUOP = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmdRetrieveUOP = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdClearUOP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.UOPTimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnableUOPTimer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMnuStartUOP = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuStartUOP = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SaveDataToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DoNotSaveDataToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMnuHaltUOP = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHaltUOP = New System.Windows.Forms.ToolStripButton()
        Me.tssMnuSetup = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetup = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuOptSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdOptimizeSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdOptimizeAndLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdLockSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdUnlockSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDefaultSizeLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MinMaxOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxHoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinHoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.RelativeEnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblUOPInProgress = New System.Windows.Forms.Label()
        Me.tmrStartup = New System.Windows.Forms.Timer(Me.components)
        Me.tmrUOP = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblAveragesValue = New System.Windows.Forms.Label()
        Me.cmdAbort = New QUAVIRIA.UButton()
        Me.lblAveragesLabel = New System.Windows.Forms.Label()
        Me.lblFreqValue = New System.Windows.Forms.Label()
        Me.lblFreqLabel = New System.Windows.Forms.Label()
        Me.cmdMeasure = New QUAVIRIA.UButton()
        Me.lblMinMaxHold = New System.Windows.Forms.Label()
        Me.lblDisconnected = New System.Windows.Forms.Label()
        Me.tmrrestartContinuosIfRequired = New System.Windows.Forms.Timer(Me.components)
        Me.dlgSendDataToFile = New System.Windows.Forms.SaveFileDialog()
        Me.lblReconnecting = New System.Windows.Forms.Label()
        Me.tsTickler = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblAveragesValueHidden = New System.Windows.Forms.Label()
        Me.cmdResetMinMax = New QUAVIRIA.UButton()
        Me.Panel2.SuspendLayout()
        Me.toolStrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ovlTimeOut)
        Me.Panel2.Controls.Add(Me.cmdErrorMsgs)
        Me.Panel2.Controls.Add(Me.cmdRefreshAvgs)
        Me.Panel2.Controls.Add(Me.pbTimeOut)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 148)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(534, 24)
        Me.Panel2.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.Panel2, "Bar shows mesaurement progress. Red dot appears on timeout.")
        '
        'ovlTimeOut
        '
        Me.ovlTimeOut.Location = New System.Drawing.Point(434, 4)
        Me.ovlTimeOut.Name = "ovlTimeOut"
        Me.ovlTimeOut.Size = New System.Drawing.Size(18, 18)
        Me.ovlTimeOut.TabIndex = 57
        Me.ovlTimeOut.Visible = False
        '
        'cmdErrorMsgs
        '
        Me.cmdErrorMsgs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdErrorMsgs.ButtonActiveBorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdErrorMsgs.ButtonBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdErrorMsgs.ButtonDisabledBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdErrorMsgs.ButtonDisabledTextColor = System.Drawing.SystemColors.ControlDark
        Me.cmdErrorMsgs.ButtonDownBackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdErrorMsgs.ButtonGradientPerCent = 0
        Me.cmdErrorMsgs.ButtonInactiveBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cmdErrorMsgs.ButtonRollOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdErrorMsgs.ButtonRollOverEnabled = False
        Me.cmdErrorMsgs.ButtonText = "Error Msgs"
        Me.cmdErrorMsgs.ButtonTextColor = System.Drawing.Color.Black
        Me.cmdErrorMsgs.CornerRadiusPerCent = 10
        Me.cmdErrorMsgs.CornerRadiusPixels = 7
        Me.cmdErrorMsgs.CornerRadiusType = QUAVIRIA.UButton.RadiusType.PIXELS
        Me.cmdErrorMsgs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdErrorMsgs.Location = New System.Drawing.Point(458, 1)
        Me.cmdErrorMsgs.Name = "cmdErrorMsgs"
        Me.cmdErrorMsgs.Size = New System.Drawing.Size(75, 21)
        Me.cmdErrorMsgs.TabIndex = 1
        Me.cmdErrorMsgs.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.cmdErrorMsgs, "Shows current error messages")
        '
        'cmdRefreshAvgs
        '
        Me.cmdRefreshAvgs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRefreshAvgs.ButtonActiveBorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdRefreshAvgs.ButtonBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdRefreshAvgs.ButtonDisabledBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdRefreshAvgs.ButtonDisabledTextColor = System.Drawing.SystemColors.ControlDark
        Me.cmdRefreshAvgs.ButtonDownBackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdRefreshAvgs.ButtonGradientPerCent = 0
        Me.cmdRefreshAvgs.ButtonInactiveBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cmdRefreshAvgs.ButtonRollOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdRefreshAvgs.ButtonRollOverEnabled = False
        Me.cmdRefreshAvgs.ButtonText = "Refresh"
        Me.cmdRefreshAvgs.ButtonTextColor = System.Drawing.Color.Black
        Me.cmdRefreshAvgs.CornerRadiusPerCent = 10
        Me.cmdRefreshAvgs.CornerRadiusPixels = 7
        Me.cmdRefreshAvgs.CornerRadiusType = QUAVIRIA.UButton.RadiusType.PIXELS
        Me.cmdRefreshAvgs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdRefreshAvgs.Location = New System.Drawing.Point(2, 1)
        Me.cmdRefreshAvgs.Name = "cmdRefreshAvgs"
        Me.cmdRefreshAvgs.Size = New System.Drawing.Size(75, 21)
        Me.cmdRefreshAvgs.TabIndex = 0
        Me.cmdRefreshAvgs.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.cmdRefreshAvgs, "Click to refresh sensor averaging buffer.")
        '
        'pbTimeOut
        '
        Me.pbTimeOut.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbTimeOut.Location = New System.Drawing.Point(78, -3)
        Me.pbTimeOut.Maximum = QUAVIRIA.frmSensor.UOP_PROGRESS_BAR_UPDATE_INTERVAL
        Me.pbTimeOut.Name = "pbTimeOut"
        Me.pbTimeOut.Size = New System.Drawing.Size(379, 28)
        Me.pbTimeOut.TabIndex = 2
        Me.pbTimeOut.TMO = QUAVIRIA.frmSensor.UOP_PROGRESS_BAR_UPDATE_INTERVAL
        Me.ToolTip1.SetToolTip(Me.pbTimeOut, "Shows mesaurement progress. Red dot appears on timeout.")
        '
        'toolStrip
        '
        Me.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMode, Me.tssMnuTrigger, Me.mnuTrigger, Me.tssMnuSendDataTo, Me.mnuSetDataTo, Me.tssMnuStartRO, Me.mnuStartRO, Me.tssMnuHaltRO, Me.mnuHaltRO, Me.tssMnuUOP, Me.mnuUOP, Me.tssMnuStartUOP, Me.mnuStartUOP, Me.tssMnuHaltUOP, Me.mnuHaltUOP, Me.tssMnuSetup, Me.mnuSetup})
        Me.toolStrip.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip.Name = "toolStrip"
        Me.toolStrip.Size = New System.Drawing.Size(534, 25)
        Me.toolStrip.TabIndex = 0
        Me.toolStrip.Tag = "Mode:"
        Me.toolStrip.Text = "ToolStrip1"
        '
        'mnuMode
        '
        Me.mnuMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuModeNormal, Me.mnuModePresetNormal, Me.ToolStripMenuItem13, Me.mnuModeUserDefinedPreset, Me.ConfigureUserPresetToolStripMenuItem, Me.ToolStripMenuItem2, Me.mnuModeUOP, Me.mnuModeRecorderOut, Me.mnuModePowerSweep, Me.mnuModeFrequencySweep, Me.ToolStripMenuItem3, Me.mnuModeBurstMeasurement, Me.TraceToolStripMenuItem, Me.ToolStripMenuItem11, Me.ExitToolStripMenuItem})
        Me.mnuMode.Image = CType(resources.GetObject("mnuMode.Image"), System.Drawing.Image)
        Me.mnuMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMode.Name = "mnuMode"
        Me.mnuMode.Size = New System.Drawing.Size(97, 22)
        Me.mnuMode.Tag = "Mode: "
        Me.mnuMode.Text = "Mode: Normal"
        '
        'mnuModeNormal
        '
        Me.mnuModeNormal.Checked = True
        Me.mnuModeNormal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuModeNormal.Name = "mnuModeNormal"
        Me.mnuModeNormal.Size = New System.Drawing.Size(188, 22)
        Me.mnuModeNormal.Tag = "NML"
        Me.mnuModeNormal.Text = "Normal"
        '
        'mnuModePresetNormal
        '
        Me.mnuModePresetNormal.Name = "mnuModePresetNormal"
        Me.mnuModePresetNormal.Size = New System.Drawing.Size(188, 22)
        Me.mnuModePresetNormal.Text = "Preset Normal"
        Me.mnuModePresetNormal.ToolTipText = "Transitory mode, sets the state to default and returns to ""Normal"""
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(185, 6)
        '
        'mnuModeUserDefinedPreset
        '
        Me.mnuModeUserDefinedPreset.Enabled = False
        Me.mnuModeUserDefinedPreset.Name = "mnuModeUserDefinedPreset"
        Me.mnuModeUserDefinedPreset.Size = New System.Drawing.Size(188, 22)
        Me.mnuModeUserDefinedPreset.Text = "User Preset"
        Me.mnuModeUserDefinedPreset.ToolTipText = "Transitory mode, sets the state to User preset and returns to ""Normal"""
        '
        'ConfigureUserPresetToolStripMenuItem
        '
        Me.ConfigureUserPresetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetAsUserPresetToolStripMenuItem, Me.UserPresetOnStartupToolStripMenuItem, Me.ClearUserPresetToolStripMenuItem})
        Me.ConfigureUserPresetToolStripMenuItem.Name = "ConfigureUserPresetToolStripMenuItem"
        Me.ConfigureUserPresetToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ConfigureUserPresetToolStripMenuItem.Text = "Configure User Preset"
        Me.ConfigureUserPresetToolStripMenuItem.ToolTipText = "Manage user defined preset"
        '
        'SetAsUserPresetToolStripMenuItem
        '
        Me.SetAsUserPresetToolStripMenuItem.Name = "SetAsUserPresetToolStripMenuItem"
        Me.SetAsUserPresetToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.SetAsUserPresetToolStripMenuItem.Text = "Save as User Preset"
        Me.SetAsUserPresetToolStripMenuItem.ToolTipText = "Save current state as user defined preset"
        '
        'UserPresetOnStartupToolStripMenuItem
        '
        Me.UserPresetOnStartupToolStripMenuItem.CheckOnClick = True
        Me.UserPresetOnStartupToolStripMenuItem.Enabled = False
        Me.UserPresetOnStartupToolStripMenuItem.Name = "UserPresetOnStartupToolStripMenuItem"
        Me.UserPresetOnStartupToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.UserPresetOnStartupToolStripMenuItem.Text = "Enable User Preset on Startup"
        Me.UserPresetOnStartupToolStripMenuItem.ToolTipText = "Enable the user defined state on startup"
        '
        'ClearUserPresetToolStripMenuItem
        '
        Me.ClearUserPresetToolStripMenuItem.Name = "ClearUserPresetToolStripMenuItem"
        Me.ClearUserPresetToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ClearUserPresetToolStripMenuItem.Text = "Clear User Preset"
        Me.ClearUserPresetToolStripMenuItem.ToolTipText = "Clear the user defined state"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(185, 6)
        '
        'mnuModeUOP
        '
        Me.mnuModeUOP.Name = "mnuModeUOP"
        Me.mnuModeUOP.Size = New System.Drawing.Size(188, 22)
        Me.mnuModeUOP.Tag = "UOP"
        Me.mnuModeUOP.Text = "UOP"
        '
        'mnuModeRecorderOut
        '
        Me.mnuModeRecorderOut.Name = "mnuModeRecorderOut"
        Me.mnuModeRecorderOut.Size = New System.Drawing.Size(188, 22)
        Me.mnuModeRecorderOut.Tag = "RECORDER_OUT"
        Me.mnuModeRecorderOut.Text = "Recorder Out"
        '
        'mnuModePowerSweep
        '
        Me.mnuModePowerSweep.Enabled = False
        Me.mnuModePowerSweep.Name = "mnuModePowerSweep"
        Me.mnuModePowerSweep.Size = New System.Drawing.Size(188, 22)
        Me.mnuModePowerSweep.Tag = "POWER_SWEEP"
        Me.mnuModePowerSweep.Text = "Power Sweep"
        Me.mnuModePowerSweep.Visible = False
        '
        'mnuModeFrequencySweep
        '
        Me.mnuModeFrequencySweep.Enabled = False
        Me.mnuModeFrequencySweep.Name = "mnuModeFrequencySweep"
        Me.mnuModeFrequencySweep.Size = New System.Drawing.Size(188, 22)
        Me.mnuModeFrequencySweep.Tag = "FREQUENCY_SWEEP"
        Me.mnuModeFrequencySweep.Text = "Frequency Sweep"
        Me.mnuModeFrequencySweep.Visible = False
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(185, 6)
        Me.ToolStripMenuItem3.Visible = False
        '
        'mnuModeBurstMeasurement
        '
        Me.mnuModeBurstMeasurement.Enabled = False
        Me.mnuModeBurstMeasurement.Name = "mnuModeBurstMeasurement"
        Me.mnuModeBurstMeasurement.Size = New System.Drawing.Size(188, 22)
        Me.mnuModeBurstMeasurement.Tag = "BURST_MEASUREMENT"
        Me.mnuModeBurstMeasurement.Text = "Burst"
        Me.mnuModeBurstMeasurement.Visible = False
        '
        'TraceToolStripMenuItem
        '
        Me.TraceToolStripMenuItem.Enabled = False
        Me.TraceToolStripMenuItem.Name = "TraceToolStripMenuItem"
        Me.TraceToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TraceToolStripMenuItem.Text = "Trace"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(185, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ExitToolStripMenuItem.Text = "Close Sensor"
        Me.ExitToolStripMenuItem.ToolTipText = "Closes the sensor window only."
        '
        'tssMnuTrigger
        '
        Me.tssMnuTrigger.Name = "tssMnuTrigger"
        Me.tssMnuTrigger.Size = New System.Drawing.Size(6, 25)
        '
        'mnuTrigger
        '
        Me.mnuTrigger.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuTrigger.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTSContinuous, Me.mnuTSSingle, Me.ToolStripMenuItem5, Me.mnuTSDisplayUpdateMode, Me.mnuTSClearDisaplyOnStart, Me.ToolStripMenuItem4, Me.mnuTSTriggerSource, Me.mnuTSLatency})
        Me.mnuTrigger.Image = CType(resources.GetObject("mnuTrigger.Image"), System.Drawing.Image)
        Me.mnuTrigger.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuTrigger.Name = "mnuTrigger"
        Me.mnuTrigger.Size = New System.Drawing.Size(90, 22)
        Me.mnuTrigger.Tag = "Trigger: "
        Me.mnuTrigger.Text = "Trigger: Cont"
        Me.mnuTrigger.ToolTipText = "Trigge mode is continuos"
        '
        'mnuTSContinuous
        '
        Me.mnuTSContinuous.Checked = True
        Me.mnuTSContinuous.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTSContinuous.Name = "mnuTSContinuous"
        Me.mnuTSContinuous.Size = New System.Drawing.Size(191, 22)
        Me.mnuTSContinuous.Tag = "Cont"
        Me.mnuTSContinuous.Text = "Continuous (default)"
        Me.mnuTSContinuous.ToolTipText = "Causes measurements to be made continuously (using a timer)"
        '
        'mnuTSSingle
        '
        Me.mnuTSSingle.Name = "mnuTSSingle"
        Me.mnuTSSingle.Size = New System.Drawing.Size(191, 22)
        Me.mnuTSSingle.Tag = "Sngl"
        Me.mnuTSSingle.Text = "Single"
        Me.mnuTSSingle.ToolTipText = "Causes a single measurement to be made each time Measure button is clicked"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(188, 6)
        '
        'mnuTSDisplayUpdateMode
        '
        Me.mnuTSDisplayUpdateMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTSUpdateCompleteMeasurement, Me.mnuTSUpdateIntermediateResults})
        Me.mnuTSDisplayUpdateMode.Name = "mnuTSDisplayUpdateMode"
        Me.mnuTSDisplayUpdateMode.Size = New System.Drawing.Size(191, 22)
        Me.mnuTSDisplayUpdateMode.Text = "Display update mode"
        '
        'mnuTSUpdateCompleteMeasurement
        '
        Me.mnuTSUpdateCompleteMeasurement.Name = "mnuTSUpdateCompleteMeasurement"
        Me.mnuTSUpdateCompleteMeasurement.Size = New System.Drawing.Size(239, 22)
        Me.mnuTSUpdateCompleteMeasurement.Text = "Upon completed measurement"
        Me.mnuTSUpdateCompleteMeasurement.ToolTipText = "Causes the SICL comands READ? or MEAS? to be used"
        '
        'mnuTSUpdateIntermediateResults
        '
        Me.mnuTSUpdateIntermediateResults.Checked = True
        Me.mnuTSUpdateIntermediateResults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTSUpdateIntermediateResults.Name = "mnuTSUpdateIntermediateResults"
        Me.mnuTSUpdateIntermediateResults.Size = New System.Drawing.Size(239, 22)
        Me.mnuTSUpdateIntermediateResults.Text = "Intermediate results"
        Me.mnuTSUpdateIntermediateResults.ToolTipText = "Causes the SICL comand FETCH? to be used"
        '
        'mnuTSClearDisaplyOnStart
        '
        Me.mnuTSClearDisaplyOnStart.CheckOnClick = True
        Me.mnuTSClearDisaplyOnStart.Name = "mnuTSClearDisaplyOnStart"
        Me.mnuTSClearDisaplyOnStart.Size = New System.Drawing.Size(191, 22)
        Me.mnuTSClearDisaplyOnStart.Text = "Clear display on start"
        Me.mnuTSClearDisaplyOnStart.ToolTipText = "Clear the display when the Measure button is clicked."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(188, 6)
        '
        'mnuTSTriggerSource
        '
        Me.mnuTSTriggerSource.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTriggerSourceImmediate, Me.mnuTriggerSourceExternal, Me.mnuTriggerSourceInternal})
        Me.mnuTSTriggerSource.Name = "mnuTSTriggerSource"
        Me.mnuTSTriggerSource.Size = New System.Drawing.Size(191, 22)
        Me.mnuTSTriggerSource.Text = "Trigger Source"
        '
        'mnuTriggerSourceImmediate
        '
        Me.mnuTriggerSourceImmediate.Checked = True
        Me.mnuTriggerSourceImmediate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTriggerSourceImmediate.Name = "mnuTriggerSourceImmediate"
        Me.mnuTriggerSourceImmediate.Size = New System.Drawing.Size(179, 22)
        Me.mnuTriggerSourceImmediate.Text = "Immediate (default)"
        Me.mnuTriggerSourceImmediate.ToolTipText = "If Continuous is checked, measurements are triggered continuously, Otherwise meas" & _
            "urements are triggered when the Measure menu item is clicked."
        '
        'mnuTriggerSourceExternal
        '
        Me.mnuTriggerSourceExternal.Name = "mnuTriggerSourceExternal"
        Me.mnuTriggerSourceExternal.Size = New System.Drawing.Size(179, 22)
        Me.mnuTriggerSourceExternal.Text = "External..."
        Me.mnuTriggerSourceExternal.ToolTipText = "Uses external trigger input"
        '
        'mnuTriggerSourceInternal
        '
        Me.mnuTriggerSourceInternal.Name = "mnuTriggerSourceInternal"
        Me.mnuTriggerSourceInternal.Size = New System.Drawing.Size(179, 22)
        Me.mnuTriggerSourceInternal.Text = "Internal..."
        Me.mnuTriggerSourceInternal.ToolTipText = "Uses internal signal level as a trigger source"
        '
        'mnuTSLatency
        '
        Me.mnuTSLatency.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTS_5ms, Me.mnuTS_10ms, Me.mnuTS_20ms, Me.mnuTS_50ms, Me.mnuTS_100ms, Me.mnuTS_200ms, Me.mnuTS_500ms, Me.mnuTS_1000ms, Me.mnuTS_2000ms, Me.mnuTS_5000ms})
        Me.mnuTSLatency.Name = "mnuTSLatency"
        Me.mnuTSLatency.Size = New System.Drawing.Size(191, 22)
        Me.mnuTSLatency.Text = "Measurement Latency"
        Me.mnuTSLatency.ToolTipText = "Sets the approximate time between the end of one measurement and the beginning o" & _
            "f the next"
        '
        'mnuTS_5ms
        '
        Me.mnuTS_5ms.Name = "mnuTS_5ms"
        Me.mnuTS_5ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_5ms.Tag = "5"
        Me.mnuTS_5ms.Text = "5 ms (file only)"
        '
        'mnuTS_10ms
        '
        Me.mnuTS_10ms.Name = "mnuTS_10ms"
        Me.mnuTS_10ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_10ms.Tag = "10"
        Me.mnuTS_10ms.Text = "10 ms (file only)"
        '
        'mnuTS_20ms
        '
        Me.mnuTS_20ms.Name = "mnuTS_20ms"
        Me.mnuTS_20ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_20ms.Tag = "20"
        Me.mnuTS_20ms.Text = "20 ms (file only)"
        '
        'mnuTS_50ms
        '
        Me.mnuTS_50ms.Name = "mnuTS_50ms"
        Me.mnuTS_50ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_50ms.Tag = "50"
        Me.mnuTS_50ms.Text = "50 ms"
        '
        'mnuTS_100ms
        '
        Me.mnuTS_100ms.Checked = True
        Me.mnuTS_100ms.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTS_100ms.Name = "mnuTS_100ms"
        Me.mnuTS_100ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_100ms.Tag = "100"
        Me.mnuTS_100ms.Text = "100 ms"
        '
        'mnuTS_200ms
        '
        Me.mnuTS_200ms.Name = "mnuTS_200ms"
        Me.mnuTS_200ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_200ms.Tag = "200"
        Me.mnuTS_200ms.Text = "200 ms"
        '
        'mnuTS_500ms
        '
        Me.mnuTS_500ms.Name = "mnuTS_500ms"
        Me.mnuTS_500ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_500ms.Tag = "500"
        Me.mnuTS_500ms.Text = "500 ms"
        '
        'mnuTS_1000ms
        '
        Me.mnuTS_1000ms.Name = "mnuTS_1000ms"
        Me.mnuTS_1000ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_1000ms.Tag = "1000"
        Me.mnuTS_1000ms.Text = "1 s"
        '
        'mnuTS_2000ms
        '
        Me.mnuTS_2000ms.Name = "mnuTS_2000ms"
        Me.mnuTS_2000ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_2000ms.Tag = "2000"
        Me.mnuTS_2000ms.Text = "2 s"
        '
        'mnuTS_5000ms
        '
        Me.mnuTS_5000ms.Name = "mnuTS_5000ms"
        Me.mnuTS_5000ms.Size = New System.Drawing.Size(158, 22)
        Me.mnuTS_5000ms.Tag = "5000"
        Me.mnuTS_5000ms.Text = "5 s"
        '
        'tssMnuSendDataTo
        '
        Me.tssMnuSendDataTo.Name = "tssMnuSendDataTo"
        Me.tssMnuSendDataTo.Size = New System.Drawing.Size(6, 25)
        '
        'mnuSetDataTo
        '
        Me.mnuSetDataTo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuSetDataTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.ExistingWindowToolStripMenuItem, Me.ToolStripMenuItem9, Me.mnuSendDataToFile, Me.CurrentLogFileToolStripMenuItem, Me.ToolStripMenuItem8, Me.mnuLogOverwriteEnabled, Me.mnuLogAppendEnabled, Me.mnuLogInsertCommand})
        Me.mnuSetDataTo.Image = CType(resources.GetObject("mnuSetDataTo.Image"), System.Drawing.Image)
        Me.mnuSetDataTo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSetDataTo.Name = "mnuSetDataTo"
        Me.mnuSetDataTo.Size = New System.Drawing.Size(69, 22)
        Me.mnuSetDataTo.Text = "Send to..."
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoggerToolStripMenuItem, Me.MeterToolStripMenuItem, Me.StripChartToolStripMenuItem, Me.MeasurementToolStripMenuItem1})
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'LoggerToolStripMenuItem
        '
        Me.LoggerToolStripMenuItem.Name = "LoggerToolStripMenuItem"
        Me.LoggerToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.LoggerToolStripMenuItem.Text = "Logger"
        Me.LoggerToolStripMenuItem.ToolTipText = "Sends data to a newly opened logger window "
        '
        'MeterToolStripMenuItem
        '
        Me.MeterToolStripMenuItem.Name = "MeterToolStripMenuItem"
        Me.MeterToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.MeterToolStripMenuItem.Text = "Analog Meter"
        Me.MeterToolStripMenuItem.ToolTipText = "Sends data to a newly opened analog meter"
        '
        'StripChartToolStripMenuItem
        '
        Me.StripChartToolStripMenuItem.Name = "StripChartToolStripMenuItem"
        Me.StripChartToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.StripChartToolStripMenuItem.Text = "Strip Chart"
        Me.StripChartToolStripMenuItem.ToolTipText = "Sends data to a newly opened strip chart"
        '
        'MeasurementToolStripMenuItem1
        '
        Me.MeasurementToolStripMenuItem1.Name = "MeasurementToolStripMenuItem1"
        Me.MeasurementToolStripMenuItem1.Size = New System.Drawing.Size(195, 22)
        Me.MeasurementToolStripMenuItem1.Text = "Derived Measurements"
        Me.MeasurementToolStripMenuItem1.ToolTipText = "Sends data to a newly opened derived measurement window (additioal setup required" & _
            ")"
        '
        'ExistingWindowToolStripMenuItem
        '
        Me.ExistingWindowToolStripMenuItem.Name = "ExistingWindowToolStripMenuItem"
        Me.ExistingWindowToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ExistingWindowToolStripMenuItem.Text = "Existing..."
        Me.ExistingWindowToolStripMenuItem.ToolTipText = "Allows data to be sent to an existing window"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(185, 6)
        '
        'mnuSendDataToFile
        '
        Me.mnuSendDataToFile.Name = "mnuSendDataToFile"
        Me.mnuSendDataToFile.Size = New System.Drawing.Size(188, 22)
        Me.mnuSendDataToFile.Tag = ""
        Me.mnuSendDataToFile.Text = "Set Log File..."
        Me.mnuSendDataToFile.ToolTipText = "Sets the path and file to which tab delimited  data will be logged."
        '
        'CurrentLogFileToolStripMenuItem
        '
        Me.CurrentLogFileToolStripMenuItem.Name = "CurrentLogFileToolStripMenuItem"
        Me.CurrentLogFileToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.CurrentLogFileToolStripMenuItem.Text = "Current Log File..."
        Me.CurrentLogFileToolStripMenuItem.ToolTipText = "Displays the path and file to which tab delimited  data will be logged."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(185, 6)
        '
        'mnuLogOverwriteEnabled
        '
        Me.mnuLogOverwriteEnabled.Enabled = False
        Me.mnuLogOverwriteEnabled.Name = "mnuLogOverwriteEnabled"
        Me.mnuLogOverwriteEnabled.Size = New System.Drawing.Size(188, 22)
        Me.mnuLogOverwriteEnabled.Tag = ""
        Me.mnuLogOverwriteEnabled.Text = "Log Overwrite"
        Me.mnuLogOverwriteEnabled.ToolTipText = "When checked, clears and writes new tab delimited data to the log file ."
        '
        'mnuLogAppendEnabled
        '
        Me.mnuLogAppendEnabled.Enabled = False
        Me.mnuLogAppendEnabled.Name = "mnuLogAppendEnabled"
        Me.mnuLogAppendEnabled.Size = New System.Drawing.Size(188, 22)
        Me.mnuLogAppendEnabled.Text = "Log Append"
        Me.mnuLogAppendEnabled.ToolTipText = "When checked, appends new tab delimited data to the log file ."
        '
        'mnuLogInsertCommand
        '
        Me.mnuLogInsertCommand.Enabled = False
        Me.mnuLogInsertCommand.Name = "mnuLogInsertCommand"
        Me.mnuLogInsertCommand.Size = New System.Drawing.Size(188, 22)
        Me.mnuLogInsertCommand.Text = "Add Comment to File"
        '
        'tssMnuStartRO
        '
        Me.tssMnuStartRO.Name = "tssMnuStartRO"
        Me.tssMnuStartRO.Size = New System.Drawing.Size(6, 25)
        '
        'mnuStartRO
        '
        Me.mnuStartRO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuStartRO.Image = CType(resources.GetObject("mnuStartRO.Image"), System.Drawing.Image)
        Me.mnuStartRO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuStartRO.Name = "mnuStartRO"
        Me.mnuStartRO.Size = New System.Drawing.Size(54, 22)
        Me.mnuStartRO.Text = START_REC_OUT_CAPTION
        '
        'tssMnuHaltRO
        '
        Me.tssMnuHaltRO.Name = "tssMnuHaltRO"
        Me.tssMnuHaltRO.Size = New System.Drawing.Size(6, 25)
        '
        'mnuHaltRO
        '
        Me.mnuHaltRO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuHaltRO.Image = CType(resources.GetObject("mnuHaltRO.Image"), System.Drawing.Image)
        Me.mnuHaltRO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuHaltRO.Name = "mnuHaltRO"
        Me.mnuHaltRO.Size = New System.Drawing.Size(52, 22)
        Me.mnuHaltRO.Text = HALT_REC_OUT_CAPTION
        Me.mnuHaltRO.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'tssMnuUOP
        '
        Me.tssMnuUOP.Name = "tssMnuUOP"
        Me.tssMnuUOP.Size = New System.Drawing.Size(6, 25)
        '
        'mnuUOP
        '
        Me.mnuUOP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuUOP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRetrieveUOP, Me.cmdClearUOP, Me.ToolStripMenuItem1, Me.UOPTimerToolStripMenuItem, Me.mnuEnableUOPTimer})
        Me.mnuUOP.Image = CType(resources.GetObject("mnuUOP.Image"), System.Drawing.Image)
        Me.mnuUOP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuUOP.Name = "mnuUOP"
        Me.mnuUOP.Size = New System.Drawing.Size(90, 22)
        Me.mnuUOP.Text = "Manage UOP"
        '
        'cmdRetrieveUOP
        '
        Me.cmdRetrieveUOP.Name = "cmdRetrieveUOP"
        Me.cmdRetrieveUOP.Size = New System.Drawing.Size(206, 22)
        Me.cmdRetrieveUOP.Text = "Retrieve Data..."
        '
        'cmdClearUOP
        '
        Me.cmdClearUOP.Name = "cmdClearUOP"
        Me.cmdClearUOP.Size = New System.Drawing.Size(206, 22)
        Me.cmdClearUOP.Text = "Clear UOP Memory"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(203, 6)
        '
        'UOPTimerToolStripMenuItem
        '
        Me.UOPTimerToolStripMenuItem.Name = "UOPTimerToolStripMenuItem"
        Me.UOPTimerToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.UOPTimerToolStripMenuItem.Tag = "Set UOP Timer ("
        Me.UOPTimerToolStripMenuItem.Text = "Set UOP Timer (60 sec) ..."
        '
        'mnuEnableUOPTimer
        '
        Me.mnuEnableUOPTimer.CheckOnClick = True
        Me.mnuEnableUOPTimer.Name = "mnuEnableUOPTimer"
        Me.mnuEnableUOPTimer.Size = New System.Drawing.Size(206, 22)
        Me.mnuEnableUOPTimer.Text = "Enable UOP Timer"
        '
        'tssMnuStartUOP
        '
        Me.tssMnuStartUOP.Name = "tssMnuStartUOP"
        Me.tssMnuStartUOP.Size = New System.Drawing.Size(6, 25)
        '
        'mnuStartUOP
        '
        Me.mnuStartUOP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuStartUOP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveDataToolStripMenuItem1, Me.DoNotSaveDataToolStripMenuItem1})
        Me.mnuStartUOP.Image = CType(resources.GetObject("mnuStartUOP.Image"), System.Drawing.Image)
        Me.mnuStartUOP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuStartUOP.Name = "mnuStartUOP"
        Me.mnuStartUOP.Size = New System.Drawing.Size(71, 19)
        Me.mnuStartUOP.Text = "Start UOP"
        '
        'SaveDataToolStripMenuItem1
        '
        Me.SaveDataToolStripMenuItem1.Name = "SaveDataToolStripMenuItem1"
        Me.SaveDataToolStripMenuItem1.Size = New System.Drawing.Size(166, 22)
        Me.SaveDataToolStripMenuItem1.Text = "Save Data"
        '
        'DoNotSaveDataToolStripMenuItem1
        '
        Me.DoNotSaveDataToolStripMenuItem1.Name = "DoNotSaveDataToolStripMenuItem1"
        Me.DoNotSaveDataToolStripMenuItem1.Size = New System.Drawing.Size(166, 22)
        Me.DoNotSaveDataToolStripMenuItem1.Text = "Do Not Save Data"
        '
        'tssMnuHaltUOP
        '
        Me.tssMnuHaltUOP.Name = "tssMnuHaltUOP"
        Me.tssMnuHaltUOP.Size = New System.Drawing.Size(6, 25)
        Me.tssMnuHaltUOP.Visible = False
        '
        'mnuHaltUOP
        '
        Me.mnuHaltUOP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuHaltUOP.Image = CType(resources.GetObject("mnuHaltUOP.Image"), System.Drawing.Image)
        Me.mnuHaltUOP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuHaltUOP.Name = "mnuHaltUOP"
        Me.mnuHaltUOP.Size = New System.Drawing.Size(60, 19)
        Me.mnuHaltUOP.Text = "Halt UOP"
        '
        'tssMnuSetup
        '
        Me.tssMnuSetup.Name = "tssMnuSetup"
        Me.tssMnuSetup.Size = New System.Drawing.Size(6, 25)
        '
        'mnuSetup
        '
        Me.mnuSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptSize, Me.ToolStripMenuItem12, Me.MinMaxOnToolStripMenuItem, Me.MaxHoldToolStripMenuItem, Me.MinHoldToolStripMenuItem, Me.ToolStripMenuItem10, Me.RelativeEnabledToolStripMenuItem})
        Me.mnuSetup.Image = CType(resources.GetObject("mnuSetup.Image"), System.Drawing.Image)
        Me.mnuSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSetup.Name = "mnuSetup"
        Me.mnuSetup.Size = New System.Drawing.Size(50, 19)
        Me.mnuSetup.Text = "Setup"
        Me.mnuSetup.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'mnuOptSize
        '
        Me.mnuOptSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuOptSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOptimizeSize, Me.cmdOptimizeAndLock, Me.ToolStripMenuItem6, Me.cmdLockSize, Me.cmdUnlockSize, Me.ToolStripMenuItem7, Me.mnuDefaultSizeLock})
        Me.mnuOptSize.Image = CType(resources.GetObject("mnuOptSize.Image"), System.Drawing.Image)
        Me.mnuOptSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOptSize.Name = "mnuOptSize"
        Me.mnuOptSize.Size = New System.Drawing.Size(196, 22)
        Me.mnuOptSize.Text = "Size"
        '
        'cmdOptimizeSize
        '
        Me.cmdOptimizeSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdOptimizeSize.Name = "cmdOptimizeSize"
        Me.cmdOptimizeSize.Size = New System.Drawing.Size(198, 22)
        Me.cmdOptimizeSize.Text = "Unlock && Optimize Size"
        '
        'cmdOptimizeAndLock
        '
        Me.cmdOptimizeAndLock.Name = "cmdOptimizeAndLock"
        Me.cmdOptimizeAndLock.Size = New System.Drawing.Size(198, 22)
        Me.cmdOptimizeAndLock.Text = "Optimize && Lock"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(195, 6)
        '
        'cmdLockSize
        '
        Me.cmdLockSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdLockSize.Name = "cmdLockSize"
        Me.cmdLockSize.Size = New System.Drawing.Size(198, 22)
        Me.cmdLockSize.Text = "Lock Size"
        '
        'cmdUnlockSize
        '
        Me.cmdUnlockSize.Name = "cmdUnlockSize"
        Me.cmdUnlockSize.Size = New System.Drawing.Size(198, 22)
        Me.cmdUnlockSize.Text = "Unlock Size"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(195, 6)
        '
        'mnuDefaultSizeLock
        '
        Me.mnuDefaultSizeLock.Name = "mnuDefaultSizeLock"
        Me.mnuDefaultSizeLock.Size = New System.Drawing.Size(198, 22)
        Me.mnuDefaultSizeLock.Text = "Default"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(193, 6)
        '
        'MinMaxOnToolStripMenuItem
        '
        Me.MinMaxOnToolStripMenuItem.Name = "MinMaxOnToolStripMenuItem"
        Me.MinMaxOnToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.MinMaxOnToolStripMenuItem.Text = "Min-Max Hold Enabled"
        '
        'MaxHoldToolStripMenuItem
        '
        Me.MaxHoldToolStripMenuItem.Checked = True
        Me.MaxHoldToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MaxHoldToolStripMenuItem.Name = "MaxHoldToolStripMenuItem"
        Me.MaxHoldToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.MaxHoldToolStripMenuItem.Text = "Max hold"
        '
        'MinHoldToolStripMenuItem
        '
        Me.MinHoldToolStripMenuItem.Name = "MinHoldToolStripMenuItem"
        Me.MinHoldToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.MinHoldToolStripMenuItem.Text = "Min hold"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(193, 6)
        '
        'RelativeEnabledToolStripMenuItem
        '
        Me.RelativeEnabledToolStripMenuItem.Name = "RelativeEnabledToolStripMenuItem"
        Me.RelativeEnabledToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.RelativeEnabledToolStripMenuItem.Text = "Relative Enabled"
        '
        'lblUOPInProgress
        '
        Me.lblUOPInProgress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUOPInProgress.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUOPInProgress.Location = New System.Drawing.Point(0, 28)
        Me.lblUOPInProgress.Name = "lblUOPInProgress"
        Me.lblUOPInProgress.Size = New System.Drawing.Size(534, 106)
        Me.lblUOPInProgress.TabIndex = 49
        Me.lblUOPInProgress.Tag = "UOP Halted"
        Me.lblUOPInProgress.Text = "UOP Halted"
        Me.lblUOPInProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblUOPInProgress.Visible = False
        '
        'tmrStartup
        '
        Me.tmrStartup.Enabled = True
        Me.tmrStartup.Interval = 3000
        '
        'tmrUOP
        '
        Me.tmrUOP.Interval = QUAVIRIA.frmSensor.UOP_PROGRESS_BAR_UPDATE_INTERVAL
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblAveragesValue)
        Me.Panel1.Controls.Add(Me.cmdAbort)
        Me.Panel1.Controls.Add(Me.lblAveragesLabel)
        Me.Panel1.Controls.Add(Me.lblFreqValue)
        Me.Panel1.Controls.Add(Me.lblFreqLabel)
        Me.Panel1.Controls.Add(Me.cmdMeasure)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 125)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(534, 23)
        Me.Panel1.TabIndex = 50
        '
        'lblAveragesValue
        '
        Me.lblAveragesValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAveragesValue.AutoSize = True
        Me.lblAveragesValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAveragesValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblAveragesValue.Location = New System.Drawing.Point(298, 5)
        Me.lblAveragesValue.Name = "lblAveragesValue"
        Me.lblAveragesValue.Size = New System.Drawing.Size(19, 13)
        Me.lblAveragesValue.TabIndex = 1
        Me.lblAveragesValue.Text = "10"
        Me.lblAveragesValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblAveragesValue, "Click to set averages")
        '
        'cmdAbort
        '
        Me.cmdAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbort.ButtonActiveBorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdAbort.ButtonBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAbort.ButtonDisabledBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAbort.ButtonDisabledTextColor = System.Drawing.SystemColors.ControlDark
        Me.cmdAbort.ButtonDownBackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdAbort.ButtonGradientPerCent = 0
        Me.cmdAbort.ButtonInactiveBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cmdAbort.ButtonRollOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdAbort.ButtonRollOverEnabled = False
        Me.cmdAbort.ButtonText = "Abort"
        Me.cmdAbort.ButtonTextColor = System.Drawing.Color.Black
        Me.cmdAbort.CornerRadiusPerCent = 10
        Me.cmdAbort.CornerRadiusPixels = 7
        Me.cmdAbort.CornerRadiusType = QUAVIRIA.UButton.RadiusType.PIXELS
        Me.cmdAbort.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAbort.Location = New System.Drawing.Point(458, 0)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Size = New System.Drawing.Size(75, 21)
        Me.cmdAbort.TabIndex = 3
        Me.cmdAbort.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.cmdAbort, "Ends measurement, places sensor in single measurent.")
        '
        'lblAveragesLabel
        '
        Me.lblAveragesLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAveragesLabel.AutoSize = True
        Me.lblAveragesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblAveragesLabel.Location = New System.Drawing.Point(220, 5)
        Me.lblAveragesLabel.Name = "lblAveragesLabel"
        Me.lblAveragesLabel.Size = New System.Drawing.Size(73, 13)
        Me.lblAveragesLabel.TabIndex = 2
        Me.lblAveragesLabel.Text = "     Averages: "
        Me.lblAveragesLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFreqValue
        '
        Me.lblFreqValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFreqValue.AutoSize = True
        Me.lblFreqValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFreqValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblFreqValue.Location = New System.Drawing.Point(119, 5)
        Me.lblFreqValue.Name = "lblFreqValue"
        Me.lblFreqValue.Size = New System.Drawing.Size(44, 13)
        Me.lblFreqValue.TabIndex = 0
        Me.lblFreqValue.Text = "50 MHz"
        Me.lblFreqValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblFreqValue, "Click to set frequency")
        '
        'lblFreqLabel
        '
        Me.lblFreqLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFreqLabel.AutoSize = True
        Me.lblFreqLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblFreqLabel.Location = New System.Drawing.Point(81, 5)
        Me.lblFreqLabel.Name = "lblFreqLabel"
        Me.lblFreqLabel.Size = New System.Drawing.Size(34, 13)
        Me.lblFreqLabel.TabIndex = 0
        Me.lblFreqLabel.Text = "Freq: "
        Me.lblFreqLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdMeasure
        '
        Me.cmdMeasure.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdMeasure.ButtonActiveBorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdMeasure.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.cmdMeasure.ButtonDisabledBackColor = System.Drawing.SystemColors.Control
        Me.cmdMeasure.ButtonDisabledTextColor = System.Drawing.SystemColors.ControlDark
        Me.cmdMeasure.ButtonDownBackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdMeasure.ButtonGradientPerCent = 0
        Me.cmdMeasure.ButtonInactiveBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cmdMeasure.ButtonRollOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdMeasure.ButtonRollOverEnabled = False
        Me.cmdMeasure.ButtonText = CMD_MEASURE_TEXT
        Me.cmdMeasure.ButtonTextColor = System.Drawing.Color.Black
        Me.cmdMeasure.CornerRadiusPerCent = 10
        Me.cmdMeasure.CornerRadiusPixels = 7
        Me.cmdMeasure.CornerRadiusType = QUAVIRIA.UButton.RadiusType.PIXELS
        Me.cmdMeasure.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdMeasure.Enabled = False
        Me.cmdMeasure.Location = New System.Drawing.Point(2, 0)
        Me.cmdMeasure.Name = "cmdMeasure"
        Me.cmdMeasure.Size = New System.Drawing.Size(75, 21)
        Me.cmdMeasure.TabIndex = 2
        Me.cmdMeasure.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.cmdMeasure, "Click to measure")
        '
        'lblMinMaxHold
        '
        Me.lblMinMaxHold.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMinMaxHold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMinMaxHold.Location = New System.Drawing.Point(390, 102)
        Me.lblMinMaxHold.Name = "lblMinMaxHold"
        Me.lblMinMaxHold.Size = New System.Drawing.Size(109, 18)
        Me.lblMinMaxHold.TabIndex = 6
        Me.lblMinMaxHold.Text = "        "
        Me.lblMinMaxHold.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.lblMinMaxHold, "Displays the min,  max hold or relative value")
        Me.lblMinMaxHold.Visible = False
        '
        'lblDisconnected
        '
        Me.lblDisconnected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDisconnected.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisconnected.Location = New System.Drawing.Point(0, 25)
        Me.lblDisconnected.Name = "lblDisconnected"
        Me.lblDisconnected.Size = New System.Drawing.Size(534, 100)
        Me.lblDisconnected.TabIndex = 51
        Me.lblDisconnected.Tag = ""
        Me.lblDisconnected.Text = "Disconnected..."
        Me.lblDisconnected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDisconnected.Visible = False
        '
        'tmrrestartContinuosIfRequired
        '
        Me.tmrrestartContinuosIfRequired.Interval = 3000
        '
        'dlgSendDataToFile
        '
        Me.dlgSendDataToFile.Filter = "Text files|*.txt|All files|*.*"
        Me.dlgSendDataToFile.OverwritePrompt = False
        Me.dlgSendDataToFile.Tag = "LBDataLog_"
        '
        'lblReconnecting
        '
        Me.lblReconnecting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblReconnecting.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconnecting.Location = New System.Drawing.Point(0, 25)
        Me.lblReconnecting.Name = "lblReconnecting"
        Me.lblReconnecting.Size = New System.Drawing.Size(534, 100)
        Me.lblReconnecting.TabIndex = 1
        Me.lblReconnecting.Tag = ""
        Me.lblReconnecting.Text = "Reconnecting..."
        Me.lblReconnecting.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblReconnecting.Visible = False
        '
        'tsTickler
        '
        Me.tsTickler.Font = New System.Drawing.Font("Wingdings", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.tsTickler.Location = New System.Drawing.Point(1, 28)
        Me.tsTickler.Name = "tsTickler"
        Me.tsTickler.Size = New System.Drawing.Size(33, 29)
        Me.tsTickler.TabIndex = 53
        Me.tsTickler.Tag = "1"
        '
        'lblAveragesValueHidden
        '
        Me.lblAveragesValueHidden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAveragesValueHidden.AutoSize = True
        Me.lblAveragesValueHidden.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAveragesValueHidden.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblAveragesValueHidden.Location = New System.Drawing.Point(298, 105)
        Me.lblAveragesValueHidden.Name = "lblAveragesValueHidden"
        Me.lblAveragesValueHidden.Size = New System.Drawing.Size(37, 13)
        Me.lblAveragesValueHidden.TabIndex = 56
        Me.lblAveragesValueHidden.Text = "00000"
        Me.lblAveragesValueHidden.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblAveragesValueHidden, "Click to set averages")
        Me.lblAveragesValueHidden.Visible = False
        '
        'cmdResetMinMax
        '
        Me.cmdResetMinMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdResetMinMax.ButtonActiveBorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdResetMinMax.ButtonBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdResetMinMax.ButtonDisabledBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdResetMinMax.ButtonDisabledTextColor = System.Drawing.SystemColors.ControlDark
        Me.cmdResetMinMax.ButtonDownBackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdResetMinMax.ButtonGradientPerCent = 0
        Me.cmdResetMinMax.ButtonInactiveBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cmdResetMinMax.ButtonRollOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdResetMinMax.ButtonRollOverEnabled = False
        Me.cmdResetMinMax.ButtonText = ". . ."
        Me.cmdResetMinMax.ButtonTextColor = System.Drawing.Color.Black
        Me.cmdResetMinMax.CornerRadiusPerCent = 10
        Me.cmdResetMinMax.CornerRadiusPixels = 7
        Me.cmdResetMinMax.CornerRadiusType = QUAVIRIA.UButton.RadiusType.PIXELS
        Me.cmdResetMinMax.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdResetMinMax.Font = New System.Drawing.Font("Verdana", 4.0!)
        Me.cmdResetMinMax.Location = New System.Drawing.Point(503, 103)
        Me.cmdResetMinMax.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.cmdResetMinMax.Name = "cmdResetMinMax"
        Me.cmdResetMinMax.Size = New System.Drawing.Size(30, 18)
        Me.cmdResetMinMax.TabIndex = 55
        Me.cmdResetMinMax.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.cmdResetMinMax, "Resets the min hold, max hold or reference values")
        Me.cmdResetMinMax.Visible = False
        '
        'frmSensor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 172)
        Me.Controls.Add(Me.lblAveragesValueHidden)
        Me.Controls.Add(Me.cmdResetMinMax)
        Me.Controls.Add(Me.lblMinMaxHold)
        Me.Controls.Add(Me.lblReconnecting)
        Me.Controls.Add(Me.tsTickler)
        Me.Controls.Add(Me.lblDisconnected)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.toolStrip)
        Me.Controls.Add(Me.lblUOPInProgress)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(250, 150)
        Me.Name = "frmSensor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "550, 210"
        Me.Text = "LB58xxA Contoso Instruments"
        Me.Panel2.ResumeLayout(False)
        Me.toolStrip.ResumeLayout(False)
        Me.toolStrip.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
