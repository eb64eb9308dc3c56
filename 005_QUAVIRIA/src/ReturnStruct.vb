''' <summary>
''' Carries a result kind, its text or byte data, and a status; Reset marks the result as reset and
''' clears the text.
''' </summary>
Public Structure ReturnStruct
    Public rtnType As RETURN_TYPES
    <Runtime.InteropServices.FieldOffset(4)>
    Public rtnData As String
    <Runtime.InteropServices.FieldOffset(4)>
    Public binaryData() As Byte
    Public status As Integer
    Public Sub Reset()
        Me.rtnType = RETURN_TYPES.RETURN_RESET
        Me.rtnData = Nothing
    End Sub
End Structure
