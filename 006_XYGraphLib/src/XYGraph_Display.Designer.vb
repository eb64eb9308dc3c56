<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XYGraph_Display
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XYGraph_Display))
    Me.XyGraph1 = New XYGraphLib.XYGraph()
    Me.SuspendLayout()
    '
    'XyGraph1
    '
    Me.XyGraph1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.XyGraph1.BackColor = System.Drawing.Color.Black
    Me.XyGraph1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.XyGraph1.CursorStyle = XYGraphLib.MARKER_STYLE.X_Marker
    Me.XyGraph1.DashedGridLines = True
    Me.XyGraph1.DrawOrder = XYGraphLib.DRAW_ORDER_BOTTOM_TOP.Grid_Trace_Markers
    Me.XyGraph1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.XyGraph1.GateColor = System.Drawing.Color.Red
    Me.XyGraph1.GateEnabled = False
    Me.XyGraph1.GateGripSize = XYGraphLib.GRIP_SIZE.Small
    Me.XyGraph1.GateLeft = 0.0!
    Me.XyGraph1.GateRight = 0.2425!
    Me.XyGraph1.GraphHeight = 80.0!
    Me.XyGraph1.GraphLeft = 0.0!
    Me.XyGraph1.GraphTop = 20.0!
    Me.XyGraph1.GraphWidth = 0.01!
    Me.XyGraph1.GridColor = System.Drawing.Color.Gray
    Me.XyGraph1.HorizontalDivisions = 10
    Me.XyGraph1.LegendFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.XyGraph1.LegendPosition = XYGraphLib.LEGEND.Off
    Me.XyGraph1.LegendTextColor = System.Drawing.Color.LightSalmon
    Me.XyGraph1.Location = New System.Drawing.Point(54, 1)
    Me.XyGraph1.Name = "XyGraph1"
    Me.XyGraph1.ShowHorizontalLines = True
    Me.XyGraph1.ShowVerticalLines = True
    Me.XyGraph1.Size = New System.Drawing.Size(795, 491)
    Me.XyGraph1.TabIndex = 0
    Me.XyGraph1.Trace = New System.Drawing.PointF() {CType(resources.GetObject("XyGraph1.Trace"), System.Drawing.PointF)}
    Me.XyGraph1.TraceColor = System.Drawing.Color.Yellow
    Me.XyGraph1.UpdateCursorePosition = False
    Me.XyGraph1.VerticalDivisions = 8
    '
    'XYGraph_Display
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Black
    Me.Controls.Add(Me.XyGraph1)
    Me.MinimumSize = New System.Drawing.Size(150, 0)
    Me.Name = "XYGraph_Display"
    Me.Size = New System.Drawing.Size(850, 525)
    Me.ResumeLayout(False)

  End Sub

  ''' <summary>
  ''' The XYGraph hosted by this control.
  ''' </summary>
  Public WithEvents XyGraph1 As XYGraphLib.XYGraph

End Class
