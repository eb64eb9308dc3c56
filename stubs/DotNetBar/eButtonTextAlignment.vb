' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: where a ColorPickerButton's text sits. Only the members 005 names.
Namespace DevComponents.DotNetBar
    Public Enum eButtonTextAlignment
        Center
        Left
        Near
    End Enum
End Namespace
