Imports System.Threading

Public Class HID_SICL_threaded_iread
    Friend Const DEFAULT_TIME_OUT As Integer = 10000   'default timeout in ms
    Friend Const MAX_BUFFER_SIZE As Integer = 65535    'max number of bytes to read in a buffer
    Friend Const TIMOUT_MESSAGE As String = "timed out"
    Friend Const DEVICE_CLEAR_COMMAND As String = "DCL"



    Friend devIdx As Integer
    Friend devPath As String
    Friend tmo_ms As Integer    'time out in ms

    Dim binaryReadCallBack As BinaryCallBackFunction
    Dim readCallBack As CallBackFunction

    Private WithEvents bkTMOWkr As BackgroundTimeOutWorker
    Friend readTh As Thread
    Private readDone As Integer
    Friend blnReading As Boolean
    Friend binaryRead As Boolean

    Friend Sub AbortThread()
        readTh.Abort()
    End Sub
    Friend Sub StartRead()
        If Not IsNothing(readTh) Then
            If readTh.ThreadState = ThreadState.Running Then Exit Sub
            If Not IsNothing(bkTMOWkr) AndAlso bkTMOWkr.IsBusy Then Exit Sub
        End If

        readTh = New Thread(AddressOf Me.iRead)
        readDone = 0
        If Not IsNothing(bkTMOWkr) Then
            If tmo_ms > 0 Then
                bkTMOWkr.TimeOut_ms = Me.tmo_ms
                bkTMOWkr.StartTimeOut()
            End If
        End If
        readTh.Start()
    End Sub
    Friend Function ThreadState() As ThreadState
        If IsNothing(readTh) Then Return Threading.ThreadState.Stopped
        Return readTh.ThreadState
    End Function


    Friend Sub iRead()
        Const MAX_BUF_SIZE As Integer = HID_SICL_threaded_iread.MAX_BUFFER_SIZE
        Dim strBuf As String = New String(CChar(" "), MAX_BUF_SIZE)
        Dim az As Integer = MAX_BUF_SIZE
        Dim retCnt As Integer = 0
        Dim retErr As Integer = 0

        Try
            blnReading = True
            Dim hid_obj As HID_SICL.HID_SICL.HID_SICL
            hid_obj = New HID_SICL.HID_SICL.HID_SICL()

            If binaryRead Then
                Dim binBuf(MAX_BUFFER_SIZE) As Byte
                hid_obj.iread_path_binary(Me.devPath, binBuf, az, retCnt, retErr)
                Dim strHash As String = System.Text.Encoding.ASCII.GetString(binBuf, 0, 1)
                If strHash = "#" Then
                    'found standard readback
                    strHash = System.Text.Encoding.ASCII.GetString(binBuf, 1, 1)
                    Dim num_digits As Integer = Asc(strHash) - 48
                    Dim strNbytes As String = System.Text.Encoding.ASCII.GetString(binBuf, 2, num_digits)
                    Dim nbytes As Integer = CType(strNbytes, Integer)
                    Debug.WriteLine("length in bytes = " & nbytes)
                    Dim dblArray(CType(nbytes / 4, Integer) - 1) As Single    'interprete as floats (single)
                    Buffer.BlockCopy(binBuf, 0 + num_digits + 2, dblArray, 0, nbytes)

                    Dim strBuild As New System.Text.StringBuilder
                    For idx As Integer = dblArray.GetLowerBound(0) To dblArray.GetUpperBound(0)
                        strBuild.AppendLine(dblArray(idx).ToString)
                    Next
                    If Interlocked.Exchange(readDone, 1) = 1 Then Exit Sub
                    readCallBack.Invoke(strBuild.ToString, retCnt)
                Else
                    'got a reported error
                    strBuf = System.Text.Encoding.ASCII.GetString(binBuf)
                    If Interlocked.Exchange(readDone, 1) = 1 Then Exit Sub
                    readCallBack.Invoke(strBuf, retCnt)
                End If
            Else
                hid_obj.iread_path(Me.devPath, strBuf, az, retCnt, retErr)
                If Interlocked.Exchange(readDone, 1) = 1 Then Exit Sub
                readCallBack.Invoke(strBuf, retCnt)
            End If

            If Not IsNothing(bkTMOWkr) Then bkTMOWkr.CancelTimeOut()
        Catch ex As Exception
            Debug.WriteLine("Aborting iRead")
        Finally
            blnReading = False
        End Try
    End Sub

    Private Sub bwTimeOut_TimedOut(ByVal sender As Object) Handles bkTMOWkr.TimedOut
        Dim hid_obj As HID_SICL.HID_SICL.HID_SICL
        Dim retErr As Integer

        Dim strCmd As String = DEVICE_CLEAR_COMMAND   'the device clear command
        If Interlocked.Exchange(readDone, 1) = 1 Then Exit Sub
        readTh.Abort()
        hid_obj = New HID_SICL.HID_SICL.HID_SICL()
        hid_obj.iwrite_path(Me.devPath, strCmd, strCmd.Length, 0, retErr)   'send the command to stop the measurement
        readCallBack.Invoke(TIMOUT_MESSAGE, 0)        'to perform the call back function with a time out message
    End Sub


    Public Delegate Sub BinaryCallBackFunction(ByVal binBuf() As Byte, ByVal status As Integer)
    Public Delegate Sub CallBackFunction(ByVal txt As String, ByVal status As Integer)

    Public Sub New(ByVal new_readCallBack As CallBackFunction)
        Me.tmo_ms = DEFAULT_TIME_OUT
        Me.blnReading = False
        Me.binaryRead = False
        bkTMOWkr = Nothing
        Me.readCallBack = new_readCallBack
    End Sub
    Friend Sub Cancel()
        Dim retErr As Integer

        Dim strCmd As String = DEVICE_CLEAR_COMMAND   'the device clear command
        If Not IsNothing(bkTMOWkr) Then bkTMOWkr.CancelTimeOut()
        If Not IsNothing(Me.readTh) Then
            readTh.Abort()
        End If

        Dim iwr_obj As HID_SICL.HID_SICL.HID_SICL
        iwr_obj = New HID_SICL.HID_SICL.HID_SICL()
        iwr_obj.iwrite_path(Me.devPath, strCmd, strCmd.Length, 0, retErr)   'send the command to stop the measurement
        readCallBack.Invoke(TIMOUT_MESSAGE, 0)        'to perform the call back function with a time out message
    End Sub

    Public Sub New(ByVal new_readCallBack As CallBackFunction, ByVal new_bkTMOWkr As BackgroundTimeOutWorker)
        Me.tmo_ms = DEFAULT_TIME_OUT
        Me.blnReading = False
        Me.binaryRead = False
        Me.bkTMOWkr = new_bkTMOWkr
        Me.readCallBack = new_readCallBack
    End Sub
End Class
