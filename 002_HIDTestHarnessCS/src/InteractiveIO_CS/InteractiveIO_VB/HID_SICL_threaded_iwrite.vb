' Runs one HID write at a time on a worker thread through HID_SICL iwrite_path, with an optional
' BackgroundTimeOutWorker as a timeout. StartWrite starts the timer with tmo_ms and then the
' thread. The thread runs iWrite, which passes the written text or an error message to the
' callback and cancels the timer. If TimedOut fires first, or Cancel is called, the thread is
' aborted, a device clear command goes to the same devPath, and the callback gets the timeout
' message.
Imports System.Threading

Namespace InteractiveIO_CS.InteractiveIO_VB
Public Class HID_SICL_threaded_iwrite
    Friend Const DEFAULT_TIME_OUT As Integer = 1000
    Friend Const MAX_BUFFER_SIZE As Integer = 65535
    Friend Const TIMOUT_MESSAGE As String = "timed out"
    Friend Const DEVICE_CLEAR_COMMAND As String = "DCL"
    Friend devIdx As Integer
    Friend devPath As String
    ''' <summary>
    ''' iWrite invokes this on the write thread, not on the caller's thread.
    ''' </summary>
    Private writeCallBack As CallBackFunction
    Public Delegate Sub CallBackFunction(ByVal txt As String)
    Private bkTMOWkr As BackgroundTimeOutWorker
    Friend writeTh As Thread

    Friend Sub AbortThread()
        writeTh.Abort()
    End Sub

    ''' <summary>
    ''' A new write is dropped while the previous thread's state is exactly Running or the timer is
    ''' still busy.
    ''' </summary>
    Friend Sub StartWrite(ByVal buf As String)
        If Not IsNothing(writeTh) Then
            If writeTh.ThreadState = Threading.ThreadState.Running Then
                Exit Sub
            End If
            If Not IsNothing(bkTMOWkr) AndAlso bkTMOWkr.IsBusy Then
                Exit Sub
            End If
        End If

        writeTh = New Thread(New ParameterizedThreadStart(AddressOf iWrite))

        ' The timer starts before the thread, so the timeout covers the whole write.
        If Not IsNothing(bkTMOWkr) Then
            bkTMOWkr.TimeOut_ms = tmo_ms
            bkTMOWkr.StartTimeOut()
        End If

        writeTh.Start(buf)
    End Sub

    ''' <summary>
    ''' Reports Stopped when no write has been started yet.
    ''' </summary>
    Friend Function ThreadState() As Threading.ThreadState
        If IsNothing(writeTh) Then
            Return Threading.ThreadState.Stopped
        End If
        Return writeTh.ThreadState
    End Function

    Friend Sub iWrite(ByVal objBuf As Object)
        Dim txt As String = Convert.ToString(objBuf)
        ' This is a count of characters, so "*IDN?" gives 5.
        Dim szCount As Integer = txt.Length
        Dim wrSize As Short = 0
        Dim bytesWritten As Integer = 0
        Dim hs As HID_SICL.HID_SICL.HID_SICL = Nothing

        Try
            blnWriting = True

            hs = New HID_SICL.HID_SICL.HID_SICL
            hs.iwrite_path(devPath, txt, szCount, wrSize, bytesWritten)

            ' On success the callback gets the text that was sent, not a byte count.
            writeCallBack.Invoke(txt)

            If Not IsNothing(bkTMOWkr) Then
                bkTMOWkr.CancelTimeOut()
            End If
        Catch ex As ThreadAbortException
            Debug.WriteLine("Aborting iWrite")
        Catch ex As System.Exception
            If Not IsNothing(bkTMOWkr) Then
                bkTMOWkr.CancelTimeOut()
            End If
            writeCallBack.Invoke(ex.Message)
        Finally
            ' Runs after success, error and abort alike, so blnWriting only marks an active write.
            blnWriting = False
        End Try
    End Sub

    ''' <summary>
    ''' Attached only by the constructor that takes a timeout worker.
    ''' </summary>
    Private Sub bwTimeOut_TimedOut(ByVal sender As Object)
        Dim hs As HID_SICL.HID_SICL.HID_SICL = Nothing
        Dim cmd As String = DEVICE_CLEAR_COMMAND
        Dim cntWrt As Integer = 0

        writeTh.Abort()

        hs = New HID_SICL.HID_SICL.HID_SICL
        hs.iwrite_path(devPath, cmd, cmd.Length, 0, cntWrt)

        writeCallBack.Invoke(TIMOUT_MESSAGE)
    End Sub


    ''' <summary>
    ''' Read on each StartWrite, so a change applies to the next write.
    ''' </summary>
    Friend tmo_ms As Integer = DEFAULT_TIME_OUT
    Friend blnWriting As Boolean = False

    ''' <summary>
    ''' Without a timeout worker, a write waits as long as iwrite_path blocks.
    ''' </summary>
    Public Sub New(ByVal new_writeCallBack As CallBackFunction)
        bkTMOWkr = Nothing
        writeCallBack = new_writeCallBack
    End Sub

    ''' <summary>
    ''' Sends the device clear and the timeout message even when no write is running.
    ''' </summary>
    Friend Sub Cancel()
        Dim hs As HID_SICL.HID_SICL.HID_SICL = Nothing
        Dim cmd As String = DEVICE_CLEAR_COMMAND
        Dim cntWrt As Integer = 0

        If Not IsNothing(bkTMOWkr) Then
            bkTMOWkr.CancelTimeOut()
        End If
        If Not IsNothing(writeTh) Then
            writeTh.Abort()
        End If

        hs = New HID_SICL.HID_SICL.HID_SICL
        hs.iwrite_path(devPath, cmd, cmd.Length, 0, cntWrt)

        writeCallBack.Invoke(TIMOUT_MESSAGE)
    End Sub

    Public Sub New(ByVal new_writeCallBack As CallBackFunction, ByVal new_bkTMOWkr As BackgroundTimeOutWorker)
        bkTMOWkr = new_bkTMOWkr
        AddHandler bkTMOWkr.TimedOut, AddressOf bwTimeOut_TimedOut
        writeCallBack = new_writeCallBack
    End Sub
End Class
End Namespace
