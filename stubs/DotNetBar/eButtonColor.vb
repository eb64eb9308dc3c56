' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the colour table of a ColorPickerButton. Only the members 005 names.
Namespace DevComponents.DotNetBar
    Public Enum eButtonColor
        Flat
        Office2007WithBackground
        OrangeWithBackground
    End Enum
End Namespace
