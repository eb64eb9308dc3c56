' Drives a sensor window through its UOP, normal and recorder-out modes: the UOP handlers switch
' menus and buttons, optionally arm tmrUOP and issue start, halt and clear commands through
' _snsrState. The paint handler renders the latest reading (rtnVal) as text scaled to fit
' drawingRect, or rescales the UOP status label. The resize handler lays out the frequency and
' averages labels. At startup the form sends "DCL", resolves the sensor mode and applies defaults
' for that mode. The handlers share snsrMode, blnUpdateProgressBar, _UOPStartedFromRO, the
' averages saved when UOP starts, and the docking offsets that CalculateDockingOffsets fills
' before painting uses them.
Imports System.IO
Imports System.Threading

Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource


#Region "Variables and consts."

    'Timeout to use with PG response.


    'Define a public data member to keep track of what mode we are in.

    'This public data member stores the other continuous measurement state.


    'Standard font to use in forms.

    'Dimensions of max rectangle available to draw measurements, labels, etc.
    'To be calculated based on bounds of form.

#End Region


#Region "Other Subs"


    ''' <summary>
    ''' Applies the same menu, label and tmrUOP setup as cmdStartUOP_Click, and also checks the UOP
    ''' mode item, but sends no start command and does not capture the averages that the halt
    ''' handler later restores. CType throws if MdiParent is not a frmMain.
    ''' </summary>
    Private Overloads Sub ResumeUOP()
        Me.cmdClearUOP.Enabled = False
        Me.cmdRetrieveUOP.Enabled = False

        Me.mnuStartUOP.Visible = False
        Me.mnuHaltUOP.Visible = True
        Me.lblUOPInProgress.Visible = True

        ' The timer is armed only when the menu option is checked. Runs at or above
        ' UPDATE_PROGRESS_BAR_MINIMUM tick every UOP_PROGRESS_BAR_UPDATE_INTERVAL, with
        ' remainingUOPTime_ms starting at the full total. Shorter runs make tmrUOP fire once after
        ' the whole total, with no progress bar.
        If Me.mnuEnableUOPTimer.Checked Then
            If Me.totalUOPTime_ms >= Me.UPDATE_PROGRESS_BAR_MINIMUM Then
                Me.tmrUOP.Interval = Me.UOP_PROGRESS_BAR_UPDATE_INTERVAL
                Me.remainingUOPTime_ms = Me.totalUOPTime_ms
                Me.blnUpdateProgressBar = True
                Me.blnTimedUOPCanceled = False
            Else
                Me.tmrUOP.Interval = Me.totalUOPTime_ms
                Me.remainingUOPTime_ms = 0
                Me.blnUpdateProgressBar = False
            End If

            Me.tmrUOP.Enabled = True

        End If

        Me.mnuModeNormal.Checked = False
        Me.mnuModeUOP.Checked = True
        ' The mode menu caption is its Tag text followed by the UOP item's caption, so Tag must be
        ' set or ToString throws.
        Me.mnuMode.Text = Me.mnuMode.Tag.ToString & Me.mnuModeUOP.Text
        Me.mnuMode.Enabled = False
        Me.mnuUOP.Enabled = False



        Me._snsrState.UOPInProgress = True

        CType(Me.MdiParent, frmMain).pg.Refresh()


        'Not sure about this...if user reset PG during UOP how can we recover here?
        Me.lblUOPInProgress.Text = "UOP in progress..."

        Me.Refresh()


    End Sub




    ''' <summary>
    ''' Both Save and Do-not-save menu items route here, and the sender decides which start command
    ''' goes to the sensor. Every other UI change is the same for both.
    ''' </summary>
    Private Sub cmdStartUOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveDataToolStripMenuItem1.Click, DoNotSaveDataToolStripMenuItem1.Click


        If Me.snsrMode = SENSOR_MODES.RECORDER_OUT Then
            'then it must have gotten to UOP via RO so we need to disable go to RO toolbutton..
            'not not allow user to get back into the measurement stream before attempting a halt UOP and RO activation
            Me._UOPStartedFromRO = True
            Me.mnuStartRO.Enabled = False
        End If


        'I added this to save the averages value to reset to what it soes when a UOP is halted via UI.
        Me._averagesWhenEnteringUOP = Me._snsrState.Averages
        ' The averages are captured before the start command is sent, so that halting can put back
        ' the value the user had before UOP began.
        Me._autoAveragingEnabledWhenEnteringUOP = Me._snsrState.AutoAverage

        Me.cmdClearUOP.Enabled = False
        Me.cmdRetrieveUOP.Enabled = False

        Me.mnuStartUOP.Visible = False
        Me.mnuHaltUOP.Visible = True
        Me.lblUOPInProgress.Visible = True


        ' The timer setup is the same two-regime logic as in ResumeUOP, and the two copies must be
        ' changed together.
        If Me.mnuEnableUOPTimer.Checked Then
            If Me.totalUOPTime_ms >= Me.UPDATE_PROGRESS_BAR_MINIMUM Then
                Me.tmrUOP.Interval = Me.UOP_PROGRESS_BAR_UPDATE_INTERVAL
                Me.remainingUOPTime_ms = Me.totalUOPTime_ms
                Me.blnUpdateProgressBar = True
                Me.blnTimedUOPCanceled = False
            Else
                Me.tmrUOP.Interval = Me.totalUOPTime_ms
                Me.remainingUOPTime_ms = 0
                Me.blnUpdateProgressBar = False
            End If

            Me.tmrUOP.Enabled = True

        End If


        Me._snsrState.UOPInProgress = True


        CType(Me.MdiParent, frmMain).pg.Refresh()


        ' Only these two senders issue a start command. The UI has already switched to its running
        ' layout by this point.
        If sender Is Me.SaveDataToolStripMenuItem1 Then
            Me._snsrState.StartUOP_SAVE()
        ElseIf sender Is Me.DoNotSaveDataToolStripMenuItem1 Then
            Me._snsrState.StartUOP_NOSAVE()
        End If

        'Not sure about this...if user reset PG during UOP how can we recover here?
        Me.lblUOPInProgress.Text = "UOP in progress..."
        Me.mnuMode.Enabled = False
        Me.mnuUOP.Enabled = False

        Me.pbTimeOut.StopTMO()

        Me.Refresh()


    End Sub

    ''' <summary>
    ''' Halting stops the timeout display and cancels any periodic progress timer. The branch taken
    ''' depends on whether UOP was entered from recorder-out, and both branches restore the averages
    ''' saved at start. The method then leaves the form in UOP mode with measurement inactive and
    ''' continuous measurements stopped, and rebuilds the menus and buttons.
    ''' </summary>
    Private Sub cmdHaltUOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHaltUOP.Click

        Me.pbTimeOut.StopTMO()

        ' blnUpdateProgressBar is true only when a start path armed the periodic timer, so this
        ' block undoes exactly that regime and sets the timeout display's TMO to the minimum.
        If Me.blnUpdateProgressBar Then
            Me.blnTimedUOPCanceled = True
            Me.tmrUOP.Enabled = False
            Me.pbTimeOut.TMO = Me.UPDATE_PROGRESS_BAR_MINIMUM
        End If

        ' When UOP began from recorder-out, the user is sent back through the RO menu item. The
        ' mode and UOP menus are disabled and hidden so the measurement stream cannot be
        ' re-entered another way.
        If _UOPStartedFromRO Then
            Me.cmdRetrieveUOP.Enabled = True
            Me.cmdClearUOP.Enabled = True

            Me.mnuStartUOP.Visible = True
            Me.mnuHaltUOP.Visible = False


            Me._snsrState.HaltUOP()

            Me.mnuStartRO.Visible = True
            Me.mnuStartRO.Enabled = True
            Me._snsrState.UOPInProgress = False
            ' This value comes from the last cmdStartUOP_Click. A run resumed through ResumeUOP
            ' restores whatever that earlier start saved.
            Me._snsrState.Averages = Me._averagesWhenEnteringUOP


            CType(Me.MdiParent, frmMain).pg.Refresh()

            Me.lblUOPInProgress.Visible = False
            Me.lblUOPInProgress.Text = "UOP Halted"
            Me.mnuMode.Enabled = False
            Me.mnuUOP.Enabled = False
            Me.mnuUOP.Visible = False


        Else
            Me.cmdRetrieveUOP.Enabled = True
            Me.cmdClearUOP.Enabled = True

            Me.mnuStartUOP.Visible = True
            Me.mnuHaltUOP.Visible = False
            Me._snsrState.HaltUOP()

            'All of this is to make sure user onder U, so we get back into an app state
            'that he/she is familar with


            Me._snsrState.UOPInProgress = False
            ' Without the recorder-out origin, the mode and UOP menus are re-enabled, so the user
            ' can leave UOP through the normal mode menu.
            Me._snsrState.Averages = Me._averagesWhenEnteringUOP


            CType(Me.MdiParent, frmMain).pg.Refresh()

            Me.lblUOPInProgress.Text = "UOP Halted"
            Me.mnuMode.Enabled = True
            Me.mnuUOP.Enabled = True


        End If

        ' snsrMode stays UOP in both branches. SetupMenus and SetupButtons run after the mode,
        ' measurement state and continuous flag are updated.
        Me.snsrMode = SENSOR_MODES.UOP

        Me.measState.SWMeasState = STATE_ENUM.UOP_INACTIVE

        Me.continuousMeasurements = CONTINUOUS_MEASUREMENTS.STOPPED

        SetupMenus()
        SetupButtons()

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Clearing UOP memory is done only after a Yes in the confirmation box. The form is disabled
    ''' and the sensor timeout is raised while ClearUOPMemory runs. Afterwards the previous timeout,
    ''' label text and trigger settings are put back and the retrieve and start controls are
    ''' re-enabled.
    ''' </summary>
    Private Sub cmdClearUOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearUOP.Click

        Dim tmo As Integer
        Dim lblText As String

        lblText = Me.lblUOPInProgress.Text
        ' The user's timeout is stored here so it can be restored once the long clear operation
        ' finishes.
        tmo = _snsr.tmo

        'This will save user data in case PG resets during UOP mem clearing
        savedTriggerSource = _snsrState.TriggerSource
        savedTriggerContinuous = Me.mnuTSContinuous.Checked
        savedUpdateMeasurementIntermediate = Me.mnuTSUpdateIntermediateResults.Checked


        If MessageBox.Show("This action will clear all of UOP memory...are you sure you want to do this?", "Clear UOP Memory", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then

            Me.lblUOPInProgress.Text = "Clearing UOP, please wait..."
            ' Refresh paints the new label immediately instead of waiting for the message loop,
            ' and it runs again after disabling so the disabled state also shows.
            Me.Refresh()
            Me.Enabled = False
            Me.Refresh()

            '15 second timeout for this operation
            _snsr.tmo = 15000


            'Clear UOP memory
            _snsrState.ClearUOPMemory()


            'Reset time out to user defined value for normal operation
            _snsr.tmo = tmo
            Me.lblUOPInProgress.Text = lblText
            Me.Enabled = True


            'Restore last selected trigger state
            _snsrState.TriggerSource = savedTriggerSource
            mnuTSContinuous.Checked = savedTriggerContinuous
            mnuTSUpdateIntermediateResults.Checked = savedUpdateMeasurementIntermediate

            'Added this 20100615 so mnuStartUOP buttonstays enabled.
            Me.cmdRetrieveUOP.Enabled = True
            Me.mnuStartUOP.Visible = True
            Me.mnuHaltUOP.Visible = False


            Me.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Disabling the timer inside its own Tick handler makes it fire once per enable.
    ''' </summary>
    Private Sub tmrStartup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartup.Tick
        Me.tmrStartup.Enabled = False
    End Sub

#End Region


    ''' <summary>
    ''' Picks an SI prefix by magnitude, scales the value to match and formats it with res decimals,
    ''' right-aligned in 8 characters. For example, 0.0025 falls in the "&gt;0.001" case and becomes
    ''' 2.5; with res 2 this gives "    2.50 mW". Exactly 1 is not "&gt; 1", so it prints as 1000
    ''' mW.
    ''' </summary>
    Private Function ConvertWatts2PrefixedWatts_String(ByVal dblVal As Double, ByVal res As Integer) As String
        Dim strPrefixedUnits As String = Nothing

        Dim nfi As System.Globalization.NumberFormatInfo = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat

        ' Negative infinity means no reading, so dashes matching the resolution are shown with "
        ' W". A res outside 0 to 3 falls through to Return Nothing.
        If dblVal = Double.NegativeInfinity Then
            strPrefixedUnits = " W"
            Select Case res
                Case 0
                    Return String.Format(nfi, "{0,8}", New Object() {"---"}) & strPrefixedUnits
                Case 1
                    Return String.Format(nfi, "{0,8}", New Object() {"---.-"}) & strPrefixedUnits
                Case 2
                    Return String.Format(nfi, "{0,8}", New Object() {"---.--"}) & strPrefixedUnits
                Case 3
                    Return String.Format(nfi, "{0,8}", New Object() {"---.---"}) & strPrefixedUnits
            End Select
        Else
            ' Values at or below 1e-15, including 0 and negatives, match no case: the number is
            ' left unscaled and strPrefixedUnits stays Nothing, which adds nothing when
            ' concatenated. For example, 0 with res 1 gives "     0.0" with no unit.
            Select Case dblVal
                Case Is > 1000000
                    dblVal = dblVal / 1000000
                    strPrefixedUnits = " MW"
                Case Is > 1000
                    dblVal = dblVal / 1000
                    strPrefixedUnits = " kW"
                Case Is > 1
                    strPrefixedUnits = " W"
                Case Is > 0.001
                    dblVal = dblVal * 1000
                    strPrefixedUnits = " mW"
                Case Is > 0.000001 '1e-06
                    dblVal = dblVal * 1000000
                    strPrefixedUnits = " uW"
                Case Is > 0.000000001 '1e-09
                    dblVal = dblVal * 1000000000
                    strPrefixedUnits = " nW"
                Case Is > 0.000000000001 '1e-12
                    dblVal = dblVal * 1000000000000
                    strPrefixedUnits = " pW"
                Case Is > 0.000000000000001 '1e-15
                    dblVal = dblVal * 1000000000000000
                    strPrefixedUnits = " fW"
            End Select

            Select Case res
                Case 0
                    Return String.Format(nfi, "{0,8}", New Object() {dblVal.ToString("F0")}) & strPrefixedUnits
                Case 1
                    Return String.Format(nfi, "{0,8}", New Object() {dblVal.ToString("F1")}) & strPrefixedUnits
                Case 2
                    Return String.Format(nfi, "{0,8}", New Object() {dblVal.ToString("F2")}) & strPrefixedUnits
                Case 3
                    Return String.Format(nfi, "{0,8}", New Object() {dblVal.ToString("F3")}) & strPrefixedUnits
            End Select
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Draws nothing while the form is minimized. In UOP mode only the status label's font is
    ''' rescaled. In NML and recorder-out modes the reading is formatted, measured with stdFont, and
    ''' drawn in a font scaled so the tighter of width or height fits drawingRect. PAUSED and other
    ''' modes draw nothing.
    ''' </summary>
    Private Sub frmSensor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        If Me.WindowState <> FormWindowState.Minimized Then
            Dim strText, strUnits As String
            Dim sizefDraw As SizeF

            Dim nfi As System.Globalization.NumberFormatInfo = Thread.CurrentThread.CurrentCulture.NumberFormat

            Dim suggestedFontSize As Integer
            Dim limitingDimension As LIMITING_DIMENSION

            Dim fntDraw As Font = Nothing

            strText = "---.---"


            Select Case Me.snsrMode
                Case SENSOR_MODES.UOP

                    sizefDraw = e.Graphics.MeasureString(Me.lblUOPInProgress.Text, Me.stdFont)

                    'Determine  what the limiting dimension is...
                    If sizefDraw.Width / Me.lblUOPInProgress.Width > sizefDraw.Height / Me.lblUOPInProgress.Height Then
                        'scale/.5 is working as a nice fudge factor here...
                        suggestedFontSize = (Me.lblUOPInProgress.Width / sizefDraw.Width) * 10 * 0.5
                        limitingDimension = LIMITING_DIMENSION.WIDTH
                    Else
                        suggestedFontSize = (Me.lblUOPInProgress.Height / sizefDraw.Height) * 10 * 0.5
                        limitingDimension = LIMITING_DIMENSION.HEIGHT
                    End If

                    If suggestedFontSize >= 1 Then
                        Dim oldUOPFont As Font = Me.lblUOPInProgress.Font
                        Me.lblUOPInProgress.Font = New Font("Lucida Console", suggestedFontSize)
                        ' The label may still share the form's own Font object, and disposing that
                        ' would break every control using it, so only fonts created here are
                        ' disposed.
                        If oldUOPFont IsNot Me.Font Then oldUOPFont.Dispose()
                    End If


                Case SENSOR_MODES.NML, SENSOR_MODES.RECORDER_OUT

                    ' The drawing rectangle is recomputed on each paint, so the text fits the
                    ' current client area.
                    Me.CalculateNewDrawingRectangle()

                    If Me.rtnVal = Double.NegativeInfinity Then
                        ' Units 0 appends " dBm" and Units 1 goes through the watt converter. The
                        ' number of dashes or decimals follows DispRes 0 to 3. Any other
                        ' combination leaves the "---.---" placeholder.
                        Select Case Me._snsrState.DispRes
                            Case 0
                                Select Case Me._snsrState.Units
                                    Case 0
                                        strText = String.Format(nfi, "{0,8}", New Object() {"---"}) & " dBm"
                                    Case 1
                                        strText = Me.ConvertWatts2PrefixedWatts_String(Me.rtnVal, 0)
                                End Select
                            Case 1
                                Select Case Me._snsrState.Units
                                    Case 0
                                        strText = String.Format(nfi, "{0,8}", New Object() {"---.-"}) & " dBm"
                                    Case 1
                                        strText = Me.ConvertWatts2PrefixedWatts_String(Me.rtnVal, 1)
                                End Select
                            Case 2
                                Select Case Me._snsrState.Units
                                    Case 0
                                        strText = String.Format(nfi, "{0,8}", New Object() {"---.--"}) & " dBm"
                                    Case 1
                                        strText = Me.ConvertWatts2PrefixedWatts_String(Me.rtnVal, 2)
                                End Select
                            Case 3
                                Select Case Me._snsrState.Units
                                    Case 0
                                        strText = String.Format(nfi, "{0,8}", New Object() {"---.---"}) & " dBm"
                                    Case 1
                                        strText = Me.ConvertWatts2PrefixedWatts_String(Me.rtnVal, 3)
                                End Select
                        End Select
                    Else
                        Select Case Me._snsrState.DispRes
                            Case 0
                                Select Case Me._snsrState.Units
                                    Case 0
                                        strText = String.Format(nfi, "{0,8}", New Object() {Me.rtnVal.ToString("F0")}) & " dBm"
                                    Case 1
                                        strText = Me.ConvertWatts2PrefixedWatts_String(Me.rtnVal, 0)
                                End Select
                            Case 1
                                Select Case Me._snsrState.Units
                                    Case 0
                                        strText = String.Format(nfi, "{0,8}", New Object() {Me.rtnVal.ToString("F1")}) & " dBm"
                                    Case 1
                                        strText = Me.ConvertWatts2PrefixedWatts_String(Me.rtnVal, 1)
                                End Select
                            Case 2
                                Select Case Me._snsrState.Units
                                    Case 0
                                        strText = String.Format(nfi, "{0,8}", New Object() {Me.rtnVal.ToString("F2")}) & " dBm"
                                    Case 1
                                        strText = Me.ConvertWatts2PrefixedWatts_String(Me.rtnVal, 2)
                                End Select
                            Case 3
                                Select Case Me._snsrState.Units
                                    Case 0
                                        strText = String.Format(nfi, "{0,8}", New Object() {Me.rtnVal.ToString("F3")}) & " dBm"
                                    Case 1
                                        strText = Me.ConvertWatts2PrefixedWatts_String(Me.rtnVal, 3)
                                End Select
                        End Select
                    End If


                    'Gets measured rectangle around drawing
                    sizefDraw = e.Graphics.MeasureString(strText, Me.stdFont)


                    'Determine  what the limiting dimension is...
                    If sizefDraw.Width / Me.drawingRect.Width > sizefDraw.Height / Me.drawingRect.Height Then
                        suggestedFontSize = Me.drawingRect.Width / sizefDraw.Width * 10
                        limitingDimension = LIMITING_DIMENSION.WIDTH
                    Else
                        suggestedFontSize = Me.drawingRect.Height / sizefDraw.Height * 10
                        limitingDimension = LIMITING_DIMENSION.HEIGHT
                    End If

                    If suggestedFontSize >= 1 Then
                        fntDraw = New Font("Lucida Console", suggestedFontSize)


                        'Resize form to ensure mess is visible
                        'Added this 20100519...measValue box seems to be growing when you resize... odd
                        If Me.WindowState = FormWindowState.Maximized Then
                            Me.OptimizeSize = False
                        End If

                        ' OptimizeSize is a one-shot request. A width-limited layout sets the
                        ' client height to the text height plus the top and bottom docking offsets
                        ' plus half of lblMinMaxHold. A height-limited layout sets the client
                        ' width to the text width. This pass then returns without drawing.
                        If Me.OptimizeSize Then
                            Me.OptimizeSize = False

                            sizefDraw = e.Graphics.MeasureString(strText, fntDraw)

                            If limitingDimension = LIMITING_DIMENSION.WIDTH Then
                                Me.ClientSize = New Size(Me.ClientRectangle.Width, CInt(sizefDraw.Height + t_DockingOffset + b_DockingOffset + Me.lblMinMaxHold.Height / 2.0))
                            Else
                                Me.ClientSize = New Size(CInt(sizefDraw.Width), Me.ClientRectangle.Height)
                            End If

                            CalculateNewDrawingRectangle()

                            ' This font is disposed here because the Return skips the disposal at
                            ' the end of the method.
                            fntDraw.Dispose()
                            Return

                        End If

                        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed


                        e.Graphics.DrawString(strText, fntDraw, System.Drawing.Brushes.Black, Me.drawingRect.Location)
                    End If

                Case SENSOR_MODES.PAUSED
                Case Else
            End Select
            ' The scaled font is created on every paint, so it is disposed here to avoid leaking
            ' one GDI font per repaint.
            If Not (IsNothing(fntDraw)) Then
                fntDraw.Dispose()
            End If
            fntDraw = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Size optimization is enabled only in the Normal window state. The averages pair is
    ''' right-aligned against cmdAbort using the width of lblAveragesValueHidden.
    ''' </summary>
    Private Sub frmSensor_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.cmdOptimizeSize.Enabled = Me.WindowState = FormWindowState.Normal

        Me.lblAveragesValue.Left = cmdAbort.Left - Me.lblAveragesValueHidden.Width
        Me.lblAveragesLabel.Left = Me.lblAveragesValue.Left - Me.lblAveragesLabel.Width

        ' Labels show only if all four widths fit between cmdMeasure and cmdAbort. For example,
        ' widths 60+80+70+60=270 in a 300 gap show them, and a 250 gap hides both labels and moves
        ' the frequency value into the label's slot.
        Me.lblAveragesLabel.Visible = (Me.lblFreqLabel.Width + Me.lblFreqValue.Width + Me.lblAveragesLabel.Width + Me.lblAveragesValue.Width) < (Me.cmdAbort.Left - Me.cmdMeasure.Right)
        Me.lblFreqLabel.Visible = Me.lblAveragesLabel.Visible

        If Me.lblFreqLabel.Visible Then
            Me.lblFreqValue.Left = Me.lblFreqLabel.Left + Me.lblFreqLabel.Width
        Else
            Me.lblFreqValue.Left = Me.lblFreqLabel.Left
        End If

        ' The values are hidden together when the frequency value would overlap the averages
        ' value.
        Me.lblFreqValue.Visible = (Me.lblFreqValue.Left + Me.lblFreqValue.Width) < Me.lblAveragesValue.Left
        Me.lblAveragesValue.Visible = Me.lblFreqValue.Visible


    End Sub


    ''' <summary>
    ''' Sums the heights of menu, tool and status strips and panels docked to the top or bottom.
    ''' These totals feed the paint handler's optimize-size height. Controls of any other type or
    ''' docking are ignored.
    ''' </summary>
    Private Sub CalculateDockingOffsets()
        ' Resetting to zero first lets repeated calls recompute the totals rather than add to
        ' them.
        Me.t_DockingOffset = 0.0
        Me.b_DockingOffset = 0.0
        For Each ctrlThis As Control In Me.Controls
            If TypeOf ctrlThis Is MenuStrip Or TypeOf ctrlThis Is ToolStrip Or TypeOf ctrlThis Is StatusStrip Or TypeOf ctrlThis Is Panel Then

                If ctrlThis.Dock = DockStyle.Top Then
                    Me.t_DockingOffset += ctrlThis.Height

                ElseIf ctrlThis.Dock = DockStyle.Bottom Then
                    Me.b_DockingOffset += ctrlThis.Height
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs once the form is shown. It sends "DCL" before any mode is known, computes the docking
    ''' offsets, and lets SetMode set snsrMode. The branches below act on whatever mode SetMode
    ''' leaves, and none runs if the mode is still MODE_IS_UNKNOWN.
    ''' </summary>
    Private Sub frmSensor_Shown(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.Size = Me.DEFAULT_SIZE

        ' With AutoReset off, the latency timer raises its event once per enable rather than
        ' repeatedly.
        Me.measLatencyTimer.AutoReset = False

        Me._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DCL")

        CalculateDockingOffsets()
        Me.snsrMode = SENSOR_MODES.MODE_IS_UNKNOWN

        Me.SetMode(Me.snsrMode)


        ' In NML mode, defaults are written to the sensor state and then read back through
        ' ReadSensorState, so the GUI values and measState are initialised from what the sensor
        ' reports.
        If Me.snsrMode = SENSOR_MODES.NML Then

            Me._snsrState.Frequency = 1000000000.0
            Me._snsrState.AutoAverage = False
            Me._snsrState.TriggerDelayAuto = False
            Me._snsrState.INT_CONT_TRIG = True
            Me._snsrState.AverageState = True


            ' DoEvents pumps pending window messages between the writes, so other handlers can run
            ' at this point.
            Application.DoEvents()

            Me._snsrState.MeasuremntRate = MEASUREMENT_RATE.DOUBLE

            Me._snsrState.StepDetect = False

            Me._snsrState.Units = MEAS_UNITS.dBm
            Me._snsrState.DispRes = DISPLSAY_RESOLUTION.Digits_3

            Me._snsrState.TimeOut_ms = Me.DEFAULT_TIME_OUT_ms

            Me._snsrState.Averages = 10

            ' The read-back comes after every write, so later GUI updates reflect the sensor's
            ' actual settings rather than the requested ones.
            Me.ReadSensorState()


            Application.DoEvents()

            Me.UpdateGUIPropertyValues()
            Me.measState.Init(Me._snsrState)
            Me.measState.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES

            Me.SetupMenus()
            Me.SetupButtons()


            ' The latency timer starts only after measState is initialised and the menus and
            ' buttons are set up.
            Me.measLatencyTimer.Enabled = True

            ' The refresh here goes through frmMain's default instance, whereas the UOP handlers
            ' reach pg through MdiParent.
            frmMain.pg.Refresh()

            ' The startup-preset check mark mirrors the stored USER_DEFINED_STATE_STARTUP setting.
            Me.UserPresetOnStartupToolStripMenuItem.Checked = My.Settings.USER_DEFINED_STATE_STARTUP

            'measuring is not enabled until after optimization is performed...

            Me.cmdOptimizeAndLock.PerformClick()


        ElseIf snsrMode = SENSOR_MODES.UOP Then

            ' Startup in UOP goes to a dedicated setup routine instead of the NML defaults.
            Me.SetUOPActiveOnStartup()     'Goto the state fEdgeDisplayMode.UOP and refresh

        ElseIf snsrMode = SENSOR_MODES.RECORDER_OUT Then

            'THIS HAS BEEN OVERWRITTEN HERE SO WE CAN SET THE MENUITEMS AND BUTTONS...
            'IN THIS WAY WE CAN GO FROM UOP FROM RO ON STARTUP...BUT WE HAVE TO DO LOTS OF WORK TO MAKE THIS WORK
            'COMMENT THIS OUT IF WE CHANGE THE DEFAULT RO FOR SENSOR TO A VALUE OTHER THAN TRUE
            Me._snsrState._opt_001 = True
            ' Both flags are set before SetROActiveOnStartup runs, and the mode menu is locked
            ' afterwards, so it stays disabled in recorder-out.
            Me.saved_RO_INIT_CONT = True

            Me.SetROActiveOnStartup()


            Me.mnuMode.Enabled = False

        End If

    End Sub


End Class
