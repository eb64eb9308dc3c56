' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: a colour of an ItemStyle, given either as a Color or as a part of the
' colour scheme (designer files set Style.BackColor1.ColorSchemePart and the like).
Namespace DevComponents.DotNetBar
    Public Class ColorEx
        Public Property Color As Color = Color.Empty
        Public Property ColorSchemePart As eColorSchemePart = eColorSchemePart.None

        ''' <summary>
        ''' The colour to draw with: Color when set, else the system colour that stands for
        ''' ColorSchemePart, else fallback.
        ''' </summary>
        Public Function Resolve(ByVal fallback As Color) As Color
            If Not Color.IsEmpty Then Return Color
            Return SchemeColor(ColorSchemePart, fallback)
        End Function

        Public Shared Function SchemeColor(ByVal part As eColorSchemePart, ByVal fallback As Color) As Color
            Select Case part
                Case eColorSchemePart.PanelBackground, eColorSchemePart.BarBackground
                    Return SystemColors.Control
                Case eColorSchemePart.PanelBackground2
                    Return SystemColors.ControlLight
                Case eColorSchemePart.PanelBorder, eColorSchemePart.BarDockedBorder
                    Return SystemColors.ControlDark
                Case eColorSchemePart.PanelText, eColorSchemePart.ItemText
                    Return SystemColors.ControlText
                Case eColorSchemePart.ItemCheckedBackground
                    Return SystemColors.GradientInactiveCaption
                Case eColorSchemePart.ItemPressedBackground
                    Return SystemColors.GradientActiveCaption
                Case eColorSchemePart.ItemPressedBackground2
                    Return SystemColors.ActiveCaption
                Case Else
                    Return fallback
            End Select
        End Function
    End Class
End Namespace
