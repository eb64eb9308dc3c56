<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPersonaAssistant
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPersonaAssistant))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cboDeviceList = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRefreshList = New System.Windows.Forms.ToolStripButton()
        Me.cmdID = New System.Windows.Forms.ToolStripButton()
        Me.cmdPersonaInfo = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDefModel = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPersModel = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdSetPersona = New System.Windows.Forms.Button()
        Me.cmdClearPersona = New System.Windows.Forms.Button()
        Me.txtDefSN = New System.Windows.Forms.TextBox()
        Me.txtDefFW = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtDefMfg = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtPersMfg = New System.Windows.Forms.TextBox()
        Me.txtPersSN = New System.Windows.Forms.TextBox()
        Me.txtPersFW = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.cboDeviceList, Me.ToolStripSeparator4, Me.cmdRefreshList, Me.cmdID, Me.cmdPersonaInfo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(446, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.TabStop = True
        Me.ToolStrip1.Text = "ToolStrip1"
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
        'cmdID
        '
        Me.cmdID.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdID.Image = CType(resources.GetObject("cmdID.Image"), System.Drawing.Image)
        Me.cmdID.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdID.Name = "cmdID"
        Me.cmdID.Size = New System.Drawing.Size(23, 22)
        Me.cmdID.Text = "ID"
        Me.cmdID.ToolTipText = "Blink the LED of the selected sensor"
        '
        'cmdPersonaInfo
        '
        Me.cmdPersonaInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPersonaInfo.Image = CType(resources.GetObject("cmdPersonaInfo.Image"), System.Drawing.Image)
        Me.cmdPersonaInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPersonaInfo.Name = "cmdPersonaInfo"
        Me.cmdPersonaInfo.Size = New System.Drawing.Size(23, 22)
        Me.cmdPersonaInfo.Text = "Sensor Info"
        Me.cmdPersonaInfo.ToolTipText = "PDF describing the use of persona assistant"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(27, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Model Number"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDefModel
        '
        Me.txtDefModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefModel.Location = New System.Drawing.Point(132, 51)
        Me.txtDefModel.Name = "txtDefModel"
        Me.txtDefModel.ReadOnly = True
        Me.txtDefModel.Size = New System.Drawing.Size(266, 20)
        Me.txtDefModel.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtDefModel, "Defautl or factory model number")
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(27, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Serial Number"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label2, "Defautl or factory serial number")
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(27, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Firmware Version"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label3, "Defautl or factory firmware version")
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(27, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 20)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Manufacturer"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label7, "Defautl or factory firmware version")
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(27, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 20)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Manufacturer"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label4, "Persona or user defined manfacturerer")
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(27, 101)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Firmware Version"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label5, "Persona or user defined firmware version")
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(27, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 20)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Model Number"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label6, "Persona or user defined model number")
        '
        'txtPersModel
        '
        Me.txtPersModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPersModel.Location = New System.Drawing.Point(132, 51)
        Me.txtPersModel.MaxLength = MAX_MODEL_LEN
        Me.txtPersModel.Name = "txtPersModel"
        Me.txtPersModel.Size = New System.Drawing.Size(266, 20)
        Me.txtPersModel.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtPersModel, "Defautl or factory model number")
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(27, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 20)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Serial Number"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label8, "Persona or user defined serial number")
        '
        'cmdSetPersona
        '
        Me.cmdSetPersona.Location = New System.Drawing.Point(242, 132)
        Me.cmdSetPersona.Name = "cmdSetPersona"
        Me.cmdSetPersona.Size = New System.Drawing.Size(75, 23)
        Me.cmdSetPersona.TabIndex = 4
        Me.cmdSetPersona.Text = "Set"
        Me.ToolTip1.SetToolTip(Me.cmdSetPersona, "Set the persona to the currently shown values.")
        Me.cmdSetPersona.UseVisualStyleBackColor = True
        '
        'cmdClearPersona
        '
        Me.cmdClearPersona.Location = New System.Drawing.Point(323, 132)
        Me.cmdClearPersona.Name = "cmdClearPersona"
        Me.cmdClearPersona.Size = New System.Drawing.Size(75, 23)
        Me.cmdClearPersona.TabIndex = 5
        Me.cmdClearPersona.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.cmdClearPersona, "Clear the persona to the factory or default values")
        Me.cmdClearPersona.UseVisualStyleBackColor = True
        '
        'txtDefSN
        '
        Me.txtDefSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefSN.Location = New System.Drawing.Point(132, 76)
        Me.txtDefSN.Name = "txtDefSN"
        Me.txtDefSN.ReadOnly = True
        Me.txtDefSN.Size = New System.Drawing.Size(266, 20)
        Me.txtDefSN.TabIndex = 2
        '
        'txtDefFW
        '
        Me.txtDefFW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefFW.Location = New System.Drawing.Point(132, 101)
        Me.txtDefFW.Name = "txtDefFW"
        Me.txtDefFW.ReadOnly = True
        Me.txtDefFW.Size = New System.Drawing.Size(266, 20)
        Me.txtDefFW.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtDefMfg)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtDefModel)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDefSN)
        Me.GroupBox1.Controls.Add(Me.txtDefFW)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(413, 136)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Default Persona Settings"
        '
        'txtDefMfg
        '
        Me.txtDefMfg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefMfg.Location = New System.Drawing.Point(132, 26)
        Me.txtDefMfg.Name = "txtDefMfg"
        Me.txtDefMfg.ReadOnly = True
        Me.txtDefMfg.Size = New System.Drawing.Size(266, 20)
        Me.txtDefMfg.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdClearPersona)
        Me.GroupBox2.Controls.Add(Me.cmdSetPersona)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtPersMfg)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtPersModel)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtPersSN)
        Me.GroupBox2.Controls.Add(Me.txtPersFW)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 180)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(413, 161)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Custom Persona Settings"
        '
        'txtPersMfg
        '
        Me.txtPersMfg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPersMfg.Location = New System.Drawing.Point(132, 26)
        Me.txtPersMfg.MaxLength = 32
        Me.txtPersMfg.Name = "txtPersMfg"
        Me.txtPersMfg.Size = New System.Drawing.Size(266, 20)
        Me.txtPersMfg.TabIndex = 0
        '
        'txtPersSN
        '
        Me.txtPersSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPersSN.Location = New System.Drawing.Point(132, 76)
        Me.txtPersSN.MaxLength = 32
        Me.txtPersSN.Name = "txtPersSN"
        Me.txtPersSN.Size = New System.Drawing.Size(266, 20)
        Me.txtPersSN.TabIndex = 2
        '
        'txtPersFW
        '
        Me.txtPersFW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPersFW.Location = New System.Drawing.Point(132, 101)
        Me.txtPersFW.MaxLength = 32
        Me.txtPersFW.Name = "txtPersFW"
        Me.txtPersFW.Size = New System.Drawing.Size(266, 20)
        Me.txtPersFW.TabIndex = 3
        '
        'frmPersonaAssistant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 357)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPersonaAssistant"
        Me.Text = "Persona Assistant"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboDeviceList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdRefreshList As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDefModel As System.Windows.Forms.TextBox
    Friend WithEvents cmdID As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtDefSN As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDefFW As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDefMfg As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSetPersona As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPersMfg As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPersModel As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPersSN As System.Windows.Forms.TextBox
    Friend WithEvents txtPersFW As System.Windows.Forms.TextBox
    Friend WithEvents cmdClearPersona As System.Windows.Forms.Button
    Friend WithEvents cmdPersonaInfo As System.Windows.Forms.ToolStripButton

End Class
