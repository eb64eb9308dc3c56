Imports System.Threading
Public Class HID_SICL_threaded_iwrite
    Friend Const DEFAULT_TIME_OUT As Integer = 1000   'default timeout in ms
    Friend Const MAX_BUFFER_SIZE As Integer = 65535    'max number of bytes to read in a buffer
    Friend Const TIMOUT_MESSAGE As String = "timed out"
    Friend Const DEVICE_CLEAR_COMMAND As String = "DCL"

    Friend devIdx As Integer
    Friend devPath As String
    Friend tmo_ms As Integer    'time out in ms


    Private WithEvents bkTMOWkr As BackgroundTimeOutWorker
    Friend writeTh As Thread
    Friend blnWriting As Boolean

    Dim writeCallBack As CallBackFunction

    Friend Sub AbortThread()
        writeTh.Abort()
    End Sub
    Friend Sub StartWrite(ByVal buf As String)
        If Not IsNothing(writeTh) Then
            If writeTh.ThreadState = ThreadState.Running Then Exit Sub
            If Not IsNothing(bkTMOWkr) AndAlso bkTMOWkr.IsBusy Then Exit Sub
        End If

        writeTh = New Thread(AddressOf Me.iWrite)
        If Not IsNothing(bkTMOWkr) Then
            bkTMOWkr.TimeOut_ms = Me.tmo_ms
            bkTMOWkr.StartTimeOut()
        End If
        writeTh.Start(buf)
    End Sub
    Friend Function ThreadState() As ThreadState
        If IsNothing(writeTh) Then Return Threading.ThreadState.Stopped
        Return writeTh.ThreadState
    End Function


    Friend Sub iWrite(ByVal objBuf As Object)   'object is string that needs to be cast to string
        Dim strCmd As String = CType(objBuf, String)
        Dim az As Integer = strCmd.Length
        Dim retCnt As Integer = 0
        Dim retErr As Short = 0

        Try
            blnWriting = True
            Dim iwr_obj As HID_SICL.HID_SICL.HID_SICL
            iwr_obj = New HID_SICL.HID_SICL.HID_SICL()
            iwr_obj.iwrite_path(Me.devPath, strCmd, az, retErr, retCnt)
            writeCallBack.Invoke(strCmd)
            If Not IsNothing(bkTMOWkr) Then bkTMOWkr.CancelTimeOut()
        Catch ex As Exception
            Debug.WriteLine("Aborting iWrite")
        Finally
            blnWriting = False
        End Try
    End Sub

    Private Sub bwTimeOut_TimedOut(ByVal sender As Object) Handles bkTMOWkr.TimedOut
        Dim retErr As Integer
        Dim strCmd As String = DEVICE_CLEAR_COMMAND   'the device clear command
        writeTh.Abort()
        Dim iwr_obj As HID_SICL.HID_SICL.HID_SICL
        iwr_obj = New HID_SICL.HID_SICL.HID_SICL()
        iwr_obj.iwrite_path(Me.devPath, strCmd, strCmd.Length, 0, retErr)   'send the command to stop the measurement
        writeCallBack.Invoke(TIMOUT_MESSAGE)        'to perform the call back function with a time out message
    End Sub

    Public Delegate Sub CallBackFunction(ByVal txt As String)
    Public Sub New(ByVal new_writeCallBack As CallBackFunction)
        Me.tmo_ms = DEFAULT_TIME_OUT
        Me.blnWriting = False
        bkTMOWkr = Nothing
        Me.writeCallBack = new_writeCallBack
    End Sub

    Friend Sub Cancel()
        'implemeted to cancel running timeout, abort running write, 
        'send device clear command and to call back to ends function
        Dim retErr As Integer
        Dim strCmd As String = DEVICE_CLEAR_COMMAND   'the device clear command

        If Not IsNothing(bkTMOWkr) Then bkTMOWkr.CancelTimeOut()
        If Not IsNothing(writeTh) Then
            writeTh.Abort()
        End If

        Dim iwr_obj As HID_SICL.HID_SICL.HID_SICL
        iwr_obj = New HID_SICL.HID_SICL.HID_SICL()
        iwr_obj.iwrite_path(Me.devPath, strCmd, strCmd.Length, 0, retErr)   'send the command to stop the measurement
        writeCallBack.Invoke(TIMOUT_MESSAGE)        'to perform the call back function with a time out message
    End Sub

    Public Sub New(ByVal new_writeCallBack As CallBackFunction, ByVal new_bkTMOWkr As BackgroundTimeOutWorker)
        Me.tmo_ms = DEFAULT_TIME_OUT
        Me.blnWriting = False
        Me.bkTMOWkr = new_bkTMOWkr
        Me.writeCallBack = new_writeCallBack
    End Sub
End Class
