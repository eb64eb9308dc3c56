' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: where a DoubleInput's calculator drops down. Only the members 005 names.
Namespace DevComponents.Editors
    Public Enum eCalculatorLocation
        Bottom
    End Enum
End Namespace
