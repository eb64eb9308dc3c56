' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the colour-scheme parts its designer files give panel and splitter
' colours; ColorEx.Resolve maps each to a system colour. Only the members 005 names.
Namespace DevComponents.DotNetBar
    Public Enum eColorSchemePart
        None
        BarBackground
        BarDockedBorder
        ItemCheckedBackground
        ItemPressedBackground
        ItemPressedBackground2
        ItemText
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
    End Enum
End Namespace
