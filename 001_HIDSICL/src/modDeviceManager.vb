Imports System.Runtime.InteropServices
Imports System.Text
Module modDeviceManager
    Public Const MAX_HID_DEVICES As Integer = 127

    Private hidHandle As Microsoft.Win32.SafeHandles.SafeFileHandle
    Public HIDGUID As Guid = New Guid
    ''' <summary>
    ''' A VB bound is the last index, so this array starts with 128 slots, 0 to 127, one per enumerated HID
    ''' interface, and grows when more interfaces are enumerated.
    ''' </summary>
    Public HIDDevicePaths(MAX_HID_DEVICES) As String
    Public HIDAttributes As HIDD_ATTRIBUTES
    Public HIDDeviceAttributesSize As Integer
    Private deviceDetected As Boolean = False
    Public DevicePathString As String = Nothing

    ''' <summary>
    ''' Fills HIDDevicePaths from index 0 and leaves lastValidMemberIdx on the last filled index, or
    ''' -1 when none were found.
    ''' </summary>
    Private Function FindHIDDevicePathsUsingGUID(ByRef lastValidMemberIdx As Integer) As Boolean
        '------------------------------------------------------------------------------------
        'Purpose: private function to find the HID device path.
        '------------------------------------------------------------------------------------

        Dim DeviceInfoSet As IntPtr                         'handle for device info data set
        Dim DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA 'device interface data for this function
        Dim DeviceInterfaceDetailDataPtr As IntPtr          'pointer for seting device info data
        Dim DevIntfDetailDataSize As Integer
        Dim DevicePathPtr As IntPtr
        Dim NoMoreItems As Boolean                          'signals when complete
        Dim FoundHIDDevice As Boolean = False               'return value
        Dim FoundMatchingDevice As Boolean

        Try
            '--------------------
            'do the initialization
            '--------------------

            'Use DiGetClassDevs to get a handle to an HDEVINFO (handle to Device Information Set) for all devices matching the HID GUID
            DeviceInfoSet = SetupDiGetClassDevs(HIDGUID,
                IntPtr.Zero,
                IntPtr.Zero,
                DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE)

            FoundHIDDevice = False
            ' Starting at -1 makes the first enumeration ask for member 0.
            lastValidMemberIdx = -1
            ' cbSize must be set before enumerating, or SetupDiEnumDeviceInterfaces rejects the
            ' structure.
            DeviceInterfaceData.cbSize = Marshal.SizeOf(DeviceInterfaceData)

            Do
                '---------------------------------------------------
                'get the next HID device specified by the Device Info Set
                '----------------------------------------------------
                'For each member of the device info set, obtain a SP_DEVICE_INTERFACE_DATA structure which describes the interface properties
                'Each read returns DeviceInterfaceData, which describes a single interface (which implements the GUID and has an instance ID, which uniquely identifies the corresponding device node (devnode) in the device tree.
                FoundMatchingDevice = SetupDiEnumDeviceInterfaces(DeviceInfoSet,
                                           IntPtr.Zero,
                                           HIDGUID,
                                           lastValidMemberIdx + 1,
                                           DeviceInterfaceData)

                ' Enumeration stops at the first False, whether that comes from the end of the
                ' list or from an error.
                NoMoreItems = Not FoundMatchingDevice
                If NoMoreItems Then
                    Exit Do
                Else
                    lastValidMemberIdx += 1
                    If lastValidMemberIdx > UBound(HIDDevicePaths) Then
                        ReDim Preserve HIDDevicePaths(lastValidMemberIdx)
                    End If
                    'DeviceInterfaceData describes the interface associated with lastValidMemberIdx.
                    'DeviceInterfaceData is used in a subsequent call to retrieve the device interface detail data.
                    'The full device path is returned in a variable-length structure: SP_DEVICE_INTERFACE_DETAIL_DATA.  
                    'This structure contains a string that can be passed in a call to CreateFile to acquire a handle to the device (DevicePath).

                    ' The first call to SetupDiGetDeviceInterfaceDetail is used to get the size of the structure to store.
                    ' It's necessary to do this because of SP_DEVICE_INTERFACE_DETAIL_DATA's unusual declaration (with cbSize=4+sizeof(TCHAR)).
                    ' The second call to SetupDiGetDeviceInterfaceDetail to get the device path.

                    'See how large a buffer is required to get the detailed data

                    SetupDiGetDeviceInterfaceDetail(DeviceInfoSet, DeviceInterfaceData, IntPtr.Zero, 0, DevIntfDetailDataSize, IntPtr.Zero)
                    'allocate memory for SP_DEVICE_INTERFACE_DETAIL_DATA
                    DeviceInterfaceDetailDataPtr = Marshal.AllocHGlobal(DevIntfDetailDataSize)
                    ' This is the size of the fixed part of SP_DEVICE_INTERFACE_DETAIL_DATA, not
                    ' of the buffer. For example, 32-bit Unicode gives 4 + 2 = 6, and 64-bit gives
                    ' 8 because of alignment.
                    Marshal.WriteInt32(DeviceInterfaceDetailDataPtr, Convert.ToInt32(IIf(IntPtr.Size = 4, 4 + Marshal.SystemDefaultCharSize, 8)))

                    ' Now call SetupDiGetDeviceInterfaceDetail to get the device path from SP_DEVICE_INTERFACE_DETAIL_DATA
                    'This version uses DeviceInterfaceDetailDataPtr, which is a pointer to a SP_DEVICE_INTERFACE_DETAIL_DATA. 
                    'The SP_DEVICE_INTERFACE_DETAIL_DATA structure contains the device path.
                    FoundMatchingDevice = SetupDiGetDeviceInterfaceDetail(DeviceInfoSet,
                                                     DeviceInterfaceData,
                                                     DeviceInterfaceDetailDataPtr,
                                                     DevIntfDetailDataSize,
                                                     DevIntfDetailDataSize,
                                                     IntPtr.Zero)

                    ' The path text starts right after the 4-byte cbSize field on both 32-bit and
                    ' 64-bit systems.
                    DevicePathPtr = New IntPtr(DeviceInterfaceDetailDataPtr.ToInt64 + 4)   'sizeof(int) = 4

                    ' Copy the retrieved Device Path in a String
                    HIDDevicePaths(lastValidMemberIdx) = Marshal.PtrToStringAuto(DevicePathPtr)
                    Marshal.FreeHGlobal(DeviceInterfaceDetailDataPtr)
                    ' Zeroing the pointer keeps the Finally block from freeing the same block a
                    ' second time.
                    DeviceInterfaceDetailDataPtr = IntPtr.Zero
                    FoundHIDDevice = True
                End If
            Loop While Not NoMoreItems

            ' Returning from inside Try still runs the Finally block, so the device info set is
            ' destroyed on this path too.
            Return FoundHIDDevice

        Catch ex As Exception
            ' The exception is not rethrown. Execution falls through to the final Return with
            ' whatever FoundHIDDevice held, and lastValidMemberIdx stays at the last index
            ' reached.
            DisplayException("FindDeviceFromGUID", ex, False)
        Finally
            If DeviceInterfaceDetailDataPtr <> IntPtr.Zero Then
                ' Free the memory allocated previously by AllocHGlobal.
                Marshal.FreeHGlobal(DeviceInterfaceDetailDataPtr)
            End If

            If DeviceInfoSet <> IntPtr.Zero Then
                'SetupDiDestroyDeviceInfoList destroys the device information set and frees all associated memory
                SetupDiDestroyDeviceInfoList(DeviceInfoSet)
            End If
        End Try

        Return FoundHIDDevice
    End Function

    ''' <summary>
    ''' Rebuilds colDeviceID from the devices present now. It returns True even when nothing
    ''' matches, so use DeviceIDCnt for the result.
    ''' </summary>
    Public Function FindHIDDevices() As Boolean
        '-------------------------------------------------------------------
        'Purpose: identify the HID device by its VID and PID if it is present.
        '-------------------------------------------------------------------
        Dim gotHidDevicePaths As Boolean
        Dim gotAttributes As Boolean
        Dim gotSerialNumber As Boolean
        Dim hidBuffer() As Byte = Nothing
        Dim lastValidMemberIdx As Integer
        Dim loopIndex As Integer
        Dim hidBytes() As Byte = Nothing
        ' The list is cleared first, so devices that have been unplugged do not remain in it.
        colDeviceID.Clear()
        deviceDetected = False

        'get a GUID specifying the HID device class from windows
        HidD_GetHidGuid(HIDGUID)

        'get the available HID device paths for the GUID device class and
        ' return the number of valid entries in lastValidMemberIdx
        gotHidDevicePaths = FindHIDDevicePathsUsingGUID(lastValidMemberIdx)

        If gotHidDevicePaths And (lastValidMemberIdx >= 0) Then
            'use device path(s) to get the attributes from each HID.
            'USB 488 uses one HID, so there should only be one HID
            'for each instrument.

            'save the attributes from the USB 488 HID
            loopIndex = -1
            Do
                ' The CreateFile below asks for no read or write access, only enough to query
                ' attributes and strings. Its share flags let other opens of the device coexist.
                loopIndex += 1  'loopIndex is 0 based

                'get a handle to the object specified in DeviceInterfaceData
                hidHandle = CreateFile(HIDDevicePaths(loopIndex),
                    0,
                    FILE_SHARE_READ Or FILE_SHARE_WRITE,
                    IntPtr.Zero,
                    OPEN_EXISTING,
                    0,
                    0)
                'lpSecurityAttributes is a pointer to a SECURITY_ATTRIBUTES structure that contains three separate but related data members: an optional security descriptor, a Boolean value that specifies whether the returned handle is inherited when a new process is created, and an optional array of access control entries. If lpSecurityAttributes is NULL, the handle cannot be inherited.
                'dwFlagsAndAttributes (0 = The file has no other attributes set)

                If Not hidHandle.IsInvalid Then
                    'device info
                    'and returns a handle to device info in DeviceinterfaceData
                    HIDAttributes.Size = Marshal.SizeOf(HIDAttributes)
                    ' Size must be set before HidD_GetAttributes fills the structure.
                    gotAttributes = HidD_GetAttributes(hidHandle, HIDAttributes)
                Else
                    gotAttributes = False
                    DisplayException("FindHIDDevices", Nothing, False)
                End If

                If gotAttributes Then
                    'see if we have the right VID number, PID number
                    If (HIDAttributes.VendorID = VID And Array.BinarySearch(PIDs, CInt(HIDAttributes.ProductID)) >= 0) Then
                        'Get the serial number from the device
                        Dim deviceID As New DeviceID
                        ' The length passed is 255 of the 256 bytes, so the serial can be at most
                        ' 127 UTF-16 characters.
                        hidBuffer = New Byte(255) {}
                        Dim hidBytesRequested As Integer = 255
                        gotSerialNumber = HidD_GetSerialNumberString(hidHandle, hidBuffer, hidBytesRequested)
                        Dim newSerNo As String = Nothing
                        If gotSerialNumber Then
                            'hidBuffer contains the serial number
                            Dim newSerNo0 As String = Encoding.Unicode.GetString(hidBuffer)
                            ' This strips the NUL padding from the zero-filled buffer. For
                            ' example, "AB" arrives as 41 00 42 00 followed by zero bytes and
                            ' decodes to "AB" plus NULs, which leaves "AB".
                            newSerNo = newSerNo0.TrimEnd(CChar(Char.ConvertFromUtf32(0)))
                        Else
                            ' When the read fails, SerNo stays Nothing and the device is still
                            ' added.
                            System.Diagnostics.Debug.Print("SerNo = Error")
                        End If
                        Dim hidCapabilities As HIDP_CAPS = GetDeviceCapabilities(hidHandle)

                        deviceID.State = DeviceState.Enumerated
                        deviceID.Path = HIDDevicePaths(loopIndex)
                        ' Every device starts at address 0.
                        deviceID.Address = 0
                        deviceID.SerNo = newSerNo
                        deviceID.OutputReportByteLength = hidCapabilities.OutputReportByteLength
                        deviceID.InputReportByteLength = hidCapabilities.InputReportByteLength
                        ' The list is keyed by device path, and Collection.Add throws
                        ' ArgumentException if the same key is added twice.
                        colDeviceID.Add(deviceID, deviceID.Path)
                        deviceDetected = True
                        ' This holds only the last matching device found in the scan.
                        DevicePathString = HIDDevicePaths(loopIndex)
                    End If
                End If

                'Close the object so that the HID can be used by the active
                'program and so that it can be opened later when needed
                If Not hidHandle.IsInvalid Then
                    ' The handle field is reused on the next pass, so each handle is closed before
                    ' the next CreateFile.
                    hidHandle.Close()
                End If
                'Keep looking for the USB 488 HID until all the devices have
                'been checked for attributes
            Loop While (loopIndex <> lastValidMemberIdx)
        End If
        Return True
    End Function

    Public Function DeviceIDCnt() As Integer
        ' colDeviceID is created with New, so it is Nothing only if something reassigns it.
        If IsNothing(colDeviceID) Then
            DeviceIDCnt = 0
        Else
            DeviceIDCnt = colDeviceID.Count
        End If
    End Function

    Public Function UpdateDeviceIDList() As Integer
        Return 0
    End Function

    Public Function CreateDeviceIDList() As Integer
        Return 0
    End Function

    Public Function RemoveFromList_Path(devPath As String)
        Return False
    End Function

    Public Function RemoveFromList_SerNo(serNo As String)
        Return False
    End Function

    Public Function RemoveFromList_Addr(addr As Integer)
        Return False
    End Function

    Public Function RemoveFromList(devID As DeviceID)
        Return False
    End Function

    Public Function DeviceState_Path(path As String) As DeviceState
        Return DeviceState.NotEnumerated
    End Function

    Public Function DeviceState_SerNo(serNo As String) As DeviceState
        Return DeviceState.NotEnumerated
    End Function

    Public Function DeviceState_Addr(addr As Integer) As DeviceState
        Return DeviceState.NotEnumerated
    End Function

End Module
