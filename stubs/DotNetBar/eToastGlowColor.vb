' Stand-in for DevComponents DotNetBar (not to be had here): the colour of the border a toast is
' drawn with. Only the member the programs use.
Namespace DevComponents.DotNetBar
    Public Enum eToastGlowColor
        Red
    End Enum
End Namespace
