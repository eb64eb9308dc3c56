' Sends text commands to a device, addressed by path, through the HID_SICL library, with a time
' limit on each command. SendCommand stores the command and picks write-only or write-then-read
' depending on whether the text contains "?". It then either blocks while a worker thread runs,
' returning the result or TIMEDOUT, or starts a supervisor thread that runs the worker and reports
' through the ReadReturn event. The command, mode and result fields are shared between the caller
' and these threads. When a command times out, ABORT and then DCL are written through a second
' connection. An optional log window records each write and read while it is open.
Imports VB = Microsoft.VisualBasic
Imports HID_SICL
Imports System
Imports System.Threading
Imports System.Threading.Timer
Imports System.Threading.Thread

Public Class C_iWrite_iRead
    Public Delegate Sub ReadReturnEventHandler(ByVal rtnVal As ReturnStruct)
    Public Event ReadReturn As ReadReturnEventHandler
#Region " constants "
    Public Const IDX_FORMAT As String = "000000"

    Public Const OUT_PTR As String = "→"
    Public Const IN_PTR As String = "←"

    Public Const START_TIMER_NOTICE As String = "*** starting timer" & ControlChars.NewLine
    Public Const END_TIMER_NOTICE As String = "*** elapsed time for {0} commands: {1} ms" & ControlChars.NewLine
    Public Const NULL_STRING_ERROR_NOTICE As String = "*** Error - Cannot send null string" & ControlChars.NewLine
    Public Const COMMAND_ABORTED_NOTICE As String = "*** Command aborted - no return" & ControlChars.NewLine

    Public Const DCL_CMD As String = "DCL"
    Public Const ABORT_CMD As String = "ABORT"

    Public Const DFLT_REPEATS As Integer = 10
    ''' <summary>
    ''' Milliseconds, because tmo is passed to Thread.Join; by default each command gets one second
    ''' before the ABORT/DCL sequence is sent.
    ''' </summary>
    Public Const DFLT_TIMEOUT As Integer = 1000
    Public Const DFLT_MEASUREMENT_LATENCY As Integer = 50
    ''' <summary>
    ''' Length of the space-filled string both send routines hand to iread_path as the receive
    ''' buffer, and the size passed with it.
    ''' </summary>
    Public Const MAX_BUFFER_SIZE As Integer = 65535
#End Region
#Region " iread_iwrite class items"
    ''' <summary>
    ''' Every write and read addresses the device by this path. A value of Nothing or "" (VB treats
    ''' both as equal to Nothing) makes the worker throw, and the exception only reaches Debug
    ''' output.
    ''' </summary>
    Private _devPath As String = Nothing
    Private WithEvents _callBackForm As frmSensor

    ' common
    Private _wr As WRCONTROL
    Private _cmd As String
    Private _tmo As Integer = DFLT_TIMEOUT
    Private _tmoThread As Thread
    ''' <summary>
    ''' Connection for normal commands. New creates and initialises it, Abort closes and clears it,
    ''' and SendCommand recreates it on demand.
    ''' </summary>
    Private ifcsicl As HID_SICL.HID_SICL.HID_SICL

    ' threaded only
    Private _thWkr As Thread
    ' unthreaded only
    Private _unthWkr As Thread
    ' common return variable
    Private _rtnStruct As New ReturnStruct
    ''' <summary>
    ''' Separate connection used only for ABORT and DCL, so these can still be written while a hung
    ''' worker holds ifcsicl. Abort leaves it open; only ShutDown closes it.
    ''' </summary>
    Private _dcl_ifcsicl As HID_SICL.HID_SICL.HID_SICL
    Private WithEvents frmCmdLog As frmCommandLog
    ''' <summary>
    ''' Turned on by the log window's LogOpen event and off by LogClosed; every log call also checks
    ''' that frmCmdLog is not Nothing.
    ''' </summary>
    Private blnLogCmds As Boolean = False

    Friend Property tmo() As Integer
        Get
            Return _tmo
        End Get
        Set(ByVal Value As Integer)
            ' Zero or negative values are ignored and the earlier limit stays, so setting tmo = 0
            ' leaves it at 1000.
            If Value > 0 Then
                _tmo = Value
            End If
        End Set
    End Property

    Friend Property DevicePath() As String
        Get
            Return _devPath
        End Get
        Set(ByVal Value As String)
            _devPath = Value
        End Set
    End Property

    Private Sub SendAbort()
        Dim retCnt As Integer = 0
        ' Does nothing once ShutDown has cleared the DCL connection. The log entry is tagged
        ' "Unth" whichever threading model is in use.
        If Not IsNothing(_dcl_ifcsicl) Then
            If blnLogCmds Then
                If Not IsNothing(frmCmdLog) Then
                    frmCmdLog.LogCommand("Unth", "W", ABORT_CMD)
                End If
            End If
            _dcl_ifcsicl.iwrite_path(_devPath, ABORT_CMD, ABORT_CMD.Length, 0, retCnt)
        End If
    End Sub

    Private Sub SendDCL()
        Dim retCnt As Integer = 0
        If Not IsNothing(_dcl_ifcsicl) Then
            If blnLogCmds Then
                If Not IsNothing(frmCmdLog) Then
                    frmCmdLog.LogCommand("Unth", "W", DCL_CMD)
                End If
            End If
            _dcl_ifcsicl.iwrite_path(_devPath, DCL_CMD, DCL_CMD.Length, 0, retCnt)
        End If
    End Sub

    Friend Sub SendAbortDCL()
        ' ABORT is always written before DCL; each one is skipped only if the DCL connection is
        ' gone.
        SendAbort()
        SendDCL()
    End Sub
#Region " Threaded model "
    ''' <summary>
    ''' Runs on _thWkr, and its only output is _rtnStruct. Any exception is caught and written to
    ''' Debug, so a failed send leaves the reset result, and Threaded_WithTMO still reports it once
    ''' the join succeeds.
    ''' </summary>
    Private Sub Threaded_Send()
        Dim buf As String
        Dim buflen As Integer ' maximum buffer length
        Dim status As Short
        Dim retCnt As Integer
        Dim termchr As Integer
        Dim cmdWasRead As Boolean = False

        ' After the read, only NUL characters are trimmed from the ends of this buffer, not the
        ' spaces it was filled with.
        buf = StrDup(MAX_BUFFER_SIZE, " "c)
        buflen = MAX_BUFFER_SIZE
        status = 0
        retCnt = 0
        termchr = 0
        Try
            ' A quit request ends the worker before the result is reset or anything is written.
            If Thread.VolatileRead(_wr) = WRCONTROL.WR_QUIT Then Exit Sub

            If _devPath = Nothing Then Throw New Exception("C_iWrite_iRead DevicePath not set")

            _rtnStruct.Reset()
            cmdWasRead = False
            ' Only WRITE_ONLY and WRITE_THEN_READ pass this gate; for any other mode cmdWasRead
            ' stays False and nothing is sent.
            If Thread.VolatileRead(_wr) = WRCONTROL.WRITE_ONLY Or Thread.VolatileRead(_wr) = WRCONTROL.WRITE_THEN_READ Then
                If IsNothing(_cmd) Then Throw New Exception("C_iWrite_iRead - Command cannot be a null string")
                ' Length is measured after Trim, so a command of only blanks, such as "   ", is
                ' rejected, while a valid command is sent untrimmed.
                If _cmd.Trim.Length = 0 Then Throw New Exception("C_iWrite_iRead - Command cannot be a zero length string")
                cmdWasRead = True
            End If
            If cmdWasRead Then
                Select Case Thread.VolatileRead(_wr)
                    Case WRCONTROL.WRITE_ONLY
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Th", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retCnt)
                        Thread.VolatileWrite(_rtnStruct.rtnType, RETURN_TYPES.NO_RETURN)
                    Case WRCONTROL.WRITE_THEN_READ
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Th", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retCnt)

                        ' The read follows the write on the same connection; status and termchr
                        ' are filled in by iread_path.
                        ifcsicl.iread_path(_devPath, buf, MAX_BUFFER_SIZE, status, termchr)
                        Thread.VolatileWrite(_rtnStruct.rtnType, RETURN_TYPES.STRING_RETURN)
                        Thread.VolatileWrite(_rtnStruct.rtnString, buf.Trim(ControlChars.NullChar))
                        Thread.VolatileWrite(_rtnStruct.status, status)
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Th", "R", _rtnStruct.rtnString)
                            End If
                        End If
                    Case WRCONTROL.WR_ABORT
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Th", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retCnt)
                        Thread.VolatileWrite(_rtnStruct.rtnType, RETURN_TYPES.ABORT)
                    Case Else
                        Exit Sub
                End Select
            End If
        Catch ex As Exception
            Debug.WriteLine("C_iWrite_iRead - Execption: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on _tmoThread. It starts the worker, waits up to tmo milliseconds, and raises
    ''' ReadReturn at most once. If Abort stops this thread, the ThreadAbortException handler ends
    ''' it with no event.
    ''' </summary>
    Private Sub Threaded_WithTMO()
        '--------------------------------
        ' used so a Thread can be aborted
        '--------------------------------
        _rtnStruct.Reset()
        _thWkr = New Thread(New ThreadStart(AddressOf Threaded_Send))
        _thWkr.Start()

        Dim reported As Boolean = False
        Try
            ' True means the worker ended within tmo; False means the worker may still be running
            ' while the timeout branch goes on.
            If _thWkr.Join(tmo) Then
                ' back here when the worker thread returns 
                If Thread.VolatileRead(_wr) <> WRCONTROL.WR_ABORT Then
                    reported = True
                    ' The event is raised on this supervisor thread, not on the thread that called
                    ' SendCommand, so a handler that touches forms must marshal to the UI thread.
                    RaiseEvent ReadReturn(_rtnStruct)
                Else
                    '--------------------------------------------
                    ' the command was aborted - alert the program
                    '--------------------------------------------
                    _rtnStruct.rtnType = RETURN_TYPES.ABORT
                    reported = True
                    RaiseEvent ReadReturn(Thread.VolatileRead(_rtnStruct))
                End If
            Else
                '-----------------------------
                ' send an abort command if hung on write or a DCL if hung on a read
                ' handle the Timeout similar to a post on the bus timeout.
                ' throw an event for timeout!
                '-----------------------------
                Dim rtnVal As New ReturnStruct

                ' The timed-out worker is not stopped here; only Abort ends _thWkr.
                SendAbortDCL()
                rtnVal.Reset()
                ' A fresh struct is reported instead of _rtnStruct, so anything the still-running
                ' worker writes later does not reach this event.
                rtnVal.rtnType = RETURN_TYPES.TIMEDOUT
                reported = True
                RaiseEvent ReadReturn(Thread.VolatileRead(rtnVal))
            End If
        Catch ex As ThreadAbortException
        Catch ex As Exception
            ' An exception thrown by a ReadReturn handler also lands here; TIMEDOUT follows only
            ' if nothing was reported yet.
            If reported Then Exit Sub
            ' Reached when something failed before any event was raised, for example while
            ' starting the worker; it is reported as a timeout.
            Dim rtnVal As New ReturnStruct

            SendAbortDCL()
            rtnVal.Reset()
            rtnVal.rtnType = RETURN_TYPES.TIMEDOUT
            RaiseEvent ReadReturn(Thread.VolatileRead(rtnVal))
        End Try
    End Sub
#End Region
#Region " Unthreaded model "
    ''' <summary>
    ''' Same steps as Threaded_Send but with plain field access. The caller blocks in
    ''' Unthreaded_WithTMO's Join while this runs, and the join orders the result fields before they
    ''' are read.
    ''' </summary>
    Private Sub Unthreaded_Send()
        Dim buf As String
        Dim buflen As Integer ' maximum buffer length
        Dim status As Short
        Dim retCnt As Integer
        Dim termchr As Integer
        Dim cmdWasRead As Boolean = False

        buf = StrDup(MAX_BUFFER_SIZE, " "c)
        buflen = MAX_BUFFER_SIZE
        status = 0
        retCnt = 0
        termchr = 0
        Try
            If _wr = WRCONTROL.WR_QUIT Then Exit Sub

            If _devPath = Nothing Then Throw New Exception("C_iWrite_iRead DevicePath not set")

            _rtnStruct.Reset()
            cmdWasRead = False
            ' Select Case True runs the first Case whose expression is True; here that is only the
            ' two sending modes.
            Select Case True
                Case _wr = WRCONTROL.WRITE_ONLY Or _wr = WRCONTROL.WRITE_THEN_READ
                    If IsNothing(_cmd) Then Throw New Exception("C_iWrite_iRead - Command cannot be a null string")
                    If _cmd.Trim.Length = 0 Then Throw New Exception("C_iWrite_iRead - Command cannot be a zero length string")
                    cmdWasRead = True
            End Select
            If cmdWasRead Then
                Select Case _wr
                    Case WRCONTROL.WRITE_ONLY
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Unth", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retCnt)
                        _rtnStruct.rtnType = RETURN_TYPES.NO_RETURN
                    Case WRCONTROL.WRITE_THEN_READ
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Unth", "W", _cmd)
                            End If
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retCnt)
                        ifcsicl.iread_path(_devPath, buf, MAX_BUFFER_SIZE, status, termchr)
                        _rtnStruct.rtnType = RETURN_TYPES.STRING_RETURN
                        _rtnStruct.rtnString = buf.Trim(ControlChars.NullChar)
                        _rtnStruct.status = status
                        If blnLogCmds Then
                            If Not IsNothing(frmCmdLog) Then
                                frmCmdLog.LogCommand("Unth", "R", _rtnStruct.rtnString)
                            End If
                        End If
                    Case Else
                        Exit Sub
                End Select
            End If
        Catch ex As Exception
            Debug.WriteLine("C_iWrite_iRead - Execption: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks the caller for at most tmo milliseconds. It returns the worker's result, or a
    ''' TIMEDOUT result after ABORT and DCL have been sent.
    ''' </summary>
    Private Function Unthreaded_WithTMO() As ReturnStruct
        _rtnStruct.Reset()

        _unthWkr = New Thread(New ThreadStart(AddressOf Unthreaded_Send))
        _unthWkr.Start()

        ' The empty Then branch is the success path: the worker finished, and _rtnStruct is
        ' returned below.
        If _unthWkr.Join(tmo) Then
        Else
            '-----------------------------
            ' send an abort command if hung on write or a DCL if hung on a read
            ' handle the Timeout similar to a post on the bus timeout.
            '-----------------------------
            Dim rtnVal As New ReturnStruct

            SendAbortDCL()
            rtnVal.Reset()
            rtnVal.rtnType = RETURN_TYPES.TIMEDOUT
            ' The worker is left running; a later Abort stops it.
            Return rtnVal
        End If
        Return _rtnStruct
    End Function
#End Region
    ''' <summary>
    ''' In the threaded model this returns at once with a NO_RETURN placeholder, and the real result
    ''' arrives through ReadReturn. In the unthreaded model it returns the real result or TIMEDOUT.
    ''' </summary>
    Friend Function SendCommand(ByVal threaded As THREADING_MODEL, ByVal cmd As String) As ReturnStruct
        ' A threaded command still under way keeps _cmd, _wr and _rtnStruct until it has finished.
        If Not IsNothing(_tmoThread) Then _tmoThread.Join()
        _cmd = cmd
        ' A "?" anywhere in the text selects write-then-read: "X?" is written and then read, while
        ' "X 1" is only written.
        Thread.VolatileWrite(_wr, IIf(_cmd.Contains("?"), WRCONTROL.WRITE_THEN_READ, WRCONTROL.WRITE_ONLY))

        ' After Abort has closed and cleared the main connection, the next command opens a new one
        ' here.
        If IsNothing(ifcsicl) Then
            ifcsicl = New HID_SICL.HID_SICL.HID_SICL
            ifcsicl.iinit()
        End If

        If threaded = THREADING_MODEL.THREADED Then
            Dim rtnVal As New ReturnStruct
            _tmoThread = New Thread(New ThreadStart(AddressOf Threaded_WithTMO))
            _tmoThread.Start()

            rtnVal.Reset()
            rtnVal.rtnType = RETURN_TYPES.NO_RETURN
            Return rtnVal
        Else
            Return Unthreaded_WithTMO()
        End If
    End Function

    Friend Sub ShowLog(ByVal title As String)

        ' Only one window is made; calling again while it is open leaves the title unchanged.
        ' Logging starts only when the window raises LogOpen.
        If IsNothing(frmCmdLog) Then
            frmCmdLog = New frmCommandLog
            frmCmdLog.Title = title
            frmCmdLog.Show()
        End If
    End Sub

    Private Sub frmCmdLog_LogClosed() Handles frmCmdLog.LogClosed
        ' Clearing the reference lets ShowLog create a new window, and turning logging off makes
        ' every send skip the log calls.
        frmCmdLog = Nothing
        blnLogCmds = False
    End Sub

    Private Sub frmCmdLog_LogOpen() Handles frmCmdLog.LogOpen
        blnLogCmds = True
    End Sub

    ''' <summary>
    ''' ABORT and DCL are sent first, then the supervisor and both workers are stopped. Each thread
    ''' gets up to 100 ms to end, inside its own Try, so a failure on one does not skip the rest.
    ''' Stopping the supervisor means no ReadReturn is raised for the command in progress. Finally
    ''' the main connection is closed, and SendCommand reopens it.
    ''' </summary>
    Friend Sub Abort()
        SendAbortDCL()
        Try
            If Not IsNothing(_tmoThread) Then
                _tmoThread.Abort()
                _tmoThread.Join(100)
                _tmoThread = Nothing
            End If
        Catch ex As Exception
        End Try

        Try
            If Not IsNothing(_thWkr) Then
                _thWkr.Abort()
                _thWkr.Join(100)
                _thWkr = Nothing
            End If
        Catch ex As Exception
        End Try

        Try
            If Not IsNothing(_unthWkr) Then
                _unthWkr.Abort()
                _unthWkr.Join(100)
                _unthWkr = Nothing
            End If
        Catch ex As Exception
        End Try

        If Not IsNothing(ifcsicl) Then
            ifcsicl.iclose()
            ifcsicl = Nothing
        End If

    End Sub

    Friend Sub CancelAllCommands()
        ' Same effect as Abort; the DCL connection stays open.
        Abort()
    End Sub

    ''' <summary>
    ''' After this, SendAbort and SendDCL do nothing, although SendCommand can still reopen the main
    ''' connection.
    ''' </summary>
    Friend Sub ShutDown()
        Abort()
        If Not IsNothing(_dcl_ifcsicl) Then
            _dcl_ifcsicl.iclose()
            _dcl_ifcsicl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Both connections are opened and initialised at construction, so SendAbortDCL works before
    ''' the first command.
    ''' </summary>
    Public Sub New(ByVal callbk As frmSensor, ByVal newDevPath As String)

        ifcsicl = New HID_SICL.HID_SICL.HID_SICL
        ifcsicl.iinit()
        _dcl_ifcsicl = New HID_SICL.HID_SICL.HID_SICL
        _dcl_ifcsicl.iinit()
        _devPath = newDevPath
        _callBackForm = callbk
    End Sub
#End Region
End Class
