<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdBtoPercent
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.didB = New DevComponents.Editors.DoubleInput()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdConvert = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.diPercent = New DevComponents.Editors.DoubleInput()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.didB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.diPercent, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(156, 71)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Enter"
        Me.ToolTip1.SetToolTip(Me.OK_Button, "Enter the converted value")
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
        'didB
        '
        '
        '
        '
        Me.didB.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.didB.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.didB.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.didB.DisplayFormat = "0.000"
        Me.didB.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.didB.Increment = 0.001R
        Me.didB.Location = New System.Drawing.Point(21, 29)
        Me.didB.MaxValue = 20.0R
        Me.didB.MinValue = -20.0R
        Me.didB.Name = "didB"
        Me.didB.ShowUpDown = True
        Me.didB.Size = New System.Drawing.Size(96, 20)
        Me.didB.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.didB, "Value in dB to be converted to Percent")
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "dB"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(158, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Percent"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdConvert
        '
        Me.cmdConvert.AutoSize = True
        Me.cmdConvert.Font = New System.Drawing.Font("Lucida Console", 12.0!)
        Me.cmdConvert.Location = New System.Drawing.Point(123, 26)
        Me.cmdConvert.Name = "cmdConvert"
        Me.cmdConvert.Size = New System.Drawing.Size(28, 26)
        Me.cmdConvert.TabIndex = 6
        Me.cmdConvert.Text = "»"
        Me.ToolTip1.SetToolTip(Me.cmdConvert, "Convert dB to Percent")
        Me.cmdConvert.UseVisualStyleBackColor = True
        '
        'diPercent
        '
        '
        '
        '
        Me.diPercent.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.diPercent.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.diPercent.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.diPercent.DisplayFormat = "0.000"
        Me.diPercent.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.diPercent.Increment = 0.001R
        Me.diPercent.IsInputReadOnly = True
        Me.diPercent.Location = New System.Drawing.Point(161, 29)
        Me.diPercent.MaxValue = 10000.0R
        Me.diPercent.MinValue = 1.0R
        Me.diPercent.Name = "diPercent"
        Me.diPercent.ShowUpDown = True
        Me.diPercent.Size = New System.Drawing.Size(96, 20)
        Me.diPercent.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.diPercent, "Value in dB to be converted to Percent")
        Me.diPercent.Value = 100.0R
        '
        'frmdBtoPercent
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(314, 112)
        Me.ControlBox = False
        Me.Controls.Add(Me.diPercent)
        Me.Controls.Add(Me.cmdConvert)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.didB)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdBtoPercent"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.didB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.diPercent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents didB As DevComponents.Editors.DoubleInput
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdConvert As System.Windows.Forms.Button
    Friend WithEvents diPercent As DevComponents.Editors.DoubleInput
End Class
