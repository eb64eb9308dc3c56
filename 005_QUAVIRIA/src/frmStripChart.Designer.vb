<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStripChart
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStripChart))
        Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog
        Me.dlgPrint = New System.Windows.Forms.PrintDialog
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument
        Me.dlgSaveImage = New System.Windows.Forms.SaveFileDialog
        Me.pnlProperties = New System.Windows.Forms.Panel
        Me.ExpandablePanel3 = New DevComponents.DotNetBar.ExpandablePanel
        Me.ExpandablePanel1 = New DevComponents.DotNetBar.ExpandablePanel
        Me.cmdSetRefLevel = New System.Windows.Forms.Button
        Me.cmdClearTraceData = New System.Windows.Forms.Button
        Me.cmdCopyTraceData2Clipboard = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbAutoScroll = New System.Windows.Forms.RadioButton
        Me.rbPause = New System.Windows.Forms.RadioButton
        Me.cboVerticalResolution = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboSpan = New System.Windows.Forms.ComboBox
        Me.lblSpan = New System.Windows.Forms.Label
        Me.ExpandablePanel2 = New DevComponents.DotNetBar.ExpandablePanel
        Me.cmdOpenFile = New System.Windows.Forms.Button
        Me.cmdSaveDataToFile = New System.Windows.Forms.Button
        Me.cmdSaveImageToFile = New System.Windows.Forms.Button
        Me.chkUseDefaultPrintColors = New System.Windows.Forms.CheckBox
        Me.cmdPrintImage = New System.Windows.Forms.Button
        Me.ExpandableSplitter2 = New DevComponents.DotNetBar.ExpandableSplitter
        Me.expnlAppearance = New DevComponents.DotNetBar.ExpandablePanel
        Me.pgAppearance = New System.Windows.Forms.PropertyGrid
        Me.ExpandableSplitter1 = New DevComponents.DotNetBar.ExpandableSplitter
        Me.UStripChart1 = New UStripChart
        Me.pnlProperties.SuspendLayout()
        Me.ExpandablePanel3.SuspendLayout()
        Me.ExpandablePanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ExpandablePanel2.SuspendLayout()
        Me.expnlAppearance.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlgPrintPreview
        '
        Me.dlgPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.dlgPrintPreview.Enabled = True
        Me.dlgPrintPreview.Icon = CType(resources.GetObject("dlgPrintPreview.Icon"), System.Drawing.Icon)
        Me.dlgPrintPreview.Name = "dlgPrintPreview"
        Me.dlgPrintPreview.Visible = False
        '
        'dlgPrint
        '
        Me.dlgPrint.UseEXDialog = True
        '
        'PrintDoc
        '
        '
        'dlgSaveImage
        '
        Me.dlgSaveImage.Filter = "GIF |*.gif"
        Me.dlgSaveImage.Tag = "stripChart_"
        '
        'pnlProperties
        '
        Me.pnlProperties.AutoScroll = True
        Me.pnlProperties.Controls.Add(Me.ExpandablePanel3)
        Me.pnlProperties.Controls.Add(Me.ExpandableSplitter2)
        Me.pnlProperties.Controls.Add(Me.expnlAppearance)
        Me.pnlProperties.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlProperties.Location = New System.Drawing.Point(0, 0)
        Me.pnlProperties.Name = "pnlProperties"
        Me.pnlProperties.Size = New System.Drawing.Size(165, 401)
        Me.pnlProperties.TabIndex = 1
        Me.pnlProperties.Visible = False
        '
        'ExpandablePanel3
        '
        Me.ExpandablePanel3.CanvasColor = System.Drawing.SystemColors.Control
        Me.ExpandablePanel3.ColorSchemeStyle = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ExpandablePanel3.Controls.Add(Me.ExpandablePanel1)
        Me.ExpandablePanel3.Controls.Add(Me.ExpandablePanel2)
        Me.ExpandablePanel3.DisabledBackColor = System.Drawing.Color.Empty
        Me.ExpandablePanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpandablePanel3.HideControlsWhenCollapsed = True
        Me.ExpandablePanel3.Location = New System.Drawing.Point(0, 32)
        Me.ExpandablePanel3.Name = "ExpandablePanel3"
        Me.ExpandablePanel3.Size = New System.Drawing.Size(165, 369)
        Me.ExpandablePanel3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel3.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.ExpandablePanel3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.ExpandablePanel3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandablePanel3.Style.GradientAngle = 90
        Me.ExpandablePanel3.TabIndex = 20
        Me.ExpandablePanel3.TitleHeight = 0
        Me.ExpandablePanel3.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel3.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel3.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel3.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.ExpandablePanel3.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandablePanel3.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ExpandablePanel3.TitleStyle.GradientAngle = 90
        Me.ExpandablePanel3.TitleText = "Title Bar"
        '
        'ExpandablePanel1
        '
        Me.ExpandablePanel1.AnimationTime = 250
        Me.ExpandablePanel1.AutoScroll = True
        Me.ExpandablePanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.ExpandablePanel1.ColorSchemeStyle = CType(5, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ExpandablePanel1.Controls.Add(Me.cmdSetRefLevel)
        Me.ExpandablePanel1.Controls.Add(Me.cmdClearTraceData)
        Me.ExpandablePanel1.Controls.Add(Me.cmdCopyTraceData2Clipboard)
        Me.ExpandablePanel1.Controls.Add(Me.GroupBox1)
        Me.ExpandablePanel1.Controls.Add(Me.cboVerticalResolution)
        Me.ExpandablePanel1.Controls.Add(Me.Label2)
        Me.ExpandablePanel1.Controls.Add(Me.Label1)
        Me.ExpandablePanel1.Controls.Add(Me.cboSpan)
        Me.ExpandablePanel1.Controls.Add(Me.lblSpan)
        Me.ExpandablePanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.ExpandablePanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpandablePanel1.ExpandButtonVisible = False
        Me.ExpandablePanel1.HideControlsWhenCollapsed = True
        Me.ExpandablePanel1.Location = New System.Drawing.Point(0, 26)
        Me.ExpandablePanel1.Name = "ExpandablePanel1"
        Me.ExpandablePanel1.Size = New System.Drawing.Size(165, 343)
        Me.ExpandablePanel1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandablePanel1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.ExpandablePanel1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandablePanel1.Style.GradientAngle = 90
        Me.ExpandablePanel1.TabIndex = 9
        Me.ExpandablePanel1.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel1.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel1.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel1.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.ExpandablePanel1.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandablePanel1.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ExpandablePanel1.TitleStyle.GradientAngle = 90
        Me.ExpandablePanel1.TitleText = "Span, Ref level..."
        '
        'cmdSetRefLevel
        '
        Me.cmdSetRefLevel.Location = New System.Drawing.Point(57, 62)
        Me.cmdSetRefLevel.Name = "cmdSetRefLevel"
        Me.cmdSetRefLevel.Size = New System.Drawing.Size(94, 23)
        Me.cmdSetRefLevel.TabIndex = 17
        Me.cmdSetRefLevel.Text = "Set"
        Me.cmdSetRefLevel.UseVisualStyleBackColor = True
        '
        'cmdClearTraceData
        '
        Me.cmdClearTraceData.Location = New System.Drawing.Point(73, 213)
        Me.cmdClearTraceData.Name = "cmdClearTraceData"
        Me.cmdClearTraceData.Size = New System.Drawing.Size(54, 38)
        Me.cmdClearTraceData.TabIndex = 15
        Me.cmdClearTraceData.Text = "Clear Data"
        Me.cmdClearTraceData.UseVisualStyleBackColor = True
        '
        'cmdCopyTraceData2Clipboard
        '
        Me.cmdCopyTraceData2Clipboard.Location = New System.Drawing.Point(13, 213)
        Me.cmdCopyTraceData2Clipboard.Name = "cmdCopyTraceData2Clipboard"
        Me.cmdCopyTraceData2Clipboard.Size = New System.Drawing.Size(54, 38)
        Me.cmdCopyTraceData2Clipboard.TabIndex = 14
        Me.cmdCopyTraceData2Clipboard.Text = "Copy Trace"
        Me.cmdCopyTraceData2Clipboard.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.rbAutoScroll)
        Me.GroupBox1.Controls.Add(Me.rbPause)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 118)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(139, 89)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Scrolling"
        '
        'rbAutoScroll
        '
        Me.rbAutoScroll.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbAutoScroll.Checked = True
        Me.rbAutoScroll.Location = New System.Drawing.Point(26, 55)
        Me.rbAutoScroll.Name = "rbAutoScroll"
        Me.rbAutoScroll.Size = New System.Drawing.Size(71, 26)
        Me.rbAutoScroll.TabIndex = 15
        Me.rbAutoScroll.TabStop = True
        Me.rbAutoScroll.Text = "Auto-scroll"
        Me.rbAutoScroll.UseVisualStyleBackColor = True
        '
        'rbPause
        '
        Me.rbPause.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPause.Location = New System.Drawing.Point(26, 22)
        Me.rbPause.Name = "rbPause"
        Me.rbPause.Size = New System.Drawing.Size(71, 26)
        Me.rbPause.TabIndex = 14
        Me.rbPause.Text = "Pause"
        Me.rbPause.UseVisualStyleBackColor = True
        '
        'cboVerticalResolution
        '
        Me.cboVerticalResolution.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVerticalResolution.FormattingEnabled = True
        Me.cboVerticalResolution.Items.AddRange(New Object() {"0.2", "0.5", "1.0", "2.0", "5.0", "10.0"})
        Me.cboVerticalResolution.Location = New System.Drawing.Point(57, 90)
        Me.cboVerticalResolution.Name = "cboVerticalResolution"
        Me.cboVerticalResolution.Size = New System.Drawing.Size(94, 21)
        Me.cboVerticalResolution.TabIndex = 12
        Me.cboVerticalResolution.Text = "10.0"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(6, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Vert. res."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(2, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Ref Level"
        '
        'cboSpan
        '
        Me.cboSpan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSpan.FormattingEnabled = True
        Me.cboSpan.Items.AddRange(New Object() {"1 sec", "3 sec", "10 sec", "30 sec", "1 min", "3 min", "10 min", "30 min", "1 hr", "3 hr", "10 hr"})
        Me.cboSpan.Location = New System.Drawing.Point(57, 35)
        Me.cboSpan.Name = "cboSpan"
        Me.cboSpan.Size = New System.Drawing.Size(94, 21)
        Me.cboSpan.TabIndex = 9
        Me.cboSpan.Text = "1 min"
        '
        'lblSpan
        '
        Me.lblSpan.AutoSize = True
        Me.lblSpan.BackColor = System.Drawing.Color.Transparent
        Me.lblSpan.Location = New System.Drawing.Point(23, 39)
        Me.lblSpan.Name = "lblSpan"
        Me.lblSpan.Size = New System.Drawing.Size(32, 13)
        Me.lblSpan.TabIndex = 8
        Me.lblSpan.Text = "Span"
        '
        'ExpandablePanel2
        '
        Me.ExpandablePanel2.AnimationTime = 250
        Me.ExpandablePanel2.CanvasColor = System.Drawing.SystemColors.Control
        Me.ExpandablePanel2.ColorSchemeStyle = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ExpandablePanel2.Controls.Add(Me.cmdOpenFile)
        Me.ExpandablePanel2.Controls.Add(Me.cmdSaveDataToFile)
        Me.ExpandablePanel2.Controls.Add(Me.cmdSaveImageToFile)
        Me.ExpandablePanel2.Controls.Add(Me.chkUseDefaultPrintColors)
        Me.ExpandablePanel2.Controls.Add(Me.cmdPrintImage)
        Me.ExpandablePanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.ExpandablePanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExpandablePanel2.Expanded = False
        Me.ExpandablePanel2.ExpandedBounds = New System.Drawing.Rectangle(0, 0, 165, 175)
        Me.ExpandablePanel2.HideControlsWhenCollapsed = True
        Me.ExpandablePanel2.Location = New System.Drawing.Point(0, 0)
        Me.ExpandablePanel2.Name = "ExpandablePanel2"
        Me.ExpandablePanel2.Size = New System.Drawing.Size(165, 26)
        Me.ExpandablePanel2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.ExpandablePanel2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.ExpandablePanel2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandablePanel2.Style.GradientAngle = 90
        Me.ExpandablePanel2.TabIndex = 16
        Me.ExpandablePanel2.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel2.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandablePanel2.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.ExpandablePanel2.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.ExpandablePanel2.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandablePanel2.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ExpandablePanel2.TitleStyle.GradientAngle = 90
        Me.ExpandablePanel2.TitleText = "Print && File Operations"
        '
        'cmdOpenFile
        '
        Me.cmdOpenFile.Location = New System.Drawing.Point(11, 141)
        Me.cmdOpenFile.Name = "cmdOpenFile"
        Me.cmdOpenFile.Size = New System.Drawing.Size(113, 23)
        Me.cmdOpenFile.TabIndex = 19
        Me.cmdOpenFile.Text = "Load/Open File..."
        Me.cmdOpenFile.UseVisualStyleBackColor = True
        '
        'cmdSaveDataToFile
        '
        Me.cmdSaveDataToFile.Location = New System.Drawing.Point(11, 112)
        Me.cmdSaveDataToFile.Name = "cmdSaveDataToFile"
        Me.cmdSaveDataToFile.Size = New System.Drawing.Size(113, 23)
        Me.cmdSaveDataToFile.TabIndex = 18
        Me.cmdSaveDataToFile.Text = "Save Data to File..."
        Me.cmdSaveDataToFile.UseVisualStyleBackColor = True
        '
        'cmdSaveImageToFile
        '
        Me.cmdSaveImageToFile.Location = New System.Drawing.Point(12, 83)
        Me.cmdSaveImageToFile.Name = "cmdSaveImageToFile"
        Me.cmdSaveImageToFile.Size = New System.Drawing.Size(113, 23)
        Me.cmdSaveImageToFile.TabIndex = 17
        Me.cmdSaveImageToFile.Text = "Save Image to File..."
        Me.cmdSaveImageToFile.UseVisualStyleBackColor = True
        '
        'chkUseDefaultPrintColors
        '
        Me.chkUseDefaultPrintColors.AutoSize = True
        Me.chkUseDefaultPrintColors.BackColor = System.Drawing.Color.Transparent
        Me.chkUseDefaultPrintColors.Checked = True
        Me.chkUseDefaultPrintColors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseDefaultPrintColors.Location = New System.Drawing.Point(15, 58)
        Me.chkUseDefaultPrintColors.Name = "chkUseDefaultPrintColors"
        Me.chkUseDefaultPrintColors.Size = New System.Drawing.Size(138, 17)
        Me.chkUseDefaultPrintColors.TabIndex = 16
        Me.chkUseDefaultPrintColors.Text = "Use Default Print Colors"
        Me.chkUseDefaultPrintColors.UseVisualStyleBackColor = False
        '
        'cmdPrintImage
        '
        Me.cmdPrintImage.Location = New System.Drawing.Point(12, 32)
        Me.cmdPrintImage.Name = "cmdPrintImage"
        Me.cmdPrintImage.Size = New System.Drawing.Size(113, 23)
        Me.cmdPrintImage.TabIndex = 15
        Me.cmdPrintImage.Text = "Print Image"
        Me.cmdPrintImage.UseVisualStyleBackColor = True
        '
        'ExpandableSplitter2
        '
        Me.ExpandableSplitter2.AnimationTime = 250
        Me.ExpandableSplitter2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExpandableSplitter2.Expandable = False
        Me.ExpandableSplitter2.ExpandableControl = Me.expnlAppearance
        Me.ExpandableSplitter2.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter2.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter2.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.ExpandableSplitter2.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ExpandableSplitter2.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.ExpandableSplitter2.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemCheckedBackground
        Me.ExpandableSplitter2.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter2.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter2.Location = New System.Drawing.Point(0, 26)
        Me.ExpandableSplitter2.Name = "ExpandableSplitter2"
        Me.ExpandableSplitter2.Size = New System.Drawing.Size(165, 6)
        Me.ExpandableSplitter2.Style = CType(2, DevComponents.DotNetBar.eSplitterStyle)
        Me.ExpandableSplitter2.TabIndex = 8
        Me.ExpandableSplitter2.TabStop = False
        '
        'expnlAppearance
        '
        Me.expnlAppearance.AnimationTime = 250
        Me.expnlAppearance.CanvasColor = System.Drawing.SystemColors.Control
        Me.expnlAppearance.ColorSchemeStyle = CType(6, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.expnlAppearance.Controls.Add(Me.pgAppearance)
        Me.expnlAppearance.DisabledBackColor = System.Drawing.Color.Empty
        Me.expnlAppearance.Dock = System.Windows.Forms.DockStyle.Top
        Me.expnlAppearance.Expanded = False
        Me.expnlAppearance.ExpandedBounds = New System.Drawing.Rectangle(0, 0, 165, 200)
        Me.expnlAppearance.HideControlsWhenCollapsed = True
        Me.expnlAppearance.Location = New System.Drawing.Point(0, 0)
        Me.expnlAppearance.Name = "expnlAppearance"
        Me.expnlAppearance.Size = New System.Drawing.Size(165, 26)
        Me.expnlAppearance.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.expnlAppearance.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.expnlAppearance.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.expnlAppearance.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.expnlAppearance.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.expnlAppearance.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.expnlAppearance.Style.GradientAngle = 90
        Me.expnlAppearance.TabIndex = 4
        Me.expnlAppearance.TitleStyle.Alignment = System.Drawing.StringAlignment.Center
        Me.expnlAppearance.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.expnlAppearance.TitleStyle.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.expnlAppearance.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.expnlAppearance.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.expnlAppearance.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.expnlAppearance.TitleStyle.GradientAngle = 90
        Me.expnlAppearance.TitleText = "Appearance Settings"
        '
        'pgAppearance
        '
        Me.pgAppearance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgAppearance.HelpVisible = False
        Me.pgAppearance.LineColor = System.Drawing.SystemColors.ControlDark
        Me.pgAppearance.Location = New System.Drawing.Point(0, 26)
        Me.pgAppearance.Name = "pgAppearance"
        Me.pgAppearance.Size = New System.Drawing.Size(165, 0)
        Me.pgAppearance.TabIndex = 4
        '
        'ExpandableSplitter1
        '
        Me.ExpandableSplitter1.AnimationTime = 250
        Me.ExpandableSplitter1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter1.ExpandableControl = Me.pnlProperties
        Me.ExpandableSplitter1.Expanded = False
        Me.ExpandableSplitter1.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter1.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter1.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.ExpandableSplitter1.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ExpandableSplitter1.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.ExpandableSplitter1.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemCheckedBackground
        Me.ExpandableSplitter1.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter1.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter1.Location = New System.Drawing.Point(0, 0)
        Me.ExpandableSplitter1.Name = "ExpandableSplitter1"
        Me.ExpandableSplitter1.Size = New System.Drawing.Size(6, 401)
        Me.ExpandableSplitter1.Style = CType(2, DevComponents.DotNetBar.eSplitterStyle)
        Me.ExpandableSplitter1.TabIndex = 10
        Me.ExpandableSplitter1.TabStop = False
        '
        'UStripChart1
        '
        Me.UStripChart1.BackColor = System.Drawing.Color.Black
        Me.UStripChart1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UStripChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UStripChart1.ForeColor = System.Drawing.Color.LightSalmon
        Me.UStripChart1.Location = New System.Drawing.Point(6, 0)
        Me.UStripChart1.MaximizeViewOfMeasData = False
        Me.UStripChart1.MDIParent = Nothing
        Me.UStripChart1.MeasurementUnits = PowerUnits.PWR_DBM
        Me.UStripChart1.MeasurementValue = 0
        Me.UStripChart1.Name = "UStripChart1"
        Me.UStripChart1.OptPreferredSize = New System.Drawing.Size(600, 400)
        Me.UStripChart1.Size = New System.Drawing.Size(815, 401)
        Me.UStripChart1.TabIndex = 0
        Me.UStripChart1.Title = "Unnamed Strip Chart"
        '
        'frmStripChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(821, 401)
        Me.Controls.Add(Me.UStripChart1)
        Me.Controls.Add(Me.ExpandableSplitter1)
        Me.Controls.Add(Me.pnlProperties)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 300)
        Me.Name = "frmStripChart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Strip Chart"
        Me.Text = "Strip Chart"
        Me.pnlProperties.ResumeLayout(False)
        Me.ExpandablePanel3.ResumeLayout(False)
        Me.ExpandablePanel1.ResumeLayout(False)
        Me.ExpandablePanel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ExpandablePanel2.ResumeLayout(False)
        Me.ExpandablePanel2.PerformLayout()
        Me.expnlAppearance.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dlgPrintPreview As PrintPreviewDialog
    Friend WithEvents dlgPrint As PrintDialog
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents dlgSaveImage As SaveFileDialog
    Friend WithEvents pnlProperties As System.Windows.Forms.Panel
    Friend WithEvents expnlAppearance As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents ExpandableSplitter2 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents pgAppearance As PropertyGrid
    Friend WithEvents UStripChart1 As UStripChart
    Friend WithEvents ExpandableSplitter1 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents ExpandablePanel1 As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents cmdClearTraceData As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAutoScroll As System.Windows.Forms.RadioButton
    Friend WithEvents rbPause As System.Windows.Forms.RadioButton
    Friend WithEvents cboVerticalResolution As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSpan As System.Windows.Forms.ComboBox
    Friend WithEvents lblSpan As System.Windows.Forms.Label
    Friend WithEvents ExpandablePanel3 As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents cmdCopyTraceData2Clipboard As System.Windows.Forms.Button
    Friend WithEvents ExpandablePanel2 As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents cmdOpenFile As System.Windows.Forms.Button
    Friend WithEvents cmdSaveDataToFile As System.Windows.Forms.Button
    Friend WithEvents cmdSaveImageToFile As System.Windows.Forms.Button
    Friend WithEvents chkUseDefaultPrintColors As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPrintImage As System.Windows.Forms.Button
    Friend WithEvents cmdSetRefLevel As System.Windows.Forms.Button
End Class
