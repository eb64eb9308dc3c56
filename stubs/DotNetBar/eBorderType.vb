' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the border a PanelEx or ExpandablePanel title draws. Only the members
' 005 names.
Namespace DevComponents.DotNetBar
    Public Enum eBorderType
        None
        SingleLine
        RaisedInner
    End Enum
End Namespace
