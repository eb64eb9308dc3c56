' Reads one response from a HID device on a separate thread and reports it through a callback,
' optionally racing the read against a BackgroundTimeOutWorker countdown. StartRead arms the
' countdown with tmo_ms and starts iRead. Whichever of iRead finishing or the TimedOut handler
' first swaps readDone from 0 to 1 makes the report, so only one of those two calls the callback.
' On time-out or Cancel the read thread is aborted and the device is sent the clear command.
Namespace HID_TestHarness_CS
Public Class HID_SICL_threaded_iread
    Friend Const DEFAULT_TIME_OUT = 10000
    Friend Const MAX_BUFFER_SIZE = 65535
    Friend Const TIMOUT_MESSAGE = "timed out"
    Friend Const DEVICE_CLEAR_COMMAND = "DCL"
    Public Delegate Sub CallBackFunction(ByVal txt As String, ByVal status As Integer)

    Friend devIdx As Integer
    Friend devPath As String
    Private readCallBack As CallBackFunction
    Private bkTMOWkr As BackgroundTimeOutWorker
    Friend readTh As Threading.Thread
    Private readDone As Integer

    Friend Sub AbortThread()
        readTh.Abort()
    End Sub
    ''' <summary>
    ''' Returns without starting while the previous read thread is running or its countdown is still
    ''' busy. A tmo_ms of 0 or less reads with no countdown.
    ''' </summary>
    Friend Sub StartRead()
        If Not (readTh Is Nothing) Then
            If (readTh.ThreadState = Threading.ThreadState.Running) Then
                Return
            ElseIf (bkTMOWkr IsNot Nothing AndAlso bkTMOWkr.IsBusy()) Then
                Return
            End If
        End If
        readTh = New Threading.Thread(AddressOf iRead)
        ' Reset before either racer starts, so the first Exchange of this run returns 0.
        readDone = 0
        If Not (bkTMOWkr Is Nothing) Then
            If (tmo_ms <= 0) Then

            Else
                bkTMOWkr.TimeOut_ms = tmo_ms
                bkTMOWkr.StartTimeOut()
            End If
        End If
        readTh.Start()
    End Sub
    Friend Function ThreadState() As Threading.ThreadState
        If (readTh Is Nothing) Then
            Return Threading.ThreadState.Stopped
        Else
            Return readTh.ThreadState
        End If
    End Function
    Friend Sub iRead()
        ' iread_path fills this pre-sized string, and the callback then gets it with readCount as
        ' its second argument.
        Dim RxTxt As String = New String(" "c, MAX_BUFFER_SIZE) ' Deciding on what you are going to accept
        Dim rdCnt As Integer = MAX_BUFFER_SIZE
        Dim readCount As Integer = 0
        Dim thread_status As Integer = 0
        Dim MyHID As HID_SICL.HID_SICL.HID_SICL = Nothing
        Try
            blnReading = True
            MyHID = New HID_SICL.HID_SICL.HID_SICL
            MyHID.iread_path(devPath, RxTxt, rdCnt, readCount, thread_status)
            ' Interlocked.Exchange makes this path and the time-out handler agree on a single
            ' winner; the later one sees 1 and returns without reporting.
            If Threading.Interlocked.Exchange(readDone, 1) = 1 Then Return
            readCallBack.Invoke(RxTxt, readCount)
            If Not (bkTMOWkr Is Nothing) Then
                bkTMOWkr.CancelTimeOut()
            End If
        Catch e As System.Exception
            Debug.WriteLine("Aborting iRead")
        Finally
            blnReading = False
        End Try
    End Sub
    Private Sub bwTimeOut_TimedOut(sender As Object)
        Dim MyHID As HID_SICL.HID_SICL.HID_SICL = Nothing
        Dim strCmd As String = DEVICE_CLEAR_COMMAND
        Dim cmdLen As Integer = 0
        ' Losing here means the read already reported, so no abort or device clear is sent.
        If Threading.Interlocked.Exchange(readDone, 1) = 1 Then Return
        readTh.Abort()
        MyHID = New HID_SICL.HID_SICL.HID_SICL
        MyHID.iwrite_path(devPath, strCmd, strCmd.Length, 0, cmdLen) 'clear device
        readCallBack.Invoke(TIMOUT_MESSAGE, 0)
    End Sub
    Friend tmo_ms As Integer = DEFAULT_TIME_OUT
    Friend blnReading As Boolean = False
    Public Sub New(ByVal new_readCallBack As CallBackFunction)
        bkTMOWkr = Nothing
        readCallBack = new_readCallBack
    End Sub
    Friend Sub Cancel()
        Dim MyHID As HID_SICL.HID_SICL.HID_SICL = Nothing
        Dim strCmd As String = DEVICE_CLEAR_COMMAND
        Dim cmdLen As Integer = 0
        If Not (bkTMOWkr Is Nothing) Then
            bkTMOWkr.CancelTimeOut()
        End If
        If Not readTh Is Nothing Then
            readTh.Abort()
        End If
        MyHID = New HID_SICL.HID_SICL.HID_SICL
        MyHID.iwrite_path(devPath, strCmd, strCmd.Length, 0, cmdLen) 'clear device

        readCallBack.Invoke(TIMOUT_MESSAGE, 0)

    End Sub
    ''' <summary>
    ''' Subscribes to TimedOut so the countdown can end the read; the worker passed in must not be
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal new_readCallBack As CallBackFunction, ByVal new_bkTMOWkr As BackgroundTimeOutWorker)
        bkTMOWkr = new_bkTMOWkr
        AddHandler bkTMOWkr.TimedOut, AddressOf bwTimeOut_TimedOut
        readCallBack = new_readCallBack
    End Sub


End Class
End Namespace
