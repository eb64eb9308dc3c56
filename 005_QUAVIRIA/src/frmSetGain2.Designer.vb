<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetGain2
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.udValue = New System.Windows.Forms.NumericUpDown()
        Me.rbDef = New System.Windows.Forms.RadioButton()
        Me.rbValue = New System.Windows.Forms.RadioButton()
        Me.rbMLP = New System.Windows.Forms.RadioButton()
        Me.rbMin = New System.Windows.Forms.RadioButton()
        Me.rbMax = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.udValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(123, 141)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'udValue
        '
        Me.udValue.DecimalPlaces = 3
        Me.udValue.Location = New System.Drawing.Point(52, 17)
        Me.udValue.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.udValue.Name = "udValue"
        Me.udValue.Size = New System.Drawing.Size(70, 20)
        Me.udValue.TabIndex = 1
        Me.udValue.Tag = "0"
        Me.udValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rbDef
        '
        Me.rbDef.AutoSize = True
        Me.rbDef.Location = New System.Drawing.Point(32, 108)
        Me.rbDef.Name = "rbDef"
        Me.rbDef.Size = New System.Drawing.Size(92, 17)
        Me.rbDef.TabIndex = 5
        Me.rbDef.Tag = "4"
        Me.rbDef.Text = "DEF (+0.0 dB)"
        Me.rbDef.UseVisualStyleBackColor = True
        '
        'rbValue
        '
        Me.rbValue.AutoSize = True
        Me.rbValue.Location = New System.Drawing.Point(32, 21)
        Me.rbValue.Name = "rbValue"
        Me.rbValue.Size = New System.Drawing.Size(14, 13)
        Me.rbValue.TabIndex = 0
        Me.rbValue.UseVisualStyleBackColor = True
        '
        'rbMLP
        '
        Me.rbMLP.AutoSize = True
        Me.rbMLP.Location = New System.Drawing.Point(32, 40)
        Me.rbMLP.Name = "rbMLP"
        Me.rbMLP.Size = New System.Drawing.Size(146, 17)
        Me.rbMLP.TabIndex = 2
        Me.rbMLP.Tag = "1"
        Me.rbMLP.Text = "MLP (75 ohm, +5.719 dB)"
        Me.rbMLP.UseVisualStyleBackColor = True
        '
        'rbMin
        '
        Me.rbMin.AutoSize = True
        Me.rbMin.Location = New System.Drawing.Point(32, 63)
        Me.rbMin.Name = "rbMin"
        Me.rbMin.Size = New System.Drawing.Size(91, 17)
        Me.rbMin.TabIndex = 3
        Me.rbMin.Tag = "2"
        Me.rbMin.Text = "MIN (-100 dB)"
        Me.rbMin.UseVisualStyleBackColor = True
        '
        'rbMax
        '
        Me.rbMax.AutoSize = True
        Me.rbMax.Location = New System.Drawing.Point(32, 86)
        Me.rbMax.Name = "rbMax"
        Me.rbMax.Size = New System.Drawing.Size(97, 17)
        Me.rbMax.TabIndex = 4
        Me.rbMax.Tag = "3"
        Me.rbMax.Text = "MAX (+100 dB)"
        Me.rbMax.UseVisualStyleBackColor = True
        '
        'frmSetGain2
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(281, 182)
        Me.Controls.Add(Me.rbMax)
        Me.Controls.Add(Me.rbMin)
        Me.Controls.Add(Me.rbMLP)
        Me.Controls.Add(Me.rbValue)
        Me.Controls.Add(Me.rbDef)
        Me.Controls.Add(Me.udValue)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetGain2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set Offset (SENS:CORR:GAIN2:)"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.udValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents udValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbDef As System.Windows.Forms.RadioButton
    Friend WithEvents rbValue As System.Windows.Forms.RadioButton
    Friend WithEvents rbMLP As System.Windows.Forms.RadioButton
    Friend WithEvents rbMin As System.Windows.Forms.RadioButton
    Friend WithEvents rbMax As System.Windows.Forms.RadioButton

End Class
