' Defines the COM dispatch interface for a HID device library. Devices are enumerated by index
' through count and info calls, and are read and written either by an integer id or by a device
' path. Every call except close, version and description reports success as a Boolean and returns
' its data through ByRef parameters.
Imports Microsoft.Win32.SafeHandles
Namespace HID_SICL
''' <summary>
''' Callers reach members only through IDispatch, so they bind by these DispIds and this GUID, and
''' changing either breaks callers that are already compiled.
''' </summary>
<Runtime.InteropServices.Guid("04D0F224-7C65-4AB8-963D-67C78B9F5C69"), Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
Public Interface _HID_SICL
    <Runtime.InteropServices.DispId(1)> Function iinit() As Boolean
    <Runtime.InteropServices.DispId(2)> Sub iclose()
    <Runtime.InteropServices.DispId(3)> Function irefresh() As Boolean
    <Runtime.InteropServices.DispId(4)> Function idevcount() As Integer
    ''' <summary>
    ''' The serial, address and path come back through ByRef parameters, and the Boolean return only
    ''' reports whether the index gave a result.
    ''' </summary>
    <Runtime.InteropServices.DispId(5)> Function idevinfo(ByVal idx As Integer, ByRef sn As String, ByRef addr As Integer, ByRef path As String) As Boolean
    <Runtime.InteropServices.DispId(6)> Function iwrite(ByVal id As Integer, ByVal buf As String, ByVal bufLen As Integer, ByVal endi As Integer, ByRef bytesSent As Integer) As Boolean
    <Runtime.InteropServices.DispId(7)> Function iread(ByVal id As Integer, ByRef buf As String, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean
    ''' <summary>
    ''' Returns data in an Integer array rather than a String, with the count written to returned.
    ''' </summary>
    <Runtime.InteropServices.DispId(8)> Function iblread(ByVal id As Integer, ByRef lbuf() As Integer, ByVal lbufLen As Integer, ByRef reason As Integer, ByRef returned As Integer) As Boolean
    <Runtime.InteropServices.DispId(9)> Function ibver() As String
    <Runtime.InteropServices.DispId(10)> Function ibdescription() As String
    <Runtime.InteropServices.DispId(11)> Function iwrite_path(ByVal path As String, ByVal buf As String, ByVal bufLen As Integer, ByVal endi As Integer, ByRef bytesSent As Integer) As Boolean
    <Runtime.InteropServices.DispId(12)> Function iread_path(ByVal path As String, ByRef buf As String, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean
    ''' <summary>
    ''' Returns raw bytes instead of a String, with the same parameters as iread_path.
    ''' </summary>
    <Runtime.InteropServices.DispId(13)> Function iread_path_binary(ByVal path As String, ByRef buf() As Byte, ByVal bufLen As Integer, ByRef reason As Integer, ByRef bytesRecieved As Integer) As Boolean
End Interface
End Namespace
