Public Structure DeviceID
    Public State As DeviceState     'device attached 'yes or no
    Public Path As String           'device path
    Public SerNo As String          'serial number
    Public Address As Integer       'address number, assigned by programmer
    Public OutputReportByteLength As Integer
    Public InputReportByteLength As Integer
    Public DeviceNotificationHandle As IntPtr  'device notification handle


    Public Overrides Function ToString() As String
        ' Pads the serial to 15 characters so the paths line up; a longer serial is not cut.
        Return (SerNo.PadRight(15) + Path)
    End Function
End Structure

Module modDeviceList
    Public Const VID As Integer = &H1A0D
    ''' <summary>
    ''' Must stay sorted ascending, because FindHIDDevices looks product codes up with
    ''' Array.BinarySearch.
    ''' </summary>
    Public PIDs() As Integer = {&H15D8, &H15DB, &H15DD, &H16A0, &H1704}
    Public colDeviceID As New Collection

End Module
