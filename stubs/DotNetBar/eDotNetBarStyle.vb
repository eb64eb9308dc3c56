' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the drawing style of a PanelEx or ExpandablePanel (designer files also
' give it as a number). Only the members 005 names.
Namespace DevComponents.DotNetBar
    Public Enum eDotNetBarStyle
        Office2010
    End Enum
End Namespace
