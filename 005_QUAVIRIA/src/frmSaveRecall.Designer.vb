<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaveRecall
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
        Me.components = New System.ComponentModel.Container()
        Me.tblSaveRecall = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdRecall = New System.Windows.Forms.Button()
        Me.grpSensorRegisters = New System.Windows.Forms.GroupBox()
        Me.txtName_0 = New System.Windows.Forms.TextBox()
        Me.txtName_1 = New System.Windows.Forms.TextBox()
        Me.txtName_2 = New System.Windows.Forms.TextBox()
        Me.txtName_3 = New System.Windows.Forms.TextBox()
        Me.txtName_4 = New System.Windows.Forms.TextBox()
        Me.txtName_5 = New System.Windows.Forms.TextBox()
        Me.txtName_6 = New System.Windows.Forms.TextBox()
        Me.txtName_7 = New System.Windows.Forms.TextBox()
        Me.txtName_8 = New System.Windows.Forms.TextBox()
        Me.txtName_9 = New System.Windows.Forms.TextBox()
        Me.rbNum_9 = New System.Windows.Forms.RadioButton()
        Me.rbNum_8 = New System.Windows.Forms.RadioButton()
        Me.rbNum_7 = New System.Windows.Forms.RadioButton()
        Me.rbNum_6 = New System.Windows.Forms.RadioButton()
        Me.rbNum_5 = New System.Windows.Forms.RadioButton()
        Me.rbNum_4 = New System.Windows.Forms.RadioButton()
        Me.rbNum_3 = New System.Windows.Forms.RadioButton()
        Me.rbNum_2 = New System.Windows.Forms.RadioButton()
        Me.rbNum_1 = New System.Windows.Forms.RadioButton()
        Me.rbNum_0 = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tblSaveRecall.SuspendLayout()
        Me.grpSensorRegisters.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblSaveRecall
        '
        Me.tblSaveRecall.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.tblSaveRecall.ColumnCount = 3
        Me.tblSaveRecall.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblSaveRecall.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblSaveRecall.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tblSaveRecall.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblSaveRecall.Controls.Add(Me.cmdOk, 2, 0)
        Me.tblSaveRecall.Controls.Add(Me.cmdSave, 1, 0)
        Me.tblSaveRecall.Controls.Add(Me.cmdRecall, 0, 0)
        Me.tblSaveRecall.Location = New System.Drawing.Point(28, 277)
        Me.tblSaveRecall.Name = "tblSaveRecall"
        Me.tblSaveRecall.RowCount = 1
        Me.tblSaveRecall.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblSaveRecall.Size = New System.Drawing.Size(219, 29)
        Me.tblSaveRecall.TabIndex = 0
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOk.Location = New System.Drawing.Point(149, 3)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(66, 23)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdOk, "Closes dialog without making changes or recalling state")
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdSave.Location = New System.Drawing.Point(76, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(66, 23)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.cmdSave, "Renames (if needed) and saves current state to selected register, closes dialog")
        '
        'cmdRecall
        '
        Me.cmdRecall.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdRecall.Location = New System.Drawing.Point(3, 3)
        Me.cmdRecall.Name = "cmdRecall"
        Me.cmdRecall.Size = New System.Drawing.Size(66, 23)
        Me.cmdRecall.TabIndex = 0
        Me.cmdRecall.Text = "Recall"
        Me.ToolTip1.SetToolTip(Me.cmdRecall, "Renames (if needed) and recalls selected register, closes dialog")
        '
        'grpSensorRegisters
        '
        Me.grpSensorRegisters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_0)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_1)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_2)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_3)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_4)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_5)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_6)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_7)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_8)
        Me.grpSensorRegisters.Controls.Add(Me.txtName_9)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_9)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_8)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_7)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_6)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_5)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_4)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_3)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_2)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_1)
        Me.grpSensorRegisters.Controls.Add(Me.rbNum_0)
        Me.grpSensorRegisters.Location = New System.Drawing.Point(12, 12)
        Me.grpSensorRegisters.Name = "grpSensorRegisters"
        Me.grpSensorRegisters.Size = New System.Drawing.Size(228, 256)
        Me.grpSensorRegisters.TabIndex = 0
        Me.grpSensorRegisters.TabStop = False
        Me.grpSensorRegisters.Text = "Sensor Registers"
        '
        'txtName_0
        '
        Me.txtName_0.Location = New System.Drawing.Point(56, 20)
        Me.txtName_0.MaxLength = 12
        Me.txtName_0.Name = "txtName_0"
        Me.txtName_0.Size = New System.Drawing.Size(159, 20)
        Me.txtName_0.TabIndex = 1
        Me.txtName_0.Tag = "0"
        Me.ToolTip1.SetToolTip(Me.txtName_0, "Register name, a maximum of 12 characters")
        '
        'txtName_1
        '
        Me.txtName_1.Location = New System.Drawing.Point(56, 43)
        Me.txtName_1.MaxLength = 12
        Me.txtName_1.Name = "txtName_1"
        Me.txtName_1.Size = New System.Drawing.Size(159, 20)
        Me.txtName_1.TabIndex = 4
        Me.txtName_1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.txtName_1, "Register name, a maximum of 12 characters")
        '
        'txtName_2
        '
        Me.txtName_2.Location = New System.Drawing.Point(56, 66)
        Me.txtName_2.MaxLength = 12
        Me.txtName_2.Name = "txtName_2"
        Me.txtName_2.Size = New System.Drawing.Size(159, 20)
        Me.txtName_2.TabIndex = 7
        Me.txtName_2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.txtName_2, "Register name, a maximum of 12 characters")
        '
        'txtName_3
        '
        Me.txtName_3.Location = New System.Drawing.Point(56, 89)
        Me.txtName_3.MaxLength = 12
        Me.txtName_3.Name = "txtName_3"
        Me.txtName_3.Size = New System.Drawing.Size(159, 20)
        Me.txtName_3.TabIndex = 10
        Me.txtName_3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.txtName_3, "Register name, a maximum of 12 characters")
        '
        'txtName_4
        '
        Me.txtName_4.Location = New System.Drawing.Point(56, 112)
        Me.txtName_4.MaxLength = 12
        Me.txtName_4.Name = "txtName_4"
        Me.txtName_4.Size = New System.Drawing.Size(159, 20)
        Me.txtName_4.TabIndex = 13
        Me.txtName_4.Tag = "4"
        Me.ToolTip1.SetToolTip(Me.txtName_4, "Register name, a maximum of 12 characters")
        '
        'txtName_5
        '
        Me.txtName_5.Location = New System.Drawing.Point(56, 135)
        Me.txtName_5.MaxLength = 12
        Me.txtName_5.Name = "txtName_5"
        Me.txtName_5.Size = New System.Drawing.Size(159, 20)
        Me.txtName_5.TabIndex = 16
        Me.txtName_5.Tag = "5"
        Me.ToolTip1.SetToolTip(Me.txtName_5, "Register name, a maximum of 12 characters")
        '
        'txtName_6
        '
        Me.txtName_6.Location = New System.Drawing.Point(56, 158)
        Me.txtName_6.MaxLength = 12
        Me.txtName_6.Name = "txtName_6"
        Me.txtName_6.Size = New System.Drawing.Size(159, 20)
        Me.txtName_6.TabIndex = 19
        Me.txtName_6.Tag = "6"
        Me.ToolTip1.SetToolTip(Me.txtName_6, "Register name, a maximum of 12 characters")
        '
        'txtName_7
        '
        Me.txtName_7.Location = New System.Drawing.Point(56, 181)
        Me.txtName_7.MaxLength = 12
        Me.txtName_7.Name = "txtName_7"
        Me.txtName_7.Size = New System.Drawing.Size(159, 20)
        Me.txtName_7.TabIndex = 22
        Me.txtName_7.Tag = "7"
        Me.ToolTip1.SetToolTip(Me.txtName_7, "Register name, a maximum of 12 characters")
        '
        'txtName_8
        '
        Me.txtName_8.Location = New System.Drawing.Point(56, 204)
        Me.txtName_8.MaxLength = 12
        Me.txtName_8.Name = "txtName_8"
        Me.txtName_8.Size = New System.Drawing.Size(159, 20)
        Me.txtName_8.TabIndex = 25
        Me.txtName_8.Tag = "8"
        Me.ToolTip1.SetToolTip(Me.txtName_8, "Register name, a maximum of 12 characters")
        '
        'txtName_9
        '
        Me.txtName_9.Location = New System.Drawing.Point(56, 227)
        Me.txtName_9.MaxLength = 12
        Me.txtName_9.Name = "txtName_9"
        Me.txtName_9.Size = New System.Drawing.Size(159, 20)
        Me.txtName_9.TabIndex = 28
        Me.txtName_9.Tag = "9"
        Me.ToolTip1.SetToolTip(Me.txtName_9, "Register name, a maximum of 12 characters")
        '
        'rbNum_9
        '
        Me.rbNum_9.AutoSize = True
        Me.rbNum_9.Location = New System.Drawing.Point(11, 229)
        Me.rbNum_9.Name = "rbNum_9"
        Me.rbNum_9.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_9.TabIndex = 27
        Me.rbNum_9.Tag = "9"
        Me.rbNum_9.Text = "#9"
        Me.ToolTip1.SetToolTip(Me.rbNum_9, "Click to select register for save or recall")
        Me.rbNum_9.UseVisualStyleBackColor = True
        '
        'rbNum_8
        '
        Me.rbNum_8.AutoSize = True
        Me.rbNum_8.Location = New System.Drawing.Point(11, 206)
        Me.rbNum_8.Name = "rbNum_8"
        Me.rbNum_8.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_8.TabIndex = 24
        Me.rbNum_8.Tag = "8"
        Me.rbNum_8.Text = "#8"
        Me.ToolTip1.SetToolTip(Me.rbNum_8, "Click to select register for save or recall")
        Me.rbNum_8.UseVisualStyleBackColor = True
        '
        'rbNum_7
        '
        Me.rbNum_7.AutoSize = True
        Me.rbNum_7.Location = New System.Drawing.Point(11, 183)
        Me.rbNum_7.Name = "rbNum_7"
        Me.rbNum_7.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_7.TabIndex = 21
        Me.rbNum_7.Tag = "7"
        Me.rbNum_7.Text = "#7"
        Me.ToolTip1.SetToolTip(Me.rbNum_7, "Click to select register for save or recall")
        Me.rbNum_7.UseVisualStyleBackColor = True
        '
        'rbNum_6
        '
        Me.rbNum_6.AutoSize = True
        Me.rbNum_6.Location = New System.Drawing.Point(11, 160)
        Me.rbNum_6.Name = "rbNum_6"
        Me.rbNum_6.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_6.TabIndex = 18
        Me.rbNum_6.Tag = "6"
        Me.rbNum_6.Text = "#6"
        Me.ToolTip1.SetToolTip(Me.rbNum_6, "Click to select register for save or recall")
        Me.rbNum_6.UseVisualStyleBackColor = True
        '
        'rbNum_5
        '
        Me.rbNum_5.AutoSize = True
        Me.rbNum_5.Location = New System.Drawing.Point(11, 137)
        Me.rbNum_5.Name = "rbNum_5"
        Me.rbNum_5.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_5.TabIndex = 15
        Me.rbNum_5.Tag = "5"
        Me.rbNum_5.Text = "#5"
        Me.ToolTip1.SetToolTip(Me.rbNum_5, "Click to select register for save or recall")
        Me.rbNum_5.UseVisualStyleBackColor = True
        '
        'rbNum_4
        '
        Me.rbNum_4.AutoSize = True
        Me.rbNum_4.Location = New System.Drawing.Point(11, 114)
        Me.rbNum_4.Name = "rbNum_4"
        Me.rbNum_4.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_4.TabIndex = 12
        Me.rbNum_4.Tag = "4"
        Me.rbNum_4.Text = "#4"
        Me.ToolTip1.SetToolTip(Me.rbNum_4, "Click to select register for save or recall")
        Me.rbNum_4.UseVisualStyleBackColor = True
        '
        'rbNum_3
        '
        Me.rbNum_3.AutoSize = True
        Me.rbNum_3.Location = New System.Drawing.Point(11, 91)
        Me.rbNum_3.Name = "rbNum_3"
        Me.rbNum_3.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_3.TabIndex = 9
        Me.rbNum_3.Tag = "3"
        Me.rbNum_3.Text = "#3"
        Me.ToolTip1.SetToolTip(Me.rbNum_3, "Click to select register for save or recall")
        Me.rbNum_3.UseVisualStyleBackColor = True
        '
        'rbNum_2
        '
        Me.rbNum_2.AutoSize = True
        Me.rbNum_2.Location = New System.Drawing.Point(11, 68)
        Me.rbNum_2.Name = "rbNum_2"
        Me.rbNum_2.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_2.TabIndex = 6
        Me.rbNum_2.Tag = "2"
        Me.rbNum_2.Text = "#2"
        Me.ToolTip1.SetToolTip(Me.rbNum_2, "Click to select register for save or recall")
        Me.rbNum_2.UseVisualStyleBackColor = True
        '
        'rbNum_1
        '
        Me.rbNum_1.AutoSize = True
        Me.rbNum_1.Location = New System.Drawing.Point(11, 45)
        Me.rbNum_1.Name = "rbNum_1"
        Me.rbNum_1.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_1.TabIndex = 3
        Me.rbNum_1.Tag = "1"
        Me.rbNum_1.Text = "#1"
        Me.ToolTip1.SetToolTip(Me.rbNum_1, "Click to select register for save or recall")
        Me.rbNum_1.UseVisualStyleBackColor = True
        '
        'rbNum_0
        '
        Me.rbNum_0.AutoSize = True
        Me.rbNum_0.Checked = True
        Me.rbNum_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbNum_0.Location = New System.Drawing.Point(11, 22)
        Me.rbNum_0.Name = "rbNum_0"
        Me.rbNum_0.Size = New System.Drawing.Size(38, 17)
        Me.rbNum_0.TabIndex = 0
        Me.rbNum_0.TabStop = True
        Me.rbNum_0.Tag = "0"
        Me.rbNum_0.Text = "#0"
        Me.ToolTip1.SetToolTip(Me.rbNum_0, "Click to select register for save or recall")
        Me.rbNum_0.UseVisualStyleBackColor = True
        '
        'frmSaveRecall
        '
        Me.AcceptButton = Me.cmdRecall
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(253, 315)
        Me.Controls.Add(Me.grpSensorRegisters)
        Me.Controls.Add(Me.tblSaveRecall)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSaveRecall"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save/Recall"
        Me.tblSaveRecall.ResumeLayout(False)
        Me.grpSensorRegisters.ResumeLayout(False)
        Me.grpSensorRegisters.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblSaveRecall As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdRecall As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents grpSensorRegisters As System.Windows.Forms.GroupBox
    Friend WithEvents rbNum_9 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_8 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_6 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNum_0 As System.Windows.Forms.RadioButton
    Friend WithEvents txtName_0 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_1 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_2 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_3 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_4 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_5 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_6 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_7 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_8 As System.Windows.Forms.TextBox
    Friend WithEvents txtName_9 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
