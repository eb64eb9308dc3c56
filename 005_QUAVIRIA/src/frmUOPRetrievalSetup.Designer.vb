<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUOPRetrievalSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUOPRetrievalSetup))
        Me.udFirst = New System.Windows.Forms.NumericUpDown
        Me.udCount = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblTotalRemaining = New System.Windows.Forms.Label
        Me.lblTotalRecorded = New System.Windows.Forms.Label
        Me.lv = New System.Windows.Forms.ListView
        Me.colPlace = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.colIdx = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.colDate = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.colTime = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.colMeasVal = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.colFlags = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdRetrieveAll = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        CType(Me.udFirst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'udFirst
        '
        Me.udFirst.Font = New System.Drawing.Font("Lucida Console", 8.25!)
        Me.udFirst.Location = New System.Drawing.Point(82, 31)
        Me.udFirst.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.udFirst.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udFirst.Name = "udFirst"
        Me.udFirst.Size = New System.Drawing.Size(146, 18)
        Me.udFirst.TabIndex = 0
        Me.udFirst.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udFirst.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'udCount
        '
        Me.udCount.Font = New System.Drawing.Font("Lucida Console", 8.25!)
        Me.udCount.Location = New System.Drawing.Point(281, 31)
        Me.udCount.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.udCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udCount.Name = "udCount"
        Me.udCount.Size = New System.Drawing.Size(146, 18)
        Me.udCount.TabIndex = 1
        Me.udCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udCount.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "First Record"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(240, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Count"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblTotalRemaining)
        Me.GroupBox1.Controls.Add(Me.lblTotalRecorded)
        Me.GroupBox1.Controls.Add(Me.lv)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(591, 159)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Recorded Data"
        '
        'lblTotalRemaining
        '
        Me.lblTotalRemaining.AutoSize = True
        Me.lblTotalRemaining.Location = New System.Drawing.Point(12, 132)
        Me.lblTotalRemaining.Name = "lblTotalRemaining"
        Me.lblTotalRemaining.Size = New System.Drawing.Size(90, 13)
        Me.lblTotalRemaining.TabIndex = 2
        Me.lblTotalRemaining.Tag = "Total Remaining:"
        Me.lblTotalRemaining.Text = "Total Remaining: "
        '
        'lblTotalRecorded
        '
        Me.lblTotalRecorded.AutoSize = True
        Me.lblTotalRecorded.Location = New System.Drawing.Point(12, 112)
        Me.lblTotalRecorded.Name = "lblTotalRecorded"
        Me.lblTotalRecorded.Size = New System.Drawing.Size(87, 13)
        Me.lblTotalRecorded.TabIndex = 1
        Me.lblTotalRecorded.Tag = "Total Recorded:"
        Me.lblTotalRecorded.Text = "Total Recorded: "
        '
        'lv
        '
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPlace, Me.colIdx, Me.colDate, Me.colTime, Me.colMeasVal, Me.colFlags})
        Me.lv.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv.Location = New System.Drawing.Point(15, 19)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(570, 87)
        Me.lv.TabIndex = 0
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'colPlace
        '
        Me.colPlace.Text = "Place"
        Me.colPlace.Width = 88
        '
        'colIdx
        '
        Me.colIdx.Text = "Idx"
        Me.colIdx.Width = 77
        '
        'colDate
        '
        Me.colDate.Text = "Date"
        Me.colDate.Width = 108
        '
        'colTime
        '
        Me.colTime.Text = "Time"
        Me.colTime.Width = 109
        '
        'colMeasVal
        '
        Me.colMeasVal.Text = "Measured Val."
        Me.colMeasVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colMeasVal.Width = 114
        '
        'colFlags
        '
        Me.colFlags.Text = "Flags"
        Me.colFlags.Width = 63
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdRetrieveAll)
        Me.GroupBox2.Controls.Add(Me.udFirst)
        Me.GroupBox2.Controls.Add(Me.udCount)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 177)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(591, 74)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Retrieve"
        '
        'cmdRetrieveAll
        '
        Me.cmdRetrieveAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRetrieveAll.Location = New System.Drawing.Point(435, 26)
        Me.cmdRetrieveAll.Name = "cmdRetrieveAll"
        Me.cmdRetrieveAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdRetrieveAll.TabIndex = 7
        Me.cmdRetrieveAll.Text = "Maximum"
        Me.cmdRetrieveAll.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(528, 261)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(447, 261)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmUOPRetrievalSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(615, 296)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUOPRetrievalSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "UOP Data Retrieval"
        CType(Me.udFirst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents udFirst As System.Windows.Forms.NumericUpDown
    Friend WithEvents udCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotalRecorded As System.Windows.Forms.Label
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents colIdx As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMeasVal As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFlags As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblTotalRemaining As System.Windows.Forms.Label
    Friend WithEvents colPlace As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdRetrieveAll As System.Windows.Forms.Button
End Class
