<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFDO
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFDO))
        Me.lblFrequency = New System.Windows.Forms.Label
        Me.lblTables = New System.Windows.Forms.Label
        Me.lvFreqOffset = New System.Windows.Forms.ListView
        Me.colFrequency = New System.Windows.Forms.ColumnHeader
        Me.colOffset_PerCent = New System.Windows.Forms.ColumnHeader
        Me.colOffset_dB = New System.Windows.Forms.ColumnHeader
        Me.lstTables = New System.Windows.Forms.ListBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.diFrequency = New DevComponents.Editors.DoubleInput
        Me.diOffset = New DevComponents.Editors.DoubleInput
        Me.lblOffset = New System.Windows.Forms.Label
        Me.cmdRename = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsDelete = New System.Windows.Forms.ToolStripButton
        Me.tsCut = New System.Windows.Forms.ToolStripButton
        Me.tsCopy = New System.Windows.Forms.ToolStripButton
        Me.tsPaste = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.lblUsed = New System.Windows.Forms.ToolStripLabel
        Me.lblRemaining = New System.Windows.Forms.ToolStripLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.diFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.diOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFrequency
        '
        Me.lblFrequency.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrequency.Location = New System.Drawing.Point(111, 9)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Size = New System.Drawing.Size(142, 13)
        Me.lblFrequency.TabIndex = 2
        Me.lblFrequency.Text = "Frequency"
        Me.lblFrequency.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTables
        '
        Me.lblTables.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTables.Location = New System.Drawing.Point(10, 9)
        Me.lblTables.Name = "lblTables"
        Me.lblTables.Size = New System.Drawing.Size(99, 13)
        Me.lblTables.TabIndex = 0
        Me.lblTables.Text = "Tables"
        Me.lblTables.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lvFreqOffset
        '
        Me.lvFreqOffset.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvFreqOffset.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFrequency, Me.colOffset_PerCent, Me.colOffset_dB})
        Me.lvFreqOffset.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvFreqOffset.FullRowSelect = True
        Me.lvFreqOffset.Location = New System.Drawing.Point(0, 27)
        Me.lvFreqOffset.Name = "lvFreqOffset"
        Me.lvFreqOffset.Size = New System.Drawing.Size(386, 263)
        Me.lvFreqOffset.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvFreqOffset.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.lvFreqOffset, "Freqeuncy dependent offset table")
        Me.lvFreqOffset.UseCompatibleStateImageBehavior = False
        Me.lvFreqOffset.View = System.Windows.Forms.View.Details
        '
        'colFrequency
        '
        Me.colFrequency.Text = "Frequency"
        Me.colFrequency.Width = 150
        '
        'colOffset_PerCent
        '
        Me.colOffset_PerCent.Text = "Offset (%)"
        Me.colOffset_PerCent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colOffset_PerCent.Width = 110
        '
        'colOffset_dB
        '
        Me.colOffset_dB.Text = "Offset (dB)"
        Me.colOffset_dB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colOffset_dB.Width = 110
        '
        'lstTables
        '
        Me.lstTables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstTables.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.IntegralHeight = False
        Me.lstTables.ItemHeight = 11
        Me.lstTables.Location = New System.Drawing.Point(10, 25)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(99, 315)
        Me.lstTables.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(359, 346)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(3, 3)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(67, 23)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.cmdOk, "Accept the definition (frequency, offset) for the selected table (Enter)")
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(76, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(67, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Exit and loose most recent changes")
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(406, 23)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(96, 23)
        Me.cmdUpdate.TabIndex = 6
        Me.cmdUpdate.Text = "Add or Modify"
        Me.ToolTip1.SetToolTip(Me.cmdUpdate, "Add the frequency and offset (as a point) to the table")
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'diFrequency
        '
        Me.diFrequency.AllowEmptyState = False
        Me.diFrequency.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.diFrequency.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.diFrequency.ButtonFreeText.Checked = True
        Me.diFrequency.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.diFrequency.Font = New System.Drawing.Font("Lucida Console", 8.25!)
        Me.diFrequency.FreeTextEntryMode = True
        Me.diFrequency.Increment = 1000
        Me.diFrequency.Location = New System.Drawing.Point(116, 25)
        Me.diFrequency.MaxValue = 40000000000
        Me.diFrequency.MinValue = 9000
        Me.diFrequency.Name = "diFrequency"
        Me.diFrequency.ShowUpDown = True
        Me.diFrequency.Size = New System.Drawing.Size(144, 18)
        Me.diFrequency.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.diFrequency, "Frequency in Hz. Limit is minimum and maximum of sensor.")
        Me.diFrequency.Value = 1000000000
        Me.diFrequency.ValueChangedTrigger = DevComponents.Editors.eTriggerType.KeyPress
        '
        'diOffset
        '
        Me.diOffset.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.diOffset.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.diOffset.ButtonCalculator.DisplayPosition = DevComponents.Editors.eCalculatorLocation.Bottom
        Me.diOffset.ButtonCustom.Text = "dB>%"
        Me.diOffset.ButtonCustom.Tooltip = "Convert dB to Percent"
        Me.diOffset.ButtonCustom.Visible = True
        Me.diOffset.ButtonFreeText.Checked = True
        Me.diOffset.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.diOffset.Font = New System.Drawing.Font("Lucida Console", 8.25!)
        Me.diOffset.FreeTextEntryMode = True
        Me.diOffset.Increment = 0.01
        Me.diOffset.Location = New System.Drawing.Point(266, 25)
        Me.diOffset.MaxValue = 10000
        Me.diOffset.MinValue = 1
        Me.diOffset.Name = "diOffset"
        Me.diOffset.ShowUpDown = True
        Me.diOffset.Size = New System.Drawing.Size(136, 18)
        Me.diOffset.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.diOffset, "Offset in percent (%), click ""dB>%"" to convert. Limit is 1% to 10000% or +/-20dB.")
        Me.diOffset.Value = 100
        '
        'lblOffset
        '
        Me.lblOffset.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffset.Location = New System.Drawing.Point(259, 9)
        Me.lblOffset.Name = "lblOffset"
        Me.lblOffset.Size = New System.Drawing.Size(110, 13)
        Me.lblOffset.TabIndex = 4
        Me.lblOffset.Text = "Offset (%)"
        Me.lblOffset.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRename
        '
        Me.cmdRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRename.Location = New System.Drawing.Point(26, 349)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(67, 23)
        Me.cmdRename.TabIndex = 8
        Me.cmdRename.Text = "&Rename"
        Me.ToolTip1.SetToolTip(Me.cmdRename, "Rename the selected table")
        Me.cmdRename.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.Location = New System.Drawing.Point(191, 349)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(67, 23)
        Me.cmdClear.TabIndex = 10
        Me.cmdClear.Tag = "Clear the table"
        Me.cmdClear.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.cmdClear, "Clear ")
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Location = New System.Drawing.Point(118, 349)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(67, 23)
        Me.cmdDelete.TabIndex = 9
        Me.cmdDelete.Tag = "Delete the selected point(s)"
        Me.cmdDelete.Text = "Delete"
        Me.ToolTip1.SetToolTip(Me.cmdDelete, "Delete the selected point from the table (Delete key)")
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(264, 349)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(89, 23)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Tag = ""
        Me.cmdSave.Text = "Update Sensor"
        Me.ToolTip1.SetToolTip(Me.cmdSave, "Update or store the table in the sensor")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsDelete, Me.tsCut, Me.tsCopy, Me.tsPaste, Me.toolStripSeparator3, Me.ToolStripLabel1, Me.lblUsed, Me.lblRemaining})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(387, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsDelete
        '
        Me.tsDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDelete.Image = CType(resources.GetObject("tsDelete.Image"), System.Drawing.Image)
        Me.tsDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDelete.Name = "tsDelete"
        Me.tsDelete.Size = New System.Drawing.Size(23, 22)
        Me.tsDelete.Text = "Delete"
        Me.tsDelete.ToolTipText = "Delete (Delete key)"
        '
        'tsCut
        '
        Me.tsCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCut.Image = CType(resources.GetObject("tsCut.Image"), System.Drawing.Image)
        Me.tsCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCut.Name = "tsCut"
        Me.tsCut.Size = New System.Drawing.Size(23, 22)
        Me.tsCut.Text = "C&ut"
        Me.tsCut.ToolTipText = "Cut (Ctrl+X)"
        '
        'tsCopy
        '
        Me.tsCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCopy.Image = CType(resources.GetObject("tsCopy.Image"), System.Drawing.Image)
        Me.tsCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCopy.Name = "tsCopy"
        Me.tsCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsCopy.Text = "&Copy"
        Me.tsCopy.ToolTipText = "Copy  (Ctrl+C)"
        '
        'tsPaste
        '
        Me.tsPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsPaste.Image = CType(resources.GetObject("tsPaste.Image"), System.Drawing.Image)
        Me.tsPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsPaste.Name = "tsPaste"
        Me.tsPaste.Size = New System.Drawing.Size(23, 22)
        Me.tsPaste.Text = "&Paste"
        Me.tsPaste.ToolTipText = "Paste  (Ctrl+V)"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripLabel1.Text = "Points"
        '
        'lblUsed
        '
        Me.lblUsed.Name = "lblUsed"
        Me.lblUsed.Size = New System.Drawing.Size(47, 22)
        Me.lblUsed.Tag = "Used = "
        Me.lblUsed.Text = "Used = "
        '
        'lblRemaining
        '
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Size = New System.Drawing.Size(78, 22)
        Me.lblRemaining.Tag = "Remaining = "
        Me.lblRemaining.Text = "Remaining = "
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Controls.Add(Me.lvFreqOffset)
        Me.Panel1.Location = New System.Drawing.Point(115, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(387, 291)
        Me.Panel1.TabIndex = 7
        '
        'frmFDO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 387)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdRename)
        Me.Controls.Add(Me.lblOffset)
        Me.Controls.Add(Me.diOffset)
        Me.Controls.Add(Me.diFrequency)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblFrequency)
        Me.Controls.Add(Me.lblTables)
        Me.Controls.Add(Me.lstTables)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(535, 250)
        Me.Name = "frmFDO"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FDO Editor"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.diFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.diOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents lblFrequency As System.Windows.Forms.Label
    Friend WithEvents lblTables As System.Windows.Forms.Label
    Friend WithEvents lvFreqOffset As System.Windows.Forms.ListView
    Friend WithEvents colFrequency As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOffset_PerCent As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOffset_dB As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstTables As System.Windows.Forms.ListBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents diFrequency As DevComponents.Editors.DoubleInput
    Friend WithEvents diOffset As DevComponents.Editors.DoubleInput
    Friend WithEvents lblOffset As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblUsed As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblRemaining As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
End Class
