Imports Xunit

Public Class HidSiclTests
    <Fact>
    Public Sub DescribesTheDriver()
        Dim sicl As New HID_SICL.HID_SICL.HID_SICL
        Assert.False(String.IsNullOrEmpty(sicl.ibdescription()))
    End Sub
End Class
