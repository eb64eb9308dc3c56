' Declares managed copies of Win32 structures used for device notifications, SetupAPI enumeration
' and HID queries. VB structures lay out their fields in order by default, so fields must keep the
' native order and sizes for the P/Invoke calls to fill them.
Imports Microsoft.Win32.SafeHandles.SafeFileHandle
Public Structure DEV_BROADCAST_HDR
    ''' <summary>
    ''' This common header starts every device broadcast, and dbch_devicetype tells which larger
    ''' structure follows it.
    ''' </summary>
    Public dbch_size As Integer
    Public dbch_devicetype As Integer
    Public dbch_reserved As Integer
End Structure
Public Structure DEV_BROADCAST_DEVICEINTERFACE
    Public dbcc_size As Integer
    Public dbcc_devicetype As Integer
    Public dbcc_reserved As Integer
    Public dbcc_classguid As System.Guid
    ''' <summary>
    ''' This two-byte slot holds only the first character of a name whose length varies.
    ''' </summary>
    Public dbcc_name As Short
End Structure
Public Structure SP_DEVICE_INTERFACE_DATA
    ''' <summary>
    ''' Win32 requires the caller to set cbSize to the structure size before passing it.
    ''' </summary>
    Public cbSize As Integer
    Public InterfaceClassGuid As System.Guid
    Public Flags As Integer
    Public Reserved As IntPtr
End Structure

Public Structure SP_DEVINFO_DATA
    Public cbSize As Integer
    Public ClassGuid As System.Guid
    Public DevInst As Integer
    Public Reserved As Integer
End Structure

Public Structure SP_DEVICE_INTERFACE_DETAIL_DATA
    Public cbSize As Integer
    Public DevicePath As String
End Structure

Public Structure SECURITY_ATTRIBUTES
    Public nLength As Integer
    Public lpSecurityDescriptor As Integer
    Public bInheritHandle As Integer
End Structure

''' <summary>
''' The members have the implicit values 0 and 1.
''' </summary>
Public Enum DeviceState
    Enumerated
    NotEnumerated
End Enum

'Detailed information about a device.
Public Structure HIDD_ATTRIBUTES
    ''' <summary>
    ''' This must be set before HidD_GetAttributes fills the structure.
    ''' </summary>
    Public Size As Integer 'this structure's size in bytes
    Public VendorID As UShort
    Public ProductID As UShort
    Public VersionNumber As UShort
End Structure

'The capabilities of a HID device, filled in by HidP_GetCaps (Win32 layout, 64 bytes).
Public Structure HIDP_CAPS
    ''' <summary>
    ''' GetHidUsage combines UsagePage*256+Usage. For example, page 1 and usage 2 give 258
    ''' (&amp;H102), which it reports as "mouse".
    ''' </summary>
    Public Usage As Short
    Public UsagePage As Short
    Public InputReportByteLength As Short
    Public OutputReportByteLength As Short
    Public FeatureReportByteLength As Short
    ''' <summary>
    ''' The 17 shorts sit inline, so 5+17+10 = 32 shorts keeps each later field at its native
    ''' offset.
    ''' </summary>
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=17)> Public Reserved() As Short
    Public NumberLinkCollectionNodes As Short
    Public NumberInputButtonCaps As Short
    Public NumberInputValueCaps As Short
    Public NumberInputDataIndices As Short
    Public NumberOutputButtonCaps As Short
    Public NumberOutputValueCaps As Short
    Public NumberOutputDataIndices As Short
    Public NumberFeatureButtonCaps As Short
    Public NumberFeatureValueCaps As Short
    Public NumberFeatureDataIndices As Short
End Structure
