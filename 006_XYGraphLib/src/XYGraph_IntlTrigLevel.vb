''' <summary>
''' Keeps an event-aware reference to its XYGraph and declares ThumbChanged, an event that carries a
''' Single.
''' </summary>
Public Class XYGraph_IntlTrigLevel
    Friend WithEvents ParentXYGraph As XYGraph
    Friend Event ThumbChanged(sender As Object, value As Single)
End Class
