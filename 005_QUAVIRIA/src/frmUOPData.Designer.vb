<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUOPData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUOPData))
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.lv = New System.Windows.Forms.ListView()
        Me.colIdx = New System.Windows.Forms.ColumnHeader()
        Me.colDate = New System.Windows.Forms.ColumnHeader()
        Me.colTime = New System.Windows.Forms.ColumnHeader()
        Me.colMeasVal = New System.Windows.Forms.ColumnHeader()
        Me.colFlags = New System.Windows.Forms.ColumnHeader()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdSaveDataToFile = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SendToNewLoggerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToNewStripChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToStripChartFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.WToolStripMenuItem_Eng = New System.Windows.Forms.ToolStripMenuItem()
        Me.WToolStripMenuItem_Sci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.FontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixedPitchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VariablePitchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.FontTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgFont = New System.Windows.Forms.FontDialog()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog3 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCopy
        '
        Me.cmdCopy.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCopy.Location = New System.Drawing.Point(352, 281)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(75, 23)
        Me.cmdCopy.TabIndex = 2
        Me.cmdCopy.Text = "Copy"
        Me.cmdCopy.UseVisualStyleBackColor = True
        Me.cmdCopy.Visible = False
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdDelete.Location = New System.Drawing.Point(271, 281)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        Me.cmdDelete.Visible = False
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIdx, Me.colDate, Me.colTime, Me.colMeasVal, Me.colFlags})
        Me.lv.Font = New System.Drawing.Font("Consolas", 8.25!)
        Me.lv.FullRowSelect = True
        Me.lv.HideSelection = False
        Me.lv.Location = New System.Drawing.Point(12, 35)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(413, 240)
        Me.lv.TabIndex = 0
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'colIdx
        '
        Me.colIdx.Tag = "ASCENDING"
        Me.colIdx.Text = "Index"
        '
        'colDate
        '
        Me.colDate.Tag = "NONE"
        Me.colDate.Text = "Date"
        Me.colDate.Width = 85
        '
        'colTime
        '
        Me.colTime.Tag = "NONE"
        Me.colTime.Text = "Time"
        Me.colTime.Width = 90
        '
        'colMeasVal
        '
        Me.colMeasVal.Tag = "NONE"
        Me.colMeasVal.Text = "Value (dBm)"
        Me.colMeasVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colMeasVal.Width = 95
        '
        'colFlags
        '
        Me.colFlags.Tag = "NONE"
        Me.colFlags.Text = "Flags"
        Me.colFlags.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colFlags.Width = 63
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdSelectAll.Location = New System.Drawing.Point(190, 281)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdSelectAll.TabIndex = 3
        Me.cmdSelectAll.Text = "Select All"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        Me.cmdSelectAll.Visible = False
        '
        'cmdSaveDataToFile
        '
        Me.cmdSaveDataToFile.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdSaveDataToFile.Location = New System.Drawing.Point(109, 281)
        Me.cmdSaveDataToFile.Name = "cmdSaveDataToFile"
        Me.cmdSaveDataToFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdSaveDataToFile.TabIndex = 4
        Me.cmdSaveDataToFile.Text = "Save.."
        Me.cmdSaveDataToFile.UseVisualStyleBackColor = True
        Me.cmdSaveDataToFile.Visible = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Tag = "UOP_"
        Me.SaveFileDialog1.Title = "Save UOP Data"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(439, 24)
        Me.MenuStrip1.TabIndex = 14
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.ToolStripMenuItem4, Me.SendToNewLoggerToolStripMenuItem, Me.SendToNewStripChartToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExportToLogFileToolStripMenuItem, Me.ExportToStripChartFileToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(205, 6)
        '
        'SendToNewLoggerToolStripMenuItem
        '
        Me.SendToNewLoggerToolStripMenuItem.Name = "SendToNewLoggerToolStripMenuItem"
        Me.SendToNewLoggerToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.SendToNewLoggerToolStripMenuItem.Text = "Send to new Logger..."
        '
        'SendToNewStripChartToolStripMenuItem
        '
        Me.SendToNewStripChartToolStripMenuItem.Name = "SendToNewStripChartToolStripMenuItem"
        Me.SendToNewStripChartToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.SendToNewStripChartToolStripMenuItem.Text = "Send to new Strip Chart..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(205, 6)
        '
        'ExportToLogFileToolStripMenuItem
        '
        Me.ExportToLogFileToolStripMenuItem.Name = "ExportToLogFileToolStripMenuItem"
        Me.ExportToLogFileToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.ExportToLogFileToolStripMenuItem.Text = "Export to Log file..."
        '
        'ExportToStripChartFileToolStripMenuItem
        '
        Me.ExportToStripChartFileToolStripMenuItem.Name = "ExportToStripChartFileToolStripMenuItem"
        Me.ExportToStripChartFileToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.ExportToStripChartFileToolStripMenuItem.Text = "Export to Strip Chart file..."
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.toolStripSeparator4, Me.SelectAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CutToolStripMenuItem.Text = "Cu&t"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(161, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UnitsToolStripMenuItem, Me.ToolStripMenuItem3, Me.FontToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ToolsToolStripMenuItem.Text = "&Options"
        '
        'UnitsToolStripMenuItem
        '
        Me.UnitsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBmToolStripMenuItem, Me.ToolStripMenuItem1, Me.WToolStripMenuItem_Eng, Me.WToolStripMenuItem_Sci})
        Me.UnitsToolStripMenuItem.Name = "UnitsToolStripMenuItem"
        Me.UnitsToolStripMenuItem.Size = New System.Drawing.Size(101, 22)
        Me.UnitsToolStripMenuItem.Text = "&Units"
        '
        'DBmToolStripMenuItem
        '
        Me.DBmToolStripMenuItem.Checked = True
        Me.DBmToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DBmToolStripMenuItem.Name = "DBmToolStripMenuItem"
        Me.DBmToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.DBmToolStripMenuItem.Text = "dBm"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(156, 6)
        '
        'WToolStripMenuItem_Eng
        '
        Me.WToolStripMenuItem_Eng.Name = "WToolStripMenuItem_Eng"
        Me.WToolStripMenuItem_Eng.Size = New System.Drawing.Size(159, 22)
        Me.WToolStripMenuItem_Eng.Text = "W (engineering)"
        '
        'WToolStripMenuItem_Sci
        '
        Me.WToolStripMenuItem_Sci.Name = "WToolStripMenuItem_Sci"
        Me.WToolStripMenuItem_Sci.Size = New System.Drawing.Size(159, 22)
        Me.WToolStripMenuItem_Sci.Text = "W ( scientific)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(98, 6)
        '
        'FontToolStripMenuItem
        '
        Me.FontToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FixedPitchToolStripMenuItem, Me.VariablePitchToolStripMenuItem, Me.ToolStripMenuItem5, Me.FontTypeToolStripMenuItem})
        Me.FontToolStripMenuItem.Name = "FontToolStripMenuItem"
        Me.FontToolStripMenuItem.Size = New System.Drawing.Size(101, 22)
        Me.FontToolStripMenuItem.Text = "&Font"
        '
        'FixedPitchToolStripMenuItem
        '
        Me.FixedPitchToolStripMenuItem.Checked = True
        Me.FixedPitchToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FixedPitchToolStripMenuItem.Name = "FixedPitchToolStripMenuItem"
        Me.FixedPitchToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.FixedPitchToolStripMenuItem.Text = "Fixed Pitch"
        '
        'VariablePitchToolStripMenuItem
        '
        Me.VariablePitchToolStripMenuItem.Name = "VariablePitchToolStripMenuItem"
        Me.VariablePitchToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.VariablePitchToolStripMenuItem.Text = "Variable Pitch"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(143, 6)
        '
        'FontTypeToolStripMenuItem
        '
        Me.FontTypeToolStripMenuItem.Name = "FontTypeToolStripMenuItem"
        Me.FontTypeToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.FontTypeToolStripMenuItem.Text = "Font Type..."
        '
        'SaveFileDialog2
        '
        Me.SaveFileDialog2.Filter = "Text|*.txt"
        Me.SaveFileDialog2.Tag = "logger_"
        Me.SaveFileDialog2.Title = "Save Data"
        '
        'SaveFileDialog3
        '
        Me.SaveFileDialog3.Filter = "Text File|*.txt"
        Me.SaveFileDialog3.Tag = "graph_"
        Me.SaveFileDialog3.Title = "Save File..."
        '
        'frmUOPData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 296)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.cmdSaveDataToFile)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdCopy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmUOPData"
        Me.Tag = "UOP Log"
        Me.Text = "UOP Log"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMeasVal As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFlags As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIdx As System.Windows.Forms.ColumnHeader
    Public WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdSaveDataToFile As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WToolStripMenuItem_Eng As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WToolStripMenuItem_Sci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixedPitchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VariablePitchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FontTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents ExportToLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToStripChartFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveFileDialog3 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SendToNewLoggerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToNewStripChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
End Class
