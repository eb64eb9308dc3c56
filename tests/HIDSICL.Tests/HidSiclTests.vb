Imports Xunit

' HID_SICL as the programs call it, against the stand-in sensors (stubs/hidsim, see README).
' Each test names its sensors in a settings file (HIDSIM_FILE) that the stand-in re-reads.
Public Class HidSiclTests
    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test gets its own driver object,
    ''' while the sensors it sees still come from the settings file written by Sensors.
    ''' </summary>
    Private ReadOnly sicl As New HID_SICL.HID_SICL.HID_SICL

    Private Sub Sensors(ParamArray settings() As String)
        ' The file name carries the process id, so only runs in other processes get a file of
        ' their own; each call here overwrites it with just the lines given.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "hidsicl-tests-" & Process.GetCurrentProcess().Id & ".ini")
        IO.File.WriteAllLines(file, settings)
        Environment.SetEnvironmentVariable("HIDSIM_FILE", file)
        ' iinit and then irefresh make the driver enumerate again, so idevcount and idevinfo
        ' report the sensors named in the file just written.
        sicl.iinit()
        sicl.irefresh()
    End Sub

    Private Function Path(idx As Integer) As String
        Dim sn As String = Nothing, p As String = Nothing, addr As Integer
        Assert.True(sicl.idevinfo(idx, sn, addr, p))
        Return p
    End Function

    ''' <summary>
    ''' Ask always talks to the first sensor by its path, and its asserts fail the test if either
    ''' the write or the read reports failure.
    ''' </summary>
    Private Function Ask(cmd As String) As String
        Dim sent As Integer, reason As Integer, got As Integer, reply As String = Nothing
        Assert.True(sicl.iwrite_path(Path(1), cmd, cmd.Length, 0, sent))
        Assert.True(sicl.iread_path(Path(1), reply, 0, reason, got))
        ' The reply comes back padded with NULs, so those are cut before the surrounding
        ' whitespace is trimmed.
        Return reply.TrimEnd(Chr(0)).Trim()
    End Function

    <Fact>
    Public Sub FindsOnlyTheSensorsWithAKnownProductID()
        ' Of the three product IDs, 0x1234 is the one passed over, so two sensors are counted and
        ' index 2, the last valid 1-based index, is C3.
        Sensors("HIDSIM_COUNT=3", "HIDSIM_SERIALS=A1,B2,C3", "HIDSIM_PIDS=0x15D8,0x1234,0x1704")
        Assert.Equal(2, sicl.idevcount())
        Dim sn As String = Nothing, p As String = Nothing, addr As Integer = -1
        Assert.True(sicl.idevinfo(2, sn, addr, p))
        Assert.Equal("C3", sn)
        Assert.Equal(0, addr)
        Assert.Contains("pid_1704", p)
        Assert.False(sicl.idevinfo(3, sn, addr, p))
    End Sub

    <Fact>
    Public Sub WritesACommandByIndexAndReadsTheReply()
        Sensors("HIDSIM_SERIALS=SN42", "HIDSIM_FIRMWARE=1.2.300")
        Dim sent As Integer, reason As Integer, got As Integer, reply As String = Nothing
        Assert.True(sicl.iwrite(1, "*IDN?", 5, 0, sent))
        Assert.True(sicl.iread(1, reply, 0, reason, got))
        ' got is the number of characters read, so the substring drops whatever else is left in
        ' the reply buffer.
        Assert.Equal("HIDSIM,SIMPS-1,SN42,1.2.300", reply.Substring(0, got))
        ' A sensor that is gone: the read fails and leaves the reply as it was.
        Dim gone As String = Path(1)
        ' The path was taken before the list emptied, so it now names a sensor that no longer
        ' exists.
        Sensors("HIDSIM_COUNT=0")
        Assert.False(sicl.iread_path(gone, reply, 0, reason, got))
        Assert.StartsWith("HIDSIM,SIMPS-1,SN42", reply)
    End Sub

    ' 80 points: over 1000 characters, so the count takes four digits in each report's header.
    <Fact>
    Public Sub WritesAndReadsTextLongerThanOneReport()
        Sensors("HIDSIM_COUNT=1")
        ' For i = 1 the entry is 10000012345 (11 digits) and from i = 10 on it has 12, so 9×11 +
        ' 71×12 + 79 commas gives 1030 characters.
        Dim table As String = String.Join(",", Enumerable.Range(1, 80).Select(Function(i) (i * 10000000000L + 12345).ToString()))
        Assert.True(table.Length > 1000)
        Assert.Equal(table, Ask("MEM:TABL:FREQ " & table & ";MEM:TABL:FREQ?"))
    End Sub

    <Fact>
    Public Sub ReadsAPowerReadingAsABinaryBlock()
        Sensors("HIDSIM_COUNT=1", "HIDSIM_POWER=-13.5", "HIDSIM_NOISE=0.01")
        Dim sent As Integer, reason As Integer, got As Integer, buf() As Byte = Nothing
        Assert.True(sicl.iwrite_path(Path(1), "*RST;FORM REAL;READ?", 20, 0, sent))
        Assert.True(sicl.iread_path_binary(Path(1), buf, 0, reason, got))
        ' An IEEE 488.2 definite-length block: '#', the digit 1 saying the length takes one digit,
        ' then 4, the count of data bytes, so the Single starts at byte 3.
        Assert.Equal("#14", Text.Encoding.ASCII.GetString(buf, 0, 3))
        Assert.InRange(BitConverter.ToSingle(buf, 3), -13.6F, -13.4F)
        Ask("*RST")
    End Sub

    <Fact>
    Public Sub ReadsABinaryBlockIntoIntegers()
        Sensors("HIDSIM_COUNT=1", "HIDSIM_POWER=-13.5", "HIDSIM_NOISE=0.01")
        Dim sent As Integer, reason As Integer, got As Integer, lbuf(15) As Integer, block(7) As Byte
        Assert.True(sicl.iwrite(1, "*RST;FORM REAL;FETC?", 20, 0, sent))
        Assert.True(sicl.iblread(1, lbuf, lbuf.Length, reason, got))
        ' lbuf holds 64 bytes; the 3-byte header and the 4-byte Single fit in its first 8, copied
        ' out byte for byte.
        Buffer.BlockCopy(lbuf, 0, block, 0, 8)
        Assert.Equal("#14", Text.Encoding.ASCII.GetString(block, 0, 3))
        Assert.InRange(BitConverter.ToSingle(block, 3), -13.6F, -13.4F)
        Ask("*RST")
    End Sub

    <Fact>
    Public Sub FailsToWriteToASensorThatLeft()
        Sensors("HIDSIM_COUNT=2")
        ' The second sensor's path is kept before the list shrinks to one, so the write below goes
        ' to a sensor that has left.
        Dim gone As String = Path(2), sent As Integer
        Sensors("HIDSIM_COUNT=1")
        Assert.Equal(1, sicl.idevcount())
        Assert.False(sicl.iwrite_path(gone, "*IDN?", 5, 0, sent))
    End Sub
End Class
