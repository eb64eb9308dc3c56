' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the calculator button of a DoubleInput (ButtonCalculator), of which 005
' sets only where its drop-down would appear.
Namespace DevComponents.Editors
    Public Class CalculatorButtonSettings
        Inherits InputButtonSettings
        Public Property DisplayPosition As eCalculatorLocation = eCalculatorLocation.Bottom
    End Class
End Namespace
