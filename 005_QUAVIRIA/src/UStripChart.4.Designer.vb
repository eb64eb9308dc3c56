Partial Class UStripChart
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.lblTimeMarker = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.lblLeftSide = New System.Windows.Forms.Label()
        Me.lblSampleCount = New System.Windows.Forms.Label()
        Me.chkGenerateData = New System.Windows.Forms.CheckBox()
        Me.lblMousePos = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnClearData = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.lblOverFlow = New System.Windows.Forms.Label()
        Me.ctxGraphColors = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BackgroundColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.GridColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridOnTopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TraceSpeedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FastToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntiAliasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HighQualityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTrace1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowTrace1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColorTrace1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStyleTrace1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSolidTrace1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDashTrace1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDotTrace1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowMarkers1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersColor1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyle1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleX1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleOpen1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleFilled1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrace2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowTrace2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColorTrace2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStyleTrace2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSolidTrace2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDashTrace2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDotTrace2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowMarkers2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersColor2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyle2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleX2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleOpen2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleFilled2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrace3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowTrace3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColorTrace3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStyleTrace3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSolidTrace3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDashTrace3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDotTrace3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowMarkers3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersColor3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyle3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleX3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleOpen3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleFilled3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrace4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowTrace4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColorTrace4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStyleTrace4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSolidTrace4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDashTrace4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDotTrace4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowMarkers4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersColor4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyle4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleX4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleOpen4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkersStyleFilled4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseDefaultPrintColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblRightSide = New System.Windows.Forms.Label()
        Me.lbl20dBm = New System.Windows.Forms.Label()
        Me.lbl_80dBm = New System.Windows.Forms.Label()
        Me.lbldBDiv = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboScrolling = New System.Windows.Forms.ComboBox()
        Me.lblCursorValue = New System.Windows.Forms.Label()
        Me.lblSpan = New System.Windows.Forms.Label()
        Me.udRefLevel = New System.Windows.Forms.NumericUpDown()
        Me.lblRefLvl = New System.Windows.Forms.Label()
        Me.lblVerRes = New System.Windows.Forms.Label()
        Me.cmnuVertRes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnu_1dBdiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_2dBdiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_5dBdiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu1dBdiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2dBdiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu5dBdiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10dBdiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSpan = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnu1sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu3sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu30sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu1min = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu3min = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10min = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu30min = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu1hr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu3hr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10hr = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.pbGraph = New QUAVIRIA.UPanel()
        Me.ctxGraphColors.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.udRefLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuVertRes.SuspendLayout()
        Me.cmnuSpan.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(196, 6)
        '
        'DefaultsToolStripMenuItem
        '
        Me.DefaultsToolStripMenuItem.Name = "DefaultsToolStripMenuItem"
        Me.DefaultsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.DefaultsToolStripMenuItem.Text = "Defaults"
        '
        'lblTimeMarker
        '
        Me.lblTimeMarker.AutoSize = True
        Me.lblTimeMarker.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeMarker.Location = New System.Drawing.Point(187, 39)
        Me.lblTimeMarker.Name = "lblTimeMarker"
        Me.lblTimeMarker.Size = New System.Drawing.Size(12, 11)
        Me.lblTimeMarker.TabIndex = 44
        Me.lblTimeMarker.Tag = "↓"
        Me.lblTimeMarker.Text = "↓"
        '
        'lblStartTime
        '
        Me.lblStartTime.BackColor = System.Drawing.Color.Transparent
        Me.lblStartTime.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartTime.Location = New System.Drawing.Point(11, 35)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(134, 14)
        Me.lblStartTime.TabIndex = 43
        Me.lblStartTime.Tag = "Start: "
        Me.lblStartTime.Text = "Start:"
        Me.lblStartTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLeftSide
        '
        Me.lblLeftSide.BackColor = System.Drawing.Color.Transparent
        Me.lblLeftSide.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeftSide.Location = New System.Drawing.Point(9, 18)
        Me.lblLeftSide.Name = "lblLeftSide"
        Me.lblLeftSide.Size = New System.Drawing.Size(152, 14)
        Me.lblLeftSide.TabIndex = 42
        Me.lblLeftSide.Tag = "↓"
        Me.lblLeftSide.Text = "↓ 0.0"
        Me.lblLeftSide.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSampleCount
        '
        Me.lblSampleCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSampleCount.BackColor = System.Drawing.Color.Transparent
        Me.lblSampleCount.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSampleCount.Location = New System.Drawing.Point(496, 35)
        Me.lblSampleCount.Name = "lblSampleCount"
        Me.lblSampleCount.Size = New System.Drawing.Size(130, 14)
        Me.lblSampleCount.TabIndex = 41
        Me.lblSampleCount.Tag = "Samples: "
        Me.lblSampleCount.Text = "Samples:  0000"
        Me.lblSampleCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkGenerateData
        '
        Me.chkGenerateData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkGenerateData.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkGenerateData.AutoSize = True
        Me.chkGenerateData.Location = New System.Drawing.Point(13, 379)
        Me.chkGenerateData.Name = "chkGenerateData"
        Me.chkGenerateData.Size = New System.Drawing.Size(60, 23)
        Me.chkGenerateData.TabIndex = 38
        Me.chkGenerateData.Text = "Sim Data"
        Me.chkGenerateData.UseVisualStyleBackColor = True
        Me.chkGenerateData.Visible = False
        '
        'lblMousePos
        '
        Me.lblMousePos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMousePos.BackColor = System.Drawing.Color.Transparent
        Me.lblMousePos.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMousePos.Location = New System.Drawing.Point(167, 54)
        Me.lblMousePos.Name = "lblMousePos"
        Me.lblMousePos.Size = New System.Drawing.Size(324, 13)
        Me.lblMousePos.TabIndex = 37
        Me.lblMousePos.Text = "Mouse:"
        Me.lblMousePos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMousePos.Visible = False
        '
        'btnClearData
        '
        Me.btnClearData.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnClearData.Location = New System.Drawing.Point(465, 5)
        Me.btnClearData.Name = "btnClearData"
        Me.btnClearData.Size = New System.Drawing.Size(57, 21)
        Me.btnClearData.TabIndex = 58
        Me.btnClearData.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.btnClearData, "Clear all trace data")
        Me.btnClearData.UseVisualStyleBackColor = True
        '
        'btnCopy
        '
        Me.btnCopy.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCopy.Location = New System.Drawing.Point(403, 5)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(57, 21)
        Me.btnCopy.TabIndex = 55
        Me.btnCopy.Text = "Copy"
        Me.ToolTip1.SetToolTip(Me.btnCopy, "Copy data to system clipboard")
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'lblOverFlow
        '
        Me.lblOverFlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOverFlow.AutoSize = True
        Me.lblOverFlow.Location = New System.Drawing.Point(668, 8)
        Me.lblOverFlow.Name = "lblOverFlow"
        Me.lblOverFlow.Size = New System.Drawing.Size(13, 13)
        Me.lblOverFlow.TabIndex = 56
        Me.lblOverFlow.Text = "»"
        Me.ToolTip1.SetToolTip(Me.lblOverFlow, "Widen the window to see additional items...")
        Me.lblOverFlow.Visible = False
        '
        'ctxGraphColors
        '
        Me.ctxGraphColors.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackgroundColorToolStripMenuItem, Me.ToolStripMenuItem3, Me.GridColorToolStripMenuItem, Me.GridVisibleToolStripMenuItem, Me.GridOnTopToolStripMenuItem, Me.ToolStripMenuItem4, Me.TraceSpeedToolStripMenuItem, Me.ToolStripMenuItem1, Me.DefaultsToolStripMenuItem, Me.ToolStripMenuItem6, Me.mnuTrace1, Me.mnuTrace2, Me.mnuTrace3, Me.mnuTrace4, Me.ToolStripMenuItem5, Me.PrintWindowToolStripMenuItem, Me.UseDefaultPrintColorsToolStripMenuItem, Me.SaveImageToolStripMenuItem, Me.ToolStripMenuItem10, Me.mnuOpen, Me.mnuSave})
        Me.ctxGraphColors.Name = "ctxGraphColors"
        Me.ctxGraphColors.Size = New System.Drawing.Size(200, 392)
        '
        'BackgroundColorToolStripMenuItem
        '
        Me.BackgroundColorToolStripMenuItem.Name = "BackgroundColorToolStripMenuItem"
        Me.BackgroundColorToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.BackgroundColorToolStripMenuItem.Text = "Background Color"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(196, 6)
        '
        'GridColorToolStripMenuItem
        '
        Me.GridColorToolStripMenuItem.Name = "GridColorToolStripMenuItem"
        Me.GridColorToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.GridColorToolStripMenuItem.Text = "Grid Color"
        '
        'GridVisibleToolStripMenuItem
        '
        Me.GridVisibleToolStripMenuItem.Checked = True
        Me.GridVisibleToolStripMenuItem.CheckOnClick = True
        Me.GridVisibleToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GridVisibleToolStripMenuItem.Name = "GridVisibleToolStripMenuItem"
        Me.GridVisibleToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.GridVisibleToolStripMenuItem.Text = "Grid Visible"
        '
        'GridOnTopToolStripMenuItem
        '
        Me.GridOnTopToolStripMenuItem.Checked = True
        Me.GridOnTopToolStripMenuItem.CheckOnClick = True
        Me.GridOnTopToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GridOnTopToolStripMenuItem.Name = "GridOnTopToolStripMenuItem"
        Me.GridOnTopToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.GridOnTopToolStripMenuItem.Text = "Grid On Top"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(196, 6)
        '
        'TraceSpeedToolStripMenuItem
        '
        Me.TraceSpeedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FastToolStripMenuItem, Me.AntiAliasToolStripMenuItem, Me.HighQualityToolStripMenuItem})
        Me.TraceSpeedToolStripMenuItem.Name = "TraceSpeedToolStripMenuItem"
        Me.TraceSpeedToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.TraceSpeedToolStripMenuItem.Text = "Smoothing"
        '
        'FastToolStripMenuItem
        '
        Me.FastToolStripMenuItem.Name = "FastToolStripMenuItem"
        Me.FastToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.FastToolStripMenuItem.Text = "Fast"
        '
        'AntiAliasToolStripMenuItem
        '
        Me.AntiAliasToolStripMenuItem.Checked = True
        Me.AntiAliasToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AntiAliasToolStripMenuItem.Name = "AntiAliasToolStripMenuItem"
        Me.AntiAliasToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.AntiAliasToolStripMenuItem.Text = "Anti-Alias"
        '
        'HighQualityToolStripMenuItem
        '
        Me.HighQualityToolStripMenuItem.Name = "HighQualityToolStripMenuItem"
        Me.HighQualityToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.HighQualityToolStripMenuItem.Text = "High Quality"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(196, 6)
        '
        'mnuTrace1
        '
        Me.mnuTrace1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowTrace1, Me.mnuColorTrace1, Me.mnuStyleTrace1, Me.ToolStripMenuItem8, Me.mnuShowMarkers1, Me.mnuMarkersColor1, Me.mnuMarkersStyle1})
        Me.mnuTrace1.Name = "mnuTrace1"
        Me.mnuTrace1.Size = New System.Drawing.Size(199, 22)
        Me.mnuTrace1.Text = "Trace 1"
        '
        'mnuShowTrace1
        '
        Me.mnuShowTrace1.Checked = True
        Me.mnuShowTrace1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowTrace1.Name = "mnuShowTrace1"
        Me.mnuShowTrace1.Size = New System.Drawing.Size(161, 22)
        Me.mnuShowTrace1.Text = "Trace Visible"
        '
        'mnuColorTrace1
        '
        Me.mnuColorTrace1.Name = "mnuColorTrace1"
        Me.mnuColorTrace1.Size = New System.Drawing.Size(161, 22)
        Me.mnuColorTrace1.Text = "Trace Color"
        '
        'mnuStyleTrace1
        '
        Me.mnuStyleTrace1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSolidTrace1, Me.mnuDashTrace1, Me.mnuDotTrace1})
        Me.mnuStyleTrace1.Name = "mnuStyleTrace1"
        Me.mnuStyleTrace1.Size = New System.Drawing.Size(161, 22)
        Me.mnuStyleTrace1.Text = "Trace Draw Style"
        Me.mnuStyleTrace1.Visible = False
        '
        'mnuSolidTrace1
        '
        Me.mnuSolidTrace1.Checked = True
        Me.mnuSolidTrace1.CheckOnClick = True
        Me.mnuSolidTrace1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSolidTrace1.Name = "mnuSolidTrace1"
        Me.mnuSolidTrace1.Size = New System.Drawing.Size(100, 22)
        Me.mnuSolidTrace1.Text = "Solid"
        '
        'mnuDashTrace1
        '
        Me.mnuDashTrace1.CheckOnClick = True
        Me.mnuDashTrace1.Name = "mnuDashTrace1"
        Me.mnuDashTrace1.Size = New System.Drawing.Size(100, 22)
        Me.mnuDashTrace1.Text = "Dash"
        '
        'mnuDotTrace1
        '
        Me.mnuDotTrace1.CheckOnClick = True
        Me.mnuDotTrace1.Name = "mnuDotTrace1"
        Me.mnuDotTrace1.Size = New System.Drawing.Size(100, 22)
        Me.mnuDotTrace1.Text = "Dot"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(158, 6)
        '
        'mnuShowMarkers1
        '
        Me.mnuShowMarkers1.Checked = True
        Me.mnuShowMarkers1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowMarkers1.Name = "mnuShowMarkers1"
        Me.mnuShowMarkers1.Size = New System.Drawing.Size(161, 22)
        Me.mnuShowMarkers1.Text = "Marker Visible"
        '
        'mnuMarkersColor1
        '
        Me.mnuMarkersColor1.Name = "mnuMarkersColor1"
        Me.mnuMarkersColor1.Size = New System.Drawing.Size(161, 22)
        Me.mnuMarkersColor1.Text = "Marker Color"
        '
        'mnuMarkersStyle1
        '
        Me.mnuMarkersStyle1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarkersStyleX1, Me.mnuMarkersStyleOpen1, Me.mnuMarkersStyleFilled1})
        Me.mnuMarkersStyle1.Name = "mnuMarkersStyle1"
        Me.mnuMarkersStyle1.Size = New System.Drawing.Size(161, 22)
        Me.mnuMarkersStyle1.Text = "Marker Style"
        '
        'mnuMarkersStyleX1
        '
        Me.mnuMarkersStyleX1.CheckOnClick = True
        Me.mnuMarkersStyleX1.Name = "mnuMarkersStyleX1"
        Me.mnuMarkersStyleX1.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleX1.Text = "X Marker"
        '
        'mnuMarkersStyleOpen1
        '
        Me.mnuMarkersStyleOpen1.Checked = True
        Me.mnuMarkersStyleOpen1.CheckOnClick = True
        Me.mnuMarkersStyleOpen1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuMarkersStyleOpen1.Name = "mnuMarkersStyleOpen1"
        Me.mnuMarkersStyleOpen1.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleOpen1.Text = "Open Rectangle"
        '
        'mnuMarkersStyleFilled1
        '
        Me.mnuMarkersStyleFilled1.CheckOnClick = True
        Me.mnuMarkersStyleFilled1.Name = "mnuMarkersStyleFilled1"
        Me.mnuMarkersStyleFilled1.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleFilled1.Text = "Filled Rectangle"
        '
        'mnuTrace2
        '
        Me.mnuTrace2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowTrace2, Me.mnuColorTrace2, Me.mnuStyleTrace2, Me.ToolStripMenuItem7, Me.mnuShowMarkers2, Me.mnuMarkersColor2, Me.mnuMarkersStyle2})
        Me.mnuTrace2.Name = "mnuTrace2"
        Me.mnuTrace2.Size = New System.Drawing.Size(199, 22)
        Me.mnuTrace2.Text = "Trace 2"
        '
        'mnuShowTrace2
        '
        Me.mnuShowTrace2.Checked = True
        Me.mnuShowTrace2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowTrace2.Name = "mnuShowTrace2"
        Me.mnuShowTrace2.Size = New System.Drawing.Size(161, 22)
        Me.mnuShowTrace2.Text = "Trace Visible"
        '
        'mnuColorTrace2
        '
        Me.mnuColorTrace2.Name = "mnuColorTrace2"
        Me.mnuColorTrace2.Size = New System.Drawing.Size(161, 22)
        Me.mnuColorTrace2.Text = "Trace Color"
        '
        'mnuStyleTrace2
        '
        Me.mnuStyleTrace2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSolidTrace2, Me.mnuDashTrace2, Me.mnuDotTrace2})
        Me.mnuStyleTrace2.Name = "mnuStyleTrace2"
        Me.mnuStyleTrace2.Size = New System.Drawing.Size(161, 22)
        Me.mnuStyleTrace2.Text = "Trace Draw Style"
        Me.mnuStyleTrace2.Visible = False
        '
        'mnuSolidTrace2
        '
        Me.mnuSolidTrace2.Checked = True
        Me.mnuSolidTrace2.CheckOnClick = True
        Me.mnuSolidTrace2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSolidTrace2.Name = "mnuSolidTrace2"
        Me.mnuSolidTrace2.Size = New System.Drawing.Size(100, 22)
        Me.mnuSolidTrace2.Text = "Solid"
        '
        'mnuDashTrace2
        '
        Me.mnuDashTrace2.CheckOnClick = True
        Me.mnuDashTrace2.Name = "mnuDashTrace2"
        Me.mnuDashTrace2.Size = New System.Drawing.Size(100, 22)
        Me.mnuDashTrace2.Text = "Dash"
        '
        'mnuDotTrace2
        '
        Me.mnuDotTrace2.CheckOnClick = True
        Me.mnuDotTrace2.Name = "mnuDotTrace2"
        Me.mnuDotTrace2.Size = New System.Drawing.Size(100, 22)
        Me.mnuDotTrace2.Text = "Dot"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(158, 6)
        '
        'mnuShowMarkers2
        '
        Me.mnuShowMarkers2.Checked = True
        Me.mnuShowMarkers2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowMarkers2.Name = "mnuShowMarkers2"
        Me.mnuShowMarkers2.Size = New System.Drawing.Size(161, 22)
        Me.mnuShowMarkers2.Text = "Marker Visible"
        '
        'mnuMarkersColor2
        '
        Me.mnuMarkersColor2.Name = "mnuMarkersColor2"
        Me.mnuMarkersColor2.Size = New System.Drawing.Size(161, 22)
        Me.mnuMarkersColor2.Text = "Marker Color"
        '
        'mnuMarkersStyle2
        '
        Me.mnuMarkersStyle2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarkersStyleX2, Me.mnuMarkersStyleOpen2, Me.mnuMarkersStyleFilled2})
        Me.mnuMarkersStyle2.Name = "mnuMarkersStyle2"
        Me.mnuMarkersStyle2.Size = New System.Drawing.Size(161, 22)
        Me.mnuMarkersStyle2.Text = "Marker Style"
        '
        'mnuMarkersStyleX2
        '
        Me.mnuMarkersStyleX2.CheckOnClick = True
        Me.mnuMarkersStyleX2.Name = "mnuMarkersStyleX2"
        Me.mnuMarkersStyleX2.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleX2.Text = "X Marker"
        '
        'mnuMarkersStyleOpen2
        '
        Me.mnuMarkersStyleOpen2.Checked = True
        Me.mnuMarkersStyleOpen2.CheckOnClick = True
        Me.mnuMarkersStyleOpen2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuMarkersStyleOpen2.Name = "mnuMarkersStyleOpen2"
        Me.mnuMarkersStyleOpen2.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleOpen2.Text = "Open Rectangle"
        '
        'mnuMarkersStyleFilled2
        '
        Me.mnuMarkersStyleFilled2.CheckOnClick = True
        Me.mnuMarkersStyleFilled2.Name = "mnuMarkersStyleFilled2"
        Me.mnuMarkersStyleFilled2.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleFilled2.Text = "Filled Rectangle"
        '
        'mnuTrace3
        '
        Me.mnuTrace3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowTrace3, Me.mnuColorTrace3, Me.mnuStyleTrace3, Me.ToolStripMenuItem9, Me.mnuShowMarkers3, Me.mnuMarkersColor3, Me.mnuMarkersStyle3})
        Me.mnuTrace3.Name = "mnuTrace3"
        Me.mnuTrace3.Size = New System.Drawing.Size(199, 22)
        Me.mnuTrace3.Text = "Trace 3"
        '
        'mnuShowTrace3
        '
        Me.mnuShowTrace3.Checked = True
        Me.mnuShowTrace3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowTrace3.Name = "mnuShowTrace3"
        Me.mnuShowTrace3.Size = New System.Drawing.Size(161, 22)
        Me.mnuShowTrace3.Text = "Trace Visible"
        '
        'mnuColorTrace3
        '
        Me.mnuColorTrace3.Name = "mnuColorTrace3"
        Me.mnuColorTrace3.Size = New System.Drawing.Size(161, 22)
        Me.mnuColorTrace3.Text = "Trace Color"
        '
        'mnuStyleTrace3
        '
        Me.mnuStyleTrace3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSolidTrace3, Me.mnuDashTrace3, Me.mnuDotTrace3})
        Me.mnuStyleTrace3.Name = "mnuStyleTrace3"
        Me.mnuStyleTrace3.Size = New System.Drawing.Size(161, 22)
        Me.mnuStyleTrace3.Text = "Trace Draw Style"
        Me.mnuStyleTrace3.Visible = False
        '
        'mnuSolidTrace3
        '
        Me.mnuSolidTrace3.Checked = True
        Me.mnuSolidTrace3.CheckOnClick = True
        Me.mnuSolidTrace3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSolidTrace3.Name = "mnuSolidTrace3"
        Me.mnuSolidTrace3.Size = New System.Drawing.Size(100, 22)
        Me.mnuSolidTrace3.Text = "Solid"
        '
        'mnuDashTrace3
        '
        Me.mnuDashTrace3.CheckOnClick = True
        Me.mnuDashTrace3.Name = "mnuDashTrace3"
        Me.mnuDashTrace3.Size = New System.Drawing.Size(100, 22)
        Me.mnuDashTrace3.Text = "Dash"
        '
        'mnuDotTrace3
        '
        Me.mnuDotTrace3.CheckOnClick = True
        Me.mnuDotTrace3.Name = "mnuDotTrace3"
        Me.mnuDotTrace3.Size = New System.Drawing.Size(100, 22)
        Me.mnuDotTrace3.Text = "Dot"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(158, 6)
        '
        'mnuShowMarkers3
        '
        Me.mnuShowMarkers3.Checked = True
        Me.mnuShowMarkers3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowMarkers3.Name = "mnuShowMarkers3"
        Me.mnuShowMarkers3.Size = New System.Drawing.Size(161, 22)
        Me.mnuShowMarkers3.Text = "Marker Visible"
        '
        'mnuMarkersColor3
        '
        Me.mnuMarkersColor3.Name = "mnuMarkersColor3"
        Me.mnuMarkersColor3.Size = New System.Drawing.Size(161, 22)
        Me.mnuMarkersColor3.Text = "Marker Color"
        '
        'mnuMarkersStyle3
        '
        Me.mnuMarkersStyle3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarkersStyleX3, Me.mnuMarkersStyleOpen3, Me.mnuMarkersStyleFilled3})
        Me.mnuMarkersStyle3.Name = "mnuMarkersStyle3"
        Me.mnuMarkersStyle3.Size = New System.Drawing.Size(161, 22)
        Me.mnuMarkersStyle3.Text = "Marker Style"
        '
        'mnuMarkersStyleX3
        '
        Me.mnuMarkersStyleX3.CheckOnClick = True
        Me.mnuMarkersStyleX3.Name = "mnuMarkersStyleX3"
        Me.mnuMarkersStyleX3.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleX3.Text = "X Marker"
        '
        'mnuMarkersStyleOpen3
        '
        Me.mnuMarkersStyleOpen3.Checked = True
        Me.mnuMarkersStyleOpen3.CheckOnClick = True
        Me.mnuMarkersStyleOpen3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuMarkersStyleOpen3.Name = "mnuMarkersStyleOpen3"
        Me.mnuMarkersStyleOpen3.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleOpen3.Text = "Open Rectangle"
        '
        'mnuMarkersStyleFilled3
        '
        Me.mnuMarkersStyleFilled3.CheckOnClick = True
        Me.mnuMarkersStyleFilled3.Name = "mnuMarkersStyleFilled3"
        Me.mnuMarkersStyleFilled3.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleFilled3.Text = "Filled Rectangle"
        '
        'mnuTrace4
        '
        Me.mnuTrace4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowTrace4, Me.mnuColorTrace4, Me.mnuStyleTrace4, Me.ToolStripMenuItem2, Me.mnuShowMarkers4, Me.mnuMarkersColor4, Me.mnuMarkersStyle4})
        Me.mnuTrace4.Name = "mnuTrace4"
        Me.mnuTrace4.Size = New System.Drawing.Size(199, 22)
        Me.mnuTrace4.Text = "Trace 4"
        '
        'mnuShowTrace4
        '
        Me.mnuShowTrace4.Checked = True
        Me.mnuShowTrace4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowTrace4.Name = "mnuShowTrace4"
        Me.mnuShowTrace4.Size = New System.Drawing.Size(161, 22)
        Me.mnuShowTrace4.Text = "Trace Visible"
        '
        'mnuColorTrace4
        '
        Me.mnuColorTrace4.Name = "mnuColorTrace4"
        Me.mnuColorTrace4.Size = New System.Drawing.Size(161, 22)
        Me.mnuColorTrace4.Text = "Trace Color"
        '
        'mnuStyleTrace4
        '
        Me.mnuStyleTrace4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSolidTrace4, Me.mnuDashTrace4, Me.mnuDotTrace4})
        Me.mnuStyleTrace4.Name = "mnuStyleTrace4"
        Me.mnuStyleTrace4.Size = New System.Drawing.Size(161, 22)
        Me.mnuStyleTrace4.Text = "Trace Draw Style"
        Me.mnuStyleTrace4.Visible = False
        '
        'mnuSolidTrace4
        '
        Me.mnuSolidTrace4.Checked = True
        Me.mnuSolidTrace4.CheckOnClick = True
        Me.mnuSolidTrace4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSolidTrace4.Name = "mnuSolidTrace4"
        Me.mnuSolidTrace4.Size = New System.Drawing.Size(100, 22)
        Me.mnuSolidTrace4.Text = "Solid"
        '
        'mnuDashTrace4
        '
        Me.mnuDashTrace4.CheckOnClick = True
        Me.mnuDashTrace4.Name = "mnuDashTrace4"
        Me.mnuDashTrace4.Size = New System.Drawing.Size(100, 22)
        Me.mnuDashTrace4.Text = "Dash"
        '
        'mnuDotTrace4
        '
        Me.mnuDotTrace4.CheckOnClick = True
        Me.mnuDotTrace4.Name = "mnuDotTrace4"
        Me.mnuDotTrace4.Size = New System.Drawing.Size(100, 22)
        Me.mnuDotTrace4.Text = "Dot"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(158, 6)
        '
        'mnuShowMarkers4
        '
        Me.mnuShowMarkers4.Checked = True
        Me.mnuShowMarkers4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuShowMarkers4.Name = "mnuShowMarkers4"
        Me.mnuShowMarkers4.Size = New System.Drawing.Size(161, 22)
        Me.mnuShowMarkers4.Text = "Marker Visible"
        '
        'mnuMarkersColor4
        '
        Me.mnuMarkersColor4.Name = "mnuMarkersColor4"
        Me.mnuMarkersColor4.Size = New System.Drawing.Size(161, 22)
        Me.mnuMarkersColor4.Text = "Marker Color"
        '
        'mnuMarkersStyle4
        '
        Me.mnuMarkersStyle4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarkersStyleX4, Me.mnuMarkersStyleOpen4, Me.mnuMarkersStyleFilled4})
        Me.mnuMarkersStyle4.Name = "mnuMarkersStyle4"
        Me.mnuMarkersStyle4.Size = New System.Drawing.Size(161, 22)
        Me.mnuMarkersStyle4.Text = "Marker Style"
        '
        'mnuMarkersStyleX4
        '
        Me.mnuMarkersStyleX4.CheckOnClick = True
        Me.mnuMarkersStyleX4.Name = "mnuMarkersStyleX4"
        Me.mnuMarkersStyleX4.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleX4.Text = "X Marker"
        '
        'mnuMarkersStyleOpen4
        '
        Me.mnuMarkersStyleOpen4.Checked = True
        Me.mnuMarkersStyleOpen4.CheckOnClick = True
        Me.mnuMarkersStyleOpen4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuMarkersStyleOpen4.Name = "mnuMarkersStyleOpen4"
        Me.mnuMarkersStyleOpen4.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleOpen4.Text = "Open Rectangle"
        '
        'mnuMarkersStyleFilled4
        '
        Me.mnuMarkersStyleFilled4.CheckOnClick = True
        Me.mnuMarkersStyleFilled4.Name = "mnuMarkersStyleFilled4"
        Me.mnuMarkersStyleFilled4.Size = New System.Drawing.Size(158, 22)
        Me.mnuMarkersStyleFilled4.Text = "Filled Rectangle"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(196, 6)
        '
        'PrintWindowToolStripMenuItem
        '
        Me.PrintWindowToolStripMenuItem.Name = "PrintWindowToolStripMenuItem"
        Me.PrintWindowToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.PrintWindowToolStripMenuItem.Text = "Print Image"
        '
        'UseDefaultPrintColorsToolStripMenuItem
        '
        Me.UseDefaultPrintColorsToolStripMenuItem.Checked = True
        Me.UseDefaultPrintColorsToolStripMenuItem.CheckOnClick = True
        Me.UseDefaultPrintColorsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UseDefaultPrintColorsToolStripMenuItem.Name = "UseDefaultPrintColorsToolStripMenuItem"
        Me.UseDefaultPrintColorsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.UseDefaultPrintColorsToolStripMenuItem.Text = "Use Default Print Colors"
        '
        'SaveImageToolStripMenuItem
        '
        Me.SaveImageToolStripMenuItem.Name = "SaveImageToolStripMenuItem"
        Me.SaveImageToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SaveImageToolStripMenuItem.Text = "Save Image to File..."
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(196, 6)
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(199, 22)
        Me.mnuSave.Text = "Save Data to file..."
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(199, 22)
        Me.mnuOpen.Text = "Open file..."
        '
        'lblRightSide
        '
        Me.lblRightSide.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRightSide.BackColor = System.Drawing.Color.Transparent
        Me.lblRightSide.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRightSide.Location = New System.Drawing.Point(498, 18)
        Me.lblRightSide.Name = "lblRightSide"
        Me.lblRightSide.Size = New System.Drawing.Size(134, 14)
        Me.lblRightSide.TabIndex = 40
        Me.lblRightSide.Tag = "↓"
        Me.lblRightSide.Text = "0.0 ↓"
        Me.lblRightSide.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl20dBm
        '
        Me.lbl20dBm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl20dBm.AutoSize = True
        Me.lbl20dBm.Location = New System.Drawing.Point(630, 53)
        Me.lbl20dBm.Name = "lbl20dBm"
        Me.lbl20dBm.Size = New System.Drawing.Size(43, 13)
        Me.lbl20dBm.TabIndex = 50
        Me.lbl20dBm.Tag = " dBm"
        Me.lbl20dBm.Text = "20 dBm"
        '
        'lbl_80dBm
        '
        Me.lbl_80dBm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_80dBm.AutoSize = True
        Me.lbl_80dBm.Location = New System.Drawing.Point(632, 389)
        Me.lbl_80dBm.Name = "lbl_80dBm"
        Me.lbl_80dBm.Size = New System.Drawing.Size(46, 13)
        Me.lbl_80dBm.TabIndex = 51
        Me.lbl_80dBm.Tag = " dBm"
        Me.lbl_80dBm.Text = "-80 dBm"
        '
        'lbldBDiv
        '
        Me.lbldBDiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbldBDiv.AutoSize = True
        Me.lbldBDiv.Location = New System.Drawing.Point(629, 197)
        Me.lbldBDiv.Margin = New System.Windows.Forms.Padding(0)
        Me.lbldBDiv.Name = "lbldBDiv"
        Me.lbldBDiv.Size = New System.Drawing.Size(51, 13)
        Me.lbldBDiv.TabIndex = 52
        Me.lbldBDiv.Tag = "dB/div"
        Me.lbldBDiv.Text = "10dB/div"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lblOverFlow)
        Me.Panel1.Controls.Add(Me.btnClearData)
        Me.Panel1.Controls.Add(Me.cboScrolling)
        Me.Panel1.Controls.Add(Me.lblCursorValue)
        Me.Panel1.Controls.Add(Me.lblSpan)
        Me.Panel1.Controls.Add(Me.udRefLevel)
        Me.Panel1.Controls.Add(Me.lblRefLvl)
        Me.Panel1.Controls.Add(Me.btnCopy)
        Me.Panel1.Controls.Add(Me.lblVerRes)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(685, 31)
        Me.Panel1.TabIndex = 57
        '
        'cboScrolling
        '
        Me.cboScrolling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScrolling.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.cboScrolling.FormattingEnabled = True
        Me.cboScrolling.Items.AddRange(New Object() {"Auto-Scrolling", "Paused"})
        Me.cboScrolling.Location = New System.Drawing.Point(300, 5)
        Me.cboScrolling.Name = "cboScrolling"
        Me.cboScrolling.Size = New System.Drawing.Size(98, 21)
        Me.cboScrolling.TabIndex = 57
        '
        'lblCursorValue
        '
        Me.lblCursorValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCursorValue.AutoEllipsis = True
        Me.lblCursorValue.Location = New System.Drawing.Point(537, 9)
        Me.lblCursorValue.MinimumSize = New System.Drawing.Size(13, 13)
        Me.lblCursorValue.Name = "lblCursorValue"
        Me.lblCursorValue.Size = New System.Drawing.Size(136, 13)
        Me.lblCursorValue.TabIndex = 59
        Me.lblCursorValue.Text = " "
        '
        'lblSpan
        '
        Me.lblSpan.AutoSize = True
        Me.lblSpan.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblSpan.Location = New System.Drawing.Point(4, 9)
        Me.lblSpan.Name = "lblSpan"
        Me.lblSpan.Size = New System.Drawing.Size(82, 13)
        Me.lblSpan.TabIndex = 1
        Me.lblSpan.Tag = "Span: "
        Me.lblSpan.Text = "Span: 10 sec ▼"
        '
        'udRefLevel
        '
        Me.udRefLevel.DecimalPlaces = 1
        Me.udRefLevel.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.udRefLevel.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udRefLevel.Location = New System.Drawing.Point(138, 4)
        Me.udRefLevel.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.udRefLevel.Minimum = New Decimal(New Integer() {200, 0, 0, -2147483648})
        Me.udRefLevel.Name = "udRefLevel"
        Me.udRefLevel.Size = New System.Drawing.Size(56, 22)
        Me.udRefLevel.TabIndex = 2
        Me.udRefLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udRefLevel.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblRefLvl
        '
        Me.lblRefLvl.AutoSize = True
        Me.lblRefLvl.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblRefLvl.Location = New System.Drawing.Point(92, 9)
        Me.lblRefLvl.Name = "lblRefLvl"
        Me.lblRefLvl.Size = New System.Drawing.Size(43, 13)
        Me.lblRefLvl.TabIndex = 3
        Me.lblRefLvl.Text = "Ref Lvl:"
        '
        'lblVerRes
        '
        Me.lblVerRes.AutoSize = True
        Me.lblVerRes.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblVerRes.Location = New System.Drawing.Point(205, 9)
        Me.lblVerRes.Name = "lblVerRes"
        Me.lblVerRes.Size = New System.Drawing.Size(91, 13)
        Me.lblVerRes.TabIndex = 4
        Me.lblVerRes.Tag = "Res: "
        Me.lblVerRes.Text = "Res: 10 dB/div ▼"
        '
        'cmnuVertRes
        '
        Me.cmnuVertRes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_1dBdiv, Me.mnu_2dBdiv, Me.mnu_5dBdiv, Me.mnu1dBdiv, Me.mnu2dBdiv, Me.mnu5dBdiv, Me.mnu10dBdiv})
        Me.cmnuVertRes.Name = "ContextMenuStrip1"
        Me.cmnuVertRes.Size = New System.Drawing.Size(128, 158)
        '
        'mnu_1dBdiv
        '
        Me.mnu_1dBdiv.Name = "mnu_1dBdiv"
        Me.mnu_1dBdiv.Size = New System.Drawing.Size(127, 22)
        Me.mnu_1dBdiv.Tag = "1"
        Me.mnu_1dBdiv.Text = "0.1 dB/div"
        Me.mnu_1dBdiv.Visible = False
        '
        'mnu_2dBdiv
        '
        Me.mnu_2dBdiv.Name = "mnu_2dBdiv"
        Me.mnu_2dBdiv.Size = New System.Drawing.Size(127, 22)
        Me.mnu_2dBdiv.Tag = "2"
        Me.mnu_2dBdiv.Text = "0.2 dB/div"
        '
        'mnu_5dBdiv
        '
        Me.mnu_5dBdiv.Name = "mnu_5dBdiv"
        Me.mnu_5dBdiv.Size = New System.Drawing.Size(127, 22)
        Me.mnu_5dBdiv.Tag = "5"
        Me.mnu_5dBdiv.Text = "0.5 dB/div"
        '
        'mnu1dBdiv
        '
        Me.mnu1dBdiv.Name = "mnu1dBdiv"
        Me.mnu1dBdiv.Size = New System.Drawing.Size(127, 22)
        Me.mnu1dBdiv.Tag = "10"
        Me.mnu1dBdiv.Text = "1 dB/div"
        '
        'mnu2dBdiv
        '
        Me.mnu2dBdiv.Name = "mnu2dBdiv"
        Me.mnu2dBdiv.Size = New System.Drawing.Size(127, 22)
        Me.mnu2dBdiv.Tag = "20"
        Me.mnu2dBdiv.Text = "2 dB/div"
        '
        'mnu5dBdiv
        '
        Me.mnu5dBdiv.Name = "mnu5dBdiv"
        Me.mnu5dBdiv.Size = New System.Drawing.Size(127, 22)
        Me.mnu5dBdiv.Tag = "50"
        Me.mnu5dBdiv.Text = "5 dB/div"
        '
        'mnu10dBdiv
        '
        Me.mnu10dBdiv.Checked = True
        Me.mnu10dBdiv.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu10dBdiv.Name = "mnu10dBdiv"
        Me.mnu10dBdiv.Size = New System.Drawing.Size(127, 22)
        Me.mnu10dBdiv.Tag = "100"
        Me.mnu10dBdiv.Text = "10 dB/div"
        '
        'cmnuSpan
        '
        Me.cmnuSpan.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu1sec, Me.mnu3sec, Me.mnu10sec, Me.mnu30sec, Me.mnu1min, Me.mnu3min, Me.mnu10min, Me.mnu30min, Me.mnu1hr, Me.mnu3hr, Me.mnu10hr})
        Me.cmnuSpan.Name = "ContextMenuStrip1"
        Me.cmnuSpan.Size = New System.Drawing.Size(111, 246)
        '
        'mnu1sec
        '
        Me.mnu1sec.Name = "mnu1sec"
        Me.mnu1sec.Size = New System.Drawing.Size(110, 22)
        Me.mnu1sec.Tag = "1"
        Me.mnu1sec.Text = "1 sec"
        '
        'mnu3sec
        '
        Me.mnu3sec.Name = "mnu3sec"
        Me.mnu3sec.Size = New System.Drawing.Size(110, 22)
        Me.mnu3sec.Tag = "3"
        Me.mnu3sec.Text = "3 sec"
        '
        'mnu10sec
        '
        Me.mnu10sec.Checked = True
        Me.mnu10sec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu10sec.Name = "mnu10sec"
        Me.mnu10sec.Size = New System.Drawing.Size(110, 22)
        Me.mnu10sec.Tag = "10"
        Me.mnu10sec.Text = "10 sec"
        '
        'mnu30sec
        '
        Me.mnu30sec.Name = "mnu30sec"
        Me.mnu30sec.Size = New System.Drawing.Size(110, 22)
        Me.mnu30sec.Tag = "30"
        Me.mnu30sec.Text = "30 sec"
        '
        'mnu1min
        '
        Me.mnu1min.Name = "mnu1min"
        Me.mnu1min.Size = New System.Drawing.Size(110, 22)
        Me.mnu1min.Tag = "60"
        Me.mnu1min.Text = "1 min"
        '
        'mnu3min
        '
        Me.mnu3min.Name = "mnu3min"
        Me.mnu3min.Size = New System.Drawing.Size(110, 22)
        Me.mnu3min.Tag = "180"
        Me.mnu3min.Text = "3 min"
        '
        'mnu10min
        '
        Me.mnu10min.Name = "mnu10min"
        Me.mnu10min.Size = New System.Drawing.Size(110, 22)
        Me.mnu10min.Tag = "600"
        Me.mnu10min.Text = "10 min"
        '
        'mnu30min
        '
        Me.mnu30min.Name = "mnu30min"
        Me.mnu30min.Size = New System.Drawing.Size(110, 22)
        Me.mnu30min.Tag = "1800"
        Me.mnu30min.Text = "30 min"
        '
        'mnu1hr
        '
        Me.mnu1hr.Name = "mnu1hr"
        Me.mnu1hr.Size = New System.Drawing.Size(110, 22)
        Me.mnu1hr.Tag = "3600"
        Me.mnu1hr.Text = "1 hr"
        '
        'mnu3hr
        '
        Me.mnu3hr.Name = "mnu3hr"
        Me.mnu3hr.Size = New System.Drawing.Size(110, 22)
        Me.mnu3hr.Tag = "10800"
        Me.mnu3hr.Text = "3 hr"
        '
        'mnu10hr
        '
        Me.mnu10hr.Name = "mnu10hr"
        Me.mnu10hr.Size = New System.Drawing.Size(110, 22)
        Me.mnu10hr.Tag = "36000"
        Me.mnu10hr.Text = "10 hr"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Text File|*.txt"
        Me.SaveFileDialog1.Tag = "graph_"
        Me.SaveFileDialog1.Title = "Save File..."
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "*.txt"
        Me.OpenFileDialog1.Title = "Open File..."
        '
        'pbGraph
        '
        Me.pbGraph.BackColor = System.Drawing.Color.White
        Me.pbGraph.ContextMenuStrip = Me.ctxGraphColors
        Me.pbGraph.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbGraph.Location = New System.Drawing.Point(13, 53)
        Me.pbGraph.Name = "pbGraph"
        Me.pbGraph.Size = New System.Drawing.Size(611, 344)
        Me.pbGraph.TabIndex = 49
        '
        'UStripChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ContextMenuStrip = Me.ctxGraphColors
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblMousePos)
        Me.Controls.Add(Me.lbldBDiv)
        Me.Controls.Add(Me.lbl_80dBm)
        Me.Controls.Add(Me.lbl20dBm)
        Me.Controls.Add(Me.lblTimeMarker)
        Me.Controls.Add(Me.lblStartTime)
        Me.Controls.Add(Me.lblLeftSide)
        Me.Controls.Add(Me.lblSampleCount)
        Me.Controls.Add(Me.chkGenerateData)
        Me.Controls.Add(Me.lblRightSide)
        Me.Controls.Add(Me.pbGraph)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "UStripChart"
        Me.Size = New System.Drawing.Size(685, 411)
        Me.ctxGraphColors.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.udRefLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuVertRes.ResumeLayout(False)
        Me.cmnuSpan.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
