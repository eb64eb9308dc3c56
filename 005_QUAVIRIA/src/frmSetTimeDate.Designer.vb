<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetTimeDate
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
        Me.pkrDate = New System.Windows.Forms.DateTimePicker
        Me.pkrTime = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkUse24HrTimeFormat = New System.Windows.Forms.CheckBox
        Me.cmdGetSensorDateTime = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pkrDate
        '
        Me.pkrDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.pkrDate.Location = New System.Drawing.Point(61, 17)
        Me.pkrDate.Name = "pkrDate"
        Me.pkrDate.Size = New System.Drawing.Size(119, 20)
        Me.pkrDate.TabIndex = 1
        Me.pkrDate.Visible = False
        '
        'pkrTime
        '
        Me.pkrTime.CustomFormat = "HH:mm:ss"
        Me.pkrTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.pkrTime.Location = New System.Drawing.Point(61, 43)
        Me.pkrTime.Name = "pkrTime"
        Me.pkrTime.ShowUpDown = True
        Me.pkrTime.Size = New System.Drawing.Size(119, 20)
        Me.pkrTime.TabIndex = 2
        Me.pkrTime.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Date"
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Time"
        Me.Label2.Visible = False
        '
        'chkUse24HrTimeFormat
        '
        Me.chkUse24HrTimeFormat.AutoSize = True
        Me.chkUse24HrTimeFormat.Location = New System.Drawing.Point(186, 45)
        Me.chkUse24HrTimeFormat.Name = "chkUse24HrTimeFormat"
        Me.chkUse24HrTimeFormat.Size = New System.Drawing.Size(62, 17)
        Me.chkUse24HrTimeFormat.TabIndex = 5
        Me.chkUse24HrTimeFormat.Text = "24 hour"
        Me.ToolTip1.SetToolTip(Me.chkUse24HrTimeFormat, "Use military-style 24 hour time format")
        Me.chkUse24HrTimeFormat.UseVisualStyleBackColor = True
        Me.chkUse24HrTimeFormat.Visible = False
        '
        'cmdGetSensorDateTime
        '
        Me.cmdGetSensorDateTime.Location = New System.Drawing.Point(186, 16)
        Me.cmdGetSensorDateTime.Name = "cmdGetSensorDateTime"
        Me.cmdGetSensorDateTime.Size = New System.Drawing.Size(70, 23)
        Me.cmdGetSensorDateTime.TabIndex = 7
        Me.cmdGetSensorDateTime.Text = "Sensor"
        Me.ToolTip1.SetToolTip(Me.cmdGetSensorDateTime, "Retrieve sensor date and time")
        Me.cmdGetSensorDateTime.UseVisualStyleBackColor = True
        Me.cmdGetSensorDateTime.Visible = False
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(181, 83)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.Button1, "Do not set the sensor clock")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.Location = New System.Drawing.Point(100, 83)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "System "
        Me.ToolTip1.SetToolTip(Me.Button2, "Set sensor clock to match you system (PC) time")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(24, 12)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(230, 23)
        Me.lblDate.TabIndex = 8
        Me.lblDate.Tag = "Sensor Date: "
        Me.lblDate.Text = "Sensor Date: ?"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTime
        '
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.Location = New System.Drawing.Point(24, 38)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(230, 23)
        Me.lblTime.TabIndex = 9
        Me.lblTime.Tag = "Sensor Time: "
        Me.lblTime.Text = "Sensor Time: ?"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmSetTimeDate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(276, 118)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.cmdGetSensorDateTime)
        Me.Controls.Add(Me.chkUse24HrTimeFormat)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pkrTime)
        Me.Controls.Add(Me.pkrDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetTimeDate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set Time & Date"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pkrDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents pkrTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkUse24HrTimeFormat As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdGetSensorDateTime As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
