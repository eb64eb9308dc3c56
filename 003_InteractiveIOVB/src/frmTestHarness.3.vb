' Drives an interactive console for devices reached through the HID_SICL interface: the user picks
' a device, sends text commands or stored macros, reads replies, and may log the session to a
' file. Load builds the interface, a timeout worker and a threaded reader, then fills the device
' list, whose selection sets devIdx and devPath for every send and read. SendCommand writes
' through ifcSICL, labels each line from the shared counter cmdCntr and, for a query with Auto
' Query on, starts Read and pumps messages until the reader and timeout worker finish. The reader
' calls ReadDoneCallback, which moves itself onto the UI thread and appends the numbered reply to
' the unformatted and formatted boxes. The flags doneTyping, iwriteInProgress and ireadInProgress
' gate sends, and logData with logStream gates file output. Macros are stored through macroManager
' and built from the sent lines selected in the formatted box.
Option Explicit On
Option Strict On
Partial Public Class frmTestHarness
    Inherits System.Windows.Forms.Form


#Region "Member Declarations"

    ''' <summary>
    ''' Upper bound checked by cmdIncreaseFontSize_Click; MIN_FONT_SIZE is the matching lower bound
    ''' in cmdDecreaseFontSize_Click, so currFontSize stays between the two.
    ''' </summary>
    Private Const MAX_FONT_SIZE As Long = 20

#End Region


#Region "Controls"

    ''' <summary>
    ''' Order matters here: ireadTh must exist before a timeout menu item is clicked, because
    ''' mnuTMO_1s_Click writes ireadTh.tmo_ms. ifcSICL must be initialized before
    ''' cmdRefreshList_Click asks it for devices.
    ''' </summary>
    Private Sub frmTestHarness_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ifcSICL = New HID_SICL.HID_SICL.HID_SICL
        ifcSICL.iinit()
        bkTMOWkr = New BackgroundTimeOutWorker(TMO_ms, pbTimeOut, tmoLbl, bkWrkr)
        ' The reader receives ReadDoneCallback and the timeout worker, and calls the callback from
        ' its own thread when a read ends.
        ireadTh = New HID_SICL_threaded_iread(AddressOf ReadDoneCallback, bkTMOWkr)
        cboCommands.MasterList = cmds
        ' The checked timeout item sets TMO_ms, lblTMO and the read timeout.
        For Each item As ToolStripMenuItem In ToolStripLabel2.DropDownItems
            If item.Checked Then item.PerformClick()
        Next
        ' Fills the device list once at start; later refreshes come from the DeviceAddedOrRemoved
        ' event.
        cmdRefreshList.PerformClick()
    End Sub

    Private Sub cmdSensorInfo_Click(sender As System.Object, e As System.EventArgs) Handles cmdSensorInfo.Click
        ' The same swap, send and restore steps as cmdSYST_ERR_QM_Click.
        If devIdx = 0 Then Exit Sub
        Dim lastCmd As String = cboCmdAndParameters.Text
        cboCmdAndParameters.Text = "*IDN?"
        cmdSendCmd.PerformClick()
        cboCmdAndParameters.Text = lastCmd
    End Sub

    Private Sub chkBinaryRead_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBinaryRead.CheckedChanged
        ' Copied to the reader on each change of the checkbox rather than read from the form at
        ' read time.
        ireadTh.binaryRead = chkBinaryRead.Checked
    End Sub

    ''' <summary>
    ''' Flips every non-Nothing button in blinkingButton between the highlight and normal colour on
    ''' each tick, so one full on/off cycle takes two ticks.
    ''' </summary>
    Private Sub tmrBlink_Tick(sender As System.Object, e As System.EventArgs) Handles tmrBlink.Tick
        For Each b As Button In blinkingButton
            If Not IsNothing(b) Then
                If b.BackColor = SystemColors.Highlight Then
                    b.BackColor = SystemColors.Control
                Else
                    b.BackColor = SystemColors.Highlight
                End If
            End If
        Next
    End Sub

#End Region


#Region "Read Related"

    ''' <summary>
    ''' Called from the reader thread, this runs twice per reply: the first call only queues itself
    ''' on the UI thread through BeginInvoke and returns, and the second call does the display and
    ''' logging work.
    ''' </summary>
    Private Sub ReadDoneCallback(ByVal txt As String, ByVal status As Integer)

        Try

            ' BeginInvoke does not wait, so the reader thread is released at once; the controls
            ' below may only be touched on the UI thread.
            If Me.InvokeRequired Then
                Dim d As New HID_SICL_threaded_iread.CallBackFunction(AddressOf ReadDoneCallback)
                Me.BeginInvoke(d, New Object() {txt, status})
            Else

                Dim sb1 As New System.Text.StringBuilder
                Dim sb2 As New System.Text.StringBuilder
                ' Any nonzero status turns the button red here; the bit test at the end of this
                ' branch sets the colour that is left showing.
                If status <> 0 Then
                    cmdSYST_ERR_QM.ForeColor = System.Drawing.Color.Red
                Else
                    cmdSYST_ERR_QM.ForeColor = Drawing.Color.FromKnownColor(KnownColor.ControlText)
                End If

                ' Multi-line replies are shown as rows when Pretty Format is on: the text is split
                ' on line feeds and commas become tabs, so "1,2" & Lf & "3,4" gives the rows
                ' "1<tab>2" and "3<tab>4".
                If txt.Contains(ControlChars.Lf) And chkPrettyFormat.Checked Then

                    Dim arr() As String = txt.Split(ControlChars.Lf)
                    ' With chkLog clear, both boxes are rebuilt from their current text plus the
                    ' new rows; with it checked, the rows are appended instead.
                    If chkLog.Checked = False Then
                        sb1.Append(txtUnformattedBuffer.Text)
                        ' NxtCntrStrIn advances cmdCntr, and the CurCntrStrIn call for the
                        ' formatted box then reuses that number, so both boxes label this reply
                        ' alike.
                        sb1.Append(NxtCntrStrIn)
                        sb1.Append(ControlChars.CrLf)
                        sb2.Append(txtFormattedBuffer.Text)
                        sb2.Append(CurCntrStrIn)
                        sb2.Append(ControlChars.CrLf)
                        For i As Long = LBound(arr) To UBound(arr)
                            sb1.Append(arr(CInt(i)).Replace(",", ControlChars.Tab))
                            sb1.Append(ControlChars.CrLf)
                            sb2.Append(arr(CInt(i)).Replace(",", ControlChars.Tab))
                            sb2.Append(ControlChars.CrLf)
                        Next
                        Dim str1 As String = sb1.ToString
                        txtUnformattedBuffer.Text = str1
                        If logData Then
                            If Not IsNothing(logStream) Then
                                ' Trim(Chr(0)) strips NUL characters from both ends before the
                                ' text reaches the file; Flush after each write keeps the file up
                                ' to date if the program stops.
                                logStream.WriteLine(str1.Trim(Chr(0)))
                                logStream.Flush()
                            End If
                        End If
                        txtFormattedBuffer.Text = sb2.ToString
                    Else
                        Dim str1 As String
                        ' In this mode the log gets the counter header on its own line, then each
                        ' row below as a separate write.
                        str1 = NxtCntrStrIn + ControlChars.CrLf
                        If logData Then
                            If Not IsNothing(logStream) Then
                                logStream.WriteLine(str1.Trim(Chr(0)))
                                logStream.Flush()
                            End If
                        End If
                        txtFormattedBuffer.AppendText(CurCntrStrIn + ControlChars.CrLf)
                        ' AppendText adds each row to the end of both boxes without reassigning
                        ' their whole Text.
                        For i As Long = LBound(arr) To UBound(arr)
                            Dim str2 As String = arr(CInt(i)).Replace(",", ControlChars.Tab) & ControlChars.CrLf
                            txtUnformattedBuffer.AppendText(str2)
                            If logData Then
                                If Not IsNothing(logStream) Then
                                    logStream.WriteLine(str2.Trim(Chr(0)))
                                    logStream.Flush()
                                End If
                            End If
                            txtFormattedBuffer.AppendText(arr(CInt(i)).Replace(",", ControlChars.Tab))
                            txtFormattedBuffer.AppendText(ControlChars.CrLf)
                        Next
                    End If
                Else
                    ' Single-line replies, or any reply when Pretty Format is off, are shown as
                    ' received and also in lblRead.
                    If chkLog.Checked = False Then
                        lblRead.Text = txt
                        ' Trim drops surrounding whitespace, including a line break at the reply's
                        ' end, so the reply joins its counter header on one line.
                        Dim str As String = txtUnformattedBuffer.Text + NxtCntrStrIn + txt.Trim
                        txtUnformattedBuffer.Text = str
                        If logData Then
                            If Not IsNothing(logStream) Then
                                logStream.WriteLine(str.Trim(Chr(0)))
                                logStream.Flush()
                            End If
                        End If
                        txtFormattedBuffer.Text = txtFormattedBuffer.Text + CurCntrStrIn() + txt.Trim
                    Else
                        lblRead.Text = txt
                        Dim str As String
                        ' In log mode the unformatted box keeps the reply untrimmed, while the log
                        ' line gets the counter plus the reply with NULs and then whitespace
                        ' trimmed.
                        str = txtUnformattedBuffer.Text + NxtCntrStrIn + txt
                        txtUnformattedBuffer.Text = str
                        If logData Then
                            If Not IsNothing(logStream) Then
                                logStream.WriteLine(CurCntrStrIn + txt.Trim(Chr(0)).Trim)
                                logStream.Flush()
                            End If
                        End If
                        ' The formatted box gets its own line break after each reply in this mode.
                        txtFormattedBuffer.AppendText(CurCntrStrIn + txt)
                        txtFormattedBuffer.AppendText(ControlChars.CrLf)
                    End If
                End If
                ' Bit value 4 of status alone decides the colour left on cmdSYST_ERR_QM: status 5
                ' (4+1) leaves it red, while status 3 (2+1) leaves the default text colour.
                If (status And 4) <> 0 Then
                    cmdSYST_ERR_QM.ForeColor = System.Drawing.Color.Red
                Else
                    cmdSYST_ERR_QM.ForeColor = Drawing.Color.FromKnownColor(KnownColor.ControlText)
                End If
            End If

        Catch ex As Exception
            ' A failure while showing the reply is only written to debug output; the reply is lost
            ' but the form keeps running.
            Debug.WriteLine("Exception: " + ex.Message)
        End Try
    End Sub

    Private Sub cmdGetBuffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetBuffer.Click
        ' Manual read, for replies not fetched by Auto Query.
        Me.Read()
    End Sub

    ''' <summary>
    ''' Starts a threaded read of the selected device; ReadDoneCallback shows the reply.
    ''' </summary>
    Private Sub Read()
        ' devIdx 0 means no device is selected, since listed devices are numbered from 1. The
        ' current selection is copied to the reader before each start, so a change of device
        ' applies from the next read.
        If devIdx = 0 Then Exit Sub
        ireadTh.devIdx = devIdx
        ireadTh.devPath = devPath
        ireadTh.StartRead()
    End Sub

    ''' <summary>
    ''' Advances cmdCntr: 41 gives "0000042 ← ".
    ''' </summary>
    Private Function NxtCntrStrIn() As String
        cmdCntr += 1
        Return CurCntrStrIn()
    End Function

    Private Function CurCntrStrIn() As String
        ' Returns the label for the current count without changing it; used after NxtCntrStrIn so
        ' one reply carries one number.
        Return cmdCntr.ToString(CNTR_FMT_STR) & IN_ARROW
    End Function
#End Region


#Region "Send Related"

    Private Sub cboCmdAndParameters_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboCmdAndParameters.KeyDown
        ' Keys act only with Auto Send checked: Enter sends the box text, and Ctrl+T repeats a
        ' macro udRepeatCnt times.
        If chkAutoSend.Checked = True Then
            If e.KeyCode = Keys.Enter Then
                ' SendCommand runs only when doneTyping is True and then clears it, so every send
                ' path sets it first.
                doneTyping = True
                Me.SendCommand(Nothing)
            ElseIf e.Control And e.KeyCode = Keys.T Then
                If cboCmdAndParameters.Text.Contains("#") Then
                    Dim sw As New Stopwatch
                    Dim repeatCnt As Integer
                    Try
                        ' While spoolText is True, SendCommand collects its sent lines in sbSpool
                        ' instead of the text box; they are shown at once in the Finally block,
                        ' after the stopwatch has stopped, so the timing covers the sends and not
                        ' the redraws.
                        Me.sbSpool = New System.Text.StringBuilder
                        Me.spoolText = True
                        sw.Start()
                        repeatCnt = Convert.ToInt32(Me.udRepeatCnt.Value)
                        For i As Integer = 1 To repeatCnt
                            ' Set again on each pass because SendCommand clears it.
                            doneTyping = True
                            SendCommand(Nothing)
                        Next
                        sw.Stop()
                    Catch ex As Exception
                    Finally
                        ' Finally runs even when a send throws and the exception is dropped, so
                        ' spooling is switched off and whatever was sent is shown with the timing
                        ' line.
                        Me.spoolText = False
                        Me.txtFormattedBuffer.AppendText(Me.sbSpool.ToString)
                        Me.txtFormattedBuffer.AppendText(non_command_leader & cboCmdAndParameters.Text _
                            & " was repeated " & Me.udRepeatCnt.Value.ToString & " times in " _
                            & sw.ElapsedMilliseconds & " ms" & ControlChars.CrLf)
                        Dim logInfo As String = non_command_leader & cboCmdAndParameters.Text _
                            & " was repeated " & Me.udRepeatCnt.Value.ToString & " times in " _
                            & sw.ElapsedMilliseconds & " ms"

                        ' Each sent line already went to the log inside SendCommand; only the
                        ' summary line is added here.
                        If Me.logData Then
                            If Not IsNothing(logStream) Then
                                Me.logStream.WriteLine(logInfo.Trim(Chr(0)))
                                Me.logStream.Flush()
                            End If
                        End If

                        Me.sbSpool = Nothing
                    End Try
                Else
                    MessageBox.Show("Repeating commands applies only to macros. Create and/or select a macro and retry", "Repeat Macro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends cmd, or the command box's text when cmd is Nothing, to the selected device. "#name#"
    ''' sends each command of that macro. A query is read back when Auto Query is checked.
    ''' </summary>
    Private Sub SendCommand(ByVal cmd As String)
        ' Returns unless the caller has set doneTyping, a device is selected, and no write or read
        ' is under way. The last two flags stop sends that Application.DoEvents in the wait loop
        ' below would otherwise let through, such as timer ticks or key presses arriving during a
        ' read.
        If Not doneTyping Or devIdx = 0 Or iwriteInProgress Or ireadInProgress Then Exit Sub
        doneTyping = False
        If IsNothing(cmd) Then
            ' Only text taken from the box is trimmed and remembered in its drop-down, once per
            ' distinct text; commands passed in from a macro are not.
            cmd = cboCmdAndParameters.Text.Trim
            If cmd.Length > 0 And Not cboCmdAndParameters.Items.Contains(cmd) Then cboCmdAndParameters.Items.Add(cmd)
        End If
        ' An empty command ends here with doneTyping already cleared.
        If cmd.Length = 0 Then Exit Sub

        If cmd.StartsWith("#") Then
            ' Trim("#"c) strips hash characters from both ends, so "#setup#" looks up "setup".
            ' When cmds comes back as Nothing, nothing is sent.
            Dim m_struct As CMacros.MacroStruct = macroManager.GetMacro(cmd.Trim("#"c))
            If Not IsNothing(m_struct.cmds) Then
                For Each macroCmd As String In m_struct.cmds
                    ' Each macro command goes through SendCommand again, so it is written,
                    ' numbered, logged and, when a query, read back; a command that itself starts
                    ' with "#" runs that macro in turn.
                    doneTyping = True
                    SendCommand(macroCmd)
                Next
            End If
            Exit Sub
        End If

        Dim bytesSent As Integer
        iwriteInProgress = True
        ' The flag brackets the write so that any SendCommand reached meanwhile returns at once.
        ifcSICL.iwrite_path(devPath, cmd, cmd.Length, 1, bytesSent)
        iwriteInProgress = False
        ' cmdCntr is shared with the reply labels, so sends and replies are numbered in one
        ' sequence: after count 41, the command is labelled 42 and its reply 43.
        cmdCntr += 1
        Dim line As String = cmdCntr.ToString(CNTR_FMT_STR) & OUT_ARROW & cmd & ControlChars.CrLf
        If spoolText Then
            sbSpool.Append(line)
        Else
            txtFormattedBuffer.AppendText(line)
        End If
        ' Sent lines are logged even while spooling.
        If logData And Not IsNothing(logStream) Then
            logStream.Write(line)
            logStream.Flush()
        End If

        ' A command counts as a query when it contains "?" anywhere.
        If chkAutoQuery.Checked And cmd.Contains("?") Then
            ' The reply is waited for, so a macro's next command follows it.
            ireadInProgress = True
            Read()
            ' The callback arrives through BeginInvoke on this same UI thread, so DoEvents must
            ' keep pumping messages or the reply could not be shown until the loop ended. The loop
            ' ends only once the reader thread has exited and the timeout worker is idle; the 5 ms
            ' sleep keeps it from spinning flat out.
            Do While ireadTh.readTh.IsAlive Or bkTMOWkr.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            Loop
            ireadInProgress = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the box text, puts the query in, runs the send through the button's click handler,
    ''' which returns after the send and any read-back, then restores the old text. SendCommand also
    ''' adds the query to the box's drop-down.
    ''' </summary>
    Private Sub cmdSYST_ERR_QM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSYST_ERR_QM.Click

        If devIdx = 0 Then Exit Sub
        Dim lastCmd As String = cboCmdAndParameters.Text
        cboCmdAndParameters.Text = "SYST:ERR?"
        cmdSendCmd.PerformClick()
        cboCmdAndParameters.Text = lastCmd

    End Sub
#End Region


#Region "Device List Related"

    ' called when selected index changed. Note that 
    ' when the list is cleared the index changes
    Private Sub cboDeviceList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDeviceList.SelectedIndexChanged
        If cboDeviceList.Items.Count > 0 Then
            If cboDeviceList.SelectedIndex >= 0 Then
                ' Items have the form "number, name, address, path" as built in
                ' cmdRefreshList_Click, so field 0 becomes devIdx and field 3 the path; "2,
                ' unknown, 5, X" gives devIdx 2 and devPath "X".
                Dim tempstr() As String = cboDeviceList.SelectedItem.ToString.Split(","c)
                devIdx = CInt(tempstr(LBound(tempstr)))
                devPath = tempstr(3).Trim ' <- care is set to Trim here
            End If

        End If
    End Sub

    Private Sub cmdRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshList.Click
        Dim addr As Integer
        Dim i As Long
        Dim nam As String = Nothing
        Dim path As String = Nothing
        Dim sb As New System.Text.StringBuilder

        ' With index -1 the selection handler changes nothing, so devIdx and devPath keep their
        ' last values while the list is rebuilt.
        cboDeviceList.SelectedIndex = -1
        cboDeviceList.Items.Clear()

        ' When irefresh fails, the list stays empty. Devices are asked for by 1-based number up to
        ' idevcount, and one whose idevinfo fails is left out, so list positions and device
        ' numbers can differ; the selection handler takes the number from the item text, not from
        ' the position.
        If ifcSICL.irefresh() Then
            Me.devCnt = ifcSICL.idevcount
            For i = 1 To Me.devCnt
                If ifcSICL.idevinfo(CInt(i), nam, addr, path) Then
                    sb.Clear()
                    sb.Append(i.ToString)
                    sb.Append(", ")

                    ' A blank or all-space name is shown as "unknown"; other names lose only their
                    ' trailing spaces.
                    If nam.Trim.Length > 0 Then
                        sb.Append(nam.TrimEnd)
                    Else
                        sb.Append("unknown")
                    End If
                    sb.Append(", ")
                    sb.Append(addr.ToString)
                    sb.Append(", ")
                    sb.Append(path)
                    cboDeviceList.Items.Add(sb.ToString)
                End If
            Next i
        End If
    End Sub

    Private Sub cboCommands_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCommands.Click
        ' The trailing space and the caret placed at the end let parameters be typed straight
        ' after the chosen command.
        cboCmdAndParameters.Text = cboCommands.Text + " "
        cboCmdAndParameters.SelectionStart = cboCmdAndParameters.Text.Length
        cboCmdAndParameters.SelectionLength = 0
    End Sub
#End Region


#Region "ifcSICL Event Handlers"

    Private Sub ifcSICL_DeviceAddedOrRemoved() Handles ifcSICL.DeviceAddedOrRemoved
        ' Rebuilds the list whenever the interface reports a device arriving or leaving; the
        ' list's selection is cleared.
        cmdRefreshList.PerformClick()
    End Sub
#End Region

    Private Sub cmdIncreaseFontSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIncreaseFontSize.Click
        If currFontSize < MAX_FONT_SIZE Then
            currFontSize += 1
            ' One Consolas font object is shared by both boxes, so they always show the same size.
            Dim f As New System.Drawing.Font("Consolas", CSng(currFontSize))
            txtUnformattedBuffer.Font = f
            txtFormattedBuffer.Font = f
            txtUnformattedBuffer.Refresh()
            txtFormattedBuffer.Refresh()
        End If
    End Sub

    Private Sub cmdDecreaseFontSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDecreaseFontSize.Click

        ' Stops at MIN_FONT_SIZE, the counterpart of the upper limit.
        If currFontSize > MIN_FONT_SIZE Then
            currFontSize -= 1
            Dim f As New System.Drawing.Font("Consolas", CSng(currFontSize))
            txtUnformattedBuffer.Font = f
            txtFormattedBuffer.Font = f
            txtUnformattedBuffer.Refresh()
            txtFormattedBuffer.Refresh()
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim f As New frmAbout
        ' Driver description and version come from the interface; SetText runs after both are set
        ' and before the modal dialog opens.
        f.DriverDescription = ifcSICL.ibdescription
        f.DriverVersion = ifcSICL.ibver
        f.SetText()
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' One handler serves every timeout item, and exactly one item ends up checked. Tag holds the
    ''' timeout in milliseconds: a Tag of 2000 shows "2000 ms", while a Tag of 0 or less shows the
    ''' item's own text. The value goes to both TMO_ms and the reader.
    ''' </summary>
    Private Sub mnuTMO_1s_Click(sender As System.Object, e As System.EventArgs) Handles mnuTMO_1s.Click, mnuTMO_2s.Click, mnuTMO_5s.Click, mnuTMO_10s.Click, mnuTMO_20s.Click, mnuTMO_50s.Click, mnuTMO_100s.Click, mnuTMO_Disabled.Click

        Dim item As System.Windows.Forms.ToolStripMenuItem = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem)
        mnuTMO_1s.Checked = item Is mnuTMO_1s
        mnuTMO_2s.Checked = item Is mnuTMO_2s
        mnuTMO_5s.Checked = item Is mnuTMO_5s
        mnuTMO_10s.Checked = item Is mnuTMO_10s
        mnuTMO_20s.Checked = item Is mnuTMO_20s
        mnuTMO_50s.Checked = item Is mnuTMO_50s
        mnuTMO_100s.Checked = item Is mnuTMO_100s
        mnuTMO_Disabled.Checked = item Is mnuTMO_Disabled
        If CInt(item.Tag) > 0 Then
            lblTMO.Text = item.Tag.ToString & " ms"
        Else
            lblTMO.Text = item.Text
        End If
        TMO_ms = CInt(item.Tag)
        ireadTh.tmo_ms = TMO_ms
    End Sub

    Private Sub cmdRST_Click(sender As System.Object, e As System.EventArgs) Handles cmdRST.Click
        ' Same steps as cmdSYST_ERR_QM_Click with a preset command; nothing happens when no device
        ' is selected.
        If devIdx = 0 Then Exit Sub
        Dim lastCmd As String = cboCmdAndParameters.Text
        cboCmdAndParameters.Text = "SYST:PRES"
        cmdSendCmd.PerformClick()
        cboCmdAndParameters.Text = lastCmd
    End Sub

    Private Sub cmdDCL_Click(sender As System.Object, e As System.EventArgs) Handles cmdDCL.Click

        If devIdx = 0 Then Exit Sub
        Dim lastCmd As String = cboCmdAndParameters.Text
        ' Sent as ordinary command text through the normal send path.
        cboCmdAndParameters.Text = "DCL"
        cmdSendCmd.PerformClick()
        cboCmdAndParameters.Text = lastCmd
    End Sub

    Private Sub cmdClearList_Click(sender As System.Object, e As System.EventArgs) Handles cmdClearList.Click
        ' Clears only the remembered commands; the text being typed stays.
        cboCmdAndParameters.Items.Clear()
    End Sub

    Private Sub cboCmdAndParameters_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCmdAndParameters.SelectedIndexChanged
        ' Picking a remembered command returns focus to the box so that Enter can send it.
        cboCmdAndParameters.Focus()
    End Sub

    Private Sub cmdCopyFormattedBuffer_Click(sender As System.Object, e As System.EventArgs) Handles cmdCopy.Click

        If txtFormattedBuffer.SelectionLength = 0 Then
            Clipboard.Clear()
            Clipboard.SetText(txtFormattedBuffer.Text)
        Else
            Clipboard.Clear()
            Clipboard.SetText(txtFormattedBuffer.SelectedText)
        End If

    End Sub

    Private Sub cmdClear_Click(sender As System.Object, e As System.EventArgs) Handles cmdClear.Click
        ' Only the formatted box is cleared; the unformatted box and cmdCntr are left as they are.
        txtFormattedBuffer.Clear()
    End Sub

    Private Sub chkContinuous_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkContinuous.CheckedChanged
        ' When no rate is chosen, index 4 is selected first; that fires
        ' cboContinuousRate_SelectedIndexChanged, which sets the interval before the timer is
        ' enabled below.
        If cboContinuousRate.Enabled Then
            If cboContinuousRate.SelectedIndex < 0 Then cboContinuousRate.SelectedIndex = 4
        End If

        tmrContinuous.Enabled = chkContinuous.Checked
    End Sub

    Private Sub tmrContinuous_Tick(sender As System.Object, e As System.EventArgs) Handles tmrContinuous.Tick

        ' Set on every tick so the timer passes SendCommand's guard; a tick that comes while a
        ' write or read is under way sends nothing and is not queued.
        doneTyping = True
        If Me.chkContinuous.Checked = False Then
            Me.tmrContinuous.Enabled = False
        Else
            SendCommand(Nothing)
        End If
    End Sub

    Private Sub cboContinuousRate_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboContinuousRate.SelectedIndexChanged

        ' The interval comes from timerLatency by list position. A running timer is stopped and
        ' restarted so the new interval applies; a stopped timer stays stopped.
        If tmrContinuous.Enabled Then
            tmrContinuous.Enabled = False
            tmrContinuous.Interval = timerLatency(cboContinuousRate.SelectedIndex)
            tmrContinuous.Enabled = True
        Else
            tmrContinuous.Interval = timerLatency(cboContinuousRate.SelectedIndex)
            tmrContinuous.Enabled = False
        End If
    End Sub

    Private Sub cboCmdAndParameters_TextChanged(sender As System.Object, e As System.EventArgs) Handles cboCmdAndParameters.TextChanged
        ' Emptying the box disarms sending until a send path sets doneTyping again.
        If cboCmdAndParameters.Text.Trim.Length = 0 Then
            doneTyping = False
        End If
    End Sub

    Private Sub cmdSendCmd_Click(sender As System.Object, e As System.EventArgs) Handles cmdSendCmd.Click
        doneTyping = True
        SendCommand(Nothing)
    End Sub

    Private Sub chkAutoSend_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoSend.CheckStateChanged
        ' With Auto Send on, Enter sends, so Tab skips the send and clear buttons.
        Me.cmdSendCmd.TabStop = Not chkAutoSend.Checked
        Me.cmdClearList.TabStop = Not chkAutoSend.Checked
    End Sub

    Private Sub chkAutoQuery_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoQuery.CheckStateChanged
        ' With Auto Query on, replies are read automatically, so Tab skips the manual read button.
        Me.cmdGetBuffer.TabStop = Not chkAutoQuery.Checked
    End Sub

    Private Sub ToolStrip1_GotFocus(sender As System.Object, e As System.EventArgs) Handles ToolStrip1.GotFocus
        ' Focus that lands on the tool strip is passed on to the device list.
        cboDeviceList.Select()
    End Sub

    Private Sub UpdateMacroList()
        ' Reloads from macroManager before listing, so the drop-down shows what is stored.
        cboMacros.Items.Clear()
        macroManager.LoadMacros()
        Dim macros() As String = macroManager.MarcoNames
        For Each macro_name As String In macros
            cboMacros.Items.Add(macro_name)
        Next
    End Sub

    Private Sub frmTestHarness_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        UpdateMacroList()
    End Sub

    Private Sub CreateMacro(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMacro.Click
        Dim name As String

        ' Only a selection holding at least one sent line, marked by OUT_ARROW, creates a macro;
        ' any other selection does nothing.
        If txtFormattedBuffer.SelectedText.Trim.Length > 0 Then
            If txtFormattedBuffer.SelectedText.Trim.Contains(OUT_ARROW) Then
                ' Splitting on CR leaves a leading LF on later lines, which the Trim calls below
                ' remove.
                Dim arr() As String = txtFormattedBuffer.SelectedText.Split(CChar(vbCr))
                Dim splitter() As String = {OUT_ARROW}
                Dim arr_seg() As String

                name = InputBox("Enter macro name (cannont contain ""#""", "Create Macro", "")


                ' Get macro name;
                If name.Contains("#") Then
                    ' A "#" is refused because macros are called as "#name#" and the name is found
                    ' by trimming "#" from both ends.
                    MessageBox.Show("Invalid name. Name cannot contain ""#""", "Create Macro Error", MessageBoxButtons.OK)
                    Exit Sub
                End If

                Dim m_struct As CMacros.MacroStruct
                m_struct.name = name.Trim
                For Each line As String In arr
                    ' Reply lines carry IN_ARROW and are skipped. For a sent line the split gives
                    ' the counter, then the command, so counter & OUT_ARROW & "MEAS?" yields
                    ' "MEAS?"; a line with nothing after the arrow gives one piece and is left
                    ' out.
                    If line.Trim.Contains(OUT_ARROW) Then
                        arr_seg = line.Split(splitter, System.StringSplitOptions.RemoveEmptyEntries)
                        If arr_seg.GetUpperBound(0) > 0 Then
                            m_struct.AddCommand(arr_seg(1).Trim)
                        End If
                    End If
                Next

                ' Declining still reloads the list below.
                If MessageBox.Show("Add the following macro using the name """ & m_struct.name & """?", _
                                               "Add Macro", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Create the macro and add it to the macro file
                    macroManager.AddThisMacro(m_struct)
                End If

                ' Reload list
                UpdateMacroList()
            End If
        Else
            ' SelectedText is zero length. Nothing to do
        End If

    End Sub

    Private Sub cboMacros_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboMacros.SelectedIndexChanged
        ' Update is enabled only while a macro is selected.
        cmdUpdateMacro.Enabled = Not IsNothing(cboMacros.SelectedItem)

        If Not IsNothing(cboMacros.SelectedItem) Then
            ' The "#name#" form is what SendCommand treats as a macro call.
            cboCmdAndParameters.Text = "#" & cboMacros.Text & "#"
            cboCmdAndParameters.Focus()
        End If
    End Sub

    Private Sub cmdDeleteMacro_Click(sender As System.Object, e As System.EventArgs) Handles cmdDeleteMacro.Click
        If Not IsNothing(cboMacros.SelectedItem) Then
            ' Deletes by the selected name, reloads the list, then clears both the selection and
            ' the typed text.
            macroManager.DeleteThisMacro(cboMacros.SelectedItem.ToString)
            Me.UpdateMacroList()
            cboMacros.SelectedItem = Nothing
            cboMacros.Text = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Replaces the selected macro's commands with the sent commands in the selected text, read
    ''' as CreateMacro reads them.
    ''' </summary>
    Private Sub cmdUpdateMacro_Click(sender As System.Object, e As System.EventArgs) Handles cmdUpdateMacro.Click
        If IsNothing(cboMacros.SelectedItem) Then Exit Sub
        Dim m_struct As CMacros.MacroStruct
        m_struct.name = cboMacros.SelectedItem.ToString
        For Each line As String In txtFormattedBuffer.SelectedText.Split(CChar(vbCr))
            Dim arr_seg() As String = line.Split({OUT_ARROW}, System.StringSplitOptions.RemoveEmptyEntries)
            If line.Trim.Contains(OUT_ARROW) And arr_seg.GetUpperBound(0) > 0 Then m_struct.AddCommand(arr_seg(1).Trim)
        Next
        ' A selection with no sent lines leaves cmds as Nothing, and the stored macro is left
        ' unchanged.
        If IsNothing(m_struct.cmds) Then Exit Sub
        macroManager.UpdateMacro(m_struct)
        UpdateMacroList()
    End Sub

    Private Sub cboMacros_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboMacros.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Not IsNothing(cboMacros.SelectedItem) Then
                cboCmdAndParameters.Text = "#" & cboMacros.Text & "#"
                cboCmdAndParameters.Focus()
            End If
        End If
    End Sub

    Private Sub cmdLogFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdLogFile.Click

        ' Static keeps the flag across clicks for the life of the form, so the instructions appear
        ' only once.
        Static logFileNameRequested As Boolean

        ' With a log open, any answer but Yes leaves it running; Yes stops and closes it first.
        If Not IsNothing(logStream) Then
            If MessageBox.Show("You are currently logging data to:" & ControlChars.CrLf & ControlChars.CrLf _
                               & logDataFile & ControlChars.CrLf & ControlChars.CrLf _
                               & "Do you wish to stop logging to this file and start" _
                               & " logging to a new file?", "Log Data to File", _
                               MessageBoxButtons.YesNoCancel) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            Else
                Me.logData = False
                Me.logDataFile = Nothing
                logStream.Close()
                logStream = Nothing
            End If
        End If

        ' Setup dialog to get file name. Default name is the 
        ' settings directory and auto-append log file name
        dlgSendDataToFile.FileName = dlgSendDataToFile.Tag.ToString & "\" _
                                     & Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") & "__" & Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") & "_" & Now.Millisecond.ToString & ".txt"
        ' The suggested name above is the folder held in the dialog's Tag plus the current date
        ' and time, with "/", "\", ":" and spaces turned into "_" and the milliseconds appended,
        ' so names differ between clicks.
        dlgSendDataToFile.Title = "Set Log File Name"

        ' Choosing a file only records its path and stops logging; writing begins when Start is
        ' clicked.
        If dlgSendDataToFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.logData = False
            If Not IsNothing(logStream) Then
                ' we are at an old setting. Close the stream. A new stream will be created when StartLogging is clicked
                logStream.Close()
                logStream = Nothing
            End If
            logDataFile = dlgSendDataToFile.FileName
            If logFileNameRequested = False Then
                logFileNameRequested = True
                ' First time through, give them some instructions
                MessageBox.Show("To begin logging click the ""Start"" button", "Log Data", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    Private Sub cmdStartLog_Click(sender As System.Object, e As System.EventArgs) Handles cmdStartLog.Click

        If Me.logData = True Then
            MessageBox.Show("You're already logging. To cease logging, click the ""End"" button", "Start Logging", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Try
                ' The file is opened for appending, so an existing log keeps its contents; the
                ' header line is written only when the file is empty.
                logStream = New IO.StreamWriter(logDataFile, True)
                Me.logData = True
                If logStream.BaseStream.Length = 0 Then
                    logStream.WriteLine("Interactive I/O 1.0")
                    logStream.Flush()
                End If
            Catch ex As Exception
                MessageBox.Show("File I/O Error", "Start Logging", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' If opening fails, logData stays False, and an attached debugger stops here.
                If Debugger.IsAttached Then Debugger.Break()
            End Try

        End If

    End Sub

    Private Sub cmdEndLog_Click(sender As System.Object, e As System.EventArgs) Handles cmdEndLog.Click
        If Not IsNothing(logStream) AndAlso Me.logData Then
            logStream.Flush()
            logStream.Close()
            ' With logData False, ReadDoneCallback and SendCommand write nothing more to the file.
            Me.logData = False
        End If
    End Sub

End Class
