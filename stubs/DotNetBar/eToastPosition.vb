' Stand-in for DevComponents DotNetBar (not to be had here): where ToastNotification places a toast
' over its control. Only the member the programs use.
Namespace DevComponents.DotNetBar
    Public Enum eToastPosition
        MiddleCenter
    End Enum
End Namespace
