' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the key of a DoubleInput's free-text button. Only the members 005 names.
Namespace DevComponents.DotNetBar
    Public Enum eShortcut
        None
        F2
    End Enum
End Namespace
