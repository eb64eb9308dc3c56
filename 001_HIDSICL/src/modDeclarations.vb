''' <summary>
''' Declares the Win32 entry points and constants the HID code uses to find, open and talk to
''' devices: SetupAPI calls list the interfaces of a device class, kernel32 calls open a device path
''' and read or write it, hid.dll calls query attributes, serial numbers, capabilities and reports,
''' and user32 calls register a window for device-change messages. In the device manager,
''' HidD_GetHidGuid runs first to fill the class GUID that the SetupAPI calls take; each path they
''' return is then opened with CreateFile, and that handle is passed to the HidD functions. Declare
''' Auto marshals strings as UTF-16 on current Windows and binds the wide-character entry points
''' where they exist.
''' </summary>
Module modDeclarations
'The declarations for the HID communications

    Structure HidP_Value_Caps
        ''' <summary>
        ''' Fields are laid out in declaration order, so reordering or resizing any field moves the
        ''' offset of every field after it.
        ''' </summary>
        Dim UsagePage As Short
        Dim ReportID As Byte
        Dim IsAlias As Integer
        Dim BitField As Short
        Dim LinkCollection As Short
        Dim LinkUsage As Short
        Dim LinkUsagePage As Short
        Dim IsRange As Integer
        Dim IsStringRange As Integer
        Dim IsDesignatorRange As Integer
        Dim IsAbsolute As Integer
        Dim HasNull As Integer
        Dim Reserved As Byte
        Dim BitSize As Short
        Dim ReportCount As Short
        Dim Reserved2 As Short
        Dim Reserved3 As Short
        Dim Reserved4 As Short
        Dim Reserved5 As Short
        Dim Reserved6 As Short
        Dim LogicalMin As Integer
        Dim LogicalMax As Integer
        Dim PhysicalMin As Integer
        Dim PhysicalMax As Integer
        Dim UsageMin As Short
        Dim UsageMax As Short
        Dim StringMin As Short
        Dim StringMax As Short
        Dim DesignatorMin As Short
        Dim DesignatorMax As Short
        Dim DataIndexMin As Short
        Dim DataIndexMax As Short
    End Structure

    ''' <summary>
    ''' FORMAT_MESSAGE_FROM_SYSTEM below is the flag that makes dwMessageId a system error code.
    ''' </summary>
    Declare Auto Function FormatMessage Lib "kernel32.dll" Alias "FormatMessage" (ByVal dwFlags As Integer, ByRef lpSource As Long, ByVal dwMessageId As Integer, ByVal dwLanguageZId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByVal Arguments As Integer) As Integer
    ''' <summary>
    ''' Cancels overlapped I/O that the calling thread has issued and that is still pending on this
    ''' handle.
    ''' </summary>
    Declare Auto Function CancelIo Lib "kernel32.dll" Alias "CancelIo" (ByVal hFile As Microsoft.Win32.SafeHandles.SafeFileHandle) As Integer
    Declare Auto Function CreateEvent Lib "kernel32.dll" Alias "CreateEvent" (ByVal SecurityAttributes As IntPtr, ByVal bManualReset As Boolean, ByVal bInitialState As Boolean, ByVal lpName As String) As IntPtr
    ''' <summary>
    ''' Returns a SafeFileHandle, so a failed open shows up as IsInvalid, which FindHIDDevices
    ''' checks, rather than as a comparison with INVALID_HANDLE_VALUE. FindHIDDevices passes 0
    ''' access with FILE_SHARE_READ Or FILE_SHARE_WRITE and OPEN_EXISTING, which opens an existing
    ''' HID path for queries only and leaves it open to other users.
    ''' </summary>
    Declare Auto Function CreateFile Lib "kernel32.dll" Alias "CreateFile" (ByVal lpFileName As String, ByVal dwDesiredAccess As UInt32, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Microsoft.Win32.SafeHandles.SafeFileHandle
    Declare Auto Function GetOverlappedResult Lib "kernel32.dll" Alias "GetOverlappedResult" (ByVal hFile As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal lpOverlapped As IntPtr, ByRef lpNumberOfBytesTransferred As Integer, ByVal bWait As Boolean) As Boolean
    ''' <summary>
    ''' The OVERLAPPED block is passed as a raw pointer, so the caller owns that unmanaged memory
    ''' and must keep it alive until GetOverlappedResult or the event wait reports completion, or
    ''' until CancelIo ends the request.
    ''' </summary>
    Declare Auto Function ReadFile Lib "kernel32.dll" Alias "ReadFile" (ByVal hFile As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal lpBuffer As IntPtr, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    ''' <summary>
    ''' Returns WAIT_OBJECT_0 when the handle is signalled, or WAIT_TIMEOUT once dwMilliseconds have
    ''' passed without a signal.
    ''' </summary>
    Declare Auto Function WaitForSingleObject Lib "kernel32.dll" Alias "WaitForSingleObject" (ByVal hHandle As IntPtr, ByVal dwMilliseconds As Integer) As Integer
    ''' <summary>
    ''' For a HID handle the buffer starts with the report ID byte, and its length must equal the
    ''' device's OutputReportByteLength, which FindHIDDevices stores in each DeviceID.
    ''' </summary>
    Declare Auto Function WriteFile Lib "kernel32.dll" Alias "WriteFile" (ByVal hFile As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal lpBuffer() As Byte, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As IntPtr) As Boolean

    Declare Auto Function HidD_GetManufacturerString Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal MfgString() As Byte, ByVal BufferLength As Integer) As Boolean
    ''' <summary>
    ''' Fills the byte array with a UTF-16 string. FindHIDDevices passes a 256-byte array with a
    ''' length of 255, decodes it with Encoding.Unicode and trims the trailing NUL characters.
    ''' </summary>
    Declare Auto Function HidD_GetSerialNumberString Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal SNString() As Byte, ByVal BufferLength As Integer) As Boolean
    Declare Auto Function HidD_FlushQueue Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle) As Boolean
    Declare Auto Function HidD_FreePreparsedData Lib "hid.dll" (ByVal PreparsedData As IntPtr) As Boolean
    ''' <summary>
    ''' The caller must set Attributes.Size before the call, as FindHIDDevices does; VendorID and
    ''' ProductID are then compared against VID and the sorted PIDs table.
    ''' </summary>
    Declare Auto Function HidD_GetAttributes Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByRef Attributes As HiDD_ATTRIBUTES) As Boolean
    Declare Auto Function HidD_GetFeature Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal lpReportBuffer() As Byte, ByVal ReportBufferLength As Integer) As Boolean
    Declare Auto Function HidD_GetInputReport Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal lpReportBuffer() As Byte, ByVal ReportBufferLength As Integer) As Boolean
    ''' <summary>
    ''' Writes the HID interface class GUID into its argument. FindHIDDevices writes it into HIDGUID
    ''' before any SetupDi call, because those calls use HIDGUID to choose which interfaces to list.
    ''' </summary>
    Declare Auto Sub HidD_GetHidGuid Lib "hid.dll" (ByRef HidGuid As System.GUID)
    Declare Auto Function HidD_GetNumInputBuffers Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByRef NumberBuffers As Integer) As Boolean
    ''' <summary>
    ''' The preparsed data comes back as an unmanaged pointer; it is read by HidP_GetCaps or
    ''' HidP_GetValueCaps and must then be released with HidD_FreePreparsedData.
    ''' </summary>
    Declare Auto Function HidD_GetPreparsedData Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByRef PreparsedData As IntPtr) As Boolean
    Declare Auto Function HidD_SetFeature Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal lpReportBuffer() As Byte, ByVal ReportBufferLength As Integer) As Boolean
    Declare Auto Function HidD_SetNumInputBuffers Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal NumberBuffers As Integer) As Boolean
    Declare Auto Function HidD_SetOutputReport Lib "hid.dll" (ByVal HidDeviceObject As Microsoft.Win32.SafeHandles.SafeFileHandle, ByRef lpReportBuffer As Byte, ByVal ReportBufferLength As Integer) As Boolean
    Declare Auto Function HidP_GetCaps Lib "hid.dll" (ByVal PreparsedData As IntPtr, ByRef Capabilities As HIDP_CAPS) As Integer
    ''' <summary>
    ''' ValueCapsLength goes in as the number of entries the buffer can hold and comes back as the
    ''' number written; ReportType takes HidP_Input, HidP_Output or HidP_Feature.
    ''' </summary>
    Declare Auto Function HidP_GetValueCaps Lib "hid.dll" (ByVal ReportType As Integer, ByVal ValueCaps() As Byte, ByRef ValueCapsLength As Integer, ByVal PreparsedData As IntPtr) As Integer

    ''' <summary>
    ''' NotificationFilter points to a device-broadcast header whose type is
    ''' DBT_DEVTYP_DEVICEINTERFACE or DBT_DEVTYP_HANDLE. The returned handle, such as
    ''' DeviceID.DeviceNotificationHandle, is what UnregisterDeviceNotification takes.
    ''' </summary>
    Declare Auto Function RegisterDeviceNotification Lib "user32.dll" Alias "RegisterDeviceNotification" (ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As Integer) As IntPtr
    Declare Auto Function UnregisterDeviceNotification Lib "user32.dll" Alias "UnregisterDeviceNotification" (ByVal Handle As IntPtr) As Boolean

    Declare Auto Function SetupDiCreateDeviceInfoList Lib "setupapi.dll" Alias "SetupDiCreateDeviceInfoList" (ByRef ClassGuid As System.GUID, ByVal hwndParent As Integer) As Integer
    Declare Auto Function SetupDiDestroyDeviceInfoList Lib "setupapi.dll" Alias "SetupDiDestroyDeviceInfoList" (ByVal DeviceInfoSet As IntPtr) As Integer
    ''' <summary>
    ''' With DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE this returns a set of the present devices that
    ''' expose the class's interface. The set must be freed with SetupDiDestroyDeviceInfoList, as
    ''' the Finally block of FindHIDDevicePathsUsingGUID does.
    ''' </summary>
    Declare Auto Function SetupDiGetClassDevs Lib "setupapi.dll" Alias "SetupDiGetClassDevs" (ByRef ClassGuid As System.GUID, ByVal Enumerator As IntPtr, ByVal hwndParent As IntPtr, ByVal Flags As Integer) As IntPtr
    ''' <summary>
    ''' The detail buffer is an IntPtr so that the first call can pass IntPtr.Zero with size 0 to
    ''' learn RequiredSize, and the second call can pass memory allocated to that size.
    ''' </summary>
    Declare Auto Function SetupDiGetDeviceInterfaceDetail Lib "setupapi.dll" Alias "SetupDiGetDeviceInterfaceDetail" (ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByVal DeviceInterfaceDetailData As IntPtr, ByVal DeviceInterfaceDetailDataSize As Integer, ByRef RequiredSize As Integer, ByVal DeviceInfoData As IntPtr) As Boolean
    ''' <summary>
    ''' Returns False once MemberIndex passes the last interface, which is the loop's stop
    ''' condition. DeviceInterfaceData.cbSize must be set before the first call.
    ''' </summary>
    Declare Auto Function SetupDiEnumDeviceInterfaces Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As System.GUID, ByVal MemberIndex As Integer, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean

    Public Const FORMAT_MESSAGE_FROM_SYSTEM As Short = &H1000S
    ''' <summary>
    ''' Without this flag in CreateFile, ReadFile ignores asynchronous use and blocks until the
    ''' report arrives.
    ''' </summary>
    Public Const FILE_FLAG_OVERLAPPED As Integer = &H40000000
    Public Const FILE_SHARE_READ As Integer = &H1
    Public Const FILE_SHARE_WRITE As Integer = &H2
    ''' <summary>
    ''' Typed as UInt32 so the high bit fits the UInt32 dwDesiredAccess parameter of CreateFile
    ''' without conversion.
    ''' </summary>
    Public Const GENERIC_READ As UInt32 = &H80000000UI
    Public Const GENERIC_WRITE As UInt32 = &H40000000UI
    Public Const INVALID_HANDLE_VALUE As Integer = -1
    Public Const OPEN_EXISTING As Integer = 3
    Public Const WAIT_TIMEOUT As Integer = &H102
    Public Const WAIT_OBJECT_0 As Integer = 0
    ''' <summary>
    ''' ReportType values passed to HidP_GetValueCaps.
    ''' </summary>
    Public Const HidP_Input As Short = 0
    Public Const HidP_Output As Short = 1
    Public Const HidP_Feature As Short = 2

    ''' <summary>
    ''' Values that arrive as wParam of a WM_DEVICECHANGE message.
    ''' </summary>
    Public Const DBT_DEVICEARRIVAL As Integer = &H8000
    Public Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
    Public Const DBT_DEVNODES_CHANGED As Integer = &H7
    Public Const DBT_DEVTYP_DEVICEINTERFACE As Integer = 5
    Public Const DBT_DEVTYP_HANDLE As Integer = 6

    ''' <summary>
    ''' Flags for RegisterDeviceNotification; ALL_INTERFACE_CLASSES, combined with the window-handle
    ''' flag, ignores the class GUID in the filter.
    ''' </summary>
    Public Const DEVICE_NOTIFY_ALL_INTERFACE_CLASSES As Integer = 4
    Public Const DEVICE_NOTIFY_SERVICE_HANDLE As Integer = 1
    Public Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = 0

    Public Const WM_DEVICECHANGE As Integer = &H219

    Public Const DIGCF_PRESENT As Integer = 2
    Public Const DIGCF_DEVICEINTERFACE As Integer = &H10

End Module
