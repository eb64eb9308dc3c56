' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the corners of a DoubleInput's background. Only the members 005 names.
Namespace DevComponents.DotNetBar
    Public Enum eCornerType
        Square
    End Enum
End Namespace
