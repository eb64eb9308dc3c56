' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: when a DoubleInput takes typed text as its Value: on Enter or leaving
' (Update) or at every key (KeyPress). Only the members 005 names.
Namespace DevComponents.Editors
    Public Enum eTriggerType
        Update
        KeyPress
    End Enum
End Namespace
