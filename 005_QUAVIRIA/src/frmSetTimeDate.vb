' Dialog for choosing a date and time with a date picker and a time picker while showing the
' connected device's own clock. The comm property must be set before the form is shown, or the
' clock labels are never filled in. Showing the form reads the device clock once and then starts
' Timer1, which repeats the read on each tick. Button1, Button2 and FormClosing stop the timer,
' and the caller reads the outcome from DialogResult. DateTimeString loads a string into the
' pickers when set, but when read it returns the PC's current time, not the pickers' values.
Imports System.Threading

Public Class frmSetTimeDate
    Friend Property comm As C_iWrite_iRead

    ' For generating/reading .NET date time string
    Public Property DateTimeString() As String
        Get
            ' The loop spins until the millisecond value changes, so the returned time is sampled
            ' at the start of a new millisecond.
            Dim ActualMillisecond As Integer = Now.Millisecond

            ' Wait for one millisecond to pass (to get a more accurate time)
            While Now.Millisecond = ActualMillisecond
                Thread.Yield()
            End While
            ' Return date and time in MM,dd,yyyy|HH,mm,ss format
            Dim ActualNow As Date = Now
            ' For example, 2:05:09 PM gives "14,05,09" for the part after the bar.
            Return ActualNow.ToString("MM,dd,yyyy") & "|" & ActualNow.ToString("HH,mm,ss")
        End Get
        Set(ByVal Value As String)
            Dim bRtn As Boolean = False
            ' Only a string that splits into exactly two parts around "|" is parsed; any other
            ' input falls through to setting both pickers to Now.
            If Value.Contains("|") = True Then
                Dim Arr() As String = Value.Split("|")
                If Arr.Count = 2 Then
                    Dim sDate As String = Arr(0).Replace(",", "/")
                    pkrDate.Value = CDate(Arr(0))
                    Dim sTime As String = Arr(1).Replace(",", ":")
                    Try
                        ' Both halves are joined with a comma and parsed as one value, which then
                        ' sets the date picker and the time picker alike.
                        If IsDate(Arr(0) & "," & Arr(1)) = True Then
                            pkrDate.Value = CDate(Arr(0) & "," & Arr(1))
                            pkrTime.Value = CDate(Arr(0) & "," & Arr(1))
                            bRtn = True
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If
            ' Any parse failure, including one caught by the Try, leaves bRtn False and resets
            ' both pickers to the current time.
            If bRtn = False Then
                pkrDate.Value = Now
                pkrTime.Value = Now
            End If
        End Set
    End Property

    Private Sub cmdSetToSystemDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Copies the current time into both pickers before hiding the dialog.
        pkrDate.Value = Now
        pkrTime.Value = Now
        Me.Hide()
    End Sub

    Private Sub chkUse24HrTimeFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUse24HrTimeFormat.CheckedChanged
        ' Each change flips the time picker between the Custom and Time formats.
        If pkrTime.Format = DateTimePickerFormat.Custom Then
            pkrTime.Format = DateTimePickerFormat.Time
        Else
            pkrTime.Format = DateTimePickerFormat.Custom
        End If
    End Sub

    Private Sub cmdSetToSelectedDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    Private Sub frmSetTimeDate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If IsNothing(Timer1) = False Then
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub frmSetTimeDate_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        SetTimeLabel()
        Timer1.Enabled = True
    End Sub

    Private Sub SetTimeLabel()
        ' Nothing is queried or shown until comm has been assigned.
        If IsNothing(_comm) = False Then

            Dim Reply As String
            Dim TimeReply As String
            Dim ST As ReturnStruct
            Dim YearMonthDay() As String
            Dim HourMinSec() As String
            Dim Cntr As Integer = 0
            ' Get the date
            Do
                ' Each query is tried up to 10 times with a 100 ms pause after each try, so one
                ' blank reply costs about one second.
                ST = _comm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SYST:DATE?")
                Reply = ST.rtnData
                Cntr += 1
                Thread.Sleep(100)
            Loop While Reply.Trim.Length <= 0 And Cntr < 10
            If Reply.Trim.Length <= 0 Then
                Exit Sub
            End If
            ' The reply's comma-separated fields are read in the order year, month, day.
            YearMonthDay = Reply.Split(",")
            ' Now get the time
            Cntr = 0
            Do
                ST = _comm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SYST:TIME?")
                TimeReply = ST.rtnData
                Cntr += 1
                Thread.Sleep(100)
            Loop While TimeReply.Trim.Length <= 0 And Cntr < 10
            If TimeReply.Trim.Length <= 0 Then
                Exit Sub
            End If
            ' The time reply's fields are read in the order hour, minute, second.
            HourMinSec = TimeReply.Split(",")

            ' Have values, set label accordingly
            lblDate.Text = lblDate.Tag.ToString & New Date(SensorStringToLong(YearMonthDay(0)), SensorStringToLong(YearMonthDay(1)), SensorStringToLong(YearMonthDay(2))).ToShortDateString
            lblTime.Text = lblTime.Tag.ToString & New Date(SensorStringToLong(YearMonthDay(0)), SensorStringToLong(YearMonthDay(1)), SensorStringToLong(YearMonthDay(2)), SensorStringToLong(HourMinSec(0)), SensorStringToLong(HourMinSec(1)), SensorStringToLong(HourMinSec(2))).ToLongTimeString
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Set time labels to days time
        SetTimeLabel()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Stopping the timer first keeps the device from being polled after the dialog is hidden.
        Timer1.Enabled = False
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Timer1.Enabled = False
        ' Same as Button2, except that the caller sees Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub
End Class
