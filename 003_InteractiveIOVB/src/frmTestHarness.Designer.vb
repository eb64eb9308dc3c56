Partial Class frmTestHarness
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTestHarness))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cmdSensorInfo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cboDeviceList = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRefreshList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuTMO_1s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_2s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_5s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_10s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_20s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_50s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_100s = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTMO_Disabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblTMO = New System.Windows.Forms.ToolStripLabel()
        Me.sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdIncreaseFontSize = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdDecreaseFontSize = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblRead = New System.Windows.Forms.Label()
        Me.lblContinuousInverval = New System.Windows.Forms.Label()
        Me.cboContinuousRate = New System.Windows.Forms.ComboBox()
        Me.chkContinuous = New System.Windows.Forms.CheckBox()
        Me.chkPrettyFormat = New System.Windows.Forms.CheckBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtFormattedBuffer = New System.Windows.Forms.TextBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.txtUnformattedBuffer = New System.Windows.Forms.TextBox()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdClearList = New System.Windows.Forms.Button()
        Me.cboCmdAndParameters = New System.Windows.Forms.ComboBox()
        Me.cmdRST = New System.Windows.Forms.Button()
        Me.cmdDCL = New System.Windows.Forms.Button()
        Me.chkLog = New System.Windows.Forms.CheckBox()
        Me.chkAutoSend = New System.Windows.Forms.CheckBox()
        Me.chkAutoQuery = New System.Windows.Forms.CheckBox()
        Me.cmdSYST_ERR_QM = New System.Windows.Forms.Button()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.cmdGetBuffer = New System.Windows.Forms.Button()
        Me.cmdSendCmd = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tmoLbl = New System.Windows.Forms.Label()
        Me.pbTimeOut = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdAddMacro = New System.Windows.Forms.Button()
        Me.cmdUpdateMacro = New System.Windows.Forms.Button()
        Me.cmdDeleteMacro = New System.Windows.Forms.Button()
        Me.udRepeatCnt = New System.Windows.Forms.NumericUpDown()
        Me.cmdStartLog = New System.Windows.Forms.Button()
        Me.cmdEndLog = New System.Windows.Forms.Button()
        Me.cmdLogFile = New System.Windows.Forms.Button()
        Me.tmrBlink = New System.Windows.Forms.Timer(Me.components)
        Me.bkWrkr = New System.ComponentModel.BackgroundWorker()
        Me.tmrContinuous = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboMacros = New System.Windows.Forms.ComboBox()
        Me.dlgSendDataToFile = New System.Windows.Forms.SaveFileDialog()
        Me.chkBinaryRead = New System.Windows.Forms.CheckBox()
        Me.cboCommands = New InteractiveIO_VB.CustomCBO()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.udRepeatCnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSensorInfo, Me.ToolStripLabel1, Me.cboDeviceList, Me.ToolStripSeparator4, Me.cmdRefreshList, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.lblTMO, Me.sep4, Me.cmdIncreaseFontSize, Me.ToolStripSeparator1, Me.cmdDecreaseFontSize, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripSeparator6})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(774, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.TabStop = True
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmdSensorInfo
        '
        Me.cmdSensorInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdSensorInfo.Image = CType(resources.GetObject("cmdSensorInfo.Image"), System.Drawing.Image)
        Me.cmdSensorInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSensorInfo.Name = "cmdSensorInfo"
        Me.cmdSensorInfo.Size = New System.Drawing.Size(23, 22)
        Me.cmdSensorInfo.Text = "Sensor Info"
        Me.cmdSensorInfo.ToolTipText = "Sensor information on the currently selected sensor"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(47, 22)
        Me.ToolStripLabel1.Text = "Sensors"
        '
        'cboDeviceList
        '
        Me.cboDeviceList.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cboDeviceList.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDeviceList.Name = "cboDeviceList"
        Me.cboDeviceList.Size = New System.Drawing.Size(300, 25)
        Me.cboDeviceList.ToolTipText = "List of available sensors...currently selected sensor is visible"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'cmdRefreshList
        '
        Me.cmdRefreshList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefreshList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdRefreshList.Image = CType(resources.GetObject("cmdRefreshList.Image"), System.Drawing.Image)
        Me.cmdRefreshList.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRefreshList.Name = "cmdRefreshList"
        Me.cmdRefreshList.Size = New System.Drawing.Size(23, 22)
        Me.cmdRefreshList.Text = "Refresh List"
        Me.cmdRefreshList.ToolTipText = "Refresh Sensor List"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTMO_1s, Me.mnuTMO_2s, Me.mnuTMO_5s, Me.mnuTMO_10s, Me.mnuTMO_20s, Me.mnuTMO_50s, Me.mnuTMO_100s, Me.mnuTMO_Disabled})
        Me.ToolStripLabel2.Image = CType(resources.GetObject("ToolStripLabel2.Image"), System.Drawing.Image)
        Me.ToolStripLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(70, 22)
        Me.ToolStripLabel2.Text = "Time Out"
        '
        'mnuTMO_1s
        '
        Me.mnuTMO_1s.Name = "mnuTMO_1s"
        Me.mnuTMO_1s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_1s.Tag = "1000"
        Me.mnuTMO_1s.Text = "1000 ms (1 sec)"
        '
        'mnuTMO_2s
        '
        Me.mnuTMO_2s.Name = "mnuTMO_2s"
        Me.mnuTMO_2s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_2s.Tag = "2000"
        Me.mnuTMO_2s.Text = "2000 ms (2 sec)"
        '
        'mnuTMO_5s
        '
        Me.mnuTMO_5s.Checked = True
        Me.mnuTMO_5s.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTMO_5s.Name = "mnuTMO_5s"
        Me.mnuTMO_5s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_5s.Tag = "5000"
        Me.mnuTMO_5s.Text = "5000 ms (5 sec)"
        '
        'mnuTMO_10s
        '
        Me.mnuTMO_10s.Name = "mnuTMO_10s"
        Me.mnuTMO_10s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_10s.Tag = "10000"
        Me.mnuTMO_10s.Text = "10000 ms (10 sec)"
        '
        'mnuTMO_20s
        '
        Me.mnuTMO_20s.Name = "mnuTMO_20s"
        Me.mnuTMO_20s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_20s.Tag = "20000"
        Me.mnuTMO_20s.Text = "20000 ms (20 sec"
        '
        'mnuTMO_50s
        '
        Me.mnuTMO_50s.Name = "mnuTMO_50s"
        Me.mnuTMO_50s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_50s.Tag = "50000"
        Me.mnuTMO_50s.Text = "50000 ms (50 sec)"
        '
        'mnuTMO_100s
        '
        Me.mnuTMO_100s.Name = "mnuTMO_100s"
        Me.mnuTMO_100s.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_100s.Tag = "100000"
        Me.mnuTMO_100s.Text = "100000 ms (100sec)"
        '
        'mnuTMO_Disabled
        '
        Me.mnuTMO_Disabled.Name = "mnuTMO_Disabled"
        Me.mnuTMO_Disabled.Size = New System.Drawing.Size(175, 22)
        Me.mnuTMO_Disabled.Tag = "-1"
        Me.mnuTMO_Disabled.Text = "Disabled"
        '
        'lblTMO
        '
        Me.lblTMO.Name = "lblTMO"
        Me.lblTMO.Size = New System.Drawing.Size(50, 22)
        Me.lblTMO.Text = "5000 ms"
        '
        'sep4
        '
        Me.sep4.Name = "sep4"
        Me.sep4.Size = New System.Drawing.Size(6, 25)
        '
        'cmdIncreaseFontSize
        '
        Me.cmdIncreaseFontSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdIncreaseFontSize.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIncreaseFontSize.Image = CType(resources.GetObject("cmdIncreaseFontSize.Image"), System.Drawing.Image)
        Me.cmdIncreaseFontSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdIncreaseFontSize.Name = "cmdIncreaseFontSize"
        Me.cmdIncreaseFontSize.Size = New System.Drawing.Size(34, 22)
        Me.cmdIncreaseFontSize.Text = "↑A"
        Me.cmdIncreaseFontSize.ToolTipText = "Increase font size"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'cmdDecreaseFontSize
        '
        Me.cmdDecreaseFontSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdDecreaseFontSize.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDecreaseFontSize.Image = CType(resources.GetObject("cmdDecreaseFontSize.Image"), System.Drawing.Image)
        Me.cmdDecreaseFontSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDecreaseFontSize.Name = "cmdDecreaseFontSize"
        Me.cmdDecreaseFontSize.Size = New System.Drawing.Size(23, 22)
        Me.cmdDecreaseFontSize.Text = "↓A"
        Me.cmdDecreaseFontSize.ToolTipText = "Decrease font size"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripButton1.Text = "About"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'lblRead
        '
        Me.lblRead.Location = New System.Drawing.Point(18, 103)
        Me.lblRead.Name = "lblRead"
        Me.lblRead.Size = New System.Drawing.Size(114, 18)
        Me.lblRead.TabIndex = 21
        Me.lblRead.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblContinuousInverval
        '
        Me.lblContinuousInverval.AutoSize = True
        Me.lblContinuousInverval.Location = New System.Drawing.Point(540, 101)
        Me.lblContinuousInverval.Name = "lblContinuousInverval"
        Me.lblContinuousInverval.Size = New System.Drawing.Size(70, 13)
        Me.lblContinuousInverval.TabIndex = 10
        Me.lblContinuousInverval.Text = "sec. (latency)"
        '
        'cboContinuousRate
        '
        Me.cboContinuousRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContinuousRate.FormattingEnabled = True
        Me.cboContinuousRate.Items.AddRange(New Object() {"10", "5", "2", "1", "0.5", "0.2", "0.1", "0.05", "0.02"})
        Me.cboContinuousRate.Location = New System.Drawing.Point(481, 97)
        Me.cboContinuousRate.Name = "cboContinuousRate"
        Me.cboContinuousRate.Size = New System.Drawing.Size(54, 21)
        Me.cboContinuousRate.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.cboContinuousRate, "Pause or dead time between measurements in milliseconds")
        '
        'chkContinuous
        '
        Me.chkContinuous.AutoSize = True
        Me.chkContinuous.Location = New System.Drawing.Point(396, 99)
        Me.chkContinuous.Name = "chkContinuous"
        Me.chkContinuous.Size = New System.Drawing.Size(79, 17)
        Me.chkContinuous.TabIndex = 8
        Me.chkContinuous.Text = "Continuous"
        Me.chkContinuous.UseVisualStyleBackColor = True
        '
        'chkPrettyFormat
        '
        Me.chkPrettyFormat.AutoSize = True
        Me.chkPrettyFormat.Checked = True
        Me.chkPrettyFormat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrettyFormat.Location = New System.Drawing.Point(16, 377)
        Me.chkPrettyFormat.Name = "chkPrettyFormat"
        Me.chkPrettyFormat.Size = New System.Drawing.Size(88, 17)
        Me.chkPrettyFormat.TabIndex = 18
        Me.chkPrettyFormat.Text = "Pretty Format"
        Me.chkPrettyFormat.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(14, 327)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(121, 21)
        Me.cmdClear.TabIndex = 16
        Me.cmdClear.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.cmdClear, "Clear the log")
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.txtFormattedBuffer)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.txtUnformattedBuffer)
        Me.Panel1.Location = New System.Drawing.Point(144, 126)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(616, 309)
        Me.Panel1.TabIndex = 63
        '
        'txtFormattedBuffer
        '
        Me.txtFormattedBuffer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFormattedBuffer.Font = New System.Drawing.Font("Lucida Console", 8.25!)
        Me.txtFormattedBuffer.Location = New System.Drawing.Point(0, 109)
        Me.txtFormattedBuffer.Multiline = True
        Me.txtFormattedBuffer.Name = "txtFormattedBuffer"
        Me.txtFormattedBuffer.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFormattedBuffer.Size = New System.Drawing.Size(616, 200)
        Me.txtFormattedBuffer.TabIndex = 1
        Me.txtFormattedBuffer.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 102)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(616, 7)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'txtUnformattedBuffer
        '
        Me.txtUnformattedBuffer.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtUnformattedBuffer.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnformattedBuffer.Location = New System.Drawing.Point(0, 0)
        Me.txtUnformattedBuffer.Multiline = True
        Me.txtUnformattedBuffer.Name = "txtUnformattedBuffer"
        Me.txtUnformattedBuffer.ReadOnly = True
        Me.txtUnformattedBuffer.Size = New System.Drawing.Size(616, 102)
        Me.txtUnformattedBuffer.TabIndex = 0
        Me.txtUnformattedBuffer.TabStop = False
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(14, 235)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(121, 21)
        Me.cmdCopy.TabIndex = 15
        Me.cmdCopy.Text = "Copy"
        Me.ToolTip1.SetToolTip(Me.cmdCopy, "Copy the selected text to the system clipboard")
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdClearList
        '
        Me.cmdClearList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClearList.Location = New System.Drawing.Point(699, 72)
        Me.cmdClearList.Name = "cmdClearList"
        Me.cmdClearList.Size = New System.Drawing.Size(61, 21)
        Me.cmdClearList.TabIndex = 5
        Me.cmdClearList.TabStop = False
        Me.cmdClearList.Text = "Clear List"
        Me.cmdClearList.UseVisualStyleBackColor = True
        '
        'cboCmdAndParameters
        '
        Me.cboCmdAndParameters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCmdAndParameters.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCmdAndParameters.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCmdAndParameters.FormattingEnabled = True
        Me.cboCmdAndParameters.Location = New System.Drawing.Point(143, 72)
        Me.cboCmdAndParameters.Name = "cboCmdAndParameters"
        Me.cboCmdAndParameters.Size = New System.Drawing.Size(550, 21)
        Me.cboCmdAndParameters.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cboCmdAndParameters, "Return to send, or Ctrl-T to send macro N times")
        '
        'cmdRST
        '
        Me.cmdRST.Location = New System.Drawing.Point(14, 202)
        Me.cmdRST.Name = "cmdRST"
        Me.cmdRST.Size = New System.Drawing.Size(121, 20)
        Me.cmdRST.TabIndex = 14
        Me.cmdRST.Text = "SYST:PRES"
        Me.cmdRST.UseVisualStyleBackColor = True
        '
        'cmdDCL
        '
        Me.cmdDCL.Location = New System.Drawing.Point(14, 180)
        Me.cmdDCL.Name = "cmdDCL"
        Me.cmdDCL.Size = New System.Drawing.Size(121, 20)
        Me.cmdDCL.TabIndex = 13
        Me.cmdDCL.Text = "DCL"
        Me.cmdDCL.UseVisualStyleBackColor = True
        '
        'chkLog
        '
        Me.chkLog.AutoSize = True
        Me.chkLog.Checked = True
        Me.chkLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLog.Location = New System.Drawing.Point(16, 354)
        Me.chkLog.Name = "chkLog"
        Me.chkLog.Size = New System.Drawing.Size(58, 17)
        Me.chkLog.TabIndex = 17
        Me.chkLog.Text = "Log All"
        Me.chkLog.UseVisualStyleBackColor = True
        '
        'chkAutoSend
        '
        Me.chkAutoSend.AutoSize = True
        Me.chkAutoSend.Checked = True
        Me.chkAutoSend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoSend.Location = New System.Drawing.Point(144, 99)
        Me.chkAutoSend.Name = "chkAutoSend"
        Me.chkAutoSend.Size = New System.Drawing.Size(161, 17)
        Me.chkAutoSend.TabIndex = 6
        Me.chkAutoSend.Text = """Send Command"" on Return"
        Me.chkAutoSend.UseVisualStyleBackColor = True
        '
        'chkAutoQuery
        '
        Me.chkAutoQuery.AutoSize = True
        Me.chkAutoQuery.Checked = True
        Me.chkAutoQuery.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoQuery.Location = New System.Drawing.Point(311, 99)
        Me.chkAutoQuery.Name = "chkAutoQuery"
        Me.chkAutoQuery.Size = New System.Drawing.Size(79, 17)
        Me.chkAutoQuery.TabIndex = 7
        Me.chkAutoQuery.Text = "Auto Query"
        Me.chkAutoQuery.UseVisualStyleBackColor = True
        '
        'cmdSYST_ERR_QM
        '
        Me.cmdSYST_ERR_QM.Location = New System.Drawing.Point(14, 158)
        Me.cmdSYST_ERR_QM.Name = "cmdSYST_ERR_QM"
        Me.cmdSYST_ERR_QM.Size = New System.Drawing.Size(121, 20)
        Me.cmdSYST_ERR_QM.TabIndex = 12
        Me.cmdSYST_ERR_QM.Text = "SYST:ERR?"
        Me.ToolTip1.SetToolTip(Me.cmdSYST_ERR_QM, "Get an error message")
        Me.cmdSYST_ERR_QM.UseVisualStyleBackColor = True
        '
        'lblCommand
        '
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(48, 40)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(87, 13)
        Me.lblCommand.TabIndex = 0
        Me.lblCommand.Text = "Select Command"
        '
        'cmdGetBuffer
        '
        Me.cmdGetBuffer.Location = New System.Drawing.Point(14, 126)
        Me.cmdGetBuffer.Name = "cmdGetBuffer"
        Me.cmdGetBuffer.Size = New System.Drawing.Size(121, 30)
        Me.cmdGetBuffer.TabIndex = 11
        Me.cmdGetBuffer.Text = "Get Buffer"
        Me.ToolTip1.SetToolTip(Me.cmdGetBuffer, "Get or read the result of a query")
        Me.cmdGetBuffer.UseVisualStyleBackColor = True
        '
        'cmdSendCmd
        '
        Me.cmdSendCmd.Location = New System.Drawing.Point(14, 64)
        Me.cmdSendCmd.Name = "cmdSendCmd"
        Me.cmdSendCmd.Size = New System.Drawing.Size(121, 36)
        Me.cmdSendCmd.TabIndex = 3
        Me.cmdSendCmd.TabStop = False
        Me.cmdSendCmd.Text = "Send Command && Parameters"
        Me.ToolTip1.SetToolTip(Me.cmdSendCmd, "Send the command and parameters as type. If Auto Query is checked and the command " & _
                "contains a ""?"" Get Buffer will also be executed.")
        Me.cmdSendCmd.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tmoLbl)
        Me.Panel2.Controls.Add(Me.pbTimeOut)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 452)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(774, 20)
        Me.Panel2.TabIndex = 66
        '
        'tmoLbl
        '
        Me.tmoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tmoLbl.Location = New System.Drawing.Point(710, 4)
        Me.tmoLbl.Name = "tmoLbl"
        Me.tmoLbl.Size = New System.Drawing.Size(64, 13)
        Me.tmoLbl.TabIndex = 0
        Me.tmoLbl.Text = "-"
        Me.tmoLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbTimeOut
        '
        Me.pbTimeOut.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbTimeOut.BackColor = System.Drawing.SystemColors.Control
        Me.pbTimeOut.Location = New System.Drawing.Point(61, 0)
        Me.pbTimeOut.Name = "pbTimeOut"
        Me.pbTimeOut.Size = New System.Drawing.Size(643, 24)
        Me.pbTimeOut.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Time Out"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdAddMacro
        '
        Me.cmdAddMacro.Location = New System.Drawing.Point(14, 258)
        Me.cmdAddMacro.Name = "cmdAddMacro"
        Me.cmdAddMacro.Size = New System.Drawing.Size(121, 21)
        Me.cmdAddMacro.TabIndex = 69
        Me.cmdAddMacro.Text = "Add Macro"
        Me.ToolTip1.SetToolTip(Me.cmdAddMacro, "Create a macro from the selected text")
        Me.cmdAddMacro.UseVisualStyleBackColor = True
        '
        'cmdUpdateMacro
        '
        Me.cmdUpdateMacro.Enabled = False
        Me.cmdUpdateMacro.Location = New System.Drawing.Point(14, 304)
        Me.cmdUpdateMacro.Name = "cmdUpdateMacro"
        Me.cmdUpdateMacro.Size = New System.Drawing.Size(121, 21)
        Me.cmdUpdateMacro.TabIndex = 70
        Me.cmdUpdateMacro.Text = "Update Macro"
        Me.ToolTip1.SetToolTip(Me.cmdUpdateMacro, "Update the currentluy selected macro from the selected text")
        Me.cmdUpdateMacro.UseVisualStyleBackColor = True
        '
        'cmdDeleteMacro
        '
        Me.cmdDeleteMacro.Location = New System.Drawing.Point(14, 281)
        Me.cmdDeleteMacro.Name = "cmdDeleteMacro"
        Me.cmdDeleteMacro.Size = New System.Drawing.Size(121, 21)
        Me.cmdDeleteMacro.TabIndex = 72
        Me.cmdDeleteMacro.Text = "Delete Macro"
        Me.ToolTip1.SetToolTip(Me.cmdDeleteMacro, "Create a macro from the selected text")
        Me.cmdDeleteMacro.UseVisualStyleBackColor = True
        '
        'udRepeatCnt
        '
        Me.udRepeatCnt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.udRepeatCnt.Location = New System.Drawing.Point(699, 36)
        Me.udRepeatCnt.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.udRepeatCnt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRepeatCnt.Name = "udRepeatCnt"
        Me.udRepeatCnt.Size = New System.Drawing.Size(61, 20)
        Me.udRepeatCnt.TabIndex = 71
        Me.udRepeatCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.udRepeatCnt, "Select a macro and enter Ctrl-T to execute a macro this number of times")
        Me.udRepeatCnt.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cmdStartLog
        '
        Me.cmdStartLog.Location = New System.Drawing.Point(16, 423)
        Me.cmdStartLog.Name = "cmdStartLog"
        Me.cmdStartLog.Size = New System.Drawing.Size(58, 21)
        Me.cmdStartLog.TabIndex = 74
        Me.cmdStartLog.Text = "Start"
        Me.ToolTip1.SetToolTip(Me.cmdStartLog, "Commence logging (append)")
        Me.cmdStartLog.UseVisualStyleBackColor = True
        '
        'cmdEndLog
        '
        Me.cmdEndLog.Location = New System.Drawing.Point(80, 423)
        Me.cmdEndLog.Name = "cmdEndLog"
        Me.cmdEndLog.Size = New System.Drawing.Size(58, 21)
        Me.cmdEndLog.TabIndex = 75
        Me.cmdEndLog.Text = "End"
        Me.ToolTip1.SetToolTip(Me.cmdEndLog, "Cease logging")
        Me.cmdEndLog.UseVisualStyleBackColor = True
        '
        'cmdLogFile
        '
        Me.cmdLogFile.Location = New System.Drawing.Point(16, 400)
        Me.cmdLogFile.Name = "cmdLogFile"
        Me.cmdLogFile.Size = New System.Drawing.Size(121, 21)
        Me.cmdLogFile.TabIndex = 73
        Me.cmdLogFile.Text = "Log file"
        Me.ToolTip1.SetToolTip(Me.cmdLogFile, "Specify or select log file")
        Me.cmdLogFile.UseVisualStyleBackColor = True
        '
        'tmrContinuous
        '
        Me.tmrContinuous.Interval = 5000
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(384, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "Select Macro"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboMacros
        '
        Me.cboMacros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMacros.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMacros.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMacros.FormattingEnabled = True
        Me.cboMacros.Location = New System.Drawing.Point(456, 36)
        Me.cboMacros.Name = "cboMacros"
        Me.cboMacros.Size = New System.Drawing.Size(237, 21)
        Me.cboMacros.TabIndex = 68
        '
        'dlgSendDataToFile
        '
        Me.dlgSendDataToFile.Filter = "Text files|*.txt|All files|*.*"
        Me.dlgSendDataToFile.Tag = "LBDataLog_"
        '
        'chkBinaryRead
        '
        Me.chkBinaryRead.AutoSize = True
        Me.chkBinaryRead.Location = New System.Drawing.Point(646, 101)
        Me.chkBinaryRead.Name = "chkBinaryRead"
        Me.chkBinaryRead.Size = New System.Drawing.Size(84, 17)
        Me.chkBinaryRead.TabIndex = 76
        Me.chkBinaryRead.Text = "Binary Read"
        Me.chkBinaryRead.UseVisualStyleBackColor = True
        '
        'cboCommands
        '
        Me.cboCommands.FormattingEnabled = True
        Me.cboCommands.Location = New System.Drawing.Point(143, 36)
        Me.cboCommands.Name = "cboCommands"
        Me.cboCommands.Size = New System.Drawing.Size(237, 21)
        Me.cboCommands.TabIndex = 1
        '
        'frmTestHarness
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 472)
        Me.Controls.Add(Me.cboCommands)
        Me.Controls.Add(Me.chkBinaryRead)
        Me.Controls.Add(Me.cmdEndLog)
        Me.Controls.Add(Me.cmdStartLog)
        Me.Controls.Add(Me.cmdLogFile)
        Me.Controls.Add(Me.cmdDeleteMacro)
        Me.Controls.Add(Me.udRepeatCnt)
        Me.Controls.Add(Me.cmdUpdateMacro)
        Me.Controls.Add(Me.cmdAddMacro)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboMacros)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblRead)
        Me.Controls.Add(Me.lblContinuousInverval)
        Me.Controls.Add(Me.cboContinuousRate)
        Me.Controls.Add(Me.chkContinuous)
        Me.Controls.Add(Me.chkPrettyFormat)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdClearList)
        Me.Controls.Add(Me.cboCmdAndParameters)
        Me.Controls.Add(Me.cmdRST)
        Me.Controls.Add(Me.cmdDCL)
        Me.Controls.Add(Me.chkLog)
        Me.Controls.Add(Me.chkAutoSend)
        Me.Controls.Add(Me.chkAutoQuery)
        Me.Controls.Add(Me.cmdSYST_ERR_QM)
        Me.Controls.Add(Me.lblCommand)
        Me.Controls.Add(Me.cmdGetBuffer)
        Me.Controls.Add(Me.cmdSendCmd)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTestHarness"
        Me.Text = "Interactive IO: LB59xx: VB"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.udRepeatCnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
