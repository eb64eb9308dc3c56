<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSimSensor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSimSensor))
        Me.cmdErrorMsgs = New System.Windows.Forms.Button
        Me.lblAveragesLabel = New System.Windows.Forms.Label
        Me.lblAveragesValue = New System.Windows.Forms.Label
        Me.lblFreqValue = New System.Windows.Forms.Label
        Me.lblFreqLabel = New System.Windows.Forms.Label
        Me.lblReconnecting = New System.Windows.Forms.Label
        Me.lblDisconnected = New System.Windows.Forms.Label
        Me.lblUOPInProgress = New System.Windows.Forms.Label
        Me.lblMinMaxHold = New System.Windows.Forms.Label
        Me.ctxMaxMinReset = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxMaxHold = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMinHold = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxReset = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxOff = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tmoLbl = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pbTimeOut = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.tsTickler = New System.Windows.Forms.Label
        Me.mnuMode = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuModeNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.PresetNormalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuModeUOP = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModeRecorderOut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModePowerSweep = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModeFrequencySweep = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuModeBurstMeasurement = New System.Windows.Forms.ToolStripMenuItem
        Me.PresetBurstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModeTrace = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMeasure = New System.Windows.Forms.ToolStripSeparator
        Me.cmdMeas = New System.Windows.Forms.ToolStripButton
        Me.tssMnuTrigger = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTrigger = New System.Windows.Forms.ToolStripSplitButton
        Me.mnuTSContinuous = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTSSingle = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.DisplaUpdateModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpdateCompleteMeasurement = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpdateIntermediateResults = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTSClearDisaplyOnStart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTriggerSource = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTriggerSourceImmediate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTriggerSourceExternal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTriggerSourceInternal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLatency = New System.Windows.Forms.ToolStripMenuItem
        Me.MsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSlowest = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVerySlow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSlow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMediumSlow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMedium = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMediumFast = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFast = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVeryFast = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFastest = New System.Windows.Forms.ToolStripMenuItem
        Me.tssSendDataTo = New System.Windows.Forms.ToolStripSeparator
        Me.tsbtmSendDataTo = New System.Windows.Forms.ToolStripDropDownButton
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoggerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MeterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StripChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MeasurementToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExistingWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSendDataToFile = New System.Windows.Forms.ToolStripMenuItem
        Me.CurrentLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLogOverwriteEnabled = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLogAppendEnabled = New System.Windows.Forms.ToolStripMenuItem
        Me.tssOptimizeSize = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOptSize = New System.Windows.Forms.ToolStripDropDownButton
        Me.cmdOptimizeSize = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdOptimizeAndLock = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdLockSize = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdUnlockSize = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.DefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMnuSendData = New System.Windows.Forms.ToolStripSeparator
        Me.toolStrip = New System.Windows.Forms.ToolStrip
        Me.tmrUOP = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStartup = New System.Windows.Forms.Timer(Me.components)
        Me.tmrrestartContinuosIfRequired = New System.Windows.Forms.Timer(Me.components)
        Me.dlgSendDataToFile = New System.Windows.Forms.SaveFileDialog
        Me.bkWrkr = New System.ComponentModel.BackgroundWorker
        Me.tmrSimGen = New System.Windows.Forms.Timer(Me.components)
        Me.lblTraceGate = New System.Windows.Forms.Label
        Me.ctxMaxMinReset.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.toolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdErrorMsgs
        '
        Me.cmdErrorMsgs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdErrorMsgs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdErrorMsgs.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdErrorMsgs.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdErrorMsgs.Location = New System.Drawing.Point(434, 0)
        Me.cmdErrorMsgs.Name = "cmdErrorMsgs"
        Me.cmdErrorMsgs.Size = New System.Drawing.Size(75, 23)
        Me.cmdErrorMsgs.TabIndex = 5
        Me.cmdErrorMsgs.Text = "Error Msgs"
        Me.cmdErrorMsgs.UseVisualStyleBackColor = False
        '
        'lblAveragesLabel
        '
        Me.lblAveragesLabel.AutoSize = True
        Me.lblAveragesLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAveragesLabel.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAveragesLabel.Location = New System.Drawing.Point(102, 0)
        Me.lblAveragesLabel.Name = "lblAveragesLabel"
        Me.lblAveragesLabel.Size = New System.Drawing.Size(127, 13)
        Me.lblAveragesLabel.TabIndex = 2
        Me.lblAveragesLabel.Text = "     Averages: "
        '
        'lblAveragesValue
        '
        Me.lblAveragesValue.AutoSize = True
        Me.lblAveragesValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAveragesValue.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAveragesValue.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAveragesValue.Location = New System.Drawing.Point(229, 0)
        Me.lblAveragesValue.Name = "lblAveragesValue"
        Me.lblAveragesValue.Size = New System.Drawing.Size(23, 13)
        Me.lblAveragesValue.TabIndex = 3
        Me.lblAveragesValue.Text = "10"
        '
        'lblFreqValue
        '
        Me.lblFreqValue.AutoSize = True
        Me.lblFreqValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFreqValue.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblFreqValue.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFreqValue.Location = New System.Drawing.Point(55, 0)
        Me.lblFreqValue.Name = "lblFreqValue"
        Me.lblFreqValue.Size = New System.Drawing.Size(47, 13)
        Me.lblFreqValue.TabIndex = 1
        Me.lblFreqValue.Text = "1 GHz"
        '
        'lblFreqLabel
        '
        Me.lblFreqLabel.AutoSize = True
        Me.lblFreqLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblFreqLabel.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFreqLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblFreqLabel.Name = "lblFreqLabel"
        Me.lblFreqLabel.Size = New System.Drawing.Size(55, 13)
        Me.lblFreqLabel.TabIndex = 0
        Me.lblFreqLabel.Text = "Freq: "
        '
        'lblReconnecting
        '
        Me.lblReconnecting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblReconnecting.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconnecting.Location = New System.Drawing.Point(0, 0)
        Me.lblReconnecting.Name = "lblReconnecting"
        Me.lblReconnecting.Size = New System.Drawing.Size(509, 152)
        Me.lblReconnecting.TabIndex = 59
        Me.lblReconnecting.Tag = ""
        Me.lblReconnecting.Text = "Reconnecting..."
        Me.lblReconnecting.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblReconnecting.Visible = False
        '
        'lblDisconnected
        '
        Me.lblDisconnected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDisconnected.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisconnected.Location = New System.Drawing.Point(0, 25)
        Me.lblDisconnected.Name = "lblDisconnected"
        Me.lblDisconnected.Size = New System.Drawing.Size(509, 87)
        Me.lblDisconnected.TabIndex = 58
        Me.lblDisconnected.Tag = ""
        Me.lblDisconnected.Text = "Disconnected..."
        Me.lblDisconnected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDisconnected.Visible = False
        '
        'lblUOPInProgress
        '
        Me.lblUOPInProgress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUOPInProgress.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUOPInProgress.Location = New System.Drawing.Point(-100, 28)
        Me.lblUOPInProgress.Name = "lblUOPInProgress"
        Me.lblUOPInProgress.Size = New System.Drawing.Size(709, 17)
        Me.lblUOPInProgress.TabIndex = 56
        Me.lblUOPInProgress.Tag = "UOP Halted"
        Me.lblUOPInProgress.Text = "UOP Halted"
        Me.lblUOPInProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblUOPInProgress.Visible = False
        '
        'lblMinMaxHold
        '
        Me.lblMinMaxHold.ContextMenuStrip = Me.ctxMaxMinReset
        Me.lblMinMaxHold.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMinMaxHold.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinMaxHold.Location = New System.Drawing.Point(252, 0)
        Me.lblMinMaxHold.Name = "lblMinMaxHold"
        Me.lblMinMaxHold.Size = New System.Drawing.Size(151, 23)
        Me.lblMinMaxHold.TabIndex = 6
        '
        'ctxMaxMinReset
        '
        Me.ctxMaxMinReset.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxMaxHold, Me.ctxMinHold, Me.ctxReset, Me.ctxOff})
        Me.ctxMaxMinReset.Name = "ctxMaxMinReset"
        Me.ctxMaxMinReset.Size = New System.Drawing.Size(126, 92)
        '
        'ctxMaxHold
        '
        Me.ctxMaxHold.Checked = True
        Me.ctxMaxHold.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ctxMaxHold.Name = "ctxMaxHold"
        Me.ctxMaxHold.Size = New System.Drawing.Size(125, 22)
        Me.ctxMaxHold.Text = "Max Hold"
        '
        'ctxMinHold
        '
        Me.ctxMinHold.Name = "ctxMinHold"
        Me.ctxMinHold.Size = New System.Drawing.Size(125, 22)
        Me.ctxMinHold.Text = "Min Hold"
        '
        'ctxReset
        '
        Me.ctxReset.Name = "ctxReset"
        Me.ctxReset.Size = New System.Drawing.Size(125, 22)
        Me.ctxReset.Text = "Reset"
        '
        'ctxOff
        '
        Me.ctxOff.Checked = True
        Me.ctxOff.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ctxOff.Name = "ctxOff"
        Me.ctxOff.Size = New System.Drawing.Size(125, 22)
        Me.ctxOff.Text = "Off"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblMinMaxHold)
        Me.Panel1.Controls.Add(Me.cmdErrorMsgs)
        Me.Panel1.Controls.Add(Me.lblAveragesValue)
        Me.Panel1.Controls.Add(Me.lblAveragesLabel)
        Me.Panel1.Controls.Add(Me.lblFreqValue)
        Me.Panel1.Controls.Add(Me.lblFreqLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 112)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(509, 23)
        Me.Panel1.TabIndex = 57
        '
        'tmoLbl
        '
        Me.tmoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tmoLbl.Location = New System.Drawing.Point(428, 1)
        Me.tmoLbl.Name = "tmoLbl"
        Me.tmoLbl.Size = New System.Drawing.Size(81, 13)
        Me.tmoLbl.TabIndex = 0
        Me.tmoLbl.Text = "-"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tmoLbl)
        Me.Panel2.Controls.Add(Me.pbTimeOut)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 135)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(509, 17)
        Me.Panel2.TabIndex = 54
        '
        'pbTimeOut
        '
        Me.pbTimeOut.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbTimeOut.Location = New System.Drawing.Point(61, 0)
        Me.pbTimeOut.Name = "pbTimeOut"
        Me.pbTimeOut.Size = New System.Drawing.Size(367, 21)
        Me.pbTimeOut.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Meas Time"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tsTickler
        '
        Me.tsTickler.Font = New System.Drawing.Font("Wingdings", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.tsTickler.Location = New System.Drawing.Point(1, 28)
        Me.tsTickler.Name = "tsTickler"
        Me.tsTickler.Size = New System.Drawing.Size(33, 29)
        Me.tsTickler.TabIndex = 60
        Me.tsTickler.Tag = "1"
        '
        'mnuMode
        '
        Me.mnuMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuModeNormal, Me.PresetNormalToolStripMenuItem, Me.ToolStripMenuItem2, Me.mnuModeUOP, Me.mnuModeRecorderOut, Me.mnuModePowerSweep, Me.mnuModeFrequencySweep, Me.ToolStripMenuItem3, Me.mnuModeBurstMeasurement, Me.PresetBurstToolStripMenuItem, Me.mnuModeTrace})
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
        Me.mnuModeNormal.Size = New System.Drawing.Size(166, 22)
        Me.mnuModeNormal.Tag = "NML"
        Me.mnuModeNormal.Text = "Normal"
        '
        'PresetNormalToolStripMenuItem
        '
        Me.PresetNormalToolStripMenuItem.Enabled = False
        Me.PresetNormalToolStripMenuItem.Name = "PresetNormalToolStripMenuItem"
        Me.PresetNormalToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.PresetNormalToolStripMenuItem.Text = "Preset Normal"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(163, 6)
        '
        'mnuModeUOP
        '
        Me.mnuModeUOP.Enabled = False
        Me.mnuModeUOP.Name = "mnuModeUOP"
        Me.mnuModeUOP.Size = New System.Drawing.Size(166, 22)
        Me.mnuModeUOP.Tag = "UOP"
        Me.mnuModeUOP.Text = "UOP"
        '
        'mnuModeRecorderOut
        '
        Me.mnuModeRecorderOut.Enabled = False
        Me.mnuModeRecorderOut.Name = "mnuModeRecorderOut"
        Me.mnuModeRecorderOut.Size = New System.Drawing.Size(166, 22)
        Me.mnuModeRecorderOut.Tag = "RECORDER_OUT"
        Me.mnuModeRecorderOut.Text = "Recorder Out"
        '
        'mnuModePowerSweep
        '
        Me.mnuModePowerSweep.Enabled = False
        Me.mnuModePowerSweep.Name = "mnuModePowerSweep"
        Me.mnuModePowerSweep.Size = New System.Drawing.Size(166, 22)
        Me.mnuModePowerSweep.Tag = "POWER_SWEEP"
        Me.mnuModePowerSweep.Text = "Power Sweep"
        '
        'mnuModeFrequencySweep
        '
        Me.mnuModeFrequencySweep.Enabled = False
        Me.mnuModeFrequencySweep.Name = "mnuModeFrequencySweep"
        Me.mnuModeFrequencySweep.Size = New System.Drawing.Size(166, 22)
        Me.mnuModeFrequencySweep.Tag = "FREQUENCY_SWEEP"
        Me.mnuModeFrequencySweep.Text = "Frequency Sweep"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(163, 6)
        '
        'mnuModeBurstMeasurement
        '
        Me.mnuModeBurstMeasurement.Enabled = False
        Me.mnuModeBurstMeasurement.Name = "mnuModeBurstMeasurement"
        Me.mnuModeBurstMeasurement.Size = New System.Drawing.Size(166, 22)
        Me.mnuModeBurstMeasurement.Tag = "BURST_MEASUREMENT"
        Me.mnuModeBurstMeasurement.Text = "Burst"
        '
        'PresetBurstToolStripMenuItem
        '
        Me.PresetBurstToolStripMenuItem.Enabled = False
        Me.PresetBurstToolStripMenuItem.Name = "PresetBurstToolStripMenuItem"
        Me.PresetBurstToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.PresetBurstToolStripMenuItem.Text = "Preset Burst"
        '
        'mnuModeTrace
        '
        Me.mnuModeTrace.Name = "mnuModeTrace"
        Me.mnuModeTrace.Size = New System.Drawing.Size(166, 22)
        Me.mnuModeTrace.Text = "Trace"
        '
        'tssMeasure
        '
        Me.tssMeasure.Name = "tssMeasure"
        Me.tssMeasure.Size = New System.Drawing.Size(6, 25)
        '
        'cmdMeas
        '
        Me.cmdMeas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdMeas.Enabled = False
        Me.cmdMeas.Image = CType(resources.GetObject("cmdMeas.Image"), System.Drawing.Image)
        Me.cmdMeas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMeas.Name = "cmdMeas"
        Me.cmdMeas.Size = New System.Drawing.Size(56, 22)
        Me.cmdMeas.Text = "Measure"
        Me.cmdMeas.ToolTipText = "Click me to make Measure when trigger is Single"
        '
        'tssMnuTrigger
        '
        Me.tssMnuTrigger.Name = "tssMnuTrigger"
        Me.tssMnuTrigger.Size = New System.Drawing.Size(6, 25)
        '
        'mnuTrigger
        '
        Me.mnuTrigger.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuTrigger.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTSContinuous, Me.mnuTSSingle, Me.ToolStripMenuItem5, Me.DisplaUpdateModeToolStripMenuItem, Me.mnuTSClearDisaplyOnStart, Me.ToolStripMenuItem4, Me.mnuTriggerSource, Me.mnuLatency})
        Me.mnuTrigger.Image = CType(resources.GetObject("mnuTrigger.Image"), System.Drawing.Image)
        Me.mnuTrigger.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuTrigger.Name = "mnuTrigger"
        Me.mnuTrigger.Size = New System.Drawing.Size(61, 22)
        Me.mnuTrigger.Tag = "Trigger: "
        Me.mnuTrigger.Text = "Trigger"
        '
        'mnuTSContinuous
        '
        Me.mnuTSContinuous.Checked = True
        Me.mnuTSContinuous.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTSContinuous.Name = "mnuTSContinuous"
        Me.mnuTSContinuous.Size = New System.Drawing.Size(186, 22)
        Me.mnuTSContinuous.Tag = "Cont"
        Me.mnuTSContinuous.Text = "Continuous (default)"
        Me.mnuTSContinuous.ToolTipText = "Causes measurements to be made continuously (using a timer)"
        '
        'mnuTSSingle
        '
        Me.mnuTSSingle.Name = "mnuTSSingle"
        Me.mnuTSSingle.Size = New System.Drawing.Size(186, 22)
        Me.mnuTSSingle.Tag = "Sngl"
        Me.mnuTSSingle.Text = "Single"
        Me.mnuTSSingle.ToolTipText = "Causes a single measurement to be made each time Trigger is clicked"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(183, 6)
        '
        'DisplaUpdateModeToolStripMenuItem
        '
        Me.DisplaUpdateModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUpdateCompleteMeasurement, Me.mnuUpdateIntermediateResults})
        Me.DisplaUpdateModeToolStripMenuItem.Name = "DisplaUpdateModeToolStripMenuItem"
        Me.DisplaUpdateModeToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.DisplaUpdateModeToolStripMenuItem.Text = "Display update mode"
        '
        'mnuUpdateCompleteMeasurement
        '
        Me.mnuUpdateCompleteMeasurement.Enabled = False
        Me.mnuUpdateCompleteMeasurement.Name = "mnuUpdateCompleteMeasurement"
        Me.mnuUpdateCompleteMeasurement.Size = New System.Drawing.Size(239, 22)
        Me.mnuUpdateCompleteMeasurement.Text = "Upon completed measurement"
        Me.mnuUpdateCompleteMeasurement.ToolTipText = "Causes the SICL comands READ? or MEAS? to be used"
        '
        'mnuUpdateIntermediateResults
        '
        Me.mnuUpdateIntermediateResults.Checked = True
        Me.mnuUpdateIntermediateResults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuUpdateIntermediateResults.Name = "mnuUpdateIntermediateResults"
        Me.mnuUpdateIntermediateResults.Size = New System.Drawing.Size(239, 22)
        Me.mnuUpdateIntermediateResults.Text = "Intermediate results"
        Me.mnuUpdateIntermediateResults.ToolTipText = "Causes the SICL comand FETCH? to be used"
        '
        'mnuTSClearDisaplyOnStart
        '
        Me.mnuTSClearDisaplyOnStart.Checked = True
        Me.mnuTSClearDisaplyOnStart.CheckOnClick = True
        Me.mnuTSClearDisaplyOnStart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTSClearDisaplyOnStart.Name = "mnuTSClearDisaplyOnStart"
        Me.mnuTSClearDisaplyOnStart.Size = New System.Drawing.Size(186, 22)
        Me.mnuTSClearDisaplyOnStart.Text = "Clear display on start"
        Me.mnuTSClearDisaplyOnStart.ToolTipText = "Clear the display when the Measure button is clicked."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(183, 6)
        '
        'mnuTriggerSource
        '
        Me.mnuTriggerSource.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTriggerSourceImmediate, Me.mnuTriggerSourceExternal, Me.mnuTriggerSourceInternal})
        Me.mnuTriggerSource.Name = "mnuTriggerSource"
        Me.mnuTriggerSource.Size = New System.Drawing.Size(186, 22)
        Me.mnuTriggerSource.Text = " Trigger Source"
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
        Me.mnuTriggerSourceExternal.Enabled = False
        Me.mnuTriggerSourceExternal.Name = "mnuTriggerSourceExternal"
        Me.mnuTriggerSourceExternal.Size = New System.Drawing.Size(179, 22)
        Me.mnuTriggerSourceExternal.Text = "External..."
        Me.mnuTriggerSourceExternal.ToolTipText = "Uses external trigger input"
        '
        'mnuTriggerSourceInternal
        '
        Me.mnuTriggerSourceInternal.Enabled = False
        Me.mnuTriggerSourceInternal.Name = "mnuTriggerSourceInternal"
        Me.mnuTriggerSourceInternal.Size = New System.Drawing.Size(179, 22)
        Me.mnuTriggerSourceInternal.Text = "Internal..."
        Me.mnuTriggerSourceInternal.ToolTipText = "Uses internal signal level as a trigger source"
        '
        'mnuLatency
        '
        Me.mnuLatency.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MsToolStripMenuItem, Me.mnuSlowest, Me.mnuVerySlow, Me.mnuSlow, Me.mnuMediumSlow, Me.mnuMedium, Me.mnuMediumFast, Me.mnuFast, Me.mnuVeryFast, Me.mnuFastest})
        Me.mnuLatency.Name = "mnuLatency"
        Me.mnuLatency.Size = New System.Drawing.Size(186, 22)
        Me.mnuLatency.Text = "Trigger Latency"
        Me.mnuLatency.ToolTipText = "Sets the approximate time between the end of one measurement and the beginning of" & _
            " the next"
        '
        'MsToolStripMenuItem
        '
        Me.MsToolStripMenuItem.Name = "MsToolStripMenuItem"
        Me.MsToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.MsToolStripMenuItem.Tag = "5"
        Me.MsToolStripMenuItem.Text = "5 ms (file only)"
        '
        'mnuSlowest
        '
        Me.mnuSlowest.Name = "mnuSlowest"
        Me.mnuSlowest.Size = New System.Drawing.Size(158, 22)
        Me.mnuSlowest.Tag = "10"
        Me.mnuSlowest.Text = "10 ms (file only)"
        '
        'mnuVerySlow
        '
        Me.mnuVerySlow.Name = "mnuVerySlow"
        Me.mnuVerySlow.Size = New System.Drawing.Size(158, 22)
        Me.mnuVerySlow.Tag = "20"
        Me.mnuVerySlow.Text = "20 ms (file only)"
        '
        'mnuSlow
        '
        Me.mnuSlow.Name = "mnuSlow"
        Me.mnuSlow.Size = New System.Drawing.Size(158, 22)
        Me.mnuSlow.Tag = "50"
        Me.mnuSlow.Text = "50 ms"
        '
        'mnuMediumSlow
        '
        Me.mnuMediumSlow.Checked = True
        Me.mnuMediumSlow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuMediumSlow.Name = "mnuMediumSlow"
        Me.mnuMediumSlow.Size = New System.Drawing.Size(158, 22)
        Me.mnuMediumSlow.Tag = "100"
        Me.mnuMediumSlow.Text = "100 ms"
        '
        'mnuMedium
        '
        Me.mnuMedium.Name = "mnuMedium"
        Me.mnuMedium.Size = New System.Drawing.Size(158, 22)
        Me.mnuMedium.Tag = "200"
        Me.mnuMedium.Text = "200 ms"
        '
        'mnuMediumFast
        '
        Me.mnuMediumFast.Name = "mnuMediumFast"
        Me.mnuMediumFast.Size = New System.Drawing.Size(158, 22)
        Me.mnuMediumFast.Tag = "500"
        Me.mnuMediumFast.Text = "500 ms"
        '
        'mnuFast
        '
        Me.mnuFast.Name = "mnuFast"
        Me.mnuFast.Size = New System.Drawing.Size(158, 22)
        Me.mnuFast.Tag = "1000"
        Me.mnuFast.Text = "1 s"
        '
        'mnuVeryFast
        '
        Me.mnuVeryFast.Name = "mnuVeryFast"
        Me.mnuVeryFast.Size = New System.Drawing.Size(158, 22)
        Me.mnuVeryFast.Tag = "2000"
        Me.mnuVeryFast.Text = "2 s"
        Me.mnuVeryFast.Visible = False
        '
        'mnuFastest
        '
        Me.mnuFastest.Name = "mnuFastest"
        Me.mnuFastest.Size = New System.Drawing.Size(158, 22)
        Me.mnuFastest.Tag = "5000"
        Me.mnuFastest.Text = "5 s"
        Me.mnuFastest.Visible = False
        '
        'tssSendDataTo
        '
        Me.tssSendDataTo.Name = "tssSendDataTo"
        Me.tssSendDataTo.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtmSendDataTo
        '
        Me.tsbtmSendDataTo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtmSendDataTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.ExistingWindowToolStripMenuItem, Me.ToolStripMenuItem9, Me.mnuSendDataToFile, Me.CurrentLogFileToolStripMenuItem, Me.ToolStripMenuItem8, Me.mnuLogOverwriteEnabled, Me.mnuLogAppendEnabled})
        Me.tsbtmSendDataTo.Image = CType(resources.GetObject("tsbtmSendDataTo.Image"), System.Drawing.Image)
        Me.tsbtmSendDataTo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtmSendDataTo.Name = "tsbtmSendDataTo"
        Me.tsbtmSendDataTo.Size = New System.Drawing.Size(69, 22)
        Me.tsbtmSendDataTo.Text = "Send to..."
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoggerToolStripMenuItem, Me.MeterToolStripMenuItem, Me.StripChartToolStripMenuItem, Me.MeasurementToolStripMenuItem1})
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'LoggerToolStripMenuItem
        '
        Me.LoggerToolStripMenuItem.Name = "LoggerToolStripMenuItem"
        Me.LoggerToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.LoggerToolStripMenuItem.Text = "Logger"
        '
        'MeterToolStripMenuItem
        '
        Me.MeterToolStripMenuItem.Name = "MeterToolStripMenuItem"
        Me.MeterToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.MeterToolStripMenuItem.Text = "Analog Meter"
        '
        'StripChartToolStripMenuItem
        '
        Me.StripChartToolStripMenuItem.Name = "StripChartToolStripMenuItem"
        Me.StripChartToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.StripChartToolStripMenuItem.Text = "Strip Chart"
        '
        'MeasurementToolStripMenuItem1
        '
        Me.MeasurementToolStripMenuItem1.Name = "MeasurementToolStripMenuItem1"
        Me.MeasurementToolStripMenuItem1.Size = New System.Drawing.Size(195, 22)
        Me.MeasurementToolStripMenuItem1.Text = "Derived Measurements"
        '
        'ExistingWindowToolStripMenuItem
        '
        Me.ExistingWindowToolStripMenuItem.Name = "ExistingWindowToolStripMenuItem"
        Me.ExistingWindowToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ExistingWindowToolStripMenuItem.Text = "Existing..."
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(164, 6)
        '
        'mnuSendDataToFile
        '
        Me.mnuSendDataToFile.Name = "mnuSendDataToFile"
        Me.mnuSendDataToFile.Size = New System.Drawing.Size(167, 22)
        Me.mnuSendDataToFile.Tag = ""
        Me.mnuSendDataToFile.Text = "Set Log File..."
        Me.mnuSendDataToFile.ToolTipText = "Sets the path and file to which tab delimited  data will be logged."
        '
        'CurrentLogFileToolStripMenuItem
        '
        Me.CurrentLogFileToolStripMenuItem.Name = "CurrentLogFileToolStripMenuItem"
        Me.CurrentLogFileToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.CurrentLogFileToolStripMenuItem.Text = "Current Log File..."
        Me.CurrentLogFileToolStripMenuItem.ToolTipText = "Displays the path and file to which tab delimited  data will be logged."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(164, 6)
        '
        'mnuLogOverwriteEnabled
        '
        Me.mnuLogOverwriteEnabled.Enabled = False
        Me.mnuLogOverwriteEnabled.Name = "mnuLogOverwriteEnabled"
        Me.mnuLogOverwriteEnabled.Size = New System.Drawing.Size(167, 22)
        Me.mnuLogOverwriteEnabled.Tag = ""
        Me.mnuLogOverwriteEnabled.Text = "Log Overwrite"
        Me.mnuLogOverwriteEnabled.ToolTipText = "When checked, clears and writes new tab delimited data to the log file ."
        '
        'mnuLogAppendEnabled
        '
        Me.mnuLogAppendEnabled.Enabled = False
        Me.mnuLogAppendEnabled.Name = "mnuLogAppendEnabled"
        Me.mnuLogAppendEnabled.Size = New System.Drawing.Size(167, 22)
        Me.mnuLogAppendEnabled.Text = "Log Append"
        Me.mnuLogAppendEnabled.ToolTipText = "When checked, appends new tab delimited data to the log file ."
        '
        'tssOptimizeSize
        '
        Me.tssOptimizeSize.Name = "tssOptimizeSize"
        Me.tssOptimizeSize.Size = New System.Drawing.Size(6, 25)
        '
        'mnuOptSize
        '
        Me.mnuOptSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuOptSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOptimizeSize, Me.cmdOptimizeAndLock, Me.ToolStripMenuItem6, Me.cmdLockSize, Me.cmdUnlockSize, Me.ToolStripMenuItem1, Me.DefaultToolStripMenuItem})
        Me.mnuOptSize.Image = CType(resources.GetObject("mnuOptSize.Image"), System.Drawing.Image)
        Me.mnuOptSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOptSize.Name = "mnuOptSize"
        Me.mnuOptSize.Size = New System.Drawing.Size(40, 22)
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
        Me.cmdUnlockSize.Checked = True
        Me.cmdUnlockSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmdUnlockSize.Name = "cmdUnlockSize"
        Me.cmdUnlockSize.Size = New System.Drawing.Size(198, 22)
        Me.cmdUnlockSize.Text = "Unlock Size"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(195, 6)
        '
        'DefaultToolStripMenuItem
        '
        Me.DefaultToolStripMenuItem.Name = "DefaultToolStripMenuItem"
        Me.DefaultToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.DefaultToolStripMenuItem.Text = "Default"
        '
        'tssMnuSendData
        '
        Me.tssMnuSendData.Name = "tssMnuSendData"
        Me.tssMnuSendData.Size = New System.Drawing.Size(6, 25)
        '
        'toolStrip
        '
        Me.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMode, Me.tssMeasure, Me.cmdMeas, Me.tssMnuTrigger, Me.mnuTrigger, Me.tssSendDataTo, Me.tsbtmSendDataTo, Me.tssOptimizeSize, Me.mnuOptSize, Me.tssMnuSendData})
        Me.toolStrip.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip.Name = "toolStrip"
        Me.toolStrip.Size = New System.Drawing.Size(509, 25)
        Me.toolStrip.TabIndex = 55
        Me.toolStrip.Text = "ToolStrip1"
        '
        'tmrUOP
        '
        Me.tmrUOP.Interval = 1000
        '
        'tmrStartup
        '
        Me.tmrStartup.Enabled = True
        Me.tmrStartup.Interval = 4000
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
        'lblTraceGate
        '
        Me.lblTraceGate.BackColor = System.Drawing.SystemColors.HotTrack
        Me.lblTraceGate.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.lblTraceGate.Location = New System.Drawing.Point(471, 15)
        Me.lblTraceGate.Name = "lblTraceGate"
        Me.lblTraceGate.Size = New System.Drawing.Size(35, 18)
        Me.lblTraceGate.TabIndex = 61
        Me.lblTraceGate.Text = "Trace"
        Me.lblTraceGate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTraceGate.Visible = False
        '
        'frmSimSensor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(509, 152)
        Me.Controls.Add(Me.lblTraceGate)
        Me.Controls.Add(Me.lblDisconnected)
        Me.Controls.Add(Me.lblUOPInProgress)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.toolStrip)
        Me.Controls.Add(Me.tsTickler)
        Me.Controls.Add(Me.lblReconnecting)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSimSensor"
        Me.Tag = "Sim Sensor: "
        Me.ctxMaxMinReset.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.toolStrip.ResumeLayout(False)
        Me.toolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdErrorMsgs As System.Windows.Forms.Button
    Friend WithEvents lblAveragesLabel As System.Windows.Forms.Label
    Friend WithEvents lblAveragesValue As System.Windows.Forms.Label
    Friend WithEvents lblFreqValue As System.Windows.Forms.Label
    Friend WithEvents lblFreqLabel As System.Windows.Forms.Label
    Friend WithEvents lblReconnecting As System.Windows.Forms.Label
    Friend WithEvents lblDisconnected As System.Windows.Forms.Label
    Friend WithEvents lblUOPInProgress As System.Windows.Forms.Label
    Friend WithEvents lblMinMaxHold As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tmoLbl As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pbTimeOut As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tsTickler As System.Windows.Forms.Label
    Friend WithEvents ctxMaxMinReset As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxMaxHold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMinHold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMode As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuModeNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PresetNormalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuModeUOP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModeRecorderOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModePowerSweep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModeFrequencySweep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuModeBurstMeasurement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PresetBurstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMeasure As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdMeas As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssMnuTrigger As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTrigger As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnuTSContinuous As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTSSingle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DisplaUpdateModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdateCompleteMeasurement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdateIntermediateResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTSClearDisaplyOnStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTriggerSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceImmediate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceExternal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceInternal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLatency As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSlowest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVerySlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMediumSlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMedium As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMediumFast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVeryFast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFastest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssSendDataTo As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtmSendDataTo As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoggerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeasurementToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExistingWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSendDataToFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLogOverwriteEnabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLogAppendEnabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssOptimizeSize As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOptSize As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents cmdOptimizeSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdOptimizeAndLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdLockSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdUnlockSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssMnuSendData As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tmrUOP As System.Windows.Forms.Timer
    Friend WithEvents tmrStartup As System.Windows.Forms.Timer
    Friend WithEvents tmrrestartContinuosIfRequired As System.Windows.Forms.Timer
    Friend WithEvents dlgSendDataToFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents bkWrkr As System.ComponentModel.BackgroundWorker
    Friend WithEvents tmrSimGen As System.Windows.Forms.Timer
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModeTrace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTraceGate As System.Windows.Forms.Label
End Class
