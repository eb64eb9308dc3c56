' Talks to USB HID instruments by exchanging fixed 129-byte reports that carry text commands and
' replies behind a small header: a command byte, an ASCII digit count and an ASCII decimal payload
' count. The public i-methods form the COM-facing interface. The id-based ones look up a device
' path in colDeviceID by 1-based index, and the _path ones take a device path directly. Writes go
' through genWrite_path, while reads go through genRead, genRead_path or iblread. Every transfer
' opens the device with CreateFile, exchanges reports over a FileStream and closes it before
' returning, so no handle outlives a call. Shared state is the InitHasBeenCalled flag, which lets
' several entry points run iinit lazily, and the callback form that iinit registers for device
' notifications.
Imports Microsoft.Win32.SafeHandles
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text.Encoding
Imports System.Windows.Forms


Namespace HID_SICL
''' <summary>
''' Exposed to COM under this ProgId and Guid. With ClassInterfaceType.None no class interface is
''' generated, so COM clients reach the members through _HID_SICL, which each public i-method
''' implements.
''' </summary>
<ProgId("HID_SICL.HID_SICL"), Guid("3553E626-5D6C-49BA-ABA5-D251B06B0B0F"), ClassInterface(ClassInterfaceType.None)> _
Public Class HID_SICL
    Implements _HID_SICL


#Region "Enums & Consts"
    Private Enum ENUM_Cmds As Integer

        SEND_SIMPLE_TYPES = 45

        GET_SIMPLE_TYPES = 46

        SEND_MULTPLE_BUFFERS = 47

        GET_MULTIPLE_BUFFERS = 48


        'DDL TEST CMDS
        SCPI_CMD_IN = 49

        SCPI_CMD_OUT = 50

        SCPI_ERR = 51
    End Enum

    Private Enum ENUM_SimpleTypes
        ONE_BOOL = 0
        ONE_LONG
        ONE_FLOAT
        ONE_STRING
        ONE_SCPI
    End Enum

    ''' <summary>
    ''' Byte offsets into an output report. The header builders below index with the first three
    ''' members and write a single byte at INT16_CMD. The count digits follow from offset 3.
    ''' </summary>
    Private Enum ENUM_HeaderData
        BYTE_REPORT_INDEX
        BYTE_STATUS
        INT16_CMD = 2
        INT16_BUFF_IDX = 4
        INT16_BUFF_CNT = 6
        BYTE_START_OF_DATA = 8
        BYTE_END_OF_DATA = 128   'leave at least 1 byte to mark end of data, gets reset every output report
    End Enum
    ''' <summary>
    ''' Byte 0 of a report is the report index. The other 128 bytes are what the read loops keep per
    ''' reply as one row of their 1000-by-128 work array. REPORT_LENGTH - 9, which is 120, is the
    ''' text limit for a single-report write.
    ''' </summary>
    Private Const REPORT_LENGTH As Integer = 129
    Private Const BUFFER_DATA_LEN As Integer = 100
    ''' <summary>
    ''' Set by iinit and irefresh. genRead, iread, iwrite, iwrite_path and iblread call iinit while
    ''' it is False, so the device list and notifications are set up on first use.
    ''' </summary>
    Private InitHasBeenCalled As Boolean
#End Region

#Region "HID_SICL Helper"

    ''' <summary>
    ''' sets commands not valid with USB Format HID Class
    ''' </summary>
    Private Sub InsertIEE488HeaderIntoBuffer(ByVal devicePath As String, ByVal payloadIdx() As Short, _
                                  ByVal payloadCnt As Integer, ByVal outBuff() As Byte)

        ' Array.Resize leaves an array that already has REPORT_LENGTH elements in place. The
        ' header therefore lands in the caller's buffer only when that buffer is 129 bytes long;
        ' otherwise the writes go to a new array local to this method.
        Array.Resize(outBuff, REPORT_LENGTH)
        outBuff(ENUM_HeaderData.BYTE_REPORT_INDEX) = 0                   ' Fill in Device-specific command/value
        outBuff(ENUM_HeaderData.BYTE_STATUS) = 0
        outBuff(ENUM_HeaderData.INT16_CMD) = 37
        ' After byte 2, byte 3 holds the ASCII count of digits in the decimal payload count, and
        ' the digits start at byte 4. Example: payloadCnt 6 gives "6", so byte 3 is '1', byte 4 is
        ' '6', and payloadIdx(0) becomes 5.
        Dim payloadCntString() As Byte = ASCII.GetBytes(payloadCnt.ToString)
        Dim payloadCntDigits() As Byte = ASCII.GetBytes(payloadCntString.Length.ToString.Trim)
        Buffer.BlockCopy(payloadCntDigits, 0, outBuff, 3, payloadCntDigits.Length)
        Buffer.BlockCopy(payloadCntString, 0, outBuff, 4, payloadCntString.Length)
        ' payloadIdx is a one-element array that serves as an out parameter: the caller copies its
        ' payload from this index.
        payloadIdx(0) = 4 + payloadCntString.Length
    End Sub

    ''' <summary>
    ''' sets commands not valid with USB Format HID Class
    ''' </summary>
    Private Sub InsertIEE488HeaderIntoFirstWriteBuffer(ByVal devicePath As String, ByVal payloadIdx() As Short, _
                                  ByVal payloadCnt As Integer, ByVal outBuff() As Byte)

        ' Builds the same header as InsertIEE488HeaderIntoBuffer but leaves payloadIdx untouched.
        ' A caller must work out the payload start itself, which is 4 plus the count's digit
        ' length.
        Array.Resize(outBuff, REPORT_LENGTH)
        outBuff(ENUM_HeaderData.BYTE_REPORT_INDEX) = 0                   ' Fill in Device-specific command/value
        outBuff(ENUM_HeaderData.BYTE_STATUS) = 0
        outBuff(ENUM_HeaderData.INT16_CMD) = 37
        Dim payloadCntString() As Byte = ASCII.GetBytes(payloadCnt.ToString)
        Dim payloadCntDigits() As Byte = ASCII.GetBytes(payloadCntString.Length.ToString.Trim)
        Buffer.BlockCopy(payloadCntDigits, 0, outBuff, 3, payloadCntDigits.Length)
        Buffer.BlockCopy(payloadCntString, 0, outBuff, 4, payloadCntString.Length)
    End Sub

    ''' <summary>
    ''' sets commands not valid with USB Format HID Class
    ''' </summary>
    Private Sub InsertIEEEHeaderIntoIntermediateWriteBuffer(ByVal payloadIdx() As Short, _
                                  ByVal payloadCnt As Integer, ByVal outBuff() As Byte)

        Array.Resize(outBuff, REPORT_LENGTH)
        outBuff(ENUM_HeaderData.BYTE_REPORT_INDEX) = 0                   ' Fill in Device-specific command/value
        outBuff(ENUM_HeaderData.BYTE_STATUS) = 0
        ' genWrite_path uses this code for the middle reports of a long write.
        outBuff(ENUM_HeaderData.INT16_CMD) = 43
        ' This is a fixed count header: digit count 3 (ASCII '3') and count "120" (ASCII '1', '2',
        ' '0'). It matches the 120-byte chunk genWrite_path copies into each middle report, whose
        ' payload then starts at byte 7.
        outBuff(3) = 51
        outBuff(4) = 49
        outBuff(5) = 50
        outBuff(6) = 48
        payloadIdx(0) = 7
    End Sub


    ''' <summary>
    ''' Builds the header of the final report of a multi-report write. genWrite_path passes the
    ''' whole text length plus one for the line feed, so the count here covers the whole message,
    ''' not just the last chunk.
    ''' </summary>
    Private Sub InsertIEEEHeaderIntoLastWriteBuffer(ByVal payloadIdx() As Short, _
                                  ByVal payloadCnt As Integer, ByVal outBuff() As Byte)

        Array.Resize(outBuff, REPORT_LENGTH)
        outBuff(ENUM_HeaderData.BYTE_REPORT_INDEX) = 0                   ' Fill in Device-specific command/value
        outBuff(ENUM_HeaderData.BYTE_STATUS) = 0
        ' The same value ends a read: the read loops stop when a reply carries it at byte 2. The
        ' payload starts after the count, as in InsertIEE488HeaderIntoBuffer.
        outBuff(ENUM_HeaderData.INT16_CMD) = 42
        Dim payloadCntString() As Byte = ASCII.GetBytes(payloadCnt.ToString)
        Dim payloadCntDigits() As Byte = ASCII.GetBytes(payloadCntString.Length.ToString.Trim)
        Buffer.BlockCopy(payloadCntDigits, 0, outBuff, 3, payloadCntDigits.Length)
        Buffer.BlockCopy(payloadCntString, 0, outBuff, 4, payloadCntString.Length)
        payloadIdx(0) = 4 + payloadCntString.Length
    End Sub

    ''' <summary>
    ''' Parses the header of one received reply, held as row payloadNumber of a 128-byte-per-row
    ''' array. Column 0 is the status, column 1 the command, column 2 the ASCII digit count, and
    ''' columns 3 onward the decimal count. Example: a row starting status, 42, '2', '4', '5' gives
    ''' payloadLength 45 and payloadOffset 5.
    ''' </summary>
    Private Sub getIEEE488PayloadOffsetAndLength(ByVal payloadNumber As Integer, ByVal payloadOffset() As Integer, ByVal payloadLength() As Integer, ByVal inBuff(,) As Byte)
        Dim payloadCntDigitArray() As Byte = New Byte() {0}
        ' Subtracting 48 turns an ASCII digit into its value. Any other byte gives a number
        ' outside 0..9, which the clamps hold within 0..125, so the copy of 3 plus that many bytes
        ' stays inside the row.
        Dim payloadCntDigitsSize As Short = inBuff(payloadNumber, 2) - 48
        If payloadCntDigitsSize < 0 Then
            payloadCntDigitsSize = 0
        ElseIf payloadCntDigitsSize > 128 - 3 Then
            payloadCntDigitsSize = 128 - 3
        End If
        Array.Resize(payloadCntDigitArray, payloadCntDigitsSize)
        ' The 2-D array is addressed as flat bytes in row-major order, so row n starts at n * 128.
        Buffer.BlockCopy(inBuff, payloadNumber * 128 + 3, payloadCntDigitArray, 0, payloadCntDigitsSize)
        payloadOffset(0) = 3 + payloadCntDigitsSize
        Dim payloadCntString() As Char = ASCII.GetChars(payloadCntDigitArray)
        Dim status As String = New String(payloadCntString)
        Dim payloadCnt As Integer
        ' A count that does not parse or is negative yields length 0. The offset is still set, so
        ' callers copy nothing from that row.
        If Integer.TryParse(status, payloadCnt) AndAlso payloadCnt >= 0 Then
            payloadLength(0) = payloadCnt
        Else
            payloadLength(0) = 0
        End If
    End Sub
#End Region

#Region "callbacks"
    Public Event DeviceAddedOrRemoved()
    ''' <summary>
    ''' Raises DeviceAddedOrRemoved on the calling thread. It does not rebuild the device list;
    ''' irefresh does that.
    ''' </summary>
    Public Sub DeviceChanged()
        RaiseEvent DeviceAddedOrRemoved()
    End Sub

#End Region

#Region "HID_SICL"
    ''' <summary>
    ''' Reads one reply from the device at 1-based position id in colDeviceID. It polls with output
    ''' reports, storing each input report as a row of lbuf until a reply carries command byte 42,
    ''' then joins the payloads of all rows into buf. reason is not set here. An out-of-range id
    ''' returns False and leaves buf untouched.
    ''' </summary>
    Private Function genRead(ByVal id As Integer, ByRef buf() As Byte, _
                  ByVal bufLen As Integer, ByRef reason As Integer, _
                  ByRef returned As Integer) As Boolean

        'Returns true if successful, false otherwise.
        'Write IEEE488 command to the device.
        'In general, USB peripherals require control and interrupt
        'transfers for commands and fixed-length responses.
        Dim openedHIDDevice As DeviceID
        Dim hOutputWriteHandle As SafeFileHandle
        Dim outputReportStream As FileStream
        Dim InReportBuffer As Byte()
        Dim OutReportBuffer As Byte()
        Dim success As Boolean = False

        Dim lastIndex As Integer
        Dim currentByteIndex, loopcount As Integer

        If InitHasBeenCalled = False Then
            Call iinit()
            InitHasBeenCalled = True
        End If

        ' bufLen is only compared with buf's size; the copy further down is limited by buf.Length
        ' instead.
        If bufLen > buf.Length Then
            Return False
        End If

        If id > 0 And id <= colDeviceID.Count Then
            openedHIDDevice = colDeviceID.Item(id)

            ' Report sizes come from the device entry. Copying a reply into lbuf needs an input
            ' report of at least 129 bytes, or Buffer.BlockCopy throws.
            ReDim InReportBuffer(openedHIDDevice.InputReportByteLength - 1)
            ReDim OutReportBuffer(openedHIDDevice.OutputReportByteLength - 1)

            loopcount = bufLen
            currentByteIndex = 0
            ' Holds one row of 128 bytes per reply and at most 1000 replies per read, so up to
            ' 128000 bytes of raw reply data.
            Dim lbuf(999, 127) As Byte
            ' The first poll carries command 37 at byte 2. From the second poll on, the first six
            ' bytes come from command_25, which carries 42, the same value the loop looks for in
            ' replies. The rest of OutReportBuffer stays zero.
            Dim request() As Byte = New Byte(5) {0, 0, 37, 49, 48, 10}
            Dim command_25() As Byte = New Byte(5) {0, 0, 42, 49, 48, 10}
            Dim offset_array(0) As Integer
            Dim length_array(0) As Integer
            ' Cleared so that bytes past the joined payload read as zero.
            Array.Clear(buf, 0, buf.Length)
            Array.Clear(OutReportBuffer, 0, OutReportBuffer.Length)
            Buffer.BlockCopy(request, 0, OutReportBuffer, 0, 6)
            ' The handle is opened with shared read/write for this call only and closed before
            ' parsing, so nothing stays open between calls.
            hOutputWriteHandle = CreateFile(openedHIDDevice.Path, GENERIC_READ + GENERIC_WRITE, _
                                            FILE_SHARE_READ + FILE_SHARE_WRITE, _
                                            IntPtr.Zero, OPEN_EXISTING, 0, 0)

            If Not hOutputWriteHandle.IsInvalid Then
                outputReportStream = New FileStream(hOutputWriteHandle, FileAccess.ReadWrite, OutReportBuffer.Length, False)
                For index As Integer = 0 To 999
                    If outputReportStream.CanWrite Then
                        ' Only index 1 swaps the header. OutReportBuffer keeps that content for
                        ' every later poll.
                        If index = 1 Then
                            Buffer.BlockCopy(command_25, 0, OutReportBuffer, 0, 6)
                        End If
                        outputReportStream.Write(OutReportBuffer, 0, OutReportBuffer.Length)
                        If outputReportStream.CanRead Then
                            ' The byte count read here is overwritten after the loop by the header
                            ' count of the first reply.
                            returned = outputReportStream.Read(InReportBuffer, 0, InReportBuffer.Length)
                            ' Byte 0, the report index, is dropped, so the row keeps bytes 1 to
                            ' 128. Reply byte 2, the command, becomes column 1 of the row.
                            Buffer.BlockCopy(InReportBuffer, 1, lbuf, 128 * index, 128)
                            success = True
                            ' A reply whose command byte is 42 ends the transfer, and its row is
                            ' the last one parsed.
                            If InReportBuffer(2) = 42 Then
                                lastIndex = index
                                Exit For
                            End If
                            success = True
                        Else
                            success = False
                            Exit For
                        End If
                    Else
                        success = False
                        Exit For
                    End If
                Next

                If Not outputReportStream Is Nothing Then
                    outputReportStream.Close()
                End If

                If Not hOutputWriteHandle Is Nothing And Not hOutputWriteHandle.IsInvalid Then
                    hOutputWriteHandle.Close()
                End If

            End If
            Dim currIdx As Integer
            Dim bufIdx As Integer
            bufIdx = 0
            ' returned becomes the count from the first reply's header, not a sum over rows.
            getIEEE488PayloadOffsetAndLength(0, offset_array, length_array, lbuf)
            returned = length_array(0)
            For currIdx = 0 To lastIndex
                getIEEE488PayloadOffsetAndLength(currIdx, offset_array, length_array, lbuf)
                ' Got everything, copy into return buffer
                If length_array(0) > 121 Then
                    ' Counts above 121 are cut to the rest of the row. With a three-digit count
                    ' the offset is 6, so a header count of 251 copies 122 bytes from this row.
                    length_array(0) = 128 - offset_array(0)
                End If
                If length_array(0) > 128 - offset_array(0) Then
                    length_array(0) = 128 - offset_array(0)
                End If
                ' The copy stops at buf's end; once bufIdx reaches buf.Length, later rows copy
                ' zero bytes.
                If length_array(0) > buf.Length - bufIdx Then
                    length_array(0) = buf.Length - bufIdx
                End If
                ' Payloads are packed back to back. Example: a row with count 120 at offset 6
                ' followed by a row with count 14 at offset 5 fills buf bytes 0 to 133.
                Buffer.BlockCopy(lbuf, currIdx * 128 + offset_array(0), buf, bufIdx, length_array(0))
                bufIdx += length_array(0)
            Next
            ' Parsing also runs when the device did not open. lbuf is then all zero, every length
            ' is 0, buf stays cleared, and False is returned.

        End If

        genRead = success
    End Function
    ''' <summary>
    ''' Runs the same polling read as genRead, but on a device path opened directly, with fixed
    ''' 129-byte reports. It pauses before each read and sets reason from the first reply's status
    ''' byte. It does not call iinit, so it needs no device list. A read exception closes the stream
    ''' and handle and returns False with buf already cleared.
    ''' </summary>
    Private Function genRead_path(ByVal path As String, ByRef buf() As Byte, _
                  ByVal bufLen As Integer, ByRef reason As Integer, _
                  ByRef returned As Integer) As Boolean

        'Returns true if successful, false otherwise.
        'Write IEEE488 command to the device.
        'In general, USB peripherals require control and interrupt
        'transfers for commands and fixed-length responses.
        Dim hOutputWriteHandle As SafeFileHandle
        Dim outputReportStream As FileStream
        Dim InReportBuffer As Byte()
        Dim OutReportBuffer As Byte()
        Dim success As Boolean = False
        InReportBuffer = New Byte(REPORT_LENGTH - 1) {}
        OutReportBuffer = New Byte(REPORT_LENGTH - 1) {}
        Dim dataLength As Integer
        Dim returnedTotal As Integer
        Dim lastIndex As Integer
        Dim currentByteIndex As Integer
        dataLength = bufLen
        currentByteIndex = 0
        Dim lbuf(999, 127) As Byte
        Dim request() As Byte = New Byte(5) {0, 0, 37, 49, 48, 10}
        Dim command_25() As Byte = New Byte(5) {0, 0, 42, 49, 48, 10}
        Dim offset_array(0) As Integer
        Dim length_array(0) As Integer
        Array.Clear(buf, 0, buf.Length)
        Array.Clear(OutReportBuffer, 0, OutReportBuffer.Length)
        Buffer.BlockCopy(request, 0, OutReportBuffer, 0, 6)
        hOutputWriteHandle = CreateFile(path, GENERIC_READ + GENERIC_WRITE, _
                                    FILE_SHARE_READ + FILE_SHARE_WRITE, _
                                    IntPtr.Zero, OPEN_EXISTING, 0, 0)

        ' If the path cannot be opened, the parse below sees a zeroed lbuf and the function
        ' returns False with an empty buf.
        If Not hOutputWriteHandle.IsInvalid Then
            outputReportStream = New FileStream(hOutputWriteHandle, FileAccess.ReadWrite, OutReportBuffer.Length, False)
            Dim num As Integer
            For num = 0 To 999
                If outputReportStream.CanWrite Then
                    If num = 1 Then
                        Buffer.BlockCopy(command_25, 0, OutReportBuffer, 0, 6)
                    End If
                    outputReportStream.Write(OutReportBuffer, 0, OutReportBuffer.Length)
                    If outputReportStream.CanRead Then
                        Try
                            ' Each read waits 10 ms first, so a read spanning 1000 replies spends
                            ' at least 10 seconds sleeping.
                            System.Threading.Thread.Sleep(10)
                            returned = outputReportStream.Read(InReportBuffer, 0, InReportBuffer.Length)
                        Catch ex As Exception
                            Debug.WriteLine(ex.Message & vbTab & ex.StackTrace & ": HID_SICL.vb:genRead_path")
                            outputReportStream.Close()
                            hOutputWriteHandle.Close()
                            Return False
                        End Try
                        Buffer.BlockCopy(InReportBuffer, 1, lbuf, 128 * num, 128)
                        success = True
                        If InReportBuffer(2) = 42 Then
                            lastIndex = num
                            Exit For
                        End If
                        success = True
                    Else
                        success = False
                        Exit For
                    End If
                Else
                    success = False
                    Exit For
                End If
            Next num

            If Not outputReportStream Is Nothing Then
                outputReportStream.Close()
            End If

            If Not hOutputWriteHandle Is Nothing And Not hOutputWriteHandle.IsInvalid Then
                hOutputWriteHandle.Close()
            End If

        End If
        Dim currIdx As Integer
        Dim bufIdx As Integer
        bufIdx = 0
        getIEEE488PayloadOffsetAndLength(0, offset_array, length_array, lbuf)
        returned = length_array(0)
        ' Column 0 of row 0 is byte 1 of the first reply, the status byte. It is 0 when nothing
        ' was read.
        reason = lbuf(0, 0)
        For currIdx = 0 To lastIndex
            getIEEE488PayloadOffsetAndLength(currIdx, offset_array, length_array, lbuf)
            ' Got everything, copy into return buffer
            If length_array(0) > 121 Then
                length_array(0) = 128 - offset_array(0)
            End If
            If length_array(0) > 128 - offset_array(0) Then
                length_array(0) = 128 - offset_array(0)
            End If
            If length_array(0) > buf.Length - bufIdx Then
                length_array(0) = buf.Length - bufIdx
            End If
            Buffer.BlockCopy(lbuf, currIdx * 128 + offset_array(0), buf, bufIdx, length_array(0))
            returnedTotal += length_array(0).ToString
            bufIdx += length_array(0)
        Next

        genRead_path = success
    End Function
    ''' <summary>
    ''' Sends the trimmed, ASCII-encoded text in buf with a line feed appended, reading one input
    ''' report after each write; those replies are discarded. Text under 120 bytes goes in one
    ''' report. Longer text goes out as a first report with command 37, then middle reports of
    ''' exactly 120 bytes with command 43, then a last report with command 42 carrying the rest and
    ''' the line feed.
    ''' </summary>
    Private Function genWrite_path(ByVal path As String, ByRef buf As String, _
                  ByVal bufLen As Integer, ByRef reason As Integer, _
                  ByRef returned As Integer) As Boolean


        Dim hOutputWriteHandle As SafeFileHandle
        Dim outputReportStream As FileStream
        Dim success As Boolean = False
        Dim OutReportBuffer As Byte()
        Dim InReportBuffer As Byte()
        OutReportBuffer = Nothing
        InReportBuffer = Nothing
        success = False
        OutReportBuffer = New Byte(REPORT_LENGTH - 1) {}
        InReportBuffer = New Byte(REPORT_LENGTH - 1) {}
        Dim payloadIndex() As Short = New Short(0) {}
        Dim tempByte As Byte() = New Byte(0) {}

        ' buf is ByRef, so a caller passing its own variable gets it back trimmed. iwrite and
        ' iwrite_path pass their own ByVal copies.
        buf = buf.Trim

        tempByte(0) = Asc(vbLf)
        Array.Clear(OutReportBuffer, 0, OutReportBuffer.Length)
        Dim temp_buf() As Byte = ASCII.GetBytes(buf)
        ' Assigning the byte length to a Short throws OverflowException for text over 32767 bytes.
        Dim payloadCnt As Short = temp_buf.Length
        tempByte(0) = Asc(vbLf)
        Array.Clear(OutReportBuffer, 0, OutReportBuffer.Length)
        buf = buf.Trim
        temp_buf = ASCII.GetBytes(buf)
        payloadCnt = temp_buf.Length
        ' Example: a 5-byte command gets count 6, with the line feed included. Header bytes 3 and
        ' 4 are '1' and '6', the text sits at bytes 5 to 9, and the line feed at byte 10. The
        ' longest single-report text, 119 bytes, puts its line feed at byte 126.
        If payloadCnt < REPORT_LENGTH - 9 Then
            InsertIEE488HeaderIntoBuffer(path, payloadIndex, payloadCnt + 1, OutReportBuffer)
            Buffer.BlockCopy(temp_buf, 0, OutReportBuffer, payloadIndex(0), payloadCnt)
            Buffer.BlockCopy(tempByte, 0, OutReportBuffer, payloadIndex(0) + payloadCnt, 1)
            hOutputWriteHandle = CreateFile(path, GENERIC_READ + GENERIC_WRITE, _
                                            FILE_SHARE_READ + FILE_SHARE_WRITE, _
                                            IntPtr.Zero, OPEN_EXISTING, 0, 0)
            If Not hOutputWriteHandle.IsInvalid Then
                outputReportStream = New FileStream(hOutputWriteHandle, FileAccess.ReadWrite, OutReportBuffer.Length, False)
                If outputReportStream.CanWrite Then
                    outputReportStream.Write(OutReportBuffer, 0, OutReportBuffer.Length)
                    Try
                        ' The reply is not inspected; success becomes True once this read returns.
                        outputReportStream.Read(InReportBuffer, 0, InReportBuffer.Length)
                    Catch ex As Exception
                        success = False
                        If Not hOutputWriteHandle Is Nothing Then
                            hOutputWriteHandle.Close()
                            genWrite_path = success
                            Exit Function
                        End If
                    End Try
                    success = True
                End If
                If Not outputReportStream Is Nothing Then
                    outputReportStream.Close()
                End If

                If Not hOutputWriteHandle Is Nothing And Not hOutputWriteHandle.IsInvalid Then
                    hOutputWriteHandle.Close()
                End If

            End If
        Else
            Dim index1 As Integer = 0

            hOutputWriteHandle = CreateFile(path, GENERIC_READ + GENERIC_WRITE, _
                                            FILE_SHARE_READ + FILE_SHARE_WRITE, _
                                            IntPtr.Zero, OPEN_EXISTING, 0, 0)
            ' Builds the first report of a long write with command 37 and the total count plus
            ' one. Example: 250 bytes of text give count 251, three digits, so the first 120 bytes
            ' start at byte 7.
            InsertIEE488HeaderIntoBuffer(path, payloadIndex, payloadCnt + 1, OutReportBuffer)
            success = True
            If Not hOutputWriteHandle.IsInvalid Then
                Buffer.BlockCopy(temp_buf, 0, OutReportBuffer, payloadIndex(0), 120)
                index1 += 120
                outputReportStream = New FileStream(hOutputWriteHandle, FileAccess.ReadWrite, OutReportBuffer.Length, False)
                If outputReportStream.CanWrite Then
                    Try
                        outputReportStream.Write(OutReportBuffer, 0, OutReportBuffer.Length)
                    Catch ex As Exception
                        success = False
                        If Not hOutputWriteHandle Is Nothing Then
                            hOutputWriteHandle.Close()
                            genWrite_path = success
                            Exit Function
                        End If
                    End Try
                    Try
                        outputReportStream.Read(InReportBuffer, 0, InReportBuffer.Length)
                    Catch ex As Exception
                        success = False
                        If Not hOutputWriteHandle Is Nothing Then
                            hOutputWriteHandle.Close()
                            genWrite_path = success
                            Exit Function
                        End If
                    End Try
                End If

                ' Sends middle reports while at least 120 bytes remain. Example with 250 bytes:
                ' after the first report index1 is 120 and 130 bytes remain. One middle report
                ' carries bytes 120 to 239, then 10 remain and the loop ends.
                While success = True And temp_buf.Length - (index1) >= 120
                    Array.Clear(OutReportBuffer, 0, OutReportBuffer.Length)
                    InsertIEEEHeaderIntoIntermediateWriteBuffer(payloadIndex, payloadCnt + 1, OutReportBuffer)
                    Buffer.BlockCopy(temp_buf, index1, OutReportBuffer, payloadIndex(0), 120)

                    index1 += 120

                    If outputReportStream.CanWrite Then
                        Try
                            outputReportStream.Write(OutReportBuffer, 0, OutReportBuffer.Length)
                        Catch ex As Exception
                            success = False
                        End Try
                        Try
                            outputReportStream.Read(InReportBuffer, 0, InReportBuffer.Length)
                        Catch ex As Exception
                            success = False
                            If Not hOutputWriteHandle Is Nothing Then
                                hOutputWriteHandle.Close()
                                genWrite_path = success
                                Exit Function
                            End If
                        End Try
                    End If
                End While

                Array.Clear(OutReportBuffer, 0, OutReportBuffer.Length)

                ' The last-report header sets payloadIndex after its count: 7 for a three-digit
                ' count, 8 for a four-digit one (999 or more bytes of text).
                InsertIEEEHeaderIntoLastWriteBuffer(payloadIndex, payloadCnt + 1, OutReportBuffer)
                ' The 0 to 119 remaining bytes go after the header. When the text length is an
                ' exact multiple of 120, the last report carries only the line feed.
                Dim bytesLeftInBuffer As Integer = ((temp_buf.Length) - (index1))
                If bytesLeftInBuffer > 0 Then
                    Buffer.BlockCopy(temp_buf, index1, OutReportBuffer, payloadIndex(0), bytesLeftInBuffer)
                End If
                Buffer.BlockCopy(tempByte, 0, OutReportBuffer, payloadIndex(0) + bytesLeftInBuffer, 1)
                If outputReportStream.CanWrite Then
                    Try
                        outputReportStream.Write(OutReportBuffer, 0, OutReportBuffer.Length)
                    Catch ex As Exception
                        success = False
                    End Try
                    Try
                        outputReportStream.Read(InReportBuffer, 0, InReportBuffer.Length)
                    Catch ex As Exception
                        success = False
                        If Not hOutputWriteHandle Is Nothing Then
                            hOutputWriteHandle.Close()
                            genWrite_path = success
                            Exit Function
                        End If
                    End Try
                End If

                If Not outputReportStream Is Nothing Then
                    outputReportStream.Close()
                End If

                If Not hOutputWriteHandle Is Nothing And Not hOutputWriteHandle.IsInvalid Then
                    hOutputWriteHandle.Close()
                End If
            Else
                success = False
            End If
        End If
        genWrite_path = success
    End Function

    ''' <summary>
    ''' HID_SICL Close
    ''' </summary>
    Public Sub iclose() Implements _HID_SICL.iclose
        ' Only the instance that owns the shared callback form releases and closes it, so closing
        ' a secondary session leaves the owner's notifications working.
        UnregisterAllDevices()
        If callBackFrm.HID_SICL_PARENT Is Me Then callBackFrm.HID_SICL_PARENT = Nothing : callBackFrm.Close()
    End Sub

    Public Function idevcount() As Integer Implements _HID_SICL.idevcount
        ' Does not call iinit. Ids for the id-based methods run from 1 to this count.
        idevcount = colDeviceID.Count()
    End Function

    Public Function idevinfo(ByVal idx As Integer, ByRef sn As String, ByRef addr As Integer, ByRef path As String) As Boolean Implements _HID_SICL.idevinfo
        Dim hidDeviceId As DeviceID
        ' The index is 1-based, like the id of iread and iwrite. An out-of-range index returns
        ' False and leaves sn, addr and path unchanged.
        If idx >= 1 And idx <= colDeviceID.Count Then
            ' For the specified device, obtain the device IDs stored in the device's property.
            hidDeviceId = colDeviceID.Item(idx)
            sn = hidDeviceId.SerNo
            addr = hidDeviceId.Address
            path = hidDeviceId.Path
            idevinfo = True
        Else

            idevinfo = False

        End If
    End Function

    Public Function RegisterMeForAllNotifications(ByVal frm As Form, ByRef DeviceNotificationHandle As IntPtr) As Boolean
        ' Registers the given form's window, not the callback form, for HIDGUID notifications. The
        ' notification handle is kept in the caller's variable rather than the one iinit passes.
        RegisterMeForAllNotifications = RegisterForDeviceNotifications("", frm.Handle, HIDGUID, DeviceNotificationHandle)
    End Function

    ''' <summary>
    ''' HID_SICL Initialization
    ''' </summary>
    Public Function iinit() As Boolean Implements _HID_SICL.iinit
        ' Repeated calls return True at once; irefresh rescans devices after the first call.
        If InitHasBeenCalled Then Return True

        FindHIDDevices()

        ' The callback form is shared by every HID_SICL of the process: the first one initialised
        ' gets its events, so a later session (a sensor window's) does not take them away; once
        ' that one is closed, the next one initialised gets a new callback form.
        If callBackFrm.IsDisposed Then callBackFrm = New frmCallBack()
        If callBackFrm.HID_SICL_PARENT Is Nothing Then callBackFrm.HID_SICL_PARENT = Me
        ' The callback window needs a handle, or WM_DEVICECHANGE never reaches its WndProc.
        RegisterForDeviceNotifications("", callBackFrm.Handle, HIDGUID, deviceNotificationHandle)

        InitHasBeenCalled = True

        Return True
    End Function

    ''' <summary>
    ''' HID_SICL Read
    ''' </summary>
    Public Function iread(ByVal id As Integer, ByRef buf As String, _
                  ByVal bufLen As Integer, ByRef reason As Integer, _
                  ByRef bytesRecieved As Integer) As Boolean Implements _HID_SICL.iread
        Dim byteBuff() As Byte
        Dim byteBufLen As Integer
        Dim rVal As Boolean = False

        ' ReDim 64535 gives 64536 elements. The caller's bufLen is not used, so at most 64536
        ' bytes of reply reach buf.
        ReDim byteBuff(64535)
        byteBufLen = 64535

        If Not InitHasBeenCalled Then
            Call iinit()
            InitHasBeenCalled = True
        End If

        rVal = genRead(id, byteBuff, byteBufLen, reason, bytesRecieved)

        ' GetString decodes the whole array, so on success buf is always 64536 characters long
        ' with NUL padding after the payload. bytesRecieved holds the first reply's header count.
        ' On failure buf keeps its old value.
        If rVal Then buf = ASCII.GetString(byteBuff)

        iread = rVal
    End Function

    ''' <summary>
    ''' A path-based text read. Unlike iread it does not call iinit, because genRead_path needs no
    ''' device list.
    ''' </summary>
    Public Function iread_path(ByVal path As String, ByRef buf As String, _
                  ByVal bufLen As Integer, ByRef reason As Integer, _
                  ByRef bytesRecieved As Integer) As Boolean Implements _HID_SICL.iread_path
        Dim byteBuff() As Byte
        Dim byteBufLen As Integer
        Dim rVal As Boolean = False

        ReDim byteBuff(64535)
        byteBufLen = 64535

        rVal = genRead_path(path, byteBuff, byteBufLen, reason, bytesRecieved)

        Dim x As DateTime = Now

        If rVal Then buf = ASCII.GetString(byteBuff)

        iread_path = rVal
    End Function
    Public Function iread_path_binary(ByVal path As String, ByRef buf() As Byte, _
                  ByVal bufLen As Integer, ByRef reason As Integer, _
                  ByRef bytesRecieved As Integer) As Boolean Implements _HID_SICL.iread_path_binary
        Dim byteBuff() As Byte
        Dim byteBufLen As Integer
        Dim rVal As Boolean = False

        ReDim byteBuff(64535)
        byteBufLen = 64535

        rVal = genRead_path(path, byteBuff, byteBufLen, reason, bytesRecieved)

        Dim x As DateTime = Now


        ' Clone returns a new 64536-byte array, so buf is replaced rather than filled, and its
        ' length does not follow bufLen.
        If rVal Then buf = byteBuff.Clone

        iread_path_binary = rVal
    End Function

    Public Function irefresh() As Boolean Implements _HID_SICL.irefresh
        ' Rebuilds the device list only. Unlike iinit, it does not touch the callback form or its
        ' notification registration.
        InitHasBeenCalled = False
        UnregisterAllDevices()
        FindHIDDevices()
        InitHasBeenCalled = True
        Return True
    End Function

    Public Function ibver() As String Implements _HID_SICL.ibver
        ' Returns the version of the assembly that defines HID_SICL, formatted by
        ' Version.ToString.
        Dim asm As Assembly = GetType(HID_SICL).Assembly
        Dim asmName As AssemblyName = asm.GetName()
        Return asmName.Version.ToString
    End Function

    Public Function ibdescription() As String Implements _HID_SICL.ibdescription
        Return "HID_SICL"
    End Function

    Public Function iwrite(ByVal id As Integer, ByVal buf As String, _
                  ByVal bufLen As Integer, ByVal endi As Integer, _
                  ByRef bytesSent As Integer) As Boolean Implements _HID_SICL.iwrite
        Dim success As Boolean = False
        If Not InitHasBeenCalled Then
            Call iinit()
            InitHasBeenCalled = True
        End If
        ' An out-of-range id returns False without opening any device.
        If id > 0 And id <= colDeviceID.Count Then
            Dim openedHIDDevice As DeviceID
            openedHIDDevice = colDeviceID.Item(id)
            Dim hOutputWriteHandle As SafeFileHandle
            Dim outputReportStream As FileStream
            Dim InReportBuffer As Byte()
            Dim OutReportBuffer As Byte()
            Dim payloadIndex() As Short = New Short(0) {}
            Dim tempByte As Byte() = New Byte(0) {}
            ReDim OutReportBuffer(openedHIDDevice.OutputReportByteLength - 1)
            ReDim InReportBuffer(openedHIDDevice.OutputReportByteLength - 1)

            ' endi is passed into genWrite_path's reason position, and bytesSent into its returned
            ' position.
            success = genWrite_path(openedHIDDevice.Path, buf, bufLen, endi, bytesSent)

        End If

        iwrite = success

    End Function

    Public Function iwrite_path(ByVal path As String, ByVal buf As String, _
                  ByVal bufLen As Integer, ByVal endi As Integer, _
                  ByRef bytesSent As Integer) As Boolean Implements _HID_SICL.iwrite_path
        Dim success As Boolean = False
        If Not InitHasBeenCalled Then
            Call iinit()
            InitHasBeenCalled = True
        End If
        ' iinit runs on first use even on this path-only route, so the device list and
        ' notifications get set up here too.
        success = genWrite_path(path, buf, bufLen, endi, bytesSent)

        iwrite_path = success

    End Function

    ''' <summary>
    ''' Reads a reply the way genRead does but packs the payload bytes into an Integer array, 4
    ''' bytes per element in the machine's byte order. returned is the first reply's header count in
    ''' bytes, not elements. An out-of-range id returns False with lbuf untouched.
    ''' </summary>
    Public Function iblread(ByVal id As Integer, ByRef lbuf() As Integer, _
                  ByVal lbuflen As Integer, ByRef reason As Integer, _
                  ByRef returned As Integer) As Boolean Implements _HID_SICL.iblread
        'Returns true if successful, false otherwise.
        'Write IEEE488 command to the device.
        'In general, USB peripherals require control and interrupt
        'transfers for commands and fixed-length responses.
        Dim openedHIDDevice As DeviceID
        Dim hOutputWriteHandle As SafeFileHandle
        Dim outputReportStream As FileStream
        Dim InReportBuffer As Byte()
        Dim OutReportBuffer As Byte()
        Dim success As Boolean = False

        Dim lastIndex As Integer
        Dim currentByteIndex, loopcount As Integer

        If InitHasBeenCalled = False Then
            Call iinit()
            InitHasBeenCalled = True
        End If


        If lbuflen > lbuf.Length Then
            Return False
        End If

        If id > 0 And id <= colDeviceID.Count Then
            openedHIDDevice = colDeviceID.Item(id)


            ReDim InReportBuffer(openedHIDDevice.InputReportByteLength - 1)
            ReDim OutReportBuffer(openedHIDDevice.OutputReportByteLength - 1)
            ' Marshal.SizeOf of an Integer element is 4.
            Dim intsize As Integer = Marshal.SizeOf(lbuf(0))
            loopcount = Math.Ceiling((lbuflen * intsize) / 100)
            currentByteIndex = 0
            Dim lbuf1(999, 127) As Byte
            Dim request() As Byte = New Byte(5) {0, 0, 37, 49, 48, 10}
            Dim command_25() As Byte = New Byte(5) {0, 0, 42, 49, 48, 10}
            Dim offset_array(0) As Integer
            Dim length_array(0) As Integer
            Array.Clear(lbuf, 0, lbuf.Length)
            Array.Clear(OutReportBuffer, 0, OutReportBuffer.Length)
            Buffer.BlockCopy(request, 0, OutReportBuffer, 0, 6)
            hOutputWriteHandle = CreateFile(openedHIDDevice.Path, GENERIC_READ + GENERIC_WRITE, _
                                            FILE_SHARE_READ + FILE_SHARE_WRITE, _
                                            IntPtr.Zero, OPEN_EXISTING, 0, 0)

            If Not hOutputWriteHandle.IsInvalid Then
                outputReportStream = New FileStream(hOutputWriteHandle, FileAccess.ReadWrite, OutReportBuffer.Length, False)
                For index As Integer = 0 To 999
                    If outputReportStream.CanWrite Then
                        If index = 1 Then
                            Buffer.BlockCopy(command_25, 0, OutReportBuffer, 0, 6)
                        End If
                        outputReportStream.Write(OutReportBuffer, 0, OutReportBuffer.Length)
                        If outputReportStream.CanRead Then
                            ' Unlike genRead, the byte count of each read is discarded.
                            outputReportStream.Read(InReportBuffer, 0, InReportBuffer.Length)
                            ' Drops the report index byte, so the reply's command byte lands in
                            ' column 1 of the row, as in genRead.
                            Buffer.BlockCopy(InReportBuffer, 1, lbuf1, 128 * index, 128)
                            success = True
                            If InReportBuffer(2) = 42 Then
                                lastIndex = index
                                Exit For
                            End If

                        Else
                            success = False
                            Exit For

                        End If
                    Else
                        success = False
                        Exit For
                    End If
                Next

                If Not outputReportStream Is Nothing Then
                    outputReportStream.Close()
                End If

                If Not hOutputWriteHandle Is Nothing And Not hOutputWriteHandle.IsInvalid Then
                    hOutputWriteHandle.Close()
                End If

            End If
            Dim currIdx As Integer
            Dim bufIdx As Integer
            bufIdx = 0
            getIEEE488PayloadOffsetAndLength(0, offset_array, length_array, lbuf1)
            returned = length_array(0)
            For currIdx = 0 To lastIndex
                getIEEE488PayloadOffsetAndLength(currIdx, offset_array, length_array, lbuf1)
                ' Got everything, copy into return buffer
                If length_array(0) > 121 Then
                    length_array(0) = 128 - offset_array(0)
                End If
                If length_array(0) > 128 - offset_array(0) Then
                    length_array(0) = 128 - offset_array(0)
                End If
                ' The final row gives up its last byte. A count of 0 there would become -1, which
                ' the next check raises back to 0.
                If currIdx = lastIndex Then
                    length_array(0) = length_array(0) - 1
                End If
                If length_array(0) < 0 Then
                    length_array(0) = 0
                End If
                ' This limit is in bytes: Buffer.ByteLength of the Integer array is 4 times its
                ' length, so 25 integers take at most 100 bytes.
                If length_array(0) > Buffer.ByteLength(lbuf) - bufIdx Then
                    length_array(0) = Buffer.ByteLength(lbuf) - bufIdx
                End If

                ' BlockCopy works on byte offsets, so bufIdx counts bytes. A 10-byte payload fills
                ' two integers and the first two bytes of a third.
                Buffer.BlockCopy(lbuf1, currIdx * 128 + offset_array(0), lbuf, bufIdx, length_array(0))
                bufIdx += length_array(0)
            Next

        End If
        iblread = success
    End Function
#End Region

End Class
End Namespace
