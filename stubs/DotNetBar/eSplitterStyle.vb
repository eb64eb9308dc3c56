' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the drawing style of an ExpandableSplitter (designer files also give it
' as a number). Only the members 005 names.
Namespace DevComponents.DotNetBar
    Public Enum eSplitterStyle
        Office2007
    End Enum
End Namespace
