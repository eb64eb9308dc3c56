' Sends text commands to a device over HID_SICL links and hands back the reply, with each exchange
' limited by a timeout. SendCommand stores the command and a write-only or write-then-read mode in
' shared fields. Threaded calls then start a timeout thread that runs a worker and reports through
' ReadReturn. Unthreaded calls run a worker, wait for it, and retry query replies that come back
' empty. On a timeout, ABORT and then DCL are written through a second link. An open log window
' receives each write and read, and Abort and ShutDown stop the threads and close the links.
Option Explicit On

Imports System
Imports System.Text
Imports system.Threading.Thread

Public Class C_iWrite_iRead

    '--- defines 
    Public Const IDX_FORMAT As String = "000000"
    Public Const OUT_PTR As String = "→"

    Public Const IN_PTR As String = "←"

    Public Const START_TIMER_NOTICE As String = "*** starting timer" & vbCrLf

    ''' <summary>
    ''' Composite format: {0} takes a command count and {1} an elapsed time in milliseconds.
    ''' </summary>
    Public Const END_TIMER_NOTICE As String = "*** elapsed time for {0} commands: {1} ms" & vbCrLf

    Public Const NULL_STRING_ERROR_NOTICE As String = _
                    "*** Error - Cannot send null string" & vbCrLf

    Public Const COMMAND_ABORTED_NOTICE As String = _
                    "*** Command aborted - no return" & vbCrLf

    Public Const DCL_CMD As String = "DCL"

    Public Const ABORT_CMD As String = "ABORT"


    ''' <summary>
    ''' Number of extra attempts SendCommand makes after the first unthreaded query comes back
    ''' empty; each attempt is preceded by a 250 ms pause and a reopen of the link.
    ''' </summary>
    Public Const DFLT_REPEATS As Integer = 10 '--- TMO repeats if read fails

    ''' <summary>
    ''' Starting value of tmo, the number of milliseconds each worker thread gets before its command
    ''' counts as timed out.
    ''' </summary>
    Public Const DFLT_TIMEOUT As Integer = 1000 '1000 ms (1-sec)

    Public Const DFLT_MEASUREMENT_LATENCY As Integer = 50

    ''' <summary>
    ''' Byte count requested by each binary read; the unthreaded path allocates 65,536 bytes (upper
    ''' bound 65535), one more than it requests.
    ''' </summary>
    Public Const MAX_BUFFER_SIZE As Integer = 65535

    Public Const iNO_ERR As Integer = 0 '--- status of a HID_SICL call without error

    ''' <summary>
    ''' Raised with the outcome of a threaded command from the timeout thread, not the caller's
    ''' thread, so a handler that touches a form must marshal to the UI thread.
    ''' </summary>
    Public Event ReadReturn(ByVal rtnVal As ReturnStruct)

    ''' <summary>
    ''' Stands in for Thread.VolatileRead in this class: for an enum or a structure VB calls
    ''' VolatileRead(ByRef Object), which Mono's JIT cannot compile (it aborts the program).
    ''' </summary>
    Private Shared Function VolatileRead(Of T)(ByRef v As T) As T
        Threading.Thread.MemoryBarrier()
        Return v
    End Function

    Dim _devPath As String = Nothing
    Dim WithEvents _callBackForm As frmSensor

    ''' <summary>
    ''' Mode of the current command: SendCommand sets it and the workers read it, and the threaded
    ''' code reads it through the volatile helpers.
    ''' </summary>
    Dim _wr As WRCONTROL
    ''' <summary>
    ''' Command text shared with the worker threads; SendCommand waits for any pending threaded
    ''' command before overwriting it.
    ''' </summary>
    Dim _cmd As String
    Dim _tmo As Integer = DFLT_TIMEOUT
    ''' <summary>
    ''' Thread running Threaded_WithTMO for the latest threaded command; SendCommand joins it, so
    ''' threaded commands run one at a time.
    ''' </summary>
    Dim _tmoThread As Threading.Thread

    ''' <summary>
    ''' Link that carries commands and replies; created in New, and created again lazily by
    ''' SendCommand after Abort has closed it and set it to Nothing.
    ''' </summary>
    Dim ifcsicl As HID_SICL.HID_SICL.HID_SICL

    Dim _thWkr As Threading.Thread
    Dim _unthWkr As Threading.Thread

    ''' <summary>
    ''' Result filled in by whichever worker ran; it is reset at the start of every exchange, so it
    ''' holds only the latest command's outcome.
    ''' </summary>
    Dim _rtnStruct As ReturnStruct = New ReturnStruct

    ''' <summary>
    ''' Second link, used only for the ABORT and DCL writes so they do not go through the link a
    ''' stuck worker may be using; Abort leaves it open and only ShutDown closes it.
    ''' </summary>
    Dim _dcl_ifcsicl As HID_SICL.HID_SICL.HID_SICL

    Dim WithEvents frmCmdLog As frmCommandLog
    ''' <summary>
    ''' True only while the log window is open: its LogOpen event sets it, and LogClosed clears it
    ''' together with the form reference.
    ''' </summary>
    Dim blnLogCmds As Boolean = False


    '--- TMO property
    '--- set a timeout value, in ms
    '--- get - currently set timeout 
    Friend Property tmo() As Integer
        Get
            Return _tmo
        End Get

        Set(ByVal value As Integer)
            ' Zero or negative values are ignored and the previous timeout stays; setting -5 after
            ' 1000 leaves 1000.
            If value > 0 Then _tmo = value
        End Set
    End Property

    Friend Property DevicePath() As String
        Get
            Return _devPath
        End Get
        Set(ByVal value As String)
            _devPath = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only, with no read; does nothing once ShutDown has released the DCL link.
    ''' </summary>
    Private Sub SendAbort()
        Dim retLen As Integer = 0
        '--- formatted as a 2-E -> no return
        If Information.IsNothing(_dcl_ifcsicl) Then Exit Sub
        If blnLogCmds Then
            If Not Information.IsNothing(frmCmdLog) Then _
                    frmCmdLog.LogCommand("Unth", "W", ABORT_CMD)
        End If
        _dcl_ifcsicl.iwrite_path(_devPath, ABORT_CMD, ABORT_CMD.Length, 0, retLen)
    End Sub


    Private Sub SendDCL()
        '--- formatted as a 4-H -> no return
        Dim retLen As Integer = 0

        If Information.IsNothing(_dcl_ifcsicl) Then Exit Sub
        If blnLogCmds Then
            If Not Information.IsNothing(frmCmdLog) Then _
                    frmCmdLog.LogCommand("Unth", "W", DCL_CMD)
        End If
        _dcl_ifcsicl.iwrite_path(_devPath, DCL_CMD, DCL_CMD.Length, 0, retLen)
    End Sub


    ''' <summary>
    ''' Used on every timeout and by Abort: ABORT goes first, then DCL, both write-only on the
    ''' second link.
    ''' </summary>
    Friend Sub SendAbortDCL()
        SendAbort()
        SendDCL()
    End Sub

    ''' <summary>
    ''' Worker body for threaded commands: checks the state, writes _cmd and, for a query, reads the
    ''' reply into _rtnStruct. Any exception is only written to the debug output, so the caller sees
    ''' _rtnStruct as far as it was filled.
    ''' </summary>
    Private Sub Threaded_Send()
        Dim retB() As Byte
        Dim retStr As String
        Dim outLen As Integer
        Dim retLen As Integer 'used in read_string call
        Dim binBuf As Integer
        Dim retval As Integer
        Dim trimChar(0) As Char
        Dim rtnstrct As ReturnStruct
        Dim blnFlag As Boolean = False
        Dim testStr As String
        Dim blnNoBinCmd As Boolean

        retStr = New String(" ", MAX_BUFFER_SIZE)
        outLen = MAX_BUFFER_SIZE
        retval = iNO_ERR '(no error)
        retLen = 0

        Try
            ' WR_QUIT ends the worker before anything is reset or written.
            If VolatileRead(_wr) = WRCONTROL.WR_QUIT Then Exit Sub '--- catch a kill command                

            If _devPath = Nothing Then _
                    Throw New Exception("C_iWrite_iRead DevicePath not set")

            _rtnStruct.Reset()

            blnFlag = False

            ' Only the two command modes need text; blnFlag stays False for any other mode, and
            ' then the Select below is skipped.
            If VolatileRead(_wr) = WRCONTROL.WRITE_ONLY Or VolatileRead(_wr) = WRCONTROL.WRITE_THEN_READ Then
                If Information.IsNothing(_cmd) Then _
                        Throw New Exception("C_iWrite_iRead - Command cannot be a null string")
                ' Whitespace-only text such as "   " is rejected as well as an empty string.
                If _cmd.Trim.Length = 0 Then _
                        Throw New _
                       Exception("C_iWrite_iRead - Command cannot be a zero length string")
                blnFlag = True 'executable command provided
            End If

            If blnFlag Then
                Select Case VolatileRead(_wr)
                    Case WRCONTROL.WRITE_ONLY
                        If blnLogCmds Then
                            If Not Information.IsNothing(frmCmdLog) Then _
                                    frmCmdLog.LogCommand("Th", "W", _cmd)
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retval)
                        VolatileWrite(_rtnStruct.rtnType, RETURN_TYPES.NO_RETURN)

                    Case WRCONTROL.WRITE_THEN_READ
                        If blnLogCmds Then
                            If Not Information.IsNothing(frmCmdLog) Then _
                                    frmCmdLog.LogCommand("Th", "W", _cmd)
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retval)
                        ifcsicl.iread_path_binary(_devPath, retB, _
                            MAX_BUFFER_SIZE, retLen, binBuf)

                        ' Only the first reply byte is decoded, to tell the two reply kinds apart.
                        testStr = System.Text.ASCIIEncoding.ASCII.GetString(retB, _
                                0, 1)

                        ' A reply starting with '#' is kept as raw bytes; anything else is decoded
                        ' as ASCII text.
                        blnNoBinCmd = testStr.Trim <> "#"

                        If blnNoBinCmd Then
                            retStr = System.Text.ASCIIEncoding.ASCII.GetString( _
                                retB)
                            _rtnStruct.rtnType = RETURN_TYPES.STRING_RETURN
                            ' trimChar holds one default Char, ChrW(0), so this strips only NUL
                            ' padding at the ends. A buffer holding "1.5" followed by zero bytes
                            ' yields "1.5", and spaces or line endings are kept.
                            _rtnStruct.rtnData = retStr.Trim(trimChar)
                            ' status carries the byte count reported by the read, not an error
                            ' code.
                            _rtnStruct.status = retLen
                        Else
                            _rtnStruct.rtnType = RETURN_TYPES.BINARY_RETURN
                            _rtnStruct.binaryData = retB
                            _rtnStruct.status = retLen
                        End If

                        If blnLogCmds Then
                            If Not Information.IsNothing(frmCmdLog) Then _
                                    frmCmdLog.LogCommand("Th", "R", _rtnStruct.rtnData)
                        End If

                    Case WRCONTROL.WR_ABORT
                        If blnLogCmds Then
                            If Not Information.IsNothing(frmCmdLog) Then _
                                    frmCmdLog.LogCommand("Th", "W", _cmd)
                        End If
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retval)
                        VolatileWrite(_rtnStruct.rtnType, RETURN_TYPES.ABORT)

                    Case Else
                        Exit Sub

                End Select

            End If

        Catch x As Exception
            Diagnostics.Debug.WriteLine("C_iWrite_iRead - Execption: " & x.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Runs on _tmoThread: starts a Threaded_Send worker and waits up to tmo ms for it. It then
    ''' raises ReadReturn with the result, an ABORT mark or a TIMEDOUT result.
    ''' </summary>
    Private Sub Threaded_WithTMO()
        Dim rtnstrct As ReturnStruct

        '--- this method kicks off a worker thread to perform the 
        '--- threaded read/write operations
        _rtnStruct.Reset()

        '--- fork a worker thread; this thread starts and joins its own one, as the next command's
        '--- timeout thread may put another into _thWkr meanwhile
        Dim wkr As New Threading.Thread(AddressOf Threaded_Send)
        _thWkr = wkr
        wkr.Start()

        Try
            '--- Join on the wkr thread, ie
            '--- wait on it to finish within tmo ms
            If wkr.Join(tmo) Then
                '--- model 1 - use volatileread
                If VolatileRead(_wr) <> WRCONTROL.WR_ABORT Then
                    '--- get access to the return data
                    RaiseEvent ReadReturn(_rtnStruct)

                Else
                    ' Marks the shared result as aborted before raising it.
                    _rtnStruct.rtnType = RETURN_TYPES.ABORT
                    RaiseEvent ReadReturn(VolatileRead(_rtnStruct))

                End If

            Else  ' command timed-out
                ' The timed-out worker is not stopped here. ABORT and DCL go to the device, and a
                ' new struct is raised so that later writes by the worker to _rtnStruct cannot
                ' change what handlers receive.
                rtnstrct = New ReturnStruct
                SendAbortDCL()
                rtnstrct.Reset()
                rtnstrct.rtnType = RETURN_TYPES.TIMEDOUT
                RaiseEvent ReadReturn(VolatileRead(rtnstrct))

            End If

        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            '--- treated as a timed-out command
            rtnstrct = New ReturnStruct
            ' Any other failure while waiting is reported like a timeout: ABORT and DCL are sent,
            ' and TIMEDOUT is raised.
            SendAbortDCL()
            rtnstrct.Reset()
            rtnstrct.rtnType = RETURN_TYPES.TIMEDOUT
            RaiseEvent ReadReturn(VolatileRead(rtnstrct))
        End Try

    End Sub


    ''' <summary>
    ''' Worker body for unthreaded commands: reads _wr directly, allocates its own reply buffer and
    ''' has no abort case. messageLine and strType only feed the debug output in the catch block.
    ''' </summary>
    Private Sub Unthreaded_Send()
        Dim retB() As Byte
        Dim retStr As String
        Dim outLen As Integer
        Dim retLen As Integer 'used in read_string call
        Dim binBuf As Integer
        Dim retval As Integer
        Dim trimChar(0) As Char
        Dim rtnstrct As ReturnStruct
        Dim blnFlag As Boolean = False
        Dim strType As String = ""
        Dim retStrBin As String
        Dim messageLine As String = ""
        Dim iCnt As Integer
        Dim fNo As Integer

        retStr = New String(" ", MAX_BUFFER_SIZE)
        outLen = MAX_BUFFER_SIZE
        retval = iNO_ERR '(no error)
        retLen = 0

        Try
            If _wr = WRCONTROL.WR_QUIT Then Exit Sub '--- catch a kill command                

            If _devPath = Nothing Then _
                    Throw New Exception("C_iWrite_iRead DevicePath not set")

            _rtnStruct.Reset()

            blnFlag = False

            If _wr = WRCONTROL.WRITE_ONLY Or _wr = WRCONTROL.WRITE_THEN_READ Then
                If Information.IsNothing(_cmd) Then _
                        Throw New Exception("C_iWrite_iRead - Command cannot be a null string")
                If _cmd.Trim.Length = 0 Then _
                        Throw New _
                        Exception("C_iWrite_iRead - Command cannot be a zero length string")
                blnFlag = True 'executable command provided
            End If
            ' Only used for debug output; any mode other than WRITE_ONLY is labelled
            ' WRITE_THEN_READ.
            strType = IIf(_wr = WRCONTROL.WRITE_ONLY, "WRITE_ONLY", "WRITE_THEN_READ")


            If blnFlag Then
                Select Case _wr
                    Case WRCONTROL.WRITE_ONLY
                        If blnLogCmds Then
                            If Not Information.IsNothing(frmCmdLog) Then _
                                    frmCmdLog.LogCommand("Unth", "W", _cmd)
                        End If
                        ' messageLine records the last step reached, so the catch block can report
                        ' how far the exchange got.
                        messageLine = "272"
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retval)
                        _rtnStruct.rtnType = RETURN_TYPES.NO_RETURN

                    Case WRCONTROL.WRITE_THEN_READ
                        If blnLogCmds Then
                            If Not Information.IsNothing(frmCmdLog) Then _
                                    frmCmdLog.LogCommand("Unth", "W", _cmd)
                        End If
                        messageLine = "283"
                        ifcsicl.iwrite_path(_devPath, _cmd, _cmd.Length, 0, retval)

                        ' Upper bound 65535 gives 65,536 bytes, enough for the MAX_BUFFER_SIZE
                        ' read.
                        ReDim retB(65535)
                        ifcsicl.iread_path_binary(_devPath, retB, _
                            MAX_BUFFER_SIZE, retLen, binBuf)

                        messageLine = "288"

                        retStrBin = System.Text.ASCIIEncoding.ASCII.GetString( _
                                    retB, 0, 1)

                        If retStrBin.Trim <> "#" Then
                            retStr = System.Text.ASCIIEncoding.ASCII.GetString( _
                                retB)
                            _rtnStruct.rtnType = RETURN_TYPES.STRING_RETURN
                            _rtnStruct.rtnData = retStr.Trim(trimChar)
                            _rtnStruct.status = retLen

                        Else
                            _rtnStruct.rtnType = RETURN_TYPES.BINARY_RETURN
                            _rtnStruct.binaryData = retB
                            _rtnStruct.status = retLen
                        End If

                        messageLine = "300"


                        If blnLogCmds Then
                            If Not Information.IsNothing(frmCmdLog) Then _
                                    frmCmdLog.LogCommand("Unth", "R", _rtnStruct.rtnData)
                        End If


                    Case Else
                        Exit Sub

                End Select

            End If

        Catch x As Exception
            Debug.WriteLine(_cmd)
            Debug.WriteLine(messageLine)
            Debug.WriteLine(strType)
            Debug.WriteLine("C_iWrite_iRead - Execption: " & x.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Runs Unthreaded_Send on _unthWkr and blocks the caller for up to tmo ms. It returns
    ''' _rtnStruct if the worker finished, and otherwise a new TIMEDOUT result after ABORT and DCL
    ''' have been sent.
    ''' </summary>
    Private Function Unthreaded_WithTMO() As ReturnStruct
        Dim rtnstrct As ReturnStruct

        '--- this method kicks off a worker thread to perform the 
        '--- threaded read/write operations
        _rtnStruct.Reset()

        '--- fork a worker thread
        _unthWkr = New Threading.Thread(AddressOf Unthreaded_Send)
        _unthWkr.Start()

        '--- Join on the wkr thread, ie
        '--- wait on it to finish within tmo ms
        If _unthWkr.Join(tmo) Then

        Else  ' command timed-out
            ' The worker is not stopped here and may still write into _rtnStruct after this
            ' returns.
            rtnstrct = New ReturnStruct
            SendAbortDCL()
            rtnstrct.Reset()

            rtnstrct.rtnType = RETURN_TYPES.TIMEDOUT
            Return rtnstrct

        End If
        Return _rtnStruct
    End Function

    ''' <summary>
    ''' The mode comes from the text: a '?' anywhere makes it a query, so "VOLT?" writes then reads
    ''' while "VOLT 5" only writes. Threaded calls return NO_RETURN at once and deliver the reply
    ''' through ReadReturn; unthreaded calls block and return it.
    ''' </summary>
    Friend Function SendCommand(ByVal threaded As THREADING_MODEL, _
        ByVal cmd As String) As ReturnStruct

        Dim blnInitError As Boolean = False
        Dim initError As Exception
        Dim rtnstrct As ReturnStruct
        ' A threaded command still under way keeps _cmd, _wr and _rtnStruct until it has finished.
        If Not Information.IsNothing(_tmoThread) Then _tmoThread.Join()
        _cmd = cmd

        If _cmd.Contains("?") Then
            VolatileWrite(_wr, WRCONTROL.WRITE_THEN_READ)
        Else
            VolatileWrite(_wr, WRCONTROL.WRITE_ONLY)
        End If

        Try
            ' Created again when Abort has left it Nothing, so commands can still be sent after
            ' Abort.
            If Information.IsNothing(ifcsicl) Then
                ifcsicl = New HID_SICL.HID_SICL.HID_SICL
                ifcsicl.iinit()
            End If

        Catch x As Exception
            blnInitError = True
        End Try

        If blnInitError Then
            Try
                If Information.IsNothing(ifcsicl) Then
                    ifcsicl = New HID_SICL.HID_SICL.HID_SICL
                    ifcsicl.iinit()
                End If

            Catch xx As Exception
                initError = xx
            End Try
        End If

        If threaded = THREADING_MODEL.THREADED Then
            '--- start the timeout thread; the command is queued, no return
            rtnstrct = New ReturnStruct

            ' Stored so that the next SendCommand waits for this thread before touching the shared
            ' fields.
            _tmoThread = New Threading.Thread(AddressOf Threaded_WithTMO)
            _tmoThread.Start()

            rtnstrct.Reset()
            rtnstrct.rtnType = RETURN_TYPES.NO_RETURN
            Return rtnstrct

        Else ' unthreaded...

            ' Only queries get retries; a write-only command gets a single attempt.
            If _cmd.Contains("?") Then
                'invoke the cmd processor directly, yielding a return
                Dim rtn As ReturnStruct
                Dim trynum As Integer
                Dim lasterr As Exception

                rtn = New ReturnStruct
                rtn = Unthreaded_WithTMO()

                ' An empty rtnData on a non-binary reply counts as failure and starts the retries.
                If rtn.rtnType <> RETURN_TYPES.BINARY_RETURN AndAlso rtn.rtnData.Length = 0 Then
                    'try X number of times or until success...

                    For trynum = 1 To DFLT_REPEATS

                        Try
                            ' Each retry waits 250 ms, reopens the link and tries again. With the
                            ' defaults the worst case is 1000 + 10 × (250 + 1000) = 13,500 ms
                            ' before the attempts end.
                            Threading.Thread.Sleep(250)
                            System.Diagnostics.Debug.WriteLine _
                                ("closing, reopening and initializing ifcsicl #" & trynum.ToString)
                            ' If closing or reinitializing throws, the error goes to lasterr and
                            ' the attempt still runs on the link as it stands.
                            ifcsicl.iclose()
                            ifcsicl.iinit()

                        Catch ex As Exception
                            lasterr = ex

                            Diagnostics.Debug.WriteLine _
                                           ("Retry failed...")
                        End Try

                        rtn = Unthreaded_WithTMO()
                        ' Stops at the first binary reply or non-empty text; otherwise all
                        ' DFLT_REPEATS attempts run.
                        If rtn.rtnType = RETURN_TYPES.BINARY_RETURN OrElse rtn.rtnData.Length > 0 Then Exit For
                    Next

                Else
                    'got data on 1st time
                    Return rtn
                End If

                ' Breaks into an attached debugger only when every attempt came back empty;
                ' without a debugger the empty result is simply returned.
                If rtn.rtnType <> RETURN_TYPES.BINARY_RETURN AndAlso rtn.rtnData.Length = 0 AndAlso Diagnostics.Debugger.IsAttached Then Diagnostics.Debugger.Break()
                'success on retry...
                Return rtn

            Else ' its a write only cmd that is being sent here...
                ' A write-only command returns the worker's NO_RETURN result, or TIMEDOUT if it
                ' ran past tmo.
                Return Unthreaded_WithTMO()

            End If
        End If

    End Function

#Region " log command functionality "

    ''' <summary>
    ''' Opens a log window only if none is open; a call while one is open changes nothing, not even
    ''' the title.
    ''' </summary>
    Friend Sub ShowLog(ByVal title As String)
        If Information.IsNothing(frmCmdLog) Then
            frmCmdLog = New frmCommandLog
            frmCmdLog.Title = title
            frmCmdLog.Show()
        End If
    End Sub

    ''' <summary>
    ''' Dropping the reference lets ShowLog open a new window later.
    ''' </summary>
    Private Sub frmCmdLog_LogClosed() Handles frmCmdLog.LogClosed
        frmCmdLog = Nothing
        blnLogCmds = False
    End Sub

    Private Sub frmCmdLog_LogOpen() Handles frmCmdLog.LogOpen
        blnLogCmds = True
    End Sub

#End Region

    '--- shutdown method(s)
    Friend Sub Abort()
        '--- end the timeout thread
        Dim x As Exception

        ' ABORT and DCL go out through the second link before any thread is stopped.
        SendAbortDCL()

        ' Each thread gets its own Try, so a failure on one does not keep the others from being
        ' stopped; the errors are discarded.
        Try
            If Not Information.IsNothing(_tmoThread) Then
                _tmoThread.Abort()
                ' Waits at most 100 ms for the thread to end before dropping the reference.
                _tmoThread.Join(100)
                _tmoThread = Nothing
            End If
        Catch ex As Exception
            x = ex
        End Try

        Try
            If Not Information.IsNothing(_thWkr) Then
                _thWkr.Abort()
                _thWkr.Join(100)
                _thWkr = Nothing '--- return to the Nothing state
            End If

        Catch ex As Exception
            x = ex
        End Try

        Try
            If Not Information.IsNothing(_unthWkr) Then
                _unthWkr.Abort()
                _unthWkr.Join(100)
                _unthWkr = Nothing '--- return to the Nothing state
            End If

        Catch ex As Exception
            x = ex
        End Try

        '--- break the connection
        If Not Information.IsNothing(ifcsicl) Then
            ' Only the command link is closed here; the DCL link stays open until ShutDown.
            ifcsicl.iclose()
            ifcsicl = Nothing
        End If

    End Sub

    '--- alias for Abort()
    Friend Sub CancelAllCommands()
        Abort()
    End Sub

    ''' <summary>
    ''' Abort plus release of the DCL link; after this, SendAbort and SendDCL do nothing.
    ''' </summary>
    Friend Sub ShutDown()
        '--- helper method for Abort()
        Abort()
        If Not Information.IsNothing(_dcl_ifcsicl) Then
            _dcl_ifcsicl.iclose()
            _dcl_ifcsicl = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Both links are opened here. newDevPath becomes the target of every write and read, and
    ''' callbk is kept in _callBackForm.
    ''' </summary>
    Sub New(ByVal callbk As frmSensor, ByVal newDevPath As String)

        ifcsicl = New HID_SICL.HID_SICL.HID_SICL
        ifcsicl.iinit()

        _dcl_ifcsicl = New HID_SICL.HID_SICL.HID_SICL
        _dcl_ifcsicl.iinit()

        _devPath = newDevPath
        _callBackForm = callbk

    End Sub

End Class
