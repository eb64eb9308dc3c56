' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the background style of a DoubleInput (BackgroundStyle.Class and
' .CornerType in the designer files), kept with the values given.
Namespace DevComponents.DotNetBar
    Public Class ElementStyle
        Public Property [Class] As String = ""
        Public Property CornerType As eCornerType = eCornerType.Square
    End Class
End Namespace
