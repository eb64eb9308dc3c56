' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: how a ColorPickerButton shows the mouse over it. Only the members 005
' names.
Namespace DevComponents.DotNetBar
    Public Enum eHotTrackingStyle
        Image
        Color
    End Enum
End Namespace
