' Simulates a power sensor as an MDI child form. A timer, or the Measure button in single mode,
' drives MakeASingleMeasurement, which works through these steps in order: it turns the configured
' power in _snsrState into a noisy, averaged dBm reading and adds the gain and duty-cycle offsets.
' It then raises NewData to the attached sinks, writes a tab-separated log line if logging is on,
' updates the min/max hold and repaints. Paint draws the latest reading in dBm or prefixed watts,
' sizing the font to the drawing rectangle and, once after an optimize request, resizing the form
' around the text. The CSimSensorState is created by whichever of Activated, Shown or SetSN runs
' first and is shared with the main form's property page. Most menu handlers stop the timer first
' and restart it only while cmdMeas is disabled, which is how continuous mode is recorded.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Text

''' <summary>
''' SimulatedSensor is a measurement device simulator which generates measurement values much
'''  like an actual Agilent EPM-P power meter and an attached Agilent 84811 Sensor. 
''' SimulatedSensor's methods mimic Sensor's methods are similar to Sensor's methods, so
'''  the functional level of program instability arising from connecting and disconnected
'''  to a sensor is simulated. Only extreme inputs would cause SimulatedSensor[ to face
'''  the same sort of actual instabilities that can arrise from a Sensor.
''' </summary>
Public Class frmSimSensor : Implements IMeasurementSource

    ''' <summary>
    ''' Names the dimension that limited the font size in Paint, which decides whether the optimize
    ''' pass fits the form's height or its width to the text.
    ''' </summary>
    Private Enum LIMITING_DIMENSION
        WIDTH
        HEIGHT
    End Enum


#Region "Declarations"
    Public SIM_SNSR_PATH As String
    Public devName As String
    Public devCnt As Integer
    Public devIdx As Integer
    Public devPath As String
    Public devSN As String
    Public devAddr As Integer

    Friend _ID As CSensorID
    ''' <summary>
    ''' Returned by the Identity property of IMeasurementSource.
    ''' </summary>
    Friend Property SensorIdentity As TreeNode

    ''' <summary>
    ''' Selects what Paint draws: a sized in-progress label for UOP, the reading for NML or
    ''' RECORDER_OUT, and nothing for PAUSED.
    ''' </summary>
    Friend snsrMode As SENSOR_MODES
    ''' <summary>
    ''' Characters cycled through tsTickler, one per measurement, so the user can see that readings
    ''' are arriving.
    ''' </summary>
    Private tickleCharacters() As Char
    Dim stdFont As Font

    Dim _signal_value As Double
    ''' <summary>
    ''' Averaged reading before the gain and duty-cycle offsets, so the offsets enter each new
    ''' average only once and never pile up.
    ''' </summary>
    Dim prevVal As Double
    ''' <summary>
    ''' Latest reading in dBm after averaging and offsets; Paint and the min/max hold read it.
    ''' </summary>
    Dim rtnVal As Double
    Dim avgCntr As Double ' Used for generating averages
    Dim t_DockingOffset As Double ' Used to readjust drawing rect after form shown
    Dim b_DockingOffset As Double ' Used to readjust drawing rect after form shown
    Dim drawingRect As RectangleF
    ''' <summary>
    ''' One-shot request consumed by the next Paint, which resizes the form to the text and then
    ''' clears it.
    ''' </summary>
    Private OptimizeSize As Boolean ' flag to optimize size
    ''' <summary>
    ''' Created lazily on first use by Activated, Shown or SetSN; MakeASingleMeasurement and Paint
    ''' dereference it.
    ''' </summary>
    Public _snsrState As CSimSensorState
    ''' <summary>
    ''' Holds NaN while no hold value exists; the next measurement then seeds it.
    ''' </summary>
    Dim minMaxHoldValue As Double
    Private logStream As IO.StreamWriter
    Private logData As Boolean
    Private logDataFile As String
    ''' <summary>
    ''' Number written in column A of the next log line; DataLogString increments it after each
    ''' line.
    ''' </summary>
    Private logDataIndex As Long
    Private DEFAULT_SIZE As Size
    ''' <summary>
    ''' Makes the identity in _ID settable only once, whichever SetSN overload is called first.
    ''' </summary>
    Private SSSetOnce As Boolean
#End Region


#Region "<Initialization Routines>"
    ''' <summary>
    ''' Each activation hands this sensor's state to the main form's property grid so that the grid
    ''' edits the active window.
    ''' </summary>
    Private Sub frmSimSensor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If IsNothing(_snsrState) Then
            _snsrState = New CSimSensorState(Me)
        End If
        frmMain.PropertyPageObject = _snsrState
        frmMain.PropertyPageObjectName(Me.Text)
    End Sub

    ''' <summary>
    ''' Stretches the in-progress label over the client area between the tool strip at the top and
    ''' Panel2 at the bottom.
    ''' </summary>
    Private Sub frmSimSensor_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        lblUOPInProgress.Width = Me.ClientRectangle.Width
        lblUOPInProgress.Height = Me.ClientRectangle.Height - toolStrip.Height - Panel2.Height
        lblUOPInProgress.Location = New Point(0, toolStrip.Height)
        Me.Invalidate()
    End Sub

#End Region

#Region "<Paint Routines>"
    ''' <summary>
    ''' Scales a watt value to the largest SI prefix it exceeds and formats it right-aligned in 8
    ''' characters with res decimals. For example, 0.0025 W passes the &gt; 0.001 case and becomes "
    ''' 2.50 mW" at res 2. Exactly 1.0 W fails &gt; 1.0, so it shows as 1000.000 mW at res 3. Values
    ''' at or below 1e-15 W, including zero, match no case, so they are printed unscaled with no
    ''' unit. A res outside 0 to 3 returns Nothing.
    ''' </summary>
    Private Function ConvertWatts2PrefixedWatts_String(ByVal dblVal As Double, ByVal res As Integer) As String
        Dim rtnStr As String = Nothing
        Dim unitStr As String = Nothing

        ' Minus infinity is tested before scaling because it would match none of the prefix cases.
        If dblVal = Double.NegativeInfinity Then
            unitStr = " W"
            Select Case res
                Case 0
                    rtnStr = String.Format("{0,8}", "---") & unitStr
                Case 1
                    rtnStr = String.Format("{0,8}", "---.-") & unitStr
                Case 2
                    rtnStr = String.Format("{0,8}", "---.--") & unitStr
                Case 3
                    rtnStr = String.Format("{0,8}", "---.---") & unitStr
            End Select
            Return rtnStr
        End If

        Select Case dblVal
            Case Is > 1000000.0
                dblVal = dblVal / 1000000.0
                unitStr = " MW"
            Case Is > 1000.0
                dblVal = dblVal / 1000.0
                unitStr = " kW"
            Case Is > 1.0
                unitStr = " W"
            Case Is > 0.001
                dblVal = dblVal * 1000.0
                unitStr = " mW"
            Case Is > 0.000001
                dblVal = dblVal * 1000000.0
                unitStr = " uW"
            Case Is > 0.000000001
                dblVal = dblVal * 1000000000.0
                unitStr = " nW"
            Case Is > 1.0E-12
                dblVal = dblVal * 1.0E+12
                unitStr = " pW"
            Case Is > 1.0E-15
                dblVal = dblVal * 1.0E+15
                unitStr = " fW"
        End Select

        Select Case res
            Case 0
                rtnStr = String.Format("{0,8}", dblVal.ToString("F0")) & unitStr
            Case 1
                rtnStr = String.Format("{0,8}", dblVal.ToString("F1")) & unitStr
            Case 2
                rtnStr = String.Format("{0,8}", dblVal.ToString("F2")) & unitStr
            Case 3
                rtnStr = String.Format("{0,8}", dblVal.ToString("F3")) & unitStr
        End Select
        Return rtnStr
    End Function

    Private Sub frmSimSensor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Me.WindowState <> FormWindowState.Minimized Then
            If snsrMode = SENSOR_MODES.UOP Then
                Dim sz As SizeF
                Dim ptSz As Integer
                Dim limitDirection As LIMITING_DIMENSION

                sz = e.Graphics.MeasureString(lblUOPInProgress.Text, stdFont)
                ' Compares how much the text overflows in each dimension; the larger ratio is the
                ' one that limits the font.
                If ((sz.Width / lblUOPInProgress.Width) > (sz.Height / lblUOPInProgress.Height)) Then
                    ' Scales a 10 point base by the fraction of the label that the text fills, and
                    ' halves it.
                    ptSz = (lblUOPInProgress.Width / sz.Width) * 10 * 0.5
                    limitDirection = LIMITING_DIMENSION.WIDTH
                Else
                    ptSz = ((drawingRect.Height) / sz.Height) * 10 * 0.5
                    limitDirection = LIMITING_DIMENSION.HEIGHT
                End If
                lblUOPInProgress.Font = New System.Drawing.Font("Lucida Console", ptSz)
            ElseIf snsrMode = SENSOR_MODES.NML Or _
                    snsrMode = SENSOR_MODES.RECORDER_OUT Then
                Dim sz As SizeF
                Dim ptSz As Integer
                Dim fnt As Font
                Dim dispText As String
                Dim tempValue As Double
                Dim limitDirection As LIMITING_DIMENSION

                ' Readings are held in dBm; for watts they are converted as 1e-3 * 10^(dBm/10), so
                ' 10 dBm becomes 0.01 W and is shown as 10.00 mW.
                If _snsrState.Units = MEAS_UNITS.W Then
                    tempValue = 1.0E-03 * (10 ^ (rtnVal / 10.0))
                Else
                    tempValue = rtnVal
                End If

                CalculateNewDrawingRectangle()

                ' A reading of minus infinity is shown as dashes with the same width and decimal
                ' layout as a normal value.
                If rtnVal = Double.NegativeInfinity Then
                    Select Case _snsrState.DispRes
                        Case DISPLSAY_RESOLUTION.X
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.dBm
                                    dispText = String.Format("{0,8}", "---") & " dBm"
                                Case MEAS_UNITS.W
                                    dispText = ConvertWatts2PrefixedWatts_String(tempValue, 0)
                            End Select
                        Case DISPLSAY_RESOLUTION.X_X
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.dBm
                                    dispText = String.Format("{0,8}", "---.-") & " dBm"
                                Case MEAS_UNITS.W
                                    dispText = ConvertWatts2PrefixedWatts_String(tempValue, 1)
                            End Select
                        Case DISPLSAY_RESOLUTION.X_XX
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.dBm
                                    dispText = String.Format("{0,8}", "---.--") & " dBm"
                                Case MEAS_UNITS.W
                                    dispText = ConvertWatts2PrefixedWatts_String(tempValue, 2)
                            End Select
                        Case DISPLSAY_RESOLUTION.X_XXX
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.dBm
                                    dispText = String.Format("{0,8}", "---.---") & " dBm"
                                Case MEAS_UNITS.W
                                    dispText = ConvertWatts2PrefixedWatts_String(tempValue, 3)
                            End Select
                    End Select
                Else
                    Select Case _snsrState.DispRes
                        Case DISPLSAY_RESOLUTION.X
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.dBm
                                    dispText = String.Format("{0,8}", tempValue.ToString("F0")) & " dBm"
                                Case MEAS_UNITS.W
                                    dispText = ConvertWatts2PrefixedWatts_String(tempValue, 0)
                            End Select
                        Case DISPLSAY_RESOLUTION.X_X
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.dBm
                                    dispText = String.Format("{0,8}", tempValue.ToString("F1")) & " dBm"
                                Case MEAS_UNITS.W
                                    dispText = ConvertWatts2PrefixedWatts_String(tempValue, 1)
                            End Select
                        Case DISPLSAY_RESOLUTION.X_XX
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.dBm
                                    dispText = String.Format("{0,8}", tempValue.ToString("F2")) & " dBm"
                                Case MEAS_UNITS.W
                                    dispText = ConvertWatts2PrefixedWatts_String(tempValue, 2)
                            End Select
                        Case DISPLSAY_RESOLUTION.X_XXX
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.dBm
                                    dispText = String.Format("{0,8}", tempValue.ToString("F3")) & " dBm"
                                Case MEAS_UNITS.W
                                    dispText = ConvertWatts2PrefixedWatts_String(tempValue, 3)
                            End Select
                    End Select
                End If

                sz = e.Graphics.MeasureString(dispText, stdFont)
                ' Picks the dimension in which the measured text most overflows the drawing
                ' rectangle. The font is then 10 times the fitting ratio, so a 300 pixel wide
                ' rectangle holding text that measures 150 pixels gives ptSz = 20. The Integer
                ' assignment rounds the result.
                If ((sz.Width / drawingRect.Width) > (sz.Height / drawingRect.Height)) Then
                    ptSz = (drawingRect.Width / sz.Width) * 10
                    limitDirection = LIMITING_DIMENSION.WIDTH
                Else
                    ptSz = (drawingRect.Height / sz.Height) * 10
                    limitDirection = LIMITING_DIMENSION.HEIGHT
                End If

                fnt = New System.Drawing.Font("Lucida Console", ptSz)

                ' A maximized window must not be resized around its text, so any pending optimize
                ' request is dropped.
                If Me.WindowState = FormWindowState.Maximized Then
                    OptimizeSize = False
                End If
                ' Optimize pass: the text is measured in the new font, the form's free dimension
                ' is set to fit it, and the method returns without drawing. The Invalidate then
                ' triggers a normal paint at the new size.
                If OptimizeSize Then
                    OptimizeSize = False

                    sz = e.Graphics.MeasureString(dispText, fnt)

                    If limitDirection = LIMITING_DIMENSION.WIDTH Then
                        ' Height limited by width: the client height becomes the text height plus
                        ' the top- and bottom-docked bars measured in Shown.
                        Me.ClientSize = New System.Drawing.Size(Me.ClientRectangle.Width, sz.Height + t_DockingOffset + b_DockingOffset)
                    Else
                        Me.ClientSize = New System.Drawing.Size(sz.Width, Me.ClientRectangle.Height)
                    End If
                    CalculateNewDrawingRectangle()
                    Me.Invalidate()
                    fnt.Dispose()
                    Return
                End If

                e.Graphics.SmoothingMode = SmoothingMode.HighSpeed
                e.Graphics.DrawString(dispText, fnt, System.Drawing.Brushes.Black, drawingRect.Location)
                fnt.Dispose()
                fnt = Nothing

            ElseIf snsrMode = SENSOR_MODES.PAUSED Then

            End If
        End If
    End Sub
#End Region


#Region "SimSensorRoutines"

    ''' <summary>
    ''' Sets the identity from a supplied serial number on the first call only. Shown later takes
    ''' characters 3 to 5 of the serial number for devName, so the string needs at least six
    ''' characters.
    ''' </summary>
    Friend Sub SetSN(ByVal ssStr As String)
        If Not SSSetOnce Then
            Dim x As Integer = Rnd() * 100
            With _ID
                .SN = ssStr
                .Addr = 0
                .Path = SIM_SNSR_PATH
            End With
            SSSetOnce = True
        End If

        If IsNothing(_snsrState) Then
            _snsrState = New CSimSensorState(Me)
        End If
    End Sub

    ''' <summary>
    ''' On the first call, builds a serial number of "999" followed by a three-digit random value.
    ''' Rnd() * 100 is rounded into 0 to 100, so 42 gives "999042". Later calls return the same
    ''' serial number.
    ''' </summary>
    Friend Function SetSN() As String
        If Not SSSetOnce Then
            Dim x As Integer = Rnd() * 100
            With _ID
                .SN = "999" & x.ToString("000")
                .Addr = 0
                .Path = ""
            End With
            SSSetOnce = True
        End If

        If IsNothing(_snsrState) Then
            _snsrState = New CSimSensorState(Me)
        End If
        Return _ID.SN
    End Function

#End Region

#Region "Misc Events"
    ''' <summary>
    ''' Adds up the heights of the menu, tool and status strips and panels docked at the top and at
    ''' the bottom; Paint's optimize pass uses these sums to size the client area around the text.
    ''' </summary>
    Private Sub frmSimSensor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim ctrl As Control
        t_DockingOffset = 0
        b_DockingOffset = 0
        For Each ctrl In Me.Controls
            If (TypeOf (ctrl) Is MenuStrip Or _
                    TypeOf (ctrl) Is ToolStrip Or _
                    TypeOf (ctrl) Is StatusStrip Or _
                    TypeOf (ctrl) Is Panel) Then
                If ctrl.Dock = DockStyle.Top Then
                    t_DockingOffset = t_DockingOffset + ctrl.Height
                Else
                    If ctrl.Dock = DockStyle.Bottom Then
                        b_DockingOffset = b_DockingOffset + ctrl.Height
                    End If
                End If
            End If
        Next
        If IsNothing(_snsrState) Then
            _snsrState = New CSimSensorState(Me)
            frmMain.PropertyPageObject = _snsrState
            frmMain.PropertyPageObjectName(Me.Text)
        End If

        ' With the serial number "999042", Substring(3, 3) gives "042" and devName becomes
        ' "Sim_042".
        devName = "Sim_" + _ID.SN.Substring(3, 3)
        devCnt = 0
        devIdx = 0
        devPath = Nothing
        devSN = _ID.SN
        devAddr = 0

        ' Fits the form to the reading and locks its border before the timer starts producing
        ' measurements.
        Me.cmdOptimizeAndLock.PerformClick()

        Me.Text = "SimSensor SN: " & devSN

        ' The timer is enabled last, so the first measurement already sees the device fields set
        ' above.
        tmrSimGen.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds one tab-separated log row: a seven-digit index, the serial number, the date, the time
    ''' with milliseconds after the culture's decimal separator, and the dBm value to five decimals.
    ''' For example, index 42 is written as "0000042". Each call consumes one index.
    ''' </summary>
    Private Function DataLogString(ByVal value As Double) As String
        Dim dlmtr As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim sb As New StringBuilder()

        sb.Clear()
        ' Col A: index
        sb.Append(logDataIndex.ToString("0000000") & vbTab)

        ' Col B: SN
        sb.Append(devSN & vbTab)

        ' Col C: Date
        Dim stamp As Date = Now
        sb.Append(stamp.ToShortDateString & vbTab)

        ' Col D: Time
        sb.Append(stamp.ToString("H:mm:ss") & dlmtr & stamp.Millisecond.ToString("D3") & vbTab)

        ' Col E: Power (dBm)
        sb.Append(FormatNumber(value, 5))

        logDataIndex = logDataIndex + 1

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Produces one reading. The target power in dBm is converted to watts, optional peak-to-peak
    ''' noise and a small noise floor are added, and the result is converted back to dBm. The dBm
    ''' value is averaged with the previous one and the offsets are added. The reading is then
    ''' published and logged, the hold value and tickler are updated, and Refresh repaints
    ''' synchronously.
    ''' </summary>
    Private Sub MakeASingleMeasurement()
        Dim avgWt As Double

        If Not IsNothing(_snsrState) Then
            ' Calculate the simulated signal level
            _signal_value = 1.0E-03 * (10 ^ (_snsrState.SimulatedPower / 10.0))
            ' if adding a simulated signal noise component
            If _snsrState.Pk2PkSignalNoise > 0 Then
                Dim Rsignal As Double
                Dim pwrNow As Double
                Dim pwr_min As Double
                Dim pwr_max As Double

                ' Calculate the ratio of pk-pk signal noice to rms signal
                Rsignal = 10 ^ (_snsrState.Pk2PkSignalNoise / 10.0)
                '-- Calculate the simuated current signal power level (linear watts)
                pwrNow = 1.0E-03 * (10 ^ (_snsrState.SimulatedPower / 10))
                '-- Calculate the minimum and maximum amplitudes
                pwr_min = 2 * pwrNow * Rsignal / (1 + Rsignal)
                ' The two bounds average to pwrNow and their ratio equals Rsignal. With 0 dBm (1
                ' mW) and 3 dB of peak-to-peak noise, Rsignal is about 1.995, the bounds are about
                ' 1.332 mW and 0.668 mW, and the signal is drawn uniformly between them.
                pwr_max = 2 * pwrNow - pwr_min
                '-- Adjust the simulated signal level to match current level plus of noise
                _signal_value = pwr_max + Rnd() * (pwr_min - pwr_max)
            End If
        End If
        ' Total power is sum of signal and noise.
        '  noise varriable for the sake of noise, fix at about -90 dBm
        rtnVal = 10 * Math.Log10((0.0000000000001 + Rnd() * (0.0000000015) + _signal_value) / 1.0E-03)

        ' Perform averages if there has been a previous measurement
        If Not Double.IsNaN(prevVal) Then
            ' ResetAveraging restarts the counter, so the next reading gets full weight and the
            ' average starts over.
            If _snsrState.ResetAveraging Then
                avgCntr = 1
            Else
                avgCntr = avgCntr + 1
            End If
            ' The weight is 1/min(count, Averages): the first Averages readings form a running
            ' mean, and after that each reading gets a fixed weight of 1/Averages. With Averages =
            ' 4 the weights go 1, 1/2, 1/3, 1/4, 1/4 and so on. The average is taken on dBm
            ' values, not on watts.
            avgWt = 1 / IIf(avgCntr < _snsrState.Averages, avgCntr, _snsrState.Averages)
            If Not Double.IsNaN(prevVal) Then
                rtnVal = (rtnVal * avgWt) + (1 - avgWt) * prevVal
            End If
        End If
        prevVal = rtnVal
        If _snsrState.Gain2CorrectionState Then
            rtnVal = rtnVal + _snsrState.Gain2Correction
        End If

        ' If duty cycle is set then increase the value by:
        If _snsrState.DutyCycleState Then
            ' A duty cycle of 25 percent adds 10 * log10(4), about 6.02 dB.
            rtnVal = rtnVal + 10 * Math.Log10(100.0 / _snsrState.DutyCycle)
        End If

        ' Forward new measurement data to any measurement sinks
        RaiseEvent NewData(Me, rtnVal)

        If IsNumeric(rtnVal) Then
            ' Log data if required
            If Not IsNothing(logStream) And logData Then
                logStream.WriteLine(DataLogString(rtnVal))
                logStream.Flush()
            End If
        End If

        ' Update min/max hold values
        If ctxMinHold.Checked() Then
            If Double.IsNaN(minMaxHoldValue) Then
                minMaxHoldValue = rtnVal
            Else
                minMaxHoldValue = CDbl(IIf(rtnVal < minMaxHoldValue, rtnVal, minMaxHoldValue))
            End If
        Else
            If Double.IsNaN(minMaxHoldValue) Then
                minMaxHoldValue = rtnVal
            Else
                minMaxHoldValue = CDbl(IIf(rtnVal > minMaxHoldValue, rtnVal, minMaxHoldValue))
            End If
        End If

        ' Update program tickler:
        Dim idx As Integer = tsTickler.Tag + 1
        ' The tickler shows the character at the stored index, then stores the next index,
        ' wrapping to the start after the last character.
        If idx > tickleCharacters.GetUpperBound(0) Then
            idx = tickleCharacters.GetLowerBound(0)
        End If
        tsTickler.Text = tickleCharacters(CInt(tsTickler.Tag))
        tsTickler.Tag = idx.ToString

        ' The hold label stays empty when nothing is held yet or when the hold display is switched
        ' off.
        If Double.IsNaN(minMaxHoldValue) Or _
                ctxOff.Checked Then
            lblMinMaxHold.Text = Nothing
        Else
            Select Case _snsrState.Units
                Case MEAS_UNITS.dBm
                    lblMinMaxHold.Text = String.Format("{0,8}", minMaxHoldValue.ToString("F3")) & " dBm"
                Case MEAS_UNITS.W
                    lblMinMaxHold.Text = ConvertWatts2PrefixedWatts_String(1.0E-03 * (10 ^ (minMaxHoldValue / 10.0)), 3)
            End Select
        End If

        Me.Refresh()
    End Sub

    Private Sub tmrMeasGen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSimGen.Tick
        MakeASingleMeasurement()
    End Sub

    ''' <summary>
    ''' Any of these items clears the held value and its label, so switching between min and max, or
    ''' toggling Off, always restarts the hold from the next reading.
    ''' </summary>
    Private Sub ctxMaxMinReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxOff.Click, _
                ctxMaxMinReset.Click, ctxMaxHold.Click, ctxMinHold.Click, ctxReset.Click
        If sender Is ctxOff Then
            ctxOff.Checked = Not ctxOff.Checked
        ElseIf sender Is ctxMaxHold Then
            ctxMinHold.Checked = False
            ctxMaxHold.Checked = True
        ElseIf sender Is ctxMinHold Then
            ctxMinHold.Checked = True
            ctxMaxHold.Checked = False
        ElseIf sender Is ctxMaxMinReset Then
            minMaxHoldValue = Double.NaN
        End If
        lblMinMaxHold.Text = Nothing
        minMaxHoldValue = Double.NaN
    End Sub

#End Region

#Region "Sizing Menu Events"
    ''' <summary>
    ''' Each button first unchecks both lock and unlock and then checks the one that matches the new
    ''' border style.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOptimizeSize.Click, _
            cmdLockSize.Click, cmdUnlockSize.Click, cmdOptimizeAndLock.Click
        cmdLockSize.Checked = False
        cmdUnlockSize.Checked = False
        If sender Is cmdOptimizeSize Then
            Me.FormBorderStyle = FormBorderStyle.Sizable
            OptimizeSize = True
            Me.MinimizeBox = True
            Me.MaximizeBox = True
            cmdUnlockSize.Checked = True
            Me.Refresh()
        ElseIf sender Is cmdLockSize Then
            Me.FormBorderStyle = FormBorderStyle.Fixed3D
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            cmdLockSize.Checked = True
        ElseIf sender Is cmdUnlockSize Then
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.MinimizeBox = True
            Me.MaximizeBox = True
            Me.Refresh()
            cmdUnlockSize.Checked = True
        ElseIf sender Is cmdOptimizeAndLock Then
            ' The border is left sizable until Refresh has run the synchronous optimize paint that
            ' resizes the form. Only then is it fixed, so the resize is not blocked.
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            OptimizeSize = True
            Me.Refresh()
            Me.FormBorderStyle = FormBorderStyle.Fixed3D
            cmdLockSize.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Unlocks first so the size can be changed, restores DEFAULT_SIZE, and then optimizes and
    ''' locks again.
    ''' </summary>
    Private Sub DefaultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultToolStripMenuItem.Click
        cmdUnlockSize.PerformClick()
        Me.Size = DEFAULT_SIZE
        cmdOptimizeAndLock.PerformClick()
    End Sub

#End Region

#Region "Trigger Event and Latency Menu Events"
    Private Sub MsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsToolStripMenuItem.Click, _
            mnuSlowest.Click, mnuVerySlow.Click, mnuSlow.Click, mnuMediumSlow.Click, _
            mnuMedium.Click, mnuMediumFast.Click, mnuFast.Click, _
            mnuVeryFast.Click, mnuFastest.Click
        Dim mnuItem = CType(sender, ToolStripMenuItem)
        Dim itm As ToolStripMenuItem

        ' Makes the latency items behave as a single choice; the chosen item's Tag holds the timer
        ' interval in milliseconds.
        For Each itm In mnuLatency.DropDownItems
            itm.Checked = False
        Next
        mnuItem.Checked = True
        tmrSimGen.Interval = CInt(mnuItem.Tag)
    End Sub
#End Region

#Region "IMeasurementSource Implementation"
    Public Event Disconnect As IMeasurementSource.DisconnectEventHandler Implements IMeasurementSource.Disconnect

    Public ReadOnly Property Identity() As TreeNode Implements IMeasurementSource.Identity
        Get
            Return SensorIdentity
        End Get
    End Property

    Public ReadOnly Property Idx() As Integer Implements IMeasurementSource.Idx
        Get
            Return devIdx
        End Get
    End Property

    Public Event NewData As IMeasurementSource.NewDataEventHandler Implements IMeasurementSource.NewData
    Public Event NewOffset As IMeasurementSource.NewOffsetEventHandler Implements IMeasurementSource.NewOffset

    Private _newMeasurementSink As Boolean

    ''' <summary>
    ''' Sends NewOffset when the total offset (duty cycle plus gain correction) changes, or when a
    ''' sink window has just been opened. This way a new sink receives the current offset even
    ''' though the value has not changed. For example, a 50 percent duty cycle plus a 2 dB gain
    ''' correction gives about 5.01 dB. The Static past_offset is kept separately for each form
    ''' instance.
    ''' </summary>
    Friend Sub UpdateOffsets()
        Static past_offset As Double = 0

        Dim new_offset As Double = 0

        If _snsrState.DutyCycleState Then
            ' A duty cycle of zero or less adds no offset, which keeps 100 / DutyCycle from being
            ' evaluated.
            If _snsrState.DutyCycle > 0 Then
                ' If duty cycle is set then increase the value by:
                new_offset = 10 * Math.Log10(100.0 / _snsrState.DutyCycle)
            End If
        End If
        If _snsrState.Gain2CorrectionState Then
            new_offset = new_offset + _snsrState.Gain2Correction
        End If
        If new_offset <> past_offset Or _newMeasurementSink Then
            past_offset = new_offset
            ' Forward new Offset data to any measurement sinks
            RaiseEvent NewOffset(Me, past_offset)
            _newMeasurementSink = False
        End If
    End Sub

    Public ReadOnly Property Path() As String Implements IMeasurementSource.Path
        Get
            Return devPath
        End Get
    End Property

    Public ReadOnly Property SN() As String Implements IMeasurementSource.SN
        Get
            Return devSN
        End Get
    End Property

    Private Sub MeterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeterToolStripMenuItem.Click
        Dim frm As frmMeter

        frm = New frmMeter
        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        ' Flags the new sink so that the next UpdateOffsets call sends it the current offset.
        _newMeasurementSink = True
    End Sub

    Private Sub mnuShowStripChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StripChartToolStripMenuItem.Click
        Dim frm As frmStripChart

        frm = New frmStripChart
        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        _newMeasurementSink = True
    End Sub

    Private Sub mnuShowLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoggerToolStripMenuItem.Click
        Dim frm As frmLogger

        frm = New frmLogger
        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        _newMeasurementSink = True
    End Sub

    Private Sub MeasurementToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MeasurementToolStripMenuItem1.Click
        Dim frm As frmMeasurement

        frm = New frmMeasurement
        frm.MdiParent = frmMain
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        _newMeasurementSink = True
    End Sub

    ''' <summary>
    ''' Lists the open measurement sinks, leaving out sensors, simulated sensors and meters, and
    ''' shows a strip chart only if it has a free slot for this serial number. A window whose title
    ''' contains the serial number counts as already attached and is preselected. After OK, this
    ''' source is added to selected windows that do not yet carry it and removed from unselected
    ''' windows that do. The dialog is shown only if at least one window was listed.
    ''' </summary>
    Private Sub ExistingWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExistingWindowToolStripMenuItem.Click
        Dim TakeIDPrint_OneTimeOnlyFlag As Boolean = False
        Dim dlg As dlgSelectMeasurementSinks
        Dim frm As Form
        Dim selectedStrings As String()

        dlg = New dlgSelectMeasurementSinks
        For Each frm In frmMain.MdiChildren
            If Not TypeOf (frm) Is frmSensor And Not TypeOf (frm) Is frmSimSensor Then
                If TypeOf (frm) Is IMeasurementSink And Not TypeOf (frm) Is frmMeter Then
                    If TypeOf (frm) Is frmStripChart Then
                        If CType(frm, frmStripChart).DataSourceSlotAvailable(SN) Then
                            TakeIDPrint_OneTimeOnlyFlag = True
                            dlg.AddName(frm.Text, frm.Text.Contains(SN))
                        End If
                    Else
                        TakeIDPrint_OneTimeOnlyFlag = True
                        dlg.AddName(frm.Text, frm.Text.Contains(SN))
                    End If
                End If
            End If
        Next

        If TakeIDPrint_OneTimeOnlyFlag Then
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                selectedStrings = dlg.GetSelectedNames
                If selectedStrings.Count > 0 Then
                    For Each frm In frmMain.MdiChildren
                        If Not TypeOf (frm) Is frmSensor Then
                            If Not frm.Text.Contains(SN) Then
                                If TypeOf (frm) Is IMeasurementSink Then
                                    Dim sink As IMeasurementSink = CType(frm, IMeasurementSink)
                                    Dim str As String
                                    For Each str In selectedStrings
                                        If str = frm.Text Then
                                            sink.AddSource(Me)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
                selectedStrings = dlg.GetUnselectedNames
                If selectedStrings.Count > 0 Then
                    For Each frm In frmMain.MdiChildren
                        If Not TypeOf (frm) Is frmSensor Then
                            If frm.Text.Contains(SN) Then
                                If TypeOf (frm) Is IMeasurementSink Then
                                    Dim sink As IMeasurementSink = CType(frm, IMeasurementSink)
                                    Dim str As String
                                    For Each str In selectedStrings
                                        If str = frm.Text Then
                                            sink.RemoveSource(Me)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer is stopped while the menu and property page change and re-enabled only in
    ''' continuous mode. cmdMeas.Enabled doubles as the single-mode flag that the other handlers
    ''' check before restarting the timer.
    ''' </summary>
    Private Sub mnuContinuousSingle(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTSContinuous.Click, mnuTSSingle.Click
        tmrSimGen.Enabled = False 'Turn trigger off before messing with property pages

        mnuTSSingle.Checked = (sender Is mnuTSSingle)
        mnuTSContinuous.Checked = (sender Is mnuTSContinuous)
        cmdMeas.Enabled = (sender Is mnuTSSingle)

        If mnuTSContinuous.Checked Then
            cmdMeas.BackColor = Color.FromKnownColor(KnownColor.Control)
            cmdMeas.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            cmdMeas.Enabled = False
        Else
            cmdMeas.BackColor = Color.Green
            cmdMeas.ForeColor = Color.White
            cmdMeas.Enabled = True
        End If
        CType(MdiParent, frmMain).pg.Refresh()

        tmrSimGen.Enabled = mnuTSContinuous.Checked
    End Sub

    Private Sub cmdMeas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMeas.Click
        MakeASingleMeasurement()
    End Sub

    ''' <summary>
    ''' Measurements are paused while the dialog is open. NaN from the dialog means the input could
    ''' not be parsed, so the old value is kept. Exceptions are swallowed, and the Finally block
    ''' restarts the timer only in continuous mode.
    ''' </summary>
    Private Sub lblAveragesValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAveragesValue.Click
        Dim dlg As New frmSetAverages
        Dim dval As Double

        tmrSimGen.Enabled = False
        Try
            dlg.Averages = _snsrState.Averages
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                dval = dlg.Averages
                If Not Double.IsNaN(dval) Then ' could not parse value to number
                    _snsrState.Averages = dlg.Averages
                    lblAveragesValue.Text = dlg.Averages.ToString
                Else
                    MessageBox.Show("Averages must be a value from 1 to 1024", "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                CType(MdiParent, frmMain).pg.Refresh()
            End If
        Catch ex As Exception

        Finally
            ' Pending window messages are handled before the timer starts again.
            Application.DoEvents()
            If Not cmdMeas.Enabled Then
                tmrSimGen.Enabled = True
            End If
        End Try
    End Sub

    Friend Sub UpdateAverages(ByVal newAvgs As Integer)
        lblAveragesValue.Text = newAvgs
    End Sub

    Private Sub lblFreqValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFreqValue.Click
        Dim frm As frmSetFrequency

        frm = New frmSetFrequency
        tmrSimGen.Enabled = False
        Try
            frm.Frequency = _snsrState.Frequency
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                _snsrState.Frequency = frm.Frequency
                CType(MdiParent, frmMain).pg.Refresh()
                lblFreqValue.Text = frm.FrequencyString
            End If
        Catch ex As Exception

        Finally
            Application.DoEvents()
            If Not cmdMeas.Enabled Then
                tmrSimGen.Enabled = True
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Creates a frequency dialog only to use its FrequencyString formatting for the label; the
    ''' dialog is never shown.
    ''' </summary>
    Friend Sub UpdateFrequency(ByVal newFreq As Double)
        Dim frm As New frmSetFrequency

        frm.Frequency = newFreq
        lblFreqValue.Text = frm.FrequencyString
    End Sub

    ''' <summary>
    ''' If a log is already open, the user may keep it, and any answer other than Yes leaves logging
    ''' and the timer as they were. Yes closes the stream and disables both log-mode items. A new
    ''' file name is only recorded here; logging starts when Log Overwrite or Log Append is chosen.
    ''' The hint about that appears once for each form instance.
    ''' </summary>
    Private Sub mnuSendDataToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendDataToFile.Click
        Static ReadMeShownOnce As Boolean = False
        tmrSimGen.Enabled = False

        If Not IsNothing(logStream) Then
            Dim result As Windows.Forms.DialogResult
            result = MessageBox.Show("You are currently logging data to:" & vbNewLine & vbNewLine & _
                                     logDataFile & vbNewLine & vbNewLine & _
                                     "Do you wish to stop logging to this file and start logging to a new file?", _
                                     "Log Data to File", MessageBoxButtons.YesNoCancel)
            ' Cancel or not yes -> leave
            If result <> Windows.Forms.DialogResult.Yes Then
                If Not cmdMeas.Enabled Then
                    tmrSimGen.Enabled = True
                End If
                Return
            End If
            ' retruned DialogResult.Yes then set up to continue..

            logData = False
            logDataFile = Nothing
            logStream.Close()
            logStream = Nothing

            mnuLogOverwriteEnabled.Checked = False
            mnuLogAppendEnabled.Checked = False
            mnuLogOverwriteEnabled.Enabled = False
            mnuLogAppendEnabled.Enabled = False
        End If

        ' The default name is the dialog's Tag prefix plus the current date, time and
        ' milliseconds, with path and time separators replaced by underscores.
        dlgSendDataToFile.FileName = dlgSendDataToFile.Tag.ToString & _
                                     Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & _
                                     "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        dlgSendDataToFile.Title = "Set Log File Name"
        If dlgSendDataToFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            logData = False
            If Not IsNothing(logStream) Then
                logStream.Close()
                logStream = Nothing
            End If
            logDataFile = dlgSendDataToFile.FileName

            If Not ReadMeShownOnce Then
                ReadMeShownOnce = True
                MessageBox.Show("To begin logging select ""Log Overwrite"" or ""Log Append"".", "Log Data", MessageBoxButtons.OK)
            End If

            mnuLogOverwriteEnabled.Enabled = True
            mnuLogAppendEnabled.Enabled = True
        End If

        If Not cmdMeas.Enabled Then
            tmrSimGen.Enabled = True
        End If
    End Sub

    Private Sub CurrentLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentLogFileToolStripMenuItem.Click
        If logDataFile = Nothing Then
            MessageBox.Show("No file has been set or selected. To log data you must first ""Set Log File...""." _
                            , "Log Data File", MessageBoxButtons.OK)
        Else
            MessageBox.Show("File path and name is: " + vbNewLine + vbNewLine + logDataFile, "Log Data File", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Toggles overwrite logging. Starting it truncates the file, writes the header line, resets
    ''' the index to 1 and disables Append, so only one mode can be active. Stopping it closes the
    ''' stream and enables Append again.
    ''' </summary>
    Private Sub mnuLogOverwriteEnabled_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogOverwriteEnabled.Click
        tmrSimGen.Enabled = False
        If mnuLogOverwriteEnabled.Checked Then
            logStream.Close()
            logStream = Nothing
            logData = False
            mnuLogAppendEnabled.Enabled = True
            mnuLogOverwriteEnabled.Checked = False
        Else
            logStream = New IO.StreamWriter(logDataFile, False)
            logData = True
            mnuLogAppendEnabled.Enabled = False
            mnuLogOverwriteEnabled.Checked = True
            logDataIndex = 1
            logStream.WriteLine("PMA-12 Log" & vbTab & "1.0")
        End If
        If Not cmdMeas.Enabled Then
            tmrSimGen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles append logging. An empty file gets the header line; an existing file is scanned so
    ''' the numbering continues from its last row.
    ''' </summary>
    Private Sub mnuLogAppendEnabled_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogAppendEnabled.Click
        Dim initLogDataIndex As Integer
        tmrSimGen.Enabled = False
        If mnuLogAppendEnabled.Checked Then
            logStream.Close()
            logStream = Nothing
            logData = False
            mnuLogOverwriteEnabled.Enabled = True
            mnuLogAppendEnabled.Checked = False
        Else
            logStream = New IO.StreamWriter(logDataFile, True)
            logData = True
            mnuLogOverwriteEnabled.Enabled = False
            mnuLogAppendEnabled.Checked = True
            If logStream.BaseStream.Length = 0 Then
                logStream.WriteLine("PMA-12 Log" & vbTab & "1.0")
            Else
                Dim ln As String
                Dim aryStr() As String
                Dim fnd As Boolean = False

                ' if file already exists then we open it with read access
                ' read through the last line, then increment the line count
                logStream.Close()
                ' The writer is closed before this reader opens the same file and reopened after
                ' it. Rows count only if they have at least five tab-separated fields and a
                ' numeric first field, and the last such row wins: a last row starting "0000123"
                ' makes the next index 124.
                With New IO.StreamReader(logDataFile)
                    Do Until .EndOfStream
                        ln = .ReadLine
                        If ln.Trim.Length > 0 Then
                            aryStr = ln.Split(vbTab)
                            If aryStr.GetUpperBound(0) >= 4 Then
                                ' if count >=5 and if cell 0 contains a number...
                                If IsNumeric(aryStr(0)) Then
                                    initLogDataIndex = CLng(aryStr(0))
                                    fnd = True
                                End If
                            End If
                        End If
                    Loop
                    If fnd Then
                        logDataIndex = initLogDataIndex + 1
                    End If
                    .Close()
                End With

                logStream = New IO.StreamWriter(logDataFile, True)
            End If
        End If
        If Not cmdMeas.Enabled Then
            tmrSimGen.Enabled = True
        End If
    End Sub

#End Region

#Region "State Routines and Properties"
    ''' <summary>
    ''' Stops measurements; ResumeMeasurements restarts them only in continuous mode, so a pause
    ''' never leaves single mode running on the timer.
    ''' </summary>
    Friend Sub PauseMeasurements()
        tmrSimGen.Enabled = False
    End Sub

    Friend Sub ResumeMeasurements()
        If Not cmdMeas.Enabled Then
            tmrSimGen.Enabled = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The simulator keeps no error queue, so this handler always reports that the queue is empty.
    ''' </summary>
    Private Sub cmdErrorMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErrorMsgs.Click
        MessageBox.Show("Error message queue is empty, no error messages", "Show Error Messages: " & devSN, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
