' Methods of frmSensor that its files call but no file declared. The short ones are written from
' their callers; ReadSensorState, SetupButtons and SetupMenus belong to the measurement loop of
' issue 9 and hold no work yet.
Partial Public Class frmSensor

    ''' <summary>
    ''' The area the reading is drawn in: the client area less the strips and panels docked at the
    ''' top and bottom (as in frmMeasurement).
    ''' </summary>
    Private Sub CalculateNewDrawingRectangle()
        Dim tmp As Drawing.Size = Me.ClientSize

        Me.drawingRect = New Drawing.RectangleF(0, Me.t_DockingOffset, tmp.Width, tmp.Height - Me.t_DockingOffset - Me.b_DockingOffset - 2)
    End Sub

    ''' <summary>
    ''' Stops the measurement loop: the latency timer, the time-out bar and any read in progress.
    ''' Returns True only if measurements were running, so the caller resumes only what it paused.
    ''' </summary>
    Friend Function PauseMeasurements() As Boolean
        Dim wasMeasuring As Boolean
        SyncLock slObject
            wasMeasuring = measState.measure Or measLatencyTimer.Enabled
            measLatencyTimer.Stop()
            measState.measure = False
            pbTimeOut.StopTMO()
            If wasMeasuring Then _snsr.Abort()
        End SyncLock
        Return wasMeasuring
    End Function

    ''' <summary>
    ''' Starts the loop again after PauseMeasurements: the continuous states re-arm the latency
    ''' timer; in single mode the next measurement waits for the Measure button.
    ''' </summary>
    Friend Sub ResumeMeasurements()
        frmSensor_MeasurementLoopRestart(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Drains the sensor's error queue into storedErrorMessages, which cmdErrorMsgs shows and
    ''' empties, and marks the button while messages wait there.
    ''' </summary>
    Friend Sub ReadAndStoreErrorMessages()
        Dim errors() As String = GetErrorMessages()
        If IsNothing(storedErrorMessages) Then storedErrorMessages = {}
        For Each msg As String In errors
            ReDim Preserve storedErrorMessages(storedErrorMessages.Length)
            storedErrorMessages(storedErrorMessages.GetUpperBound(0)) = msg
        Next
        If storedErrorMessages.Length > 0 Then
            Me.cmdErrorMsgs.ButtonBackColor = Color.Red
            Me.cmdErrorMsgs.ButtonTextColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Puts the activity indicator back on its first character.
    ''' </summary>
    Private Sub ResetTickleCharacter()
        tsTickler.Tag = tickleCharacters.GetLowerBound(0)
        tsTickler.Text = tickleCharacters(tsTickler.Tag)
    End Sub

    ''' <summary>
    ''' Reads back from the sensor the settings named in the command mask (SetCmdMask) into
    ''' _snsrState. Issue 9 (the measurement loop).
    ''' </summary>
    Friend Sub ReadSensorState()
    End Sub

    ''' <summary>
    ''' Enables the buttons for the current mode and measurement state. Issue 9.
    ''' </summary>
    Friend Sub SetupButtons()
    End Sub

    ''' <summary>
    ''' Enables the menus for the current mode and measurement state. Issue 9.
    ''' </summary>
    Friend Sub SetupMenus()
    End Sub

End Class
